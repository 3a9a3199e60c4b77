' Stand-in for the maker's cntHaedPanel control (not available): the header panel at the top of a
' screen. mcntHP_Disp shows mcntHP_NAME: 0 title, 1 system name, 2 version, 3/4 store label and
' value, 5/6 terminal label and value, 7/8/9 staff label, code and name; and today's date.
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits System.Windows.Forms.UserControl

        Public mcntHP_NAME(9) As String

        Private mlblName(9) As Label
        Private mlblDate As New Label

        Public Sub New()
            MyBase.New()
            Me.Size = New Size(1012, 96)
            Me.TabStop = False
            Me.SetStyle(ControlStyles.Selectable, False)
            For intI As Integer = 0 To 9
                mlblName(intI) = New Label
                mlblName(intI).AutoSize = True
                mlblName(intI).Font = New Font("ＭＳ ゴシック", 11.25!)
                Me.Controls.Add(mlblName(intI))
            Next
            mlblName(0).AutoSize = False
            mlblName(0).TextAlign = ContentAlignment.MiddleCenter
            mlblName(0).Font = New Font("ＭＳ ゴシック", 18.0!, FontStyle.Bold)
            mlblName(2).ForeColor = Color.DimGray
            mlblDate.AutoSize = True
            mlblDate.Font = mlblName(1).Font
            Me.Controls.Add(mlblDate)
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 9
                mcntHP_NAME(intI) = ""
            Next
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            Dim strWeek() As String = {"日", "月", "火", "水", "木", "金", "土"}
            For intI As Integer = 0 To 9
                mlblName(intI).Text = mcntHP_NAME(intI)
            Next
            mlblDate.Text = Format(Now, "yyyy/MM/dd") & " (" & strWeek(Now.DayOfWeek) & ")"
            subLayout()
            Me.Refresh()
        End Sub

        ' 配置はレイアウトの時に決める（フォームの自動スケールの後でも大きさに合う）
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            subLayout()
        End Sub

        ' 上段：システム名・バージョン・日付 中段：タイトル 下段（右寄せ）：店舗・端末・担当者
        ' （下段の左はフォームが処理区分の表示に使う）
        Private Sub subLayout()
            If mlblName(9) Is Nothing Then Exit Sub
            Dim intW As Integer = Me.ClientSize.Width
            Dim intLine As Integer = Math.Max(20, (Me.ClientSize.Height - 12) \ 3)
            Dim intTop As Integer = 6
            mlblName(1).Location = New Point(8, intTop)
            mlblDate.Location = New Point(intW - mlblDate.PreferredWidth - 8, intTop)
            mlblName(2).Location = New Point(mlblDate.Left - mlblName(2).PreferredWidth - 24, intTop)
            mlblName(0).SetBounds(0, intTop + intLine - 2, intW, intLine + 4)
            Dim intX As Integer = intW - 8
            For intI As Integer = 9 To 3 Step -1
                intX -= mlblName(intI).PreferredWidth
                mlblName(intI).Location = New Point(intX, intTop + intLine * 2 + 2)
                intX -= If(intI = 5 OrElse intI = 7, 24, 4)
            Next
        End Sub

    End Class

End Namespace
