' Stand-in for clsTANTO.mclsTANTO (the maker's staff master class, table TANTO).
Namespace clsTANTO

    Public Class mclsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mstrTANTO_Name As String = ""
        Public mintLevel As Integer
        Public mintPassWord As Integer

        ''' <summary>担当者 mlngCD の名称・レベル・パスワードを取得（無ければFalse）</summary>
        Public Function fncTANTO_Check() As Boolean
            Dim strSql As String = "select NM, TLEVEL, PASSWORD from TANTO where KAISYA = :KAISYA and CD = :CD"
            mstrTANTO_Name = ""
            mintLevel = 0
            mintPassWord = 0
            Return clsCommDB.fncRowGet(mcnnMate, mobjcommDB, strSql,
                Function() New Object() {"KAISYA", mintKAISYA, "CD", mlngCD},
                Sub(objRd)
                    mstrTANTO_Name = objRd("NM")
                    mintLevel = objRd("TLEVEL")
                    mintPassWord = objRd("PASSWORD")
                End Sub)
        End Function

        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Return clsCommDB.fncIndexGet(mcnnMate, mobjcommDB, "TANTO", mintKAISYA, dtb)
        End Function
    End Class

End Namespace
