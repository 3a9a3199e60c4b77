' Stand-in for the maker's cntFkeyPanel control (not available): the function-key panel at the
' bottom of a screen. A message line and twelve keys; page 1 shows keys 1-12, page 2 (Shift) keys
' 13-24. An enabled key pressed (F-key through cntFkey_Down_Chk, or a click) raises cntFkey_Down;
' the mouse on a key raises cntFkey_Mouse (True on press, False after).
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits System.Windows.Forms.UserControl

        Public Event cntFkey_Down(ByVal e As Integer)
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        Public mcntFPintF_FUNC(24) As Boolean         'キー有効
        Public mcntFPstrL_NAME(24) As String           'キー名 (F1…)
        Public mcntFPstrB_NAME(24) As String           '機能名
        Public mcntFPcolBColor(24) As Color            '背景色
        Public mcntFPcolFColor(24) As Color            '文字色
        Public mcntFPstrMsg As String = ""             'メッセージ行

        Private mintPage As Integer = 1                '1:F1-F12 2:Shift (13-24)
        Private mintFocusKey As Integer = 0            'cntsubFP_Focus で選ばれたキー
        Private mlblMsg As New Label
        Private mlblKey(11) As FKeyLabel

        ' キーはフォーカスを取らない（クリックしても入力中のコントロールから離れない）
        Private Class FKeyLabel
            Inherits Label
            Public mblnFocus As Boolean
            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                MyBase.OnPaint(e)
                If mblnFocus Then
                    Dim rct As Rectangle = Me.ClientRectangle
                    rct.Inflate(-3, -3)
                    ControlPaint.DrawFocusRectangle(e.Graphics, rct)
                End If
            End Sub
        End Class

        Public Sub New()
            MyBase.New()
            Me.Size = New Size(1012, 100)
            Me.TabStop = False
            mlblMsg.BorderStyle = BorderStyle.Fixed3D
            mlblMsg.BackColor = Color.White
            mlblMsg.TextAlign = ContentAlignment.MiddleLeft
            mlblMsg.Font = New Font("ＭＳ ゴシック", 11.25!)
            Me.Controls.Add(mlblMsg)
            For intI As Integer = 0 To 11
                mlblKey(intI) = New FKeyLabel
                With mlblKey(intI)
                    .Tag = intI + 1
                    .BorderStyle = BorderStyle.FixedSingle
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Font = New Font("ＭＳ ゴシック", 10.5!)
                    AddHandler .MouseDown, AddressOf subKey_MouseDown
                    AddHandler .MouseUp, AddressOf subKey_MouseUp
                End With
                Me.Controls.Add(mlblKey(intI))
            Next
            mcntFP_Init()
            subLayout()
        End Sub

        ''' <summary>全キー無効・名称なし・メッセージなし</summary>
        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = Color.Black
            Next
            mcntFPstrMsg = ""
            mintPage = 1
            mintFocusKey = 0
            cntsubFP_Disp(1)
            cntsubFP_Disp(5)
        End Sub

        ''' <summary>1: keys 1-12, 2: keys 13-24 (Shift), 5: the message line.</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintPage = intMode
                    For intI As Integer = 0 To 11
                        Dim intKey As Integer = intI + 1 + (mintPage - 1) * 12
                        With mlblKey(intI)
                            .Text = Trim(mcntFPstrL_NAME(intKey)) & vbCrLf & mcntFPstrB_NAME(intKey)
                            If mcntFPintF_FUNC(intKey) Then
                                .BackColor = mcntFPcolBColor(intKey)
                                .ForeColor = mcntFPcolFColor(intKey)
                            Else
                                .BackColor = SystemColors.Control
                                .ForeColor = SystemColors.GrayText
                            End If
                            .mblnFocus = (intKey = mintFocusKey)
                            .Invalidate()
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    mlblMsg.Refresh()
            End Select
        End Sub

        ''' <summary>Focus to key intKey: the panel takes the focus, Enter or Space presses the key.</summary>
        Public Sub cntsubFP_Focus(ByVal intKey As Integer)
            mintFocusKey = intKey
            Me.Focus()
            cntsubFP_Disp(If(intKey > 12, 2, 1))
        End Sub

        ''' <summary>From the form's F-key: raises cntFkey_Down when the key is enabled. While the
        ''' Shift page shows, F1-F12 stand for 13-24.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If mintPage = 2 AndAlso intKey >= 1 AndAlso intKey <= 12 Then intKey += 12
            subKeyDown(intKey)
        End Sub

        Private Sub subKeyDown(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then
                RaiseEvent cntFkey_Down(intKey)
            End If
        End Sub

        Private Function fncKeyOf(ByVal sender As Object) As Integer
            Return CInt(CType(sender, Control).Tag) + (mintPage - 1) * 12
        End Function

        Private Sub subKey_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then RaiseEvent cntFkey_Mouse(True, fncKeyOf(sender))
        End Sub

        Private Sub subKey_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button <> MouseButtons.Left Then Exit Sub
            Dim intKey As Integer = fncKeyOf(sender)
            If CType(sender, Control).ClientRectangle.Contains(e.Location) Then subKeyDown(intKey)
            RaiseEvent cntFkey_Mouse(False, intKey)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            If keyData = Keys.Enter OrElse keyData = Keys.Space Then Return True
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If (e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space) AndAlso mintFocusKey > 0 Then
                subKeyDown(mintFocusKey)
            End If
        End Sub

        ' Focus() でパネルに来た時もフォームのアクティブコントロールにする（Mono はここを通さないと
        ' 入力中のコントロールの Validating/Validated を起こさない。検証で戻されたらそちらに留まる）
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Dim frm As Form = Me.FindForm()
            If frm IsNot Nothing AndAlso frm.ActiveControl IsNot Me Then frm.ActiveControl = Me
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            If mintFocusKey > 0 Then
                mintFocusKey = 0
                cntsubFP_Disp(mintPage)
            End If
        End Sub

        ' 配置はレイアウトの時に決める（フォームの自動スケールの後でも大きさに合う）
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            subLayout()
        End Sub

        ' メッセージ行を上に、キーを 4 つずつ 3 組に並べる
        Private Sub subLayout()
            If mlblKey(11) Is Nothing Then Exit Sub
            Dim intW As Integer = Me.ClientSize.Width
            Dim intH As Integer = Me.ClientSize.Height
            Dim intMsgH As Integer = Math.Max(20, intH \ 3)
            Dim intGap As Integer = 8
            Dim intKeyW As Integer = (intW - 4 - intGap * 2) \ 12
            mlblMsg.SetBounds(2, 2, intW - 4, intMsgH - 4)
            For intI As Integer = 0 To 11
                mlblKey(intI).SetBounds(2 + intI * intKeyW + (intI \ 4) * intGap, intMsgH, intKeyW - 2, intH - intMsgH - 5)
            Next
        End Sub

    End Class

End Namespace
