' Runs the header key area and the detail grid events of this form. subInit_KeyControl fills the
' header controls from the per-item settings in gudt項目Data, subSetFocus_KeyControl picks the
' starting control, and the two fncCheck_HeddaKey functions check the header before a slip is used
' or searched. Each code box has a master lookup, opened by the Home key, a double-click or its
' caption label, or picked from a companion drop-down. A successful lookup writes the code,
' refreshes the name label and usually moves focus to the next box. Grid events show guidance for
' each column, keep the delete checkboxes in step with gudtMeisai and recompute totals.
Imports clsCommDB.CommDB
Imports clsTANTO.CmTANTO
Imports clsTENPO.CmTENPO
Imports clsSYOHN.CmSYOHN
Imports clsSIIRE.CmSIIRE
Imports clsBUMON.CmBUMON
Imports clsTAXMF.CMTAXMF
Imports clsSYSTM.CmSYSTM
Imports clsMAKER.CmMAKER
Imports clsSNAME.CmSNAME
Imports clsHINBAN.CmHINBAN

Imports frmMASTER_GET
Imports cls共通処理
Imports frmDENP_GET
Imports frmSIZEPATTERN_Out

Partial Public Class frmYA0209
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets every key item from 区分 to C_MAX_項目. When bln初期化 is False, only items whose intInit is
    ''' above zero are reset; when it is True, all items are reset. txt入力後掛率 becomes "0" either way.
    ''' strNewSet is read according to the control: as a list index for cboKUBUN, as a Boolean for
    ''' the checkboxes, and as plain text elsewhere.
    ''' </summary>
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)

        txt入力後掛率.Text = "0"

        For intCnt As Integer = KeyCtrl.区分 To C_MAX_項目

            If gudt項目Data(intCnt).intInit > 0 Or bln初期化 Then

                ' mblnChk_Cancel is raised inside the loop and lowered only after the loop ends,
                ' so it stays True while any control here is being written.
                mblnChk_Cancel = True

                Select Case intCnt

                    Case KeyCtrl.区分
                        ' CInt("1") selects the second entry, and cboKUBUN_SelectedIndexChanged
                        ' then recolours the box to match.
                        cboKUBUN.SelectedIndex = CInt(gudt項目Data(intCnt).strNewSet)

                    Case KeyCtrl.委託仕入
                        chkItaku.Checked = CBool(gudt項目Data(intCnt).strNewSet)

                    Case KeyCtrl.伝票印刷
                        chkPrint.Checked = CBool(gudt項目Data(intCnt).strNewSet)

                    Case KeyCtrl.店舗

                        ' 99999 means no processing store is fixed: the code and name show the
                        ' terminal's store.
                        If gintIni処理店舗 <> C_本部店舗 Then

                            mctrlKey(intCnt).Text = gintIni処理店舗.ToString
                            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)

                        Else

                            mctrlKey(intCnt).Text = gintIni店舗.ToString
                            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)

                        End If


                    Case KeyCtrl.仕入先
                        mctrlKey(intCnt).Text = gudt項目Data(intCnt).strNewSet
                        Me.lblSiireNM.Text = ""
                        Me.lblSOUGAKU.Text = ""

                    Case KeyCtrl.ブランド
                        mctrlKey(intCnt).Text = gudt項目Data(intCnt).strNewSet
                        Me.lblBlandNM.Text = ""

                    Case KeyCtrl.担当者
                        ' The staff box ignores strNewSet and always takes the signed-in default
                        ' glngIni担当者, with its name from gdtbTANTO.
                        mctrlKey(intCnt).Text = glngIni担当者.ToString
                        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)

                    Case KeyCtrl.処理日付, KeyCtrl.納品日付
                        ' For the dates, strNewSet only acts as a switch. Blank or "0" leaves the
                        ' box empty, and any other number such as "1" writes today's date as
                        ' yyyy/MM/dd. OrElse keeps CInt from running on a blank value.
                        If Trim(gudt項目Data(intCnt).strNewSet) = "" OrElse CInt(gudt項目Data(intCnt).strNewSet) = 0 Then
                            mctrlKey(intCnt).Text = ""
                        Else
                            mctrlKey(intCnt).Text = Format(Today, "yyyy/MM/dd")
                        End If

                    Case Else
                        mctrlKey(intCnt).Text = gudt項目Data(intCnt).strNewSet

                End Select

            End If

        Next

        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Focuses the first item, in KeyCtrl order, whose intFocus is above zero. If that control is
    ''' disabled, the supplier box gets focus instead. If no item is flagged, focus falls back to
    ''' the 区分 combo. mblnChk_Cancel is True while focus moves and is cleared on both exit paths.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()

        mblnChk_Cancel = True
        For intCnt As Integer = KeyCtrl.区分 To C_MAX_項目

            If gudt項目Data(intCnt).intFocus > 0 Then

                If mctrlKey(intCnt).Enabled Then
                    mctrlKey(intCnt).Focus()
                Else
                    mctrlKey(KeyCtrl.仕入先).Focus()
                End If

                mblnChk_Cancel = False
                Exit Sub
            End If


        Next

        mctrlKey(KeyCtrl.区分).Focus()
        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Checks the header in two stages and returns False at the first problem. Stage one looks for
    ''' empty text from 店舗 to C_MAX_項目, skipping 備考. Stage two confirms that the store, supplier,
    ''' brand and staff codes exist in their master tables.
    ''' </summary>
    Private Function fncCheck_HeddaKeyValue() As Boolean
        Dim strMsg As String = ""
        Dim intfocus As Integer

        ' intfocus is declared outside the loop, so after Exit For it still holds the item that
        ' failed, and that item receives focus.
        For intfocus = KeyCtrl.店舗 To C_MAX_項目
            If intfocus <> KeyCtrl.備考 AndAlso mctrlKey(intfocus).Text = "" Then

                If intfocus = KeyCtrl.伝票番号 Then

                    strMsg = "伝票番号の入力がありません"

                Else

                    Select Case intfocus

                        Case KeyCtrl.店舗
                            strMsg = "店舗番号の入力がありません"

                        Case KeyCtrl.仕入先
                            strMsg = "仕入先の入力がありません"

                        Case KeyCtrl.ブランド
                            strMsg = "ブランドの入力がありません"

                        Case KeyCtrl.担当者
                            strMsg = "担当者の入力がありません"

                        Case KeyCtrl.掛率
                            strMsg = "掛率の入力がありません"

                        Case KeyCtrl.処理日付
                            strMsg = "処理日の入力がありません"

                        Case KeyCtrl.納品日付
                            strMsg = "納品日付の入力がありません"

                    End Select

                End If

                Exit For

            End If
        Next

        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(intfocus).Focus()
            Return False
        Else
            ' The four masters are tried in a fixed order: store, supplier, brand, staff. Once
            ' strMsg is set, the later lookups are skipped, so only the first unregistered code is
            ' reported. A name equal to C_NM_NG counts as not registered.
            If C_NM_NG = fncGetNM_MyTable(gdtbTENPO, CInt(Me.txtTenpo.Text)) Then
                strMsg = "店舗番号の登録がありません"
                intfocus = KeyCtrl.店舗
            End If

            If strMsg = "" Then
                If C_NM_NG = fncGetNM_MyTable(gdtbSIIRE, CInt(Me.txtSiire.Text)) Then
                    strMsg = "仕入先の登録がありません"
                    intfocus = KeyCtrl.仕入先
                End If
            End If

            If strMsg = "" Then
                If C_NM_NG = fncGetNM_MyTable(gdtbMAKER, CInt(Me.txtBland.Text)) Then
                    strMsg = "ブランドの登録がありません"
                    intfocus = KeyCtrl.ブランド
                End If
            End If

            If strMsg = "" Then
                If C_NM_NG = fncGetNM_MyTable(gdtbTANTO, CInt(Me.txtTanto.Text)) Then
                    strMsg = "担当者番号の登録がありません"
                    intfocus = KeyCtrl.担当者
                End If
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                mctrlKey(intfocus).Focus()
                Return False
            Else
                ' A slip number of 0 fails without a message or focus change, unlike the failures
                ' above.
                If CInt(Me.mctrlKey(KeyCtrl.伝票番号).Text.Trim) = 0 Then
                    Return False
                Else
                    Return True
                End If

            End If
        End If

    End Function

    ''' <summary>
    ''' Search variant of the header check. fncCheck_CLng treats a zero value the same as a blank
    ''' one, so a store of "0" gives "店舗の入力がありません". 備考 and 納品日付 are skipped, staff and rate are
    ''' optional, and no master lookup is done.
    ''' </summary>
    Private Function fncCheck_HeddaKey検索() As Boolean
        Dim strMsg As String = ""
        Dim intfocus As Integer
        For intfocus = KeyCtrl.店舗 To C_MAX_項目
            If intfocus <> KeyCtrl.備考 AndAlso intfocus <> KeyCtrl.納品日付 AndAlso fncCheck_CLng(mctrlKey(intfocus).Text) = 0 Then
                Select Case intfocus
                    Case KeyCtrl.店舗
                        strMsg = "店舗の入力がありません"

                    Case KeyCtrl.仕入先
                        strMsg = "仕入先の入力がありません"

                    Case KeyCtrl.ブランド
                        strMsg = "ブランドの入力がありません"

                    ' Staff and rate are optional when searching. Continue For moves on to the
                    ' next field without setting a message.
                    Case KeyCtrl.担当者, KeyCtrl.掛率
                        Continue For

                    Case KeyCtrl.処理日付
                        strMsg = "処理日の入力がありません"

                    Case KeyCtrl.伝票番号
                        strMsg = "伝票番号の入力がありません"

                End Select
                ' Reached only for fields that Continue For did not skip, so the first missing
                ' required field ends the scan.
                Exit For

            End If

        Next

        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(intfocus).Focus()
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Index 0 shows black on white, and any other 区分 shows white on red.
    ''' </summary>
    Private Sub cboKUBUN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKUBUN.SelectedIndexChanged
        If cboKUBUN.SelectedIndex = 0 Then
            cboKUBUN.ForeColor = Color.Black
            cboKUBUN.BackColor = Color.White

        Else
            cboKUBUN.ForeColor = Color.White
            cboKUBUN.BackColor = Color.Red

        End If

    End Sub


    ''' <summary>
    ''' Shared handler for every header control. Each control's Tag must hold its numeric index into
    ''' gudt項目Data, whose strMemo1 is shown as the guidance text. When gblnFlgGuidMsg残す is set, the
    ''' current message is kept for this one focus and the flag is cleared, so the next focus shows
    ''' its own text again.
    ''' </summary>
    Private Sub HeddaControl_GotFocus(ByVal sender As System.Object, _
       ByVal e As System.EventArgs) Handles txtBiko.GotFocus, txtSDate.GotFocus, _
                                            txtDenp.GotFocus, txtNDate.GotFocus, txtTenpo.GotFocus _
                                            , txtTanto.GotFocus, txtSiire.GotFocus, chkItaku.GotFocus _
                                            , chkPrint.GotFocus, cboKUBUN.GotFocus, txtBland.GotFocus _
                                            , txt掛率.GotFocus

        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
        Else
            Dim intControlIndex As Integer = CInt(CType(sender, Control).Tag)
            CntFP.mcntFPstrMsg = gudt項目Data(intControlIndex).strMemo1
            CntFP.cntsubFP_Disp(5)
        End If
    End Sub

    Private Sub txtTenpo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtTenpo.KeyDown
        If e.KeyCode = Keys.Home Then
            Const intControlIndex As Integer = 3

            Dim lngCD As Long

            ' A return above -1 is the picked store code. Otherwise the name label is rebuilt from
            ' whatever code is already typed.
            lngCD = fnc検索ByMasterGet(intControlIndex, lblTenpoNM)

            If lngCD > -1 Then
                txtTenpo.Text = lngCD.ToString
            Else
                Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
            End If

        End If
        ' This Refresh sits outside the Home check, so the label repaints on every key press in
        ' the box.
        Me.lblTenpoNM.Refresh()

    End Sub

    ''' <summary>
    ''' Double-click on the box and a click on its caption label share this lookup, which runs only
    ''' while the box is enabled. A pick moves focus on to the supplier; otherwise focus stays on
    ''' the store box.
    ''' </summary>
    Private Sub txtTenpo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTenpo.DoubleClick, lblTenpoCD.Click

        Const intControlIndex As Integer = 3

        Dim lngCD As Long

        If txtTenpo.Enabled Then

            lngCD = fnc検索ByMasterGet(intControlIndex, lblTenpoNM)

            If lngCD > -1 Then
                txtTenpo.Text = lngCD.ToString
                txtSiire.Focus()
            Else
                Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
                txtTenpo.Focus()
            End If
            Me.lblTenpoNM.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Unlike the other code boxes, the supplier always runs fncGetSiireInfo on the current text,
    ''' whether or not a code was picked. A failed lookup shows 未登録 and clears lblSOUGAKU. Focus
    ''' does not move from this key handler.
    ''' </summary>
    Private Sub txtSiire_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSiire.KeyDown
        If e.KeyCode = Keys.Home Then
            Const intControlIndex As Integer = 8

            Dim lngCD As Long

            lngCD = fnc検索ByMasterGet(intControlIndex, lblSiireNM)

            If lngCD > -1 Then
                txtSiire.Text = lngCD.ToString
            End If

            If Not fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) Then
                lblSiireNM.Text = "未登録"
                Me.lblSOUGAKU.Text = ""
            End If

        End If
    End Sub

    Private Sub txtSiire_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSiire.DoubleClick, lblSiireCD.Click

        Const intControlIndex As Integer = 8

        Dim lngCD As Long

        If txtSiire.Enabled Then

            lngCD = fnc検索ByMasterGet(intControlIndex, lblSiireNM)

            If lngCD > -1 Then

                txtSiire.Text = lngCD.ToString

            End If

            ' Focus advances to the brand only after the supplier information loads. A failed load
            ' keeps focus on the supplier box.
            If Not fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) Then
                lblSiireNM.Text = "未登録"
                Me.lblSOUGAKU.Text = ""
                Me.txtSiire.Focus()
            Else

                txtBland.Focus()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the store lookup, with names taken from gdtbMAKER.
    ''' </summary>
    Private Sub txtBland_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtBland.KeyDown
        If e.KeyCode = Keys.Home Then
            Const intControlIndex As Integer = 9

            Dim lngCD As Long

            lngCD = fnc検索ByMasterGet(intControlIndex, lblBlandNM)

            If lngCD > -1 Then
                txtBland.Text = lngCD.ToString
            Else
                Me.lblBlandNM.Text = fncGetNM_MyTable(gdtbMAKER, fncCheck_CInt(txtBland.Text))
            End If
            Me.lblBlandNM.Refresh()

        End If

    End Sub

    Private Sub txtBland_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBland.DoubleClick, lblBlandCD.Click

        Const intControlIndex As Integer = 9

        Dim lngCD As Long

        If txtBland.Enabled Then

            lngCD = fnc検索ByMasterGet(intControlIndex, lblBlandNM)

            If lngCD > -1 Then

                txtBland.Text = lngCD.ToString
                ' After a brand is picked, focus moves past the other boxes straight to the
                ' remarks box.
                txtBiko.Focus()
            Else
                Me.lblBlandNM.Text = fncGetNM_MyTable(gdtbMAKER, fncCheck_CInt(txtBland.Text))
                txtBland.Focus()
            End If
            Me.lblBlandNM.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the store lookup, with names taken from gdtbTANTO.
    ''' </summary>
    Private Sub txtTanto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtTanto.KeyDown
        If e.KeyCode = Keys.Home Then
            Const intControlIndex As Integer = 14

            Dim lngCD As Long

            lngCD = fnc検索ByMasterGet(intControlIndex, lblTantoNM)

            If lngCD > -1 Then
                txtTanto.Text = lngCD.ToString
            Else
                Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            End If
            Me.lblTantoNM.Refresh()

        End If
    End Sub

    Private Sub txtTanto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.DoubleClick, lblTantoCD.Click

        Const intControlIndex As Integer = 14

        Dim lngCD As Long

        If txtTanto.Enabled Then

            lngCD = fnc検索ByMasterGet(intControlIndex, lblTantoNM)

            If lngCD > -1 Then
                txtTanto.Text = lngCD.ToString
                ' After a staff code is picked, focus goes to the rate box.
                txt掛率.Focus()
            Else
                Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
                txtTanto.Focus()
            End If
            Me.lblTantoNM.Refresh()

        End If
    End Sub
    ''' <summary>
    ''' While the list is open, the combo is widened by the name label's width and then narrowed by
    ''' the same amount on close. For example, an 80 px combo beside a 200 px label is 280 px while
    ''' open and back to 80 px after. The two handlers must stay paired or the width drifts.
    ''' </summary>
    Private Sub cboTenpo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDown
        cboTenpo.Width += lblTenpoNM.Width
    End Sub

    Private Sub cboTenpo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDownClosed
        cboTenpo.Width -= lblTenpoNM.Width
        ' Focus moves on to the supplier whenever the list closes, whether or not anything was
        ' chosen.
        Me.txtSiire.Focus()
    End Sub

    Private Sub cboTenpo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.SelectionChangeCommitted

        ' SelectedIndex is used directly as a row number in gdtbTENPO, so the combo items must be
        ' in the same order as the table rows. The code and name come from the CD and NM columns.
        Me.txtTenpo.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("CD").ToString
        Me.lblTenpoNM.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("NM").ToString

        Me.txtSiire.Focus()
    End Sub

    Private Sub cboSiire_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSiire.DropDown
        cboSiire.Width += lblSiireNM.Width
    End Sub

    Private Sub cboSiire_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSiire.DropDownClosed
        cboSiire.Width -= lblSiireNM.Width
        Me.txtBland.Focus()
    End Sub

    Private Sub cboSiire_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSiire.SelectionChangeCommitted
        Me.txtSiire.Text = gdtbSIIRE.Rows(cboSiire.SelectedIndex).Item("CD").ToString
        Me.lblSiireNM.Text = gdtbSIIRE.Rows(cboSiire.SelectedIndex).Item("NM").ToString

        ' The name just copied from the table can still be replaced by 未登録 if the supplier
        ' information fails to load.
        If Not fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) Then
            lblSiireNM.Text = "未登録"
            Me.lblSOUGAKU.Text = ""
        End If

    End Sub

    Private Sub cboBland_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBland.DropDown
        cboBland.Width += lblBlandNM.Width
    End Sub

    Private Sub cboBland_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBland.DropDownClosed
        cboBland.Width -= lblBlandNM.Width
        Me.txtBiko.Focus()
    End Sub

    Private Sub cboBland_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBland.SelectionChangeCommitted
        Me.txtBland.Text = gdtbMAKER.Rows(cboBland.SelectedIndex).Item("CD").ToString
        Me.lblBlandNM.Text = gdtbMAKER.Rows(cboBland.SelectedIndex).Item("NM").ToString

        Me.txtBiko.Focus()
    End Sub

    Private Sub cboTanto_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDown
        cboTanto.Width += lblTantoNM.Width
    End Sub

    Private Sub cboTanto_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDownClosed
        cboTanto.Width -= lblTantoNM.Width
        Me.txt掛率.Focus()
    End Sub

    Private Sub cboTanto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.SelectionChangeCommitted
        Me.txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("CD").ToString
        Me.lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("NM").ToString
        Me.txt掛率.Focus()
    End Sub

    Private Sub txtSDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSDate.DoubleClick
        ' subShowCalendar receives the date box itself. Focus moves to the delivery date only when
        ' mFrmMCalender.mblnOutFlag is set after the calendar closes.
        Call subShowCalendar(sender)
        If mFrmMCalender.mblnOutFlag Then
            txtNDate.Focus()
        End If
    End Sub

    Private Sub lblSDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSDate.Click
        ' The sender here is the label, so the date box is passed explicitly.
        Call subShowCalendar(Me.txtSDate)
        If mFrmMCalender.mblnOutFlag Then
            txtNDate.Focus()
        End If
    End Sub

    Private Sub txtSDate_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSDate.KeyDown
        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
            If mFrmMCalender.mblnOutFlag Then
                txtNDate.Focus()
            End If

        End If
    End Sub

    Private Sub txtNDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNDate.DoubleClick
        Call subShowCalendar(sender)
        If mFrmMCalender.mblnOutFlag Then
            txtDenp.Focus()
        End If
    End Sub

    Private Sub lblDDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDDate.Click
        Call subShowCalendar(Me.txtNDate)
        If mFrmMCalender.mblnOutFlag Then
            txtDenp.Focus()
        End If
    End Sub

    Private Sub txtNDate_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtNDate.KeyDown
        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
            If mFrmMCalender.mblnOutFlag Then
                txtDenp.Focus()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Grid cell events. DoubleClick is ignored here because mrsMEISAI_DoubleClick handles it. A
    ''' checkbox click flips the chkDelete cell between 0 and 1.
    ''' </summary>
    Private Sub mrsMEISAI_CellNotify(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MCellNotifyEventArgs) Handles mrsMEISAI.CellNotify

        Dim intRow As Integer = Me.mrsMEISAI.ActiveMRowIndex

        Select Case e.Name

            Case GrapeCity.Win.ElTabelle.CellNotifyEvents.DoubleClick

            Case GrapeCity.Win.ElTabelle.CellNotifyEvents.CheckBoxClick
                If CInt(mrsMEISAI(intRow, "chkDelete").Value) = 0 Then
                    mrsMEISAI(intRow, "chkDelete").Value = 1
                    ' gudtMeisai is offset by one from the grid, so grid row 0 matches element 1.
                    gudtMeisai(intRow + 1).intchkDelete = 1
                Else
                    mrsMEISAI(intRow, "chkDelete").Value = 0
                    gudtMeisai(intRow + 1).intchkDelete = 0

                End If

                ' Totals are recomputed after every toggle, so the marked state feeds into
                ' subTotal_Mrs at once.
                subTotal_Mrs()

        End Select

    End Sub


    Private Sub mrsMEISAI_EnterEdit(ByVal sender As Object, _
              ByVal e As GrapeCity.Win.ElTabelle.MEnterEditEventArgs) Handles mrsMEISAI.EnterEdit

        ' Each edit starts with mblnFlgMrsNG cleared. A pending mstrNextFocus redirects the active
        ' cell once and is then emptied, so later edits are not redirected.
        mblnFlgMrsNG = False

        If mstrNextFocus <> "" Then
            mrsMEISAI.ActiveCellKey = mstrNextFocus
            mstrNextFocus = ""
        End If

        Select Case mrsMEISAI.ActiveCellKey

            Case "HINBAN"
                CntFP.mcntFPstrMsg = "品番コードを入力して下さい。 "

            Case "BUMON"
                CntFP.mcntFPstrMsg = "部門コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で部門一覧"

            Case "BUMON_NM"
                CntFP.mcntFPstrMsg = "商品名称を入力して下さい。"

            Case "COLOR"
                CntFP.mcntFPstrMsg = "カラーコードを入力して下さい。"

            Case "SIZE"
                CntFP.mcntFPstrMsg = "ｻｲｽﾞﾊﾟﾀｰﾝ ｺｰﾄﾞを入力して下さい。Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ でサイズ一覧"

            Case "SIZE01_KOSU", "SIZE02_KOSU", "SIZE03_KOSU", "SIZE04_KOSU", "SIZE05_KOSU", _
                "SIZE06_KOSU", "SIZE07_KOSU", "SIZE08_KOSU", "SIZE09_KOSU", "SIZE10_KOSU"
                CntFP.mcntFPstrMsg = "数量を入力してください"

            Case "UKIN"
                CntFP.mcntFPstrMsg = "税抜の売単価を確認、入力してください"

            Case "DKIN"
                CntFP.mcntFPstrMsg = "原単価を確認、入力してください"

            Case "UKINS"
                CntFP.mcntFPstrMsg = "税込の売単価を確認、入力してください"

            Case "KISETU"
                CntFP.mcntFPstrMsg = "季節コードを確認、入力してください"

            Case "TAG"
                CntFP.mcntFPstrMsg = "ラベル種別コードを確認、入力してください"

            Case "chkDelete"
                ' The delete checkbox wording depends on genmMode: cancelling a line in 新規 mode,
                ' deleting a line in any other mode.
                If genmMode = 処理Mode.新規 Then
                    CntFP.mcntFPstrMsg = "この行を取り消す（登録しない）場合、チェックして下さい"
                Else
                    CntFP.mcntFPstrMsg = "この行を削除する場合、チェックして下さい"
                End If

        End Select

        ' The message is redisplayed for every cell. A column without a case above shows whatever
        ' text CntFP last held.
        CntFP.cntsubFP_Disp(5)

    End Sub

    Private Sub mrsMEISAI_MRowInserted(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MRowInsertedEventArgs) Handles mrsMEISAI.MRowInserted

    End Sub

    ''' <summary>
    ''' Returns at once when there is no active row. The arrow-key cases are empty, so those keys
    ''' keep the grid's own behaviour. For Home, e.Handled is set only when fncShowMaster returns
    ''' above -1, so the grid does not act on the key again after a successful lookup.
    ''' </summary>
    Private Sub mrsMEISAI_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mrsMEISAI.KeyDown

        Dim intRow As Integer = Me.mrsMEISAI.ActiveMRowIndex

        If intRow < 0 Then Exit Sub

        Select Case e.KeyCode

            Case Keys.Left

            Case Keys.Right
            Case Keys.Up
            Case Keys.Down

            Case Keys.Home
                If fncShowMaster(False) > -1 Then
                    e.Handled = True
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Double-clicking the grid opens the same master lookup with True, and the return value is not
    ''' used.
    ''' </summary>
    Private Sub mrsMEISAI_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.DoubleClick
        fncShowMaster(True)
    End Sub

End Class
