' Stand-in for the maker's slip search dialog (not available): frmDENP_GET.mFrmDENP_GET lists the
' order slips stored in HACY for the company that match the gintIn… values (0 and 99999999 mean
' any), with the names from the copied master tables, and hands back the chosen slip's key.
Namespace frmDENP_GET

    Public Class mFrmDENP_GET
        Inherits clsCommDB.frmListBase

        '--- 入力 ---
        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public gintInMode As Integer
        Public gintInDenpNo As Integer
        Public gintInIKaisya As Integer
        Public gintIn区分 As Integer
        Public gintIn処理日付 As Integer
        Public gintIn伝票日付 As Integer
        Public gintIn店舗 As Integer
        Public glngIn担当者 As Long
        Public gintIn伝票番号 As Integer
        Public gintIn仕入先 As Integer
        Public gdtbTENPO As DataTable
        Public gdtbSIIRE As DataTable
        Public gdtbTANTO As DataTable
        Public gdtbBUMON As DataTable
        '--- 出力 ---
        Public gblnOutFlag As Boolean
        Public gintOut区分 As Integer
        Public gintOut処理日付 As Integer
        Public gintOut店舗 As Integer
        Public gintOut伝票番号 As Integer
        Public gintOut仕入先 As Integer

        Public Sub New()
            MyBase.New("伝票検索", New Size(900, 480))
            With lsvList
                .Columns.Add("区分", 45, HorizontalAlignment.Right)
                .Columns.Add("処理日付", 90)
                .Columns.Add("伝票番号", 80, HorizontalAlignment.Right)
                .Columns.Add("店舗", 140)
                .Columns.Add("仕入先", 160)
                .Columns.Add("担当者", 120)
                .Columns.Add("部門", 110)
                .Columns.Add("数量", 70, HorizontalAlignment.Right)
                .Columns.Add("行数", 50, HorizontalAlignment.Right)
            End With
            subAddControls()
        End Sub

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Me.Visible Then Exit Sub
            gblnOutFlag = False
            gintOut区分 = 0
            gintOut処理日付 = 0
            gintOut店舗 = 0
            gintOut伝票番号 = 0
            gintOut仕入先 = 0
            subList()
            Me.ActiveControl = lsvList
        End Sub

        ' One row per slip key; staff and department are the smallest codes among the slip's lines.
        Private Sub subList()
            Dim objCmd As New OracleCommand()
            objCmd.Connection = mcnnMate
            Dim strSql As String = "select KUBN, S_DATE, TENPO, SIIRE, DENP, MIN(TANTO) as TANTO, MIN(BUMON) as BUMON," &
                " SUM(KOSU) as KOSU, COUNT(DISTINCT MGYO) as GYOSU from HACY where KAISYA = :KAISYA"
            objCmd.Parameters.AddWithValue(":KAISYA", gintInIKaisya)
            Dim strCol() As String = {"KUBN", "S_DATE", "TENPO", "SIIRE", "DENP", "TANTO"}
            Dim lngVal() As Long = {gintIn区分, gintIn処理日付, gintIn店舗, gintIn仕入先, gintIn伝票番号, glngIn担当者}
            For i As Integer = 0 To strCol.Length - 1
                If lngVal(i) <> 0 AndAlso lngVal(i) <> 99999999 Then
                    strSql &= " and " & strCol(i) & " = :" & strCol(i)
                    objCmd.Parameters.AddWithValue(":" & strCol(i), lngVal(i))
                End If
            Next
            objCmd.CommandText = strSql & " group by KUBN, S_DATE, TENPO, SIIRE, DENP order by S_DATE desc, DENP desc"

            lsvList.Items.Clear()
            Dim rd As OracleDataReader = objCmd.ExecuteReader()
            Do While rd.Read()
                Dim itm As New ListViewItem(New String() {
                    rd("KUBN").ToString, Format(CInt(rd("S_DATE")), "0000/00/00"), rd("DENP").ToString,
                    fncNM(gdtbTENPO, rd("TENPO")), fncNM(gdtbSIIRE, rd("SIIRE")), fncNM(gdtbTANTO, rd("TANTO")),
                    fncNM(gdtbBUMON, rd("BUMON")), CDec(rd("KOSU")).ToString("#,0.##"), rd("GYOSU").ToString})
                itm.Tag = New Integer() {CInt(rd("KUBN")), CInt(rd("S_DATE")), CInt(rd("TENPO")), CInt(rd("DENP")), CInt(rd("SIIRE"))}
                lsvList.Items.Add(itm)
            Loop
            rd.Close()
            subSelectFirst()
            Me.Text = "伝票検索 (" & lsvList.Items.Count & "件)"
        End Sub

        ' Code and name, e.g. "3 渋谷店"; a code missing from the copy shows the code alone.
        Private Function fncNM(ByVal dtb As DataTable, ByVal objCD As Object) As String
            Dim row As DataRow = Nothing
            If dtb IsNot Nothing Then row = dtb.Rows.Find(Convert.ChangeType(objCD, dtb.PrimaryKey(0).DataType))
            If row Is Nothing Then Return objCD.ToString
            Return objCD.ToString & " " & row("NM").ToString.TrimEnd
        End Function

        Protected Overrides Sub subChoose()
            If lsvList.SelectedItems.Count = 0 Then Exit Sub
            Dim intKey() As Integer = CType(lsvList.SelectedItems(0).Tag, Integer())
            gintOut区分 = intKey(0)
            gintOut処理日付 = intKey(1)
            gintOut店舗 = intKey(2)
            gintOut伝票番号 = intKey(3)
            gintOut仕入先 = intKey(4)
            gblnOutFlag = True
            Me.Close()
        End Sub

    End Class

End Namespace
