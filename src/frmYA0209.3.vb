' Drives the order-slip entry screen. subXml_画面定義_Read deserializes the layout XML into mXml画面定義,
' copies each header field's comma-separated definition into gudt項目Data, and then shows, hides and
' orders the header controls from it. subInit_HeadPanel reads the title from mXml画面定義, so it
' depends on the XML having been loaded first. Pressing Enter in txtDenp either starts a new slip
' or loads an existing one, as genmMode decides. fnc実行処理 then validates the input and sends an
' insert, update or delete through gobjHACY. Customer data fetched by fncGetSiireInfo is left in
' global tax and order variables for code elsewhere to use.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Partial Public Class frmYA0209
	Inherits System.Windows.Forms.Form
	

	
	''-------------------------------------------------------
	''Function名  : fnc実行処理
	''機能        :
	''返り値      : True:実行OK False:実行NG
	''機能説明    :
	''─────────────────────────────────────
	Private Function fnc実行処理(ByVal enmMode As 処理Mode) As Boolean
		Dim blnRtn As Boolean
		Dim strMsg As String
		Dim result As DialogResult
		' Starts empty so that, when the confirmation dialog is turned off, the status line reads
		' just " 実行中・・・" with no mode label.
		Dim strP処理 As String = ""
		
		strMsg = ""
		
		'/*-----------------------------------------------------
		'/ダブルクリック処理
		mblnDoubleAction = True
		
		'/*-----------------------------------------------------
		If mblnFlgMrsNG = True Then
			'エラーあり
			strMsg = "正しくない入力値があります。 処理を中止します。"
			' A pending grid validation error stops execution before any confirmation or database
			' work.
			MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			
			Return False
		End If

		' A grid with exactly one row is rejected as incomplete; one row is also the count
		' txtDenp_KeyDown creates when it opens a new slip.
		If mrsMEISAI.MaxMRows = 1 Then
			strMsg = "データが完全に入力されていません。 処理を中止します。"
			MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			
			Return False
		End If
		'/*-----------------------------------------------------
		
		If enmMode <> 処理Mode.削除 Then
			'処理区分が「削除」でない場合、ヘッダー部キーValue変数化チェック
			If fncCheck_HeddaKeyValue = False Then
				'ヘッダー部キーValueがNGの場合、処理中止
				Return False
			End If
		End If
		
		'/*-----------------------------------------------------
		
		'/実行確認
		If gblnIni実行chk = True Then
			' The label is built here only because it is used in the confirmation text; any mode
			' other than the three listed leaves it empty.
			Select Case enmMode
				Case 処理Mode.新規 : strP処理 = "　新規登録処理　"
				Case 処理Mode.変更 : strP処理 = "　変更登録処理　"
				Case 処理Mode.削除 : strP処理 = "　削除処理　"
			End Select
			
			strMsg = strP処理 & "を実行してもいよろしいですか？　"
			
			' Answering No returns False without touching the status panel or the database.
			result = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
			
			If result = Windows.Forms.DialogResult.No Then
				Return False
			End If
		End If
		
		' Shows the running status on the function panel and refreshes the form so it is painted
		' before the slow work starts.
		CntFP.mcntFPstrMsg = strP処理 & " 実行中・・・"
		CntFP.cntsubFP_Disp(5)
		Me.Refresh()
		
		'/***** 実行処理
		If 0 > fncMake発注Data(genmMode) Then
			' fncMake発注Data reports failure with a negative value; zero or more lets execution go
			' on. It is passed the form-wide genmMode, not the enmMode parameter.
			strMsg = "実行時のデータチェックで失敗しました。 処理を中止します。"
			MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			
			' Clears the "running" status so it does not stay on screen after the abort.
			CntFP.mcntFPstrMsg = ""
			CntFP.cntsubFP_Disp(5)
			
			Return False
		End If
		
		'/*-----------------------------------------------------
		
		'//HACY**システムバー
		With gobjHACY
			' Loads terminal, operator, company, program ID and the read-row limit into gobjHACY
			' before calling it; the operator code is parsed from txtTanto by fncCheck_CLng.
			.mintTNMTNO = gintIni端末
			.mlngTANTO = fncCheck_CLng(txtTanto.Text)
			.mintKaisya = gintIni会社
			.mstrPGMID = gstrPGMID
			'Added 2005/10/10
			.mintM_Raed_Max = gintReadMax '取得行数指定
			'/-------------------------------------------
		End With
		
		'一旦、処理区分に問わず登録処理実行(2004/03/03)
		'//Neptune版
		
		Select Case enmMode
			Case 処理Mode.新規
				' Each branch runs the matching gobjHACY call and prepares a success text quoting
				' the slip number, for example "伝票番号 :    123 を新規登録しました。".
				blnRtn = gobjHACY.FncHACYU_Insert_Syori
				strMsg = "伝票番号 :    " & txtDenp.Text & " を新規登録しました。"
			Case 処理Mode.変更
				blnRtn = gobjHACY.FncHACYU_Update_Syori
				strMsg = "伝票番号 :    " & txtDenp.Text & " を変更登録しました。"
			Case 処理Mode.削除
				blnRtn = gobjHACY.FncHACYU_Delete_Syori
				strMsg = "伝票番号 :    " & txtDenp.Text & " を削除しました。"
		End Select
		
		' Success is reported quietly on the function panel; failure gets a warning dialog and a
		' cleared panel.
		If blnRtn = True Then
			CntFP.mcntFPstrMsg = strMsg
			CntFP.cntsubFP_Disp(5)
		Else
			strMsg = "伝票番号 :    " & txtDenp.Text & " の登録(削除)に失敗しました。"
			MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			CntFP.mcntFPstrMsg = ""
			CntFP.cntsubFP_Disp(5)
		End If
		
		' The caller gets the database call's result, so True means the database step reported
		' success.
		Return blnRtn
	End Function
	''' <summary>
	''' Builds one comma-separated definition line in the same nine-field order that sub各項目定義変換処理
	''' reads. The integers are zero-padded to 4 digits, 5 for focus, and strNewSet is right-aligned
	''' to width 8. Example: name 店舗, level 1, init 0, index 3, tab 1, focus 12, NewSet "1", empty
	''' memos gives "店舗,0001,0000,0003,0001,00012,       1,,". Longer numbers are not truncated.
	''' </summary>
	Private Function fncMake1Line(ByVal udt項目Data As 項目) As String
		
		Dim strLine As String
		strLine = udt項目Data.strName
		
		strLine = strLine & "," & Format(udt項目Data.intLevel, "0000")
		strLine = strLine & "," & Format(udt項目Data.intInit, "0000")
		strLine = strLine & "," & Format(udt項目Data.intIndex, "0000")
		strLine = strLine & "," & Format(udt項目Data.intTabStop, "0000")
		strLine = strLine & "," & Format(udt項目Data.intFocus, "00000")
		
		strLine = strLine & "," & udt項目Data.strNewSet.PadLeft(8)
		strLine = strLine & "," & udt項目Data.strMemo1
		strLine = strLine & "," & udt項目Data.strMemo2
		
		fncMake1Line = strLine
	End Function
	
	
	''' <summary>
	''' Adds the name of every *.mllay file directly inside strDirLabel, each prefixed with two
	''' spaces, to lst. Subfolders are not searched, and a missing directory leaves lst unchanged.
	''' </summary>
	Private Sub SetLayoutFiles(ByVal strDirLabel As String, ByVal lst As List(Of String))
		If My.Computer.FileSystem.DirectoryExists(strDirLabel) Then
			Dim item As String
			For Each item In My.Computer.FileSystem.GetFiles( _
				strDirLabel, FileIO.SearchOption.SearchTopLevelOnly, "*.mllay")
				Dim fi As FileInfo = My.Computer.FileSystem.GetFileInfo(item)
				lst.Add("  " + fi.Name)
			Next
		End If
	End Sub
	
	
	''' <summary>
	''' Fills header panel slots 0 to 8 with title, name, version and the store, terminal and
	''' operator pairs. Slot 0 comes from mXml画面定義, so the XML must already be read.
	''' </summary>
	Private Sub subInit_HeadPanel()
		'------------------------------------------------------------------------------
		'   機能：ヘッドパネル初期化
		'  戻値：
		'------------------------------------------------------------------------------
		With CntHP
			'//画面ヘッダー
			.mcntHP_Init()
			
			.mcntHP_NAME(0) = mXml画面定義.XmlTitle
			.mcntHP_NAME(1) = gstrName
			.mcntHP_NAME(2) = gstrVER
			.mcntHP_NAME(3) = "店舗番号:"
			.mcntHP_NAME(4) = gintIni店舗.ToString()
			.mcntHP_NAME(5) = "端末番号:"
			.mcntHP_NAME(6) = gintIni端末.ToString()
			.mcntHP_NAME(7) = "担当者:"
			.mcntHP_NAME(8) = glngIni担当者.ToString()
		End With
		
		With Me
			.MaximizeBox = False
			.MinimizeBox = False
			.ControlBox = False
			.StartPosition = FormStartPosition.CenterScreen
			.KeyPreview = True '★ｷｰ入力をフォームでうける
			' The caption is "YA0209" followed by the title with every space removed; a title "発注
			' 入力" gives "YA0209発注入力".
			.Text = "YA0209" & Replace(.CntHP.mcntHP_NAME(0), " ", "")
			.lbl処理区分.BorderStyle = BorderStyle.None
			
		End With
		
		With Me
			' Each header control's Tag holds its KeyCtrl index, and mctrlKey maps that index back
			' to the control. Code can therefore go from control to definition slot and back.
			.cboKUBUN.Tag = KeyCtrl.区分
			.chkItaku.Tag = KeyCtrl.委託仕入
			.chkPrint.Tag = KeyCtrl.伝票印刷
			
			.txtTenpo.Tag = KeyCtrl.店舗
			.txtSiire.Tag = KeyCtrl.仕入先
			.txtBland.Tag = KeyCtrl.ブランド
			.txtBiko.Tag = KeyCtrl.備考
			.txtTanto.Tag = KeyCtrl.担当者
			.txt掛率.Tag = KeyCtrl.掛率
			.txtSDate.Tag = KeyCtrl.処理日付
			.txtNDate.Tag = KeyCtrl.納品日付
			.txtDenp.Tag = KeyCtrl.伝票番号
			
			mctrlKey(KeyCtrl.区分) = .cboKUBUN
			mctrlKey(KeyCtrl.委託仕入) = .chkItaku
			mctrlKey(KeyCtrl.伝票印刷) = .chkPrint
			mctrlKey(KeyCtrl.店舗) = .txtTenpo
			mctrlKey(KeyCtrl.仕入先) = .txtSiire
			mctrlKey(KeyCtrl.ブランド) = .txtBland
			mctrlKey(KeyCtrl.備考) = .txtBiko
			mctrlKey(KeyCtrl.担当者) = .txtTanto
			mctrlKey(KeyCtrl.掛率) = .txt掛率
			mctrlKey(KeyCtrl.処理日付) = .txtSDate
			mctrlKey(KeyCtrl.納品日付) = .txtNDate
			mctrlKey(KeyCtrl.伝票番号) = .txtDenp
			
		End With
		
	End Sub
	
	''' <summary>
	''' Resets the function panel, then sets each key's caption, colours and enabled flag. Only slot
	''' 0, 終了, 担当 and 設定 start enabled; the others wait for mode-specific setup.
	''' </summary>
	Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
		'------------------------------------------------------------------------------
		'   機能：ファンクションパネル項目
		'  戻値：
		'------------------------------------------------------------------------------
		Dim intI As Integer
		
		With CntFP
			.mcntFP_Init()
			
			.mcntFPintF_FUNC(0) = True '//終了キー必ず使用
			.mcntFPintF_FUNC(F終了) = True
			
			.mcntFPstrL_NAME(F終了) = "F1"
			.mcntFPstrB_NAME(F終了) = "終了"
			
			.mcntFPcolBColor(F終了) = Color.LightCoral '薄いピンク
			.mcntFPcolFColor(F終了) = Color.Black
			
			.mcntFPintF_FUNC(F中止) = False
			.mcntFPstrL_NAME(F中止) = "F3"
			.mcntFPstrB_NAME(F中止) = "中止"
			
			.mcntFPcolBColor(F中止) = Color.LightPink 'special
			.mcntFPcolFColor(F中止) = Color.Red
			
			.mcntFPintF_FUNC(Fフリー) = False
			.mcntFPstrL_NAME(Fフリー) = "F5"
			.mcntFPstrB_NAME(Fフリー) = "EOS仕入"
			.mcntFPcolBColor(Fフリー) = gcolBフリー
			.mcntFPcolFColor(Fフリー) = gcolFフリー
			
			.mcntFPintF_FUNC(F新規) = False
			.mcntFPstrL_NAME(F新規) = "F6"
			.mcntFPstrB_NAME(F新規) = "新規"
			.mcntFPcolBColor(F新規) = gcolB新規
			.mcntFPcolFColor(F新規) = gcolF新規
			
			.mcntFPintF_FUNC(F変更) = False
			.mcntFPstrL_NAME(F変更) = "F7"
			.mcntFPstrB_NAME(F変更) = "変更"
			.mcntFPcolBColor(F変更) = gcolB変更
			.mcntFPcolFColor(F変更) = gcolF変更
			
			.mcntFPintF_FUNC(F削除) = False
			.mcntFPstrL_NAME(F削除) = "F8"
			.mcntFPstrB_NAME(F削除) = "削除"
			.mcntFPcolBColor(F削除) = gcolB削除
			.mcntFPcolFColor(F削除) = gcolF削除
			
			.mcntFPintF_FUNC(F印刷) = False
			.mcntFPstrL_NAME(F印刷) = "F9"
			.mcntFPstrB_NAME(F印刷) = "印刷"
			.mcntFPcolBColor(F印刷) = gcolB印字
			.mcntFPcolFColor(F印刷) = gcolF印字
			
			.mcntFPintF_FUNC(F検索) = False
			.mcntFPstrL_NAME(F検索) = "F11"
			.mcntFPstrB_NAME(F検索) = "検索"
			
			.mcntFPcolBColor(F検索) = Color.LightGray
			.mcntFPcolFColor(F検索) = Color.Black
			
			.mcntFPintF_FUNC(F実行) = False
			.mcntFPstrL_NAME(F実行) = "F12"
			.mcntFPstrB_NAME(F実行) = "実行"
			.mcntFPcolBColor(F実行) = Color.WhiteSmoke 'special
			.mcntFPcolFColor(F実行) = Color.DarkGreen
			
			.mcntFPintF_FUNC(F担当) = True
			.mcntFPstrL_NAME(F担当) = "F1 "
			.mcntFPstrB_NAME(F担当) = "担当者"
			.mcntFPcolBColor(F担当) = Color.LightGray
			.mcntFPcolFColor(F担当) = Color.Black
			
			.mcntFPintF_FUNC(F設定) = True
			.mcntFPstrL_NAME(F設定) = "F5 "
			.mcntFPstrB_NAME(F設定) = "設定"
			.mcntFPcolBColor(F設定) = Color.LightGray
			.mcntFPcolFColor(F設定) = Color.Black
			
			' Copies the enabled flags into the caller's array for slots 1 to C_MAX_Fkey. Slot 0
			' is not copied, and the array must reach at least C_MAX_Fkey.
			For intI = 1 To C_MAX_Fkey
				blnFkeyUse(intI) = .mcntFPintF_FUNC(intI)
			Next
		End With
	End Sub
	
	
	''' <summary>
	''' Configures the detail grid: alternating white and light cyan rows, Enter moving to the next
	''' row, and F4 bound to an action array of -1.
	''' </summary>
	Private Sub subSet_MrsPropaty()
		With mrsMEISAI
			Dim ncolColor(1) As Color
			ncolColor(0) = Color.White
			ncolColor(1) = Color.FromArgb(192, 255, 255)
			.AlternateMRowColor = True
			.MRowColorPattern = ncolColor
			
			
			
			Dim nkey(0) As GrapeCity.Win.ElTabelle.MKeyAction
			nkey(0) = GrapeCity.Win.ElTabelle.MKeyAction.NextRow
			.Shortcuts.Add(Keys.Enter, nkey)
			Dim iary(0) As Integer
			iary(0) = -1
			.Shortcuts.Add(Keys.F4, iary)
			
			
			.KeepHighlighted = False
			.EditType = GrapeCity.Win.ElTabelle.EditType.Both
			.HighlightEditText = True
			.ExitOnArrows = True
			
			' Users cannot add rows, so rows only appear when code raises MaxMRows, as
			' txtDenp_KeyDown does.
			.AllowUserToAddMRows = False '追加禁止
			
			Dim iWid As Integer
			' The first column's horizontal range runs from the row header width to that plus the
			' first column header width. The other ranges are fixed pixel values.
			iWid = .RowHeaders.GetColumnWidth(0)
			mintPosX1_mrsBUMON = iWid
			mintPosX2_mrsBUMON = mintPosX1_mrsBUMON + .ColumnHeaders(0, 0).Size.Width
			mintPosX1_mrsCOLOR = 160
			mintPosX2_mrsCOLOR = 240
			mintPosX1_mrsSIZE = 200
			mintPosX2_mrsSIZE = 240
			mintPosX1_mrsTAG = 930
			mintPosX2_mrsTAG = 970
		End With
		
	End Sub
	
	
	''-------------------------------------------------------
	''Sub名 : subXml_画面定義_Read
	''機能  :
	''引数  :
	''返り値:
	''機能説明:
	''─────────────────────────────────────
	Private Sub subXml_画面定義_Read()
		Dim strXmlFile As String
		Dim fs As System.IO.StreamReader
		Dim serializer As XmlSerializer
		Dim strErrMsg As String
		
		'//ＸＭＬファイルからのデータコピー
		strXmlFile = gstrAPL_PATH & C_FILE_MyXML
		' The layout file is the application path plus C_FILE_MyXML, read with the system default
		' encoding.
		serializer = New XmlSerializer(GetType(XmlData))
		fs = New System.IO.StreamReader(strXmlFile, System.Text.Encoding.Default)
		Try
			' Deserialization, field conversion and control setup share one Try. A failure in any
			' of them, such as a short or non-numeric definition, ends the application after the
			' message.
			mXml画面定義 = CType(serializer.Deserialize(fs), XmlData)
			fs.Close()
			
			subXml_to_項目Data()
			
			'項目指定画面セット処理
			sub画面項目セット処理()
			
		Catch er As Exception
			fs.Close()
			strErrMsg = "運用設定情報の取得エラー" & vbCrLf & "プログラムを終了します"
			MessageBox.Show(strErrMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			'//ここでプログラムの強制終了をおこなう
			'//何故なら設定情報が取得できないとプログラムが正常に動作できないから
			End
		End Try
		
	End Sub
	''-------------------------------------------------------
	''Sub名 : subXml_to_項目Data
	''機能  : 
	''引数  : 
	''返り値:
	''機能説明: 
	''─────────────────────────────────────
	Private Sub subXml_to_項目Data()
		' Slots 0 and 1 only receive a name, the title and the printer. Every header field's XML
		' string is split on commas and parsed into its KeyCtrl slot.
		Dim strData() As String
		
		'///////////////////////////////////////////////
		'head 部
		gudt項目Data(0).strName = mXml画面定義.XmlTitle '画面タイトル
		gudt項目Data(1).strName = mXml画面定義.XmlMyPrinter '固有のプリンタ
		
		'///////////////////////////////////////////////
		
		'header 部
		strData = Split(mXml画面定義.Xml区分, ",")
		sub各項目定義変換処理(strData, KeyCtrl.区分)
		strData = Split(mXml画面定義.Xml委託仕入, ",")
		sub各項目定義変換処理(strData, KeyCtrl.委託仕入)
		strData = Split(mXml画面定義.Xml伝票印刷, ",")
		sub各項目定義変換処理(strData, KeyCtrl.伝票印刷)
		strData = Split(mXml画面定義.Xml店舗, ",")
		sub各項目定義変換処理(strData, KeyCtrl.店舗)
		strData = Split(mXml画面定義.Xml仕入先, ",")
		sub各項目定義変換処理(strData, KeyCtrl.仕入先)
		strData = Split(mXml画面定義.Xmlブランド, ",")
		sub各項目定義変換処理(strData, KeyCtrl.ブランド)
		strData = Split(mXml画面定義.Xml備考, ",")
		sub各項目定義変換処理(strData, KeyCtrl.備考)
		strData = Split(mXml画面定義.Xml担当者, ",")
		sub各項目定義変換処理(strData, KeyCtrl.担当者)
		strData = Split(mXml画面定義.Xml掛率, ",")
		sub各項目定義変換処理(strData, KeyCtrl.掛率)
		strData = Split(mXml画面定義.Xml処理日付, ",")
		sub各項目定義変換処理(strData, KeyCtrl.処理日付)
		strData = Split(mXml画面定義.Xml納品日付, ",")
		sub各項目定義変換処理(strData, KeyCtrl.納品日付)
		strData = Split(mXml画面定義.Xml伝票番号, ",")
		sub各項目定義変換処理(strData, KeyCtrl.伝票番号)
	End Sub
	
	''' <summary>
	''' Expects at least nine elements. A shorter array, or non-numeric text in elements 1 to 5,
	''' throws here and is caught by subXml_画面定義_Read.
	''' </summary>
	Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
		'------------------------------------------------------------------------------
		'   機能：各項目定義データ格納
		' 　引数：ByVal strData() As string ： 定義データ１項目定義データ
		'       ：ByVal intⅰAS integer ： 設定項目
		'  戻値：
		'------------------------------------------------------------------------------
		With gudt項目Data(intI)
			.strName = strData(0)
			.intLevel = CInt(strData(1))
			.intInit = CInt(strData(2))
			.intIndex = CInt(strData(3))
			.intTabStop = CInt(strData(4))
			.intFocus = CInt(strData(5))
			' NewSet is trimmed on both sides, which undoes fncMake1Line's PadLeft. memo1 is fully
			' trimmed, while memo2 loses only trailing spaces.
			.strNewSet = strData(6).Trim
			.strMemo1 = strData(7).Trim.TrimEnd
			.strMemo2 = strData(8).TrimEnd
		End With
	End Sub
	
	Private Sub sub画面項目セット処理()
		'------------------------------------------------------------------------------
		'   機能：項目定義に応じた画面項目のセット処理
		'  戻値：
		'------------------------------------------------------------------------------
		With Me
			' Fields without a caption or name label pass Nothing, which subSet画面項目属性 skips.
			subSet画面項目属性(KeyCtrl.区分, .lbl区分, .cboKUBUN)
			subSet画面項目属性(KeyCtrl.委託仕入, Nothing, .chkItaku)
			subSet画面項目属性(KeyCtrl.伝票印刷, Nothing, .chkPrint)
			subSet画面項目属性(KeyCtrl.店舗, .lblTenpoCD, .txtTenpo, .lblTenpoNM)
			subSet画面項目属性(KeyCtrl.仕入先, .lblSiireCD, .txtSiire, .lblSiireNM)
			subSet画面項目属性(KeyCtrl.ブランド, .lblBlandCD, .txtBland, .lblBlandNM)
			subSet画面項目属性(KeyCtrl.備考, .lblBiko, .txtBiko)
			subSet画面項目属性(KeyCtrl.担当者, .lblTantoCD, .txtTanto, .lblTantoNM)
			subSet画面項目属性(KeyCtrl.掛率, .lbl掛率, .txt掛率)
			subSet画面項目属性(KeyCtrl.処理日付, .lblSDate, .txtSDate)
			subSet画面項目属性(KeyCtrl.納品日付, .lblDDate, .txtNDate)
			subSet画面項目属性(KeyCtrl.伝票番号, .lblDenp, .txtDenp)
		End With
	End Sub
	
	
	Private Sub subSet画面項目属性(ByVal intI As Integer, _
									ByVal lbl項目名 As Label, _
									ByVal NnsTxt As Control, _
									Optional ByVal lblコメント As Label = Nothing)
		
		' Everything is hidden first, so a field whose level is 0 or negative stays hidden.
		If lbl項目名 Is Nothing = False Then lbl項目名.Visible = False
		NnsTxt.Visible = False '追加 2000/05/23
		If lblコメント Is Nothing = False Then lblコメント.Visible = False
		
		With gudt項目Data(intI)
			
			If .intLevel > 0 Then
				If lbl項目名 Is Nothing = False Then lbl項目名.Visible = True
				NnsTxt.Visible = True
				
				If lbl項目名 Is Nothing = False Then
					lbl項目名.Text = Trim(.strName)
				End If
				
				' With Option Strict Off, the integer TabStop value converts implicitly: 0 becomes
				' False and any other value becomes True.
				NnsTxt.TabIndex = .intIndex
				NnsTxt.TabStop = .intTabStop
				If lblコメント Is Nothing = False Then lblコメント.Visible = True
				' The 内税 label appears only when the supplier field itself is shown.
				If intI = KeyCtrl.仕入先 Then lblSOUGAKU.Visible = True
			End If
		End With
	End Sub
	
	
	
	Private Sub subNextCtrl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboKUBUN.KeyDown, chkItaku.KeyDown, chkPrint.KeyDown
		'-------------------------------------------------------------------------------
		' 機能      : Returnキーでタブオーダー順に次の項目に移動
		'-------------------------------------------------------------------------------
		
		If e.KeyCode = Keys.Enter Then
			' Moves forward in tab order among tab-stop controls, including nested ones, and wraps
			' from last to first.
			Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
		End If
	End Sub
	
	
	''F6/F7/F8で処理の終了した後、F6をおして登録画面に戻った時の為に
	Private Sub txtDenp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenp.KeyDown
		' Enter is the only key handled here. genmMode decides whether Enter opens a new slip or
		' loads an existing one.
		Dim strMsg As String
		
		strMsg = ""
		
		If e.KeyCode <> Keys.Enter Then
			Exit Sub
		End If
		
		'//enmHmode値で実行可能な処理を限定する
		Select Case genmMode
			Case 処理Mode.新規
				
				' A blank number in new mode takes the next value from gobjCommDB's sequence; a
				' typed number is kept as entered.
				If txtDenp.Text = "" Then
					'//発注システムマスター採番モード:0(999=0)
					gobjCommDB.pfcGetHacyuSEQ_999() '//発注システムマスター採番
					txtDenp.Text = gobjCommDB.mintHacyuSEQ_999.ToString
					
					txtDenp.Refresh()
				End If
				
				'//ヘッダー部キーValue変数化チェック
				If fncCheck_HeddaKeyValue = False Then
					'//ヘッダー部キーValueがNGの場合、処理中止
					Exit Sub
				End If
				
				'//ヘッダーは全てOKだったのでチェックチェック(伝票全体（＝明細全部）)
				If fncGetDenpCount > 0 Then
					' A number that already has slip data cannot be registered again as new.
					strMsg = "既にこの伝票はあります。 処理を中止します。"
					MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Exit Sub
				End If
				
				With Me
					' Locks the key header fields so they cannot change once the new slip has
					' started.
					.cboKUBUN.Enabled = False
					.txtTenpo.Enabled = False
					.cboTenpo.Enabled = False
					.txtSiire.Enabled = False
					.cboSiire.Enabled = False
					.chkItaku.Enabled = False '追加 20030820
					.txtBland.Enabled = False
					.cboBland.Enabled = False
					.chkItaku.Enabled = False
				End With
				
				
				'//伝票新規追加処理
				If mrsMEISAI.MaxMRows = 0 Then
					' An empty grid gets a single row marked "*" as the first line to enter.
					mrsMEISAI.MaxMRows = 1
					mrsMEISAI.RowHeaders(0, 0, 0).Caption = "*"
				End If
				
				sub処理区分Fkey設定(genmMode)
				
				' Focuses the grid, then steps one cell forward and one back, so the net position
				' is unchanged but a cell is active.
				mrsMEISAI.Focus()
				mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.NextCell)
				
				mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.PreviousCell)
				
				
			' Change and delete both require all header keys, then fetch the slip and display it
			' only if the fetch succeeds.
			Case 処理Mode.変更, 処理Mode.削除
				'//明細画面で選択されたデータを表示する
				'//ヘッダー部キーValue変数化チェック
				If fncCheck_HeddaKey検索() = False Then
					'//ヘッダー部キーのすべてが入力されていない場合、処理中止
					Exit Sub
				End If
				
				'//1伝票を取得
				If fncGet_1伝票() = True Then
					sub表示_1伝票()
					
				End If
				
		End Select
		
	End Sub
	
	Private Sub txtTenpo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTenpo.Validated
		' fncCheck_CInt converts the typed code before looking up the name in the store table.
		lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
		lblTenpoNM.Refresh()
	End Sub
	
	
	Private Sub txtSiire_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSiire.Validated
		' fncGetSiireInfo fills both labels on success; only the not-found case is handled here.
		If fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) = False Then lblSiireNM.Text = "未登録" : lblSOUGAKU.Text = ""
	End Sub
	
	Private Sub txtBland_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBland.Validated
		lblBlandNM.Text = fncGetNM_MyTable(gdtbMAKER, fncCheck_CInt(txtBland.Text))
		lblBlandNM.Refresh()
	End Sub
	
	Private Sub txtTanto_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.Validated
		lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
		lblTantoNM.Refresh()
	End Sub
	
	
	''' <summary>
	''' Queries one supplier by company and code. On a hit it shows the name and tax label and
	''' copies the tax and order settings into globals. On a miss the globals keep their earlier
	''' values.
	''' </summary>
	Private Function fncGetSiireInfo(ByVal intSiire As Integer) As Boolean
		Dim blnSiire As Boolean
		
		blnSiire = False
		
		'20070121
		ReDim gobjSiire.mudtSIIRE(0)
		' ReDim resets the criteria to a single element before the company and code are set.
		gobjSiire.mudtSIIRE(0).mintKAISYA = gintIni会社
		'20070121 Kaisya
		
		'仕入番号に対する抽出条件とセット
		gobjSiire.mudtSIIRE(0).mintCD = intSiire
		'/*** 取引先台帳テーブルから、発注区分を取得する
		blnSiire = gobjSiire.fnc仕入先_get
		If blnSiire = True Then
			lblSiireNM.Text = gobjSiire.mudtSIIRE(0).mstrNM.TrimEnd
			lblSOUGAKU.Text = ""
			' Only a value of 1 shows 内税; any other value leaves the label blank.
			If gobjSiire.mudtSIIRE(0).mintSOUGAKU = 1 Then
				lblSOUGAKU.Text = "内税"
			End If
			
			gintTAXKUBN = gobjSiire.mudtSIIRE(0).mintTAXKUBN
			gintTAXCOMP = gobjSiire.mudtSIIRE(0).mintTAXCOMP
			gint発注区分 = gobjSiire.mudtSIIRE(0).mintHAKUBN
			gint発注方法 = gobjSiire.mudtSIIRE(0).mintHAHOU
			
		End If
		
		' Both labels are repainted whether or not the lookup found the supplier.
		lblSiireNM.Refresh()
		lblSOUGAKU.Refresh()
		
		fncGetSiireInfo = blnSiire
		
	End Function
End Class
