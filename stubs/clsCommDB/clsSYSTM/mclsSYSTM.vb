' Stand-in for clsSYSTM.mclsSYSTM (the maker's system master class, table SYSTM).
Namespace clsSYSTM

    Public Class mclsSYSTM
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintHASU As Integer          '端数処理 0 切捨 / 1 四捨五入 / 2 切上
            Public mintHADENGYO As Integer      '発注伝票の最大行数
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mudtSYSTM() As Data = New Data(0) {}

        Public Sub subシステム_Clear_All()
            mudtSYSTM = New Data(0) {}
        End Sub

        ''' <summary>mudtSYSTM(0) の会社のシステムマスターを mudtSYSTM(0) へ取得（無ければFalse）</summary>
        Public Function fncシステム_get() As Boolean
            Dim strSql As String = "select HASU, HADENGYO from SYSTM where KAISYA = :KAISYA"
            Return clsCommDB.fncRowGet(mcnnMate, mobjcommDB, strSql,
                Function() New Object() {"KAISYA", mudtSYSTM(0).mintKAISYA},
                Sub(objRd)
                    With mudtSYSTM(0)
                        .mintHASU = objRd("HASU")
                        .mintHADENGYO = objRd("HADENGYO")
                    End With
                End Sub)
        End Function
    End Class

End Namespace
