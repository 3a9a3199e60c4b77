''' <summary>
''' A modal date picker in which the caller clears mblnOutFlag, shows the form, and reads
''' mdtmOutDate only when the flag comes back True. Enter or a clicked date sets the flag, copies
''' the calendar's SelectionEnd and closes the form, while Escape, F3 or Cancel clear the flag and
''' close it. Arrow and page keys move SelectionEnd by a day, a week or a month. The constructor
''' sizes and positions the form from the OS name and the screen size.
''' </summary>
Public Class mFrmMCalender

    Public mstrInType As String
    Public mblnOutFlag As Boolean
    Public mdtmOutDate As Date

    Public Sub New()
        InitializeComponent()

        ' IndexOf returns -1 when the text is absent, so "0 <" is true only for a match after the
        ' first character, and the "7" test matches any digit 7 in the full OS name.
        If 0 < My.Computer.Info.OSFullName.IndexOf("Vista") _
            Or 0 < My.Computer.Info.OSFullName.IndexOf("7") Then
            Me.Width = 226
            Me.Left = Me.Left - 28
            btnCancel.Left = 23
        ElseIf 0 < My.Computer.Info.OSFullName.IndexOf("2008") Then
            Me.Width = 282
            Me.Left = Me.Left - 84
            btnCancel.Left = 52
        End If

        Dim intScreenHeight As Integer
        intScreenHeight = My.Computer.Screen.Bounds.Height
        ' On screens taller than 768 pixels the form is centred in the extra space, e.g. a
        ' 1920x1080 screen gives Top = 156 and moves Left right by 448.
        If 768 < intScreenHeight Then
            Me.Top = (intScreenHeight - 768) \ 2
            Me.Left = Me.Left + (My.Computer.Screen.Bounds.Width - 1024) \ 2
        End If

    End Sub

    Private Sub mFrmMCalender_FormClosed(sender As System.Object, _
                   e As System.Windows.Forms.FormClosedEventArgs) _
              Handles MyBase.FormClosed

    End Sub

    Private Sub mFrmMCalender_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    End Sub
    Private Sub mFrmMCalender_KeyDown(sender As System.Object, _
              e As System.Windows.Forms.KeyEventArgs) _
         Handles Me.KeyDown

        ' Backward moves are clamped to this date, while forward moves have no upper limit here.
        Dim Min As Date = "1900/01/01"

        Select Case e.KeyCode
            Case Keys.Escape, Keys.F3
                mblnOutFlag = False
                Me.Close()
            Case Keys.Up
                'change selection
                If mclMCalender1.SelectionEnd.AddDays(-7) < Min Then
                    mclMCalender1.SelectionEnd = Min
                Else
                    mclMCalender1.SelectionEnd = mclMCalender1.SelectionEnd.AddDays(-7)
                End If
            Case Keys.Down
                'change selection
                mclMCalender1.SelectionEnd = mclMCalender1.SelectionEnd.AddDays(7)
            Case Keys.PageUp
                'change selection
                If mclMCalender1.SelectionEnd.AddMonths(-1) < Min Then
                    mclMCalender1.SelectionEnd = Min
                Else
                    mclMCalender1.SelectionEnd = mclMCalender1.SelectionEnd.AddMonths(-1)
                End If
            Case Keys.PageDown
                'change selection
                mclMCalender1.SelectionEnd = mclMCalender1.SelectionEnd.AddMonths(1)
            Case Keys.Right
                'change selection
                mclMCalender1.SelectionEnd = mclMCalender1.SelectionEnd.AddDays(1)
            Case Keys.Left
                'change selection
                If mclMCalender1.SelectionEnd.AddDays(-1) < Min Then
                    mclMCalender1.SelectionEnd = Min
                Else
                    mclMCalender1.SelectionEnd = mclMCalender1.SelectionEnd.AddDays(-1)
                End If
            Case Keys.Enter
                mblnOutFlag = True
                mdtmOutDate = mclMCalender1.SelectionEnd
                Me.Close()
        End Select
        ' Every key is marked handled, including keys that no case lists.
        e.Handled = True

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) _
            Handles btnCancel.Click

        mblnOutFlag = False
        Me.Close()

    End Sub

    Private Sub mclMCalender_DateSelected(sender As System.Object, e As System.Windows.Forms.DateRangeEventArgs) _
         Handles mclMCalender1.DateSelected

        mblnOutFlag = True
        ' SelectionEnd is used, as in the Enter case, so both ways of choosing return the same
        ' date.
        mdtmOutDate = mclMCalender1.SelectionEnd
        Me.Close()

    End Sub

    Private Sub mFrmMCalender_Shown(sender As System.Object, e As System.EventArgs) _
            Handles Me.Shown

        ' Focus is moved to the calendar so that the key handling and Enter work without a click
        ' first.
        mclMCalender1.Focus()

    End Sub

End Class
