''' <summary>
''' The touch keyboard for callers that pass the text through g_strKeyboard: it starts with
''' g_strKeyboard and writes the text typed back to it on OK.
''' </summary>
Public Class frmKeyboard
    Inherits frmKeypadAlpha

    Public Sub New()
        MyBase.New("", g_strKeyboard, False, True)
    End Sub

    Protected Overrides Sub btnOK_Click(sender As Object, e As EventArgs)
        g_strKeyboard = Value
        MyBase.btnOK_Click(sender, e)
    End Sub

End Class
