' Stand-in for clsSIIRE.mclsSIIRE (the maker's supplier master class, table SIIRE).
Namespace clsSIIRE

    Public Class mclsSIIRE
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mstrNM As String
            Public mintSOUGAKU As Integer       '1 = 税込（総額）
            Public mintTAXKUBN As Integer
            Public mintTAXCOMP As Integer
            Public mintHAKUBN As Integer        '発注区分
            Public mintHAHOU As Integer         '発注方法
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer
        Public mudtSIIRE() As Data = New Data(0) {}

        ''' <summary>mudtSIIRE(0) の会社・コードの仕入先を mudtSIIRE(0) へ取得（無ければFalse）</summary>
        Public Function fnc仕入先_get() As Boolean
            Dim strSql As String = "select NM, SOUGAKU, TAXKUBN, TAXCOMP, HAKUBN, HAHOU from SIIRE where KAISYA = :KAISYA and CD = :CD"
            Return clsCommDB.fncRowGet(mcnnMate, mobjcommDB, strSql,
                Function() New Object() {"KAISYA", mudtSIIRE(0).mintKAISYA, "CD", mudtSIIRE(0).mintCD},
                Sub(objRd)
                    With mudtSIIRE(0)
                        .mstrNM = objRd("NM")
                        .mintSOUGAKU = objRd("SOUGAKU")
                        .mintTAXKUBN = objRd("TAXKUBN")
                        .mintTAXCOMP = objRd("TAXCOMP")
                        .mintHAKUBN = objRd("HAKUBN")
                        .mintHAHOU = objRd("HAHOU")
                    End With
                End Sub)
        End Function

        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Return clsCommDB.fncIndexGet(mcnnMate, mobjcommDB, "SIIRE", mintKAISYA, dtb)
        End Function
    End Class

End Namespace
