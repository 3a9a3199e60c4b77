Imports YA0209.modYA0209

Public Class ModYA0209Tests

    <Fact>
    Public Sub CheckJanExist_CountsTheCompanysProductsWithTheCode()
        ' subOpen is called before the module's database functions are used.
        subOpen()
        Assert.Equal(1, CheckJanExist(4900000000016))
        Assert.Equal(0, CheckJanExist(4500000000000))
    End Sub

    <Fact>
    Public Sub fncGetSameDataJAN_FindsOnlyAnEqualProductOfTheStore()
        subOpen()
        Dim udt As New clsHACY.ClsHACY.Data_M
        With udt
            .intMAKER = 1 : .strHINBAN = "BS-1001" : .intBUMON = 10
            .strCOLONAME = "白" : .strSIZENAME = "M"
            .decUKIN = 4900 : .decDKIN = 2450 : .decUKINS = 5390 : .decDKINS = 2695
        End With
        ' The product is found for store 1 only while every field set above matches; store 2, or
        ' size "L" instead of "M", gives 0.
        Assert.Equal(4900000000016, fncGetSameDataJAN(udt, 1))
        Assert.Equal(0L, fncGetSameDataJAN(udt, 2))
        udt.strSIZENAME = "L"
        Assert.Equal(0L, fncGetSameDataJAN(udt, 1))
    End Sub

End Class
