' Stand-in for clsTAXMF.mclsTAXMF (the maker's consumption-tax master class, table TAXMF).
Namespace clsTAXMF

    Public Class mclsTAXMF
        Public Structure Data
            Public mintZDATE As Integer         '切替日 yyyymmdd（0 = なし）
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mdecRITU1 As Decimal         '切替日前の税率(%)
        Public mdecRITU2 As Decimal         '切替日からの税率(%)
        Public mudtTAXMF() As Data = New Data(0) {}

        ''' <summary>税区分 mintCD の税率を mdecRITU1/2、切替日を mudtTAXMF(0) へ取得（無ければFalse）</summary>
        Public Function fncTAXMF_Check() As Boolean
            Dim strSql As String = "select RITU1, RITU2, ZDATE from TAXMF where KAISYA = :KAISYA and CD = :CD"
            mdecRITU1 = 0
            mdecRITU2 = 0
            If mudtTAXMF Is Nothing OrElse mudtTAXMF.Length = 0 Then ReDim mudtTAXMF(0)
            Return clsCommDB.fncRowGet(mcnnMate, mobjcommDB, strSql,
                Function() New Object() {"KAISYA", mintKAISYA, "CD", mintCD},
                Sub(objRd)
                    mdecRITU1 = clsCommDB.fncDec(objRd("RITU1"))
                    mdecRITU2 = clsCommDB.fncDec(objRd("RITU2"))
                    mudtTAXMF(0).mintZDATE = objRd("ZDATE")
                End Sub)
        End Function
    End Class

End Namespace
