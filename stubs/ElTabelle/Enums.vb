' Stand-in for GrapeCity ElTabelle's enumerations and event arguments (not available): only the
' values and members that frmYA0209 uses with its MultiRowSheet.
Imports System.ComponentModel

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>Moves of the active cell (KeyAction, Shortcuts). NextRow/PrevRow step like
    ''' NextCell/PreviousCell through the tab order and across lines, but report MoveDown/MoveUp.</summary>
    Public Enum MKeyAction
        NextCell
        PreviousCell
        NextRow
        PrevRow
        DataAreaFirstCell
        ActiveCellReset
    End Enum

    Public Enum EditType
        Overwrite
        [ReadOnly]
        Both
    End Enum

    ''' <summary>Direction of a move, given to LeaveCell.</summary>
    Public Enum MoveStatus
        MoveUp
        MoveDown
        MoveLeft
        MoveRight
    End Enum

    Public Enum CellNotifyEvents
        DoubleClick
        CheckBoxClick
    End Enum

    Public Class MCellNotifyEventArgs
        Inherits EventArgs
        Private ReadOnly mName As CellNotifyEvents
        Public Sub New(ByVal name As CellNotifyEvents)
            mName = name
        End Sub
        Public ReadOnly Property Name() As CellNotifyEvents
            Get
                Return mName
            End Get
        End Property
    End Class

    Public Class MEnterEditEventArgs
        Inherits EventArgs
    End Class

    Public Class MRowInsertedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Raised before the active cell is left; Cancel keeps it.</summary>
    Public Class MLeaveCellEventArgs
        Inherits CancelEventArgs
        Private ReadOnly mStatus As MoveStatus
        Public Sub New(ByVal status As MoveStatus)
            mStatus = status
        End Sub
        Public ReadOnly Property MoveStatus() As MoveStatus
            Get
                Return mStatus
            End Get
        End Property
    End Class

End Namespace
