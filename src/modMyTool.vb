''' <summary>
''' Utility functions shared by the input forms: completing short date entries, adding or removing
''' consumption tax, choosing a printer, opening the calendar popup, naming tax types, cleaning
''' numeric strings, checking JAN codes, and measuring, padding or trimming text by its Shift_JIS
''' byte width. Both tax functions follow the same order. They look up the department to get its tax
''' class, read the tax master for that class, pick a rate by date, and then run the common tax
''' object. Because they overwrite the state of the global objects gobjBumon, gobjTaxmf and
''' gobj共通TAX on every call, the result must be read before the next call.
''' </summary>
Module modMyTool

    '概　要：日付書式変換(6桁或いは8桁→yyyy/MM/dd書式)
    '引　数：[I]strValue As String  変換日付
    '戻り値：[O]String              変換後日付
    '備　考：
    Public Function fcCheckDate(ByVal strValue As String) As String

        ' Slashes are removed so that "2024/05/03" and "20240503" both take the 8-digit path.
        Dim strDate As String = strValue.Replace("/", "")
        Dim intActionDate As Integer
        Dim strSysDate As String
        strSysDate = Format(Now, "yyyyMMdd")

        If strDate = "" Then
            Return Format(Now, "yyyy/MM/dd")
        End If

        ' Missing leading digits come from today's yyyyMMdd. With today as 20240515, "3" gives
        ' 202405*100+3 = 20240503, "1203" gives 2024*10000+1203 = 20241203, and "240101" gives
        ' 20*1000000+240101 = 20240101. Input longer than 8 digits matches no case and leaves
        ' intActionDate at 0, and non-digit text makes CInt throw.
        Select Case Len(strDate)
            Case 1, 2
                intActionDate = CInt(strSysDate.Substring(0, 6)) * 100 + CInt(strDate)
            Case 3, 4
                intActionDate = CInt(strSysDate.Substring(0, 4)) * 10000 + CInt(strDate)
            Case 5, 6
                intActionDate = CInt(strSysDate.Substring(0, 2)) * 1000000 + CInt(strDate)
            Case 7
                intActionDate = CInt(strSysDate.Substring(0, 1)) * 10000000 + CInt(strDate)
            Case 8
                intActionDate = CInt(strDate)
        End Select

        ' The format mask inserts the slashes into the number. IsDate then rejects impossible
        ' dates such as 20240231, which return an empty string.
        If IsDate(Format(intActionDate, "####/##/##")) Then
            Return (Format(intActionDate, "####/##/##"))
        Else
            Return ("")
        End If

    End Function

    '**********************************************
    '******　ﾈｰﾑｽ用ユーティリティ関数群
    '**********************************************

    '概　要：消費税
    Public Function fncGet税込額(ByVal dec税抜額 As Decimal, ByVal int端数処理 As Integer, _
    ByVal intBumon As Integer) As Decimal

        ' When no department is given (intBumon of 0 or less), tax class 1 is used. The rate stays
        ' 0 unless both lookups succeed.
        Dim int税区分 As Integer = 1
        Dim dec税率 As Decimal = 0
        Dim strMsg As String
        Dim blnRtn As Boolean = True

        If 0 < intBumon Then
            gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
            gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
            gobjBumon.mudtBUMON(0).mintCD = intBumon
            blnRtn = gobjBumon.fnc部門_get()
            If blnRtn Then
                int税区分 = gobjBumon.mudtBUMON(0).mintTAXNO
            End If
        End If

        If blnRtn Then
            gobjTaxmf.mudtTAXMF = New clsTAXMF.mclsTAXMF.Data(0) {}
            With gobjTaxmf
                .mintKAISYA = gintIni会社
                .mintCD = int税区分
                blnRtn = .fncTAXMF_Check()
                If blnRtn Then
                    gobjCommDB.pfcGetSysdate()
                    ' A ZDATE of 0, or one later than the system date, selects RITU1, while a
                    ' ZDATE on or before today selects RITU2. For example, ZDATE 20191001 with a
                    ' system date of 20240101 uses RITU2.
                    If gobjTaxmf.mudtTAXMF(0).mintZDATE = 0 _
                    Or gobjTaxmf.mudtTAXMF(0).mintZDATE > gobjCommDB.mintSYSDATE Then
                        dec税率 = .mdecRITU1
                    Else
                        dec税率 = .mdecRITU2
                    End If
                End If
            End With
        End If

        ' A failed lookup only shows a warning, and the calculation still runs with a rate of 0.
        If Not blnRtn Then
            strMsg = "税率の取得失敗。 税率 = 0"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        With gobj共通TAX
            .mdecTAXOutData = dec税抜額
            .mintInType = int端数処理
            .mintInKeta = 0
            ' CInt turns the rate into an integer, rounding any fraction to the nearest whole
            ' number.
            .mintTAX = CInt(dec税率)
            .subTAXIN()
        End With

        ' The tax-inclusive amount is read back from the shared object that subTAXIN filled.
        Return gobj共通TAX.mdecTAXInData

    End Function

    '概　要：消費税
    '****　　　　　消費税分離
    Public Function fncGet税抜額(ByVal dec税込額 As Decimal, ByVal int端数処理 As Integer, _
    ByVal intBumon As Integer) As Decimal

        ' The department and tax master lookup repeats fncGet税込額 step for step, including the
        ' fallback to a rate of 0 on failure.
        Dim int税区分 As Integer = 1
        Dim dec税率 As Decimal = 0
        Dim strMsg As String
        Dim blnRtn As Boolean = True
        Dim int端数処理アウト As Integer

        If 0 < intBumon Then
            gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
            gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
            gobjBumon.mudtBUMON(0).mintCD = intBumon
            blnRtn = gobjBumon.fnc部門_get()
            If blnRtn Then
                int税区分 = gobjBumon.mudtBUMON(0).mintTAXNO
            End If
        End If

        If blnRtn Then
            gobjTaxmf.mudtTAXMF = New clsTAXMF.mclsTAXMF.Data(0) {}
            With gobjTaxmf
                .mintKAISYA = gintIni会社
                .mintCD = int税区分
                blnRtn = .fncTAXMF_Check()
                If blnRtn Then
                    gobjCommDB.pfcGetSysdate()
                    If gobjTaxmf.mudtTAXMF(0).mintZDATE = 0 _
                    Or gobjTaxmf.mudtTAXMF(0).mintZDATE > gobjCommDB.mintSYSDATE Then
                        dec税率 = .mdecRITU1
                    Else
                        dec税率 = .mdecRITU2
                    End If
                End If
            End With
        End If

        If Not blnRtn Then
            strMsg = "税率の取得失敗。 税率 = 0"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' Rounding codes 0 and 2 are swapped before the tax is separated out, so a caller's 0
        ' reaches subTAXOut as 2 and its 2 as 0. Other codes pass through unchanged.
        Select Case int端数処理
            Case 0
                int端数処理アウト = 2
            Case 2
                int端数処理アウト = 0
            Case Else
                int端数処理アウト = int端数処理
        End Select
        With gobj共通TAX
            .mdecTAXInData = dec税込額
            .mintInType = int端数処理アウト
            .mintInKeta = 0
            .mintTAX = CInt(dec税率)
            .subTAXOut()
        End With

        Return gobj共通TAX.mdecTAXOutData

    End Function

    '概　要：プリンタ
    Public Function fncCheckPrinter(ByVal strMyPrinter As String) As String

        Dim strWk As String = ""
        Dim blnIni As Boolean = False
        Dim objPS As New System.Drawing.Printing.PrinterSettings()

        ' One pass records the default printer and whether the configured gstrIniプリンター is
        ' installed, and returns at once if the requested printer is found.
        For Each pname As String In _
                System.Drawing.Printing.PrinterSettings.InstalledPrinters
            objPS.PrinterName = pname
            If objPS.IsDefaultPrinter Then
                strWk = pname
            End If
            If pname = gstrIniプリンター Then
                blnIni = True
            End If
            If pname = strMyPrinter Then
                fncCheckPrinter = strMyPrinter
                Exit Function
            End If
        Next

        ' The priority is the requested printer, then the configured printer, then the default.
        ' The result is an empty string if none of them is installed.
        If blnIni Then
            fncCheckPrinter = gstrIniプリンター
            Exit Function
        End If

        fncCheckPrinter = strWk

    End Function

    '**********************************************
    '******　ﾈｰﾑｽ用ユーティリティ関数群
    '**********************************************

    Public Sub subShowCalendar(ByVal sender As Object)

        Dim Cal As Windows.Forms.Control
        Cal = DirectCast(sender, Windows.Forms.Control)

        ' A disabled control opens no dialog, and its text is left as it is.
        If Cal.Enabled Then
            ' Shows the default form instance, which is reused between calls, so the result flag
            ' of an earlier pick is cleared first.
            mFrmMCalender.mblnOutFlag = False
            mFrmMCalender.ShowDialog()
            If mFrmMCalender.mblnOutFlag Then
                ' The date is written as yyyy/MM/dd, the same format that fcCheckDate returns.
                Cal.Text = Format(mFrmMCalender.mdtmOutDate, "yyyy/MM/dd")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Codes other than 0, 1 and 2 return an empty string.
    ''' </summary>
    Public Function fncGetTaxName(ByVal intTax As Integer) As String
        Dim strTax As String = ""
        Select Case intTax
            Case 0
                strTax = "外税"
            Case 1
                strTax = "内税"
            Case 2
                strTax = "非課税"
        End Select
        Return (strTax)
    End Function

    Public Function fncCheckNothing(ByVal objValue As Object) As String

        Dim strValue As String = ""

        ' Only Nothing maps to "0", so an empty string comes back as an empty string.
        If objValue Is Nothing Then
            Return ("0")
        End If
        ' Commas and backslashes are stripped, so a formatted amount such as "1,200" becomes
        ' "1200".
        strValue = Replace(objValue.ToString, ",", "")
        strValue = Replace(strValue, "\", "")

        Return strValue

    End Function

    '数字値チェック
    '文字列が空(0文字)の場合は0を戻す
    '移行後、なるべく単純変換(CInt, Clng等)を使用して下さい
    Public Function fncCheck_CInt(ByVal strValue As String) As Integer
        ' Blank or space-only input returns 0. Commas, slashes and colons are removed, so
        ' "2024/05/01" becomes 20240501 and "12:30" becomes 1230. Any other non-numeric text makes
        ' CInt throw, and so does a value beyond the Integer range.
        If Trim(strValue) = "" Then Return (0)

        Dim strWk As String
        strWk = Replace(strValue, ",", "")
        strWk = Replace(strWk, "/", "")
        strWk = Replace(strWk, ":", "")

        Return (CInt(strWk))
    End Function

    '数字値チェック
    '文字列が空(0文字)の場合は0を戻す
    '移行後、なるべく単純変換(CInt, Clng等)を使用して下さい
    Public Function fncCheck_CLng(ByVal strValue As String) As Long

        ' This does the same as fncCheck_CInt but returns a Long, so larger amounts fit.
        If Trim(strValue) = "" Then Return (0)

        Dim strWk As String
        strWk = Replace(strValue, ",", "")
        strWk = Replace(strWk, "/", "")
        strWk = Replace(strWk, ":", "")

        Return (CLng(strWk))

    End Function


    ''' <summary>
    ''' Returns the maker value from gobj共通JAN, or -1 when the code is empty, zero or fails the
    ''' check digit. blnChk_Cancel suppresses the warning message but not the -1.
    ''' </summary>
    Public Function fncCheckJAN_Tool(ByVal strJanValue As String, ByVal blnChk_Cancel As Boolean) As Integer

        Dim strMsg As String = ""
        Dim intMaker As Integer = -1

        ' OrElse keeps CLng from running on an empty string. Non-numeric text still makes CLng
        ' throw.
        If strJanValue = "" OrElse CLng(strJanValue) = 0 Then
            strMsg = "商品コードの入力がありません"
        Else
            gobj共通JAN.mlngInJAN = CLng(strJanValue)
            If gobj共通JAN.fncＪＡＮ_Chk() Then
                intMaker = gobj共通JAN.mintMaker
            Else
                strMsg = "商品コードのチェックディジット エラー"
            End If
        End If

        If strMsg <> "" Then
            If Not blnChk_Cancel Then
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If

        Return intMaker

    End Function

    '概　要：全角文字を含むＳＪＩＳコードでの文字列の幅（バイト数）を固定長に合わせる。（半角加工も実施）
    '引　数：[I]strSorce As String  変換するデータ（ＳＪＩＳコード）
    '　　　：[I]intWidth As Integer 結果文字列の幅（バイト数）
    '戻り値：[O]String              幅intWidthに揃えたデータ
    '備　考：元データの幅がintWidthより小さければ、右側に幅intWidthになるまで半角スペースを追加
    Public Function fncPadRightByte(ByVal strSorce As String, _
                                   ByVal intWidth As Integer) As String

        Dim strWork As String
        Dim intOldLength As Integer

        strWork = strSorce
        ' In Shift_JIS, full-width characters count as 2 bytes and half-width characters as 1. For
        ' example, "ABあ" is 4 bytes, so a width of 6 appends two spaces. Text already at or over
        ' the width is returned unchanged.
        intOldLength = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strSorce)

        If intWidth > intOldLength Then
            strWork = strSorce & Space(intWidth - intOldLength)
        End If

        fncPadRightByte = strWork

    End Function

    '概　要：全角文字を含むＳＪＩＳコードでの文字列のバイト数が指定バイト数になるようトリムする。（半角加工も実施）
    '引　数：[I]strSorce As String  変換するデータ（ＳＪＩＳコード）
    '　　　：[I]intWidth As Integer 結果文字列の幅（バイト数）
    '戻り値：[O]String              幅intWidthに揃えたデータ
    '備　考：（本処理はフィールド長を超える文字列をコピーした場合に自動的に切り捨てられる処理と
    '　　　：同じ動作をするはずだが、環境(Vistaか？)によって切り捨てられない場合があるため追加した）
    Public Function fncTrimByteSize(ByVal strSorce As String, _
                                    ByVal intWidth As Integer) As String

        Dim strCutWork As String = ""
        Dim i, intNewSizeWork As Integer

        strCutWork = "" & strSorce

        ' The loop shortens the string one character at a time from its full length and stops at
        ' the first prefix that fits. For example, "あいう" (6 bytes) with width 5 becomes "あい" (4
        ' bytes). An empty string skips the loop and returns "".
        For i = strSorce.Length To 1 Step -1
            strCutWork = strSorce.Substring(0, i)
            intNewSizeWork = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strCutWork)
            If intNewSizeWork <= intWidth Then
                Exit For
            End If
        Next i

        fncTrimByteSize = strCutWork

    End Function

    '概　要：全角文字を含むＳＪＩＳコードでの文字列が全角文字を含むかチェック。
    '引　数：[I]strStr As String   変換するデータ（ＳＪＩＳコード）
    '戻り値：[O]True                引数strStr全角文字を含む
    '　　　：False               引数strStr全角文字を含まない（全て半角）
    '備　考：
    Public Function fncCheck_2ByteStr(ByVal strStr As String) As Boolean

        Dim intOldLength As Integer = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strStr)

        ' Equal character and byte counts mean every character took one byte, so half-width
        ' katakana also counts as half-width.
        If strStr.Length = intOldLength Then
            fncCheck_2ByteStr = False
        Else
            fncCheck_2ByteStr = True
        End If

    End Function

End Module
