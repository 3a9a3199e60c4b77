' Moves order detail data between three shapes on the order-entry form: the flat size-level
' records in gobjHACY.mudtM, the per-row array gudtMeisai with its per-size companion
' gudtMeisaiSub, and the mrsMEISAI grid. Loading runs fncToMeisaiFromObjHacy to group the records
' into rows and then subDisp_MrsGrid to paint them. Edits flow back through subCell_UKINS and
' subDisp_MeisaiArray, and subTotal_Mrs recomputes the footer totals and the resulting rate.
' Saving runs fncMake発注Data, which fills the header key and calls fncToObjHacyFromMeisai to
' flatten rows back into records, assigning row numbers and JAN codes. Array rows are 1-based
' while grid rows are 0-based, so grid row r maps to gudtMeisai(r + 1), and the grid's last row is
' a blank entry row that the loops skip.
Imports YA0209.modYA0209
Imports YA0209.modMyTool
Imports YA0209.modYA0209MF_Get
Imports GrapeCity.Win.BaseGrid
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.MultiRow

Partial Public Class frmYA0209
    Inherits System.Windows.Forms.Form

    ''' <summary>卸額の変更を明細配列へ反映</summary>
    Private Sub subCell_UKINS(ByVal intMRow As Integer, ByVal decUKINN As Decimal)
        ' Reprices one row after its tax-included price changes; intMRow is the 0-based grid row,
        ' so the data lives at gudtMeisai(intMRow + 1).
        Dim decR掛率 As Decimal
        ' The rate field holds a percentage, so "60" becomes 0.6; CDec raises an error if the text
        ' is not numeric.
        decR掛率 = CDec(Me.txt掛率.Text) / 100
        Dim strMsg As String
        ' Tax category 0 is tax-exclusive, 1 is tax-included and 2 is non-taxable, matching the
        ' display code below.
        Select Case gudtMeisai(intMRow + 1).intTAXKUBN
            Case 0, 1
                ' UKIN is derived again only when the price really changed, so an unchanged price
                ' keeps its stored tax-exclusive amount.
                If gudtMeisai(intMRow + 1).decUKINS <> decUKINN Then
                    gudtMeisai(intMRow + 1).decUKINS = decUKINN
                    ' The tax-exclusive amount is derived again from the new price, so the pair
                    ' stays consistent.
                    gudtMeisai(intMRow + 1).decUKIN = fncGet税抜額(gudtMeisai(intMRow + 1).decUKINS, gint端数処理, gudtMeisai(intMRow + 1).intBUMON)
                End If
                ' Only tax-included rows get DKINS refreshed here: with UKINS 1000 and rate 0.6,
                ' DKINS becomes 600. For category 0, DKINS is left as it was.
                If gudtMeisai(intMRow + 1).intTAXKUBN = 1 Then
                    gudtMeisai(intMRow + 1).decDKINS = gudtMeisai(intMRow + 1).decUKINS * decR掛率
                End If
            ' Non-taxable rows have no tax split, so each price pair takes one value: price 1000
            ' at rate 0.6 gives UKINS = UKIN = 1000 and DKINS = DKIN = 600.
            Case 2
                gudtMeisai(intMRow + 1).decUKINS = decUKINN
                gudtMeisai(intMRow + 1).decUKIN = decUKINN
                gudtMeisai(intMRow + 1).decDKINS = decUKINN * decR掛率
                gudtMeisai(intMRow + 1).decDKIN = decUKINN * decR掛率
            ' An unknown category leaves the row untouched and only shows a warning.
            Case Else
                strMsg = "税区分データが不正です。" & _
                         "  TAXKUBN = " & gudtMeisai(intMRow + 1).intTAXKUBN.ToString
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
        End Select
    End Sub

    ''' <summary>明細配列の１行をグリッドへ表示</summary>
    Private Sub subDisp_MeisaiArray(ByVal intMRow As Integer)
        ' Copies one array row into its grid row after that single row changes, whereas
        ' subDisp_MrsGrid repaints every row.
        Dim strColor As String

        mrsMEISAI.Item(intMRow, "HINBAN").Value = gudtMeisai(intMRow + 1).strHINBAN
        mrsMEISAI.Item(intMRow, "BUMON").Value = gudtMeisai(intMRow + 1).intBUMON
        ' With gblnNameEnable the row's own name is shown; otherwise the department name is looked
        ' up in gdtbBUMON.
        If gblnNameEnable Then
            mrsMEISAI.Item(intMRow, "BUMON_NM").Value = gudtMeisai(intMRow + 1).strNAME
        Else
            ' A zero department leaves the name cell as it was instead of looking up code 0.
            If gudtMeisai(intMRow + 1).intBUMON > 0 Then
                mrsMEISAI.Item(intMRow, "BUMON_NM").Value = fncGetNM_MyTable(gdtbBUMON, gudtMeisai(intMRow + 1).intBUMON)
            End If
        End If
        If gblnColorNameType Then
            '' カラー名称は明細の名称を表示
            mrsMEISAI.Item(intMRow, "COLOR").Value = gudtMeisai(intMRow + 1).strCOLONAME
        Else
            '' カラーテーブルから色名称を取得
            strColor = fncGetNM_MyTable(gdtbColor, gudtMeisai(intMRow + 1).intCOLONO) 'カラー取得
            ' A failed lookup (C_NM_NG) is shown as a blank name rather than as the failure
            ' marker.
            If C_NM_NG = strColor Then strColor = " "
            ' The code is right-aligned in four characters, so colour 12 shows as "  12: "
            ' followed by the name.
            mrsMEISAI.Item(intMRow, "COLOR").Value = gudtMeisai(intMRow + 1).intCOLONO.ToString.PadLeft(4) & ": " & strColor
            ' The looked-up name is stored back on the row, so fncToObjHacyFromMeisai later writes
            ' it out as strCOLONAME.
            gudtMeisai(intMRow + 1).strCOLONAME = strColor
        End If
        mrsMEISAI.Item(intMRow, "SIZE").Value = gudtMeisai(intMRow + 1).intSIZEPAT

        mrsMEISAI.Item(intMRow, "KOSU").Value = gudtMeisai(intMRow + 1).decKOSU
        ' The unit cost and its extension use DKIN for tax-exclusive rows and DKINS otherwise; for
        ' example, DKINS 600 with 3 pieces gives a DKEI of 1800.
        If gudtMeisai(intMRow + 1).intTAXKUBN = 0 Then  '税抜＝０
            mrsMEISAI.Item(intMRow, "DKIN").Value = gudtMeisai(intMRow + 1).decDKIN
            mrsMEISAI.Item(intMRow, "DKEI").Value = gudtMeisai(intMRow + 1).decDKIN * gudtMeisai(intMRow + 1).decKOSU
        Else  ''税込＝１（非課税２）金額はＳ
            mrsMEISAI.Item(intMRow, "DKIN").Value = gudtMeisai(intMRow + 1).decDKINS
            mrsMEISAI.Item(intMRow, "DKEI").Value = gudtMeisai(intMRow + 1).decDKINS * gudtMeisai(intMRow + 1).decKOSU
        End If
        mrsMEISAI.Item(intMRow, "UKIN").Value = gudtMeisai(intMRow + 1).decUKIN
        mrsMEISAI.Item(intMRow, "UKINS").Value = gudtMeisai(intMRow + 1).decUKINS
        mrsMEISAI.Item(intMRow, "KISETU").Value = gudtMeisai(intMRow + 1).intKISETU
        mrsMEISAI.Item(intMRow, "TAG").Value = gudtMeisai(intMRow + 1).intLABELNO

    End Sub

    ''' <summary>明細配列をグリッドへ表示</summary>
    Private Sub subDisp_MrsGrid(ByVal udtkey As clsHACY.ClsHACY.Data_Key, ByVal intReadMax As Integer)
        ' Paints array rows 1..intReadMax into the grid, after fncToMeisaiFromObjHacy has filled
        ' the array.
        Dim i, iRow, intMrsRow, j As Integer
        Dim strColor As String = ""
        Dim decKosu合計 As Decimal

        ''前処理
        mrsMEISAI.MaxMRows = intReadMax + 1
        ' The grid is sized one row beyond the data to keep a blank entry row, which gets the "*"
        ' row header at the end.
        For intMrsRow = 1 To intReadMax
            iRow = intMrsRow - 1
            ' intLine is renumbered to the array index so it matches the row's position.
            With gudtMeisai(intMrsRow)
                .intLine = intMrsRow
                mrsMEISAI.Item(iRow, "HINBAN").Value = .strHINBAN
                mrsMEISAI.Item(iRow, "BUMON").Value = .intBUMON
                ''部門名表示
                If gblnNameEnable Then
                    mrsMEISAI.Item(iRow, "BUMON_NM").Value = .strNAME
                Else
                    mrsMEISAI.Item(iRow, "BUMON_NM").Value = fncGetNM_MyTable(gdtbBUMON, .intBUMON)
                End If
                If gblnColorNameType Then
                    '' カラー名称は明細の名称を表示
                    mrsMEISAI.Item(iRow, "COLOR").Value = .strCOLONAME
                Else
                    '' カラーテーブルから色名称を取得
                    strColor = fncGetNM_MyTable(gdtbColor, .intCOLONO) 'カラー取得
                    If C_NM_NG = strColor Then strColor = " "
                    mrsMEISAI.Item(iRow, "COLOR").Value = .intCOLONO.ToString.PadLeft(4) & ": " & strColor
                End If
                mrsMEISAI.Item(iRow, "SIZE").Value = .intSIZEPAT

                mrsMEISAI.Item(iRow, "UKINS").Value = .decUKINS  '卸額（税込）
                mrsMEISAI.Item(iRow, "UKIN").Value = .decUKIN    '卸額（税抜）

                ' fncCell_SIZE is called with the row's size pattern before the quantity cells are
                ' filled.
                fncCell_SIZE(iRow, .intSIZEPAT)
                decKosu合計 = 0
                ' Size position k, stored at gudtMeisaiSub(k, row), maps to grid column intMPOS +
                ' 3. Only columns 4 to 13 are written, so positions 1 to 10 are shown and any
                ' others are ignored.
                For j = 1 To C_MAX_SUB
                    '小計の明細セット
                    i = gudtMeisaiSub(j, intMrsRow).intMPOS + 3
                    If 4 <= i And i <= 13 Then
                        mrsMEISAI.Item(iRow, i, 1).Value = gudtMeisaiSub(j, intMrsRow).decKOSU
                        decKosu合計 = decKosu合計 + gudtMeisaiSub(j, intMrsRow).decKOSU
                        ' A size cell with a nonzero SIENDDATE is locked and shaded salmon; cells
                        ' where it is zero stay editable.
                        If 0 = gudtMeisaiSub(j, intMrsRow).intSIENDDATE Then
                            mrsMEISAI.Item(iRow, i, 1).CanActivate = True
                        Else
                            mrsMEISAI.Item(iRow, i, 1).CanActivate = False
                            mrsMEISAI.Item(iRow, i, 1).BackColor = System.Drawing.Color.Salmon
                        End If
                    End If
                Next j
                ' The row quantity is replaced by the sum of its shown size cells. It must be set
                ' before the DKEI extension below uses it.
                .decKOSU = decKosu合計

                If .intTAXKUBN = 0 Then  '税抜＝０
                    mrsMEISAI.Item(iRow, "DKIN").Value = .decDKIN
                    mrsMEISAI.Item(iRow, "DKEI").Value = .decDKIN * .decKOSU
                Else  ''税込＝１（非課税２）金額はＳ
                    mrsMEISAI.Item(iRow, "DKIN").Value = .decDKINS
                    mrsMEISAI.Item(iRow, "DKEI").Value = .decDKINS * .decKOSU
                End If
                mrsMEISAI.Item(iRow, "KOSU").Value = .decKOSU
                mrsMEISAI.Item(iRow, "KISETU").Value = .intKISETU
                mrsMEISAI.Item(iRow, "TAG").Value = .intLABELNO
                ' After the loop, gintLastMGYO holds the MGYO of the last loaded row;
                ' fncToObjHacyFromMeisai numbers new rows upward from it.
                gintLastMGYO = .intMGYO

            End With
            ' When names come from the data (gblnNameEnable), each loaded row is passed to
            ' EnableMRow with False.
            If gblnNameEnable Then
                Call EnableMRow(iRow, False)
            End If
        Next
        mrsMEISAI.RowHeaders.Item(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"
        mstrNextFocus = ""

    End Sub

    ''' <summary>明細の合計と入力後掛率を表示</summary>
    Private Sub subTotal_Mrs()
        ' Sums quantity, cost and wholesale amounts over live rows, then shows the
        ' cost-to-wholesale rate.
        Dim decKosu As Decimal = 0
        Dim decDKin As Decimal = 0
        Dim decUKin As Decimal = 0
        Dim iRow As Integer
        Dim intMgyou As Integer
        ' The last grid row is the blank entry row, so the loop stops at MaxMRows - 2.
        For iRow = 0 To mrsMEISAI.MaxMRows - 2
            intMgyou = iRow + 1
            With gudtMeisai(intMgyou)
                ' Rows flagged as deleted are left out of every total.
                If .intchkDelete = 0 Then
                    decKosu += .decKOSU
                    ' Unit prices come from the grid cells while quantities come from the array,
                    ' so both must be current before this runs.
                    decDKin += CDec(mrsMEISAI.Item(iRow, "DKIN").Value) * .decKOSU
                    ' Wholesale uses UKIN for tax-exclusive rows and UKINS otherwise, the same
                    ' split used for the displayed cost.
                    If .intTAXKUBN = 0 Then  ''税抜
                        decUKin += CDec(mrsMEISAI.Item(iRow, "UKIN").Value) * .decKOSU
                    Else    ''税込,非課税
                        decUKin += CDec(mrsMEISAI.Item(iRow, "UKINS").Value) * .decKOSU
                    End If
                End If
            End With
        Next iRow

        With Me
            .lblTkosu.Text = Format(decKosu, "##,###,###,##0")
            .lblTDkei.Text = Format(decDKin, "##,###,###,##0")
            .lblTUkei.Text = Format(decUKin, "##,###,###,##0")
        End With

        '掛率
        If decUKin <> 0 Then
            ' Runs only when the wholesale total is nonzero, which avoids dividing by zero and
            ' leaves the previous rate on screen. For example, cost 6000 over wholesale 10000
            ' shows "60.00".
            Me.txt入力後掛率.Text = ((decDKin * 100) / decUKin).ToString("00.00")
        End If

    End Sub

    ''' <summary>
    ''' 発注データ(明細部)から明細配列へ変換
    ''' </summary>
    ''' <returns> 明細行数(-1＝不正データ）</returns>
    Private Function fncToMeisaiFromObjHacy(ByVal udtkey As clsHACY.ClsHACY.Data_Key, ByVal intReadMax As Integer) As Integer
        ' Groups the flat records into array rows: consecutive records with the same intMGYO share
        ' one row, so the records must arrive ordered by MGYO. Returns the row count, or -1 when a
        ' size position falls outside 1..C_MAX_SUB.
        Dim intM_Max, i, j, intLastMgyo As Integer

        ' Starting at -1 makes the first record open a new row.
        intLastMgyo = -1
        For j = 1 To intReadMax
            With gobjHACY
                ' Records carry the pattern offset by C_OFSET_PATERN. The offset is removed in
                ' place here and added back in fncToObjHacyFromMeisai, so running this twice on
                ' the same load would subtract it twice.
                .mudtM(j).intSIZEPAT = .mudtM(j).intSIZEPAT - C_OFSET_PATERN
                If .mudtM(j).intMGYO <> intLastMgyo Then
                    intM_Max += 1

                    ' When the row index reaches the array length, ReDim Preserve raises the upper
                    ' bound by five; for example, length 10 with index 10 gives an upper bound of
                    ' 15.
                    If gudtMeisai.Length <= intM_Max Then
                        ReDim Preserve gudtMeisai(gudtMeisai.Length + 5)
                        ReDim Preserve gudtMeisaiSub(C_MAX_SUB, gudtMeisai.Length + 5)
                    End If

                    ''配列コピー
                    Array.ConstrainedCopy(.mudtM, j, gudtMeisai, intM_Max, 1)

                    ''品番マスタから 初期値セット
                    With gobjHinban
                        .mintKAISYA = gintIni会社
                        .mintMAKER = gudtMeisai(intM_Max).intMAKER
                        .mstrHINBAN = gudtMeisai(intM_Max).strHINBAN
                    End With
                    ' When the product master finds the product, the row takes its name, list
                    ' price and label, with flag 1. Otherwise these are cleared and flag 2 marks
                    ' an unknown product.
                    If gobjHinban.Fnc品番_Get() Then
                        gudtMeisai(intM_Max).strNAME = gobjHinban.mudtHINBAN(0).mstrHINBAN_Nm
                        gudtMeisai(intM_Max).decTEIKA = gobjHinban.mudtHINBAN(0).mdecTEIKA
                        gudtMeisai(intM_Max).intLABELNO = gobjHinban.mudtHINBAN(0).mintLABELNO
                        gudtMeisai(intM_Max).intHINBAN_Flag = 1
                    Else
                        gudtMeisai(intM_Max).strNAME = ""
                        gudtMeisai(intM_Max).decTEIKA = 0
                        gudtMeisai(intM_Max).intLABELNO = 0
                        gudtMeisai(intM_Max).intHINBAN_Flag = 2
                    End If
                    ' Remembering this MGYO lets the following records of the same row go straight
                    ' to the size step.
                    intLastMgyo = .mudtM(j).intMGYO

                End If

                '小計の明細セット
                i = .mudtM(j).intMPOS
                ' Each record fills the size slot at its own position in the current row. A bad
                ' position returns -1 at once, leaving the rows copied so far in the arrays.
                If 0 < i And i <= C_MAX_SUB Then
                    With gudtMeisaiSub(i, intM_Max)
                        .lngJAN = gobjHACY.mudtM(j).lngJAN
                        .intGYO = gobjHACY.mudtM(j).intGYO
                        .intSIZENO = gobjHACY.mudtM(j).intSIZENO
                        .intCOLONO = gobjHACY.mudtM(j).intCOLONO
                        .decKOSU = gobjHACY.mudtM(j).decKOSU
                        .intSIENDDATE = gobjHACY.mudtM(j).intSIENDDATE
                        .intSIDATE = gobjHACY.mudtM(j).intSIDATE
                        .decSIKOSU = gobjHACY.mudtM(j).decSIKOSU
                        .intSIDENP = gobjHACY.mudtM(j).intSIDENP
                        .strSIZE_NM = gobjHACY.mudtM(j).strSIZENAME
                        .intMPOS = i
                    End With
                Else
                    ''不正POSデータ
                    Return -1
                End If
            End With
        Next j

        ' With zero records to read, the count stays 0.
        Return intM_Max
    End Function

    ''' <summary>
    ''' 画面の入力内容から発注データ(ヘッダー・明細部)を作成
    ''' </summary>
    Private Function fncMake発注Data(ByVal enmMode As 処理Mode) As Integer
        ' Builds the header key from the form and then the detail records. The result is whatever
        ' fncToObjHacyFromMeisai returns, which is always 0.
        Dim intTOTAL_CNT As Integer = 0

        With gobjHACY
            .mudtKey.intTENPO = fncCheck_CInt(Me.txtTenpo.Text)
            .mudtKey.intS_DATE = fncCheck_CInt(Me.txtSDate.Text)

            ' The order type is the combo index plus one, so the first entry is 1 and no selection
            ' gives 0.
            .mudtKey.intKUBN = cboKUBUN.SelectedIndex + 1
            .mudtKey.intSIIRE = fncCheck_CInt(Me.txtSiire.Text)
            .mudtKey.intDENP = fncCheck_CInt(Me.txtDenp.Text)

            ' The remark is kept on the first array row; fncToObjHacyFromMeisai also writes the
            ' form's remark to the first record's strMEMO1.
            gudtMeisai(1).strMEMO1 = Me.txtBiko.Text.TrimEnd()
            ''FROM発注データ(明細部)TO実テーブル
            intTOTAL_CNT = fncToObjHacyFromMeisai()

        End With

        Return intTOTAL_CNT

    End Function

    ''' <summary>
    ''' 明細配列から発注データ(明細部)を作成
    ''' </summary>
    Private Function fncToObjHacyFromMeisai() As Integer
        ' Rebuilds gobjHACY.mudtM from the array: one record for each non-empty size cell of every
        ' entry row, numbered from 1 with slot 0 unused.
        Dim blnHINBAN_Flag1 As Boolean
        Dim intMeisaiMax As Integer = 0
        Dim i, j, k, WideLen As Integer
        Dim strWide As String = ""
        ''半角用桁数
        WideLen = 10
        ''発注明細データクリア
        ReDim gobjHACY.mudtM(0)

        ' Grid rows 0..MaxMRows-2 map to array rows 1..MaxMRows-1, so the blank entry row is
        ' skipped.
        For j = 0 To mrsMEISAI.MaxMRows - 2
            i = j + 1
            With gudtMeisai(i)
                ' A row with no MGYO is new and takes the next number after gintLastMGYO. For
                ' example, if the last loaded row was 7, new rows get 8, then 9.
                If .intMGYO = 0 Then
                    gintLastMGYO = gintLastMGYO + 1
                    .intMGYO = gintLastMGYO
                End If
                ' Reset for each row, so only the first emitted record of a row can carry the
                ' product flag.
                blnHINBAN_Flag1 = False
                For k = 1 To C_MAX_SUB
                    With gudtMeisaiSub(k, i)
                        ' A cell is skipped only when it has no quantity and no stored GYO, so a
                        ' saved cell whose quantity was cleared still produces a record.
                        If .decKOSU = 0 And .intGYO = 0 Then
                        Else
                            intMeisaiMax += 1
                            ReDim Preserve gobjHACY.mudtM(intMeisaiMax)
                            With gobjHACY.mudtM(intMeisaiMax)
                                .intLine = intMeisaiMax
                                .intGYO = gudtMeisaiSub(k, i).intGYO
                                .intNDATE = fncCheck_CInt(Me.txtNDate.Text)
                                .lngTANTO = fncCheck_CInt(Me.txtTanto.Text)

                                .intITAK = IIf(chkItaku.Checked = True, 1, 0)
                                .intMAKER = fncCheck_CInt(Me.txtBland.Text)
                                .intBUMON = gudtMeisai(i).intBUMON
                                .intTOKUBAI = gudtMeisai(i).intTOKUBAI
                                .intTAXKUBN = gudtMeisai(i).intTAXKUBN
                                .decKOSU = gudtMeisaiSub(k, i).decKOSU
                                .intIRISUU = gudtMeisai(i).intIRISUU
                                .decUKIN = gudtMeisai(i).decUKIN
                                .decUKINS = gudtMeisai(i).decUKINS
                                .decDKIN = gudtMeisai(i).decDKIN
                                .decDKINS = gudtMeisai(i).decDKINS
                                .intSIDATE = gudtMeisaiSub(k, i).intSIDATE
                                .decSIKOSU = gudtMeisaiSub(k, i).decSIKOSU
                                .intSIDENP = gudtMeisaiSub(k, i).intSIDENP

                                .intSENDDATE = gudtMeisai(i).intSENDDATE
                                If intMeisaiMax = 1 Then
                                    .strMEMO1 = Me.txtBiko.Text
                                End If
                                .intSENDDATE = gudtMeisaiSub(k, i).intSIENDDATE

                                .intNDATE1 = gudtMeisai(i).intNDATE1

                                .strHINBAN = gudtMeisai(i).strHINBAN
                                .intCOLONO = gudtMeisaiSub(k, i).intCOLONO
                                .intCOLONO = gudtMeisai(i).intCOLONO
                                .intSIZENO = gudtMeisaiSub(k, i).intSIZENO
                                .intKISETU = gudtMeisai(i).intKISETU
                                .intKIKAKCD1 = gudtMeisai(i).intKIKAKCD1
                                .intKIKAKCD2 = gudtMeisai(i).intKIKAKCD2
                                .intKIKAKCD3 = gudtMeisai(i).intKIKAKCD3
                                .intKIKAKCD4 = gudtMeisai(i).intKIKAKCD4
                                .intKIKAKCD5 = gudtMeisai(i).intKIKAKCD5
                                .intKIKAKCD6 = gudtMeisai(i).intKIKAKCD6
                                ''品区分１・品区分２
                                .intHINKUBN1 = gudtMeisai(i).intHINKUBN1
                                .intHINKUBN2 = gudtMeisai(i).intHINKUBN2

                                ' CInt rounds halves to even, so a cost of 1234.5 gives 1234.
                                .intGENKA = CInt(gudtMeisai(i).decDKIN)
                                .intPRES = 0 ''更新なし

                                .intMGYO = gudtMeisai(i).intMGYO
                                .intLABELNO = gudtMeisai(i).intLABELNO
                                .strCOLONAME = fncTrimByteSize(gudtMeisai(i).strCOLONAME, WideLen)
                                .strSIZENAME = fncTrimByteSize(gudtMeisaiSub(k, i).strSIZE_NM, WideLen)
                                .intMPOS = k
                                ' Adds back the offset that was removed when loading.
                                .intSIZEPAT = gudtMeisai(i).intSIZEPAT + C_OFSET_PATERN
                                .intchkDelete = gudtMeisai(i).intchkDelete

                                ' Without gblnNameEnable, the name is built from the department
                                ' name, padded with ten spaces and cut to 10 by fncTrimByteSize,
                                ' followed by the brand name cut to 10.
                                If gblnNameEnable Then
                                    .strNAME = gudtMeisai(i).strNAME
                                Else
                                    strWide = fncGetNM_MyTable(gdtbBUMON, .intBUMON) & "          "
                                    strWide = fncTrimByteSize(strWide, 10)
                                    .strNAME = strWide _
                                             & fncTrimByteSize(lblBlandNM.Text, 10)
                                End If
                                .intHINKUBN1 = 0
                                .intHINKUBN2 = 0
                                ' The list price written is the row's tax-included wholesale
                                ' price, not the master price.
                                .decTEIKA = gudtMeisai(i).decUKINS
                                ' Later records of a row get flag 0. The first gets the row's
                                ' flag, forced to 1 when an earlier live row has the same product
                                ' code, such as a second colour of a product already entered.
                                If Not blnHINBAN_Flag1 AndAlso 0 < gudtMeisai(i).intHINBAN_Flag Then
                                    .intHINBAN_Flag = gudtMeisai(i).intHINBAN_Flag     '0=無,1=有,2=品番エラー
                                    blnHINBAN_Flag1 = True
                                    '↑同じ品番で色違いのデータが入力された時のための制御
                                    If -1 <> fncCheckSameHINBAN2(.strHINBAN, i) Then
                                        .intHINBAN_Flag = 1
                                    End If
                                Else
                                    .intHINBAN_Flag = 0
                                End If

                                .intJAN_Flag = 0     '0=無,1=既存JAN再利用,2=新規
                                ' With tags enabled, a cell without a JAN first reuses one from an
                                ' earlier record of this batch (flag 1). Failing that, it takes
                                ' one found by fncGetSameDataJAN for the shop, and only then a new
                                ' code (flag 2).
                                If gblnTagEnable Then
                                    .lngJAN = gudtMeisaiSub(k, i).lngJAN
                                    If .lngJAN = 0 Then
                                        ' The search compares colour name, size name and prices,
                                        ' so those fields must already be set on this record
                                        ' above.
                                        .lngJAN = fncGetJanCheckSameDataHACY(intMeisaiMax)   '前に入力した行で、同じJANになる物が無いかのチェック
                                        If .lngJAN < 1 Then
                                            .lngJAN = fncGetSameDataJAN(gobjHACY.mudtM(intMeisaiMax), fncCheck_CInt(Me.txtTenpo.Text))
                                            If .lngJAN < 1 Then
                                                .lngJAN = fncGetNewJAN()
                                                .intJAN_Flag = 2
                                            End If
                                        Else
                                            .intJAN_Flag = 1
                                        End If
                                    End If
                                    ' Flag 0 here means the JAN is an existing one or came from
                                    ' fncGetSameDataJAN, and fncGetJAN_Flag decides its flag.
                                    If .intJAN_Flag = 0 Then
                                        .intJAN_Flag = fncGetJAN_Flag(gobjHACY.mudtKey.intTENPO, .lngJAN)
                                    End If
                                End If
                                ' Tag quantity defaults to zero and equals the cell quantity only
                                ' when tags are enabled.
                                .intTAG_Flag = 0
                                .decTAGKOSU = 0
                                If gblnTagEnable Then
                                    .strHINKUBNNM = fncTrimByteSize(lblBlandNM.Text, 20)
                                    .strKISETUNM = fncGetNM_MyTable(gdtb季節, .intKISETU)
                                    .strBumonNm = fncGetNM_MyTable(gdtbBUMON, .intBUMON)

                                    .decTAGKOSU = .decKOSU
                                    .decTAGTEIKA = .decTEIKA
                                    .intSIRTAX = gudtMeisai(i).intTAXKUBN
                                End If
                                ' GYO 0 marks a record not yet stored. Only such records get the
                                ' order type, the order method and the one-space MEMO2, plus a
                                ' forced tag when they have a tag quantity and a label.
                                If 0 = .intGYO Then
                                    '発注区分
                                    .intHAKUBN = gint発注区分
                                    '発注方法
                                    .intHAHOU = gint発注方法

                                    ''メモは必須のため空白入力
                                    .strMEMO2 = " "
                                    If 0 < .decTAGKOSU And 0 < .intLABELNO Then
                                        ''タグ強制発行
                                        .intTAG_Flag = 2
                                    End If

                                End If

                                ' Placed last, so deletion mode or a deleted row cancels any tag
                                ' flag set above.
                                If genmMode = 処理Mode.削除 Or _
                                   .intchkDelete = 1 Then
                                    ''削除行（タグ発行はしない）
                                    .intTAG_Flag = 0
                                End If
                            End With
                        End If
                    End With
                Next k
            End With
        Next j
        ' The record count is stored alongside the array for later use.
        gobjHACY.mintM_udt_Max = intMeisaiMax
        Return 0

    End Function

    ''' <summary>
    ''' Returns the 0-based grid row of the first other live row with the same product code, or -1
    ''' if there is none. intIn_MRow is a grid row and is itself excluded.
    ''' </summary>
    Private Function fncCheckSameHINBAN(ByVal strHINBAN As String, ByVal intIn_MRow As Integer) As Integer
        Dim iRow As Integer
        Dim intMgyou As Integer
        For iRow = 0 To mrsMEISAI.MaxMRows - 2
            intMgyou = iRow + 1
            With gudtMeisai(intMgyou)
                If .intchkDelete = 0 Then
                    If intIn_MRow <> iRow Then
                        If strHINBAN = .strHINBAN Then
                            ''同じ品番あり
                            Return iRow
                        End If
                    End If
                End If
            End With
        Next
        Return -1   ''該当品番無し
    End Function

    ''' <summary>
    ''' Looks only at array rows before intCheckGyo (1-based) and returns the index of the first
    ''' live one with the same product code, or -1. Because only earlier rows are checked,
    ''' fncToObjHacyFromMeisai flags only the later duplicates.
    ''' </summary>
    Private Function fncCheckSameHINBAN2(ByVal strHINBAN As String, ByVal intCheckGyo As Integer) As Integer
        For i As Integer = 1 To intCheckGyo - 1
            With gudtMeisai(i)
                If strHINBAN = .strHINBAN Then
                    If .intchkDelete = 0 Then
                        ''同じ品番あり
                        Return i
                    End If
                End If
            End With
        Next
        Return -1   ''該当品番無し
    End Function

    ''' <summary>
    ''' Returns the JAN of the first earlier live record in this batch that matches record
    ''' intCheckIndex on product code, colour name, size name and all four prices, or -1 when none
    ''' matches.
    ''' </summary>
    Private Function fncGetJanCheckSameDataHACY(ByVal intCheckIndex As Integer) As Long
        Dim i As Integer
        Dim udtCheck As clsHACY.ClsHACY.Data_M = gobjHACY.mudtM(intCheckIndex)
        ' Only records before intCheckIndex are compared, since records after it have not been
        ' built yet.
        For i = 1 To intCheckIndex - 1
            With gobjHACY.mudtM(i)
                '同じ品番、同じカラー、同じサイズがあればJAN再利用の対象
                If .strHINBAN = udtCheck.strHINBAN Then
                    If .strCOLONAME = udtCheck.strCOLONAME Then
                        If .strSIZENAME = udtCheck.strSIZENAME Then
                            If .decUKIN = udtCheck.decUKIN Then    '単価チェック
                                If .decUKINS = udtCheck.decUKINS Then  '単価チェック
                                    If .decDKIN = udtCheck.decDKIN Then  '単価チェック
                                        If .decDKINS = udtCheck.decDKINS Then  '単価チェック
                                            If .intchkDelete = 0 Then   '削除フラグオフ
                                                Return .lngJAN
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End With
        Next
        Return -1
    End Function
End Class
