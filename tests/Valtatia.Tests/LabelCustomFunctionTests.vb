Imports System.Xml

''' <summary>
''' Each test builds a one-item label in code, prints it to a CapturePrinter and checks the text
''' between the first ^FD and the ^FS after it.
''' </summary>
Public Class LabelCustomFunctionTests

    ''' <summary>A one-item label saved through LabelContainer.SaveLabel, its item filled by the given data sources.</summary>
    Private Shared Function PrintItem(intPort As Integer, dt As DataTable, ParamArray arrSources As DataSource()) As String
        Dim objSource As New LabelItemDataSource With {.DataSources = arrSources.ToList()}
        ' The label is 2 by 1 inch with a single TextItem whose Tag carries the data-source XML,
        ' escaped so it survives as an attribute value.
        Dim strLayout = "<ThermalLabel UnitType=""Inch"" Width=""2"" Height=""1""><TextItem X=""0"" Y=""0"" Width=""2"" Height=""1"" Tag=""" &
            Security.SecurityElement.Escape(LabelContainer.GetLabelItemDataSourceXML(objSource)) & """ /></ThermalLabel>"
        Dim xmlLayout As New XmlDocument()
        xmlLayout.LoadXml(strLayout)
        Dim strPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".exlabel")
        ' PrintAsGraphic False makes the job text commands that PrintedText can read; the
        ' communication settings point at the capturing printer on loopback.
        Using objContainer As New LabelContainer With {.PrintAsGraphic = False}
            objContainer.PrinterSettings.Communication.CommunicationType = Neodynamic.SDK.Printing.CommunicationType.Network
            objContainer.PrinterSettings.Communication.NetworkIPAddress = "127.0.0.1"
            objContainer.PrinterSettings.Communication.NetworkPort = intPort
            objContainer.PrinterCommunicationSettings.CommunicationType = Neodynamic.SDK.Printing.CommunicationType.Network
            objContainer.SaveLabel(strPath, xmlLayout)
        End Using
        Using objPrinting As New ExLabelPrinting With {.ExLabelFilePath = strPath}
            objPrinting.PrintLabel(dt)
        End Using
        Return Nothing
    End Function

    Private Shared Function PrintedText(dt As DataTable, ParamArray arrSources As DataSource()) As String
        Using printer As New CapturePrinter()
            PrintItem(printer.Port, dt, arrSources)
            Dim strJob = printer.Received()
            ' The first ^FD starts the field data and the next ^FS ends it, so only the first
            ' field of the job is returned.
            Dim intStart = strJob.IndexOf("^FD") + 3
            Return strJob.Substring(intStart, strJob.IndexOf("^FS", intStart) - intStart)
        End Using
    End Function

    Private Shared Function Table(strColumn As String, strValue As String) As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add(strColumn)
        dt.Rows.Add(strValue)
        Return dt
    End Function

    <Fact>
    Public Sub CustomFunctions_AreEvaluatedIntoThePrintedText()
        ' The price 12.34 from the row's Price field is folded into a 13-digit barcode value that
        ' begins with the given prefix 021234.
        Assert.Equal("0212341012349", PrintedText(Table("Price", "12.34"),
            New DataSource With {.Type = DataSourceType.CustomFunction, .DataValue = "CF_GetRetail13DigitPriceEmbeddedBarcode(""021234"", [DataFields!Price])"}))
        Assert.Equal("Hello World", PrintedText(Table("Name", "hELLO wORLD"),
            New DataSource With {.Type = DataSourceType.CustomFunction, .DataValue = "CF_CStrProperCase([DataFields!Name])"}))
        ' Keywords come as a comma-separated list and match without regard to case; the matched
        ' words keep the text's own case inside [b] tags.
        Assert.Equal("Contains [b]Milk[/b] and [b]egg[/b]", PrintedText(Table("Text", "Contains Milk and egg"),
            New DataSource With {.Type = DataSourceType.CustomFunction, .DataValue = "CF_BoldTextByKeywords([DataFields!Text], ""milk, EGG"")"}))
    End Sub

    <Fact>
    Public Sub DataSourceProperties_FormatPadTruncateAndAffixTheValue()
        Dim objNumber As New DataSource With {.Type = DataSourceType.DataField, .DataValue = "Weight",
            .DataSourceProperty = New LabelItemDataSourceProperty With {.Type = DataSourceValueType.Number, .DecimalPlace = 1, .Padding = DataSourceValuePadding.Left, .PaddingChar = "0",
                                                                         .PaddingMinimumLength = 6, .Truncate = DataSourceValueTruncate.Left, .TruncateMaximumLength = 5, .Prefix = "W", .Suffix = "kg"}}
        ' Traced: 12.34 with one decimal is 12.3; padding on the left with 0 to six characters
        ' gives 0012.3; cutting from the left to five gives 012.3; the prefix and suffix make
        ' W012.3kg.
        Assert.Equal("W012.3kg", PrintedText(Table("Weight", "12.34"), objNumber))

        Dim objDate As New DataSource With {.Type = DataSourceType.DataField, .DataValue = "Packed",
            .DataSourceProperty = New LabelItemDataSourceProperty With {.Type = DataSourceValueType.Datetime, .TextFormat = "yyMMdd"}}
        ' Data sources are joined in order: the embedded text, then the date field reformatted
        ' with yyMMdd as two-digit year, month and day.
        Assert.Equal("Packed 261215", PrintedText(Table("Packed", "2026-12-15 08:30"), New DataSource With {.Type = DataSourceType.EmbeddedData, .DataValue = "Packed "}, objDate))
    End Sub

    <Fact>
    Public Sub MissingDataField_StopsThePrint()
        Using printer As New CapturePrinter()
            ' PrintItem throws inside PrintLabel, and Assert.Throws matches only the exact
            ' Exception type; the capturing printer is then disposed without having received a
            ' job.
            Dim ex = Assert.Throws(Of Exception)(Sub() PrintItem(printer.Port, Table("Other", "x"), New DataSource With {.Type = DataSourceType.DataField, .DataValue = "Price"}))
            Assert.Contains("Datafield 'Price' does not exist!", ex.Message)
        End Using
    End Sub

    <Fact>
    Public Sub GS1Field_EndsOnlyVariableLengthFieldsWithTheTerminator()
        Assert.Equal("0109312345678907", BarcodeParser.GS1Field("01", "09312345678907"))
        ' Identifier 01 has a fixed length and gets no terminator; 10 is variable length, so the
        ' terminator character follows LOT1.
        Assert.Equal("10LOT1È", BarcodeParser.GS1Field("10", "LOT1"))
    End Sub

    <Fact>
    Public Sub ConvertCSVDataToDataTable_KeepsQuotedCommasAndNamesColumnsWithoutHeader()
        ' False means the first line is data, so the columns get the default names Column1 and
        ' Column2 and both lines become rows.
        Dim dt = GeneralMethods.ConvertCSVDataToDataTable("""a, b"",2" & vbCrLf & "c,3", "Data", False)
        Assert.Equal({"Column1", "Column2"}, dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray())
        Assert.Equal("a, b", dt.Rows(0)(0))
        Assert.Equal(2, dt.Rows.Count)
    End Sub
End Class
