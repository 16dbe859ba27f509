' Holds a label template together with its printer, page, quantity and data-source settings, saves
' it as XML, and turns each label item's list of data sources into an SDK expression before
' printing. SaveLabel serializes the whole container with XmlSerializer. LoadLabel reads it back
' and rebuilds the non-serialized ThermalLabel from the stored LabelLayout XML, so ThermalLabel
' exists only after a load or an explicit assignment. ProcessData or ProcessData2 then walks
' ThermalLabel's items, parses each item's Tag into a LabelItemDataSource, and builds
' CF_TransformData and CF_GS1Field calls through CreateExpression. GetLabelDataSource fills the
' DataTable those methods read, and TransformData applies number, padding, truncation and date
' formatting to a single value.
Imports Neodynamic.SDK.Printing
Imports System.Xml.Serialization
Imports Neodynamic.SDK.ThermalLabel
Imports System.IO
Imports System.Data.SqlClient
Imports Infragistics.Documents.Excel
Imports System.Drawing
Imports System.Drawing.Text

''' <summary>
''' XmlSerializer in SaveLabel and LoadLabel writes and reads every public read/write property
''' below, so renaming or retyping one changes the saved file format.
''' </summary>
<Serializable()>
Public Class LabelContainer
    Implements IDisposable


#Region "VARIABLES"
    ''' <summary>
    ''' Guards Dispose(Boolean) so its body runs only once.
    ''' </summary>
    Private m_blnDisposedValue As Boolean ' To detect redundant calls
#End Region

#Region "CONSTANTS"
    Public Const NUM_OF_COPIES_COLUMN_NAME As String = "1111NumOfCopies1111"
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' Connection settings of the kind GetLabelDataSource takes to fetch label rows.
    ''' </summary>
    Private _LabelDatabase As LabelDatabaseProperty
    Private _LabelFilePath As String
    Private _PrinterSettings As Neodynamic.SDK.Printing.PrinterSettings
    Private _PrinterCommunicationSettings As PrinterCommunicationSettings
    Private _OverwritePrinterSettings As Boolean
    Private _PrintMethod As MediaType
    Private _PrintAsGraphic As Boolean
    Private _PageSizeName As String
    Private _PageSizeWidthInch As Double
    Private _PageSizeHeightInch As Double
    Private _LabelTemplateAutoSize As Boolean
    Private _Orientation As Neodynamic.SDK.Printing.PrintOrientation
    Private _ContainPageNumberVariable As Boolean
    ''' <summary>
    ''' The SDK's XML layout. It is the only form in which the label design is saved, since
    ''' ThermalLabel is excluded from serialization and rebuilt from this in LoadLabel.
    ''' </summary>
    Private _LabelLayout As System.Xml.XmlDocument
    Private _PrintQuantityOptions As PrintQuantityProperty
    Private _Copies As Integer
    Private _DatabaseFilterEnable As Boolean
    Private _DatabaseFilter As List(Of DatabaseFilterProperty)
#End Region

    ''' <summary>
    ''' These defaults give a new template a 203 dpi printer, a 1 x 1 inch auto-sized page printed
    ''' as graphic, one copy and no database filter. LoadLabel falls back to them when the template
    ''' file doesn't exist.
    ''' </summary>
    Public Sub New()
        Me.LabelDatabase = New LabelDatabaseProperty()
        Me.PrinterSettings = New Neodynamic.SDK.Printing.PrinterSettings With {
            .Dpi = 203
        }
        Me.PrinterCommunicationSettings = New PrinterCommunicationSettings()
        Me.OverwritePrinterSettings = False
        ' Assigning Nothing to an enum gives its zero value. Orientation is never assigned, so it
        ' keeps its zero value too.
        Me.PrintMethod = Nothing
        Me.PrintAsGraphic = True
        Me.PageSizeName = ""
        Me.PageSizeWidthInch = 1
        Me.PageSizeHeightInch = 1
        Me.LabelTemplateAutoSize = True
        Me.ContainPageNumberVariable = False
        Me.PrintQuantityOptions = New PrintQuantityProperty()
        Me.Copies = 1
        Me.DatabaseFilterEnable = False
        Me.DatabaseFilter = New List(Of DatabaseFilterProperty)()
    End Sub

#Region "Properities"
    Public Property LabelDatabase() As LabelDatabaseProperty
        Get
            Return Me._LabelDatabase
        End Get
        Set(ByVal value As LabelDatabaseProperty)
            Me._LabelDatabase = value
        End Set
    End Property
    Public Property LabelFilePath() As String
        Get
            Return Me._LabelFilePath
        End Get
        Set(ByVal value As String)
            Me._LabelFilePath = value
        End Set
    End Property
    Public Property PrinterSettings() As Neodynamic.SDK.Printing.PrinterSettings
        Get
            Return Me._PrinterSettings
        End Get
        Set(ByVal value As Neodynamic.SDK.Printing.PrinterSettings)
            Me._PrinterSettings = value
        End Set
    End Property
    Public Property PrinterCommunicationSettings() As PrinterCommunicationSettings
        Get
            Return Me._PrinterCommunicationSettings
        End Get
        Set(ByVal value As PrinterCommunicationSettings)
            Me._PrinterCommunicationSettings = value
        End Set
    End Property
    Public Property OverwritePrinterSettings() As Boolean
        Get
            Return Me._OverwritePrinterSettings
        End Get
        Set(ByVal value As Boolean)
            Me._OverwritePrinterSettings = value
        End Set
    End Property
    Public Property PrintMethod() As MediaType
        Get
            Return Me._PrintMethod
        End Get
        Set(ByVal value As MediaType)
            Me._PrintMethod = value
        End Set
    End Property
    Public Property PrintAsGraphic() As Boolean
        Get
            Return Me._PrintAsGraphic
        End Get
        Set(ByVal value As Boolean)
            Me._PrintAsGraphic = value
        End Set
    End Property
    Public Property PageSizeName() As String
        Get
            Return Me._PageSizeName
        End Get
        Set(ByVal value As String)
            Me._PageSizeName = value
        End Set
    End Property
    Public Property PageSizeWidthInch() As Double
        Get
            Return Me._PageSizeWidthInch
        End Get
        Set(ByVal value As Double)
            Me._PageSizeWidthInch = value
        End Set
    End Property
    Public Property PageSizeHeightInch() As Double
        Get
            Return Me._PageSizeHeightInch
        End Get
        Set(ByVal value As Double)
            Me._PageSizeHeightInch = value
        End Set
    End Property
    Public Property LabelTemplateAutoSize() As Boolean
        Get
            Return Me._LabelTemplateAutoSize
        End Get
        Set(ByVal value As Boolean)
            Me._LabelTemplateAutoSize = value
        End Set
    End Property
    Public Property Orientation() As Neodynamic.SDK.Printing.PrintOrientation
        Get
            Return Me._Orientation
        End Get
        Set(ByVal value As Neodynamic.SDK.Printing.PrintOrientation)
            Me._Orientation = value
        End Set
    End Property
    Public Property ContainPageNumberVariable() As Boolean
        Get
            Return Me._ContainPageNumberVariable
        End Get
        Set(ByVal value As Boolean)
            Me._ContainPageNumberVariable = value
        End Set
    End Property
    Public Property LabelLayout() As System.Xml.XmlDocument
        Get
            Return Me._LabelLayout
        End Get
        Set(ByVal value As System.Xml.XmlDocument)
            Me._LabelLayout = value
        End Set
    End Property
    Public Property PrintQuantityOptions() As PrintQuantityProperty
        Get
            Return Me._PrintQuantityOptions
        End Get
        Set(ByVal value As PrintQuantityProperty)
            Me._PrintQuantityOptions = value
        End Set
    End Property
    Public Property Copies() As Integer
        Get
            Return Me._Copies
        End Get
        Set(ByVal value As Integer)
            Me._Copies = value
        End Set
    End Property
    Public Property DatabaseFilterEnable() As Boolean
        Get
            Return Me._DatabaseFilterEnable
        End Get
        Set(ByVal value As Boolean)
            Me._DatabaseFilterEnable = value
        End Set
    End Property
    Public Property DatabaseFilter() As List(Of DatabaseFilterProperty)
        Get
            Return Me._DatabaseFilter
        End Get
        Set(ByVal value As List(Of DatabaseFilterProperty))
            Me._DatabaseFilter = value
        End Set
    End Property

    ''' <summary>
    ''' The live SDK label object. XmlIgnore keeps it out of the saved file, so LoadLabel recreates
    ''' it from LabelLayout. The auto-property starts as Nothing, and ProcessData, ProcessData2 and
    ''' ResetExpression read its Items.
    ''' </summary>
    <XmlIgnore()>
    Public Property ThermalLabel() As Neodynamic.SDK.Printing.ThermalLabel
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Turns one data source into the text of a CF_TransformData(itemIndex, sourceIndex, value)
    ''' call. Embedded text and the clock become quoted literals, a data field becomes a
    ''' [DataFields!name] reference, and a custom function is passed through as written. Example:
    ''' item 3, source 1, DataField "Code" gives CF_TransformData(3, 1, [DataFields!Code]). Unknown
    ''' types and blank values yield an empty string.
    ''' </summary>
    Private Function CreateExpression(intItemIndex As Integer, intItemDataSourceIndex As Integer, drRow As DataRow, objDataSource As DataSource, ByRef blnContainPageNumberVariable As Boolean) As String
        Dim datCurrentDate As DateTime = DateTime.Now
        Dim strOutPut As String = ""
        Dim objNewDataSource As New DataSource()
        objNewDataSource.Type = objDataSource.Type
        Dim objDataSourceType As DataSourceType = objDataSource.Type
        Select Case objDataSourceType
            Case DataSourceType.EmbeddedData
                strOutPut = """" & objDataSource.DataValue & """"
            Case DataSourceType.DataField
                Dim strDataField As String = objDataSource.DataValue
                ' Checks the column against the row's table, so a template that names a missing
                ' field fails here with that field named in the message.
                If drRow.Table.Columns.Contains(strDataField) Then
                    strOutPut = "[DataFields!" & objDataSource.DataValue & "]"
                Else
                    Throw New System.Exception("Datafield '" & strDataField & "' does not exist!")
                End If
            Case DataSourceType.Clock
                ' The clock value is fixed when the expression is built, and the string conversion
                ' formats it with the current culture.
                strOutPut = """" & datCurrentDate & """"
            Case DataSourceType.CustomFunction
                strOutPut = objDataSource.DataValue
                ' Any of these tokens sets the caller's ByRef flag. It is only ever set to True
                ' here, and ProcessData resets it to False before the first item.
                If objDataSource.DataValue.Contains("PAGE_NUMBER") _
                    Or objDataSource.DataValue.Contains("TOTAL_PAGES") _
                    Or objDataSource.DataValue.Contains("TOTAL_NUMBER") Then
                    blnContainPageNumberVariable = True
                End If
            Case Else
                'do nothing
        End Select
        If strOutPut.Trim.Length > 0 Then
            ' The local objNewDataSource only holds this string. The item and source indexes are
            ' embedded as literal numbers.
            objNewDataSource.DataValue = "CF_TransformData(" & intItemIndex & ", " & intItemDataSourceIndex & ", " & strOutPut & ")"
        Else
            objNewDataSource.DataValue = ""
        End If
        Return objNewDataSource.DataValue
    End Function
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Stores the layout in LabelLayout, then serializes the whole container to strPath, creating
    ''' the folder if needed. FileMode.Create replaces an existing file. Any error is rethrown to
    ''' the caller.
    ''' </summary>
    Public Sub SaveLabel(strPath As String, xmlLayout As System.Xml.XmlDocument)
        Try
            Dim objTemplate As IO.FileInfo = New IO.FileInfo(strPath)
            If Not objTemplate.Directory.Exists Then
                objTemplate.Directory.Create()
            End If
            ' This must come before serialization, because LabelLayout is the only saved copy of
            ' the design.
            Me.LabelLayout = xmlLayout
            Using objFileStream As New IO.FileStream(objTemplate.FullName, IO.FileMode.Create)
                Dim objserializer As New XmlSerializer(GetType(LabelContainer))
                ' Serializes Me, so the current value of every public property goes into the file,
                ' not just the layout.
                objserializer.Serialize(objFileStream, Me)

                objFileStream.Flush()
                objFileStream.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' For every label item whose Tag parses to data sources, builds one expression from those
    ''' sources and assigns it to the item's Expression. It repeats this for each row of dtTable, so
    ''' a text or barcode item keeps the expression built for the last row. For image items, each
    ''' row also stores its own expression in a new string column that becomes the item's DataField.
    ''' blnContainPageNumberVariable reports whether any custom function used page-number or total
    ''' tokens.
    ''' </summary>
    Public Sub ProcessData(dtTable As DataTable, ByRef blnContainPageNumberVariable As Boolean)
        blnContainPageNumberVariable = False ' initial value 
        For intCount As Integer = 0 To Me.ThermalLabel.Items.Count - 1
            Dim objItem As Item = Me.ThermalLabel.Items(intCount)
            ' The Tag holds XML in the form GetLabelItemDataSourceXML writes. A Tag that doesn't
            ' parse yields a freshly constructed LabelItemDataSource.
            Dim objLabelItemDataSource As LabelItemDataSource = LabelContainer.GetLabelItemDataSource(objItem.Tag)
            Dim intDataSourcesCount As Integer = objLabelItemDataSource.DataSources.Count
            ' Items with no data sources keep whatever Expression they already had.
            If Not objLabelItemDataSource Is Nothing AndAlso intDataSourcesCount > 0 Then
                objItem.Expression = ""

                Dim strTempColumnName As String
                ' A new GUID name for each item keeps the temporary columns of different items
                ' apart, so the Contains test below normally passes.
                Dim g As Guid = Guid.NewGuid()
                strTempColumnName = g.ToString()

                If Not dtTable.Columns.Contains(strTempColumnName) Then
                    dtTable.Columns.Add(strTempColumnName, GetType(String))

                    ' An empty table gets one blank row, so the row loop still runs once and the
                    ' item still receives an expression.
                    If dtTable.Rows.Count = 0 Then
                        Dim drRow As DataRow = dtTable.NewRow()
                        drRow.Item(strTempColumnName) = ""
                        dtTable.Rows.Add(drRow)
                    End If

                End If

                ' objDataRow is declared As Object, so the DataRow indexer and the DataRow
                ' parameter of CreateExpression are reached through late binding and implicit
                ' conversion.
                For Each objDataRow As Object In dtTable.Rows
                    Dim datCurrentDate As DateTime = DateTime.Now

                    'process array of datasources here and concatenate it as well
                    Dim lstDataSources As New List(Of DataSource)
                    For i As Integer = 0 To intDataSourcesCount - 1
                        Dim objDataSource As DataSource = objLabelItemDataSource.DataSources(i)
                        Dim objNewDataSource As New DataSource()
                        objNewDataSource.Type = objDataSource.Type
                        Dim objDataSourceType As DataSourceType = objDataSource.Type
                        Select Case CType(objDataSourceType, DataSourceType)
                            ' A GS1AI source holds an application identifier. The non-GS1AI
                            ' sources that follow it form its value and are consumed here by
                            ' advancing i, so the outer For skips them. Example for item 2 with
                            ' sources [GS1AI "01", DataField Code, EmbeddedData "."]: the result
                            ' is CF_GS1Field("01","" + CF_TransformData(2, 1, [DataFields!Code]) +
                            ' CF_TransformData(2, 2, ".")), and i ends at 2.
                            Case DataSourceType.GS1AI
                                'GS1-128 CC-B EXAMPLE: CF_GS1Field("01" ,"" & [DataFields!Code] & " + "." & [DataFields!ProdName] & " + "." & [DataFields!Amount] & "")
                                Dim strAID As String = objDataSource.DataValue
                                ' Starts the value with an empty string literal "" so that each
                                ' appended part can be joined with " + ".
                                Dim strExpression As String = """"""
                                Do
                                    i = i + 1
                                    If i <= intDataSourcesCount - 1 Then
                                        Dim objDataSourceNext As DataSource = objLabelItemDataSource.DataSources(i)
                                        If objDataSourceNext.Type <> DataSourceType.GS1AI Then
                                            Dim value As String = CreateExpression(intCount, i, objDataRow, objDataSourceNext, blnContainPageNumberVariable)
                                            strExpression &= " + " & value
                                        Else
                                            ' Another identifier follows. This closes the current
                                            ' field and steps i back so the For's increment lands
                                            ' on that identifier. The entry is added here because
                                            ' Continue For skips the Add below.
                                            objNewDataSource.DataValue = "CF_GS1Field(""" & strAID & """," & strExpression & ")"
                                            i = i - 1
                                            lstDataSources.Add(objNewDataSource)
                                            Continue For
                                        End If
                                    Else
                                        ' No source follows this identifier, so Continue For moves
                                        ' on without adding a GS1 field for it.
                                        Continue For
                                    End If
                                Loop Until i = intDataSourcesCount - 1
                                objNewDataSource.DataValue = "CF_GS1Field(""" & strAID & """," & strExpression & ")"
                            Case Else
                                objNewDataSource.DataValue = CreateExpression(intCount, i, objDataRow, objDataSource, blnContainPageNumberVariable)
                        End Select
                        lstDataSources.Add(objNewDataSource)
                    Next

                    Dim strNewExpress As String = ""
                    ' Joins every piece with " + " into one expression, in source order.
                    For i As Integer = 0 To lstDataSources.Count - 1
                        Dim stValue As String = lstDataSources(i).DataValue
                        If i = 0 Then
                            strNewExpress &= stValue
                        Else
                            strNewExpress &= " + " & stValue
                        End If
                    Next

                    ' An all-blank result is assigned as it is, which leaves the item with no
                    ' expression.
                    If strNewExpress.Trim().Length > 0 Then
                        ' Barcode expressions are wrapped in CF_TrimTrailDelimeter. Other items
                        ' take the joined text unchanged.
                        If TypeOf objItem Is BarcodeItem Then
                            objItem.Expression = "CF_TrimTrailDelimeter(" & strNewExpress & ")"
                        Else
                            objItem.Expression = strNewExpress
                        End If
                    Else
                        objItem.Expression = strNewExpress
                    End If
                    ' Image items read their value through DataField. The expression text is
                    ' stored in this row's temporary column, and the item is pointed at that
                    ' column.
                    If TypeOf objItem Is ImageItem Then
                        objDataRow.Item(strTempColumnName) = strNewExpress.ToString()
                        objItem.DataField = strTempColumnName
                    End If
                Next

            End If
        Next
    End Sub
    ''' <summary>
    ''' Works the same way as ProcessData except when a GS1AI source is the last one. In that case
    ''' Exit Select leaves the inner loop, and the entry is still added to the list without its
    ''' DataValue being assigned. ProcessData adds nothing for that case.
    ''' </summary>
    Public Sub ProcessData2(dtTable As DataTable, ByRef blnContainPageNumberVariable As Boolean)
        blnContainPageNumberVariable = False ' initial value 
        For intCount As Integer = 0 To Me.ThermalLabel.Items.Count - 1
            Dim objItem As Item = Me.ThermalLabel.Items(intCount)
            Dim objLabelItemDataSource As LabelItemDataSource = LabelContainer.GetLabelItemDataSource(objItem.Tag)
            Dim intDataSourcesCount As Integer = objLabelItemDataSource.DataSources.Count
            If Not objLabelItemDataSource Is Nothing AndAlso intDataSourcesCount > 0 Then
                objItem.Expression = ""

                Dim strTempColumnName As String
                Dim g As Guid = Guid.NewGuid()
                strTempColumnName = g.ToString()

                If Not dtTable.Columns.Contains(strTempColumnName) Then
                    dtTable.Columns.Add(strTempColumnName, GetType(String))

                    If dtTable.Rows.Count = 0 Then
                        Dim drRow As DataRow = dtTable.NewRow()
                        drRow.Item(strTempColumnName) = ""
                        dtTable.Rows.Add(drRow)
                    End If

                End If

                For Each objDataRow As Object In dtTable.Rows
                    Dim datCurrentDate As DateTime = DateTime.Now

                    'process array of datasources here and concatenate it as well
                    Dim lstDataSources As New List(Of DataSource)
                    For i As Integer = 0 To intDataSourcesCount - 1
                        Dim objDataSource As DataSource = objLabelItemDataSource.DataSources(i)
                        Dim objNewDataSource As New DataSource()
                        objNewDataSource.Type = objDataSource.Type
                        Dim objDataSourceType As DataSourceType = objDataSource.Type
                        Select Case CType(objDataSourceType, DataSourceType)
                            Case DataSourceType.GS1AI
                                'GS1-128 CC-B EXAMPLE: CF_GS1Field("01" ,"" & [DataFields!Code] & " + "." & [DataFields!ProdName] & " + "." & [DataFields!Amount] & "")
                                Dim strAID As String = objDataSource.DataValue
                                Dim strExpression As String = """"""
                                Do
                                    i = i + 1
                                    If i <= intDataSourcesCount - 1 Then
                                        Dim objDataSourceNext As DataSource = objLabelItemDataSource.DataSources(i)
                                        If objDataSourceNext.Type <> DataSourceType.GS1AI Then
                                            Dim value As String = CreateExpression(intCount, i, objDataRow, objDataSourceNext, blnContainPageNumberVariable)
                                            strExpression &= " + " & value
                                        Else
                                            objNewDataSource.DataValue = "CF_GS1Field(""" & strAID & """," & strExpression & ")"
                                            i = i - 1
                                            lstDataSources.Add(objNewDataSource)
                                            Continue For
                                        End If
                                    Else
                                        ' Reached when no source follows the identifier. Control
                                        ' goes straight to the Add after End Select.
                                        Exit Select
                                    End If
                                Loop Until i = intDataSourcesCount - 1
                                objNewDataSource.DataValue = "CF_GS1Field(""" & strAID & """," & strExpression & ")"
                            Case Else
                                objNewDataSource.DataValue = CreateExpression(intCount, i, objDataRow, objDataSource, blnContainPageNumberVariable)
                        End Select
                        lstDataSources.Add(objNewDataSource)
                    Next

                    Dim strNewExpress As String = ""
                    For i As Integer = 0 To lstDataSources.Count - 1
                        Dim stValue As String = lstDataSources(i).DataValue
                        If i = 0 Then
                            strNewExpress &= stValue
                        Else
                            strNewExpress &= " + " & stValue
                        End If
                    Next

                    If strNewExpress.Trim().Length > 0 Then
                        If TypeOf objItem Is BarcodeItem Then
                            objItem.Expression = "CF_TrimTrailDelimeter(" & strNewExpress & ")"
                        Else
                            objItem.Expression = strNewExpress
                        End If
                    Else
                        objItem.Expression = strNewExpress
                    End If
                    If TypeOf objItem Is ImageItem Then
                        objDataRow.Item(strTempColumnName) = strNewExpress.ToString()
                        objItem.DataField = strTempColumnName
                    End If
                Next

            End If
        Next
    End Sub
    ''' <summary>
    ''' Applies one source's formatting rules to a value and returns the result. The value passes
    ''' through unchanged when the source or its DataSourceProperty is Nothing. Text and Number
    ''' values are formatted, padded, truncated and then wrapped in prefix and suffix, while
    ''' Datetime values are only reformatted.
    ''' </summary>
    Public Function TransformData(objDataSource As DataSource, strOutPutValue As String) As String
        If Not objDataSource Is Nothing Then
            If Not objDataSource.DataSourceProperty Is Nothing Then
                If objDataSource.DataSourceProperty.Type = DataSourceValueType.Text _
                    Or objDataSource.DataSourceProperty.Type = DataSourceValueType.Number Then
                    Dim iDecimalPlace As Integer = objDataSource.DataSourceProperty.DecimalPlace
                    Dim strPrefix As String = objDataSource.DataSourceProperty.Prefix
                    Dim strSuffix As String = objDataSource.DataSourceProperty.Suffix
                    Dim strPaddingType As DataSourceValuePadding = objDataSource.DataSourceProperty.Padding
                    Dim intPaddingMinimumLength As Integer = objDataSource.DataSourceProperty.PaddingMinimumLength
                    Dim strPaddingChar As String = objDataSource.DataSourceProperty.PaddingChar
                    Dim strTruncateType As DataSourceValueTruncate = objDataSource.DataSourceProperty.Truncate
                    Dim iTruncateMaximumLength As Integer = objDataSource.DataSourceProperty.TruncateMaximumLength
                    If objDataSource.DataSourceProperty.Type = DataSourceValueType.Number Then
                        ' N adds group separators and F does not; both use iDecimalPlace decimals.
                        ' Example: 1234.5 with 2 places gives 1,234.50 or 1234.50 under a culture
                        ' with comma grouping and a point for decimals.
                        Dim decValue As Decimal = ConvertToDecimal(strOutPutValue, 0)
                        If objDataSource.DataSourceProperty.UseDigitGroupingSeperator Then
                            strOutPutValue = decValue.ToString("N" & iDecimalPlace.ToString)
                        Else
                            strOutPutValue = decValue.ToString("F" & iDecimalPlace.ToString)
                        End If
                    End If

                    ' Padding uses only the first character of PaddingChar, through CChar. A value
                    ' already at least PaddingMinimumLength long is left as it is.
                    Select Case strPaddingType
                        Case DataSourceValuePadding.Left
                            strOutPutValue = strOutPutValue.PadLeft(intPaddingMinimumLength, CChar(strPaddingChar))
                        Case DataSourceValuePadding.Right
                            strOutPutValue = strOutPutValue.PadRight(intPaddingMinimumLength, CChar(strPaddingChar))
                    End Select

                    ' Truncate Left keeps the rightmost characters and Right keeps the leftmost.
                    ' Example: "012.50" with a maximum of 5 gives "12.50" for Left and "012.5" for
                    ' Right.
                    If strOutPutValue.Length > iTruncateMaximumLength Then
                        Select Case strTruncateType
                            Case DataSourceValueTruncate.Left
                                strOutPutValue = strOutPutValue.Substring(strOutPutValue.Length - iTruncateMaximumLength, iTruncateMaximumLength)
                            Case DataSourceValueTruncate.Right
                                strOutPutValue = strOutPutValue.Substring(0, iTruncateMaximumLength)
                        End Select
                    End If

                    ' Prefix and suffix are added after padding and truncation, so they don't
                    ' count toward either length.
                    strOutPutValue = strPrefix & strOutPutValue
                    strOutPutValue = strOutPutValue & strSuffix

                ElseIf objDataSource.DataSourceProperty.Type = DataSourceValueType.Datetime Then
                    Dim strTextFormat As String = objDataSource.DataSourceProperty.TextFormat
                    ' A date is reformatted only when both a format and a value are present;
                    ' otherwise the text is returned as given.
                    If strTextFormat.Trim.Length > 0 Then
                        If strOutPutValue.Trim.Length > 0 Then
                            strOutPutValue = ConvertToDateTime(strOutPutValue).ToString(strTextFormat)
                        End If
                    End If
                End If

            End If
        End If
        Return strOutPutValue
    End Function
    ''' <summary>
    ''' Clears every item's Expression. Any exception, for example when ThermalLabel isn't set, is
    ''' ignored.
    ''' </summary>
    Public Sub ResetExpression()
        Try
            For intCount As Integer = 0 To Me.ThermalLabel.Items.Count - 1
                Me.ThermalLabel.Items(intCount).Expression = ""
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Reads a container saved by SaveLabel, or returns a default one when the file doesn't exist,
    ''' and rebuilds ThermalLabel from LabelLayout. The file's folder is created even though it is
    ''' only read here. Errors propagate to the caller.
    ''' </summary>
    Public Shared Function LoadLabel(strPath As String) As LabelContainer
        Dim objLabelContainer As LabelContainer
        Try
            Dim objTemplate As IO.FileInfo = New IO.FileInfo(strPath)
            If Not objTemplate.Directory.Exists Then
                objTemplate.Directory.Create()
            End If
            If objTemplate.Exists Then
                Using objFileStream As New IO.FileStream(objTemplate.FullName, IO.FileMode.Open, IO.FileAccess.Read)
                    Dim objDeserializer As New XmlSerializer(GetType(LabelContainer))
                    objLabelContainer = CType(objDeserializer.Deserialize(objFileStream), LabelContainer)
                    objFileStream.Close()
                End Using
            Else
                objLabelContainer = New LabelContainer()
            End If

            ' Without a stored layout, ThermalLabel stays Nothing, so a default container has no
            ' items to process.
            If objLabelContainer.LabelLayout IsNot Nothing Then
                ' Only the root element's outer XML is handed to the SDK, without the XML
                ' declaration.
                Dim templateLayout As String = objLabelContainer.LabelLayout.DocumentElement.OuterXml
                objLabelContainer.ThermalLabel = Neodynamic.SDK.Printing.ThermalLabel.CreateFromXmlTemplate(templateLayout)
            End If
        Catch ex As Exception
            objLabelContainer = New LabelContainer
            Throw ex
        End Try
        Return objLabelContainer
    End Function
    ''' <summary>
    ''' Produces the XML form that GetLabelItemDataSource parses from an item's Tag. Returns an
    ''' empty string if serialization fails.
    ''' </summary>
    Public Shared Function GetLabelItemDataSourceXML(objLabelItemDataSource As LabelItemDataSource) As String
        Dim strOutPut As String = ""
        Try
            Using objStringWriter As New StringWriter()
                Dim objSerializer As New XmlSerializer(GetType(LabelItemDataSource))
                objSerializer.Serialize(objStringWriter, objLabelItemDataSource)
                strOutPut = objStringWriter.ToString()
                objStringWriter.Flush()
                objStringWriter.Close()
            End Using
        Catch ex As Exception
        End Try
        Return strOutPut
    End Function
    ''' <summary>
    ''' Parses that XML back. On any failure, such as text that isn't this XML, it returns the
    ''' freshly constructed LabelItemDataSource instead.
    ''' </summary>
    Public Shared Function GetLabelItemDataSource(strLabelItemDataSourceXML As String) As LabelItemDataSource
        Dim objLabelItemDataSource As New LabelItemDataSource
        Try
            Using objTextReader As TextReader = New StringReader(strLabelItemDataSourceXML)
                Using objXmlReader As Xml.XmlReader = Xml.XmlReader.Create(objTextReader)
                    Dim objDeserializer As New XmlSerializer(GetType(LabelItemDataSource))
                    objLabelItemDataSource = CType(objDeserializer.Deserialize(objXmlReader),
                                           LabelItemDataSource)
                    objXmlReader.Dispose()
                    objXmlReader.Close()
                End Using
                objTextReader.Dispose()
                objTextReader.Close()
            End Using
        Catch ex As Exception
        End Try
        Return objLabelItemDataSource
    End Function
    ''' <summary>
    ''' Fetches label rows according to the connection type. For SQL Server it runs SQLStatement
    ''' through SQLAccess.GetTable, on a connection string built from the SQL properties. Text and
    ''' Excel sources are read from TextFilePath into a table named "Data", following
    ''' FirstRowIsHeader. Any other type returns an empty DataTable.
    ''' </summary>
    Public Shared Function GetLabelDataSource(objLabelDatabaseProperty As LabelDatabaseProperty) As DataTable
        Dim dtTable As New DataTable
        Select Case objLabelDatabaseProperty.ConnectionType
            Case DatabaseConnectionType.MicrosoftSQLServer
                dtTable = SQLAccess.GetTable(BuildConnectionString(objLabelDatabaseProperty.SQLUseWindowAuth, objLabelDatabaseProperty.SQLServer, objLabelDatabaseProperty.SQLDatabase, objLabelDatabaseProperty.SQLConnectionTimeOut, objLabelDatabaseProperty.SQLUserName, objLabelDatabaseProperty.SQLUserPass), objLabelDatabaseProperty.SQLStatement)
            Case DatabaseConnectionType.TextFile
                dtTable = ReadTextFileToDataTable(objLabelDatabaseProperty.TextFilePath, "Data", objLabelDatabaseProperty.FirstRowIsHeader)
            Case DatabaseConnectionType.MicrosoftExcel
                Dim strExcelFilePath As String = objLabelDatabaseProperty.TextFilePath
                dtTable = ReadExcelIntoDataTableInfragistic(objLabelDatabaseProperty.TextFilePath, objLabelDatabaseProperty.FirstRowIsHeader, "Data")


        End Select
        Return dtTable
    End Function
#End Region

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only records disposal; nothing is released here.
        If Not Me.m_blnDisposedValue Then
            Me.m_blnDisposedValue = True
        End If
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
''' <summary>
''' Port and connection settings stored with a template. The constructor's defaults describe a
''' serial line at 9600 baud with 8 data bits, no parity, one stop bit and no handshake, with the
''' port name set to "Disabled".
''' </summary>
Public Class PrinterCommunicationSettings
    Public Sub New()
        ' Assigning Nothing gives the enum its zero value.
        Me.CommunicationType = Nothing
        Me.CustomDevice = CustomDevice.None
        Me.SerialPortName = "Disabled"
        Me.SerialPortBaudRate = 9600
        Me.SerialPortParity = Neodynamic.SDK.Printing.SerialPortParity.None
        Me.SerialPortStopBits = Neodynamic.SDK.Printing.SerialPortStopBits.[One]
        Me.SerialPortDataBits = 8
        Me.SerialPortFlowControl = Neodynamic.SDK.Printing.SerialPortHandshake.None
    End Sub
#Region "Private Variables"
    Private _CommunicationType As Neodynamic.SDK.Printing.CommunicationType
    Private _CustomDevice As CustomDevice
    Private _SerialPortName As String
    Private _SerialPortBaudRate As Integer
    Private _SerialPortParity As Neodynamic.SDK.Printing.SerialPortParity
    Private _SerialPortStopBits As Neodynamic.SDK.Printing.SerialPortStopBits
    Private _SerialPortDataBits As Integer
    Private _SerialPortFlowControl As Neodynamic.SDK.Printing.SerialPortHandshake
#End Region

#Region "Properities"
    Public Property CommunicationType() As Neodynamic.SDK.Printing.CommunicationType
        Get
            Return Me._CommunicationType
        End Get
        Set(ByVal value As Neodynamic.SDK.Printing.CommunicationType)
            Me._CommunicationType = value
        End Set
    End Property
    Public Property CustomDevice() As CustomDevice
        Get
            Return Me._CustomDevice
        End Get
        Set(ByVal value As CustomDevice)
            Me._CustomDevice = value
        End Set
    End Property
    Public Property SerialPortName() As String
        Get
            Return Me._SerialPortName
        End Get
        Set(ByVal value As String)
            Me._SerialPortName = value
        End Set
    End Property
    Public Property SerialPortBaudRate() As Integer
        Get
            Return Me._SerialPortBaudRate
        End Get
        Set(ByVal value As Integer)
            Me._SerialPortBaudRate = value
        End Set
    End Property
    Public Property SerialPortParity() As Neodynamic.SDK.Printing.SerialPortParity
        Get
            Return Me._SerialPortParity
        End Get
        Set(ByVal value As Neodynamic.SDK.Printing.SerialPortParity)
            Me._SerialPortParity = value
        End Set
    End Property
    Public Property SerialPortStopBits() As Neodynamic.SDK.Printing.SerialPortStopBits
        Get
            Return Me._SerialPortStopBits
        End Get
        Set(ByVal value As Neodynamic.SDK.Printing.SerialPortStopBits)
            Me._SerialPortStopBits = value
        End Set
    End Property
    Public Property SerialPortDataBits() As Integer
        Get
            Return Me._SerialPortDataBits
        End Get
        Set(ByVal value As Integer)
            Me._SerialPortDataBits = value
        End Set
    End Property
    Public Property SerialPortFlowControl() As Neodynamic.SDK.Printing.SerialPortHandshake
        Get
            Return Me._SerialPortFlowControl
        End Get
        Set(ByVal value As Neodynamic.SDK.Printing.SerialPortHandshake)
            Me._SerialPortFlowControl = value
        End Set
    End Property
#End Region

End Class
