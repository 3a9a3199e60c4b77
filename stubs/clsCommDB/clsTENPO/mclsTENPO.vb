' Stand-in for clsTENPO.mclsTENPO (the maker's store master class, table TENPO).
Namespace clsTENPO

    Public Class mclsTENPO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer

        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Return clsCommDB.fncIndexGet(mcnnMate, mobjcommDB, "TENPO", mintKAISYA, dtb)
        End Function
    End Class

End Namespace
