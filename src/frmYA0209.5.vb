' Handles entry in the detail grid mrsMEISAI: lookup windows opened from a cell, checks run when a
' cell is left, and copying the checked values into the gudtMeisai and gudtMeisaiSub arrays. Sheet
' row r is always stored in array slot r + 1, which is why almost every helper adds 1 to the row
' it receives. The LeaveCell and Validated handlers call fncCheckSet_MrsValue, which chooses a
' helper by the active cell key (fncCell_HINBAN, fncCell_ITEM, fncCell_SIZE, subCell_DKIN,
' subCell_UKIN); on success the row is redrawn and the totals are recalculated. The shared field
' mstrNextFocus is set by these helpers and by fncShowMaster to pick the cell that receives focus
' after a lookup. The last grid row, captioned "*", is the blank entry row, and it is exempt from
' several checks.
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Fixed
Imports System.Data.OracleClient
Imports NnsTextBox

Partial Public Class frmYA0209
    Inherits System.Windows.Forms.Form

#Region "共通関数・サブルーチン"

#Region "ヘッダー Region"

#Region "共通処理 Region"

#End Region

#Region "画面処理制御 Region"
#End Region

#Region "モード制御 Region"

#End Region

#Region "関数定義 Region"

    '************************************************************************************************
    '* 処理名 fncShowMaster
    '------------------------------------------------------------------------------------------------
    '* 機能　 　マスターサーチウィンドウ呼出し
    '------------------------------------------------------------------------------------------------
    '* 返り値 　戻り値: 　(Out) -1-初期値, 入力検索項目による
    '*        : 　blnDoubleClick 引数: 　(In) 
    '------------------------------------------------------------------------------------------------
    '* 備　考 
    '************************************************************************************************
    Private Function fncShowMaster(ByVal blnDoubleClick As Boolean) As Integer
        ' Receives the master ID that is passed to fnc検索ByMasterGet after the Select; cases that
        ' open their own dialog return before that call.
        Dim intMasterID As Integer
        Dim intRet As Integer

        intRet = -1
        ' A double-click only opens a window when the mouse X lies between the stored left and
        ' right bounds of the clicked column; otherwise the function returns -1 and nothing opens.
        If 0 <= mrsMEISAI.MaxMRows Then
            Select Case mrsMEISAI.ActiveCellKey
                Case "BUMON"   '部門
                    If blnDoubleClick Then
                        If mintPosX1_mrsBUMON > mintMouseX Or mintMouseX > mintPosX2_mrsBUMON Then Return -1
                    End If
                    intMasterID = 5
                    ' When the name column is enabled, the next focus after a department lookup is
                    ' the name cell instead of the color cell.
                    mstrNextFocus = "COLOR"
                    If gblnNameEnable Then
                        mstrNextFocus = "BUMON_NM"
                    End If
                Case "COLOR"   '色
                    ' In color-name mode the color cell holds free text, so there is no code
                    ' master to search.
                    If gblnColorNameType Then Return -1
                    If blnDoubleClick Then
                        If mintPosX1_mrsCOLOR > mintMouseX Or mintMouseX > mintPosX2_mrsCOLOR Then Return -1
                    End If
                    intMasterID = 138
                    mstrNextFocus = "SIZE"
                Case "SIZE"   'サイズ
                    'ダブルクリックの時は、座標を調べる
                    If blnDoubleClick Then
                        '座標チェック
                        If mintPosX1_mrsSIZE > mintMouseX Or mintMouseX > mintPosX2_mrsSIZE Then Return -1
                    End If
                    ' The size pattern window reports its result through mblnOutFlag and mlngOutCD
                    ' once ShowDialog returns.
                    gFrmSizePatern.mintInMode = 0
                    gFrmSizePatern.ShowDialog()
                    Me.Refresh()
                    With gFrmSizePatern
                        If .mblnOutFlag Then
                            mrsMEISAI.ActiveCell.Text = .mlngOutCD.ToString

                            mrsMEISAI.Focus()
                            ' fncGetFirstSize gives the number of the first usable size. For
                            ' example, a result of 2 makes the quantity column 2 + 3 = 5
                            ' enterable, and focus moves to key "SIZE02_KOSU". A result that is
                            ' not positive sends focus to the price cell UKIN instead.
                            intRet = fncGetFirstSize(CInt(.mlngOutCD))

                            If 0 < intRet Then
                                Dim intRow As Integer
                                Dim intCol As Integer
                                intRow = mrsMEISAI.ActiveMRowIndex
                                intCol = intRet + 3
                                ' The quantity cell may have been locked by an earlier pattern
                                ' that had no size at this position, so it is unlocked before
                                ' focus is moved onto it.
                                If Not mrsMEISAI(intRow, intCol, 1).CanActivate Then mrsMEISAI(intRow, intCol, 1).CanActivate = True
                                mrsMEISAI.ActiveCellKey = "SIZE" & intRet.ToString("00") & "_KOSU"
                            Else
                                mrsMEISAI.ActiveCellKey = "UKIN"
                            End If
                        End If
                    End With
                    ' The size case finishes here and returns the first-size number, or -1 when
                    ' the window was cancelled, without reaching the generic lookup below.
                    Return intRet
                Case "KISETU"   '季節
                    If blnDoubleClick Then
                        If mintPosX1_mrsTAG > mintMouseX Or mintMouseX > mintPosX2_mrsTAG Then Return -1
                    End If
                    intMasterID = 133
                    If gblnTagEnable Then
                        mstrNextFocus = "TAG"
                    Else
                        mstrNextFocus = "HINBAN"
                    End If
                Case "TAG"    'タグ。ラベル
                    If blnDoubleClick Then
                        If mintPosX1_mrsTAG > mintMouseX Or mintMouseX > mintPosX2_mrsTAG Then Return -1
                    End If
                    ' The label list reports the chosen label through gintOutLabel; a value of 0
                    ' or less leaves the cell unchanged and is still returned.
                    frmLabelList.ShowDialog()
                    Me.Refresh()
                    If 0 < frmLabelList.gintOutLabel Then
                        mrsMEISAI.ActiveCell.Text = frmLabelList.gintOutLabel.ToString
                        mrsMEISAI.KeyAction(MKeyAction.DataAreaFirstCell)
                    End If
                    Return frmLabelList.gintOutLabel
                Case Else
                    Return -1
            End Select

            ' A result of -1 or below means nothing was chosen; any other code is written into the
            ' cell, and focus moves on to mstrNextFocus.
            intRet = CInt(fnc検索ByMasterGet(intMasterID, Nothing))
            If -1 < intRet Then
                mrsMEISAI.ActiveCell.Text = intRet.ToString
                mrsMEISAI.Focus()
                ' "HINBAN" acts as a marker meaning "go to the first data cell" rather than a cell
                ' key, and it is cleared once it has been used.
                If mstrNextFocus = "HINBAN" Then
                    mrsMEISAI.KeyAction(MKeyAction.DataAreaFirstCell)
                    mstrNextFocus = ""
                Else
                    mrsMEISAI.ActiveCellKey = mstrNextFocus
                End If
            End If
            Return intRet
        End If
    End Function

#End Region

#Region "その他(イベント) Region"

    Private Sub mrsMEISAI_LeaveCell( _
        ByVal sender As System.Object, _
        ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs _
      ) Handles mrsMEISAI.LeaveCell
        ' intGyou is read before the check runs, so the row that gets redrawn is the row being
        ' left.
        Dim intGyou As Integer
        Dim blnEndCheck As Boolean
        Dim intRET As Integer

        ''  ｴﾝﾀｰ，右，下，移動時は ﾁｪｯｸする 2-ﾀﾌﾞ
        ''  上，左，マウス，私集計行移動の時は チェックしない
        intGyou = mrsMEISAI.ActiveMRowIndex

        blnEndCheck = False
        ' Only an upward move runs the check with bln矢印key False; every other move direction
        ' passes True. In the part-number check, this flag decides whether a blank part number
        ' copies the previous row or is judged as the last row.
        If e.MoveStatus <> MoveStatus.MoveUp Then
            blnEndCheck = True           ''  ｴﾝﾀｰ，右，下，移動時する
        End If
        ''  上，左，マウス，明細以外ｾﾙ移動の時はしない 
        intRET = fncCheckSet_MrsValue(sender, blnEndCheck)
        If intRET = 0 Then 'ﾁｪｯｸKOK
            Call subDisp_MeisaiArray(intGyou)
            ''単価、数量、金額 合計
            Call subTotal_Mrs()
        Else
            ' Cancelling the leave keeps the cursor in the cell that failed, so the user cannot
            ' move off it until it is valid or blank where that is allowed.
            e.Cancel = True
        End If
    End Sub


    Private Sub mrsMEISAI_Validated( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
      ) Handles mrsMEISAI.Validated
        Dim blnEndCheck As Boolean
        Dim intRET As Integer
        Dim intCount As Integer

        ' On Validated, which fires when focus leaves the whole grid, the check always runs in the
        ' non-upward mode.
        blnEndCheck = True

        intCount = mrsMEISAI.ActiveMRowIndex
        ' A negative active row means no row is active, so there is nothing to check.
        If intCount < 0 Then Exit Sub

        intRET = fncCheckSet_MrsValue(sender, blnEndCheck)
        If intRET >= 0 Then    'ﾁｪｯｸ
            Call subDisp_MeisaiArray(intCount)
            Call subTotal_Mrs()
        Else
            ' On failure, focus is pulled back into the grid and mblnFlgMrsNG is raised, unless
            ' the active row is the last row (the blank entry row).
            If intCount + 1 < mrsMEISAI.MaxMRows Then
                mrsMEISAI.Focus()
                mblnFlgMrsNG = True
            End If
        End If

    End Sub

    '************************************************************************************************
    '* 処理名 fncCheckSet_MrsValue
    '------------------------------------------------------------------------------------------------
    '* 機能　 MRsheetｾﾙLEAVE時処理
    '*      商品番号 CELLのとき：HINBANﾃｰﾌﾞﾙより商品名取得、商品名編集後の新商品チェック、登録
    '*      数量 CELL,合計数量 CELLのとき：数量欄・合計数量欄の正常値の判断
    '*      単価 CELL,合計単価 CELLのとき：単価欄の正常値の判断
    '*   CELL移動時に下記処理を行います。
    '*    HINBAN項目の場合:入力されたコード等が正常なものかをチェックし、
    '*                                 正常であればCELL移動後、背景色を青色にする。
    '*                                   異常であればCELL移動を制限する。
    '*    BUMON項目の場合:入力されたコード等が正常なものかをチェックし、
    '*                                 正常であればCELL移動後、背景色を青色にする。
    '*                                   異常であればCELL移動を制限する。
    '*    COLOR項目の場合:入力されたコード等が正常なものかをチェックし、
    '*                                 正常であればCELL移動後、背景色を青色にする。
    '*                                   異常であればCELL移動を制限する。
    '*    SIZE項目の場合:入力されたコード等が正常なものかをチェックし、
    '*                                 正常であればCELL移動後、背景色を青色にする。
    '*                                   異常であればCELL移動を制限する。
    '*    SIZE???_KOSU項目の場合:入力されたコード等が正常なものかをチェックし、
    '*                                 正常であればCELL移動後、背景色を青色にする。
    '*                                   異常であればCELL移動を制限する。
    '*    UKIN項目の場合:入力されたコード等が正常なものかをチェックし、
    '*                                 正常であればCELL移動後、背景色を青色にする。
    '*                                   異常であればCELL移動を制限する。
    '*    TAG項目の場合:入力されたコード等が正常なものかをチェックし、
    '*                                 正常であればCELL移動後、背景色を青色にする。
    '*                                   異常であればCELL移動を制限する。
    '------------------------------------------------------------------------------------------------
    '* 返り値 戻り値: 　0/-1
    '*        : 　sender,引数: 　MLeaveCellEventArgs
    '*        : 　bln矢印key 引数: 　True:右/下移動キー
    '------------------------------------------------------------------------------------------------
    '* 備　考 
    '************************************************************************************************
    Private Function fncCheckSet_MrsValue( _
        ByVal sender As Object, _
        ByVal bln矢印key As Boolean _
      ) As Integer
        Dim intGyou As Integer              'ｸﾞﾘｯﾄﾞの 現在行
        Dim intRET As Integer
        Dim strMSG As String
        Dim i As Integer
        Dim decKOSU As Decimal
        Dim intTAGVALUE As Integer
        Dim str As String

        intGyou = mrsMEISAI.ActiveMRowIndex
        strMSG = ""

        '登録数チェック
        If gintMaxGYO <= intGyou Then
            strMSG = "登録は最大 " & gintMaxGYO & "行までです。  追加出来ません。"
            MessageBox.Show(strMSG, "確認", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mrsMEISAI.KeyAction(MKeyAction.ActiveCellReset)
            Return -1
        End If

        ' The +1 offset and the "*" row appended below mean the data arrays need at least
        ' MaxMRows + 2 slots, and 5 spare are added. gudtMeisaiSub keeps the row as its last
        ' dimension because ReDim Preserve can resize only the last dimension.
        If gudtMeisai.Length <= mrsMEISAI.MaxMRows + 1 Then
            ReDim Preserve gudtMeisai(mrsMEISAI.MaxMRows + 5)
            ReDim Preserve gudtMeisaiSub(C_MAX_SUB, mrsMEISAI.MaxMRows + 5)
        End If

        '*****
        Select Case mrsMEISAI.ActiveCellKey     ' mrs028,mrs009 SIZE,TAG既存以外は、個別に値チェック
            ' The part-number cell drives the whole row. A blank value either copies the previous
            ' row or is judged by position, an unchanged value is accepted without a lookup, and a
            ' new value goes through fncCell_HINBAN.
            Case "HINBAN"   ''品番

                If Trim(mrsMEISAI.ActiveCell.Text) = "" Then       ''品番 空欄のとき
                    If Not bln矢印key Then         'Check
                        ' Copying from the previous row happens only in new-entry mode and never
                        ' on row 0, because there is no previous row there.
                        If 0 < intGyou And (genmMode = 処理Mode.新規) Then
                            '前行目からコピーして表示する。
                            '各項目を入力出来る状態にする。
                            mrsMEISAI.ActiveCell.Text = gudtMeisai(intGyou).strHINBAN
                            Call CopyMeisai(intGyou)
                            fncCheckSet_MrsValue = 0
                        Else
                            Return -1
                        End If
                    Else                            'ーフトリフト移動Skip
                        '登録欄分だけチェック
                        If intGyou = mrsMEISAI.MaxMRows - 1 Then
                            Return 0
                        Else
                            Return -1
                        End If
                    End If
                Else
                    ' Comparing with the stored value skips the master lookup when the user only
                    ' passed through the cell without editing it.
                    If gudtMeisai(intGyou + 1).strHINBAN = Trim(mrsMEISAI.ActiveCell.Text) Then
                        Return 0
                    End If
                    fncCheckSet_MrsValue = fncCell_HINBAN(intGyou, Trim(mrsMEISAI.ActiveCell.Text))
                End If

                If fncCheckSet_MrsValue = 0 Then
                    ' Accepting a part number on the last row turns it into a real row. For
                    ' example, with MaxMRows = 3 and intGyou = 2, row 2 is captioned "3", MaxMRows
                    ' becomes 4, row 3 becomes the new "*" row, and slot 4 inherits the label
                    ' number of slot 3.
                    If intGyou = mrsMEISAI.MaxMRows - 1 Then
                        If mrsMEISAI.MaxMRows <= gintMaxGYO Then
                            '最終行のときは、行を追加して番号を振り直す
                            mrsMEISAI.RowHeaders(intGyou, 0, 0).Caption = (intGyou + 1).ToString
                            mrsMEISAI.MaxMRows += 1
                            mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"
                            gudtMeisai(intGyou + 2).intLABELNO = gudtMeisai(intGyou + 1).intLABELNO
                        End If
                    End If
                End If
                Return fncCheckSet_MrsValue
            Case "BUMON"    '部門    帯色処理あり/なしは判断
                ' A department of 0 is allowed only on the last row. A positive value equal to the
                ' stored one is accepted without a lookup, and any other value is checked by
                ' fncCell_ITEM.
                intRET = CInt(mrsMEISAI.ActiveCell.Value)

                If intGyou = mrsMEISAI.MaxMRows - 1 And intRET = 0 Then
                    Return 0
                End If

                If gudtMeisai(intGyou + 1).intBUMON = intRET And 0 < intRET Then  '既存 0 < intRET OK
                    Return 0
                End If
                Return fncCell_ITEM(intGyou, intRET)
            Case "BUMON_NM"  ''品名
                ' The name text is stored as typed (trimmed), with no check.
                gudtMeisai(intGyou + 1).strNAME = Trim(mrsMEISAI.ActiveCell.Text)
            Case "COLOR"    '色(頭3桁)
                If gblnColorNameType Then   '色名
                    gudtMeisai(intGyou + 1).strCOLONAME = Trim(mrsMEISAI.ActiveCell.Text)
                Else
                    ' A color code of 0 is stored without a lookup. A non-zero code must exist in
                    ' gdtbColor, or the move is refused and nothing is stored.
                    intRET = CInt(Val(mrsMEISAI.ActiveCell.Text))
                    If intRET <> 0 Then 'COLOR_CD,NMにｾｯﾄ
                        '色ﾏｽﾀｰに登録がないときは NG -1 を Return
                        If fncGetNM_MyTable(gdtbColor, intRET) = C_NM_NG Then
                            Return -1
                        End If
                    End If
                    gudtMeisai(intGyou + 1).intCOLONO = intRET
                End If

            Case "SIZE"    '既存 サイズ
                ' The size pattern follows the same rules as the department: 0 is allowed on the
                ' last row, and an unchanged positive value is accepted as it is.
                intRET = CInt(mrsMEISAI.ActiveCell.Value)

                If intGyou = mrsMEISAI.MaxMRows - 1 And intRET = 0 Then
                    Return 0
                End If

                If gudtMeisai(intGyou + 1).intSIZEPAT = intRET And 0 < intRET Then  '既存 0 < intRET OK
                    Return 0
                End If
                If 0 <> fncCell_SIZE(intGyou, intRET) Then
                    strMSG = "このサイズパターンは登録されていません。"
                    ' mblnChk_Cancel suppresses the message but not the failure result.
                    If Not mblnChk_Cancel Then
                        MessageBox.Show(strMSG, "確認", _
                             MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                    fncCheckSet_MrsValue = -1
                    Exit Function
                Else
                    ' A new pattern makes the old quantities meaningless, so the row total, every
                    ' per-size quantity and every quantity cell are reset to 0.
                    gudtMeisai(intGyou + 1).intSIZEPAT = intRET
                    gudtMeisai(intGyou + 1).decKOSU = 0
                    For i = 1 To C_MAX_SUB
                        gudtMeisaiSub(i, intGyou + 1).decKOSU = 0
                        mrsMEISAI(intGyou, i + 3, 1).Value = 0
                    Next
                    fncCheckSet_MrsValue = 0
                End If
            Case "SIZE01_KOSU", "SIZE02_KOSU", "SIZE03_KOSU", "SIZE04_KOSU", "SIZE05_KOSU", _
                     "SIZE06_KOSU", "SIZE07_KOSU", "SIZE08_KOSU", "SIZE09_KOSU", "SIZE10_KOSU"
                decKOSU = CDec(mrsMEISAI.ActiveCell.Value)
                ' The size index is derived from the cell's tab index, and it shifts by one when
                ' the name column is shown. For example, a tab index of 6 gives size 3, or size 2
                ' with the name column.
                intRET = mrsMEISAI.ActiveCell.TabIndex - 3
                If gblnNameEnable Then
                    intRET -= 1
                End If
                '前行チェック
                If gudtMeisaiSub(intRET, intGyou + 1).decKOSU <> decKOSU Then
                    gudtMeisaiSub(intRET, intGyou + 1).decKOSU = decKOSU
                    gudtMeisai(intGyou + 1).decKOSU = 0
                    For i = 1 To C_MAX_SUB
                        gudtMeisai(intGyou + 1).decKOSU += gudtMeisaiSub(i, intGyou + 1).decKOSU
                    Next
                End If
            Case "DKIN"   ''通常売上単価
                Call subCell_DKIN(intGyou, CDec(mrsMEISAI.ActiveCell.Value))

            Case "UKIN"   ''通常売上単価
                Call subCell_UKIN(intGyou, CDec(mrsMEISAI.ActiveCell.Value))

            Case "UKINS"   ''通常売上単価
                Call subCell_UKINS(intGyou, CDec(mrsMEISAI.ActiveCell.Value))

            Case "KISETU"   '季節
                intRET = CInt(mrsMEISAI.ActiveCell.Value)

                If intGyou = mrsMEISAI.MaxMRows - 1 And intRET = 0 Then
                    Return 0
                End If

                ' The season code must exist in gdtb季節, or the move is refused before anything is
                ' stored.
                If fncGetNM_MyTable(gdtb季節, mrsMEISAI.ActiveCell.Value) = C_NM_NG Then
                    Return -1
                End If
                gudtMeisai(intGyou + 1).intKISETU = intRET
            Case "TAG"   'タグ/ラベルコード
                ''  タグ指定
                intTAGVALUE = CInt(mrsMEISAI.ActiveCell.Value)
                If intGyou = mrsMEISAI.MaxMRows - 1 And intTAGVALUE = 0 Then
                    Return 0
                End If
                For Each str In glstLayOut
                    ' The label must be positive and must equal one of the entries of glstLayOut
                    ' after trimming and Val. The first match is stored and accepted, so a 0 label
                    ' on any row but the last always fails.
                    If 0 < intTAGVALUE AndAlso intTAGVALUE = CInt(Val(Trim(str))) Then
                        gudtMeisai(intGyou + 1).intLABELNO = intTAGVALUE
                        fncCheckSet_MrsValue = 0
                        Exit Function
                    End If
                Next
                strMSG = "このラベルコードは登録にありません。"
                If Not mblnChk_Cancel Then
                    MessageBox.Show(strMSG, "確認", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Return -1
        End Select
        ' Keys with no case of their own, and cases that store without returning, end here as
        ' accepted.
        Return 0

    End Function


    Private Sub CopyMeisai(ByVal intMRow As Integer)
        ' The whole structure of the previous row is copied into the current row, and then the
        ' values that must be entered per row are cleared: color code, color name and quantity
        ' total.
        gudtMeisai(intMRow + 1) = gudtMeisai(intMRow)

        gudtMeisai(intMRow + 1).intCOLONO = 0
        gudtMeisai(intMRow + 1).strCOLONAME = ""

        gudtMeisai(intMRow + 1).decKOSU = 0
        ' fncCell_SIZE adds 1 to the row index it receives, so passing intMRow fills the size
        ' names and quantity locks of the current row from the copied pattern. It also resets
        ' mstrNextFocus, which is then cleared here.
        Call fncCell_SIZE(intMRow, gudtMeisai(intMRow).intSIZEPAT)
        mstrNextFocus = ""
    End Sub

    ''' <summary>
    ''' Turns on or off the six key cells of one row together: part number, department, name, color,
    ''' size and season.
    ''' </summary>
    Private Sub EnableMRow(ByVal intMRow As Integer, ByVal blnEnable As Boolean)
        mrsMEISAI(intMRow, "HINBAN").Enabled = blnEnable
        mrsMEISAI(intMRow, "BUMON").Enabled = blnEnable
        mrsMEISAI(intMRow, "BUMON_NM").Enabled = blnEnable
        mrsMEISAI(intMRow, "COLOR").Enabled = blnEnable
        mrsMEISAI(intMRow, "SIZE").Enabled = blnEnable
        mrsMEISAI(intMRow, "KISETU").Enabled = blnEnable
    End Sub

    ''' <summary>
    ''' 品番　入力後の処理
    ''' </summary>
    ''' <param name="intMRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fncCell_HINBAN(ByVal intMRow As Integer, ByVal strHINBAN As String) As Integer
        Dim strMSG As String
        Dim intRet As Integer

        fncCell_HINBAN = 0

        strMSG = ""
        ' Part numbers containing full-width characters are refused before any table lookup. This
        ' is the only path that returns -1; every other path leaves the result at 0.
        If fncCheck_2ByteStr(strHINBAN) Then
            strMSG = "全角文字は使用出来ません。"
            MessageBox.Show(strMSG, "確認", _
                 MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If

        intRet = fncCheck_品番Table(intMRow, strHINBAN)

        ' A result of 1 from fncCheck_品番Table leads to the department and size pattern already in
        ' the row being checked again. Any value that no longer passes is reset to 0 in the data,
        ' though the cell text is left as it is.
        If intRet = 1 Then
            '部門、サイズを再設定する
            If 0 <> fncCell_ITEM(intMRow, gudtMeisai(intMRow + 1).intBUMON) Then
                gudtMeisai(intMRow + 1).intBUMON = 0
            Else
                ' With the name column shown, a valid department is locked, and the next focus
                ' then moves to the name cell.
                If gblnNameEnable Then
                    mrsMEISAI(intMRow, "BUMON").Enabled = False
                End If
            End If

            If 0 <> fncCell_SIZE(intMRow, gudtMeisai(intMRow + 1).intSIZEPAT) Then
                gudtMeisai(intMRow + 1).intSIZEPAT = 0
            End If

            If (mrsMEISAI(intMRow, "BUMON").Enabled = False) Then
                mstrNextFocus = "BUMON_NM"
            Else
                mstrNextFocus = ""
            End If

        Else
            ' When the part-number lookup does not give 1, the department cell is unlocked again
            ' so it can be entered by hand.
            If (mrsMEISAI(intMRow, "BUMON").Enabled = False) Then
                mrsMEISAI(intMRow, "BUMON").Enabled = True
            End If
        End If

    End Function


    Private Function fncCell_ITEM(ByVal intMRow As Integer, ByVal intBUMON As Integer) As Integer
        Dim strMSG As String = ""
        Dim intSIRTAXKUBN As Integer

        fncCell_ITEM = -1

        ' The department object is queried with a one-element array holding the company and code;
        ' fnc部門_get fills in the rest of element 0 when the department is found.
        gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
        With gobjBumon.mudtBUMON(0)
            .mintKAISYA = gintIni会社
            .mintCD = intBUMON
        End With

        If gobjBumon.fnc部門_get() Then
            ' The consignment checkbox must agree with the department's IKUBN flag: a checked box
            ' with flag 0, or an unchecked box with flag 1, refuses the department.
            If chkItaku.Checked = True AndAlso gobjBumon.mudtBUMON(0).mintIKUBN = 0 Then
                strMSG = "委託商品ではありません。 登録出来ません。"
            ElseIf chkItaku.Checked = False AndAlso gobjBumon.mudtBUMON(0).mintIKUBN = 1 Then
                strMSG = "委託商品です。 登録出来ません。"
            Else
                gudtMeisai(intMRow + 1).intBUMON = intBUMON
                fncCell_ITEM = 0
                If gblnNameEnable Then
                    gudtMeisai(intMRow + 1).strNAME = gobjBumon.mudtBUMON(0).mstrNM
                End If
                '上部税区分がない 0-返品/1-売上
                If lblSOUGAKU.Text.Trim <> "" And Not gobjBumon.mudtBUMON(0).mintSIRTAX = 2 Then
                    intSIRTAXKUBN = 1 'しない
                Else
                    intSIRTAXKUBN = gobjBumon.mudtBUMON(0).mintSIRTAX
                End If

                With gudtMeisai(intMRow + 1)
                    .intSIRTAX = intSIRTAXKUBN
                    .intTAXKUBN = intSIRTAXKUBN 'ﾍｯﾀﾞｰ値設定
                    ' The tax kind decides which price is the source. Kind 0 derives the
                    ' tax-inclusive prices from the stored tax-exclusive ones, kind 1 does the
                    ' reverse, and kind 2 copies the inclusive values over unchanged.
                    Select Case .intSIRTAX
                        Case 0
                            .decDKINS = fncGet税込額(.decDKIN, gint端数処理, intBUMON)
                            .decUKINS = fncGet税込額(.decUKIN, gint端数処理, intBUMON)
                        Case 1
                            .decDKIN = fncGet税抜額(.decDKINS, gint端数処理, intBUMON)
                            .decUKIN = fncGet税抜額(.decUKINS, gint端数処理, intBUMON)
                        Case 2
                            .decDKIN = .decDKINS
                            .decUKIN = .decUKINS
                        Case Else
                            strMSG = "税区分データが不正です。  SIRTAX = " & .intSIRTAX.ToString
                    End Select
                End With
            End If
        Else
            strMSG = gstrMsg部門未登録
        End If

        ' Every failure path, including an unknown tax kind after the department was already
        ' stored, ends here with -1 and focus sent back to the department cell.
        If strMSG <> "" Then
            If Not mblnChk_Cancel Then
                MessageBox.Show(strMSG, "確認", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            fncCell_ITEM = -1
            mrsMEISAI.ActiveCellKey = "BUMON"
        End If

    End Function

    Private Function fncCell_SIZE(ByVal intMRow As Integer, ByVal intSIZEPAT As Integer) As Integer
        Dim drwSIZE As DataRow
        Dim i As Integer
        Dim intCol As Integer
        Dim objItem(0) As Object

        ' The argument is a sheet row and is turned into a data slot here. The sheet row is
        ' therefore intMRow - 1 everywhere below.
        intMRow += 1

        If gdtbSIZE Is Nothing Then
            fncCell_SIZE = -1
            Exit Function
        End If

        mstrNextFocus = ""
        ' The pattern is found by primary key, with C_OFSET_PATERN added to the pattern number; an
        ' unknown pattern returns -1 and changes nothing.
        objItem(0) = intSIZEPAT + C_OFSET_PATERN
        drwSIZE = gdtbSIZE.Rows.Find(objItem)

        If Not drwSIZE Is Nothing Then
            '存在すればソースデータ設定
            For i = 1 To C_MAX_SUB
                ' gudtMeisaiSub is indexed (size, data row); the size's quantity is sheet column
                ' size + 3.
                intCol = i + 3

                ' Each size reads its number from column VALUE1_i and its name from column NM_i of
                ' the pattern row.
                gudtMeisaiSub(i, intMRow).intSIZENO = CInt(drwSIZE("VALUE1_" & i.ToString))
                gudtMeisaiSub(i, intMRow).strSIZE_NM = drwSIZE("NM_" & i.ToString).ToString
                ' A size with a name becomes enterable, and the first such size becomes the next
                ' focus. For example, if size 1 has no name and size 2 has one, the next focus is
                ' "SIZE02_KOSU". A size without a name has its quantity reset to 0 and its cell
                ' locked.
                If "" <> Trim(gudtMeisaiSub(i, intMRow).strSIZE_NM) Then      '空ではないとき入力OK
                    mrsMEISAI(intMRow - 1, intCol, 1).CanActivate = True
                    If mstrNextFocus = "" Then
                        mstrNextFocus = "SIZE" & i.ToString("00") & "_KOSU"
                    End If
                Else
                    gudtMeisaiSub(i, intMRow).decKOSU = 0
                    mrsMEISAI(intMRow - 1, intCol, 1).Value = 0
                    mrsMEISAI(intMRow - 1, intCol, 1).CanActivate = False
                End If
                ' Sub-row 0 of the size column shows the size name, while sub-row 1 holds the
                ' quantity.
                mrsMEISAI(intMRow - 1, intCol, 0).Value = gudtMeisaiSub(i, intMRow).strSIZE_NM
            Next
            ' A pattern with no named size sends focus straight to the price cell UKIN.
            If "" = mstrNextFocus Then
                mstrNextFocus = "UKIN"
            End If
            fncCell_SIZE = 0
        Else
            fncCell_SIZE = -1
            Exit Function
        End If

    End Function


    Private Sub subCell_DKIN(ByVal intMRow As Integer, ByVal decDKINN As Decimal)
        Dim strMSG As String '検索後 該当無し時 メッセージ
        intMRow += 1
        ' The row's tax kind decides what the typed value means. Kind 0 takes it as tax-exclusive
        ' and derives the inclusive price, kind 1 takes it as tax-inclusive and derives the
        ' exclusive price, and kind 2 stores it as both.
        Select Case gudtMeisai(intMRow).intTAXKUBN
            Case 0
                If gudtMeisai(intMRow).decDKIN <> decDKINN Then
                    With gudtMeisai(intMRow)
                        .decDKIN = decDKINN
                        .decDKINS = fncGet税込額(.decDKIN, gint端数処理, .intBUMON)
                    End With
                End If
            Case 1
                If gudtMeisai(intMRow).decDKINS <> decDKINN Then
                    With gudtMeisai(intMRow)
                        .decDKINS = decDKINN
                        .decDKIN = fncGet税抜額(.decDKINS, gint端数処理, .intBUMON)
                    End With
                End If
            Case 2
                If gudtMeisai(intMRow).decDKINS <> decDKINN Then
                    With gudtMeisai(intMRow)
                        .decDKINS = decDKINN
                        .decDKIN = decDKINN
                    End With
                End If
            Case Else
                strMSG = "税区分データが不正です。  TAXKUBN = " & gudtMeisai(intMRow).intTAXKUBN.ToString
                MessageBox.Show(strMSG, "確認", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select
    End Sub

    Private Sub subCell_UKIN(ByVal intMRow As Integer, ByVal decUKINN As Decimal)
        Dim strMSG As String '検索後 該当無し時 メッセージ
        Dim decrate As Decimal

        ' txt掛率 holds a percentage, so 60 gives a rate of 0.6.
        decrate = CDec(txt掛率.Text) / 100
        intMRow += 1
        Select Case gudtMeisai(intMRow).intTAXKUBN
            ' In kinds 0 and 1 the typed price is taken as tax-exclusive, and the recalculation
            ' runs only when the value has changed.
            Case 0, 1
                If gudtMeisai(intMRow).decUKIN <> decUKINN Then
                    gudtMeisai(intMRow).decUKIN = decUKINN
                    ' The tax-inclusive price is derived again from the new price, so the pair
                    ' stays consistent.
                    gudtMeisai(intMRow).decUKINS = fncGet税込額(gudtMeisai(intMRow).decUKIN, gint端数処理, gudtMeisai(intMRow).intBUMON)
                End If
                ' In kind 0 the first price is re-derived from the rate on every call, even when
                ' the price did not change. For example, 1000 × 0.6 gives 600.
                If gudtMeisai(intMRow).intTAXKUBN = 0 Then
                    gudtMeisai(intMRow).decDKIN = gudtMeisai(intMRow).decUKIN * decrate
                End If

            ' In kind 2 the typed price is used as both of its own prices, and the rated price
            ' goes into both of the other two fields. For example, an input of 1000 with a rate of
            ' 0.6 sets both to 600.
            Case 2
                gudtMeisai(intMRow).decUKINS = decUKINN
                gudtMeisai(intMRow).decUKIN = decUKINN
                gudtMeisai(intMRow).decDKINS = decUKINN * decrate
                gudtMeisai(intMRow).decDKIN = decUKINN * decrate

            Case Else
                strMSG = "税区分データが不正です。  TAXKUBN = " & gudtMeisai(intMRow).intTAXKUBN.ToString
                MessageBox.Show(strMSG, "確認", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select
    End Sub

#End Region

#End Region

#End Region

#Region "FormDesigner生成 フォーム部品"

#End Region

End Class
