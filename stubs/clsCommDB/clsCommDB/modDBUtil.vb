' Stand-in helper for the maker's master classes (part of clsCommDB.dll): command building with
' :NAME parameters, the one-row read by key, the scalar read, the CD/NM index load, the shared
' "log and return False on error" wrapper, the error log call and decimal reading.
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

        ''' <summary>SQL を :NAME パラメータ（fncPrm が返す 名前, 値 の組）で実行し、最初の行があれば subFill に渡す
        ''' （行が無ければFalse、エラーはログに書いてFalse）</summary>
        Friend Function fncRowGet(ByVal cnn As OracleConnection, ByVal objCommDB As mclsCommDB, ByVal strSql As String,
                                  ByVal fncPrm As Func(Of Object()), ByVal subFill As Action(Of OracleDataReader)) As Boolean
            Return fncTry(objCommDB, strSql,
                Function()
                    Dim objRd As OracleDataReader = fncCmd(cnn, strSql, fncPrm()).ExecuteReader
                    Dim blnRtn As Boolean = objRd.Read
                    If blnRtn Then subFill(objRd)
                    objRd.Close()
                    Return blnRtn
                End Function)
        End Function

        ''' <summary>SQL（パラメータ無し）の値を subSet に渡す（エラーはログに書いてFalse）</summary>
        Friend Function fncScalarGet(ByVal cnn As OracleConnection, ByVal objCommDB As mclsCommDB, ByVal strSql As String,
                                     ByVal subSet As Action(Of Object)) As Boolean
            Return fncTry(objCommDB, strSql,
                Function()
                    subSet(fncCmd(cnn, strSql).ExecuteScalar())
                    Return True
                End Function)
        End Function

        ''' <summary>会社の CD/NM 行で DataTable を作り直す</summary>
        Friend Function fncIndexGet(ByVal cnn As OracleConnection, ByVal objCommDB As mclsCommDB, ByVal strTable As String,
                                    ByVal intKaisya As Integer, ByVal dtb As DataTable) As Boolean
            Dim strSql As String = "select CD, NM from " & strTable & " where KAISYA = :KAISYA order by CD"
            Return fncTry(objCommDB, strSql,
                Function()
                    Dim objRd As OracleDataReader = fncCmd(cnn, strSql, "KAISYA", intKaisya).ExecuteReader
                    dtb.Rows.Clear()
                    Do While objRd.Read
                        dtb.Rows.Add(objRd("CD"), objRd("NM"))
                    Loop
                    objRd.Close()
                    Return True
                End Function)
        End Function

        ''' <summary>fncBody を実行して結果を返す（エラーはログに書いてFalse）</summary>
        Friend Function fncTry(ByVal objCommDB As mclsCommDB, ByVal strSql As String, ByVal fncBody As Func(Of Boolean)) As Boolean
            Try
                Return fncBody()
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
