''' <summary>
''' Asks for the administrator password and closes with OK only when it is the admin password
''' (g_strConstAdminPass), as the program's other admin prompts check it.
''' </summary>
Public Class frmAdminPass
    Inherits frmKeypadAlpha

    Public Sub New()
        MyBase.New("Please enter Admin Password:", "", True, False)
    End Sub

    Protected Overrides Sub btnOK_Click(sender As Object, e As EventArgs)
        If Value <> g_strConstAdminPass Then
            clsMethods.ShowMessage("Incorrect Password.", "Error")
            Value = ""
            Return
        End If
        MyBase.btnOK_Click(sender, e)
    End Sub

End Class
