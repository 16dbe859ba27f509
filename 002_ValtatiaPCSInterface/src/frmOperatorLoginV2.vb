Imports System.Windows.Forms.Design

Public Class frmOperatorLoginV2

    ''' <summary>
    ''' Tapping the code box opens a numeric keypad dialog. The box changes only when the keypad
    ''' returns OK, so cancelling keeps whatever code was already there.
    ''' </summary>
    Private Sub txtOperatorCode_Click(sender As Object, e As EventArgs) Handles txtOperatorCode.Click
        Dim txtVal As TextBox = txtOperatorCode
        Using numericKeypad As New frmKeypadNumeric("ENTER USER CODE", "", "", False, False)
            If numericKeypad.ShowDialog() = DialogResult.OK Then
                txtVal.Text = numericKeypad.Value
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Tapping the password box works the same way but uses the alphanumeric keypad. The password
    ''' field is filled only on OK.
    ''' </summary>
    Private Sub txtOperatorPassword_Click(sender As Object, e As EventArgs) Handles txtOperatorPassword.Click
        Dim txtVal As TextBox = txtOperatorPassword
        Using keypad As New frmKeypadAlpha("ENTER PASSWORD", "", True, False)
            If keypad.ShowDialog() = DialogResult.OK Then
                txtVal.Text = keypad.Value
            End If
        End Using
    End Sub

    Private Sub frmOperatorLoginV2_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The machine's IP address goes into a shared global before the title is built, so other
        ' code can read it once this form has loaded. The title then gains the suffix " - Version
        ' {ProductVersion} - IP: {address}".
        g_strCurrIPAddress = clsMethods.GetIPAddress
        Me.Text += String.Format(" - Version {0} - IP: {1}", Application.ProductVersion, g_strCurrIPAddress)
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        ' Quitting happens only after a Yes on the confirmation prompt. Any other answer leaves
        ' the login form open.
        If clsMethods.ShowMessage("Exit application!" & ControlChars.CrLf & ControlChars.CrLf & "Are you sure you want to continue?", "Confirmation", True, Nothing) = DialogResult.Yes Then
            System.Windows.Forms.Application.Exit()
            ' Under Mono, Exit from this dialog opened over a running screen does not end that
            ' screen's message loop, so the exit handler never runs; the program ends here instead.
            End
        End If
    End Sub


    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            Dim strOperatorCode As String = Me.txtOperatorCode.Text.Trim
            Dim strOperatorPassword As String = Me.txtOperatorPassword.Text.Trim

            ' Non-numeric codes stop here. A numeric value that CInt cannot convert, such as one
            ' too large for an Integer, throws instead and is reported by the Catch block.
            If Not IsNumeric(strOperatorCode) Then
                clsMethods.ShowMessage("The operator code must be numeric.", "Error", False, Nothing)
                Exit Sub
            End If

            ' Operator code 0 with the fixed service password logs in without a database lookup.
            ' The operator name is set to "0".
            If strOperatorCode = "0" And strOperatorPassword = "<SERVICE_PASSWORD>" Then
                g_intCurrentOperatorID = CInt(txtOperatorCode.Text)
                g_strCurrentOperator = strOperatorCode
                ' Assigning DialogResult closes this modal form and returns OK to the caller's
                ' ShowDialog.
                Me.DialogResult = DialogResult.OK
            Else
                'Confirm password
                Dim varStatus() As String
                ' Success is judged from the returned array: a non-empty element at index 1 counts
                ' as valid and becomes the current operator's name.
                varStatus = clsDBPCSOperator.ValidateOperator(CInt(txtOperatorCode.Text), txtOperatorPassword.Text)
                If varStatus.Length > 0 And varStatus(1) <> "" Then
                    g_intCurrentOperatorID = CInt(txtOperatorCode.Text)
                    g_strCurrentOperator = varStatus(1)
                    Me.DialogResult = DialogResult.OK
                Else
                    ' -1 marks that no operator is logged in. The form stays open so the user can
                    ' retry.
                    g_intCurrentOperatorID = -1
                    clsMethods.ShowMessage("Invalid Operator Code or Password!" & vbCrLf & "Please try again.", "Operator Password Error", False, Nothing)
                End If
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
        ' Settings open only after the admin password dialog returns OK. A restart is offered only
        ' when the settings dialog itself returns OK.
        Using adminForm As New frmAdminPass()
            If adminForm.ShowDialog() = DialogResult.OK Then
                Using settings As New frmSettings()
                    If settings.ShowDialog() = DialogResult.OK Then
                        If clsMethods.ShowMessage("Application needs to restart to apply the changes!" + vbCrLf + vbCrLf +
                                                  "Click 'YES' to restart it.", "Confirmation", True, Nothing) = DialogResult.Yes Then
                            'Restart the application
                            System.Windows.Forms.Application.Restart()
                        End If
                    End If
                End Using
            End If
        End Using
    End Sub
End Class
