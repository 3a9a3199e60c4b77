' Stand-in for clsHINBAN.mclsHINBAN (the maker's product-number master class, table HINBAN).
Namespace clsHINBAN

    Public Class mclsHINBAN
        Public Structure Data
            Public mstrHINBAN_Nm As String
            Public mintKISETU As Integer
            Public mintITEM As Integer          '部門
            Public mintKIKAKCD1 As Integer
            Public mintKIKAKCD2 As Integer
            Public mintKIKAKCD3 As Integer
            Public mintKIKAKCD4 As Integer
            Public mintKIKAKCD5 As Integer
            Public mintKIKAKCD6 As Integer
            Public mintHINKUBN1 As Integer
            Public mintHINKUBN2 As Integer
            Public mintLABELNO As Integer
            Public mintITAK As Integer          '1 = 委託
            Public mdecUKIN As Decimal          '売価（税抜）
            Public mdecGENKA As Decimal         '原価
            Public mdecPRES As Decimal
            Public mdecTEIKA As Decimal         '定価
            Public mstrCOLOR As String
            Public mintSIZEPAT As Integer       'サイズパターン 7xx
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer
        Public mintMAKER As Integer
        Public mstrHINBAN As String = ""
        Public mudtHINBAN() As Data = New Data(0) {}

        ''' <summary>会社・ブランド・品番の品番マスターを mudtHINBAN(0) へ取得（無ければFalse）</summary>
        Public Function Fnc品番_Get() As Boolean
            Dim strSql As String = "select * from HINBAN where KAISYA = :KAISYA and MAKER = :MAKER and HINBAN = :HINBAN"
            If mudtHINBAN Is Nothing OrElse mudtHINBAN.Length = 0 Then ReDim mudtHINBAN(0)
            Return clsCommDB.fncRowGet(mcnnMate, mobjcommDB, strSql,
                Function() New Object() {"KAISYA", mintKAISYA, "MAKER", mintMAKER, "HINBAN", If(mstrHINBAN, "")},
                Sub(objRd)
                    With mudtHINBAN(0)
                        .mstrHINBAN_Nm = objRd("NM")
                        .mintKISETU = objRd("KISETU")
                        .mintITEM = objRd("ITEM")
                        .mintKIKAKCD1 = objRd("KIKAKCD1")
                        .mintKIKAKCD2 = objRd("KIKAKCD2")
                        .mintKIKAKCD3 = objRd("KIKAKCD3")
                        .mintKIKAKCD4 = objRd("KIKAKCD4")
                        .mintKIKAKCD5 = objRd("KIKAKCD5")
                        .mintKIKAKCD6 = objRd("KIKAKCD6")
                        .mintHINKUBN1 = objRd("HINKUBN1")
                        .mintHINKUBN2 = objRd("HINKUBN2")
                        .mintLABELNO = objRd("LABELNO")
                        .mintITAK = objRd("ITAK")
                        .mdecUKIN = clsCommDB.fncDec(objRd("UKIN"))
                        .mdecGENKA = clsCommDB.fncDec(objRd("GENKA"))
                        .mdecPRES = clsCommDB.fncDec(objRd("PRES"))
                        .mdecTEIKA = clsCommDB.fncDec(objRd("TEIKA"))
                        .mstrCOLOR = objRd("COLOR")
                        .mintSIZEPAT = objRd("SIZEPAT")
                    End With
                End Sub)
        End Function
    End Class

End Namespace
