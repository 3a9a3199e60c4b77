Imports System.Reflection
Imports GrapeCity.Win.ElTabelle
Imports YA0209.modYA0209

''' <summary>The slip header boxes and the detail grid as a clerk types them (new slips).</summary>
Public Class GridTypingTests

    ''' <summary>
    ''' Reads the ten quantity cells SIZE01_KOSU to SIZE10_KOSU of one grid row as decimals ("00"
    ''' pads 1 to "01"). This lets a whole row be compared with one array, as with the ten zeros
    ''' after a pattern change.
    ''' </summary>
    Private Function fncKosu(ByVal mrs As MultiRowSheet, ByVal intRow As Integer) As Decimal()
        Return Enumerable.Range(1, 10).Select(Function(i) CDec(mrs(intRow, "SIZE" & i.ToString("00") & "_KOSU").Value)).ToArray()
    End Function

    <Fact>
    Public Sub NewSlip_AProductNumberFillsTheLineAndQuantitiesAddUpInTheTotals()
        ' Each test body runs on FormDriver's UI thread. Its timer answers message boxes with OK
        ' and collects their texts in glstMessages, which fncStart clears.
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncNewSlip()
                     Dim mrs As MultiRowSheet = frm.mrsMEISAI
                     Assert.Same(mrs, frm.ActiveControl)
                     ' A fresh slip opens with one empty grid row, and row 0 is active on the
                     ' product-number cell.
                     Assert.Equal({0, 1}, {mrs.ActiveMRowIndex, mrs.MaxMRows})
                     Assert.Equal("HINBAN", mrs.ActiveCellKey)
                     subType(frm, "HINBAN", "BS-1001")
                     Assert.Equal("BUMON", mrs.ActiveCellKey)
                     ' Entering a product on the last row appends an empty row after it, which is
                     ' why MaxMRows goes from 1 to 2.
                     Assert.Equal(2, mrs.MaxMRows)
                     Assert.Equal({"10", "シャツ", "1", "4,900", "2,450"},
                                  {mrs(0, "BUMON").Text, mrs(0, "BUMON_NM").Text, mrs(0, "SIZE").Text, mrs(0, "UKIN").Text, mrs(0, "DKIN").Text})
                     ' Product BS-1001 uses a four-size pattern, so the fifth size name stays
                     ' empty.
                     Assert.Equal({"S", "M", "L", "LL", ""}, Enumerable.Range(1, 5).Select(Function(i) mrs(0, "SIZE" & i.ToString("00") & "_NM").Text))
                     subType(frm, "SIZE01_KOSU", "2")
                     Assert.Equal("SIZE02_KOSU", mrs.ActiveCellKey)
                     ' Sizes can be skipped: Enter in SIZE04_KOSU moves past the last size in use
                     ' to the unit price UKIN.
                     subType(frm, "SIZE04_KOSU", "3")
                     Assert.Equal("UKIN", mrs.ActiveCellKey)
                     Assert.Equal({2D, 3D}, {gudtMeisaiSub(1, 1).decKOSU, gudtMeisaiSub(4, 1).decKOSU})
                     Assert.Equal("5", mrs(0, "KOSU").Text)
                     ' Worked totals: 2 + 3 = 5 pieces, 5 × 4,900 = 24,500 and 5 × 2,450 = 12,250,
                     ' and 12,250 / 24,500 gives the rate 50.00.
                     Assert.Equal({"5", "24,500", "12,250", "50.00"}, {frm.lblTkosu.Text, frm.lblTUkei.Text, frm.lblTDkei.Text, frm.txt入力後掛率.Text})
                     ' a new price with tax gives the price without it, and the other way round
                     subType(frm, "UKINS", "6600")
                     ' 6,600 with tax becomes 6,000 without it (a ratio of 1.1), and the line
                     ' total follows at once: 5 × 6,000 = 30,000.
                     Assert.Equal({"6,000", "30,000"}, {mrs(0, "UKIN").Text, frm.lblTUkei.Text})
                     subType(frm, "UKIN", "5000")
                     ' The reverse direction uses the same ratio: 5,000 × 1.1 = 5,500.
                     Assert.Equal("5,500", mrs(0, "UKINS").Text)
                     mrs.ActiveCellKey = "chkDelete"
                     ' Space on the delete box marks the line (value 1) and takes it out of the
                     ' totals. A second Space puts its 5 pieces back.
                     subKeyDown(mrs, Keys.Space)
                     Assert.Equal(1, mrs(0, "chkDelete").Value)
                     Assert.Equal({"0", "0"}, {frm.lblTkosu.Text, frm.lblTUkei.Text})
                     subKeyDown(mrs, Keys.Space)
                     Assert.Equal("5", frm.lblTkosu.Text)
                     ' Focus stays in the grid throughout, and none of these entries raised a
                     ' message.
                     Assert.Same(mrs, frm.ActiveControl)
                     Assert.Empty(glstMessages)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Grid_UpOnAnEmptyLineCopiesTheLineAboveUpToTheLineLimit()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncNewSlip()
                     Dim mrs As MultiRowSheet = frm.mrsMEISAI
                     ' The line limit is lowered to 2 after the slip is opened, so a third line is
                     ' the first one refused.
                     gintMaxGYO = 2
                     subType(frm, "HINBAN", "BS-1001")
                     subType(frm, "SIZE02_KOSU", "4")
                     mrs.ActiveCellKey = "BUMON"
                     ' Down from row 0 moves to the empty row 1 and lands on its product cell.
                     subKeyDown(mrs, Keys.Down)
                     Assert.Equal({1, 2}, {mrs.ActiveMRowIndex, mrs.MaxMRows})
                     Assert.Equal("HINBAN", mrs.ActiveCellKey)
                     ' Up on an empty line copies the line above (product, department and size
                     ' names) but not its quantities, so KOSU is 0. A new blank row follows, and
                     ' the cursor ends back on row 0.
                     subKeyDown(mrs, Keys.Up)
                     Assert.Equal({"BS-1001", "10", "0"}, {mrs(1, "HINBAN").Text, mrs(1, "BUMON").Text, mrs(1, "KOSU").Text})
                     Assert.Equal("M", mrs(1, "SIZE02_NM").Text)
                     Assert.Equal(3, mrs.MaxMRows)
                     Assert.Equal(0, mrs.ActiveMRowIndex)
                     ' Starting from row 0, three Downs end on row 2, the last of the three rows.
                     For Each key As Keys In {Keys.Down, Keys.Down, Keys.Down}
                         subKeyDown(mrs, key)
                     Next
                     Assert.Equal(2, mrs.ActiveMRowIndex)
                     subType(frm, "HINBAN", "BS-2001")
                     ' A product on the third line would exceed the limit of 2. It is refused with
                     ' one message, the row count stays 3 and the cell is left empty.
                     Assert.Equal("登録は最大 2行までです。  追加出来ません。", glstMessages.Single())
                     Assert.Equal({2, 3}, {mrs.ActiveMRowIndex, mrs.MaxMRows})
                     Assert.Equal("", mrs(2, "HINBAN").Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Grid_ANewSizePatternClearsTheQuantitiesAndAnUnknownOneIsRefused()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncNewSlip()
                     Dim mrs As MultiRowSheet = frm.mrsMEISAI
                     For Each intPat As Integer In {701, 702}      ' a tenth size, so that every quantity column is in use
                         ' Rows 701 and 702 of gdtbSIZE serve patterns 1 and 2 used below. They
                         ' are changed before the product is typed.
                         gdtbSIZE.Rows.Find(intPat)("NM_10") = "XL"
                         gdtbSIZE.Rows.Find(intPat)("VALUE1_10") = 10
                     Next
                     subType(frm, "HINBAN", "BS-1001")
                     subType(frm, "SIZE01_KOSU", "5")
                     subType(frm, "SIZE10_KOSU", "7")
                     ' 5 + 7 = 12, from the first and tenth sizes.
                     Assert.Equal("12", mrs(0, "KOSU").Text)
                     subType(frm, "SIZE", "9")
                     ' Pattern 9 is refused with a message, and the cursor stays on SIZE.
                     Assert.Equal("このサイズパターンは登録されていません。", glstMessages.Single())
                     Assert.Equal("SIZE", mrs.ActiveCellKey)
                     subType(frm, "SIZE", "2")
                     ' Accepting pattern 2 moves to the first quantity and shows its size names:
                     ' the first is "64" and the tenth is the "XL" added above.
                     Assert.Equal("SIZE01_KOSU", mrs.ActiveCellKey)
                     Assert.Equal({"2", "64", "XL"}, {mrs(0, "SIZE").Text, mrs(0, "SIZE01_NM").Text, mrs(0, "SIZE10_NM").Text})
                     ' Changing the pattern clears all ten quantities of the row, and both the
                     ' line total and the slip total drop to 0.
                     Assert.Equal(New Decimal(9) {}, fncKosu(mrs, 0))
                     Assert.Equal({"0", "0"}, {mrs(0, "KOSU").Text, frm.lblTkosu.Text})
                 End Sub)
    End Sub

    <Fact>
    Public Sub Grid_AnUnknownOrWrongKindOfDepartmentOrLabelKeepsTheCursorWithTheMessage()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncNewSlip()
                     Dim mrs As MultiRowSheet = frm.mrsMEISAI
                     subType(frm, "HINBAN", "BS-1001")
                     ' Departments 99 and 40 are both refused and keep the cursor on BUMON. They
                     ' account for the first two messages checked below.
                     For Each strBumon As String In {"99", "40"}
                         subType(frm, "BUMON", strBumon)
                         Assert.Equal("BUMON", mrs.ActiveCellKey)
                     Next
                     subType(frm, "BUMON", "20")
                     Assert.Equal("COLOR", mrs.ActiveCellKey)
                     ' an unknown season keeps the cursor too (no message)
                     subType(frm, "KISETU", "9")
                     Assert.Equal("KISETU", mrs.ActiveCellKey)
                     subType(frm, "KISETU", "2")
                     Assert.Equal("TAG", mrs.ActiveCellKey)
                     ' Label code 9 is refused with the third message. Code 5 is accepted and
                     ' moves to the delete box.
                     subType(frm, "TAG", "9")
                     Assert.Equal("TAG", mrs.ActiveCellKey)
                     subType(frm, "TAG", "5")
                     Assert.Equal("chkDelete", mrs.ActiveCellKey)
                     Assert.Equal({20, 2, 5}, {gudtMeisai(1).intBUMON, gudtMeisai(1).intKISETU, gudtMeisai(1).intLABELNO})
                     Assert.Equal({gstrMsg部門未登録, "委託商品です。 登録出来ません。", "このラベルコードは登録にありません。"}, glstMessages)
                     ' fncNewSlip closes the previous window and clears glstMessages, so Single
                     ' sees only this slip's message. On a consignment slip the same product gives
                     ' the opposite message, and the cursor ends on BUMON.
                     frm = fncNewSlip(True)
                     subType(frm, "HINBAN", "BS-1001")
                     Assert.Equal("委託商品ではありません。 登録出来ません。", glstMessages.Single())
                     Assert.Equal("BUMON", frm.mrsMEISAI.ActiveCellKey)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Header_DatesAreCompletedAndAnInvalidValueKeepsTheFocusUnlessF3IsClicked()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStart()
                     frm.txtSDate.Focus()
                     frm.txtSDate.Text = "20261215"
                     ' Eight digits are read as year, month and day and shown with slashes, and
                     ' Enter then moves to txtNDate.
                     subKeyDown(frm.txtSDate, Keys.Enter)
                     Assert.Equal("2026/12/15", frm.txtSDate.Text)
                     Assert.Same(frm.txtNDate, frm.ActiveControl)
                     frm.txtNDate.Text = "20261340"
                     subKeyDown(frm.txtNDate, Keys.Enter)
                     ' The pump lets the date message box open and be answered before the focus is
                     ' checked. Month 13 and day 40 are invalid, so the focus stays.
                     subPump()
                     Assert.Same(frm.txtNDate, frm.ActiveControl)
                     frm.txtNDate.Text = "1231"
                     ' Four digits are taken as month and day in the current year.
                     subKeyDown(frm.txtNDate, Keys.Enter)
                     Assert.Equal(Today.Year & "/12/31", frm.txtNDate.Text)
                     frm.txtDenp.Focus()
                     frm.txtDenp.Text = "0"
                     frm.txtSiire.Focus()
                     ' Leaving the slip-number box with 0, outside 1 to 99999999, raises the
                     ' second message and pulls the focus back. The pump lets that happen before
                     ' the assert.
                     subPump()
                     Assert.Same(frm.txtDenp, frm.ActiveControl)
                     Assert.Equal({"入力の日付が正しくありません", "伝票番号は １ ～ ９９９９９９９９ です"}, glstMessages)
                     ' The F3 label of the function-key panel is found by its Tag 3. OnMouseDown
                     ' and OnMouseUp are protected, so reflection calls them to click it.
                     Dim lblF3 As Control = frm.CntFP.Controls.Cast(Of Control)().First(Function(c) Equals(c.Tag, 3))
                     For Each strOn As String In {"OnMouseDown", "OnMouseUp"}
                         GetType(Control).GetMethod(strOn, BindingFlags.NonPublic Or BindingFlags.Instance) _
                             .Invoke(lblF3, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                     Next
                     subPump()
                     ' The F3 click clears the slip number and the supplier and focuses the
                     ' supplier box without rechecking the slip number, so the message count stays
                     ' 2.
                     Assert.Equal({"", ""}, {frm.txtDenp.Text, frm.txtSiire.Text})
                     Assert.Same(frm.txtSiire, frm.ActiveControl)
                     Assert.Equal(2, glstMessages.Count)
                 End Sub)
    End Sub

End Class
