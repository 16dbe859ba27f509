''' <summary>
''' Touch keypad for numbers. The number typed comes back in Value when the dialog closes with OK;
''' with blnAllowDecimal a decimal point may be typed, with blnPassword the digits are hidden.
''' </summary>
Public Class frmKeypadNumeric

    ''' <summary>
    ''' Kept for txtValue_KeyPress, which runs long after the constructor has returned.
    ''' </summary>
    Private ReadOnly m_blnAllowDecimal As Boolean

    Public Sub New()
        Me.New("", "", "", False, False)
    End Sub

    Public Sub New(strPrompt As String, Optional strTitle As String = "", Optional objValue As Object = "",
                   Optional blnAllowDecimal As Boolean = False, Optional blnPassword As Boolean = False)
        InitializeComponent()
        m_blnAllowDecimal = blnAllowDecimal
        lblPrompt.Text = strPrompt
        If strTitle <> "" Then Me.Text = strTitle
        ' If(objValue, "") turns Nothing into an empty box; any other object is shown through its
        ' ToString.
        txtValue.Text = If(objValue, "").ToString()
        txtValue.UseSystemPasswordChar = blnPassword
        ' The twelve keys fill 3 columns by 4 rows through i Mod 3 and i \ 3. The tenth slot
        ' (column 0, row 3) is "." when decimals are allowed, otherwise "CLR", so decimal mode has
        ' no clear key.
        Dim arrKeys As String() = {"7", "8", "9", "4", "5", "6", "1", "2", "3", If(blnAllowDecimal, ".", "CLR"), "0", "<"}
        For i As Integer = 0 To arrKeys.Length - 1
            Dim btnKey As New Button With {.Text = arrKeys(i), .Dock = DockStyle.Fill, .Font = btnOK.Font, .Name = "btnKey" & i}
            AddHandler btnKey.Click, AddressOf Key_Click
            pnlKeys.Controls.Add(btnKey, i Mod 3, i \ 3)
        Next
        For i As Integer = 0 To 2
            pnlKeys.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3F))
        Next
        For i As Integer = 0 To 3
            pnlKeys.RowStyles.Add(New RowStyle(SizeType.Percent, 25.0F))
        Next
        ' The starting value is selected so that the first key typed replaces it.
        txtValue.SelectAll()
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
    ''' A "." is refused whenever the text already holds a point, even if that point is inside the
    ''' selection about to be replaced. "CLR" empties the box whatever is selected.
    ''' </summary>
    Protected Overridable Sub Key_Click(sender As Object, e As EventArgs)
        Dim strKey As String = CType(sender, Button).Text
        Select Case strKey
            Case "<"
                If txtValue.SelectionLength > 0 Then
                    txtValue.SelectedText = ""
                ElseIf txtValue.Text.Length > 0 Then
                    txtValue.Text = txtValue.Text.Substring(0, txtValue.Text.Length - 1)
                End If
            Case "CLR"
                txtValue.Text = ""
            Case "."
                If Not txtValue.Text.Contains(".") Then txtValue.SelectedText = "."
            Case Else
                txtValue.SelectedText = strKey
        End Select
        txtValue.SelectionStart = txtValue.Text.Length
        txtValue.Focus()
    End Sub

    Private Sub txtValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtValue.KeyPress
        ' Typed keys are checked as the touch keys are: digits, one point where decimals are allowed.
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Return
        ' In password mode any key is accepted unchecked, letters included.
        If txtValue.UseSystemPasswordChar Then Return
        ' A second point, or any point when decimals are off, falls through to Handled = True and
        ' is dropped.
        If e.KeyChar = "."c AndAlso m_blnAllowDecimal AndAlso Not txtValue.Text.Contains(".") Then Return
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Overridable so that subclasses can act on Value first; setting DialogResult closes the modal
    ''' dialog.
    ''' </summary>
    Protected Overridable Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        DialogResult = DialogResult.OK
    End Sub

End Class
