''' <summary>
''' Touch keyboard for text. The text typed comes back in Value when the dialog closes with OK;
''' with blnPassword it is hidden, with blnSelectText the starting text is selected so that typing
''' replaces it.
''' </summary>
Public Class frmKeypadAlpha

    Public Sub New()
        Me.New("", "", False, False)
    End Sub

    Public Sub New(strPrompt As String, Optional strValue As String = "", Optional blnPassword As Boolean = False, Optional blnSelectText As Boolean = False)
        InitializeComponent()
        lblPrompt.Text = strPrompt
        txtValue.Text = strValue
        txtValue.UseSystemPasswordChar = blnPassword
        ' Each character becomes one key, placed ten to a row by i Mod 10 and i \ 10, so the 40
        ' keys fill four rows. Example: index 23, "F", lands in row 2, column 3.
        Dim arrKeys As String() = ("1234567890QWERTYUIOPASDFGHJKL-ZXCVBNM./<").Select(Function(c) c.ToString()).ToArray()
        arrKeys(arrKeys.Length - 1) = "<"
        For i As Integer = 0 To arrKeys.Length - 1
            AddKey(arrKeys(i), i Mod 10, i \ 10)
        Next
        ' Ten 10% columns and four 25% rows split the panel evenly; without these styles the
        ' docked buttons would not share the space equally.
        For i As Integer = 0 To 9
            pnlKeys.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 10.0F))
        Next
        For i As Integer = 0 To 3
            pnlKeys.RowStyles.Add(New RowStyle(SizeType.Percent, 25.0F))
        Next
        ' SPACE sits outside the key panel at a fixed position but shares Key_Click, which
        ' recognises it by its text.
        Dim btnSpace As New Button With {.Text = "SPACE", .Font = btnOK.Font, .Location = New Point(185, 380), .Size = New Size(390, 55), .Name = "btnSpace"}
        AddHandler btnSpace.Click, AddressOf Key_Click
        Controls.Add(btnSpace)
        ' With SelectAll the first key pressed replaces the starting text; otherwise the caret
        ' goes to the end so that keys append.
        If blnSelectText Then
            txtValue.SelectAll()
        Else
            txtValue.SelectionStart = txtValue.Text.Length
        End If
    End Sub

    Private Sub AddKey(strKey As String, intColumn As Integer, intRow As Integer)
        Dim btnKey As New Button With {.Text = strKey, .Dock = DockStyle.Fill, .Font = btnOK.Font, .Name = "btnKey" & intRow & intColumn}
        AddHandler btnKey.Click, AddressOf Key_Click
        pnlKeys.Controls.Add(btnKey, intColumn, intRow)
    End Sub

    ''' <summary>The text typed, as it stands when the dialog closes.</summary>
    Public Property Value As String
        Get
            Return txtValue.Text
        End Get
        Set(value As String)
            txtValue.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Every key is told apart by its caption. Ordinary keys replace any selection with their text.
    ''' "&lt;" removes the selection if there is one, else the last character. The caret then moves
    ''' to the end and focus returns to the box, so the next key appends.
    ''' </summary>
    Private Sub Key_Click(sender As Object, e As EventArgs)
        Dim strKey As String = CType(sender, Button).Text
        Select Case strKey
            Case "<"
                If txtValue.SelectionLength > 0 Then
                    txtValue.SelectedText = ""
                ElseIf txtValue.Text.Length > 0 Then
                    txtValue.Text = txtValue.Text.Substring(0, txtValue.Text.Length - 1)
                End If
            Case "SPACE"
                txtValue.SelectedText = " "
            Case Else
                txtValue.SelectedText = strKey
        End Select
        txtValue.SelectionStart = txtValue.Text.Length
        txtValue.Focus()
    End Sub

    ''' <summary>
    ''' Overridable so that subclasses can check or copy Value before calling this; setting
    ''' DialogResult closes the modal dialog.
    ''' </summary>
    Protected Overridable Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        DialogResult = DialogResult.OK
    End Sub

End Class
