' Stand-in for the maker's NnsTextBox control (not available): a TextBox with the Nns… input rules
' that the program's designers set (numbers, dates, byte length, allowed characters, range, format
' and default on leaving, select-all on entry, Enter to the next control, message and stay when invalid).
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        Public Enum USE_MODE
            STRING_Mode
            NumOnly_Mode
            DATE_Mode
            数値
            ひらがな_カナ_英数
        End Enum

        Public Enum CHAR_MODE
            Char_AsciiOnly
            明細用
        End Enum

        ''' <summary>False switches the leave check off for every box (the form does it while F1, F3 or Shift+F1 is pressed with the mouse).</summary>
        Public Shared NnsExitCheckSh As Boolean = True

        ' CHAR_MODE is kept as set: the memo box is Char_AsciiOnly with a Hiragana IME and a byte
        ' limit, so it does not restrict the characters; NnsOnlyChar and NnsMaxByte do.
        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.Char_AsciiOnly
        Public Property NnsMode As USE_MODE = USE_MODE.STRING_Mode
        Public Property NnsDecimal As Integer = 0
        Public Property NnsDefault As String = ""
        ''' <summary>True while the value left last was invalid.</summary>
        Public Property NnsErrValue As Boolean = False
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer = 32767
        Public Property NnsMaxValue As Decimal = 99999
        Public Property NnsMinValue As Decimal = 0
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean = True
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean = True
        Public Property Nnsﾏｲﾅｽ As Boolean = False

        Private Shared ReadOnly mencSJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Private mblnMouseSel As Boolean = False
        Private mblnMsgPending As Boolean = False

        Private ReadOnly Property IsNumber() As Boolean
            Get
                Return NnsMode = USE_MODE.NumOnly_Mode OrElse NnsMode = USE_MODE.数値
            End Get
        End Property

        '--- 入力時：許されない文字は受け付けない
        Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) Then Exit Sub

            Dim strNew As String = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength).Insert(Me.SelectionStart, e.KeyChar)
            If Not fncCharOK(e.KeyChar, strNew) OrElse mencSJIS.GetByteCount(strNew) > NnsMaxByte Then
                e.Handled = True
            End If
        End Sub

        Private Function fncCharOK(ByVal c As Char, ByVal strNew As String) As Boolean
            If NnsOnlyChar <> "" AndAlso NnsOnlyChar.IndexOf(c) < 0 Then Return False
            If IsNumber Then
                If Char.IsDigit(c) AndAlso c < "~"c Then Return True
                If c = "-"c Then Return Nnsﾏｲﾅｽ AndAlso strNew.IndexOf("-"c) = 0 AndAlso strNew.LastIndexOf("-"c) = 0
                If c = "."c Then Return NnsDecimal > 0 AndAlso strNew.IndexOf("."c) = strNew.LastIndexOf("."c)
                Return False
            ElseIf NnsMode = USE_MODE.DATE_Mode Then
                Return (Char.IsDigit(c) AndAlso c < "~"c) OrElse c = "/"c
            End If
            Return True
        End Function

        '--- 離脱時：補完・書式・範囲チェック（不正なら NnsMsg を出して留まる）
        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            Dim strValue As String = fncCheckValue(Me.Text)
            NnsErrValue = (strValue Is Nothing)
            If strValue Is Nothing Then
                If NnsExitCheck AndAlso NnsExitCheckSh Then
                    e.Cancel = True
                    Me.SelectAll()
                    ' メッセージはフォーカスの移動が終わってから出す（Mono では移動の途中で
                    ' モーダル画面を出すと、閉じた後に移動先へ戻って検証がくり返される）
                    If NnsMsg <> "" AndAlso Not mblnMsgPending AndAlso Me.IsHandleCreated Then
                        mblnMsgPending = True
                        Me.BeginInvoke(New MethodInvoker(AddressOf subShowMsg))
                    End If
                End If
            ElseIf strValue <> Me.Text Then
                Me.Text = strValue
            End If
            MyBase.OnValidating(e)
        End Sub

        Private Sub subShowMsg()
            mblnMsgPending = False
            MessageBox.Show(NnsMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If Me.CanFocus Then Me.Focus()
            Me.SelectAll()
        End Sub

        ''' <summary>The value to show after leaving, or Nothing when it is invalid.</summary>
        Private Function fncCheckValue(ByVal strText As String) As String
            Dim c As Char
            If strText.Trim() = "" AndAlso (IsNumber OrElse NnsMode = USE_MODE.DATE_Mode) Then
                If NnsDefault = "" Then Return ""
                strText = NnsDefault
            End If
            If NnsOnlyChar <> "" Then
                For Each c In strText
                    If NnsOnlyChar.IndexOf(c) < 0 Then Return Nothing
                Next
            End If
            If mencSJIS.GetByteCount(strText) > NnsMaxByte Then Return Nothing

            If IsNumber Then
                Dim strNum As String = strText.Trim().Replace(",", "")
                Dim decValue As Decimal
                If Not System.Text.RegularExpressions.Regex.IsMatch(strNum, "^-?[0-9]*(\.[0-9]*)?$") OrElse _
                   Not Decimal.TryParse(strNum, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, decValue) Then
                    Return Nothing
                End If
                If decValue < 0 AndAlso Not Nnsﾏｲﾅｽ Then Return Nothing
                If strNum.IndexOf("."c) >= 0 AndAlso strNum.Length - strNum.IndexOf("."c) - 1 > NnsDecimal Then Return Nothing
                If decValue < NnsMinValue OrElse decValue > NnsMaxValue Then Return Nothing
                If NnsFormat <> "" Then Return Format(decValue, NnsFormat)
                Return strText
            ElseIf NnsMode = USE_MODE.DATE_Mode Then
                Return fncDate(strText)
            End If
            Return strText
        End Function

        ''' <summary>Date completion as modMyTool.fcCheckDate: 1-2 digits day of this month, 3-4 MMdd of
        ''' this year, 5-6 yyMMdd of this century, 7 yMMdd…, 8 yyyyMMdd; shown yyyy/MM/dd.</summary>
        Private Function fncDate(ByVal strValue As String) As String
            Dim strDate As String = strValue.Trim().Replace("/", "")
            Dim strSys As String = Format(Now, "yyyyMMdd")
            Dim c As Char
            For Each c In strDate
                If c < "0"c OrElse c > "9"c Then Return Nothing
            Next
            Dim intKeep As Integer   '今日の日付から補う桁数
            Select Case strDate.Length
                Case 1, 2 : intKeep = 6
                Case 3, 4 : intKeep = 4
                Case 5, 6 : intKeep = 2
                Case 7 : intKeep = 1
                Case 8 : intKeep = 0
                Case Else : Return Nothing
            End Select
            strDate = strSys.Substring(0, intKeep) & strDate.PadLeft(8 - intKeep, "0"c)
            Dim dtm As DateTime
            If Not DateTime.TryParseExact(strDate, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, _
                                          Globalization.DateTimeStyles.None, dtm) Then
                Return Nothing
            End If
            Return dtm.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        End Function

        '--- 入った時：全選択
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If NnsSelAll Then
                Me.SelectAll()
                mblnMouseSel = (Control.MouseButtons <> MouseButtons.None)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' クリックで入った時もキャレットではなく全選択にする
            If mblnMouseSel Then
                mblnMouseSel = False
                If Me.SelectionLength = 0 Then Me.SelectAll()
            End If
        End Sub

        '--- Enter：次のコントロールへ（KeyDown はフォームのハンドラへ先に届く）
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter AndAlso Not e.Handled Then
                e.SuppressKeyPress = True
                If NnsNextFocus AndAlso Me.Focused Then
                    Dim ctl As Control = Me.FindForm()
                    If ctl Is Nothing Then ctl = Me.Parent
                    If ctl IsNot Nothing Then ctl.SelectNextControl(Me, True, True, True, True)
                End If
            End If
        End Sub

    End Class

End Namespace
