' Stand-in for clsBUMON.mclsBUMON (the maker's department master class, table BUMON).
Namespace clsBUMON

    Public Class mclsBUMON
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mstrNM As String
            Public mintTAXNO As Integer         '消費税マスターの CD
            Public mintIKUBN As Integer         '1 = 委託
            Public mintSIRTAX As Integer        '0 税抜 / 1 税込 / 2 非課税
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer
        Public mudtBUMON() As Data = New Data(0) {}

        ''' <summary>mudtBUMON(0) の会社・コードの部門を mudtBUMON(0) へ取得（無ければFalse）</summary>
        Public Function fnc部門_get() As Boolean
            Dim strSql As String = "select NM, TAXNO, IKUBN, SIRTAX from BUMON where KAISYA = :KAISYA and CD = :CD"
            Return clsCommDB.fncRowGet(mcnnMate, mobjcommDB, strSql,
                Function() New Object() {"KAISYA", mudtBUMON(0).mintKAISYA, "CD", mudtBUMON(0).mintCD},
                Sub(objRd)
                    With mudtBUMON(0)
                        .mstrNM = objRd("NM")
                        .mintTAXNO = objRd("TAXNO")
                        .mintIKUBN = objRd("IKUBN")
                        .mintSIRTAX = objRd("SIRTAX")
                    End With
                End Sub)
        End Function

        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Return clsCommDB.fncIndexGet(mcnnMate, mobjcommDB, "BUMON", mintKAISYA, dtb)
        End Function
    End Class

End Namespace
