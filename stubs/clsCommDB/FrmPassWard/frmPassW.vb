' Stand-in for the maker's FrmPassWard.frmPassW dialog (not available): asks the slip-change
' password (common setting Xml伝票変更Pass, read from INI\ beside the exe through clsCommDB.mclsCommDB)
' in a masked number field. Enter with the right one: DialogResult.Yes; a wrong one: パスワードが違います
' and DialogResult.No; Esc: DialogResult.Cancel.
Namespace FrmPassWard

    Public Class frmPassW
        Inherits cls共通.mFrmPassWord

        Public Sub New()
            MyBase.New()
            Me.Text = "伝票変更パスワード"
        End Sub

        Protected Overrides Sub subConfirm()
            If mintPassWord = fncGetPass() Then
                Me.DialogResult = DialogResult.Yes
            Else
                MessageBox.Show("パスワードが違います", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.No
            End If
        End Sub

        ''' <summary>The slip-change password from the common settings; -2 (never typed) when it can't be read.</summary>
        Private Function fncGetPass() As Integer
            Dim objCommDB As New clsCommDB.mclsCommDB
            Dim intPass As Integer
            objCommDB.mstrPATH = Application.StartupPath
            If objCommDB.pfc共通開始(Nothing) AndAlso _
               Integer.TryParse(Trim(objCommDB.Xml初期設定.Xml伝票変更Pass), intPass) AndAlso intPass >= 0 Then
                Return intPass
            End If
            Return -2
        End Function

    End Class

End Namespace
