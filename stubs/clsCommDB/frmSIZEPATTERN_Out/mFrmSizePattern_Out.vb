' Stand-in for the maker's size-pattern picker (not available): frmSIZEPATTERN_Out.mFrmSizePattern_Out
' lists the size patterns of the name master SNAME (MAIN 700-799; SUB 0 the pattern's name, SUB 1-10
' its sizes) and hands back the chosen pattern number without the 700 offset.
Namespace frmSIZEPATTERN_Out

    Public Class mFrmSizePattern_Out
        Inherits clsCommDB.frmListBase

        Public mcnnMate As OracleConnection
        Public mintInMode As Integer
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long

        Public Sub New()
            MyBase.New("サイズパターン", New Size(640, 420))
            With lsvList
                .Columns.Add("No", 45, HorizontalAlignment.Right)
                .Columns.Add("名称", 150)
                .Columns.Add("サイズ", 420)
            End With
            subAddControls()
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
            subSelectFirst()
        End Sub

        Protected Overrides Sub subChoose()
            If lsvList.SelectedItems.Count = 0 Then Exit Sub
            mlngOutCD = CLng(lsvList.SelectedItems(0).Tag)
            mblnOutFlag = True
            Me.Close()
        End Sub

    End Class

End Namespace
