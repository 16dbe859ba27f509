''' <summary>
''' Where a label template reads its data from, serialized with the label.
''' </summary>
Public Class LabelDatabaseProperty
    Public Property ConnectionType As DatabaseConnectionType = DatabaseConnectionType.None
    Public Property TextFilePath As String = ""
    Public Property FirstRowIsHeader As Boolean = True
    Public Property SQLServer As String = ""
    Public Property SQLDatabase As String = ""
    Public Property SQLUseWindowAuth As Boolean
    Public Property SQLUserName As String = ""
    Public Property SQLUserPass As String = ""
    Public Property SQLConnectionTimeOut As Integer = 15
    Public Property SQLStatement As String = ""
End Class

''' <summary>
''' Where the print quantity comes from; FieldName names the data column for PrintQuantitySource.Database.
''' </summary>
Public Class PrintQuantityProperty
    Public Property FromSource As PrintQuantitySource = PrintQuantitySource.PrintDialog
    Public Property FieldName As String = ""
End Class

''' <summary>
''' One condition of the label's database filter.
''' </summary>
Public Class DatabaseFilterProperty
    Public Property Condition As DatabaseFilterCondition = DatabaseFilterCondition.And
    Public Property FieldName As String = ""
    Public Property [Operator] As DatabaseFilterOperator = DatabaseFilterOperator.Equals
    Public Property ValueType As DatabaseFilterValueType = DatabaseFilterValueType.TextValue
    Public Property Value As String = ""
End Class

''' <summary>
''' Printer details read by ExLabelPrinting.GetPrinterInfo.
''' </summary>
Public Class PrinterInfoProperty
    Public Property PrinterDriverName As String = ""
    Public Property PrinterPort As String = ""
    Public Property PrinterReady As Boolean = False
    Public Property PrinterDPI As Integer = 0
End Class
