' Runs an order-entry screen for slips, with function keys served by a key panel control, a header
' panel that shows the signed-in staff member, and a detail grid. Load prepares the shared DB
' object, the screen definition and the panels. Shown then calls subInitDB, which loads the
' masters and the grid template and will not finish until a valid staff code is set. Function-key
' numbers come back through CntFP_cntFkey_Down. That handler switches genmMode between new, change
' and delete, then recolours the screen and rebuilds the key set from mblnFkeyUse through
' subFkey_Function. mblnChk_Cancel and NnsExitCheckSh control whether field exit checks run while
' values are changed in code.
Imports clsCommDB
Imports clsCommDB.mclsCommDB
Imports FrmPassWard
Imports System.Data.OracleClient

Imports cls共通処理
Imports NnsTextBox.NnsTextBox
Imports System.Drawing
Imports System.ComponentModel

Imports GrapeCity.Win.ElTabelle
Imports clsSNAME
Imports frmDENP_GET
Imports cntFkeyPanel.cntFkeyPanel
Imports cntFkeyPanel86.cntFkeyPanel
Imports cntHaedPanel.cntHeadPanel
Imports cntHaedPanel86.cntHeadPanel

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

Partial Public Class frmYA0209
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "
    ''' <summary>
    ''' All other constructors chain here, so InitializeComponent and the combo style change run for
    ''' every overload; the combo gets Popup style only when the OS name contains one of the tested
    ''' substrings.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        'Windows XP、Window2008,Vista,7のケース対応
        If 0 < My.Computer.Info.OSFullName.IndexOf("Vista") Or _
           0 < My.Computer.Info.OSFullName.IndexOf("2008") Or _
           0 < My.Computer.Info.OSFullName.IndexOf("7") Then
            cboKUBUN.FlatStyle = FlatStyle.Popup
        End If
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

  ''' <summary>
  ''' strArg is not used, so this behaves like the parameterless constructor and leaves gobjCommDB
  ''' for Load to create.
  ''' </summary>
  Public Sub New(ByVal strArg As String)
    Me.New()

  End Sub

    ''' <summary>
    ''' Passing a DB object lets the form reuse the caller's connection; Load then records that
    ''' connection's state, and FormClosed uses it to decide whether to close it.
    ''' </summary>
    Public Sub New(ByVal objCommDB As mclsCommDB)
        Me.New()

        gobjCommDB = objCommDB

    End Sub

  Public Sub New(ByVal objCommDB As mclsCommDB, ByVal strArg As String)
    Me.New()

    gobjCommDB = objCommDB

  End Sub

#End Region

#Region " メンバー変数定義 "

    ''' <summary>
    ''' Relative to gstrAPL_PATH; subSaveMyXML overwrites this file when the settings dialog is
    ''' confirmed.
    ''' </summary>
    Private Const C_FILE_MyXML As String = "\INI\YA0209_発注入力.xml"                            'Ver1.41.1 ADD

    ''' <summary>
    ''' Indexes run from 0 to 24, and only 1 to 24 are used. The array index is the key number
    ''' passed by the panel, named by the F-key constants. For example, F新規 (6) is the F6 key, 新規.
    ''' </summary>
    Private mblnFkeyUse(C_MAX_Fkey) As Boolean                       'Fキーの有効無効保持

    Private mctrlKey(C_MAX_項目) As Control
    Private mintNewDenp As Integer = 0
    ''' <summary>
    ''' When True, F実行 is ignored; it is cleared again after every execute attempt.
    ''' </summary>
    Private mblnDoubleAction As Boolean = False
    ''' <summary>
    ''' Set in Load from the clsCommDB.dll version and system type; when True, label layouts come
    ''' from the client share path and F設定 stays disabled.
    ''' </summary>
    Private mblnModeASP As Boolean = False

    Private mstrNextFocus As String = ""
    ''' <summary>
    ''' Raised while an execute is running or the execute key is pressed with the mouse, and cleared
    ''' when the action ends or the mouse leaves.
    ''' </summary>
    Private mblnAction実行 As Boolean = False
#End Region

#Region " イベントプロシージャー "
    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmYA0209_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'バージョン番号を取得
        gstrVER = "Ver " & Me.ProductVersion



        ' With no injected object the form builds its own, so it can also start on its own.
        If gobjCommDB Is Nothing Then
            gobjCommDB = New clsCommDB.mclsCommDB
        End If

        ' FormClosed closes the connection only if it was closed at this point, so a connection
        ' the caller already had open stays open.
        mIniCnnState = gobjCommDB.mcnnMate.State

        '通常の新規登録
        genmMode = 処理Mode.新規
        ' A failed start ends the whole application with End, not just this form.
        If fncStartMain() = False Then
            End
        End If

        'Xmlファイルが存在しなかった場合の処理
        subXml_画面定義_Read()                                                    'Ver1.41.4㊸ ADD

        'HEAD初期設定
        subInit_HeadPanel()

        ' The panel is set up from the same flag array that subFkey_Function later copies into it.
        subInit_FuncPanel(mblnFkeyUse)

        'フォーム上のコントロール初期化
        subSet_MrsPropaty()

        ' With True, this skips re-enabling fields, the F-key set and the detail reset; subInitDB
        ' does those later through the False variant, after the masters are loaded.
        sub画面初期化(True)
        Me.mblnModeASP = False
        Dim vi As System.Diagnostics.FileVersionInfo
        vi = System.Diagnostics.FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\clsCommDB.dll")
        If Val(vi.ProductVersion.Replace(".", "")) >= 2050 Then
            If gobjCommDB.gintSYS_TYPE = 1 Then
                Me.mblnModeASP = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' フォーム表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmYA0209_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Shown runs after Load, so the keys and the header are painted before the slow master
        ' loading starts.
        subFkey_Function()
        CntHP.mcntHP_Disp()
        ' Forces a repaint now, because subInitDB blocks the UI thread until it finishes.
        Me.Refresh()
        '初期処理群(DB・マスター情報)
        subInitDB()

    End Sub

    ''' <summary>
    ''' フォームクローズイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmYA0209_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '初期情報書込み
        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
        ' Format "0" writes the level as a plain integer with no padding.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")

        ' These settings are copied back before psb共通終了 runs, so the values from this session go
        ' through the shared end-of-run handling.
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        '終了処理
        gobjCommDB.psb共通終了()

        'クローズ処理
        If mIniCnnState = ConnectionState.Closed Then
            ' Closes only when the connection was closed at load time, which pairs with the state
            ' saved in Load.
            gobjCommDB.mcnnMate.Close()
        End If

    End Sub


    ''' <summary>
    ''' フォームキーダウン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmYA0209_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.ShiftKey
                ' Holding Shift switches the panel to display 2, and KeyUp sets it back to 1.
                CntFP.cntsubFP_Disp(2)
            Case Keys.F1 To Keys.F24
                ' Maps F1..F24 to 1..24, so F6 gives 6, the same index used in mblnFkeyUse.
                Call CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
            Case Keys.Up
                ' The grid and the combo keep Up for their own navigation; mblnFlgUpKey is True
                ' only during the backward move, so handlers that run on it can tell the move was
                ' backward.
                If Me.ActiveControl Is mrsMEISAI = False AndAlso _
                   Me.ActiveControl Is cboKUBUN = False Then
                    mblnFlgUpKey = True
                    '１つ前のコントロールへ（キーが押されたコントロールがボタンの場合にはフォーカスは変わらない）
                    Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
                End If
                mblnFlgUpKey = False
            Case Keys.Down
                ' Down also leaves txtDenp alone, so the slip number box keeps Down for itself.
                If Me.ActiveControl Is mrsMEISAI = False AndAlso _
                   Me.ActiveControl Is cboKUBUN = False AndAlso _
                   Me.ActiveControl Is txtDenp = False Then
                    '１つ後のコントロールへ（キーが押されたコントロールがボタンの場合にはフォーカスは変わらない）
                    Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End If

            ' PageUp and PageDown are caught here on purpose and do nothing.
            Case Keys.PageUp
            Case Keys.PageDown
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' フォームキーアップ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmYA0209_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
    End Sub

    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        Select Case True

            ' When the pointer leaves a key, exit checks are switched back on and both flags are
            ' cleared.
            Case e = False
                mblnChk_Cancel = False
                NnsExitCheckSh = True
                mblnAction実行 = False
            ' For F1, F3 and Shift+F1 (staff search), field exit checks are switched off, so these keys
            ' work even when the current field holds invalid input.
            Case (F終了 = intI) Or (F中止 = intI) Or (F担当 = intI)
                NnsExitCheckSh = False
                mblnChk_Cancel = True
                If F実行 = intI Then
                    mblnAction実行 = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' ファンクションキー押された時の処理
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Select Case e
            Case F終了
                Me.Close()
            Case F中止
                ' Resets the details and the key fields but keeps the current genmMode, so
                ' cancelling inside change mode stays in change mode.
                Call sub画面初期化(False)
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                Call subSetFocus_KeyControl()
            Case Fフリー
            ' Search is switched off because the search handler only acts in change or delete
            ' mode.
            Case F新規
                Call subInit_KeyControl(True)
                genmMode = 処理Mode.新規
                Call sub処理区分画面設定(genmMode)
                txtDenp.Text = ""
                mblnFkeyUse(F検索) = False
                Call subFkey_Function()
                Call subSetFocus_KeyControl()
            Case F変更
                ' The password dialog opens only when the setting is positive; when it is 0,
                ' OrElse stops before objPassWard, which is still Nothing, is read.
                Dim objPassWard As frmPassW = Nothing
                If 0 < gintIni伝票変更Pass Then
                    objPassWard = New frmPassW()
                    objPassWard.ShowDialog()
                End If

                If 0 = gintIni伝票変更Pass OrElse objPassWard.DialogResult = Windows.Forms.DialogResult.Yes Then
                    genmMode = 処理Mode.変更
                    Call sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F検索) = True
                    Call subFkey_Function()
                    Call subSetFocus_KeyControl()
                End If
            ' Same password gate as change; delete mode also makes the grid read-only through
            ' sub処理区分画面設定.
            Case F削除
                Dim objPassWard As frmPassW = Nothing
                If 0 < gintIni伝票変更Pass Then
                    objPassWard = New frmPassW()
                    objPassWard.ShowDialog()
                End If

                If 0 = gintIni伝票変更Pass OrElse objPassWard.DialogResult = Windows.Forms.DialogResult.Yes Then
                    genmMode = 処理Mode.削除
                    Call sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F検索) = True
                    Call subFkey_Function()
                    Call subSetFocus_KeyControl()
                End If
            Case F検索
                If genmMode = 処理Mode.変更 Or genmMode = 処理Mode.削除 Then
                    ' Each step runs only if the one before succeeded: pick a slip, load it, then
                    ' show it.
                    If fnc検索_FrmDENP_GET() = True Then
                        If fncGet_1伝票() Then
                            Call sub表示_1伝票()
                        End If
                    End If
                End If
            Case F実行
                If mblnDoubleAction Then Exit Sub
                mblnAction実行 = True
                ' Moves focus off the input control, so its leave handling finishes before the
                ' slip is processed.
                CntFP.Focus()
                If fnc実行処理(genmMode) = True Then
                    ' Only a successful new entry clears the slip number; on failure the screen
                    ' keeps its input so it can be corrected.
                    If genmMode = 処理Mode.新規 Then
                        txtDenp.Text = ""
                        txtDenp.Refresh()
                    End If

                    Call sub画面初期化(False)
                    gblnFlgGuidMsg残す = True
                    Call subSetFocus_KeyControl()

                End If
                ' Both flags are cleared whether or not execution succeeded.
                mblnDoubleAction = False
                mblnAction実行 = False
            Case F担当
                mblnChk_Cancel = False
                ' mblnChk_Cancel is cleared first so the staff lookup runs with exit checks on.
                Call fnc検索ByMasterGet(-14, Nothing)
                CntFP.cntsubFP_Disp(1)
            Case F設定
                ' On Yes the order matters: the edited item data is saved first, then read back,
                ' applied to the items and laid out, so the screen matches the file.
                Dim frm設定 = New frmYA0209_設定                 'Ver1.41.3⑧ ADD
                frm設定.ShowDialog()
                If frm設定.DialogResult = System.Windows.Forms.DialogResult.Yes Then
                    subSaveMyXML()
                    subXml_画面定義_Read()
                    subXml_to_項目Data()
                    sub画面項目セット処理()
                    sub画面初期化(True)
                End If
                frm設定 = Nothing
                CntFP.cntsubFP_Disp(1)
                subSetFocus_KeyControl()

        End Select
    End Sub
#End Region

    ''' <summary>
    ''' カスタマイズされた区分をXMLに記録する
    ''' </summary>
    ''' <remarks>Ver1.41.3⑧ ADD</remarks>
    Private Sub subSaveMyXML()
        Dim strFILE_NAME As String

        strFILE_NAME = gstrAPL_PATH & C_FILE_MyXML
        ' Opens with append False, so the file is overwritten, using the system default encoding.
        Dim sw As New StreamWriter(strFILE_NAME, False, Encoding.Default)


        Dim xs As New Serialization.XmlSerializer(GetType(XmlData))

        ' Each item definition is flattened to one string by fncMake1Line before the whole
        ' definition is serialized as XmlData.
        With mXml画面定義
            .Xml区分 = fncMake1Line(gudt項目Data(KeyCtrl.区分))
            .Xml委託仕入 = fncMake1Line(gudt項目Data(KeyCtrl.委託仕入))
            .Xml伝票印刷 = fncMake1Line(gudt項目Data(KeyCtrl.伝票印刷))
            .Xml店舗 = fncMake1Line(gudt項目Data(KeyCtrl.店舗))
            .Xml仕入先 = fncMake1Line(gudt項目Data(KeyCtrl.仕入先))
            .Xmlブランド = fncMake1Line(gudt項目Data(KeyCtrl.ブランド))
            .Xml備考 = fncMake1Line(gudt項目Data(KeyCtrl.備考))
            .Xml担当者 = fncMake1Line(gudt項目Data(KeyCtrl.担当者))
            .Xml掛率 = fncMake1Line(gudt項目Data(KeyCtrl.掛率))
            .Xml処理日付 = fncMake1Line(gudt項目Data(KeyCtrl.処理日付))
            .Xml納品日付 = fncMake1Line(gudt項目Data(KeyCtrl.納品日付))
            .Xml伝票番号 = fncMake1Line(gudt項目Data(KeyCtrl.伝票番号))
        End With
        xs.Serialize(sw, mXml画面定義)

        sw.Close()
    End Sub

    ''' <summary>
    ''' 業務モード変更処理
    ''' </summary>
    ''' <param name="enmMode"></param>
    ''' <remarks></remarks>
    Private Sub sub処理区分画面設定(ByVal enmMode As 処理Mode)
        ' Sets the colours, label and grid edit type for a mode; only delete makes the grid
        ' read-only, so lines shown for deletion cannot be edited.
        Select Case enmMode
            Case 処理Mode.新規
                Me.BackColor = gcolB新規
                pnlKey.BackColor = gcolB新規
                pnlTAIL.BackColor = gcolB新規
                Me.lbl処理区分.ForeColor = gcolF新規
                Me.lbl処理区分.Text = gstr新規処理
                mrsMEISAI.EditType = EditType.Overwrite
            Case 処理Mode.変更
                Me.BackColor = gcolB変更
                pnlKey.BackColor = gcolB変更
                pnlTAIL.BackColor = gcolB変更
                Me.lbl処理区分.ForeColor = gcolF変更
                Me.lbl処理区分.Text = gstr変更処理
                mrsMEISAI.EditType = EditType.Overwrite
            Case 処理Mode.削除
                Me.BackColor = gcolB削除
                pnlKey.BackColor = gcolB削除
                pnlTAIL.BackColor = gcolB削除
                Me.lbl処理区分.ForeColor = gcolF削除
                Me.lbl処理区分.Text = gstr削除処理
                mrsMEISAI.EditType = EditType.ReadOnly
        End Select
    End Sub

    ''' <summary>
    ''' Both branches give the same set, with only F中止 and F実行 on, and the set is pushed to the
    ''' panel at once.
    ''' </summary>
    Private Sub sub処理区分Fkey設定(ByVal enmMode As 処理Mode)
        Select Case enmMode
            Case 処理Mode.新規
                mblnFkeyUse(F終了) = False
                mblnFkeyUse(F中止) = True
                mblnFkeyUse(Fフリー) = False
                mblnFkeyUse(F新規) = False
                mblnFkeyUse(F変更) = False
                mblnFkeyUse(F削除) = False
                mblnFkeyUse(F印刷) = False
                mblnFkeyUse(F検索) = False
                mblnFkeyUse(F実行) = True
                mblnFkeyUse(F担当) = False
                mblnFkeyUse(F設定) = False


            Case 処理Mode.変更, 処理Mode.削除
                mblnFkeyUse(F終了) = False
                mblnFkeyUse(F中止) = True
                mblnFkeyUse(Fフリー) = False
                mblnFkeyUse(F新規) = False
                mblnFkeyUse(F変更) = False
                mblnFkeyUse(F削除) = False
                mblnFkeyUse(F印刷) = False
                mblnFkeyUse(F検索) = False
                mblnFkeyUse(F実行) = True
                mblnFkeyUse(F担当) = False
                mblnFkeyUse(F設定) = False

        End Select

        Call subFkey_Function()

    End Sub

    ''' <summary>
    ''' 初期処理グループ作成
    ''' 1：担当者
    ''' 2：部門
    ''' 3：店舗
    ''' 4：仕入先
    ''' 5：税マスタ参照
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subInitDB()

        ' The message is shown and painted now, because the master loading below blocks the UI
        ' thread.
        Me.CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
        CntFP.cntsubFP_Disp(5)
        Me.CntFP.Refresh()

        Dim strMessage As String

        ' A non-empty return means start-up data could not be loaded; the user is told and the
        ' form closes.
        strMessage = modYA0209.fncInitDB()

        If strMessage <> "" Then
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Exit Sub
        End If

        'アサインドロー情報 2015/9/25 ADD ---START---
        Dim objTemplate As GrapeCity.Win.ElTabelle.Template
        ' The template is copied out, changed and assigned back, so the grid applies the column
        ' changes.
        objTemplate = Me.mrsMEISAI.Template
        If gblnTagEnable = False Then

            ' Setting the foreground to the background colour hides column 17's header and cell
            ' text; the cell also cannot be activated.
            objTemplate.ColumnHeaders(17, 1).ForeColor = objTemplate.ColumnHeaders(17, 1).BackColor
            objTemplate.Cells(17, 1).ForeColor = objTemplate.Cells(17, 1).BackColor
            objTemplate.Cells(17, 1).CanActivate = gblnTagEnable
        End If

        If gblnNameEnable = False Then

            ' The name cell cannot receive focus when name entry is disabled.
            objTemplate.Cells(1, 1).CanActivate = gblnNameEnable
        End If
        Me.mrsMEISAI.Template = objTemplate
        'アサインドロー情報 2015/9/25 ADD --- END ----

        ''部門索引Get
        Call subMF_Index_Get_Tenpo(cboTenpo)
        Call subMF_Index_Get_Siire(cboSiire)
        Call subMF_Index_Get_Tanto(cboTanto)
        Call subMF_Index_Get_Bumon(Nothing)
        Call subMF_Index_Get_Maker(cboBland)
        '季節名称索引Get
        Call subMF_Index_Get_その他名(gdtb季節, 3, Nothing)

        'スタイルカラー②使用区分="0"ならば商品名称からカラー名称を取得する
        If gblnColorNameType = False Then
            ' The asterisk marks the colour column, and the colour table is loaded only in this
            ' mode.
            Me.mrsMEISAI.ColumnHeaders(2, 0).Value = "カラー*"
            Call subMF_Index_Get_その他名(gdtbColor, 8, Nothing)
        End If

        With gobjSName
            .mintKaisya = gintIni会社
            ' Size patterns are read from C_OFSET_PATERN up to 799, with the New reader used when
            ' gblnSizeNameType is True.
            .mintFromMain = C_OFSET_PATERN
            .mintToMain = 799
        End With

        If gblnSizeNameType = True Then
            gobjSName.fncGetPaternSize_New(gdtbSIZE, 1)
        Else
            gobjSName.fncGetPaternSize(gdtbSIZE)
        End If

        Dim strLabelRoot As String = Application.StartupPath & "\Label"        ' 修正 2015/10/14 ラベル
        'ラベルフォーマット読込(ラベルフォーマットフォルダは変更不可なので直指定（将来的に要検討・・・）)

        If Me.mblnModeASP = True Then
            ' ASP mode reads layouts from the client drive share, not from the application folder.
            strLabelRoot = "\\tsclient\c\MATE\Label"
        End If
        Call SetLayoutFiles(strLabelRoot, glstLayOut)

        subTANTO_Get(False)
        ''担当者入力  2012/04/05 ADD 
        Me.CntHP.mcntHP_NAME(8) = glngIni担当者.ToString
        ' The loop does not exit until the header holds a positive staff code, so the form cannot
        ' be used without a staff member.
        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
            subTANTO_Get(False)
        Loop
        Me.CntHP.mcntHP_Disp()
        ' Full reset only now, after the masters exist, so the grid and the F-key set start clean.
        Call sub画面初期化(False)
        ''モバイルで起動されてモバイルに切り替えらないフォームノエラーをなくす 2016/06/20 ADD 
        Me.txtTanto.Text = glngIni担当者.ToString
        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)

        '100521
        '起動時の処理店舗、部門の入力制御
        If gintIni処理店舗 <> C_本部店舗 Then
            '初期処理店舗を設定
            Me.txtTenpo.Text = gintIni処理店舗.ToString
            Me.txtTenpo.Enabled = False
            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)

            Me.cboTenpo.Enabled = False
        Else
            ' With no fixed processing store, the store box shows gintIni店舗.
            Me.txtTenpo.Text = gintIni店舗.ToString
            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
        End If

        ' Exit checks are turned back on only after the first focus is set.
        Me.cboKUBUN.Focus()
        mblnChk_Cancel = False


    End Sub



    ''' <summary>
    ''' ファンクションキーの表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subFkey_Function()
        Dim intI As Integer

        ' Index 0 is never copied; display 1 redraws the panel with the new enabled state.
        For intI = 1 To C_MAX_Fkey
            CntFP.mcntFPintF_FUNC(intI) = mblnFkeyUse(intI)
        Next

        Me.CntFP.cntsubFP_Disp(1)

    End Sub


    ''' <summary>
    ''' グリッドテキストボックス離脱時イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub subTextBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' 画面初期化処理
    ''' </summary>
    ''' <param name="blnKeyInit"></param>
    ''' <remarks></remarks>
    Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)

        ' Field checks stay suppressed while values change in code and are restored at the end.
        mblnChk_Cancel = True

        'キー制御の初期化
        Call subInit_KeyControl(blnKeyInit)


        With Me
            .lblTkosu.Text = "0"
            .lblTDkei.Text = "0"
            .lblTUkei.Text = "0"
        End With

        Call sub処理区分画面設定(genmMode)

        ' These steps run only for a False call; Load and the settings change pass True and keep
        ' the current grid and key state.
        If blnKeyInit = False Then

            With Me
                If .pnlKey.Enabled = False Then .pnlKey.Enabled = True
                ' Store fields are re-enabled only in the head-office case, so the lock set in
                ' subInitDB is kept otherwise.
                If gintIni処理店舗 = C_本部店舗 Then
                    If .txtTenpo.Enabled = False Then .txtTenpo.Enabled = True
                    If .cboTenpo.Enabled = False Then .cboTenpo.Enabled = True
                End If
                If .cboKUBUN.Enabled = False Then .cboKUBUN.Enabled = True
                If .txtSiire.Enabled = False Then .txtSiire.Enabled = True
                If .cboSiire.Enabled = False Then .cboSiire.Enabled = True
                If .chkItaku.Enabled = False Then .chkItaku.Enabled = True
                If .txtSDate.Enabled = False Then .txtSDate.Enabled = True
                If .txtDenp.Enabled = False Then .txtDenp.Enabled = True
                If .txtBland.Enabled = False Then .txtBland.Enabled = True
                If .cboBland.Enabled = False Then .cboBland.Enabled = True

            End With

            ' Baseline keys: execute is off, search depends on the mode, and settings are off in
            ' ASP mode.
            mblnFkeyUse(F終了) = True
            mblnFkeyUse(F中止) = True
            mblnFkeyUse(F新規) = True
            mblnFkeyUse(F変更) = True
            mblnFkeyUse(F削除) = True
            mblnFkeyUse(F印刷) = False
            If genmMode = 処理Mode.新規 Then
                mblnFkeyUse(F検索) = False
            Else
                mblnFkeyUse(F検索) = True
            End If
            mblnFkeyUse(F実行) = False
            mblnFkeyUse(F担当) = True
            mblnFkeyUse(F設定) = Not Me.mblnModeASP

            mblnFkeyUse(Fフリー) = False
            Call subFkey_Function()

            '配列クリア
            If 0 < Me.mrsMEISAI.MaxMRows Then
                Me.mrsMEISAI.Clear()
                Me.mrsMEISAI.MaxMRows = 0
            End If

            ' ReDim without Preserve discards all line data. It leaves 6 elements and 11 by 6
            ' sub-elements, and the lines of the next slip are numbered from 1 again.
            ReDim gudtMeisai(C_SIZE_INIT)
            ReDim gudtMeisaiSub(C_MAX_SUB, C_SIZE_INIT)
            gintLastMGYO = 0

        End If
        mstrNextFocus = ""

        mblnChk_Cancel = False

    End Sub


    ''' <summary>
    ''' 担当者入力 新規
    ''' </summary>
    ''' <param name="blnCheck">True:担当者入力互換</param>
    ''' <remarks></remarks>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)

        ' The error flag is raised at the start and cleared only by subTANTO_OK, so every failure
        ' path leaves it set.
        mblnERR_On = True

        ' While checks are suppressed nothing is validated, but the header is still redrawn and
        ' the flag cleared.
        If mblnChk_Cancel = False Then
            Dim blnRet As Boolean
            Dim lngTANTO As Long
            ' The header text is converted to Long, so a padded value such as "00012" gives 12.
            lngTANTO = CntHP.mcntHP_NAME(8)
            With gobjTanto
                .mintKAISYA = gintIni会社
                .mlngCD = lngTANTO

                blnRet = .fncTANTO_Check
            End With
            If blnRet = True Then
                ' blnCheck False skips passwords; True asks for one only when the staff record's
                ' password is not 0.
                If blnCheck = False Then
                    subTANTO_OK(lngTANTO)
                Else
                    If (gobjTanto.mintPassWord = 0) Then
                        subTANTO_OK(lngTANTO)
                    Else
                        gobjPassWord.ShowDialog()

                        ' A mismatch shows a message and opens the staff search so another code
                        ' can be chosen.
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            subTANTO_OK(lngTANTO)
                        Else
                            Dim strMSG As String
                            strMSG = "パスワードが違います。担当者入力できません"
                            MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            mblnERR_On = True
                            fnc検索ByMasterGet(-14, Nothing)
                        End If

                    End If

                End If
            Else
                ' An unknown code marks the header name and opens the staff search.
                CntHP.mcntHP_NAME(9) = "担当者未登録"                 '100517
                mblnERR_On = True
                fnc検索ByMasterGet(-14, Nothing)
            End If
        End If

        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Pads the code to five digits, so 12 shows as "00012"; the globals set here are what
    ''' FormClosed writes back to the XML settings.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)
        CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name

        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel

        mblnERR_On = False
    End Sub
End Class
