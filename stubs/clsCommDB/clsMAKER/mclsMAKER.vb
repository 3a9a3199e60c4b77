' Stand-in for clsMAKER.mclsMAKER (the maker's brand master class, table MAKER).
Namespace clsMAKER

    Public Class mclsMAKER
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer

        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Return clsCommDB.fncIndexGet(mcnnMate, mobjcommDB, "MAKER", mintKAISYA, dtb)
        End Function
    End Class

End Namespace
