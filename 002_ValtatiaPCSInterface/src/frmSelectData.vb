''' <summary>
''' The selection list of the V1 screens, which name the table in g_strTableData ("Packing",
''' "Label" or "TraySize") before showing it.
''' </summary>
Public Class frmSelectData
    Inherits frmSelectData_V2

    Public Sub New()
        MyBase.New(TableName.Packing)
    End Sub

    Protected Overrides ReadOnly Property Table As TableName
        Get
            Select Case g_strTableData
                Case "Label" : Return TableName.LabelTray
                Case "TraySize" : Return TableName.TraySize
                Case Else : Return TableName.Packing
            End Select
        End Get
    End Property

End Class
