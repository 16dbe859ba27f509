Imports System.Text.RegularExpressions

Public Class ExLabelPrintingTests

    ''' <summary>
    ''' Creates the capturing printer first so its port can be written into a fresh carton template.
    ''' The printing object is disposed before Received is called, and Received blocks until the
    ''' job's connection closes, for at most 20 seconds.
    ''' </summary>
    Private Shared Function PrintTo(dtSource As DataTable, Optional strCsv As String = "", Optional strDataFile As String = "", Optional intCopies As Integer = 1,
                                    Optional strQuantitySource As String = "PrintDialog", Optional strQuantityField As String = "") As String
        Using printer As New CapturePrinter()
            Using objPrinting As New ExLabelPrinting With {.ExLabelFilePath = CartonTemplate(printer.Port, strQuantitySource, strQuantityField), .DataTextFilePath = strDataFile, .NumberOfCopies = intCopies}
                ' An empty strCsv and an empty data file path leave dtSource as the data. The
                ' tests pass Nothing along with a CSV or a file instead.
                objPrinting.PrintLabel(dtSource, strCsv)
            End Using
            Return printer.Received()
        End Using
    End Function

    <Fact>
    Public Sub PrintLabel_FillsTheLabelFromTableCsvTextAndDataFile()
        Dim strFromTable = PrintTo(CartonTable({"Lamb Chops", "1.500", "000777", "09312345678907"}))
        Assert.Contains("^FDProduct: Lamb Chops^FS", strFromTable)
        Assert.Contains("^FDNet weight (kg): 1.500^FS", strFromTable)
        ' The barcode field joins the GTIN and the serial number, each after its two-digit
        ' identifier: 01 + 09312345678907 + 21 + 000777.
        Assert.Contains("^FD010931234567890721000777^FS", strFromTable)

        ' The first CSV line names the columns, and the quoted product name keeps its comma
        ' instead of splitting into a fifth field.
        Dim strFromCsv = PrintTo(Nothing, "ProductName,NetWeight,SerialNo,GTIN" & vbCrLf & """Pork, Diced"",2.25,000888,09312345678907")
        Assert.Contains("^FDProduct: Pork, Diced^FS", strFromCsv)

        ' CartonData.txt ships beside the test assembly in Folder.
        Dim strFromFile = PrintTo(Nothing, "", Path.Combine(Folder, "CartonData.txt"))
        Assert.Contains("^FDProduct: Beef Mince 500g^FS", strFromFile)
    End Sub

    <Fact>
    Public Sub PrintLabel_QuantityComesFromTheSourceTheTemplateNames()
        ' The first print gets a copy, so the Qty column added later changes only the table given
        ' to the second print.
        Dim dt = CartonTable({"A", "1", "1", "09312345678907"}, {"B", "2", "2", "09312345678907"})
        ' Print dialog: every label is printed NumberOfCopies times.
        Assert.Equal({"^PQ3^XZ", "^PQ3^XZ"}, Regex.Matches(PrintTo(dt.Copy(), intCopies:=3), "\^PQ\d+\^XZ").Cast(Of Match).Select(Function(m) m.Value).ToArray())
        ' Database: each row is printed as often as its quantity field says.
        dt.Columns.Add("Qty")
        ' Row A asks for two labels and row B for none, so NumberOfCopies 5 is ignored: A's text
        ' appears twice, each label ends with ^PQ1, and B is never printed.
        dt.Rows(0)("Qty") = "2" : dt.Rows(1)("Qty") = "0"
        Dim strJob = PrintTo(dt, intCopies:=5, strQuantitySource:="Database", strQuantityField:="Qty")
        Assert.Equal(2, Regex.Matches(strJob, "\^FDProduct: A\^FS").Count)
        Assert.DoesNotContain("Product: B", strJob)
        Assert.Contains("^PQ1^XZ", strJob)
    End Sub

    <Fact>
    Public Sub PrintLabel_AsGraphicPrintsEachLabelWholeOnAPageOfItsSize()
        ' The test command sets up the CUPS printer "PDF", which writes each job as a PDF file into PRINTER_PDF_FOLDER.
        Dim strOut = Environment.GetEnvironmentVariable("PRINTER_PDF_FOLDER")
        ' Files already in the folder are remembered so the new job's PDF can be told apart; a
        ' folder that does not exist counts as empty.
        Dim arrBefore = If(Directory.Exists(strOut), Directory.GetFiles(strOut), {})
        Dim strTemplate = CartonTemplate(9100)
        ' Switching PrintAsGraphic on sends each label as an image through the named system
        ' printer, instead of as text to the template's network port.
        File.WriteAllText(strTemplate, File.ReadAllText(strTemplate).Replace("<PrintAsGraphic>false</PrintAsGraphic>", "<PrintAsGraphic>true</PrintAsGraphic>"))
        Using objPrinting As New ExLabelPrinting With {.ExLabelFilePath = strTemplate, .PrinterName = "PDF"}
            objPrinting.PrintLabel(CartonTable({"A", "1", "4711", "09312345678907"}, {"B", "2", "4712", "09312345678907"}))
        End Using
        Dim datEnd = DateTime.Now.AddSeconds(30)
        ' Polls every 200 ms until a new file appears or 30 seconds pass; the extra second
        ' afterwards gives the PDF printer time to finish writing the file.
        While (Not Directory.Exists(strOut) OrElse Directory.GetFiles(strOut).Length = arrBefore.Length) AndAlso DateTime.Now < datEnd
            Threading.Thread.Sleep(200)
        End While
        Threading.Thread.Sleep(1000)
        ' Single requires exactly one new PDF, so both rows must go out as one job.
        Dim strPdf = Directory.GetFiles(strOut).Except(arrBefore).Single()
        ' Each page as an image at 100 dpi: the 4 by 2 inch label, with that row's barcode readable.
        Dim strPages = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(strPages)
        ' Ghostscript writes one PNG per page, named 1.png, 2.png and so on; at 100 dpi a 4 by 2
        ' inch page becomes 400 by 200 pixels.
        Process.Start("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=png16m -r100 -sOutputFile=" & strPages & "/%d.png " & strPdf).WaitForExit()
        Dim arrRead = Directory.GetFiles(strPages).OrderBy(Function(f) f).Select(Function(f)
                                                                                    Using bmp As New Bitmap(f)
                                                                                        ' A page without a readable barcode yields only its
                                                                                        ' size and a trailing space, so the assertion shows
                                                                                        ' what was printed instead of throwing.
                                                                                        Return bmp.Width & "x" & bmp.Height & " " & New ZXing.BarcodeReader().Decode(bmp)?.Text
                                                                                    End Using
                                                                                End Function).ToArray()
        Assert.Equal({"400x200 0109312345678907214711", "400x200 0109312345678907214712"}, arrRead)
    End Sub

    <Fact>
    Public Sub GetPrinterDPI_UsesTheNamedPrinterElseTheDefault()
        Dim strName = "No Such Printer"
        ' The variable is expected to come back as PDF, so the method takes the name by reference
        ' and replaces an unknown printer's name with the one it measured; 150 dpi is the lowest
        ' resolution accepted.
        Dim szDpi = ExLabelPrinting.GetPrinterDPI(strName)
        Assert.Equal("PDF", strName)
        Assert.True(szDpi.Width >= 150)
    End Sub

    <Fact>
    Public Sub ExportLabelToBitMap_RendersTheDataInTheBarcode()
        Dim lstImages As New List(Of Byte())
        Using objPrinting As New ExLabelPrinting With {.ExLabelFilePath = CartonTemplate(9100)}
            ' The callback is called once per row with the rendered image bytes; its second
            ' argument is not used here.
            objPrinting.ExportLabelToBitMap(Sub(b, n) lstImages.Add(b), CartonTable({"A", "1", "4711", "09312345678907"}, {"B", "2", "4712", "09312345678907"}))
        End Using
        Assert.Equal(2, lstImages.Count)
        Dim arrRead = lstImages.Select(Function(b)
                                           Using ms As New MemoryStream(b), bmp As New Bitmap(ms)
                                               ' Decode returns Nothing for an unreadable image,
                                               ' which makes .Text throw and fails the test.
                                               Return New ZXing.BarcodeReader().Decode(bmp).Text
                                           End Using
                                       End Function).ToArray()
        Assert.Equal({"0109312345678907214711", "0109312345678907214712"}, arrRead)
    End Sub

    <Fact>
    Public Sub ExportLabelToPDF_WritesOnePagePerRow()
        Dim strPdf = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pdf")
        Using objPrinting As New ExLabelPrinting With {.ExLabelFilePath = CartonTemplate(9100)}
            objPrinting.ExportLabelToPDF(strPdf, CartonTable({"A", "1", "1", "09312345678907"}, {"B", "2", "2", "09312345678907"}, {"C", "3", "3", "09312345678907"}))
        End Using
        Dim strText = Text.Encoding.ASCII.GetString(File.ReadAllBytes(strPdf))
        Assert.StartsWith("%PDF", strText)
        ' The [^s] skips the /Pages tree node so that only page objects are counted: three rows,
        ' three pages.
        Assert.Equal(3, Regex.Matches(strText, "/Type\s*/Page[^s]").Count)
    End Sub

    <Fact>
    Public Sub ExportLabelToPDF_WithoutDataThrows()
        Using objPrinting As New ExLabelPrinting With {.ExLabelFilePath = CartonTemplate(9100), .DataTextFilePath = "missing.txt"}
            ' No table is given and the data file does not exist. Assert.Throws requires exactly
            ' System.Exception, not a subclass.
            Assert.Throws(Of Exception)(Sub() objPrinting.ExportLabelToPDF(Path.GetTempFileName()))
        End Using
    End Sub
End Class
