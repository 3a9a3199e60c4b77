Imports YA0209.modMyTool

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ModMyToolTests

    <Fact>
    Public Sub fcCheckDate_CompletesShortInputFromTodayAndRejectsImpossibleDates()
        Dim strToday As String = Format(Now, "yyyyMMdd")
        Assert.Equal(strToday.Substring(0, 4) & "/" & strToday.Substring(4, 2) & "/05", fcCheckDate("05"))
        Assert.Equal(strToday.Substring(0, 4) & "/01/02", fcCheckDate("0102"))
        Assert.Equal(strToday.Substring(0, 2) & "26/12/15", fcCheckDate("261215"))
        Assert.Equal("2026/12/15", fcCheckDate("2026/12/15"))
        Assert.Equal("", fcCheckDate("20261332"))
        Assert.Equal("", fcCheckDate("20260230"))
    End Sub

    <Fact>
    Public Sub fncCheck_CIntAndCLng_StripSeparatorsAndTreatBlankAsZero()
        Assert.Equal(1234, fncCheck_CInt("1,234"))
        Assert.Equal(0, fncCheck_CInt("  "))
        Assert.Equal(20261215, fncCheck_CInt("2026/12/15"))
        Assert.Equal(1230L, fncCheck_CLng("12:30"))
        Assert.Equal(9876543210L, fncCheck_CLng("9,876,543,210"))
        Assert.Throws(Of InvalidCastException)(Function() fncCheck_CInt("12a"))
    End Sub

    <Fact>
    Public Sub ByteWidthHelpers_CountFullWidthCharactersAsTwoBytes()
        Assert.Equal("ab全角    ", fncPadRightByte("ab全角", 10))
        Assert.Equal("ab全角", fncPadRightByte("ab全角", 4))
        Assert.Equal("あい", fncTrimByteSize("あいう", 5))
        Assert.Equal("abc", fncTrimByteSize("abc", 10))
        Assert.True(fncCheck_2ByteStr("AB全"))
        Assert.False(fncCheck_2ByteStr("ABｶﾅ"))
    End Sub

End Class
