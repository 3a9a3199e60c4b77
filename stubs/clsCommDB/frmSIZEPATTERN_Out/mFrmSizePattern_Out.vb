' Stand-in for the maker's size-pattern picker (not available): frmSIZEPATTERN_Out.mFrmSizePattern_Out
' lists the size patterns of the name master SNAME (MAIN 700-799; SUB 0 the pattern's name, SUB 1-10
' its sizes) and hands back the chosen pattern number without the 700 offset.
Namespace frmSIZEPATTERN_Out

    Public Class mFrmSizePattern_Out
        Inherits Form

        Public mcnnMate As OracleConnection
        Public mintInMode As Integer
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long

        Private lsvList As New ListView
        Private btnExit As New Button

        Public Sub New()
            Me.Text = "サイズパターン"
            Me.Size = New Size(640, 420)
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
                .Columns.Add("No", 45, HorizontalAlignment.Right)
                .Columns.Add("名称", 150)
                .Columns.Add("サイズ", 420)
            End With
            AddHandler lsvList.DoubleClick, AddressOf lsvList_DoubleClick
            btnExit.Text = "F1 終了"
            btnExit.Dock = DockStyle.Bottom
            btnExit.Height = 30
            AddHandler btnExit.Click, AddressOf btnExit_Click
            Me.Controls.Add(lsvList)
            Me.Controls.Add(btnExit)
        End Sub

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Me.Visible Then Exit Sub
            mblnOutFlag = False
            mlngOutCD = 0
            subList()
            Me.ActiveControl = lsvList
        End Sub

        ' The dialog is not told the company, so it shows the patterns of the first company that
        ' has any (the program's database holds one company).
        Private Sub subList()
            Dim objCmd As New OracleCommand("select MAIN, SUB, NM from SNAME where MAIN between :SKEY and :EKEY" &
                " and KAISYA = (select MIN(KAISYA) from SNAME where MAIN between :SKEY and :EKEY) order by MAIN, SUB", mcnnMate)
            objCmd.Parameters.AddWithValue(":SKEY", 700)
            objCmd.Parameters.AddWithValue(":EKEY", 799)
            lsvList.Items.Clear()
            Dim itm As ListViewItem = Nothing
            Dim rd As OracleDataReader = objCmd.ExecuteReader()
            Do While rd.Read()
                Dim lngNo As Long = CLng(rd("MAIN")) - 700
                If itm Is Nothing OrElse CLng(itm.Tag) <> lngNo Then
                    itm = lsvList.Items.Add(lngNo.ToString)
                    itm.Tag = lngNo
                    itm.SubItems.Add("")
                    itm.SubItems.Add("")
                End If
                If CLng(rd("SUB")) = 0 Then
                    itm.SubItems(1).Text = rd("NM").ToString.TrimEnd
                Else
                    itm.SubItems(2).Text = (itm.SubItems(2).Text & " " & rd("NM").ToString.Trim).Trim
                End If
            Loop
            rd.Close()
            If lsvList.Items.Count > 0 Then
                lsvList.Items(0).Selected = True
                lsvList.Items(0).Focused = True
            End If
        End Sub

        Private Sub subChoose()
            If lsvList.SelectedItems.Count = 0 Then Exit Sub
            mlngOutCD = CLng(lsvList.SelectedItems(0).Tag)
            mblnOutFlag = True
            Me.Close()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Escape, Keys.F1
                    Me.Close()
                    Return True
                Case Keys.Enter
                    If Me.ActiveControl Is lsvList Then
                        subChoose()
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
