' Stand-in for GrapeCity ElTabelle's MultiRowSheet (not available): a sheet of multi-rows (MRows),
' each laid out by a Template (rows of cells under header rows), drawn by this control, with one
' TextBox child as the in-place editor of the active cell. Only the members frmYA0209 calls.
Imports System.ComponentModel

Namespace GrapeCity.Win.ElTabelle

    Public Class MultiRowSheet
        Inherits UserControl
        Implements ISupportInitialize

        Friend Tpl As New Global.GrapeCity.Win.ElTabelle.Template
        Private ReadOnly Rows As New List(Of MRowData)
        Private ActRow As Integer = -1
        Private ActIdx As Integer = -1
        Private TopRow As Integer
        Private ReadOnly Editor As New EditBox
        Private ReadOnly VBar As New VScrollBar
        Private ReadOnly mRowHeaders As RowHeaderList
        Private ReadOnly mRowFooters As New RowFooterList
        Private ReadOnly mShortcuts As New ShortcutList
        Private mEditType As EditType = EditType.Both
        Private mScrollBars As ScrollBars = ScrollBars.Vertical
        Private mAlternate, mKeepHighlighted, mHighlightEditText, mAllowAdd As Boolean
        Private mExitOnArrows As Boolean = True
        Private mPattern As Color()
        Private dirty, loading, inLeave As Boolean
        Private inEnter As Integer
        Private pendRow, pendIdx As Integer
        Private origValue As Object
        Private lastRow As Integer = -1, lastIdx As Integer, lastTime As DateTime

        Public Event CellNotify(ByVal sender As Object, ByVal e As MCellNotifyEventArgs)
        Public Event EnterEdit(ByVal sender As Object, ByVal e As MEnterEditEventArgs)
        Public Event MRowInserted(ByVal sender As Object, ByVal e As MRowInsertedEventArgs)
        Public Event LeaveCell(ByVal sender As Object, ByVal e As MLeaveCellEventArgs)

        ''' <summary>The editor: a TextBox that hands navigation keys and mouse presses to the sheet.</summary>
        Private Class EditBox
            Inherits TextBox
            Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
                Return IsNavKey(keyData) OrElse MyBase.IsInputKey(keyData)
            End Function
        End Class

        Public Sub New()
            mRowHeaders = New RowHeaderList(Me)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Selectable, True)
            SetStyle(ControlStyles.StandardDoubleClick, False)
            BackColor = SystemColors.AppWorkspace
            Editor.BorderStyle = BorderStyle.None
            Editor.AutoSize = False
            Editor.Bounds = New Rectangle(-1000, -1000, 10, 10)
            VBar.Dock = DockStyle.Right
            VBar.Visible = False
            Controls.Add(Editor)
            Controls.Add(VBar)
            AddHandler Editor.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler Editor.KeyPress, AddressOf EditorKeyPress
            AddHandler Editor.GotFocus, Sub(s, e) Invalidate()     ' the active cell's frame, also when a click brings the focus back
            AddHandler Editor.TextChanged, Sub(s, e) If Not loading Then dirty = True
            AddHandler Editor.MouseDown, Sub(s, e) OnMouseDown(New MouseEventArgs(e.Button, e.Clicks, e.X + Editor.Left, e.Y + Editor.Top, e.Delta))
            AddHandler VBar.ValueChanged, Sub(s, e)
                                              TopRow = VBar.Value
                                              PlaceEditor()
                                              Invalidate()
                                          End Sub
        End Sub

#Region "Properties"
        Public WriteOnly Property Data() As TemplateData
            Set(ByVal v As TemplateData)
                Template = v
            End Set
        End Property

        ''' <summary>A copy of the template in use; setting it applies the template's colours and CanActivate.</summary>
        Public Property Template() As Global.GrapeCity.Win.ElTabelle.Template
            Get
                Return Tpl.Clone()
            End Get
            Set(ByVal v As Global.GrapeCity.Win.ElTabelle.Template)
                Dim same As Boolean = v.Items.Count = Tpl.Items.Count
                Tpl = v.Clone()
                For Each hs As HeaderCell() In Tpl.Heads
                    For Each h As HeaderCell In hs
                        h.Owner = Me
                    Next
                Next
                If Not same Then
                    For Each r As MRowData In Rows
                        r.Cells = NewCells()
                    Next
                End If
                Relayout()
            End Set
        End Property

        Public ReadOnly Property ColumnHeaders(ByVal col As Integer, ByVal row As Integer) As HeaderCell
            Get
                Return Tpl.Heads(row)(col)
            End Get
        End Property

        Public ReadOnly Property RowHeaders() As RowHeaderList
            Get
                Return mRowHeaders
            End Get
        End Property

        Public ReadOnly Property RowFooters() As RowFooterList
            Get
                Return mRowFooters
            End Get
        End Property

        Public ReadOnly Property Shortcuts() As ShortcutList
            Get
                Return mShortcuts
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal mrow As Integer, ByVal key As String) As Cell
            Get
                Dim i As Integer = Tpl.IndexOf(key)
                If i < 0 Then Throw New ArgumentException("no cell " & key, "key")
                Return Rows(mrow).Cells(i)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal mrow As Integer, ByVal col As Integer, ByVal row As Integer) As Cell
            Get
                Return Rows(mrow).Cells(Tpl.IndexAt(col, row))
            End Get
        End Property

        ''' <summary>Number of MRows; growing adds empty ones, shrinking drops the last ones.</summary>
        Public Property MaxMRows() As Integer
            Get
                Return Rows.Count
            End Get
            Set(ByVal v As Integer)
                v = Math.Max(0, v)
                If Rows.Count > v Then Rows.RemoveRange(v, Rows.Count - v)
                If ActRow >= v Then
                    ActRow = -1
                    ActIdx = -1
                    dirty = False
                End If
                Do While Rows.Count < v
                    Dim r As New MRowData With {.Cells = NewCells()}
                    ReDim r.Captions(Tpl.RowCount - 1)
                    r.Captions(0) = (Rows.Count + 1).ToString()
                    Rows.Add(r)
                    RaiseEvent MRowInserted(Me, New MRowInsertedEventArgs)
                Loop
                Relayout()
            End Set
        End Property

        Public ReadOnly Property ActiveMRowIndex() As Integer
            Get
                Return ActRow
            End Get
        End Property

        Public ReadOnly Property ActiveCell() As Cell
            Get
                If ActRow < 0 Then Return Nothing
                Return Rows(ActRow).Cells(ActIdx)
            End Get
        End Property

        ''' <summary>Key of the active cell ("" when none); setting it moves within the active MRow.</summary>
        Public Property ActiveCellKey() As String
            Get
                If ActRow < 0 Then Return ""
                Return Tpl.Items(ActIdx).Key
            End Get
            Set(ByVal v As String)
                Dim i As Integer = Tpl.IndexOf(v)
                If ActRow < 0 OrElse i < 0 OrElse Not Activatable(ActRow, i) Then Return
                MoveTo(ActRow, i, DirTo(ActRow, i))
            End Set
        End Property

        Public Property EditType() As EditType
            Get
                Return mEditType
            End Get
            Set(ByVal v As EditType)
                mEditType = v
                LoadEditor()
            End Set
        End Property

        Public Property AlternateMRowColor() As Boolean
            Get
                Return mAlternate
            End Get
            Set(ByVal v As Boolean)
                mAlternate = v
                Invalidate()
            End Set
        End Property

        Public Property MRowColorPattern() As Color()
            Get
                Return mPattern
            End Get
            Set(ByVal v As Color())
                mPattern = v
                Invalidate()
            End Set
        End Property

        Public Property KeepHighlighted() As Boolean
            Get
                Return mKeepHighlighted
            End Get
            Set(ByVal v As Boolean)
                mKeepHighlighted = v
            End Set
        End Property

        Public Property HighlightEditText() As Boolean
            Get
                Return mHighlightEditText
            End Get
            Set(ByVal v As Boolean)
                mHighlightEditText = v
            End Set
        End Property

        Public Property ExitOnArrows() As Boolean
            Get
                Return mExitOnArrows
            End Get
            Set(ByVal v As Boolean)
                mExitOnArrows = v
            End Set
        End Property

        Public Property AllowUserToAddMRows() As Boolean
            Get
                Return mAllowAdd
            End Get
            Set(ByVal v As Boolean)
                mAllowAdd = v
            End Set
        End Property

        Public Property ScrollBars() As ScrollBars
            Get
                Return mScrollBars
            End Get
            Set(ByVal v As ScrollBars)
                mScrollBars = v
                Relayout()
            End Set
        End Property
#End Region

#Region "Methods"
        ''' <summary>Empties every cell.</summary>
        Public Sub Clear()
            For Each r As MRowData In Rows
                For Each c As Cell In r.Cells
                    c.mValue = Nothing
                Next
            Next
            dirty = False
            LoadEditor()
            Invalidate()
        End Sub

        Public Sub KeyAction(ByVal action As MKeyAction)
            If Rows.Count = 0 Then Return
            If action = MKeyAction.ActiveCellReset Then
                If ActRow < 0 Then Return
                ActiveCell.mValue = origValue
                LoadEditor()
                Invalidate()
                Return
            End If
            If ActRow < 0 OrElse action = MKeyAction.DataAreaFirstCell Then
                Dim p As Integer = Find(0, 1)
                If p >= 0 Then GoPos(p, MoveStatus.MoveUp)
                Return
            End If
            Select Case action
                Case MKeyAction.NextCell : StepBy(1, MoveStatus.MoveRight)
                Case MKeyAction.NextRow : StepBy(1, MoveStatus.MoveDown)
                Case MKeyAction.PreviousCell : StepBy(-1, MoveStatus.MoveLeft)
                Case MKeyAction.PrevRow : StepBy(-1, MoveStatus.MoveUp)
            End Select
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Relayout()
        End Sub
#End Region

#Region "Active cell"
        Friend Function RowAt(ByVal mrow As Integer) As MRowData
            Return Rows(mrow)
        End Function

        Private Function NewCells() As Cell()
            Dim a(Tpl.Items.Count - 1) As Cell
            For i As Integer = 0 To a.Length - 1
                a(i) = New Cell(Me, i)
            Next
            Return a
        End Function

        Private Function Activatable(ByVal r As Integer, ByVal i As Integer) As Boolean
            Dim t As TemplateCell = Tpl.Items(i)
            Dim c As Cell = Rows(r).Cells(i)
            Return t.Tab >= 0 AndAlso t.CanActivate AndAlso c.CanActivate AndAlso c.Enabled
        End Function

        ''' <summary>First activatable place from p on (a place = MRow * cells in tab order + place in it), stepping d; -1 if none.</summary>
        Private Function Find(ByVal p As Integer, ByVal d As Integer) As Integer
            Dim ord As List(Of Integer) = Tpl.Order()
            Do While p >= 0 AndAlso p < Rows.Count * ord.Count
                If Activatable(p \ ord.Count, ord(p Mod ord.Count)) Then Return p
                p += d
            Loop
            Return -1
        End Function

        Private Sub GoPos(ByVal p As Integer, ByVal dir As MoveStatus)
            Dim ord As List(Of Integer) = Tpl.Order()
            MoveTo(p \ ord.Count, ord(p Mod ord.Count), dir)
        End Sub

        Private Sub StepBy(ByVal d As Integer, ByVal dir As MoveStatus)
            Dim ord As List(Of Integer) = Tpl.Order()
            Dim p As Integer = Find(ActRow * ord.Count + ord.IndexOf(ActIdx) + d, d)
            If p >= 0 Then GoPos(p, dir)
        End Sub

        ''' <summary>Up/Down: the nearest activatable cell of the same column above or below.</summary>
        Private Sub StepVertical(ByVal d As Integer)
            Dim n As Integer = Tpl.RowCount
            Dim v As Integer = ActRow * n + Tpl.Items(ActIdx).Row + d
            Do While v >= 0 AndAlso v < Rows.Count * n
                For i As Integer = 0 To Tpl.Items.Count - 1
                    Dim t As TemplateCell = Tpl.Items(i)
                    If t.Col = Tpl.Items(ActIdx).Col AndAlso t.Row = v Mod n AndAlso Activatable(v \ n, i) Then
                        MoveTo(v \ n, i, If(d < 0, MoveStatus.MoveUp, MoveStatus.MoveDown))
                        Return
                    End If
                Next
                v += d
            Loop
        End Sub

        Private Function DirTo(ByVal r As Integer, ByVal i As Integer) As MoveStatus
            If ActRow < 0 Then Return MoveStatus.MoveDown
            Dim a As TemplateCell = Tpl.Items(ActIdx), b As TemplateCell = Tpl.Items(i)
            Dim va As Integer = ActRow * Tpl.RowCount + a.Row, vb As Integer = r * Tpl.RowCount + b.Row
            If vb < va Then Return MoveStatus.MoveUp
            If vb > va Then Return MoveStatus.MoveDown
            Return If(b.Col < a.Col, MoveStatus.MoveLeft, MoveStatus.MoveRight)
        End Function

        ''' <summary>Leaves the active cell (LeaveCell, which may cancel or redirect the move) and
        ''' enters cell i of MRow r (EnterEdit, not raised again for moves made inside EnterEdit).</summary>
        Private Function MoveTo(ByVal r As Integer, ByVal i As Integer, ByVal dir As MoveStatus) As Boolean
            If inLeave Then
                pendRow = r
                pendIdx = i
                Return True
            End If
            If r = ActRow AndAlso i = ActIdx Then Return True
            If ActRow >= 0 Then
                Commit()
                Dim e As New MLeaveCellEventArgs(dir)
                pendRow = -1
                inLeave = True
                Try
                    RaiseEvent LeaveCell(Me, e)
                Finally
                    inLeave = False
                End Try
                If pendRow >= 0 Then
                    r = pendRow
                    i = pendIdx
                End If
                If e.Cancel OrElse r >= Rows.Count OrElse (r = ActRow AndAlso i = ActIdx) Then
                    LoadEditor()
                    Return False
                End If
            End If
            ActRow = r
            ActIdx = i
            origValue = ActiveCell.mValue
            EnsureVisible(r)
            LoadEditor()
            If ContainsFocus AndAlso Not Editor.Focused Then Editor.Focus()
            Invalidate()
            If inEnter = 0 Then
                inEnter += 1
                Try
                    RaiseEvent EnterEdit(Me, New MEnterEditEventArgs)
                Finally
                    inEnter -= 1
                End Try
            End If
            Return True
        End Function

        ''' <summary>Puts the editor's text into the active cell.</summary>
        Private Sub Commit()
            If ActRow < 0 OrElse Not dirty Then Return
            dirty = False
            Dim c As Cell = ActiveCell
            If c.T.Kind <> "check" Then c.mValue = c.Conv(Editor.Text)
            Invalidate()
        End Sub

        Friend Sub CommitIfActive(ByVal c As Cell)
            If ActRow >= 0 AndAlso ActiveCell Is c Then Commit()
        End Sub

        Friend Sub CellChanged(ByVal c As Cell)
            If ActRow >= 0 AndAlso ActiveCell Is c Then LoadEditor()
            Invalidate()
        End Sub

        Private Sub LoadEditor()
            If ActRow < 0 Then
                PlaceEditor()
                Return
            End If
            Dim c As Cell = ActiveCell
            loading = True
            Editor.ReadOnly = mEditType = EditType.ReadOnly
            Editor.BackColor = BackOf(ActRow, c)
            Editor.ForeColor = ForeOf(c)
            Editor.TextAlign = c.T.Align
            Editor.Text = c.EditText()
            If mHighlightEditText OrElse mEditType = EditType.Overwrite Then
                Editor.SelectAll()
            Else
                Editor.SelectionStart = Editor.TextLength
            End If
            loading = False
            dirty = False
            PlaceEditor()
        End Sub

        Private Sub FocusIn()
            If ActRow < 0 AndAlso Rows.Count > 0 Then
                Dim p As Integer = Find(0, 1)
                If p >= 0 Then GoPos(p, MoveStatus.MoveDown)
            End If
            If ActRow >= 0 AndAlso Not Editor.Focused Then Editor.Focus()
            Invalidate()
        End Sub

        Private Sub Notify(ByVal n As CellNotifyEvents)
            RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(n))
        End Sub
#End Region

#Region "Keyboard, mouse and focus"
        Friend Shared Function IsNavKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Tab, Keys.Enter, Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.Space
                    Return True
            End Select
            Return False
        End Function

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return IsNavKey(keyData) OrElse MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>Raises KeyDown (also for keys typed in the editor); unless handled there, a
        ''' shortcut or the sheet's own keys move the active cell.</summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse ActRow < 0 Then Return
            Dim acts As MKeyAction() = Nothing
            If mShortcuts.Map.TryGetValue(e.KeyData, acts) Then
                For Each a As MKeyAction In acts
                    KeyAction(a)
                Next
            Else
                Select Case e.KeyData
                    Case Keys.Enter, Keys.Tab : KeyAction(MKeyAction.NextCell)
                    Case Keys.Shift Or Keys.Tab : KeyAction(MKeyAction.PreviousCell)
                    Case Keys.Up, Keys.Down
                        If Not mExitOnArrows Then Return
                        StepVertical(If(e.KeyData = Keys.Up, -1, 1))
                    Case Keys.Left, Keys.Right
                        If Not mExitOnArrows Then Return
                        If e.KeyData = Keys.Left Then StepBy(-1, MoveStatus.MoveLeft) Else StepBy(1, MoveStatus.MoveRight)
                    Case Keys.Space
                        If ActiveCell.T.Kind <> "check" OrElse mEditType = EditType.ReadOnly Then Return
                        Notify(CellNotifyEvents.CheckBoxClick)
                    Case Else
                        Return
                End Select
            End If
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        Private Sub EditorKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If ActRow >= 0 AndAlso ActiveCell.T.Kind = "number" AndAlso Not Char.IsControl(e.KeyChar) AndAlso
               "0123456789-.,".IndexOf(e.KeyChar) < 0 Then e.Handled = True
        End Sub

        ''' <summary>Raises MouseDown (also for presses on the editor, X from the sheet's left edge),
        ''' activates the pressed cell, raises CellNotify for a check box and DoubleClick for a
        ''' second press on the same cell.</summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim r, i As Integer
            If e.Button <> MouseButtons.Left OrElse Not HitTest(e.X, e.Y, r, i) Then Return
            Dim dbl As Boolean = r = lastRow AndAlso i = lastIdx AndAlso (DateTime.Now - lastTime).TotalMilliseconds <= SystemInformation.DoubleClickTime
            lastRow = If(dbl, -1, r)
            lastIdx = i
            lastTime = DateTime.Now
            If Activatable(r, i) Then
                If Not MoveTo(r, i, DirTo(r, i)) Then Return
                If Not Editor.Focused Then Editor.Focus()
                If ActRow = r AndAlso ActIdx = i AndAlso Tpl.Items(i).Kind = "check" AndAlso mEditType <> EditType.ReadOnly Then
                    Notify(CellNotifyEvents.CheckBoxClick)
                End If
            End If
            If dbl Then
                Notify(CellNotifyEvents.DoubleClick)
                OnDoubleClick(EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            FocusIn()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            FocusIn()
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            Commit()
            MyBase.OnLeave(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            Commit()
            MyBase.OnValidating(e)
        End Sub
#End Region

#Region "Layout and drawing"
        Private ReadOnly Property HeadHeight() As Integer
            Get
                Return Tpl.Heads.Count * Tpl.RowHeight
            End Get
        End Property

        Private ReadOnly Property MRowHeight() As Integer
            Get
                Return Tpl.RowCount * Tpl.RowHeight
            End Get
        End Property

        Private ReadOnly Property VisibleMRows() As Integer
            Get
                Return Math.Max(1, (ClientSize.Height - HeadHeight) \ MRowHeight)
            End Get
        End Property

        Private Function CellRect(ByVal r As Integer, ByVal i As Integer) As Rectangle
            Dim t As TemplateCell = Tpl.Items(i)
            Return New Rectangle(Tpl.ColLeft(t.Col), HeadHeight + (r - TopRow) * MRowHeight + t.Row * Tpl.RowHeight, Tpl.Widths(t.Col), Tpl.RowHeight)
        End Function

        Private Function HitTest(ByVal x As Integer, ByVal y As Integer, ByRef r As Integer, ByRef i As Integer) As Boolean
            If y < HeadHeight OrElse x < Tpl.RowHeaderWidth Then Return False
            r = TopRow + (y - HeadHeight) \ MRowHeight
            If r >= Rows.Count Then Return False
            Dim row As Integer = ((y - HeadHeight) Mod MRowHeight) \ Tpl.RowHeight
            For i = 0 To Tpl.Items.Count - 1
                Dim t As TemplateCell = Tpl.Items(i)
                If t.Row = row AndAlso x >= Tpl.ColLeft(t.Col) AndAlso x < Tpl.ColLeft(t.Col + 1) Then Return True
            Next
            Return False
        End Function

        Private Sub Relayout()
            Dim vis As Integer = VisibleMRows
            TopRow = Math.Max(0, Math.Min(TopRow, Rows.Count - vis))
            VBar.Visible = (mScrollBars And ScrollBars.Vertical) <> 0 AndAlso Rows.Count > vis
            VBar.Maximum = Math.Max(0, Rows.Count - 1)
            VBar.LargeChange = vis
            VBar.Value = TopRow
            PlaceEditor()
            Invalidate()
        End Sub

        Private Sub EnsureVisible(ByVal r As Integer)
            If r < TopRow Then TopRow = r
            If r >= TopRow + VisibleMRows Then TopRow = r - VisibleMRows + 1
            Relayout()
        End Sub

        Private Sub PlaceEditor()
            If ActRow < 0 OrElse Tpl.Items(ActIdx).Kind = "check" OrElse ActRow < TopRow OrElse ActRow >= TopRow + VisibleMRows Then
                Editor.Bounds = New Rectangle(-1000, -1000, 10, 10)     ' off the sheet, still holding the focus
            Else
                Dim rc As Rectangle = CellRect(ActRow, ActIdx)
                rc.Inflate(-2, -2)
                Editor.Bounds = rc
                Editor.Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Relayout()
        End Sub

        Private Function BackOf(ByVal r As Integer, ByVal c As Cell) As Color
            If Not c.mBack.IsEmpty Then Return c.mBack
            If c.T.BackColor.ToArgb() = Color.White.ToArgb() Then Return LineColor(r)
            Return c.T.BackColor
        End Function

        Private Function ForeOf(ByVal c As Cell) As Color
            If Not c.Enabled Then Return SystemColors.GrayText
            Return c.T.ForeColor
        End Function

        Private Function LineColor(ByVal r As Integer) As Color
            If mAlternate AndAlso mPattern IsNot Nothing AndAlso mPattern.Length > 0 Then Return mPattern(r Mod mPattern.Length)
            Return Color.White
        End Function

        Private Shared Function Flags(ByVal a As HorizontalAlignment) As TextFormatFlags
            Dim f As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix
            If a = HorizontalAlignment.Center Then f = f Or TextFormatFlags.HorizontalCenter
            If a = HorizontalAlignment.Right Then f = f Or TextFormatFlags.Right
            Return f
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim rh As Integer = Tpl.RowHeight, hw As Integer = Tpl.RowHeaderWidth
            Using pen As New Pen(Color.Gray)
                g.FillRectangle(SystemBrushes.Control, 0, 0, hw, HeadHeight)
                g.DrawRectangle(pen, 0, 0, hw - 1, HeadHeight - 1)
                For hr As Integer = 0 To Tpl.Heads.Count - 1
                    For col As Integer = 0 To Tpl.Widths.Length - 1
                        Dim h As HeaderCell = Tpl.Heads(hr)(col)
                        Dim rc As New Rectangle(Tpl.ColLeft(col), hr * rh, Tpl.Widths(col), rh)
                        Using b As New SolidBrush(h.BackColor)
                            g.FillRectangle(b, rc)
                        End Using
                        TextRenderer.DrawText(g, CStr(h.Value), Font, rc, h.ForeColor, Flags(HorizontalAlignment.Center))
                        g.DrawRectangle(pen, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                    Next
                Next
                For r As Integer = TopRow To Rows.Count - 1
                    Dim y As Integer = HeadHeight + (r - TopRow) * MRowHeight
                    If y >= ClientSize.Height Then Exit For
                    g.FillRectangle(SystemBrushes.Control, 0, y, hw, MRowHeight)
                    g.DrawRectangle(pen, 0, y, hw - 1, MRowHeight - 1)
                    For k As Integer = 0 To Tpl.RowCount - 1
                        TextRenderer.DrawText(g, Rows(r).Captions(k), Font, New Rectangle(0, y + k * rh, hw, rh), SystemColors.ControlText, Flags(HorizontalAlignment.Center))
                        For col As Integer = 0 To Tpl.Widths.Length - 1
                            Dim rc As New Rectangle(Tpl.ColLeft(col), y + k * rh, Tpl.Widths(col), rh)
                            Using b As New SolidBrush(LineColor(r))
                                g.FillRectangle(b, rc)
                            End Using
                            g.DrawRectangle(pen, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                        Next
                    Next
                    For i As Integer = 0 To Tpl.Items.Count - 1
                        DrawCell(g, pen, r, i)
                    Next
                Next
            End Using
            If ActRow >= TopRow AndAlso (ContainsFocus OrElse mKeepHighlighted) Then
                Dim rc As Rectangle = CellRect(ActRow, ActIdx)
                Using p As New Pen(SystemColors.Highlight, 2)
                    g.DrawRectangle(p, rc.X + 1, rc.Y + 1, rc.Width - 3, rc.Height - 3)
                End Using
            End If
        End Sub

        Private Sub DrawCell(ByVal g As Graphics, ByVal pen As Pen, ByVal r As Integer, ByVal i As Integer)
            Dim c As Cell = Rows(r).Cells(i)
            Dim rc As Rectangle = CellRect(r, i)
            Using b As New SolidBrush(BackOf(r, c))
                g.FillRectangle(b, rc)
            End Using
            g.DrawRectangle(pen, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
            If c.T.Kind = "check" Then
                Dim st As ButtonState = If(CInt(If(c.mValue, 0)) <> 0, ButtonState.Checked, ButtonState.Normal)
                If Not c.Enabled Then st = st Or ButtonState.Inactive
                ControlPaint.DrawCheckBox(g, rc.X + (rc.Width - 13) \ 2, rc.Y + (rc.Height - 13) \ 2, 13, 13, st)
            ElseIf ForeOf(c).ToArgb() <> c.T.BackColor.ToArgb() Then    ' text drawn in the template's back colour is hidden
                rc.Inflate(-2, 0)
                TextRenderer.DrawText(g, c.Shown(), Font, rc, ForeOf(c), Flags(c.T.Align))
            End If
        End Sub
#End Region

    End Class

End Namespace
