' Stand-in for clsCommDB.mclsCommDB (the maker's common class: settings file, database connection,
' system date, numbering sequences and error log) and the module clsCommDB.CommDB.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Namespace clsCommDB

    Public Module CommDB
        Public gTypeInt As System.Type = GetType(Integer)
        Public gTypeLong As System.Type = GetType(Long)
        Public gTypeString As System.Type = GetType(String)
    End Module

    ''' <summary>共通設定ファイル INI\共通初期設定.xml の内容</summary>
    <XmlRoot("共通初期設定")>
    Public Class Xml初期設定Data
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xml週開始曜日 As String
        Public Xmlプリンター As String
        Public Xml合計検証 As String
        Public Xml複数実行 As String
        Public Xml履歴実行 As String
        Public XmlMATE As String
        Public Xml発仕分配 As String
        Public Xml伝票変更Pass As String
        Public Xml伝票削除Pass As String
        Public Xml下代表示 As String
    End Class

    Public Class mclsCommDB

        Public Const C_INI_FILE As String = "共通初期設定.xml"

        Public mcnnMate As OracleConnection
        Public mstrPATH As String = ""
        Public mstrPGMID As String = ""
        Public gintSYS_TYPE As Integer = 0
        Public Xml初期設定 As New Xml初期設定Data

        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mintHacyuSEQ_999 As Integer
        Public mintLabelSEQ_999 As Long

        Public Sub New()
            mcnnMate = New OracleConnection
        End Sub

        Private Function fncIniFile() As String
            Return Path.Combine(mstrPATH, "INI", C_INI_FILE)
        End Function

        ''' <summary>共通設定ファイルを読み込む（読めなければFalse）</summary>
        Public Function pfc共通開始(ByVal strArg As String) As Boolean
            Try
                Dim objSer As New XmlSerializer(GetType(Xml初期設定Data))
                Using sr As New StreamReader(fncIniFile(), Encoding.UTF8)
                    Xml初期設定 = CType(objSer.Deserialize(sr), Xml初期設定Data)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>共通設定ファイルを書き戻す</summary>
        Public Sub psb共通終了()
            Try
                Dim objSer As New XmlSerializer(GetType(Xml初期設定Data))
                Using sw As New StreamWriter(fncIniFile(), False, New UTF8Encoding(False))
                    objSer.Serialize(sw, Xml初期設定)
                End Using
            Catch ex As Exception
                psbログ出力ERR(mstrPGMID, "psb共通終了", ex)
            End Try
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                psbログ出力ERR(mstrPGMID, "pfcDBOpen", ex)
                Return False
            End Try
        End Function

        Public Function pfcGetSysdate() As Boolean
            Return fncScalarGet(mcnnMate, Me, "select TO_CHAR(SYSDATE, 'YYYYMMDDHH24MISS') from DUAL",
                Sub(objValue)
                    Dim strNow As String = CStr(objValue)
                    mintSYSDATE = CInt(strNow.Substring(0, 8))
                    mintSYSDATE_Time = CInt(strNow.Substring(8, 6))
                End Sub)
        End Function

        Public Function pfcGetHacyuSEQ_999() As Boolean
            Return fncScalarGet(mcnnMate, Me, "select HACYU_SEQ.NEXTVAL from DUAL", Sub(objValue) mintHacyuSEQ_999 = CInt(objValue))
        End Function

        Public Function pfcGetLabelSEQ_999() As Boolean
            Return fncScalarGet(mcnnMate, Me, "select LABEL_SEQ.NEXTVAL from DUAL", Sub(objValue) mintLabelSEQ_999 = CLng(objValue))
        End Function

        ''' <summary>エラーログ（XmlLOG_PATH の下の PGMID_ERR.log）に１行追記</summary>
        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strText As String, ByVal ex As Exception)
            Try
                Dim strDir As String = If(Xml初期設定.XmlLOG_PATH, "")
                If Not Path.IsPathRooted(strDir) Then strDir = Path.Combine(mstrPATH, strDir.TrimStart("\"c, "/"c))
                Directory.CreateDirectory(strDir)
                Dim strLine As String = Now.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & strPGMID & vbTab & strText
                If ex IsNot Nothing Then strLine &= vbTab & ex.Message.Replace(vbCrLf, " ").Replace(vbLf, " ")
                File.AppendAllText(Path.Combine(strDir, strPGMID & "_ERR.log"), strLine & vbNewLine, Encoding.UTF8)
            Catch
            End Try
        End Sub

    End Class

End Namespace
