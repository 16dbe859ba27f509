''' <summary>
''' A message in large type for the touch screen: OK, or YES and NO for a question; the button
''' pressed is the dialog result.
''' </summary>
Public Class frmShowMessage
    Inherits Form

    Public Sub New(strMessage As String, strTitle As String, blnIsYesNoMsg As Boolean)
        Dim fntButton As New Font("Microsoft Sans Serif", 14.25!, FontStyle.Bold)
        Text = strTitle
        Name = "frmShowMessage"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ' TopMost keeps the message above other windows, including other topmost forms shown
        ' earlier.
        TopMost = True
        ClientSize = New Size(520, 280)
        Controls.Add(New Label With {.Name = "lblMessage", .Text = strMessage, .Font = New Font("Microsoft Sans Serif", 14.25!),
                                     .Location = New Point(12, 12), .Size = New Size(496, 190), .TextAlign = ContentAlignment.MiddleCenter})
        If blnIsYesNoMsg Then
            Dim btnYes As New Button With {.Name = "btnYes", .Text = "YES", .Font = fntButton, .Location = New Point(60, 212), .Size = New Size(180, 55), .DialogResult = DialogResult.Yes}
            Dim btnNo As New Button With {.Name = "btnNo", .Text = "NO", .Font = fntButton, .Location = New Point(280, 212), .Size = New Size(180, 55), .DialogResult = DialogResult.No}
            Controls.AddRange({btnYes, btnNo})
            ' With No as the CancelButton, pressing Escape answers the question with No.
            CancelButton = btnNo
        Else
            Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Font = fntButton, .Location = New Point(170, 212), .Size = New Size(180, 55), .DialogResult = DialogResult.OK}
            Controls.Add(btnOK)
            ' Because OK is both the AcceptButton and the CancelButton, Enter and Escape each
            ' close the message with DialogResult.OK.
            AcceptButton = btnOK
            CancelButton = btnOK
        End If
    End Sub

End Class
