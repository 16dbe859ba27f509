''' <summary>
''' Shows a statistic of the line (such as the downtime by reason) as text.
''' </summary>
Public Class frmProductLineEfficiencyStat
    Inherits Form

    ''' <summary>
    ''' Builds the whole dialog in code: a bold title, a read-only multiline text box holding the
    ''' statistic text, and one CLOSE button.
    ''' </summary>
    Public Sub New(strTitle As String, strStat As String)
        Text = strTitle
        Name = "frmProductLineEfficiencyStat"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(640, 520)
        Controls.Add(New Label With {.Name = "lblTitle", .Text = strTitle, .Font = New Font("Microsoft Sans Serif", 15.75!, FontStyle.Bold), .Location = New Point(12, 9), .Size = New Size(616, 30)})
        ' Courier New gives every character the same width, so text laid out in columns stays
        ' aligned.
        Controls.Add(New TextBox With {.Name = "txtStat", .Text = strStat, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical,
                                       .Font = New Font("Courier New", 12.0!), .Location = New Point(12, 45), .Size = New Size(616, 400)})
        ' CLOSE is both AcceptButton and CancelButton and carries DialogResult OK, so Enter,
        ' Escape or a click all close a modal ShowDialog with OK.
        Dim btnClose As New Button With {.Name = "btnClose", .Text = "CLOSE", .Font = New Font("Microsoft Sans Serif", 14.25!, FontStyle.Bold), .Location = New Point(230, 455), .Size = New Size(180, 55), .DialogResult = DialogResult.OK}
        Controls.Add(btnClose)
        AcceptButton = btnClose
        CancelButton = btnClose
    End Sub

End Class
