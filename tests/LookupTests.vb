Imports System.Reflection
Imports GrapeCity.Win.ElTabelle

''' <summary>The look-ups of the slip: master search, slip search, size patterns, labels, calendar, combo boxes.</summary>
Public Class LookupTests

    ''' <summary>Raises a protected On… event method of a control (a click, a double-click, a combo's events).</summary>
    Private Shared Sub subRaise(ByVal ctl As Control, ByVal strOn As String, Optional ByVal e As EventArgs = Nothing)
        ' GetMethod matches the non-public instance method by its name and by one parameter of the
        ' argument's runtime type, so a MouseEventArgs or a DateRangeEventArgs selects that
        ' overload. With e left as Nothing, EventArgs.Empty is both the type key and the argument.
        ' When no such method exists, GetMethod returns Nothing and the chained Invoke throws a
        ' NullReferenceException.
        ctl.GetType().GetMethod(strOn, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {If(e, EventArgs.Empty).GetType()}, Nothing) _
            .Invoke(ctl, New Object() {If(e, EventArgs.Empty)})
        ' Every raised event is followed by subPump(100), so whatever the handler starts, such as
        ' a dialog answered through gsubDialog, has run before the caller checks the form.
        subPump(100)
    End Sub

    ''' <summary>Double-clicks the grid cell strKey of the first line where the user would.</summary>
    Private Shared Sub subDoubleClickCell(ByVal frm As frmYA0209, ByVal strKey As String)
        ' The active cell is set first so that the editing TextBox fncFind returns belongs to that
        ' cell, and its bounds give the click point.
        frm.mrsMEISAI.ActiveCellKey = strKey
        Dim ed As TextBox = fncFind(Of TextBox)(frm.mrsMEISAI)
        For i As Integer = 1 To 2
            ' Each pass raises one left press with a click count of 1 at the centre of the editor,
            ' using the editor's Left and Top as grid coordinates. Two passes in a row are what
            ' the grid takes as the double-click.
            subRaise(frm.mrsMEISAI, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, ed.Left + ed.Width \ 2, ed.Top + ed.Height \ 2, 0))
        Next
    End Sub

    ''' <summary>
    ''' Home in a code box, a click on its code label and a double-click all open the master search.
    ''' The row chosen there fills the code box and its name label, and focus then moves on to a
    ''' fixed next box.
    ''' </summary>
    <Fact>
    Public Sub HeaderLookups_FillCodeAndNameByHomeDoubleClickOrLabel_AndCancelKeepsTheField()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStart()
                     ' The handler in gsubDialog answers the dialog that the next step opens. It
                     ' stays in force until it is replaced, so the staff look-up below is also
                     ' answered with "3".
                     gsubDialog = Sub(dlg) subChooseRow(dlg, "2")
                     subKeyDown(frm.txtTenpo, Keys.Home)
                     Assert.Equal({"2", "駅前店"}, {frm.txtTenpo.Text, frm.lblTenpoNM.Text})
                     subRaise(frm.lblSiireCD, "OnClick")
                     ' Choosing supplier 2 also fills lblSOUGAKU with "内税", and focus jumps to the
                     ' brand box.
                     Assert.Equal({"2", "大阪衣料", "内税"}, {frm.txtSiire.Text, frm.lblSiireNM.Text, frm.lblSOUGAKU.Text})
                     Assert.Same(frm.txtBland, frm.ActiveControl)
                     gsubDialog = Sub(dlg) subChooseRow(dlg, "3")
                     subRaise(frm.txtBland, "OnDoubleClick")
                     Assert.Equal({"3", "グリーンウッド"}, {frm.txtBland.Text, frm.lblBlandNM.Text})
                     ' After a brand is chosen through the double-click, focus goes on to txtBiko.
                     Assert.Same(frm.txtBiko, frm.ActiveControl)
                     subKeyDown(frm.txtTanto, Keys.Home)
                     Assert.Equal({"3", "鈴木　一郎"}, {frm.txtTanto.Text, frm.lblTantoNM.Text})
                     ' Esc leaves the dialog without a choice: the code and its name stay.
                     gsubDialog = Sub(dlg) subPressKey(dlg, Keys.Escape)
                     ' The two Esc answers cover both ways in: a label click for the store and
                     ' Home for the brand.
                     subRaise(frm.lblTenpoCD, "OnClick")
                     subKeyDown(frm.txtBland, Keys.Home)
                     Assert.Equal({"2", "駅前店", "3", "グリーンウッド"}, {frm.txtTenpo.Text, frm.lblTenpoNM.Text, frm.txtBland.Text, frm.lblBlandNM.Text})
                     ' No message is recorded during any of the look-ups.
                     Assert.Empty(glstMessages)
                 End Sub)
    End Sub

    <Fact>
    Public Sub MasterSearch_ListsWithinTheFormsRangeAndANarrowedOne()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStart()
                     ' Each listing in the dialog adds one entry of comma-joined codes, so two
                     ' entries are expected: the first list and the narrowed one.
                     Dim lstCodes As New List(Of String)
                     gsubDialog = Sub(dlg)
                                      Dim lsv As ListView = fncFind(Of ListView)(dlg)
                                      lstCodes.Add(String.Join(",", lsv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
                                      ' Narrows the shown range to 2…3 and lists again (Enter in the last box).
                                      Dim txt() As TextBox = dlg.Controls.OfType(Of Panel).First().Controls.OfType(Of TextBox).ToArray()
                                      ' txt(0) and txt(1) are the first two TextBoxes of the
                                      ' dialog's first Panel in Controls order, used as the lower
                                      ' and upper ends of the range.
                                      txt(0).Text = "2"
                                      txt(1).Text = "3"
                                      ' Focus is put on the upper box because the list is rebuilt
                                      ' on Enter there.
                                      dlg.ActiveControl = txt(1)
                                      subPressKey(dlg, Keys.Enter)
                                      lstCodes.Add(String.Join(",", lsv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
                                      ' The choice is made from the narrowed list, so row "3" must
                                      ' still be offered after narrowing.
                                      subChooseRow(dlg, "3")
                                  End Sub
                     ' Home on the store box opens the search, and the handler above runs while it
                     ' is open.
                     subKeyDown(frm.txtTenpo, Keys.Home)
                     ' The store range the form sets is 0…999: head office 99999 is not offered.
                     Assert.Equal({"1,2,3", "2,3"}, lstCodes)
                     Assert.Equal({"3", "郊外店"}, {frm.txtTenpo.Text, frm.lblTenpoNM.Text})
                 End Sub)
    End Sub

    <Fact>
    Public Sub GridLookups_DepartmentColourSeason_FillTheCellAndMoveOn()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncNewSlip()
                     Dim mrs As MultiRowSheet = frm.mrsMEISAI
                     ' A product number is typed into HINBAN, and NextRow, the Enter action, moves
                     ' to the next input cell, which on a new line is BUMON.
                     mrs.ActiveCellKey = "HINBAN"
                     mrs.ActiveCell.Text = "NEW-1"
                     mrs.KeyAction(MKeyAction.NextRow)
                     Assert.Equal("BUMON", mrs.ActiveCellKey)
                     gsubDialog = Sub(dlg) subChooseRow(dlg, "20")
                     ' Home on the grid opens the look-up of the active cell's column. The chosen
                     ' department 20 fills BUMON, and the cell moves on to COLOR.
                     subKeyDown(mrs, Keys.Home)
                     Assert.Equal("20", mrs(0, "BUMON").Text)
                     Assert.Equal("COLOR", mrs.ActiveCellKey)
                     gsubDialog = Sub(dlg) subPressKey(dlg, Keys.Escape)
                     ' An Esc answer to the double-clicked colour look-up leaves COLOR active, so
                     ' the Home press below opens the same look-up again.
                     subDoubleClickCell(frm, "COLOR")
                     Assert.Equal("COLOR", mrs.ActiveCellKey)
                     gsubDialog = Sub(dlg) subChooseRow(dlg, "3")
                     subKeyDown(mrs, Keys.Home)
                     ' The colour cell holds the code padded on the left and the name after a
                     ' colon, so its text is trimmed before it is compared.
                     Assert.Equal("3: 赤", mrs(0, "COLOR").Text.Trim)
                     Assert.Equal("SIZE", mrs.ActiveCellKey)
                     ' SIZE is filled by hand here and Enter moves on; the season look-up is then
                     ' opened by a double-click on KISETU.
                     mrs.ActiveCell.Text = "1"
                     mrs.KeyAction(MKeyAction.NextRow)
                     gsubDialog = Sub(dlg) subChooseRow(dlg, "2")
                     subDoubleClickCell(frm, "KISETU")
                     Assert.Equal("2", mrs(0, "KISETU").Text)
                     ' After the season is chosen, the cell moves on to TAG.
                     Assert.Equal("TAG", mrs.ActiveCellKey)
                     Assert.Empty(glstMessages)
                 End Sub)
    End Sub

    <Fact>
    Public Sub SizePattern_FillsThePatternAndGoesToTheFirstSizesQuantity()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncNewSlip()
                     Dim mrs As MultiRowSheet = frm.mrsMEISAI
                     mrs.ActiveCellKey = "SIZE"
                     ' An Esc answer to the pattern look-up leaves SIZE empty and still active.
                     gsubDialog = Sub(dlg) subPressKey(dlg, Keys.Escape)
                     subKeyDown(mrs, Keys.Home)
                     Assert.Equal({"SIZE", ""}, {mrs.ActiveCellKey, mrs(0, "SIZE").Text})
                     gsubDialog = Sub(dlg) subChooseRow(dlg, "1")
                     subDoubleClickCell(frm, "SIZE")
                     Assert.Equal("1", mrs(0, "SIZE").Text)
                     ' Once pattern 1 is chosen, the cell moves to SIZE01_KOSU, the quantity of
                     ' the first size.
                     Assert.Equal("SIZE01_KOSU", mrs.ActiveCellKey)
                     mrs.ActiveCell.Text = "2"
                     mrs.KeyAction(MKeyAction.NextRow)
                     ' mrs(line, column, row) indexes inside a grid line. Row 0 holds the size
                     ' names of the pattern, so columns 4 and 7 show "S" and "LL" and column 8
                     ' stays empty, which means pattern 1 has four sizes.
                     Assert.Equal({"S", "LL", ""}, {mrs(0, 4, 0).Text, mrs(0, 7, 0).Text, mrs(0, 8, 0).Text})
                 End Sub)
    End Sub

    <Fact>
    Public Sub LabelList_FillsTheTagCodeOrLeavesItOnReturn()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncNewSlip()
                     Dim mrs As MultiRowSheet = frm.mrsMEISAI
                     gsubDialog = Sub(dlg)
                                      Dim lbx As ListBox = fncFind(Of ListBox)(dlg)
                                      ' The list entry is found by its trimmed text starting with
                                      ' "02", and Enter on the list box returns it.
                                      lbx.SelectedItem = lbx.Items.Cast(Of Object).First(Function(o) o.ToString.Trim.StartsWith("02"))
                                      subKeyDown(lbx, Keys.Enter)
                                  End Sub
                     mrs.ActiveCellKey = "TAG"
                     subKeyDown(mrs, Keys.Home)
                     ' The entry beginning with "02" gives TAG the code "2", without the leading
                     ' zero.
                     Assert.Equal("2", mrs(0, "TAG").Text)
                     ' The first Button found in the label dialog returns without a choice, so the
                     ' "5" typed beforehand stays in TAG.
                     gsubDialog = Sub(dlg) fncFind(Of Button)(dlg).PerformClick()
                     mrs.ActiveCellKey = "TAG"
                     mrs.ActiveCell.Text = "5"
                     subKeyDown(mrs, Keys.Home)
                     Assert.Equal("5", mrs(0, "TAG").Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Calendar_FillsTheDateFromHomeLabelOrDoubleClick_AndCancelKeepsIt()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStart()
                     ' Left then Enter: the day before today.
                     gsubDialog = Sub(dlg)
                                      ' SetDate(Today) fixes the starting day, so Left followed by
                                      ' Enter always yields the day before today, whatever date
                                      ' the dialog opened on.
                                      fncFind(Of MonthCalendar)(dlg).SetDate(Today)
                                      subKeyDown(dlg, Keys.Left)
                                      subKeyDown(dlg, Keys.Enter)
                                  End Sub
                     subKeyDown(frm.txtSDate, Keys.Home)
                     Assert.Equal(Format(Today.AddDays(-1), "yyyy/MM/dd"), frm.txtSDate.Text)
                     ' After the processing date is set, focus moves on to the delivery date box.
                     Assert.Same(frm.txtNDate, frm.ActiveControl)
                     ' A click on a day returns it.
                     gsubDialog = Sub(dlg)
                                      Dim mcl As MonthCalendar = fncFind(Of MonthCalendar)(dlg)
                                      mcl.SetDate(New Date(2025, 3, 20))
                                      ' SetDate alone does not raise DateSelected, which
                                      ' MonthCalendar raises on a mouse pick, so the event is
                                      ' raised by hand with the selected range.
                                      subRaise(mcl, "OnDateSelected", New DateRangeEventArgs(mcl.SelectionStart, mcl.SelectionEnd))
                                  End Sub
                     ' The click on lblDDate opens the calendar for txtNDate, and the pick moves
                     ' focus on to the slip number.
                     subRaise(frm.lblDDate, "OnClick")
                     Assert.Equal("2025/03/20", frm.txtNDate.Text)
                     Assert.Same(frm.txtDenp, frm.ActiveControl)
                     ' closed with the window's close box (no pick), then Esc
                     gsubDialog = Sub(dlg) dlg.Close()
                     subRaise(frm.txtSDate, "OnDoubleClick")
                     gsubDialog = Sub(dlg) subKeyDown(dlg, Keys.Escape)
                     subRaise(frm.txtSDate, "OnDoubleClick")
                     ' Neither the close box nor Esc changes the date set by the first pick.
                     Assert.Equal(Format(Today.AddDays(-1), "yyyy/MM/dd"), frm.txtSDate.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub F11_LoadsTheChosenSlip_AndASearchThatFindsNothingChangesNothing()
        ' The statement inserts one slip line with fixed product data. P0 is used for both S_DATE
        ' and NDATE, P1 is the store, P2 the supplier and P3 the slip number.
        Const strIns As String = "INSERT INTO HACY (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DENP, GYO, MGYO, MPOS, NDATE, TANTO, MAKER, BUMON," &
            " HINBAN, NAME, COLONO, SIZEPAT, SIZENO, SIZENAME, KOSU, UKIN, DKIN) VALUES (1, :P0, :P1, 1, :P2, :P3, 1, 1, 2, :P0, 1, 1, 10," &
            " 'BS-1001', 'シャツ', 3, 701, 2, 'M', 4, 1000, 600)"
        subExecSql(strIns, 20240110, 3, 1, 901)
        ' Slip 901 belongs to store 3 and supplier 1, and slip 902 to store 2 and supplier 3, so
        ' store 3 together with supplier 3 matches neither slip.
        subExecSql(strIns, 20240111, 2, 3, 902)
        ' The Finally deletes both slips even when an assertion fails inside the UI run.
        Try
            subRunUI(Sub()
                         Dim frm As frmYA0209 = fncStart()
                         ' Key number 7 is the change-mode key that subLoad in SlipTests also
                         ' uses, so F11 below searches stored slips.
                         frm.CntFP.cntFkey_Down_Chk(7)
                         subPump()
                         Dim lstCount As New List(Of Integer)
                         gsubDialog = Sub(dlg)
                                          lstCount.Add(fncFind(Of ListView)(dlg).Items.Count)
                                          ' With an empty list, Enter picks nothing and Escape
                                          ' then closes the search; the count recorded is 0.
                                          subPressKey(dlg, Keys.Enter)
                                          subPressKey(dlg, Keys.Escape)
                                      End Sub
                         frm.txtTenpo.Text = "3"
                         frm.txtSiire.Text = "3"
                         Dim strDenp As String = frm.txtDenp.Text
                         frm.CntFP.cntFkey_Down_Chk(11)
                         subPump()
                         ' A search that finds nothing leaves the store, supplier and slip number
                         ' as they were.
                         Assert.Equal({"3", "3", strDenp}, {frm.txtTenpo.Text, frm.txtSiire.Text, frm.txtDenp.Text})
                         ' With the supplier cleared, only store 3 filters the search, which
                         ' matches slip 901 alone; its row "1" is then chosen.
                         frm.txtSiire.Text = ""
                         gsubDialog = Sub(dlg)
                                          lstCount.Add(fncFind(Of ListView)(dlg).Items.Count)
                                          subChooseRow(dlg, "1")
                                      End Sub
                         frm.CntFP.cntFkey_Down_Chk(11)
                         subPump()
                         ' Two searches ran: 0 hits for store 3 with supplier 3, and 1 hit for
                         ' store 3 alone.
                         Assert.Equal({0, 1}, lstCount)
                         ' The loaded header shows slip 901's processing date in yyyy/MM/dd form,
                         ' its store, its supplier 1 and its number.
                         Assert.Equal({"2024/01/10", "3", "1", "901"}, {frm.txtSDate.Text, frm.txtTenpo.Text, frm.txtSiire.Text, frm.txtDenp.Text})
                         Assert.Equal("BS-1001", frm.mrsMEISAI(0, "HINBAN").Text)
                         ' The stored line has SIZENO 2 and KOSU 4, so the quantity 4 lands in
                         ' SIZE02_KOSU.
                         Assert.Equal("4", frm.mrsMEISAI(0, "SIZE02_KOSU").Text)
                         Assert.Empty(glstMessages)
                     End Sub)
        Finally
            subExecSql("DELETE FROM HACY WHERE KAISYA = 1 AND DENP IN (:P0, :P1)", 901, 902)
        End Try
    End Sub

    <Fact>
    Public Sub ComboBoxes_FillCodeAndName_AndKeepTheirWidth()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStart()
                     ' The same steps run on all four header combo boxes, and each width is read
                     ' before its list opens.
                     For Each cbo As ComboBox In {frm.cboTenpo, frm.cboSiire, frm.cboBland, frm.cboTanto}
                         Dim intWidth As Integer = cbo.Width
                         subRaise(cbo, "OnDropDown")
                         ' Setting SelectedIndex in code does not raise SelectionChangeCommitted,
                         ' so that event is raised next by hand to act as the user's pick. Index 1
                         ' gives code 2 in every combo.
                         cbo.SelectedIndex = 1
                         subRaise(cbo, "OnSelectionChangeCommitted")
                         subRaise(cbo, "OnDropDownClosed")
                         ' The width after the list is closed must match the width read before it
                         ' opened.
                         Assert.Equal(intWidth, cbo.Width)
                     Next
                     Assert.Equal({"2", "駅前店"}, {frm.txtTenpo.Text, frm.lblTenpoNM.Text})
                     Assert.Equal({"2", "大阪衣料", "内税"}, {frm.txtSiire.Text, frm.lblSiireNM.Text, frm.lblSOUGAKU.Text})
                     Assert.Equal({"2", "レッドリーフ"}, {frm.txtBland.Text, frm.lblBlandNM.Text})
                     Assert.Equal({"2", "佐藤　花子"}, {frm.txtTanto.Text, frm.lblTantoNM.Text})
                     ' After the staff combo, the last one handled, focus ends in the rate box
                     ' txt掛率.
                     Assert.Same(frm.txt掛率, frm.ActiveControl)
                 End Sub)
    End Sub

End Class
