''' <summary>
''' The numeric keypad for callers that pass the value through g_strKeyboard: it starts with
''' g_strKeyboard and writes the number typed back to it on OK.
''' </summary>
Public Class frmKeyboardNumeric
    Inherits frmKeypadNumeric

    Public Sub New()
        MyBase.New("", "", g_strKeyboard, True, False)
    End Sub

    Protected Overrides Sub btnOK_Click(sender As Object, e As EventArgs)
        g_strKeyboard = Value
        MyBase.btnOK_Click(sender, e)
    End Sub

End Class
