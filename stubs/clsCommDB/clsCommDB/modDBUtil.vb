' Stand-in helper for the maker's master classes (part of clsCommDB.dll): command building with
' :NAME parameters, the CD/NM index load, the error log call and decimal reading.
Imports System.Globalization

Namespace clsCommDB

    Friend Module modDBUtil

        ''' <summary>SQL と :NAME パラメータ（名前, 値 の組）からコマンドを作る</summary>
        Friend Function fncCmd(ByVal cnn As OracleConnection, ByVal strSql As String, ByVal ParamArray objPrm() As Object) As OracleCommand
            Dim objCmd As New OracleCommand(strSql, cnn)
            For i As Integer = 0 To objPrm.Length - 2 Step 2
                objCmd.Parameters.AddWithValue(CStr(objPrm(i)), objPrm(i + 1))
            Next
            Return objCmd
        End Function

        ''' <summary>会社の CD/NM 行で DataTable を作り直す</summary>
        Friend Function fncIndexGet(ByVal cnn As OracleConnection, ByVal objCommDB As mclsCommDB, ByVal strTable As String,
                                    ByVal intKaisya As Integer, ByVal dtb As DataTable) As Boolean
            Dim strSql As String = "select CD, NM from " & strTable & " where KAISYA = :KAISYA order by CD"
            Try
                Dim objRd As OracleDataReader = fncCmd(cnn, strSql, "KAISYA", intKaisya).ExecuteReader
                dtb.Rows.Clear()
                Do While objRd.Read
                    dtb.Rows.Add(objRd("CD"), objRd("NM"))
                Loop
                objRd.Close()
                Return True
            Catch ex As Exception
                subErr(objCommDB, strSql, ex)
                Return False
            End Try
        End Function

        Friend Sub subErr(ByVal objCommDB As mclsCommDB, ByVal strSql As String, ByVal ex As Exception)
            If objCommDB IsNot Nothing Then objCommDB.psbログ出力ERR(objCommDB.mstrPGMID, strSql, ex)
        End Sub

        ''' <summary>DECIMAL 列の値（末尾の 0 を落とす: 4900.00 → 4900）</summary>
        Friend Function fncDec(ByVal objValue As Object) As Decimal
            Return Decimal.Parse(CDec(objValue).ToString("G29", CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
        End Function

    End Module

End Namespace
