Imports GrapeCity.Win.ElTabelle
Imports YA0209.modYA0209
Imports YA0209.modMyTool

''' <summary>The three jobs that store slips (F12 new, F7 change, F8 delete) and the rules under them.</summary>
Public Class SlipTests
    Implements IDisposable

    ''' <summary>Column text (|| joins) of the records of slip intDenp (store 1, class 1, supplier 1), in order.</summary>
    Private Shared Function fncRows(ByVal strCols As String, ByVal intDenp As Integer) As String()
        ' strCols is one SQL expression, usually columns joined with ||, so each record comes back
        ' as one string in rd(0). Company 1, store 1, class 1 and supplier 1 are fixed, and GYO
        ' gives the order.
        Dim cmd As New OracleClient.OracleCommand("select " & strCols & " from HACY where KAISYA = 1 and TENPO = 1 and KUBN = 1" &
                                                  " and SIIRE = 1 and DENP = :P0 order by GYO", gobjCommDB.mcnnMate)
        cmd.Parameters.AddWithValue("P0", intDenp)
        Dim lst As New List(Of String)
        Dim rd As OracleClient.OracleDataReader = cmd.ExecuteReader()
        Do While rd.Read()
            ' Every ".00" in the text is removed, so a price stored as 4900.00 is compared as
            ' 4900.
            lst.Add(rd(0).ToString().Replace(".00", ""))
        Loop
        rd.Close()
        Return lst.ToArray()
    End Function

    ''' <summary>Closes the window (it writes the settings back) and removes the slips and products a test stored.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the test class instance after each test. The window is closed first,
        ' which writes the settings back; then all company 1 slips and every SYOHN product except
        ' 4900000000016 are deleted.
        subRunUI(AddressOf subClose)
        subExecSql("DELETE FROM HACY WHERE KAISYA = :P0", 1)
        subExecSql("DELETE FROM SYOHN WHERE CD <> :P0", 4900000000016)
    End Sub

    ''' <summary>Moves on with Enter until grid line intRow is active.</summary>
    Private Shared Sub subToRow(ByVal frm As frmYA0209, ByVal intRow As Integer)
        ' Each NextRow moves one cell. At most 30 steps are taken, and once line intRow is active
        ' the remaining passes do nothing, so the assertion fails only if 30 steps were not
        ' enough.
        For n As Integer = 1 To 30
            If frm.mrsMEISAI.ActiveMRowIndex <> intRow Then frm.mrsMEISAI.KeyAction(MKeyAction.NextRow)
        Next
        Assert.Equal(intRow, frm.mrsMEISAI.ActiveMRowIndex)
    End Sub

    ''' <summary>New mode: supplier 1, brand 1, rate 50, Enter on the slip number, then BS-1001 white S 2 / M 3 and
    ''' BS-3001 F 4, F12. Returns the slip number.</summary>
    Private Shared Function fncRegister(ByVal frm As frmYA0209) As Integer
        ' The store is left as fncStart sets it; fncRows reads store 1, which the slips stored
        ' here must use.
        frm.txtSiire.Text = "1"
        frm.txtBland.Text = "1"
        frm.txt掛率.Text = "50"
        ' Enter on the empty slip number makes the form fill in a new number, which is read back
        ' as the return value.
        subKeyDown(frm.txtDenp, Keys.Enter)
        Dim intDenp As Integer = CInt(frm.txtDenp.Text)
        subType(frm, "HINBAN", "BS-1001")
        subType(frm, "COLOR", "1")
        subType(frm, "SIZE01_KOSU", "2")
        subType(frm, "SIZE02_KOSU", "3")
        subToRow(frm, 1)
        subType(frm, "HINBAN", "BS-3001")
        subType(frm, "SIZE01_KOSU", "4")
        Assert.Equal("9", frm.lblTkosu.Text)
        frm.CntFP.cntFkey_Down_Chk(12)
        subPump()
        Assert.Empty(glstMessages)
        Return intDenp
    End Function

    ''' <summary>Change or delete mode (F7 / F8), supplier 1, brand 1, the slip number and Enter.</summary>
    Private Shared Sub subLoad(ByVal frm As frmYA0209, ByVal intFkey As Integer, ByVal intDenp As Integer)
        ' The mode key is pressed first; the key fields and the slip number are then typed, and
        ' Enter loads the slip.
        frm.CntFP.cntFkey_Down_Chk(intFkey)
        frm.txtSiire.Text = "1"
        frm.txtBland.Text = "1"
        frm.txtDenp.Text = intDenp.ToString()
        subKeyDown(frm.txtDenp, Keys.Enter)
    End Sub

    <Fact>
    Public Sub F12_RegistersANewSlipWithJansReusedOrNumbered()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStart()
                     Dim intDenp As Integer = fncRegister(frm)
                     ' After F12, the form is cleared for the next slip, with no slip number and
                     ' no grid lines.
                     Assert.Equal("伝票番号 :    " & intDenp & " を新規登録しました。", frm.CntFP.mcntFPstrMsg)
                     Assert.Equal("", frm.txtDenp.Text)
                     Assert.Equal(0, frm.mrsMEISAI.MaxMRows)
                     Assert.Equal({"1/1/BS-1001/白/S/2/4900/5390/2450/2695/1", "1/2/BS-1001/白/M/3/4900/5390/2450/2695/1", "2/1/BS-3001/ /F/4/2000/2000/1000/1000/2"},
                                  fncRows("MGYO||'/'||MPOS||'/'||HINBAN||'/'||COLONAME||'/'||SIZENAME||'/'||KOSU||'/'||UKIN||'/'||UKINS||'/'||DKIN||'/'||DKINS||'/'||LABELNO", intDenp))
                     ' M equals the stored product 4900000000016 (reused, flag 1); S and F get new JANs (flag 2)
                     ' that are registered in SYOHN
                     Dim lstJan() As String = fncRows("JAN||'/'||JAN_FLAG", intDenp)
                     Assert.Equal("4900000000016/1", lstJan(1))
                     For Each k As Integer In {0, 2}
                         Dim lngJan As Long = CLng(lstJan(k).Split("/"c)(0))
                         Assert.Equal("2", lstJan(k).Split("/"c)(1))
                         ' Integer division by 10^11 leaves the first two of the 13 digits, which
                         ' must be 49.
                         Assert.Equal(49L, lngJan \ 100000000000L)
                         Assert.Equal(1, CheckJanExist(lngJan))
                     Next
                     ' The two numbered codes must differ.
                     Assert.NotEqual(lstJan(0), lstJan(2))
                 End Sub)
    End Sub

    <Fact>
    Public Sub F7_ShowsTheSlipAndUpdatesItsStoredRecordsByRowNumber()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStart()
                     Dim intDenp As Integer = fncRegister(frm)
                     ' what a change must keep of the stored records, line numbers (MGYO) included
                     subExecSql("UPDATE HACY SET HAKUBN = 7, HAHOU = 8, MEMO2 = 'm', INDATE = 20200101, MGYO = MGYO * 3 WHERE DENP = :P0", intDenp)
                     subLoad(frm, 7, intDenp)
                     Assert.Empty(glstMessages)
                     Assert.False(frm.txtDenp.Enabled)
                     ' The grid holds two stored lines plus one empty line for new input.
                     Assert.Equal(3, frm.mrsMEISAI.MaxMRows)
                     With frm.mrsMEISAI
                         Assert.Equal({"BS-1001", "BS-3001"}, {CStr(.Item(0, "HINBAN").Value), CStr(.Item(1, "HINBAN").Value)})
                         Assert.Equal(New Object() {"S", "M", "L", "LL", "F"}, New Object() {.Item(0, 4, 0).Value, .Item(0, 5, 0).Value, .Item(0, 6, 0).Value, .Item(0, 7, 0).Value, .Item(1, 4, 0).Value})
                         ' KOSU is the line total 2 + 3 = 5, and DKEI is 5 × 2450 = 12250.
                         Assert.Equal(New Object() {2D, 3D, 5D, 4900D, 2450D, 12250D}, New Object() {.Item(0, 4, 1).Value, .Item(0, 5, 1).Value, .Item(0, "KOSU").Value, .Item(0, "UKIN").Value, .Item(0, "DKIN").Value, .Item(0, "DKEI").Value})
                         ' department 30 is tax-free: the grid shows the inclusive prices
                         Assert.Equal(New Object() {4D, 2000D, 1000D, 4000D}, New Object() {.Item(1, 4, 1).Value, .Item(1, "UKINS").Value, .Item(1, "DKIN").Value, .Item(1, "DKEI").Value})
                         Assert.Equal("   1: 白", .Item(0, "COLOR").Value)
                     End With
                     ' The totals are quantity 5 + 4 = 9, cost 12250 + 4 × 1000 = 16250, and
                     ' retail 5 × 4900 + 4 × 2000 = 32500.
                     Assert.Equal({"9", "16,250", "32,500"}, {frm.lblTkosu.Text, frm.lblTDkei.Text, frm.lblTUkei.Text})
                     Assert.Equal(Format(Today, "yyyy/MM/dd"), frm.txtNDate.Text)

                     subType(frm, "SIZE01_KOSU", "5")
                     subToRow(frm, 1)
                     frm.mrsMEISAI.ActiveCellKey = "chkDelete"
                     subKeyDown(frm.mrsMEISAI, Keys.Space)
                     Assert.Equal("8", frm.lblTkosu.Text)
                     subToRow(frm, 2)
                     subType(frm, "HINBAN", "BS-3001")
                     subType(frm, "SIZE01_KOSU", "1")
                     frm.CntFP.cntFkey_Down_Chk(12)
                     subPump()
                     Assert.Empty(glstMessages)
                     Assert.Equal("伝票番号 :    " & intDenp & " を変更登録しました。", frm.CntFP.mcntFPstrMsg)
                     ' the ticked line's record (GYO 3) is gone; the new line (supplier 1: order type 1, method 1) gets GYO 4
                     ' and the line number after the highest stored one
                     Assert.Equal({"1/3/BS-1001/1/5/1/7/8/m/20200101", "2/3/BS-1001/2/3/1/7/8/m/20200101", "4/7/BS-3001/1/1/2/1/1/ /" & Format(Today, "yyyyMMdd")},
                                  fncRows("GYO||'/'||MGYO||'/'||HINBAN||'/'||MPOS||'/'||KOSU||'/'||JAN_FLAG||'/'||HAKUBN||'/'||HAHOU||'/'||MEMO2||'/'||INDATE", intDenp))
                 End Sub)
    End Sub

    <Fact>
    Public Sub F8_RemovesTheSlip()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStart()
                     Dim intDenp As Integer = fncRegister(frm)
                     subLoad(frm, 8, intDenp)
                     ' In delete mode, the bar announces that F12 deletes the loaded slip.
                     Assert.Equal(" F12実行で、この伝票を削除します。", frm.CntFP.mcntFPstrMsg)
                     frm.CntFP.cntFkey_Down_Chk(12)
                     subPump()
                     Assert.Empty(glstMessages)
                     Assert.Equal("伝票番号 :    " & intDenp & " を削除しました。", frm.CntFP.mcntFPstrMsg)
                     ' No record of the slip is left.
                     Assert.Empty(fncRows("GYO", intDenp))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SlipKey_EachMissingOrUnknownFieldAndAnExistingOrMissingSlipIsReported()
        ' Slip 77 is stored for today under company 1, store 1, class 1 and supplier 1, so its
        ' number is already taken.
        subExecSql("INSERT INTO HACY (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DENP, GYO) VALUES (1, :P0, 1, 1, 1, 77, 1)", CInt(Format(Today, "yyyyMMdd")))
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStart()
                     frm.txtSiire.Text = "1"
                     frm.txtBland.Text = "1"
                     ' Each entry holds a control, the text put into it, and the single message
                     ' that Enter on the slip number must give.
                     For Each t As Object() In {New Object() {frm.txtTenpo, "", "店舗番号の入力がありません"},
                                                   New Object() {frm.txtSiire, "", "仕入先の入力がありません"},
                                                   New Object() {frm.txtBland, "", "ブランドの入力がありません"},
                                                   New Object() {frm.txtSDate, "", "処理日の入力がありません"},
                                                   New Object() {frm.txtNDate, "", "納品日付の入力がありません"},
                                                   New Object() {frm.txt掛率, "", "掛率の入力がありません"},
                                                   New Object() {frm.txtSiire, "9", "仕入先の登録がありません"},
                                                   New Object() {frm.txtDenp, "77", "既にこの伝票はあります。 処理を中止します。"}}
                         ' The old text is put back after each check, so only one field is wrong
                         ' at a time.
                         Dim strOld As String = t(0).Text
                         t(0).Text = t(1)
                         glstMessages.Clear()
                         subKeyDown(frm.txtDenp, Keys.Enter)
                         Assert.Equal(t(2), glstMessages.Single())
                         ' The supplier box stays enabled, so the header is not locked after a
                         ' failed check.
                         Assert.True(frm.txtSiire.Enabled)
                         t(0).Text = strOld
                     Next
                     ' Slip 78 does not exist, so change mode reports it missing.
                     subLoad(frm, 7, 78)
                     Assert.Equal("この発注伝票はありません。" & vbCrLf & "    処理を中止します", glstMessages.Last())
                     ' the rate is no slip key: with rate 0 a missing slip number is still reported
                     frm.txt掛率.Text = "0"
                     frm.txtDenp.Text = ""
                     subKeyDown(frm.txtDenp, Keys.Enter)
                     Assert.Equal("伝票番号の入力がありません", glstMessages.Last())
                     ' The slip number box stays enabled.
                     Assert.True(frm.txtDenp.Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Tax_InAndOutForEachRoundingCodeBeforeAndAfterTheSwitchDate()
        ' subOpen comes first because the tax functions read the tax master. For example, 1235 ×
        ' 1.1 = 1358.5, which code 0 cuts to 1358 while codes 1 and 2 take it to 1359.
        subOpen()
        ' department 10 has tax 1: 10 % (switch date passed)
        Assert.Equal({1358D, 1359D, 1359D}, {fncGet税込額(1235, 0, 10), fncGet税込額(1235, 1, 10), fncGet税込額(1235, 2, 10)})
        ' taking tax out turns the rounding round (0 rounds up, 2 down)
        Assert.Equal({915D, 915D, 914D}, {fncGet税抜額(1006, 0, 10), fncGet税抜額(1006, 1, 10), fncGet税抜額(1006, 2, 10)})
        ' 1006 / 1.1 = 914.55 becomes 915, 915 and 914, and 1000 / 1.1 = 909.09 becomes 910, 909
        ' and 909.
        Assert.Equal({910D, 909D, 909D}, {fncGet税抜額(1000, 0, 10), fncGet税抜額(1000, 1, 10), fncGet税抜額(1000, 2, 10)})
        ' Department 30 adds no tax.
        Assert.Equal(1235D, fncGet税込額(1235, 0, 30))
        ' A far-future switch date puts today before the switch, so the earlier 8 % rate applies;
        ' the Finally puts the date back.
        subExecSql("UPDATE TAXMF SET ZDATE = :P0 WHERE KAISYA = 1 AND CD = 1", 29991231)
        Try
            ' before the switch date: 8 %
            Assert.Equal({1333D, 1334D, 1334D}, {fncGet税込額(1235, 0, 10), fncGet税込額(1235, 1, 10), fncGet税込額(1235, 2, 10)})
            ' 1235 × 1.08 = 1333.8 gives 1333, 1334 and 1334, and 1080 / 1.08 is exactly 1000.
            Assert.Equal(1000D, fncGet税抜額(1080, 1, 10))
        Finally
            subExecSql("UPDATE TAXMF SET ZDATE = :P0 WHERE KAISYA = 1 AND CD = 1", 20191001)
        End Try
    End Sub

    <Fact>
    Public Sub Jan_NumberingSkipsTakenCodes()
        subOpen()
        ' the code after the next sequence number is taken, so numbering moves on to the one after it
        Assert.True(gobjCommDB.pfcGetLabelSEQ_999())
        Dim lngSeq As Long = gobjCommDB.mintLabelSEQ_999
        ' 490000000000 plus the sequence number plus one is handed to fncＪＡＮ_Chk_Add, which puts
        ' the full code in mlngOutJAN.
        gobj共通JAN.mlngInJAN = 490000000000L + lngSeq + 1
        Assert.True(gobj共通JAN.fncＪＡＮ_Chk_Add())
        ' Storing that code in SYOHN marks it as taken, and Dispose deletes it afterwards.
        subExecSql("INSERT INTO SYOHN (KAISYA, TENPO, CD) VALUES (1, 3, :P0)", gobj共通JAN.mlngOutJAN)
        gobj共通JAN.mlngInJAN = 490000000000L + lngSeq + 2
        Assert.True(gobj共通JAN.fncＪＡＮ_Chk_Add())
        ' fncGetNewJAN must pass over the taken code and return the one built from the sequence
        ' number plus two.
        Assert.Equal(gobj共通JAN.mlngOutJAN, fncGetNewJAN())
    End Sub

End Class
