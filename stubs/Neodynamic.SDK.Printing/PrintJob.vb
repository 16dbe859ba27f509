' Stand-in for Neodynamic.SDK.Printing (ThermalLabel SDK): renders labels to images (System.Drawing, ZXing.Net),
' PDF (PDFsharp) and ZPL printer commands, and prints them.
Imports System.Drawing
Imports System.IO
Imports System.IO.Compression

Namespace Neodynamic.SDK.Printing

    Public Class PrintJob
        Implements IDisposable

        Public Property Copies As Integer = 1
        Public Property Replicates As Integer = 1
        Public Property PrintOrientation As PrintOrientation = PrintOrientation.Portrait
        Public Property ThermalLabel As ThermalLabel

        ''' <summary>One page per data row (one without data); labels with counters give one page per copy; replicates repeat each page.</summary>
        Friend Shared Function Pages(tl As ThermalLabel, intCopies As Integer, intReplicates As Integer) As List(Of Dictionary(Of Item, String))
            Dim lstRows As New List(Of DataRow)
            If tl.DataSource IsNot Nothing Then lstRows.AddRange(tl.DataSource.Rows.Cast(Of DataRow))
            If lstRows.Count = 0 Then lstRows.Add(Nothing)
            Dim blnCounter = tl.Items.Any(Function(i) CounterOf(i) <> 0)
            Dim intPerRow = If(blnCounter, Math.Max(1, intCopies), 1)
            Dim lst As New List(Of Dictionary(Of Item, String))
            Dim intTotal = lstRows.Count * intPerRow * Math.Max(1, intReplicates)
            For Each dr In lstRows
                For intCopy = 0 To intPerRow - 1
                    For intRep = 1 To Math.Max(1, intReplicates)
                        If ExpressionBuilder.HasVariable("CURRENT_PAGE_NUMBER") Then
                            ExpressionBuilder.SetCustomVariable("CURRENT_PAGE_NUMBER", lst.Count + 1, GetType(Integer))
                            ExpressionBuilder.SetCustomVariable("TOTAL_NUMBER_OF_PAGES", intTotal, GetType(Integer))
                        End If
                        Dim dic As New Dictionary(Of Item, String)
                        For Each it In tl.Items
                            Dim strValue = it.GetValue(dr, OwnValue(it))
                            Dim lngValue As Long
                            If CounterOf(it) <> 0 AndAlso Long.TryParse(strValue, lngValue) Then strValue = (lngValue + intCopy * CounterOf(it)).ToString().PadLeft(strValue.Length, "0"c)
                            dic(it) = strValue
                        Next
                        lst.Add(dic)
                    Next
                Next
            Next
            Return lst
        End Function

        Private Shared Function OwnValue(it As Item) As String
            If TypeOf it Is TextItem Then Return CType(it, TextItem).Text
            If TypeOf it Is BarcodeItem Then Return CType(it, BarcodeItem).Code
            If TypeOf it Is ImageItem Then Return CType(it, ImageItem).SourceFile
            Return ""
        End Function

        Private Shared Function CounterOf(it As Item) As Integer
            If TypeOf it Is TextItem Then Return CType(it, TextItem).CounterStep
            If TypeOf it Is BarcodeItem Then Return CType(it, BarcodeItem).CounterStep
            Return 0
        End Function

        Protected Friend Shared Function Dots(tl As ThermalLabel, dblValue As Double, dblDpi As Double) As Integer
            Return CInt(UnitUtils.Convert(tl.UnitType, dblValue, UnitType.Inch, 6) * dblDpi)
        End Function

        Friend Shared Function BarcodeImage(it As BarcodeItem, strValue As String, intWidth As Integer, intHeight As Integer) As Bitmap
            Dim fmt As ZXing.BarcodeFormat
            Dim opts As New ZXing.Common.EncodingOptions()
            Select Case it.Symbology
                Case BarcodeSymbology.GS1_128
                    fmt = ZXing.BarcodeFormat.CODE_128
                    opts = New ZXing.OneD.Code128EncodingOptions() With {.GS1Format = True}
                    strValue = strValue.Replace("È"c, ChrW(241))
                Case BarcodeSymbology.Code39 : fmt = ZXing.BarcodeFormat.CODE_39
                Case BarcodeSymbology.EAN13 : fmt = ZXing.BarcodeFormat.EAN_13
                Case BarcodeSymbology.EAN8 : fmt = ZXing.BarcodeFormat.EAN_8
                Case BarcodeSymbology.UPCA : fmt = ZXing.BarcodeFormat.UPC_A
                Case BarcodeSymbology.QRCode : fmt = ZXing.BarcodeFormat.QR_CODE
                Case BarcodeSymbology.DataMatrix : fmt = ZXing.BarcodeFormat.DATA_MATRIX
                Case BarcodeSymbology.PDF417 : fmt = ZXing.BarcodeFormat.PDF_417
                Case BarcodeSymbology.ITF14 : fmt = ZXing.BarcodeFormat.ITF
                Case Else : fmt = ZXing.BarcodeFormat.CODE_128
            End Select
            opts.Width = Math.Max(1, intWidth) : opts.Height = Math.Max(1, intHeight) : opts.Margin = 0 : opts.PureBarcode = True
            Return New ZXing.BarcodeWriter() With {.Format = fmt, .Options = opts}.Write(strValue)
        End Function

        Friend Shared Function RenderPage(tl As ThermalLabel, dicValues As Dictionary(Of Item, String), dblDpi As Double, blnAntiAlias As Boolean, poOrientation As PrintOrientation) As Bitmap
            Dim bmp As New Bitmap(Math.Max(1, Dots(tl, tl.Width, dblDpi)), Math.Max(1, Dots(tl, tl.Height, dblDpi)))
            bmp.SetResolution(CSng(dblDpi), CSng(dblDpi))
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.TextRenderingHint = If(blnAntiAlias, Drawing.Text.TextRenderingHint.AntiAlias, Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit)
                For Each it In tl.Items
                    Dim rect As New Rectangle(Dots(tl, it.X, dblDpi), Dots(tl, it.Y, dblDpi), Dots(tl, it.Width, dblDpi), Dots(tl, it.Height, dblDpi))
                    Dim strValue = dicValues(it)
                    If TypeOf it Is TextItem Then
                        Dim ti = CType(it, TextItem)
                        Using f As New Font(ti.FontName, CSng(ti.FontSize), If(ti.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Point)
                            If rect.Width > 0 AndAlso rect.Height > 0 Then
                                g.DrawString(strValue, f, Brushes.Black, rect)
                            Else
                                g.DrawString(strValue, f, Brushes.Black, rect.X, rect.Y)
                            End If
                        End Using
                    ElseIf TypeOf it Is BarcodeItem Then
                        If strValue <> "" Then
                            Using b = BarcodeImage(CType(it, BarcodeItem), strValue, rect.Width, rect.Height)
                                g.DrawImage(b, rect)
                            End Using
                        End If
                    ElseIf TypeOf it Is ImageItem Then
                        If strValue <> "" AndAlso File.Exists(strValue) Then
                            Using img = Image.FromFile(strValue)
                                g.DrawImage(img, rect)
                            End Using
                        End If
                    ElseIf TypeOf it Is RectangleShapeItem Then
                        Using pen As New Pen(Color.Black, Math.Max(1, Dots(tl, CType(it, LineShapeItem).StrokeThickness, dblDpi)))
                            g.DrawRectangle(pen, rect)
                        End Using
                    ElseIf TypeOf it Is LineShapeItem Then
                        Using pen As New Pen(Color.Black, Math.Max(1, Dots(tl, CType(it, LineShapeItem).StrokeThickness, dblDpi)))
                            g.DrawLine(pen, rect.Left, rect.Top, rect.Right, rect.Bottom)
                        End Using
                    End If
                Next
            End Using
            Select Case poOrientation
                Case PrintOrientation.Landscape90 : bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case PrintOrientation.Portrait180 : bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case PrintOrientation.Landscape270 : bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End Select
            Return bmp
        End Function

        Private Shared Function Encode(bmp As Bitmap, fmt As ImageFormat) As Byte()
            Using ms As New MemoryStream()
                bmp.Save(ms, If(fmt = ImageFormat.Bmp, Imaging.ImageFormat.Bmp, If(fmt = ImageFormat.Jpeg, Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png)))
                Return ms.ToArray()
            End Using
        End Function

        ''' <summary>Writes one image, or a zip archive with one image per page when there are several pages.</summary>
        Public Sub ExportToImage(stream As Stream, objSettings As ImageSettings, dblDpi As Double)
            Dim lstImages As New List(Of Byte())
            For Each dic In Pages(ThermalLabel, Copies, Replicates)
                Using bmp = RenderPage(ThermalLabel, dic, dblDpi, objSettings.AntiAlias, PrintOrientation)
                    lstImages.Add(Encode(bmp, objSettings.ImageFormat))
                End Using
            Next
            If lstImages.Count = 1 Then
                stream.Write(lstImages(0), 0, lstImages(0).Length)
            Else
                Using zip As New ZipArchive(stream, ZipArchiveMode.Create, True)
                    For i = 0 To lstImages.Count - 1
                        Using es = zip.CreateEntry("label" & (i + 1).ToString("0000") & "." & objSettings.ImageFormat.ToString().ToLower()).Open()
                            es.Write(lstImages(i), 0, lstImages(i).Length)
                        End Using
                    Next
                End Using
            End If
        End Sub

        Public Sub ExportToImage(strFilePath As String, objSettings As ImageSettings, dblDpi As Double)
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(strFilePath)))
            Using fs As New FileStream(strFilePath, FileMode.Create)
                ExportToImage(fs, objSettings, dblDpi)
            End Using
        End Sub

        ''' <summary>One PDF page per label page, each the label's size, holding the rendered label.</summary>
        Public Sub ExportToPdf(strFilePath As String, dblDpi As Double)
            Using doc As New PdfSharp.Pdf.PdfDocument()
                For Each dic In Pages(ThermalLabel, Copies, Replicates)
                    Using bmp = RenderPage(ThermalLabel, dic, dblDpi, True, PrintOrientation)
                        Dim page = doc.AddPage()
                        page.Width = PdfSharp.Drawing.XUnit.FromPoint(bmp.Width * 72.0 / dblDpi)
                        page.Height = PdfSharp.Drawing.XUnit.FromPoint(bmp.Height * 72.0 / dblDpi)
                        Using ms As New MemoryStream(Encode(bmp, ImageFormat.Png))
                            Using gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(page)
                                Using img = PdfSharp.Drawing.XImage.FromStream(ms)
                                    gfx.DrawImage(img, 0, 0, page.Width.Point, page.Height.Point)
                                End Using
                            End Using
                        End Using
                    End Using
                Next
                doc.Save(strFilePath)
            End Using
        End Sub

        Public Overridable Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Prints labels in the printer's command language (ZPL) to the printer its settings name.</summary>
    Public Class WindowsPrintJob
        Inherits PrintJob

        Public Property PrinterSettings As New PrinterSettings()
        Public Property DocumentName As String = ""

        Public Sub Print(tl As ThermalLabel)
            Print(New List(Of ThermalLabel) From {tl})
        End Sub

        Public Sub Print(lstLabels As List(Of ThermalLabel))
            Dim sb As New System.Text.StringBuilder()
            For Each tl In lstLabels
                If tl.SheetLabelsCount > 1 Then Throw New NotSupportedException("Sheet Labels is not supported for " & PrinterSettings.ProgrammingLanguage.ToString() & " printing.")
                For Each dic In Pages(tl, Copies, 1)
                    ' Every page is emitted as ZPL whatever PrinterSettings.ProgrammingLanguage
                    ' names, so an EPL setting still gets ZPL; the ThermalLabel SDK itself
                    ' generates the commands in the printer language the settings name.
                    sb.Append(ToZpl(tl, dic, PrinterSettings.Dpi, Math.Max(1, Copies) * Math.Max(1, Replicates)))
                Next
            Next
            PrintUtils.SendRaw(System.Text.Encoding.UTF8.GetBytes(sb.ToString()), PrinterSettings)
        End Sub

        Friend Shared Function ToZpl(tl As ThermalLabel, dic As Dictionary(Of Item, String), dblDpi As Double, intQty As Integer) As String
            Dim sb As New System.Text.StringBuilder("^XA^CI28")
            sb.Append("^PW" & Dots(tl, tl.Width, dblDpi) & "^LL" & Dots(tl, tl.Height, dblDpi))
            For Each it In tl.Items
                Dim x = Dots(tl, it.X, dblDpi), y = Dots(tl, it.Y, dblDpi), w = Dots(tl, it.Width, dblDpi), h = Dots(tl, it.Height, dblDpi)
                Dim v = dic(it).Replace("^", " ").Replace("~", " ")
                sb.Append("^FO" & x & "," & y)
                If TypeOf it Is TextItem Then
                    Dim intH = CInt(CType(it, TextItem).FontSize * dblDpi / 72)
                    sb.Append("^A0N," & intH & "," & intH & "^FD" & v & "^FS")
                ElseIf TypeOf it Is BarcodeItem Then
                    Select Case CType(it, BarcodeItem).Symbology
                        Case BarcodeSymbology.QRCode : sb.Append("^BQN,2,4^FDMA," & v & "^FS")
                        Case BarcodeSymbology.DataMatrix : sb.Append("^BXN,4,200^FD" & v & "^FS")
                        Case BarcodeSymbology.EAN13 : sb.Append("^BEN," & h & ",Y,N^FD" & v & "^FS")
                        Case BarcodeSymbology.Code39 : sb.Append("^B3N,N," & h & ",Y,N^FD" & v & "^FS")
                        Case BarcodeSymbology.GS1_128 : sb.Append("^BCN," & h & ",Y,N,N,D^FD" & v.Replace("È", ">8") & "^FS")
                        Case Else : sb.Append("^BCN," & h & ",Y,N,N^FD" & v & "^FS")
                    End Select
                ElseIf TypeOf it Is RectangleShapeItem OrElse TypeOf it Is LineShapeItem Then
                    sb.Append("^GB" & Math.Max(1, w) & "," & Math.Max(1, h) & "," & Math.Max(1, Dots(tl, CType(it, LineShapeItem).StrokeThickness, dblDpi)) & "^FS")
                ElseIf TypeOf it Is ImageItem AndAlso v <> "" AndAlso File.Exists(v) Then
                    sb.Append(GraphicField(v, w, h) & "^FS")
                Else
                    sb.Length -= ("^FO" & x & "," & y).Length
                End If
            Next
            sb.Append("^PQ" & intQty & "^XZ")
            Return sb.ToString()
        End Function

        ''' <summary>The image as a ZPL ^GFA field, one bit a dot, black below half brightness.</summary>
        Private Shared Function GraphicField(strFile As String, w As Integer, h As Integer) As String
            Using src = Image.FromFile(strFile), bmp As New Bitmap(src, Math.Max(1, w), Math.Max(1, h))
                Dim intRowBytes = (bmp.Width + 7) \ 8
                Dim sb As New System.Text.StringBuilder()
                For yy = 0 To bmp.Height - 1
                    For bx = 0 To intRowBytes - 1
                        Dim b = 0
                        For bit = 0 To 7
                            Dim xx = bx * 8 + bit
                            If xx < bmp.Width AndAlso bmp.GetPixel(xx, yy).GetBrightness() < 0.5 Then b = b Or (128 >> bit)
                        Next
                        sb.Append(b.ToString("X2"))
                    Next
                Next
                Return "^GFA," & intRowBytes * bmp.Height & "," & intRowBytes * bmp.Height & "," & intRowBytes & "," & sb.ToString()
            End Using
        End Function
    End Class

End Namespace
