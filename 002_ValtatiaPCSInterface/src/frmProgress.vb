''' <summary>
''' Progress window whose Cancel button raises the shared g_blnAbort flag; loading the form clears
''' it again.
''' </summary>
Public Class frmProgress

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnCancel.Click
        g_blnAbort = True
    End Sub

    Private Sub frmProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        g_blnAbort = False
    End Sub
End Class
