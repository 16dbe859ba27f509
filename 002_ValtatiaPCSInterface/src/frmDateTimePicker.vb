''' <summary>
''' Picks a date on a calendar; SelectedDate (also Value) holds it when the dialog closes with OK.
''' </summary>
Public Class frmDateTimePicker
    Inherits Form

    ''' <summary>
    ''' MaxSelectionCount = 1 keeps the selection to one day, so SelectionStart alone is the picked
    ''' date. A single month sets the calendar's size, and the layout in the constructor reads that
    ''' size.
    ''' </summary>
    Private ReadOnly calDate As New MonthCalendar With {.Name = "calDate", .Location = New Point(12, 12), .MaxSelectionCount = 1, .CalendarDimensions = New Size(1, 1)}

    Public Sub New()
        Dim fntButton As New Font("Microsoft Sans Serif", 14.25!, FontStyle.Bold)
        Text = "Select Date"
        Name = "frmDateTimePicker"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        calDate.Font = New Font("Microsoft Sans Serif", 14.25!)
        Controls.Add(calDate)
        ' The buttons sit 10 pixels below the calendar at its font-driven size, and the row is at
        ' least 300 wide. Example: a 250-wide calendar gives intWidth 300, so each button is 145
        ' wide, at x 12 and x 167.
        Dim intTop As Integer = calDate.Top + calDate.Height + 10
        Dim intWidth As Integer = Math.Max(calDate.Width, 300)
        ' Because each button carries a DialogResult, clicking it closes the modal dialog with
        ' that result without needing a handler.
        Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Font = fntButton, .Location = New Point(12, intTop), .Size = New Size(intWidth \ 2 - 5, 55), .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "CANCEL", .Font = fntButton, .Location = New Point(17 + intWidth \ 2, intTop), .Size = New Size(intWidth \ 2 - 5, 55), .DialogResult = DialogResult.Cancel}
        Controls.AddRange({btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' This leaves a 12-pixel margin on each side and 12 pixels below the 55-pixel buttons.
        ClientSize = New Size(intWidth + 24, intTop + 67)
    End Sub

    Public Property SelectedDate As Date
        Get
            ' .Date drops any time part, so callers get midnight of the picked day.
            Return calDate.SelectionStart.Date
        End Get
        Set(value As Date)
            ' A date outside the calendar's MinDate to MaxDate range throws here.
            calDate.SetDate(value)
        End Set
    End Property

    Public Property Value As Date
        Get
            Return SelectedDate
        End Get
        Set(value As Date)
            SelectedDate = value
        End Set
    End Property

End Class
