' Stand-in for GrapeCity ElTabelle's Template and TemplateData (not available): the layout of one
' multi-row (MRow) of a MultiRowSheet, read from a plain text (the form's resx entry
' mrsMEISAI.Data is such a text, turned into a TemplateData by TemplateDataConverter).
'
' Text format, one item a line, fields separated by blanks, lines starting with # ignored:
'   rowheader <width of the row header>
'   rowheight <height of one row of cells>
'   widths <w0> <w1> ...                         column widths, left to right
'   head<r> <text0>|<text1>|...                  column header row r (0, 1, ...), one text a column
'   cell <key> <col> <row> <text|number|check> <left|center|right> <canActivate 1|0> <tab>
'        [<format>|- [<back colour>]]           tab: place in the tab order, -1 = none;
'                                               format: .NET number format; colour: name or #RRGGBB
Imports System.ComponentModel
Imports System.Globalization

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>A column header cell of the template.</summary>
    Public Class HeaderCell
        Friend Owner As Control
        Friend Width As Integer
        Friend Height As Integer
        Private mValue As Object = ""
        Private mFore As Color = SystemColors.ControlText
        Private mBack As Color = SystemColors.Control

        Public Property Value() As Object
            Get
                Return mValue
            End Get
            Set(ByVal v As Object)
                mValue = v
                Changed()
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return mFore
            End Get
            Set(ByVal v As Color)
                mFore = v
                Changed()
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return mBack
            End Get
            Set(ByVal v As Color)
                mBack = v
                Changed()
            End Set
        End Property

        Public ReadOnly Property Size() As Size
            Get
                Return New Size(Width, Height)
            End Get
        End Property

        Private Sub Changed()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        Friend Function Clone() As HeaderCell
            Dim h As HeaderCell = DirectCast(MemberwiseClone(), HeaderCell)
            h.Owner = Nothing
            Return h
        End Function
    End Class

    ''' <summary>A cell of the template: its place, kind and the defaults of the sheet's cells.</summary>
    Public Class TemplateCell
        Friend Key As String
        Friend Col As Integer
        Friend Row As Integer
        Friend Kind As String                  ' text, number, check
        Friend Align As HorizontalAlignment
        Friend Tab As Integer                  ' place in the tab order, -1 none
        Friend Format As String
        Private mCanActivate As Boolean = True
        Private mFore As Color = Color.Black
        Private mBack As Color = Color.White

        Public Property CanActivate() As Boolean
            Get
                Return mCanActivate
            End Get
            Set(ByVal v As Boolean)
                mCanActivate = v
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return mFore
            End Get
            Set(ByVal v As Color)
                mFore = v
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return mBack
            End Get
            Set(ByVal v As Color)
                mBack = v
            End Set
        End Property

        Friend Function Clone() As TemplateCell
            Return DirectCast(MemberwiseClone(), TemplateCell)
        End Function
    End Class

    ''' <summary>The layout of one MRow: columns, header rows and cells.</summary>
    Public Class Template
        Friend RowHeaderWidth As Integer = 30
        Friend RowHeight As Integer = 20
        Friend Widths As Integer() = New Integer() {}
        Friend Heads As New List(Of HeaderCell())      ' one array (a cell a column) per header row
        Friend Items As New List(Of TemplateCell)
        Friend RowCount As Integer = 1                 ' rows of cells in one MRow

        Public ReadOnly Property Cells(ByVal col As Integer, ByVal row As Integer) As TemplateCell
            Get
                Return Items(IndexAt(col, row))
            End Get
        End Property

        Public ReadOnly Property ColumnHeaders(ByVal col As Integer, ByVal row As Integer) As HeaderCell
            Get
                Return Heads(row)(col)
            End Get
        End Property

        Friend Function IndexAt(ByVal col As Integer, ByVal row As Integer) As Integer
            For i As Integer = 0 To Items.Count - 1
                If Items(i).Col = col AndAlso Items(i).Row = row Then Return i
            Next
            Throw New ArgumentOutOfRangeException("col", "no cell at (" & col & ", " & row & ")")
        End Function

        Friend Function IndexOf(ByVal key As String) As Integer
            For i As Integer = 0 To Items.Count - 1
                If Items(i).Key = key Then Return i
            Next
            Return -1
        End Function

        ''' <summary>Place of an item among the tab-ordered cells whose template CanActivate is True.</summary>
        Friend Function TabRank(ByVal i As Integer) As Integer
            Dim n As Integer = 0
            For Each t As TemplateCell In Items
                If t.Tab >= 0 AndAlso t.CanActivate AndAlso t.Tab < Items(i).Tab Then n += 1
            Next
            Return n
        End Function

        ''' <summary>Item indexes of the cells with a tab place, in tab order.</summary>
        Friend Function Order() As List(Of Integer)
            Dim l As New List(Of Integer)
            For i As Integer = 0 To Items.Count - 1
                If Items(i).Tab >= 0 Then l.Add(i)
            Next
            l.Sort(Function(a, b) Items(a).Tab.CompareTo(Items(b).Tab))
            Return l
        End Function

        Friend Function ColLeft(ByVal col As Integer) As Integer
            Dim x As Integer = RowHeaderWidth
            For c As Integer = 0 To col - 1
                x += Widths(c)
            Next
            Return x
        End Function

        Friend Sub CopyTo(ByVal t As Template)
            t.RowHeaderWidth = RowHeaderWidth
            t.RowHeight = RowHeight
            t.Widths = DirectCast(Widths.Clone(), Integer())
            t.RowCount = RowCount
            t.Heads = New List(Of HeaderCell())
            For Each hs As HeaderCell() In Heads
                t.Heads.Add(Array.ConvertAll(hs, Function(h) h.Clone()))
            Next
            t.Items = Items.ConvertAll(Function(c) c.Clone())
        End Sub

        Friend Function Clone() As Template
            Dim t As New Template
            CopyTo(t)
            Return t
        End Function

        Friend Sub Parse(ByVal text As String)
            For Each raw As String In text.Split(ControlChars.Lf)
                Dim line As String = raw.Trim()
                If line = "" OrElse line.StartsWith("#") Then Continue For
                Dim f As String() = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                Select Case f(0)
                    Case "rowheader"
                        RowHeaderWidth = CInt(f(1))
                    Case "rowheight"
                        RowHeight = CInt(f(1))
                    Case "widths"
                        ReDim Widths(f.Length - 2)
                        For c As Integer = 1 To f.Length - 1
                            Widths(c - 1) = CInt(f(c))
                        Next
                    Case "cell"
                        Dim c As New TemplateCell With {.Key = f(1), .Col = CInt(f(2)), .Row = CInt(f(3)), .Kind = f(4),
                            .Align = DirectCast([Enum].Parse(GetType(HorizontalAlignment), f(5), True), HorizontalAlignment),
                            .CanActivate = f(6) = "1", .Tab = CInt(f(7))}
                        If f.Length > 8 AndAlso f(8) <> "-" Then c.Format = f(8)
                        If f.Length > 9 Then c.BackColor = ColorTranslator.FromHtml(f(9))
                        Items.Add(c)
                        RowCount = Math.Max(RowCount, c.Row + 1)
                    Case Else
                        If Not f(0).StartsWith("head") Then Throw New FormatException("template line: " & line)
                        Dim texts As String() = line.Substring(f(0).Length).Trim().Split("|"c)
                        Dim hs(Widths.Length - 1) As HeaderCell
                        For c As Integer = 0 To hs.Length - 1
                            hs(c) = New HeaderCell With {.Width = Widths(c), .Height = RowHeight}
                            If c < texts.Length Then hs(c).Value = texts(c)
                        Next
                        Heads.Add(hs)
                End Select
            Next
        End Sub
    End Class

    ''' <summary>The template as the designer stores it (resx text, see the top of this file).</summary>
    <TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        Inherits Template

        Friend Shared Function FromText(ByVal text As String) As TemplateData
            Dim d As New TemplateData
            d.Parse(text)
            Return d
        End Function
    End Class

    Public Class TemplateDataConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then Return TemplateData.FromText(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class

End Namespace
