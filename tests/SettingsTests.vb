Imports System.IO
Imports YA0209.modYA0209

''' <summary>Screen settings (Shift+F5), staff change (Shift+F1) and the slip-change password (F7/F8).</summary>
Public Class SettingsTests

    ''' <summary>
    ''' Passwords for the password dialogs are used in order; when the queue is empty, the dialog is
    ''' answered with Esc.
    ''' </summary>
    Private ReadOnly mquePass As New Queue(Of String)
    ''' <summary>
    ''' Staff codes are chosen in order in the staff search.
    ''' </summary>
    Private ReadOnly mqueStaff As New Queue(Of String)
    ''' <summary>
    ''' Set once a password answer has been posted; the settings timer waits for it before running
    ''' mactSettings.
    ''' </summary>
    Private mblnPassDone As Boolean
    ''' <summary>Steps run in the settings form once its password is answered (Nothing: none).</summary>
    Private mactSettings As Action(Of frmYA0209_設定)

    Private ReadOnly Property mstrDefFile As String
        Get
            ' The screen definition file sits beside the test binaries. Tests that change it read
            ' its text first and write it back afterwards.
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "YA0209_発注入力.xml")
        End Get
    End Property

    ''' <summary>Starts the main window with the dialogs answered from the queues above.</summary>
    Private Function fncStartAnswering() As frmYA0209
        Dim frm As frmYA0209 = fncStart()
        ' gsubDialog is set only after fncStart returns, so subAnswer does not answer the dialogs
        ' of the start itself.
        gsubDialog = AddressOf subAnswer
        Return frm
    End Function

    Private Sub subAnswer(ByVal dlg As Form)
        If TypeOf dlg Is cls共通.mFrmPassWord Then
            ' Pressed after this timer tick: a message box the key opens must be answered by the next one.
            Dim txt As TextBox = fncFind(Of TextBox)(dlg)
            ' An empty queue yields Escape, a cancel; otherwise the next password is typed in and
            ' Enter is pressed.
            Dim key As Keys = If(mquePass.Count = 0, Keys.Escape, Keys.Enter)
            If key = Keys.Enter Then txt.Text = mquePass.Dequeue()
            mblnPassDone = True
            ' mblnPassDone is set before the posted key runs, so the password dialog may still be
            ' visible at the next tick. The settings timer checks gobjPassWord.Visible for that
            ' reason.
            dlg.BeginInvoke(Sub() subKeyDown(txt, key))
        ElseIf TypeOf dlg Is frmMASTER_GET.mfrmMASTER_GET Then
            ' A queued code is chosen. When no choice has set mblnOutFlag, the dialog is closed so
            ' that the modal call returns.
            If mqueStaff.Count > 0 Then subChooseRow(dlg, mqueStaff.Dequeue())
            If Not CType(dlg, frmMASTER_GET.mfrmMASTER_GET).mblnOutFlag Then dlg.Close()
        ElseIf TypeOf dlg Is frmYA0209_設定 AndAlso mactSettings IsNot Nothing Then
            ' The password dialog opens from the settings form's Shown: wait until it is answered.
            Dim act As Action(Of frmYA0209_設定) = mactSettings
            ' A 100 ms WinForms timer polls on the UI thread while the settings form runs modally.
            Dim tmr As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     ' Both conditions must hold before act runs: the password was
                                     ' answered, and gobjPassWord is no longer visible.
                                     If Not mblnPassDone OrElse gobjPassWord.Visible Then Exit Sub
                                     ' The timer is disposed before act runs, so act runs once per
                                     ' opening even if it takes longer than a tick.
                                     tmr.Dispose()
                                     Try
                                         act(CType(dlg, frmYA0209_設定))
                                     Catch ex As Exception
                                         ' A failure in act is recorded in glstMessages, where the
                                         ' tests' message checks show it. The settings form is
                                         ' then closed so that its modal call returns.
                                         glstMessages.Add(ex.ToString())
                                         dlg.Close()
                                     End Try
                                 End Sub
            tmr.Start()
        ElseIf Not TypeOf dlg Is frmYA0209_設定 Then
            glstMessages.Add(dlg.Text)
            dlg.Close()
        End If
    End Sub

    ''' <summary>Opens the settings (Shift+F5 = key 17) with one password and runs act in it.</summary>
    Private Sub subSettings(ByVal frm As frmYA0209, ByVal strPass As String, ByVal act As Action(Of frmYA0209_設定))
        ' The flag is reset for every opening, so the timer waits on this opening's password and
        ' not an earlier one.
        mblnPassDone = False
        mquePass.Enqueue(strPass)
        mactSettings = act
        frm.CntFP.cntFkey_Down_Chk(17)
        subPump()
    End Sub

    ''' <summary>Row n of the settings form: use, reset, default and first focus.</summary>
    Private Shared Function fncRow(ByVal dlg As Form, ByVal n As Integer) As String
        ' Row n's controls are found by name with searchAllChildren set to True, and Find(...)(0)
        ' throws when a name is missing. A row reads like "する|する|60|False", where the last part is
        ' the radio button's Checked value.
        Return String.Join("|", CType(dlg.Controls.Find("cmbUse" & n, True)(0), ComboBox).Text,
                           CType(dlg.Controls.Find("cmbInit" & n, True)(0), ComboBox).Text,
                           dlg.Controls.Find("txtValue" & n, True)(0).Text,
                           CType(dlg.Controls.Find("rbn" & n, True)(0), RadioButton).Checked)
    End Function

    <Fact>
    Public Sub ShiftF5_F12SavesTheScreenDefinitionAndTheMainWindowRereadsAndAppliesIt()
        ' The file's text is kept and written back in the Finally, so the saved settings do not
        ' outlast the test.
        Dim strOld As String = File.ReadAllText(mstrDefFile)
        Try
            subRunUI(Sub()
                         Dim frm As frmYA0209 = fncStartAnswering()
                         Assert.True(frm.chkItaku.Visible)
                         ' A copy of the loaded items is taken here and edited below into what the
                         ' file must hold after F12.
                         Dim udtExpected() As 項目 = CType(gudt項目Data.Clone(), 項目())
                         Dim lstRows As New List(Of String)
                         ' Inside the settings form, the twelve rows are read, rows 2, 9, 7 and 6
                         ' are changed, and key 12 saves.
                         subSettings(frm, "9999", Sub(dlg)
                                                      For n As Integer = 1 To 12
                                                          lstRows.Add(fncRow(dlg, n))
                                                      Next
                                                      dlg.cmbUse2.SelectedIndex = 1
                                                      dlg.txtValue9.Text = "50"
                                                      dlg.txtValue7.Text = "TEST"
                                                      dlg.rbn6.Checked = True
                                                      dlg.CntFP.cntFkey_Down_Chk(12)
                                                  End Sub)
                         Dim strT As String = "する|する|"
                         ' Rows 4 and 8 show the store and staff defaults from the common
                         ' settings, and row 5 has first focus at the start.
                         Assert.Equal({strT & "0|False", strT & "0|False", strT & "0|False", strT & gintIni店舗 & "|False",
                                       strT & "|True", strT & "|False", strT & "|False", strT & glngIni担当者 & "|False",
                                       strT & "60|False", strT & "1|False", strT & "1|False", strT & "|False"}, lstRows)
                         ' The only message is the confirmation that F12 asks for.
                         Assert.Equal({"この設定に更新してもよろしいですか？　"}, glstMessages)
                         ' Re-read from the file: only the edited fields changed (and the store and
                         ' staff defaults, which the form shows from the common settings).
                         udtExpected(3).intLevel = 0
                         udtExpected(10).strNewSet = "50"
                         udtExpected(8).strNewSet = "TEST"
                         udtExpected(6).intFocus = 0
                         udtExpected(7).intFocus = 1
                         ' Items 5 and 9, which are rows 4 and 8, hold the store and staff
                         ' defaults as text after the save.
                         udtExpected(5).strNewSet = gintIni店舗.ToString
                         udtExpected(9).strNewSet = glngIni担当者.ToString
                         Assert.Equal(udtExpected, gudt項目Data)
                         ' The file text must contain the 委託仕入 entry exactly as written, which
                         ' shows that row 2's change reached the file.
                         Assert.Contains("<Xml委託仕入>委託仕入,0000,0001,0001,0001,00000,       0,委託仕入の場合はチェックして下さい,</Xml委託仕入>", File.ReadAllText(mstrDefFile))
                         ' With row 2's use switched off, the main window hides chkItaku.
                         Assert.False(frm.chkItaku.Visible)
                         Assert.Equal("50", frm.txt掛率.Text)
                         ' Row 6 now has first focus, which is the brand box, and the function-key
                         ' bar shows that item's strMemo1.
                         Assert.Same(frm.txtBland, frm.ActiveControl)
                         Assert.Equal(udtExpected(7).strMemo1, frm.CntFP.mcntFPstrMsg)
                         ' A new start re-reads the file and must load the same items, the same
                         ' values and the hidden box.
                         frm = fncStartAnswering()
                         Assert.Equal(udtExpected, gudt項目Data)
                         Assert.False(frm.chkItaku.Visible)
                         Assert.Equal({"50", "TEST"}, {frm.txt掛率.Text, frm.txtBiko.Text})
                         ' the settings open again over the text default
                         Dim strRow7 As String = ""
                         subSettings(frm, "9999", Sub(dlg)
                                                      strRow7 = fncRow(dlg, 7)
                                                      ' Key 1 leaves the settings without saving.
                                                      dlg.CntFP.cntFkey_Down_Chk(1)
                                                  End Sub)
                         Assert.Equal("する|する|TEST|False", strRow7)
                         ' The window is closed here, before the Finally restores the file.
                         subClose()
                     End Sub)
        Finally
            File.WriteAllText(mstrDefFile, strOld)
        End Try
    End Sub

    <Fact>
    Public Sub ShiftF5_AWrongSuperPasswordClosesF3ReloadsAndF1LeavesAllUnchanged()
        Dim strOld As String = File.ReadAllText(mstrDefFile)
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStartAnswering()
                     Dim udtOld() As 項目 = CType(gudt項目Data.Clone(), 項目())
                     ' With no act, subAnswer leaves the settings form alone, and the wrong
                     ' password "1111" ends it with the one message below.
                     subSettings(frm, "1111", Nothing)
                     Assert.Equal({"パスワードが違います。処理を終了します。"}, glstMessages)
                     Dim strReloaded As String = ""
                     subSettings(frm, "9999", Sub(dlg)
                                                  dlg.cmbUse2.SelectedIndex = 1
                                                  dlg.txtValue9.Text = "50"
                                                  dlg.rbn6.Checked = True
                                                  ' Key 3 reloads the stored values over the edits,
                                                  ' and the rows are read right after it.
                                                  dlg.CntFP.cntFkey_Down_Chk(3)
                                                  strReloaded = fncRow(dlg, 2) & " " & fncRow(dlg, 9) & " " & fncRow(dlg, 5) & fncRow(dlg, 6)
                                                  dlg.cmbUse2.SelectedIndex = 1
                                                  ' A second change is made, and then key 1 leaves
                                                  ' without saving it.
                                                  dlg.CntFP.cntFkey_Down_Chk(1)
                                              End Sub)
                     ' After the reload, rows 2, 9, 5 and 6 show their stored values again, and
                     ' row 5 once more has first focus.
                     Assert.Equal("する|する|0|False する|する|60|False する|する||Trueする|する||False", strReloaded)
                     ' Neither the reload nor key 1 showed a message, so the wrong-password
                     ' message is still the only one.
                     Assert.Single(glstMessages)
                     Assert.Equal(udtOld, gudt項目Data)
                     Assert.True(frm.chkItaku.Visible)
                     ' There is no Try here, so the file is only compared with its earlier text
                     ' and not written back.
                     Assert.Equal(strOld, File.ReadAllText(mstrDefFile))
                     subClose()
                 End Sub)
    End Sub

    <Fact>
    Public Sub ShiftF1_AsksTheStaffPasswordAndAWrongOneReopensTheStaffSearch()
        Dim strOld As String = File.ReadAllText(gstrSettingsFile)
        Try
            subRunUI(Sub()
                         Dim frm As frmYA0209 = fncStartAnswering()
                         ' Two rounds are queued. Staff 2 with a wrong password reopens the staff
                         ' search, and then staff 2 is chosen again with the right password.
                         mqueStaff.Enqueue("2") : mquePass.Enqueue("1111")
                         mqueStaff.Enqueue("2") : mquePass.Enqueue("1234")
                         frm.CntFP.cntFkey_Down_Chk(13)
                         subPump()
                         Assert.Equal({"パスワードが違います。担当者入力できません"}, glstMessages)
                         ' Both rounds used up all of the queued answers.
                         Assert.Equal(0, mqueStaff.Count + mquePass.Count)
                         ' The header shows the chosen staff code zero-padded to five digits, with
                         ' the name beside it, and glngIni担当者 takes the code.
                         Assert.Equal("00002", frm.CntHP.mcntHP_NAME(8))
                         Assert.Equal("佐藤　花子", frm.CntHP.mcntHP_NAME(9))
                         Assert.Equal(2L, glngIni担当者)
                     End Sub)
        Finally
            ' The window is closed before the file is written back, because closing the window
            ' writes the settings.
            subRunUI(AddressOf subClose)
            File.WriteAllText(gstrSettingsFile, strOld)
        End Try
    End Sub

    <Fact>
    Public Sub F7F8_EnterTheirModeOnlyWithTheSlipChangePassword()
        ' Closed first: a window still open would write its settings over the changed file.
        subRunUI(Sub()
                     subClose()
                     ' The action runs with Xml伝票変更Pass given as "4321", and the window started
                     ' inside it reads that password.
                     subWithSetting("Xml伝票変更Pass", "4321",
                                    Sub()
                                        Dim frm As frmYA0209 = fncStartAnswering()
                                        mquePass.Enqueue("1111")
                                        frm.CntFP.cntFkey_Down_Chk(7)
                                        subPump()
                                        ' A wrong password leaves the form in new mode with one
                                        ' message.
                                        Assert.Equal({"パスワードが違います"}, glstMessages)
                                        Assert.Equal(gstr新規処理, frm.lbl処理区分.Text)
                                        mquePass.Enqueue("4321")
                                        frm.CntFP.cntFkey_Down_Chk(7)
                                        subPump()
                                        Assert.Equal(gstr変更処理, frm.lbl処理区分.Text)
                                        mquePass.Enqueue("4321")
                                        ' F8 asks for the same password and switches to delete
                                        ' mode.
                                        frm.CntFP.cntFkey_Down_Chk(8)
                                        subPump()
                                        Assert.Equal(gstr削除処理, frm.lbl処理区分.Text)
                                        subClose()
                                    End Sub)
                 End Sub)
    End Sub

End Class
