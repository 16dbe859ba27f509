' Stand-in for Infragistics.Win (grid and controls on WinForms).
Namespace Infragistics.Win
    Public Class Appearance
    End Class
End Namespace
