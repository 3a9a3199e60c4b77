' Part of the stand-ins for the maker's look-up dialogs (not available): the list dialog that
' frmMASTER_GET.mfrmMASTER_GET, frmDENP_GET.mFrmDENP_GET and frmSIZEPATTERN_Out.mFrmSizePattern_Out
' share - the list lsvList filling the window, the "F1 終了" button below it, Esc and F1 closing,
' Enter on the list and a double click choosing the selected row (subChoose of each dialog).
' Public only because the dialogs built on it are Public (a Public class cannot inherit a Friend one).
Namespace clsCommDB

    Public MustInherit Class frmListBase
        Inherits Form

        Protected lsvList As New ListView
        Protected btnExit As New Button

        Protected Sub New(ByVal strText As String, ByVal sizForm As Size)
            Me.Text = strText
            Me.Size = sizForm
            Me.StartPosition = FormStartPosition.CenterParent
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.KeyPreview = True
            With lsvList
                .Dock = DockStyle.Fill
                .View = View.Details
                .FullRowSelect = True
                .MultiSelect = False
                .HideSelection = False
            End With
            AddHandler lsvList.DoubleClick, AddressOf lsvList_DoubleClick
            btnExit.Text = "F1 終了"
            btnExit.Dock = DockStyle.Bottom
            btnExit.Height = 30
            AddHandler btnExit.Click, AddressOf btnExit_Click
        End Sub

        ' Adds the list, then the dialog's own controls (e.g. a condition panel), then the button.
        Protected Sub subAddControls(ByVal ParamArray ctlOwn() As Control)
            Me.Controls.Add(lsvList)
            For Each ctl As Control In ctlOwn
                Me.Controls.Add(ctl)
            Next
            Me.Controls.Add(btnExit)
        End Sub

        ' After listing: the first row, if any, is selected and focused.
        Protected Sub subSelectFirst()
            If lsvList.Items.Count > 0 Then
                lsvList.Items(0).Selected = True
                lsvList.Items(0).Focused = True
            End If
        End Sub

        ' Hands back the selected row (nothing selected: does nothing) and closes.
        Protected MustOverride Sub subChoose()

        ' Enter outside the list; True when the dialog handled it.
        Protected Overridable Function fncEnterOther() As Boolean
            Return False
        End Function

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Escape, Keys.F1
                    Me.Close()
                    Return True
                Case Keys.Enter
                    If Me.ActiveControl Is lsvList Then
                        subChoose()
                        Return True
                    ElseIf fncEnterOther() Then
                        Return True
                    End If
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub lsvList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
            subChoose()
        End Sub

        Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs)
            Me.Close()
        End Sub

    End Class

End Namespace
