''' <summary>
''' LabelItemDataSourceProperty Class
''' </summary>
''' <remarks></remarks>
Public Class LabelItemDataSourceProperty

    ''' <summary>
    ''' Type defaults to Text, and the padding and truncation modes both default to None.
    ''' </summary>
    Public Property Type As DataSourceValueType = DataSourceValueType.Text

    Public Property Prefix As String = ""

    Public Property Suffix As String = ""

    Public Property Padding As DataSourceValuePadding = DataSourceValuePadding.None

    Public Property PaddingMinimumLength As Integer = 1

    Public Property PaddingChar As String = ""

    Public Property Truncate As DataSourceValueTruncate = DataSourceValueTruncate.None

    Public Property TruncateMaximumLength As Integer = 1

    Public Property TextFormat As String = ""
    Public Property DecimalPlace As Integer = 2

    ''' <summary>
    ''' Declared without an As clause, so the property's type is Object and it holds a boxed
    ''' Boolean.
    ''' </summary>
    Public Property UseDigitGroupingSeperator = False

End Class

''' <summary>
''' LabelItemDataSource Class
''' </summary>
''' <remarks></remarks>
Public Class LabelItemDataSource

    ''' <summary>
    ''' XmlSerializer writes Name as an attribute of the element instead of as a child element.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute()>
    Public Property Name As String = ""

    ''' <summary>
    ''' Starts as an empty list so callers can add sources without a null check; CF_TransformData
    ''' picks an entry from it by zero-based index.
    ''' </summary>
    Public Property DataSources As List(Of DataSource) = New List(Of DataSource)

End Class

''' <summary>
''' DataSource Class
''' </summary>
''' <remarks></remarks>
Public Class DataSource

    Public Property Type As DataSourceType = DataSourceType.EmbeddedData

    Public Property DataValue As String = ""

    Public Property SampleValue As String = ""

    ''' <summary>
    ''' Each source carries its own formatting settings object, created with the defaults declared
    ''' above.
    ''' </summary>
    Public Property DataSourceProperty As LabelItemDataSourceProperty = New LabelItemDataSourceProperty()

End Class
