Imports System.IO
Imports YA0209.modYA0209
Imports YA0209.modYA0209MF_Get

''' <summary>
''' Each test drives the form inside subRunUI and checks globals that start-up fills; the tests that
''' change the settings file or the SNAME table put the old value back in a Finally block, so later
''' tests see the same data.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsANewSlipWindowWithHeaderKeysAndMasters()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStart()
                     Assert.Empty(glstMessages)
                     Assert.Equal("YA0209商品別発注状況入力", frm.Text)
                     Assert.Equal(gstr新規処理, frm.lbl処理区分.Text)
                     Assert.Equal(gcolB新規, frm.pnlKey.BackColor)
                     Assert.Equal("1", frm.CntHP.mcntHP_NAME(4))
                     Assert.Equal("1", frm.CntHP.mcntHP_NAME(6))
                     Assert.Equal("山田　太郎", frm.CntHP.mcntHP_NAME(9))
                     Assert.Equal("山田　太郎", frm.lblTantoNM.Text)
                     ' F-keys 1, 3, 6, 7, 8, 13 and 17 must be enabled after start, while F12 is
                     ' checked as disabled; a failed check reports the key, such as "F13".
                     For Each intKey As Integer In {1, 3, 6, 7, 8, 13, 17}
                         Assert.True(frm.CntFP.mcntFPintF_FUNC(intKey), "F" & intKey)
                     Next
                     Assert.False(frm.CntFP.mcntFPintF_FUNC(12))
                     Assert.Equal("担当者", frm.CntFP.mcntFPstrB_NAME(13))
                     ' The four counts are compared as one array, so a failure shows all of them
                     ' together in the order store, supplier, brand, staff.
                     Assert.Equal({4, 3, 3, 3}, {frm.cboTenpo.Items.Count, frm.cboSiire.Items.Count, frm.cboBland.Items.Count, frm.cboTanto.Items.Count})
                     Assert.Equal("本店", fncGetNM_MyTable(gdtbTENPO, 1))
                     Assert.Equal("LL", gdtbSIZE.Rows.Find(701)("NM_4"))
                     Assert.Equal("赤", fncGetNM_MyTable(gdtbColor, 3))
                     Assert.True(gblnTagEnable)
                     ' 49 is the value held in SNAME row MAIN 999, SUB 48; the last test sets it
                     ' to 5 and afterwards restores it to 49 so this check still holds.
                     Assert.Equal(49, gintJan1Hedda)
                     Assert.Equal(50, gintMaxGYO)
                 End Sub)
    End Sub

    <Fact>
    Public Sub F3_ClearsTheHeader()
        subRunUI(Sub()
                     Dim frm As frmYA0209 = fncStart()
                     frm.txtSiire.Text = "2"
                     frm.txtBiko.Text = "メモ"
                     ' F3 is pressed through the function-key control, and subPump is called
                     ' before the asserts, as after every key press in these tests.
                     frm.CntFP.cntFkey_Down_Chk(3)
                     subPump()
                     Assert.Equal("", frm.txtSiire.Text)
                     Assert.Equal("", frm.txtBiko.Text)
                     ' Clearing the header keeps the store code and resets the start date to today
                     ' in yyyy/MM/dd form.
                     Assert.Equal("1", frm.txtTenpo.Text)
                     Assert.Equal(Format(Today, "yyyy/MM/dd"), frm.txtSDate.Text)
                     ' a fixed processing store is shown locked, at start and after F3
                     subWithSetting("Xml処理店舗", "2", Sub()
                                                         ' The form is started again inside subWithSetting so
                                                         ' that start-up reads the fixed store "2", which
                                                         ' must also survive the F3 below.
                                                         frm = fncStart()
                                                         Assert.Equal({"2", "駅前店", "False"}, {frm.txtTenpo.Text, frm.lblTenpoNM.Text, frm.txtTenpo.Enabled.ToString})
                                                         frm.CntFP.cntFkey_Down_Chk(3)
                                                         subPump()
                                                         Assert.Equal({"2", "駅前店"}, {frm.txtTenpo.Text, frm.lblTenpoNM.Text})
                                                     End Sub)
                 End Sub)
    End Sub

    <Fact>
    Public Sub F1_WritesTheStaffBackForTheNextStart()
        ' F1 writes the chosen staff code into the settings file, so the file's text is saved here
        ' and written back at the Finally below.
        Dim strOld As String = File.ReadAllText(gstrSettingsFile)
        Try
            subRunUI(Sub()
                         Dim frm As frmYA0209 = fncStart()
                         ' The F13 staff dialog is answered by choosing row "3", so the test never
                         ' waits for input.
                         gsubDialog = Sub(dlg) subChooseRow(dlg, "3")
                         frm.CntFP.cntFkey_Down_Chk(13)
                         subPump()
                         Assert.Equal("鈴木　一郎", frm.CntHP.mcntHP_NAME(9))
                         frm.CntFP.cntFkey_Down_Chk(1)
                         subPump()
                         Assert.True(frm.IsDisposed)
                         Assert.Contains("<Xml担当者>3</Xml担当者>", File.ReadAllText(gstrSettingsFile))
                         ' This second start must take staff "3" from the Xml担当者 value that F1
                         ' just saved.
                         frm = fncStart()
                         Assert.Equal("3", frm.txtTanto.Text)
                         Assert.Equal("鈴木　一郎", frm.CntHP.mcntHP_NAME(9))
                         subClose()
                     End Sub)
        Finally
            File.WriteAllText(gstrSettingsFile, strOld)
        End Try
    End Sub

    <Fact>
    Public Sub Start_StopsOnAnUnreachableDatabaseAMissingSystemRowOrABadJanHeader()
        subRunUI(Sub()
                     ' Port 1 gives an unreachable database, and Single requires exactly one
                     ' recorded message after each failed start.
                     subWithSetting("Xmlオラクル", "Data Source=127.0.0.1:1/ya0209;User Id=ya0209;Password=ya0209",
                                    Sub() Assert.True(fncWaitClosed(fncStart())))
                     Assert.StartsWith("データベースに接続できませんでした", glstMessages.Single())
                     subWithSetting("Xml会社", "2", Sub() Assert.True(fncWaitClosed(fncStart())))
                     Assert.StartsWith("システムマスター情報の取得に失敗しました", glstMessages.Single())
                     ' Setting the JAN header parameter to 5 makes start-up refuse it, and the
                     ' Finally puts back 49, which the first test expects.
                     subExecSql("UPDATE SNAME SET VALUE1 = :P0 WHERE KAISYA = 1 AND MAIN = 999 AND SUB = 48", 5)
                     Try
                         Assert.True(fncWaitClosed(fncStart()))
                         Assert.StartsWith("ＪＡＮコード作成パラメータ(先頭２桁）が不正です", glstMessages.Single())
                     Finally
                         subExecSql("UPDATE SNAME SET VALUE1 = :P0 WHERE KAISYA = 1 AND MAIN = 999 AND SUB = 48", 49)
                     End Try
                 End Sub)
    End Sub

End Class
