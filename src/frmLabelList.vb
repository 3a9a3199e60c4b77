''' <summary>
''' Lists the entries of glstLayOut and, on Enter or double-click, stores the selected entry's
''' leading number in gintOutLabel before closing; Exit stores -1 instead.
''' </summary>
Public Class frmLabelList
    Public gintOutLabel As Integer
    Private Sub frmLabelList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lbxLabel.DataSource = glstLayOut
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        ' -1 tells the caller that no label was chosen.
        gintOutLabel = -1
        Me.Close()
    End Sub

    Private Sub lbxLabel_KeyDown(sender As Object, e As KeyEventArgs) Handles lbxLabel.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Val reads only the leading number of the trimmed text, so text that does not start
            ' with a number gives 0.
            gintOutLabel = Val(Trim(lbxLabel.SelectedItem))
            Me.Close()
        End If
    End Sub

    Private Sub lbxLabel_DoubleClick(sender As Object, e As EventArgs) Handles lbxLabel.DoubleClick
        gintOutLabel = Val(Trim(lbxLabel.SelectedItem))
        Me.Close()
    End Sub
End Class
