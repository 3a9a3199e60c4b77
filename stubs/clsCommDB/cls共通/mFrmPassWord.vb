' Stand-in for the maker's cls共通.mFrmPassWord dialog (not available): asks a password number in a
' masked field; Enter confirms (mintPassWord = the number typed), Esc cancels (mintPassWord = -1, which
' no typed password can equal). The caller compares mintPassWord with the password it holds.
Namespace cls共通

    Public Class mFrmPassWord
        Inherits System.Windows.Forms.Form

        Public mintPassWord As Integer = -1

        Protected mtxtPass As New TextBox
        Private mfrmCaller As Form

        Public Sub New()
            MyBase.New()
            Me.Text = "パスワード入力"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(300, 90)
            Dim lbl As New Label
            lbl.Text = "パスワードを入力して下さい"
            lbl.SetBounds(16, 14, 270, 20)
            mtxtPass.SetBounds(16, 40, 150, 24)
            mtxtPass.PasswordChar = "*"c
            mtxtPass.MaxLength = 9
            mtxtPass.ImeMode = ImeMode.Disable
            AddHandler mtxtPass.KeyPress, AddressOf subPass_KeyPress
            AddHandler mtxtPass.KeyDown, AddressOf subPass_KeyDown
            Me.Controls.Add(lbl)
            Me.Controls.Add(mtxtPass)
        End Sub

        ' 表示のたびに入力をやり直す（同じインスタンスを何度も ShowDialog する）。閉じたら呼出し元の
        ' 画面へフォーカスを戻す（ウィンドウマネージャのない X では Mono が戻さない）
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Me.Visible Then
                mfrmCaller = Form.ActiveForm
                mintPassWord = -1
                mtxtPass.Text = ""
                Me.ActiveControl = mtxtPass
            ElseIf mfrmCaller IsNot Nothing AndAlso mfrmCaller IsNot Me AndAlso mfrmCaller.Visible Then
                mfrmCaller.Activate()
                If mfrmCaller.ActiveControl IsNot Nothing Then mfrmCaller.ActiveControl.Focus()
            End If
        End Sub

        Private Sub subPass_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) AndAlso (e.KeyChar < "0"c OrElse e.KeyChar > "9"c) Then e.Handled = True
        End Sub

        Private Sub subPass_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Enter
                    e.SuppressKeyPress = True
                    If mtxtPass.Text = "" Then Exit Sub
                    If Not Integer.TryParse(mtxtPass.Text, mintPassWord) Then mintPassWord = -1
                    subConfirm()
                Case Keys.Escape
                    e.SuppressKeyPress = True
                    mintPassWord = -1
                    Me.DialogResult = DialogResult.Cancel
            End Select
        End Sub

        ''' <summary>Enter with a number typed (mintPassWord holds it).</summary>
        Protected Overridable Sub subConfirm()
            Me.DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
