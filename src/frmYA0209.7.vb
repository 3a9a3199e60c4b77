' Loads product details into the form's detail rows, finds the first used size in a size pattern,
' and reads and shows one purchase slip. It also opens the slip and master search dialogs and
' rechecks a slip key. The screen key fields feed gobjHACY.mudtKey, which fncGet_1伝票 and
' fncGetDenpCount build in the same way. sub表示_1伝票 depends on a successful fncGet_1伝票, because it
' uses the read count and data gobjHACY holds. Detail rows live in gudtMeisai from index 1, so
' grid row intMRow maps to element intMRow + 1.
Option Explicit On

Imports System.Runtime.InteropServices
Imports GrapeCity.Win.ElTabelle
Partial Public Class frmYA0209
    Inherits System.Windows.Forms.Form

#Region " 共通変数宣言 "
#End Region

    ''' <summary>
    ''' Returns 1 when the product is found and its data is copied, and 0 when it is not found. It
    ''' returns 9 or 2 when found but a guard stops the copy. The flag is set to 2 up front, so an
    ''' early return or failed lookup still leaves the row marked as not found unless the success
    ''' branch changes it.
    ''' </summary>
    Private Function fncCheck_品番Table(ByVal intMRow As Integer, ByVal strHINBAN As String) As Integer
        fncCheck_品番Table = 0

        gudtMeisai(intMRow + 1).intHINBAN_Flag = 2

        ' The lookup key combines company, the brand code typed on screen, and the product code. A
        ' non-numeric brand passes through fncCheck_CInt before use.
        With gobjHinban
            .mintKAISYA = gintIni会社
            .mintMAKER = fncCheck_CInt(txtBland.Text)
            .mstrHINBAN = strHINBAN
        End With

        ' Resets the result array to one element, so the lookup fills only index 0.
        ReDim gobjHinban.mudtHINBAN(0)

        If gobjHinban.Fnc品番_Get = True Then
            Dim intINCounter As Integer = intMRow + 1
            With gudtMeisai(intINCounter)
                .intHINBAN_Flag = 1
                .strHINBAN = strHINBAN
                'ADD START 2012/12/10
                If mblnAction実行 Then
                    ' Both guards run after the flag and product code are stored, so those two
                    ' values are updated even when the remaining fields are not copied.
                    Return 9
                End If

                'ADD START 2012/01/14 作業NO05
                If gudtMeisai(intINCounter).intMGYO > 0 Then
                    ' A row whose intMGYO is already positive keeps its existing details and
                    ' reports 2.
                    Return 2
                End If
                'ADD END 2012/01/14  作業NO05

                'END 2012/12/10
                .strNAME = gobjHinban.mudtHINBAN(0).mstrHINBAN_Nm
                .intKISETU = gobjHinban.mudtHINBAN(0).mintKISETU
                .intBUMON = gobjHinban.mudtHINBAN(0).mintITEM

                .intKIKAKCD1 = gobjHinban.mudtHINBAN(0).mintKIKAKCD1
                .intKIKAKCD2 = gobjHinban.mudtHINBAN(0).mintKIKAKCD2
                .intKIKAKCD3 = gobjHinban.mudtHINBAN(0).mintKIKAKCD3
                .intKIKAKCD4 = gobjHinban.mudtHINBAN(0).mintKIKAKCD4
                .intKIKAKCD5 = gobjHinban.mudtHINBAN(0).mintKIKAKCD5
                .intKIKAKCD6 = gobjHinban.mudtHINBAN(0).mintKIKAKCD6

                .intHINKUBN1 = gobjHinban.mudtHINBAN(0).mintHINKUBN1
                .intHINKUBN2 = gobjHinban.mudtHINBAN(0).mintHINKUBN2

                .intLABELNO = gobjHinban.mudtHINBAN(0).mintLABELNO
                .intITAK = gobjHinban.mudtHINBAN(0).mintITAK
                .decUKIN = gobjHinban.mudtHINBAN(0).mdecUKIN
                'add 2016/04/01
                .decUKINS = fncGet税込額(.decUKIN, gint端数処理, .intBUMON)
                'add end 2016/04/01
                '売上金額暫定対応
                .intGENKA = gobjHinban.mudtHINBAN(0).mdecGENKA
                .intPRES = gobjHinban.mudtHINBAN(0).mdecPRES

                'UPD START 2011/01/26 No.49
                .decDKIN = .intGENKA
                'add 2016/04/01
                .decDKINS = fncGet税込額(.decDKIN, gint端数処理, .intBUMON)
                'add end 2016/04/01
                'UPD END 2011/01/26

                .strCOLONAME = gobjHinban.mudtHINBAN(0).mstrCOLOR
                .decTEIKA = gobjHinban.mudtHINBAN(0).mdecTEIKA
                ' Stored without the offset; fncGetFirstSize adds C_OFSET_PATERN back before
                ' looking the pattern up.
                .intSIZEPAT = gobjHinban.mudtHINBAN(0).mintSIZEPAT - C_OFSET_PATERN

            End With
            fncCheck_品番Table = 1
        Else
            Dim intINCounter As Integer = intMRow + 1
            ' On a miss, only the product code is kept. Name, spec codes and product categories
            ' are zeroed so the row shows no stale product.
            With gudtMeisai(intINCounter)
                .intHINBAN_Flag = 2
                .strHINBAN = strHINBAN
                .strNAME = ""
                .intKIKAKCD1 = 0
                .intKIKAKCD2 = 0
                .intKIKAKCD3 = 0
                .intKIKAKCD4 = 0
                .intKIKAKCD5 = 0
                .intKIKAKCD6 = 0
                .intHINKUBN1 = 0
                .intHINKUBN2 = 0
            End With

        End If

        Return fncCheck_品番Table
    End Function

    ''' <summary>
    ''' Returns the 1-based number of the first size column whose VALUE1_n is positive. For example,
    ''' VALUE1_1 = 0 and VALUE1_2 = 3 gives 2. It returns -1 when the size table is absent, the
    ''' pattern is not found, or no column is positive.
    ''' </summary>
    Private Function fncGetFirstSize(ByVal intSIZEPAT As Integer) As Integer
        Dim keyVal(0) As Object
        Dim drTarget As DataRow

        If gdtbSIZE Is Nothing Then
            Return -1
        End If

        ' The detail rows keep the pattern without the offset, so it is added back to match the
        ' table's primary key.
        keyVal(0) = intSIZEPAT + C_OFSET_PATERN
        drTarget = gdtbSIZE.Rows.Find(keyVal)

        Dim intLOOP As Integer
        If Not drTarget Is Nothing Then

            For intLOOP = 1 To C_MAX_SUB
                If CInt(drTarget("VALUE1_" & intLOOP.ToString)) > 0 Then
                    Return intLOOP
                End If
            Next

        End If
        Return -1

    End Function

    Private Sub mrsMEISAI_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mrsMEISAI.MouseDown
        ' Only the horizontal position of the press is kept.
        mintMouseX = e.X
    End Sub

#Region "１伝票取得・表示処理"
    '********************************************************************
    '機能：主キーの項目を元に、仕入ーデータから該当するレコードを全て
    '      取得してメモリ上に保持する
    '引数：なし
    '戻値：True  :該当レコードを取得
    '      False :該当レコードなし
    '作成：1999.03.04
    '********************************************************************
    Private Function fncGet_1伝票() As Boolean
        'カレントレコードをDBから取得してImage上に読み込む
        Dim strMsg As String = ""
        ' The key is built from the screen fields. The category is the combo index plus 1, so no
        ' selection (-1) gives category 0.
        fncGet_1伝票 = False

        gobjHACY.mintKaisya = gintIni会社

        With gobjHACY
            .mudtKey.intKAISYA = gintIni会社
            .mudtKey.intS_DATE = fncCheck_CInt(txtSDate.Text)
            .mudtKey.intTENPO = fncCheck_CInt(txtTenpo.Text)
            .mudtKey.intKUBN = cboKUBUN.SelectedIndex + 1
            .mudtKey.intSIIRE = fncCheck_CInt(txtSiire.Text)
            .mudtKey.intDENP = fncCheck_CInt(txtDenp.Text)
        End With

        fncGet_1伝票 = gobjHACY.FncHACYU_DATA_Get(0)

        If fncGet_1伝票 = True Then
            ' A successful read that returns no rows is treated as missing, with a message and
            ' False. A failed read returns False with no message.
            If gobjHACY.mintM_Raed_Max <= 0 Then
                strMsg = "この発注伝票はありません。" & vbCrLf & _
                    "    処理を中止します"

                MessageBox.Show(strMsg, "確認", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        Return fncGet_1伝票

    End Function

    '********************************************************************
    '機能：プライベート変数に取得されているデータを表示する
    '引数：なし
    '戻値：なし
    '作成：1999/03/08
    '********************************************************************
    Private Sub sub表示_1伝票()
        Dim intIndex As Integer
        Dim strMsg As String = ""

        ' Stores the row count globally, then converts the read rows into gudtMeisai. A result of
        ' -1 means the slip does not belong to this entry screen, and display stops before any
        ' field is changed.
        gintReadMax = gobjHACY.mintM_Raed_Max
        intIndex = fncToMeisaiFromObjHacy(gobjHACY.mudtKey, gintReadMax)
        If intIndex = -1 Then
            strMsg = " この仕入伝票入力で登録されたデータではありません。" & _
                    " 処理を中止します。"
            MessageBox.Show(strMsg, "確認", _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        With Me
            '-- デハイスキーの表示 --
            If gobjHACY.mudtKey.intKUBN > 0 Then
                ' Category is shown as the combo index one below the stored value, reversing the
                ' +1 used when building the key.
                .cboKUBUN.SelectedIndex = gobjHACY.mudtKey.intKUBN - 1
            Else
                .cboKUBUN.SelectedIndex = -1
            End If
            ' Header values such as consignment, staff, delivery date, memo and brand come from
            ' the first detail row.
            .chkItaku.Checked = gudtMeisai(1).intITAK

            .lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(Me.txtTenpo.Text))
            .lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, gudtMeisai(1).lngTANTO)

            .txtTanto.Text = gudtMeisai(1).lngTANTO.ToString

            ' Dates are stored as eight-digit integers and shown with slashes, for example
            ' 20120114 becomes 2012/01/14.
            .txtSDate.Text = Format(gobjHACY.mudtKey.intS_DATE, "0000/00/00")
            .txtNDate.Text = Format(gudtMeisai(1).intNDATE, "0000/00/00")
            .txtBiko.Text = gudtMeisai(1).strMEMO1

            .txtSiire.Text = gobjHACY.mudtKey.intSIIRE.ToString
            If fncGetSiireInfo(gobjHACY.mudtKey.intSIIRE) = False Then
                ' An unknown supplier is flagged in red, but display continues.
                .lblSiireNM.Text = "未登録"
                .lblSiireNM.BackColor = Color.Red
            End If

            .txtBland.Text = gudtMeisai(1).intMAKER.ToString
            .lblBlandNM.Text = fncGetNM_MyTable(gdtbMAKER, gudtMeisai(1).intMAKER)

        End With

        Call subDisp_MrsGrid(gobjHACY.mudtKey, intIndex)
        Call subTotal_Mrs()

        Call sub処理区分Fkey設定(genmMode)


        With Me
            ' All key fields are locked once a slip is shown, so the loaded key cannot be edited.
            .cboKUBUN.Enabled = False
            .txtTenpo.Enabled = False
            .cboTenpo.Enabled = False
            .txtSiire.Enabled = False
            .cboSiire.Enabled = False
            .txtSDate.Enabled = False
            .txtDenp.Enabled = False
            .txtBland.Enabled = False
            .cboBland.Enabled = False
            .chkItaku.Enabled = False
        End With
        If genmMode = 処理Mode.変更 Then
            ' In change mode, focus goes to the grid. NextCell then PrevRow is applied to place
            ' the cursor.
            Me.mrsMEISAI.Focus()
            mrsMEISAI.KeyAction(MKeyAction.NextCell)
            mrsMEISAI.KeyAction(MKeyAction.PrevRow)

        ElseIf genmMode = 処理Mode.削除 Then
            '削除
            With Me.CntFP
                ' In delete mode, the user is prompted to confirm with F12, and focus moves to the
                ' execute key.
                .mcntFPstrMsg = " F12実行で、この伝票を削除します。"
                .cntsubFP_Disp(5)
                .cntsubFP_Focus(F実行)

            End With
        End If
    End Sub

#End Region

    Private Function fnc検索_FrmDENP_GET() As Boolean

        ' Fills the slip search dialog with the screen's category, store and supplier. Staff and
        ' slip number are 0.
        fnc検索_FrmDENP_GET = False
        With mobjDENP_Get
            .mcnnMate = gobjCommDB.mcnnMate
            .gintInMode = 1
            .gintInDenpNo = 33
            .gintInIKaisya = gintIni会社
            .gintIn区分 = Me.cboKUBUN.SelectedIndex + 1
            .gintIn処理日付 = 99999999
            .gintIn伝票日付 = 99999999
            .gintIn店舗 = fncCheck_CInt(Me.txtTenpo.Text)
            .glngIn担当者 = 0
            .gintIn伝票番号 = 0
            .gintIn仕入先 = fncCheck_CInt(Me.txtSiire.Text)
        End With

        'フォーム表示
        mobjDENP_Get.ShowDialog()
        Me.Refresh()

        ' Only a confirmed selection writes back, copying the chosen key into the screen fields
        ' and returning True. A cancel leaves the fields unchanged and returns False.
        If mobjDENP_Get.gblnOutFlag = True Then

            With mobjDENP_Get
                cboKUBUN.SelectedIndex = .gintOut区分 - 1
                txtSDate.Text = Format(.gintOut処理日付, "0000/00/00")
                txtTenpo.Text = .gintOut店舗.ToString
                txtDenp.Text = .gintOut伝票番号.ToString
                txtSiire.Text = .gintOut仕入先.ToString

            End With

            fnc検索_FrmDENP_GET = True

        End If

    End Function

    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, Optional ByVal lblNM As Label = Nothing) As Long
        ' Returns the chosen code, or -1 when the dialog is cancelled. Condition fields are reset
        ' first so settings from an earlier call do not carry over.
        fnc検索ByMasterGet = -1
        With gFrmMs_Get
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            ' A negative master number opens the same master as its absolute value. The sign is
            ' kept in intMaster and only affects the action taken after selection.
            If intMaster < 0 Then
                .mintInMaster = intMaster * -1
            Else
                .mintInMaster = intMaster
            End If
            .mintInKaisya = gintIni会社

            Select Case .mintInMaster
                Case 3
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "店舗:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999
                Case 5
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "部門:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999
                Case 8
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "仕入先:"
                    .mlngInCond1_From = 1
                    .mlngInCond1_To = 999999
                ' Codes 131, 133 and 138 all open master 13 with sub-codes 0, 3 and 8. Only 131
                ' also limits the first condition to 100 through 199.
                Case 131
                    .mintInMaster = 13
                    .mintInMasterSub = 0
                    .mlngInCond1_From = 100
                    .mlngInCond1_To = 199
                    .mlngInCond2_From = 0
                    .mlngInCond2_To = 0
                Case 133
                    .mintInMaster = 13
                    .mintInMasterSub = 3
                Case 138
                    .mintInMaster = 13
                    .mintInMasterSub = 8
            End Select

            ' The dialog is made taller when a condition row is shown: 500 for one condition and
            ' 525 for two.
            If .mblnInCond1_Flag = True Then
                .Height = 500
                If .mblnInCond2_Flag = True Then
                    .Height = 525
                End If
            End If


        End With

        'フォーム表示
        mblnChk_Cancel = True
        gFrmMs_Get.ShowDialog()
        Me.Refresh()
        mblnChk_Cancel = False
        With gFrmMs_Get
            If .mblnOutFlag = True Then

                ' This switch uses the caller's original number, not the mapped one. So -14 stores
                ' the code in CntHP name slot 8 and reloads staff. 5, 133, 136 and 138 leave focus
                ' where it is, and any other value, including 131, moves focus to the next
                ' control.
                Select Case intMaster
                    Case Is = -14
                        Me.CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString
                        subTANTO_Get(True)
                    Case 5, 133, 136, 138

                    Case Else
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select
                fnc検索ByMasterGet = .mlngOutCD
                If Not lblNM Is Nothing Then
                    ' The name is trimmed only at its end.
                    lblNM.Text = .mstrOutNM.TrimEnd
                End If
            End If
        End With
    End Function

#Region "追加関数"
    Private Function fncGetDenpCount() As Integer
        ' Builds the same key as fncGet_1伝票 and returns the integer result of
        ' FncHACYU_Check(False) unchanged.
        gobjHACY.mintKaisya = gintIni会社

        With gobjHACY
            .mudtKey.intKAISYA = gintIni会社
            .mudtKey.intS_DATE = fncCheck_CInt(txtSDate.Text)
            .mudtKey.intTENPO = fncCheck_CInt(txtTenpo.Text)
            .mudtKey.intKUBN = cboKUBUN.SelectedIndex + 1
            .mudtKey.intSIIRE = fncCheck_CInt(txtSiire.Text)
            .mudtKey.intDENP = fncCheck_CInt(txtDenp.Text)
        End With
        Return gobjHACY.FncHACYU_Check(False)
    End Function

#End Region

    ''' <summary>
    ''' Every field is a String, so numeric and on/off values such as the rate or consignment
    ''' setting are held as text.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public XmlTitle As String
        Public XmlMyPrinter As String
        Public Xml区分 As String
        Public Xml委託仕入 As String
        Public Xml伝票印刷 As String
        Public Xml店舗 As String
        Public Xml仕入先 As String
        Public Xmlブランド As String
        Public Xml備考 As String
        Public Xml担当者 As String
        Public Xml掛率 As String
        Public Xml処理日付 As String
        Public Xml納品日付 As String
        Public Xml伝票番号 As String
    End Structure

End Class
