' A settings dialog that edits the per-item settings in the shared gudt項目Data array. Load binds
' the numbered designer controls into arrays and fills them from that array, and Shown sets up the
' function-key panel and then asks for the password. F1 closes with Cancel, F3 reloads the
' controls from gudt項目Data, and F12 asks for confirmation, writes the controls back and closes
' with Yes. Nothing is written to gudt項目Data before F12, so F1 and F3 both drop edits.
Option Strict On

Public Class frmYA0209_設定
    Inherits System.Windows.Forms.Form

    '****************************************************
    '処理説明　：実行する処理名を定義します
    '****************************************************
    Private Const F終了 As Int32 = 1
    Private Const F中止 As Int32 = 3
    Private Const F実行 As Int32 = 12

    ''' <summary>
    ''' Enabled state of each function key from 1 to C_MAX_Fkey, copied from the panel in Shown;
    ''' index 0 is not copied.
    ''' </summary>
    Dim Fkey(C_MAX_Fkey) As Boolean

    '変数定義
    Private mrbn(C_MAX_項目) As RadioButton
    ''' <summary>
    ''' These arrays and mrbn above are filled in Load at indexes 2 to 13 only, so the loops from
    ''' KeyCtrl.区分 to C_MAX_項目 must stay inside that range or they reach Nothing entries.
    ''' </summary>
    Private mcboUse(C_MAX_項目) As ComboBox
    Private mcboInit(C_MAX_項目) As ComboBox
    Private mtxtValue(C_MAX_項目) As TextBox

    '-----------------
    '--- フォームロード 
    Private Sub frmYA0209_設定_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Slot N holds control number N-1, so rbn1 sits at index 2 and slots 0 and 1 stay empty.
        mrbn(2) = rbn1
        mrbn(3) = rbn2
        mrbn(4) = rbn3
        mrbn(5) = rbn4
        mrbn(6) = rbn5
        mrbn(7) = rbn6
        mrbn(8) = rbn7
        mrbn(9) = rbn8
        mrbn(10) = rbn9
        mrbn(11) = rbn10
        mrbn(12) = rbn11
        mrbn(13) = rbn12

        mcboUse(2) = Me.cmbUse1
        mcboUse(3) = Me.cmbUse2
        mcboUse(4) = Me.cmbUse3
        mcboUse(5) = Me.cmbUse4
        mcboUse(6) = Me.cmbUse5
        mcboUse(7) = Me.cmbUse6
        mcboUse(8) = Me.cmbUse7
        mcboUse(9) = Me.cmbUse8
        mcboUse(10) = Me.cmbUse9
        mcboUse(11) = Me.cmbUse10
        mcboUse(12) = Me.cmbUse11
        mcboUse(13) = Me.cmbUse12

        mcboInit(2) = Me.cmbInit1
        mcboInit(3) = Me.cmbInit2
        mcboInit(4) = Me.cmbInit3
        mcboInit(5) = Me.cmbInit4
        mcboInit(6) = Me.cmbInit5
        mcboInit(7) = Me.cmbInit6
        mcboInit(8) = Me.cmbInit7
        mcboInit(9) = Me.cmbInit8
        mcboInit(10) = Me.cmbInit9
        mcboInit(11) = Me.cmbInit10
        mcboInit(12) = Me.cmbInit11
        mcboInit(13) = Me.cmbInit12

        mtxtValue(2) = Me.txtValue1
        mtxtValue(3) = Me.txtValue2
        mtxtValue(4) = Me.txtValue3
        mtxtValue(5) = Me.txtValue4
        mtxtValue(6) = Me.txtValue5
        mtxtValue(7) = Me.txtValue6
        mtxtValue(8) = Me.txtValue7
        mtxtValue(9) = Me.txtValue8
        mtxtValue(10) = Me.txtValue9
        mtxtValue(11) = Me.txtValue10
        mtxtValue(12) = Me.txtValue11
        mtxtValue(13) = Me.txtValue12

        With Me
            .MaximizeBox = False            '最大化ボタン
            .MinimizeBox = False            '最小化ボタン
            .ControlBox = False             'コントロールボックス
            .StartPosition = FormStartPosition.CenterScreen
            ' With KeyPreview set, the form's KeyDown sees F1 to F12 even when a text box or combo
            ' box has focus.
            .KeyPreview = True              'キーイベント発生を有効としておく
        End With

        Call subLoad設定()

    End Sub

    Private Sub subSetComboBox(ByVal cmb As ComboBox, ByVal intValue As Integer)

        ' A nonzero value selects index 0 and zero selects index 1; saving reverses this with Xor
        ' 1, so a stored 5 is shown at index 0 and saved back as 1.
        If intValue <> 0 Then
            cmb.SelectedIndex = 0
        Else
            cmb.SelectedIndex = 1
        End If

    End Sub

    '--------------------------------------
    '--- フォームがロードされた後に発生する 
    Private Sub frmYA0209_設定_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.CntHP.mcntHP_Init()
        Me.CntFP.mcntFP_Init()

        ' The header title comes from item 0, which the edit loops never touch.
        CntHP.mcntHP_NAME(0) = gudt項目Data(0).strName & " メンテナンス"
        CntHP.mcntHP_Disp()

        Me.CntFP.mcntFPintF_FUNC(0) = True

        Me.CntFP.mcntFPintF_FUNC(F終了) = True
        Me.CntFP.mcntFPstrL_NAME(F終了) = "F1"
        Me.CntFP.mcntFPstrB_NAME(F終了) = "終了"
        Me.CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        Me.CntFP.mcntFPcolFColor(F終了) = Color.Black

        Me.CntFP.mcntFPintF_FUNC(F中止) = True
        Me.CntFP.mcntFPstrL_NAME(F中止) = "F3"
        Me.CntFP.mcntFPstrB_NAME(F中止) = "中止"
        Me.CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        Me.CntFP.mcntFPcolFColor(F中止) = Color.Red

        Me.CntFP.mcntFPintF_FUNC(F実行) = True
        Me.CntFP.mcntFPstrL_NAME(F実行) = "F12"
        Me.CntFP.mcntFPstrB_NAME(F実行) = "実行"
        Me.CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke
        Me.CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen

        Dim intBufCnt As Integer
        ' Runs after the flags above are set, so Fkey records F1, F3 and F12 (and any others the
        ' panel already enabled) as on.
        For intBufCnt = 1 To C_MAX_Fkey
            Fkey(intBufCnt) = CntFP.mcntFPintF_FUNC(intBufCnt)
        Next

        Call Me.CntFP.cntsubFP_Disp(1)

        ' The password check runs here rather than in Load, so the filled form is already on
        ' screen behind the password dialog.
        Call sub処理開始()

    End Sub

    Private Sub frmYA0209_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            ' F1..F12 become 1..12, the numbers F終了, F中止 and F実行 use.
            Call Me.CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If
    End Sub

    Private Sub frmYA0209_設定_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp

    End Sub


    ''' <summary>
    ''' Only F1, F3 and F12 act; any other key number is ignored.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        If e = F終了 Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e = F中止 Then
            Call subLoad設定()
        ElseIf e = F実行 Then
            ' Answering No to the confirmation still closes the form, with Cancel.
            If fnc設定実行() Then
                Me.DialogResult = Windows.Forms.DialogResult.Yes
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            Me.Close()
        End If

    End Sub


    '****************************************************
    '処理説明　：いろいろ最初に
    '****************************************************
    Private Sub sub処理開始()
        Dim strMSG As String

        gobjPassWord.ShowDialog()
        ' On a match the form simply stays open; on a mismatch it warns and closes before any edit
        ' can be made.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            strMSG = "パスワードが違います。処理を終了します。"
            Call MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        End If

    End Sub

    Private Sub subLoad設定()

        Dim intCounter As Integer

        For intCounter = KeyCtrl.区分 To C_MAX_項目

            Call subSetComboBox(mcboUse(intCounter), gudt項目Data(intCounter).intLevel)
            Call subSetComboBox(mcboInit(intCounter), gudt項目Data(intCounter).intInit)

            Dim iBuf As Integer
            ' Only items up to KeyCtrl.伝票印刷 are parsed to a number; later items show strNewSet as
            ' text.
            If intCounter <= KeyCtrl.伝票印刷 Then iBuf = fncCheck_CInt(gudt項目Data(intCounter).strNewSet.Trim())

            Select Case intCounter

                Case KeyCtrl.区分
                    ' A parsed 区分 above 4 is shown as 0; for example "7" shows "0" and "3" shows
                    ' "3".
                    If iBuf > 4 Then
                        mtxtValue(intCounter).Text = "0"
                    Else
                        mtxtValue(intCounter).Text = iBuf.ToString
                    End If

                Case KeyCtrl.店舗
                    ' Store and staff rows show the ini values, not strNewSet, but F12 still saves
                    ' their text into strNewSet.
                    mtxtValue(intCounter).Text = gintIni店舗.ToString

                Case KeyCtrl.担当者
                    mtxtValue(intCounter).Text = glngIni担当者.ToString

                Case KeyCtrl.委託仕入, KeyCtrl.伝票印刷
                    ' Any nonzero value, for example 2, is shown as "1", so these flags are saved
                    ' as "0" or "1".
                    If iBuf = 0 Then
                        mtxtValue(intCounter).Text = "0"
                    Else
                        mtxtValue(intCounter).Text = "1"
                    End If

                Case Else
                    mtxtValue(intCounter).Text = gudt項目Data(intCounter).strNewSet

            End Select

            ' Only sets the check; a zero intFocus leaves the button as it is.
            If gudt項目Data(intCounter).intFocus > 0 Then
                mrbn(intCounter).Checked = True
            End If

        Next intCounter


    End Sub


    Private Function fnc設定実行() As Boolean

        Dim intCounter As Integer
        Dim strMSG As String

        strMSG = "この設定に更新してもよろしいですか？　"

        ' Any answer other than Yes returns False before anything is written.
        If Windows.Forms.DialogResult.Yes <> MessageBox.Show(strMSG, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) Then
            Return False
        End If

        For intCounter = KeyCtrl.区分 To C_MAX_項目

            ' Index 0 saves 1 and index 1 saves 0; with no selection, SelectedIndex -1 gives -1
            ' Xor 1 = -2.
            gudt項目Data(intCounter).intLevel = mcboUse(intCounter).SelectedIndex Xor 1
            gudt項目Data(intCounter).intInit = mcboInit(intCounter).SelectedIndex Xor 1
            gudt項目Data(intCounter).intFocus = CInt(IIf(mrbn(intCounter).Checked = True, 1, 0))
            ' The text is stored as typed, with no numeric check or limit.
            gudt項目Data(intCounter).strNewSet = mtxtValue(intCounter).Text

        Next intCounter

        Return True
    End Function

End Class
