' Stand-in for the maker's master search dialog (not available): frmMASTER_GET.mfrmMASTER_GET lists
' code and name of one master of the company (3 stores, 5 departments, 8 suppliers, 9 brands,
' 13 the name master SNAME with mintInMasterSub as MAIN, 14 staff) within the condition ranges,
' and hands back the chosen row. The program keeps one instance and shows it again and again.
Namespace frmMASTER_GET

    Public Class mfrmMASTER_GET
        Inherits clsCommDB.frmListBase

        '--- 入力 ---
        Public mcnnMate As OracleConnection
        Public mobjCmn As clsCommDB.mclsCommDB
        Public mintInMaster As Integer
        Public mintInMasterSub As Integer
        Public mintInKaisya As Integer
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        '--- 出力 ---
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public mstrOutNM As String = ""

        Private pnlCond As New Panel
        Private lblCond(1) As Label
        Private txtFrom(1) As TextBox
        Private txtTo(1) As TextBox
        Private lblKara(1) As Label

        Public Sub New()
            MyBase.New("マスター検索", New Size(420, 500))

            For i As Integer = 0 To 1
                lblCond(i) = New Label With {.Location = New Point(8, 6 + i * 28), .Size = New Size(90, 22), .TextAlign = ContentAlignment.MiddleRight}
                txtFrom(i) = New TextBox With {.Location = New Point(102, 4 + i * 28), .Size = New Size(100, 22), .TextAlign = HorizontalAlignment.Right}
                lblKara(i) = New Label With {.Text = "～", .Location = New Point(206, 6 + i * 28), .Size = New Size(24, 22)}
                txtTo(i) = New TextBox With {.Location = New Point(232, 4 + i * 28), .Size = New Size(100, 22), .TextAlign = HorizontalAlignment.Right}
                pnlCond.Controls.AddRange(New Control() {lblCond(i), txtFrom(i), lblKara(i), txtTo(i)})
            Next
            pnlCond.Dock = DockStyle.Top

            With lsvList
                .Columns.Add("コード", 100, HorizontalAlignment.Right)
                .Columns.Add("名称", 270)
            End With

            subAddControls(pnlCond)
        End Sub

        ' Every showing starts with no answer and the conditions the caller has just set.
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Me.Visible Then Exit Sub
            mblnOutFlag = False
            mlngOutCD = 0
            mstrOutNM = ""
            Dim blnFlag() As Boolean = {mblnInCond1_Flag, mblnInCond2_Flag}
            lblCond(0).Text = mstrInCond1_Name
            lblCond(1).Text = mstrInCond2_Name
            txtFrom(0).Text = mlngInCond1_From.ToString
            txtTo(0).Text = mlngInCond1_To.ToString
            txtFrom(1).Text = mlngInCond2_From.ToString
            txtTo(1).Text = mlngInCond2_To.ToString
            For i As Integer = 0 To 1
                lblKara(i).Visible = blnFlag(i)
                lblCond(i).Visible = blnFlag(i)
                txtFrom(i).Visible = blnFlag(i)
                txtTo(i).Visible = blnFlag(i)
            Next
            pnlCond.Visible = mblnInCond1_Flag Or mblnInCond2_Flag
            pnlCond.Height = If(mblnInCond2_Flag, 60, 32)
            subList()
            Me.ActiveControl = lsvList
        End Sub

        ' Conditions with the flag on are read from the boxes and limit the codes.
        Private Sub subList()
            Dim strTable As String
            Dim strCD As String = "CD"
            Select Case mintInMaster
                Case 3 : strTable = "TENPO"
                Case 5 : strTable = "BUMON"
                Case 8 : strTable = "SIIRE"
                Case 9 : strTable = "MAKER"
                Case 13 : strTable = "SNAME" : strCD = "SUB"
                Case 14 : strTable = "TANTO"
                Case Else : strTable = ""
            End Select
            Me.Text = "マスター検索"
            lsvList.Items.Clear()
            If strTable = "" Then Exit Sub

            Dim objCmd As New OracleCommand()
            objCmd.Connection = mcnnMate
            Dim strSql As String = "select " & strCD & " as CD, NM from " & strTable & " where KAISYA = :KAISYA"
            objCmd.Parameters.AddWithValue(":KAISYA", mintInKaisya)
            If mintInMaster = 13 Then
                strSql &= " and MAIN = :MAIN"
                objCmd.Parameters.AddWithValue(":MAIN", mintInMasterSub)
            End If
            Dim blnFlag() As Boolean = {mblnInCond1_Flag, mblnInCond2_Flag}
            Dim lngFrom() As Long = {mlngInCond1_From, mlngInCond2_From}
            Dim lngTo() As Long = {mlngInCond1_To, mlngInCond2_To}
            For i As Integer = 0 To 1
                If blnFlag(i) Then
                    lngFrom(i) = CLng(Val(txtFrom(i).Text))
                    lngTo(i) = CLng(Val(txtTo(i).Text))
                    strSql &= " and " & strCD & " between :F" & i & " and :T" & i
                    objCmd.Parameters.AddWithValue(":F" & i, lngFrom(i))
                    objCmd.Parameters.AddWithValue(":T" & i, lngTo(i))
                End If
            Next
            objCmd.CommandText = strSql & " order by " & strCD

            Dim rd As OracleDataReader = objCmd.ExecuteReader()
            Do While rd.Read()
                lsvList.Items.Add(New ListViewItem(New String() {rd("CD").ToString, rd("NM").ToString}))
            Loop
            rd.Close()
            subSelectFirst()
            Me.Text = "マスター検索 (" & lsvList.Items.Count & "件)"
        End Sub

        Protected Overrides Sub subChoose()
            If lsvList.SelectedItems.Count = 0 Then Exit Sub
            With lsvList.SelectedItems(0)
                mlngOutCD = CLng(.SubItems(0).Text)
                mstrOutNM = .SubItems(1).Text
            End With
            mblnOutFlag = True
            Me.Close()
        End Sub

        ' Enter in the list chooses the row (frmListBase); in a condition box it moves on, and from
        ' the last box it lists again with the new range.
        Protected Overrides Function fncEnterOther() As Boolean
            If Me.ActiveControl Is txtTo(1) OrElse (Me.ActiveControl Is txtTo(0) AndAlso Not mblnInCond2_Flag) Then
                subList()
                Me.ActiveControl = lsvList
            ElseIf TypeOf Me.ActiveControl Is TextBox Then
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Else
                Return False
            End If
            Return True
        End Function

    End Class

End Namespace
