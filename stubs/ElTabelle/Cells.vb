' Stand-in for GrapeCity ElTabelle's cell, row header, row footer and shortcut collections of a
' MultiRowSheet (not available): only the members frmYA0209 calls.
Imports System.Globalization

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>One cell of one MRow. Number cells hold Decimal values (0 when empty), check cells
    ''' 0 or 1, text cells strings ("" when empty).</summary>
    Public Class Cell
        Friend ReadOnly Sheet As MultiRowSheet
        Friend ReadOnly Idx As Integer
        Friend mValue As Object
        Friend mBack As Color = Color.Empty
        Private mCanActivate As Object            ' Nothing: as the template says
        Private mEnabled As Boolean = True

        Friend Sub New(ByVal sheet As MultiRowSheet, ByVal idx As Integer)
            Me.Sheet = sheet
            Me.Idx = idx
        End Sub

        Friend ReadOnly Property T() As TemplateCell
            Get
                Return Sheet.Tpl.Items(Idx)
            End Get
        End Property

        Public Property Value() As Object
            Get
                Sheet.CommitIfActive(Me)
                Select Case T.Kind
                    Case "number" : Return If(mValue Is Nothing, 0D, mValue)
                    Case "check" : Return If(mValue Is Nothing, 0, mValue)
                    Case Else : Return If(mValue, "")
                End Select
            End Get
            Set(ByVal v As Object)
                mValue = Conv(v)
                Sheet.CellChanged(Me)
            End Set
        End Property

        Public Property Text() As String
            Get
                Sheet.CommitIfActive(Me)
                Return Shown()
            End Get
            Set(ByVal v As String)
                Value = v
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal v As Boolean)
                mEnabled = v
                Sheet.Invalidate()
            End Set
        End Property

        Public Property CanActivate() As Boolean
            Get
                Return If(mCanActivate Is Nothing, T.CanActivate, CBool(mCanActivate))
            End Get
            Set(ByVal v As Boolean)
                mCanActivate = v
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return If(mBack.IsEmpty, T.BackColor, mBack)
            End Get
            Set(ByVal v As Color)
                mBack = v
                Sheet.CellChanged(Me)
            End Set
        End Property

        ''' <summary>Place among the template's activatable cells in tab order (from 0).</summary>
        Public ReadOnly Property TabIndex() As Integer
            Get
                Return Sheet.Tpl.TabRank(Idx)
            End Get
        End Property

        ''' <summary>The text drawn in the cell.</summary>
        Friend Function Shown() As String
            If mValue Is Nothing Then Return ""
            If T.Kind = "number" AndAlso T.Format IsNot Nothing Then Return CDec(mValue).ToString(T.Format)
            Return CStr(mValue)
        End Function

        ''' <summary>The text put into the editor.</summary>
        Friend Function EditText() As String
            If mValue Is Nothing Then Return ""
            If T.Kind = "number" Then Return CDec(mValue).ToString("0.##########", CultureInfo.InvariantCulture)
            Return CStr(mValue)
        End Function

        Friend Function Conv(ByVal v As Object) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
            Select Case T.Kind
                Case "number"
                    If Not TypeOf v Is String Then Return CDec(v)
                    Dim s As String = CStr(v).Trim().Replace(",", "")
                    If s = "" Then Return Nothing
                    Dim d As Decimal
                    If Decimal.TryParse(s, NumberStyles.Number, CultureInfo.InvariantCulture, d) Then Return d
                    Return CDec(Val(s))
                Case "check"
                    If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
                    Return If(Val(CStr(v)) <> 0, 1, 0)
                Case Else
                    Return CStr(v)
            End Select
        End Function
    End Class

    ''' <summary>Cells and row header captions of one MRow.</summary>
    Friend Class MRowData
        Friend Cells As Cell()
        Friend Captions As String()
    End Class

    Public Class RowHeaderCell
        Private ReadOnly mSheet As MultiRowSheet
        Private ReadOnly mRow As MRowData
        Private ReadOnly mIndex As Integer

        Friend Sub New(ByVal sheet As MultiRowSheet, ByVal row As MRowData, ByVal index As Integer)
            mSheet = sheet
            mRow = row
            mIndex = index
        End Sub

        Public Property Caption() As String
            Get
                Return mRow.Captions(mIndex)
            End Get
            Set(ByVal v As String)
                mRow.Captions(mIndex) = v
                mSheet.Invalidate()
            End Set
        End Property
    End Class

    Public Class RowHeaderList
        Private ReadOnly mSheet As MultiRowSheet
        Private mMax As Integer

        Friend Sub New(ByVal sheet As MultiRowSheet)
            mSheet = sheet
        End Sub

        ''' <summary>The row header cell of MRow mrow at (col, row); the header has one column.</summary>
        Default Public ReadOnly Property Item(ByVal mrow As Integer, ByVal col As Integer, ByVal row As Integer) As RowHeaderCell
            Get
                Return New RowHeaderCell(mSheet, mSheet.RowAt(mrow), row)
            End Get
        End Property

        Public Function GetColumnWidth(ByVal col As Integer) As Integer
            Return mSheet.Tpl.RowHeaderWidth
        End Function

        Public Property MaxMHeaders() As Integer
            Get
                Return mMax
            End Get
            Set(ByVal v As Integer)
                mMax = v
            End Set
        End Property
    End Class

    Public Class RowFooterList
        Private mMax As Integer

        Public Property MaxMFooters() As Integer
            Get
                Return mMax
            End Get
            Set(ByVal v As Integer)
                mMax = v
            End Set
        End Property
    End Class

    ''' <summary>Keys bound to key actions; an empty binding (Integer -1) makes the sheet ignore the key.</summary>
    Public Class ShortcutList
        Friend ReadOnly Map As New Dictionary(Of Keys, MKeyAction())

        Public Sub Add(ByVal key As Keys, ByVal actions As MKeyAction())
            Map(key) = actions
        End Sub

        Public Sub Add(ByVal key As Keys, ByVal actions As Integer())
            Dim l As New List(Of MKeyAction)
            For Each a As Integer In actions
                If a >= 0 Then l.Add(CType(a, MKeyAction))
            Next
            Map(key) = l.ToArray()
        End Sub
    End Class

End Namespace
