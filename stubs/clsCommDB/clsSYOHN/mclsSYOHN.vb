' Stand-in for clsSYOHN.mclsSYOHN (the maker's product master class, table SYOHN: products by JAN).
Namespace clsSYOHN

    Public Class mclsSYOHN
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKaisya As Integer
        Public mintTenpo As Integer
        Public mlngCd As Long
        ''' <summary>0 = 店舗別の商品、それ以外 = 全店共通（TENPO 0）の商品</summary>
        Public mintSyohnTenpoLock As Integer

        ''' <summary>会社・店舗（ロック時は 0）に商品 mlngCd があれば True</summary>
        Public Function fncSyohn_Check() As Boolean
            Dim strSql As String = "select count(*) from SYOHN where KAISYA = :KAISYA and TENPO = :TENPO and CD = :CD"
            Try
                Dim intTenpo As Integer = If(mintSyohnTenpoLock = 0, mintTenpo, 0)
                Return CLng(clsCommDB.fncCmd(mcnnMate, strSql, "KAISYA", mintKaisya, "TENPO", intTenpo, "CD", mlngCd).ExecuteScalar) > 0
            Catch ex As Exception
                clsCommDB.subErr(mobjcommDB, strSql, ex)
                Return False
            End Try
        End Function
    End Class

End Namespace
