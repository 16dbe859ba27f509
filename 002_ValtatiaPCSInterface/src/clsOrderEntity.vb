''' <summary>
''' Holds one order's header details, with every field defaulting to 0 or an empty string. CompanyID
''' is stored as text.
''' </summary>
Public Class clsOrderEntity
    Public OrderID As Long = 0
    Public CompanyID As String = ""
    Public CompanyName As String = ""
    Public Address1 As String = ""
    Public Address2 As String = ""
    Public Contact As String = ""
    Public Note As String = ""
End Class
