' Prints label templates, or turns them into images or PDF, using the ThermalLabel SDK together
' with System.Drawing printing and WMI printer queries. An instance holds the template path,
' data-file path, printer name, copy count and printer overrides. ProcessLabel loads the template
' into a LabelContainer, binds data to it, applies those overrides and passes the container to the
' shared SendPrintJobToPrinter. SendPrintJobToPrinter expands rows for the chosen quantity source.
' It then picks one of three outputs: image bytes handed to a callback, bitmap pages sent through
' a Windows print document, or a native job in the printer's own language. GetLabelBitmapBytes is
' the shared rendering step behind the callback, graphic and custom-device paths.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Management
Imports Neodynamic.SDK.Printing
Imports Neodynamic.Windows.ThermalLabelEditor

''' <summary>
''' Apart from the cached template container, every printing and rendering helper is Shared and
''' works only on the container, label and settings passed to it.
''' </summary>
Public Class ExLabelPrinting
    Implements IDisposable

    ''' <summary>
    ''' Fallback resolution, used when the printer driver reports no resolutions at all.
    ''' </summary>
    Private Const DEFAULT_DPI_X As Integer = 72
    Private Const DEFAULT_DPI_Y As Integer = 72

    ''' <summary>
    ''' The constructor assigns these to the SDK's static license properties, which affect the whole
    ''' process rather than one instance.
    ''' </summary>
    Public Const THERMALLABEL_LICENSEOWNER As String = "Valtatia PTY LTD-Ultimate Edition-OEM Developer License"
    Public Const THERMALLABEL_LICENSEKEY As String = "YOUR-THERMALLABEL-LICENSE-KEY"

    Dim m_blnDisposedValue As Boolean

    ''' <summary>
    ''' Template container kept between calls, so ProcessLabel can reuse it when reloading the
    ''' template is turned off.
    ''' </summary>
    Dim m_lcLabelContainer As LabelContainer = Nothing

    ''' <summary>
    ''' Receives the bytes of one rendered image and the copy count that goes with it; when it is
    ''' supplied, rendered images go to it instead of being collected in a list.
    ''' </summary>
    Public Delegate Sub GenerateBitmapCallBackDelegate(bBytes() As Byte, intCopies As Integer)

    Private Shared m_lpdLabelPrintDocument As LabelPrintDocument = Nothing
#Region "Properties"
    'Public Properties 
    Private _ExLabelFilePath As String = ""
    'Set label file path name  
    Public Property ExLabelFilePath() As String
        Get
            Return _ExLabelFilePath
        End Get
        Set(ByVal value As String)
            _ExLabelFilePath = value
        End Set
    End Property

    ''' <summary>
    ''' Used only when no DataTable or CSV text is supplied; the file must exist, or ProcessLabel
    ''' falls back to the template's own text-file source.
    ''' </summary>
    Private _DataTextFilePath As String = ""
    'Set Data text file path name
    Public Property DataTextFilePath() As String
        Get
            Return _DataTextFilePath
        End Get
        Set(ByVal value As String)
            _DataTextFilePath = value
        End Set
    End Property

    ''' <summary>
    ''' An empty or blank value keeps the printer name stored in the template.
    ''' </summary>
    Private _PrinterName As String = ""
    'Set Printer name in the Windows Print Server
    Public Property PrinterName() As String
        Get
            Return _PrinterName
        End Get
        Set(ByVal value As String)
            _PrinterName = value
        End Set
    End Property

    ''' <summary>
    ''' Values below 1 are raised to 1 and written back to this property before each print or
    ''' export.
    ''' </summary>
    Private _NumberOfCopies As Integer = 1
    'Set the number of labels to print
    Public Property NumberOfCopies() As Integer
        Get
            Return _NumberOfCopies
        End Get
        Set(ByVal value As Integer)
            _NumberOfCopies = value
        End Set
    End Property

    ''' <summary>
    ''' Only decides whether ProgrammingLanguage and PrinterDPI overrides are applied; the choice
    ''' between graphic and native output is read from the loaded container's own PrintAsGraphic.
    ''' </summary>
    Private _PrintAsGraphic As Boolean = True
    'Print Label As Graphic
    Public Property PrintAsGraphic() As Boolean
        Get
            Return _PrintAsGraphic
        End Get
        Set(ByVal value As Boolean)
            _PrintAsGraphic = value
        End Set
    End Property

    ''' <summary>
    ''' Copied to the container only when PrintAsGraphic is False and the value differs from the
    ''' type's default.
    ''' </summary>
    Private _ProgrammingLanguage As Neodynamic.SDK.Printing.ProgrammingLanguage = Nothing
    'Programming language to be used for printing (if PrintAsGraphic set to False)
    Public Property ProgrammingLanguage() As Neodynamic.SDK.Printing.ProgrammingLanguage
        Get
            Return _ProgrammingLanguage
        End Get
        Set(ByVal value As Neodynamic.SDK.Printing.ProgrammingLanguage)
            _ProgrammingLanguage = value
        End Set
    End Property

    ''' <summary>
    ''' Zero or less keeps the template's DPI; like ProgrammingLanguage, it is applied only when
    ''' PrintAsGraphic is False.
    ''' </summary>
    Private _PrinterDPI As Double = 0
    'Indicating the printer DPI to be used in the generated label (it adjust the image size to fit)
    Public Property PrinterDPI() As Double
        Get
            Return _PrinterDPI
        End Get
        Set(ByVal value As Double)
            _PrinterDPI = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing keeps the communication settings stored in the template.
    ''' </summary>
    Private _PrinterCommunicationSettings As PrinterCommunicationSettings = Nothing
    'Set communication method to use for printer: SerialPort or USB
    Public Property PrinterCommunicationSettings() As PrinterCommunicationSettings
        Get
            Return _PrinterCommunicationSettings
        End Get
        Set(ByVal value As PrinterCommunicationSettings)
            _PrinterCommunicationSettings = value
        End Set
    End Property

#End Region

    'Support function for process Print From Print Dialog
    Private Shared Function QtyPrintFromPrintDialogThermalLabels(ByVal objLabelContainer As LabelContainer) As List(Of ThermalLabel)
        ' Always returns exactly one label: either a clone with expanded rows or the container's
        ' own label unchanged.
        Dim lstResult As New List(Of ThermalLabel)
        Dim objBaseDataTable As DataTable = objLabelContainer.ThermalLabel.DataSource
        ' Rows are repeated only when the label uses a page-number variable, so each copy becomes
        ' its own page and gets its own number.
        If objLabelContainer.ContainPageNumberVariable AndAlso objBaseDataTable IsNot Nothing Then
            ' Copy brings schema and rows, and Clone then gives an empty table with the same
            ' schema to fill, so the source table is never changed.
            Dim objClonedDataTable As DataTable = objBaseDataTable.Copy
            Dim objNewDataTable As DataTable = objClonedDataTable.Clone
            For i As Integer = 0 To objClonedDataTable.Rows.Count - 1
                ' Each row is repeated Copies times in place; for rows A and B with Copies = 3 the
                ' result is A, A, A, B, B, B.
                For j As Integer = 1 To objLabelContainer.Copies
                    objNewDataTable.ImportRow(objClonedDataTable.Rows(i))
                Next
            Next
            ' The expanded table is bound to a clone, so the container's label keeps its original
            ' data source.
            Dim objNewThermalLabel = objLabelContainer.ThermalLabel.Clone()
            objNewThermalLabel.DataSource = objNewDataTable
            lstResult.Add(objNewThermalLabel)
        Else
            lstResult.Add(objLabelContainer.ThermalLabel)
        End If

        Return lstResult
    End Function

    'Support function for process Print From Database
    Private Shared Function QtyPrintFromDatabaseThermalLabels(ByVal objLabelContainer As LabelContainer, strFieldName As String) As List(Of ThermalLabel)
        ' Gives one label whose data has each row repeated as many times as that row's own count
        ' column says.
        Dim lstResult As New List(Of ThermalLabel)
        Dim objBaseDataTable As DataTable = objLabelContainer.ThermalLabel.DataSource
        If objBaseDataTable IsNot Nothing Then
            Dim objNewDataTable As DataTable = objBaseDataTable.Clone
            For Each row As DataRow In objBaseDataTable.Rows
                ' The count comes from the named column, with 1 passed as the default to the
                ' conversion helper; for counts 2, 0 and 3 the new table has 2 + 0 + 3 = 5 rows.
                Dim intNumOfLoop As Integer = GeneralMethods.ConvertToInteger(row(strFieldName), 1)
                ' A count of zero or below makes this loop run no times, so that row is left out
                ' of the output.
                For j As Integer = 1 To intNumOfLoop
                    objNewDataTable.ImportRow(row)
                Next
            Next
            Dim objNewThermalLabel = objLabelContainer.ThermalLabel.Clone()
            objNewThermalLabel.DataSource = objNewDataTable
            lstResult.Add(objNewThermalLabel)
        Else
            lstResult.Add(objLabelContainer.ThermalLabel)
        End If
        Return lstResult
    End Function

    Private Shared Function CheckPrinterExisting(strPrinterName As String) As Boolean
        Dim bRes As Boolean = False
        ' The name match is case-insensitive and ignores surrounding spaces; with an empty list of
        ' installed printers the result is False.
        Dim prnt = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Cast(Of String).Where(Function(x) x.Trim.ToUpper = strPrinterName.Trim.ToUpper).FirstOrDefault
        If prnt IsNot Nothing Then
            bRes = True
        End If
        Return bRes
    End Function

    Private Shared Function CheckLabelHaveCounter(objThermalLabel As ThermalLabel) As Boolean
        Dim bRes As Boolean = False
        ' Returns True at the first TextItem or BarcodeItem whose CounterStep is non-zero; other
        ' item types are skipped, and so is any subclass, because GetType is compared exactly.
        For Each item In objThermalLabel.Items
            Select Case item.GetType
                Case GetType(TextItem)
                    If CType(item, TextItem).CounterStep = 0 Then
                        Continue For
                    Else
                        Return True
                    End If
                Case GetType(BarcodeItem)
                    If CType(item, BarcodeItem).CounterStep = 0 Then
                        Continue For
                    Else
                        Return True
                    End If
            End Select
        Next
        Return bRes
    End Function

    'Sending a label to printer in graphic format
    Private Shared Sub PrintLabelAsGraphic(objWindowsPrintJob As WindowsPrintJob, objThermalLabel As ThermalLabel, intDpi As Integer, blnContainPageNumberVariable As Boolean)

        Dim strPrinterName As String = objWindowsPrintJob.PrinterSettings.PrinterName
        Dim strDocumentName As String = objWindowsPrintJob.DocumentName
        ' The image bytes are made before the document is built; the job's copy count decides
        ' whether copies are baked into the images or left to the print document.
        Dim lstByteArray As List(Of Byte()) = GetLabelBitmapBytes(Nothing, intDpi, objWindowsPrintJob.PrintOrientation, objThermalLabel, objThermalLabel.DataSource, objWindowsPrintJob.Copies, blnContainPageNumberVariable, False, "", "")
        Using objPDocument As New LabelPrintDocument(objThermalLabel, intDpi, objWindowsPrintJob.PrintOrientation, strPrinterName:=strPrinterName, strDocumentName:=strDocumentName, False)
            objPDocument.PrinterSettings.PrinterName = strPrinterName
            ' A counter label with no data source is printed once; otherwise several driver copies
            ' could repeat the same counter value.
            If CheckLabelHaveCounter(objThermalLabel) AndAlso objThermalLabel.DataSource Is Nothing Then
                objPDocument.Copies = 1
            Else
                ' Driver copies are used only for a single label without page numbering; sheets
                ' and numbered pages already hold every copy in their images.
                If Not blnContainPageNumberVariable AndAlso objThermalLabel.SheetLabelsCount <= 1 Then
                    objPDocument.Copies = objWindowsPrintJob.Copies
                Else
                    objPDocument.Copies = 1
                End If
            End If

            ' The document prints from these pre-rendered images rather than rendering the label
            ' again.
            objPDocument.ListBitMapBytes = lstByteArray
            objPDocument.Print()
            objPDocument.Dispose()
        End Using
        lstByteArray = Nothing
    End Sub

    'For sending a label to custom device
    Private Shared Sub PrintLabelCustomDevice(objWindowsPrintJob As WindowsPrintJob, objThermalLabel As ThermalLabel, intDpi As Integer, blnContainPageNumberVariable As Boolean)

        Dim strPrinterName As String = objWindowsPrintJob.PrinterSettings.PrinterName
        Dim strDocumentName As String = objWindowsPrintJob.DocumentName
        ' Produces the same images as the graphic path; they are then streamed to a serial bitmap
        ' printer instead of the Windows spooler.
        Dim lstByteArray As List(Of Byte()) = GetLabelBitmapBytes(Nothing, intDpi, objWindowsPrintJob.PrintOrientation, _
                                                objThermalLabel, objThermalLabel.DataSource, objWindowsPrintJob.Copies, _
                                                blnContainPageNumberVariable, False, "", "")

        If lstByteArray.Count > 0 Then
            Dim blnRtsCtsEnabled As Boolean = False
            Dim blnDtrDsrEnabled As Boolean = False
            Dim blnXonXoffEnabled As Boolean = False

            ' Turns the SDK handshake enum into three flags; at most one of them is set, and any
            ' other value, such as no handshake, leaves all three False.
            Select Case objWindowsPrintJob.PrinterSettings.Communication.SerialPortFlowControl
                Case SerialPortHandshake.RtsCts
                    blnRtsCtsEnabled = True
                Case SerialPortHandshake.DtrDsr
                    blnDtrDsrEnabled = True
                Case SerialPortHandshake.Xon_XOff
                    blnXonXoffEnabled = True
            End Select

            ' The printer is opened once from the job's serial settings and is used for every
            ' image in the list.
            Using prn As New RM5800BitmapPrinter(objWindowsPrintJob.PrinterSettings.Communication.SerialPortName, _
                                                 objWindowsPrintJob.PrinterSettings.Communication.SerialPortBaudRate, _
                                                 objWindowsPrintJob.PrinterSettings.Communication.SerialPortParity, _
                                                 objWindowsPrintJob.PrinterSettings.Communication.SerialPortDataBits, _
                                                 objWindowsPrintJob.PrinterSettings.Communication.SerialPortStopBits, _
                                                 blnRtsCtsEnabled, blnDtrDsrEnabled, blnXonXoffEnabled)

                ' Images are sent in the order they were rendered: one per entry of a zipped
                ' multi-page export, or a single one otherwise.
                For Each b In lstByteArray
                    Using memStream As New MemoryStream(b)
                        Using bmp As Bitmap = Bitmap.FromStream(memStream)

                            ' Stamps the rendering DPI on the bitmap, so the printer gets a
                            ' physical size that matches the label.
                            bmp.SetResolution(intDpi, intDpi)

                            prn.PrintBitmap(bmp)

                            bmp.Dispose()
                        End Using
                    End Using
                Next

            End Using
        End If
        lstByteArray = Nothing
    End Sub

    'Getting printer information
    Public Shared Function GetPrinterInfo(strPrinterName As String) As PrinterInfoProperty
        ' Returns a default PrinterInfoProperty, with PrinterReady left unset, when WMI finds no
        ' match or any error is thrown while reading.
        Dim objResult As PrinterInfoProperty = New PrinterInfoProperty
        ' Backslashes and single quotes are escaped for the WQL string literal; for example a
        ' share name such as \\srv\Lbl becomes \\\\srv\\Lbl.
        strPrinterName = strPrinterName.Replace("\", "\\").Replace("'", "\'")

        ' The leading % with no trailing one matches any printer whose name ends with the given
        ' text, so a short name can also match a longer network name.
        Dim stringQuery As String = String.Format("SELECT * from Win32_Printer WHERE Name LIKE '%{0}'", strPrinterName)
        Using ms As New ManagementObjectSearcher(stringQuery)

            Dim printers = ms.Get()

            Try
                If printers.Count > 0 Then
                    ' Only the first match is read, even when several printer names end with the
                    ' same text.
                    Dim onePrinter As ManagementBaseObject = printers.Cast(Of Object)().ElementAtOrDefault(0)
                    ' Appending an empty string turns a null WMI value into an empty string
                    ' instead of a null reference.
                    Dim strPrinterDriverName As String = onePrinter("DriverName") & ""
                    Dim strPrinterPort As String = onePrinter("PortName") & ""
                    Dim strPrinterStatues As String = onePrinter("PrinterStatus") & ""
                    Dim strPrinterDPI As String = onePrinter("HorizontalResolution") & ""
                    objResult.PrinterDriverName = strPrinterDriverName
                    objResult.PrinterPort = strPrinterPort
                    If strPrinterStatues = "3" Or strPrinterStatues = "4" Or strPrinterStatues = "5" Then 'Printer status: 3 = Idle, 4 = Printing, 5 = Warmup ,6= Stopped printing, 7=Offline
                        objResult.PrinterReady = True
                    End If
                    ' HorizontalResolution is stored as the DPI, and 0 is passed as the default
                    ' for the conversion.
                    objResult.PrinterDPI = GeneralMethods.ConvertToInteger(strPrinterDPI, 0)
                End If
            Catch ex As Exception
                'no printer information found.
            End Try
        End Using
        Return objResult
    End Function


    ''' <summary>
    ''' Returns the highest resolution the driver reports, or 72 by 72 when it reports none. Because
    ''' strPrinterName is ByRef, a name that is not installed is replaced by the default printer's
    ''' name, and the caller sees that change.
    ''' </summary>
    Public Shared Function GetPrinterDPI(ByRef strPrinterName As String) As Size
        Dim intPrinterX As Integer
        Dim intPrinterY As Integer

        Using pdDocument As New PrintDocument
            ' An empty or null name skips the check, leaving the PrintDocument on the default
            ' printer without changing the caller's variable.
            If Not String.IsNullOrEmpty(strPrinterName) Then
                '// check if strPrinterName is installed
                If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Cast(Of String).ToList().Contains(strPrinterName, StringComparer.OrdinalIgnoreCase) Then
                    pdDocument.PrinterSettings.PrinterName = strPrinterName
                Else
                    '// Get to default Printer
                    strPrinterName = pdDocument.PrinterSettings.PrinterName
                End If
            End If

            ' Sorts by X and then by Y, both descending, and takes the first entry; named quality
            ' entries report negative values in System.Drawing, so they sort after real
            ' resolutions.
            Dim objPrinterResolution = pdDocument.PrinterSettings.PrinterResolutions.Cast(Of Object)().Select(Function(pr) CType(pr, PrinterResolution)
                                                                                                                   ).OrderByDescending(Function(pr) pr.X).ThenByDescending(Function(pr) pr.Y
                                                                                                                   ).Select(Function(pr) pr).FirstOrDefault()

            If objPrinterResolution IsNot Nothing Then
                intPrinterX = objPrinterResolution.X
                intPrinterY = objPrinterResolution.Y
            Else
                intPrinterX = DEFAULT_DPI_X
                intPrinterY = DEFAULT_DPI_Y
            End If

            Return New Size(intPrinterX, intPrinterY)
        End Using
    End Function

    ''' <summary>
    ''' A print document that draws one bitmap per page, stretched into a set rectangle.
    ''' </summary>
    Private Class Document
        Inherits System.Drawing.Printing.PrintDocument

        Property Bitmap As Bitmap

        ''' <summary>
        ''' Placement of the bitmap in the page's default Graphics unit, which for printing is
        ''' hundredths of an inch.
        ''' </summary>
        Property PrintAreaInchHundred As Rectangle
        Property HasMorePages As Boolean = False

        Friend Sub New(ByVal bBitmap As Bitmap)
            Me.Bitmap = bBitmap
        End Sub

        ''' <summary>
        ''' Callers set the bitmap, the area and HasMorePages before calling Print; every page draws
        ''' the same bitmap.
        ''' </summary>
        Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            ' DrawImage scales the bitmap to fill the rectangle, whatever its pixel size or stored
            ' resolution.
            e.Graphics.DrawImage(Me.Bitmap, Me.PrintAreaInchHundred.X, Me.PrintAreaInchHundred.Y, Me.PrintAreaInchHundred.Width, Me.PrintAreaInchHundred.Height)
            ' With the default of False the document ends after the first page, and driver copies
            ' handle any repeats.
            e.HasMorePages = Me.HasMorePages
        End Sub

    End Class

    'Return each label bitmap bytes 
    Public Shared Function GetLabelBitmapBytes(generateBitmapCallBack As ExLabelPrinting.GenerateBitmapCallBackDelegate, ByRef intDpi As Integer, _
                                   poOrientation As PrintOrientation, tlLabel As ThermalLabel, dtTable As DataTable, intNumOfCopies As Integer, _
                                   blnContainPageNumberVariable As Boolean, Optional blnPreview As Boolean = False, Optional strPrinterName As String = "", Optional strDocumentName As String = "") As List(Of Byte())
        Dim oImageSettings As New ImageSettings
        Dim lstByteArray As New List(Of Byte())
        Dim bytResultOfLabel As Byte()
        ' Copy count handed to the callback; it stays 1 for sheet layouts and page-numbered
        ' labels, whose copies are already in the images.
        Dim intCopies As Integer = 1
        ' Outside preview, a DPI above 400 is lowered to 230, and because intDpi is ByRef the
        ' caller sees the lowered value; a caller at 600 DPI gets 230 back.
        If intDpi > 400 AndAlso blnPreview = False Then
            intDpi = 230
        End If
        'geting data to thermal label before export to image
        tlLabel.DataSource = dtTable
        ' The caller's label keeps the new DataSource assigned just above, but every layout change
        ' below is made only on this clone.
        Dim tlLabelPrint = tlLabel.Clone
        ' A single-label layout has all sheet dimensions, margins and gaps zeroed, so the export
        ' is exactly one label in size.
        If tlLabelPrint.SheetLabelsCount <= 1 Then
            tlLabelPrint.SheetLabelsWidth = 0
            tlLabelPrint.SheetLabelsHeight = 0
            tlLabelPrint.SheetLabelsCount = 0
            tlLabelPrint.SheetLabelsMargin = New FrameThickness(0, 0, 0, 0)
            tlLabelPrint.GapLength = 0
            tlLabelPrint.LabelsHorizontalGapLength = 0
            ' Copies go to the callback only when there is no page numbering; with page numbering
            ' each copy is a separate page.
            If blnContainPageNumberVariable = False Then
                intCopies = intNumOfCopies
            End If
        Else
            ' Each sheet cell's size is worked out from the sheet size divided by the grid.
            If blnPreview = False AndAlso tlLabelPrint.SheetLabelsCount > 1 Then
                ' Rows are the label count divided by labels per row, rounded up; 10 labels at 3
                ' per row give 4 rows.
                Dim intRowCount As Integer = GeneralMethods.ConvertToInteger(Math.Ceiling(tlLabelPrint.SheetLabelsCount / tlLabelPrint.LabelsPerRow), 0)
                tlLabelPrint.SheetLabelsMargin = New FrameThickness(0, 0, 0, 0)
                ' The margins were zeroed just before, so a 6 by 8 inch sheet with 3 columns and 4
                ' rows gives cells 2 inches wide and 2 inches high.
                tlLabelPrint.Width = (tlLabelPrint.SheetLabelsWidth - tlLabelPrint.SheetLabelsMargin.Left - tlLabelPrint.SheetLabelsMargin.Right) / tlLabelPrint.LabelsPerRow
                tlLabelPrint.Height = (tlLabelPrint.SheetLabelsHeight - tlLabelPrint.SheetLabelsMargin.Top - tlLabelPrint.SheetLabelsMargin.Bottom) / intRowCount
                tlLabelPrint.GapLength = 0
                tlLabelPrint.LabelsHorizontalGapLength = 0
            End If
        End If
        oImageSettings.ImageFormat = ImageFormat.Bmp
        oImageSettings.AntiAlias = True
        Using printJob As New PrintJob
            ' Single labels use Copies, while sheets use Replicates, so each sheet cell is
            ' repeated within the rendered pages.
            If tlLabelPrint.SheetLabelsCount <= 1 Then
                printJob.Copies = intNumOfCopies
            Else
                printJob.Replicates = intNumOfCopies
            End If
            printJob.PrintOrientation = poOrientation
            printJob.ThermalLabel = tlLabelPrint

            Using oMemStream As New MemoryStream
                ' The export may give a single image, or a zip with one image per page; both cases
                ' are handled below.
                printJob.ExportToImage(oMemStream, oImageSettings, intDpi)
                bytResultOfLabel = oMemStream.ToArray
            End Using
        End Using
        tlLabelPrint = Nothing

        ' At least two bytes are needed for the zip signature check below.
        If (bytResultOfLabel.Length < 2) Then
            Throw New Exception("Failed to generate label image.")
        End If

        ' Output that begins with the ASCII text THERMAL has its first 14 bytes removed.
        If (System.Text.Encoding.ASCII.GetString(bytResultOfLabel, 0, 7) = "THERMAL") Then
            System.Array.Copy(bytResultOfLabel, 14, bytResultOfLabel, 0, bytResultOfLabel.Length - 14)
            ' The array is shifted first, then cut down to its new length; a 114-byte result ends
            ' up as 100 bytes.
            ReDim Preserve bytResultOfLabel(bytResultOfLabel.Length - 15)
        End If

        If bytResultOfLabel(0) = &H50 AndAlso bytResultOfLabel(1) = &H4B Then 'we have a zip file.
            Using zipMemoryStream As New System.IO.MemoryStream(bytResultOfLabel)
                Using objZipArchive As New System.IO.Compression.ZipArchive(zipMemoryStream)
                    If objZipArchive.Entries.Count = 0 Then
                        Throw New Exception("Failed to generate label image.")
                    End If

                    For Each entry In objZipArchive.Entries
                        Using _entryStream = entry.Open()
                            ' An entry of length zero gives an empty array; its first Read returns
                            ' 0, which ends the loop.
                            Dim _result As Byte() = New Byte(CInt(entry.Length - 1)) {}
                            Dim totalRead As Integer = 0
                            Dim readed As Integer = 0
                            ' Read may return fewer bytes than asked, so the loop goes on until
                            ' the entry's full length has been read or the stream returns nothing
                            ' more.
                            Do
                                readed = _entryStream.Read(_result, totalRead, _result.Length - totalRead)
                                totalRead = totalRead + readed
                            Loop While (totalRead <> entry.Length AndAlso readed <> 0)

                            ' With a callback, each image is handed over as soon as it is read and
                            ' is not kept; the list that is returned stays empty.
                            If Not generateBitmapCallBack Is Nothing Then
                                generateBitmapCallBack(_result, intCopies)
                            Else
                                lstByteArray.Add(_result)
                            End If
                        End Using
                    Next
                End Using
            End Using
        Else
            ' A non-zip export is a single image and goes through the same callback-or-list
            ' choice.
            If Not generateBitmapCallBack Is Nothing Then
                generateBitmapCallBack(bytResultOfLabel, intCopies)
            Else
                lstByteArray.Add(bytResultOfLabel)
            End If
        End If

        ' Empty whenever a callback was given; otherwise one entry per rendered image.
        Return lstByteArray
    End Function

    'Render label to windows bitmap
    Public Shared Function RenderLabelBitmap(intDpi As Integer, poOrientation As PrintOrientation, tlLabel As ThermalLabel, dtTable As DataTable, intNumOfCopies As Integer, Optional blnPreview As Boolean = False, Optional strPrinterName As String = "", Optional strDocumentName As String = "") As List(Of Bitmap)
        Dim oImageSettings As New Neodynamic.SDK.Printing.ImageSettings
        Dim lstResultBitmap As New List(Of Bitmap)
        Dim bmpLabelBitmap As Bitmap
        ' Page numbering is always passed as False here, so a single-label layout renders its
        ' copies into the images.
        Dim lstByteOfBitmap As List(Of Byte()) = GetLabelBitmapBytes(Nothing, intDpi, poOrientation, tlLabel, dtTable, intNumOfCopies, False, blnPreview, strPrinterName, strDocumentName)
        For Each b In lstByteOfBitmap
            Using oMemStream As New MemoryStream(b)
                Using imgStreamImage As Image = System.Drawing.Bitmap.FromStream(oMemStream)
                    ' The decoded image is copied into a new Bitmap, because a GDI+ image read
                    ' from a stream needs that stream to stay open, and the stream is closed at
                    ' the end of this block.
                    bmpLabelBitmap = New Bitmap(imgStreamImage)
                End Using
                ' Uses the DPI after GetLabelBitmapBytes may have lowered it, so the stored
                ' resolution matches the resolution actually rendered.
                bmpLabelBitmap.SetResolution(intDpi, intDpi)
                lstResultBitmap.Add(bmpLabelBitmap)
            End Using
        Next
        Return lstResultBitmap
    End Function

    Public Shared Sub PrintBitmapWindows(bBitmap As Bitmap, objThermalLabel As ThermalLabel, Optional strPrinterName As String = Nothing, Optional blnIsLandscape As Boolean = False, Optional intCopies As Integer = 1, Optional strDocumentName As String = "Document 1.etl", Optional blnShowPrintXofYPDialog As Boolean = False)
        Dim oPrinterResolution As PrinterResolution
        ' Sheet and label sizes are all turned into inches first; the page and area rectangles
        ' below are in hundredths of an inch.
        Dim sngSheetLabelWidth As Single = UnitUtils.Convert(objThermalLabel.UnitType, objThermalLabel.SheetLabelsWidth, UnitType.Inch, 10)
        Dim sngSheetLabelHeight As Single = UnitUtils.Convert(objThermalLabel.UnitType, objThermalLabel.SheetLabelsHeight, UnitType.Inch, 10)
        '--------------------
        '--paper width and height
        Dim sngPaperWidth As Single = sngSheetLabelWidth
        Dim sngPaperHeight As Single = sngSheetLabelHeight
        '--label width and height
        Dim sngLabelWidth As Single = UnitUtils.Convert(objThermalLabel.UnitType, objThermalLabel.Width, UnitType.Inch, 10)
        Dim sngLabelHeight As Single = UnitUtils.Convert(objThermalLabel.UnitType, objThermalLabel.Height, UnitType.Inch, 10)
        '--print area width and height
        Dim sngPrintAreaWidth As Single = sngLabelWidth
        Dim sngPrintAreaHeight As Single = sngLabelHeight
        ' For sheet layouts the bitmap holds the whole sheet, so it fills the full paper size
        ' instead of one label.
        If objThermalLabel.SheetLabelsCount > 1 Then
            sngPrintAreaWidth = sngPaperWidth
            sngPrintAreaHeight = sngPaperHeight
        End If

        ' With no right margin the paper is made 1.3 mm wider; a 2-inch label becomes about 2.051
        ' inches, which is 205 hundredths.
        If objThermalLabel.SheetLabelsMargin.Right = 0 Then
            sngPaperWidth += UnitUtils.Convert(UnitType.Millimeter, 1.3, UnitType.Inch, 10)
        End If

        Using objDocument As New Document(bBitmap)
            ' Nothing keeps the PrintDocument's default printer.
            If strPrinterName IsNot Nothing Then objDocument.PrinterSettings.PrinterName = strPrinterName

            ' Same choice as GetPrinterDPI: the highest X, then the highest Y, falling back to 72
            ' by 72 when the list is empty.
            oPrinterResolution = objDocument.PrinterSettings.PrinterResolutions.Cast(Of Object).Select(Function(pr) CType(pr, PrinterResolution)).OrderByDescending(Function(pr) pr.X).ThenByDescending(Function(pr) pr.Y).Select(Function(pr) pr).FirstOrDefault
            If oPrinterResolution Is Nothing Then
                oPrinterResolution = New PrinterResolution
                oPrinterResolution.X = DEFAULT_DPI_X
                oPrinterResolution.Y = DEFAULT_DPI_Y
            End If
            objDocument.DefaultPageSettings.PrinterResolution = oPrinterResolution

            ' Landscape swaps the sizes by hand, using the sheet for the paper and the label for
            ' the area, instead of relying on the driver's landscape flag.
            If blnIsLandscape Then
                '--width and height
                sngPaperWidth = sngSheetLabelHeight
                sngPaperHeight = sngSheetLabelWidth
                '--print area width and height
                sngPrintAreaWidth = sngLabelHeight
                sngPrintAreaHeight = sngLabelWidth
            End If

            ' Kept False because the swapped dimensions already give the orientation; setting it
            ' too would rotate the page a second time.
            objDocument.DefaultPageSettings.Landscape = False

            ' A 2 by 1 inch label gives a 200 by 100 rectangle, drawn from the top-left corner.
            objDocument.PrintAreaInchHundred = New Rectangle(0, 0, (sngPrintAreaWidth * 100), (sngPrintAreaHeight * 100))

            ' PaperSize takes whole hundredths of an inch, so the Single values are rounded on
            ' conversion.
            objDocument.DefaultPageSettings.PaperSize = New PaperSize("Custom", (sngPaperWidth * 100), (sngPaperHeight * 100))

            objDocument.PrinterSettings.Copies = intCopies
            objDocument.DocumentName = strDocumentName
            '--print without PrintXofY printing dialog
            If blnShowPrintXofYPDialog = False Then
                ' StandardPrintController prints without the progress window that the default
                ' controller shows.
                Dim _StdPrintCtrlr As System.Drawing.Printing.StandardPrintController = New System.Drawing.Printing.StandardPrintController()
                objDocument.PrintController = _StdPrintCtrlr
            End If
            objDocument.Print()

            ' The bitmap passed in is disposed after printing, so the caller must not use it
            ' again.
            bBitmap.Dispose()
        End Using

    End Sub

    'Method use for sending print job to printer
    Public Shared Sub SendPrintJobToPrinter(objLabelContainer As LabelContainer, Optional generateBitmapCallback As ExLabelPrinting.GenerateBitmapCallBackDelegate = Nothing)

        Dim dtmSartDate As Date = DateTime.Now()
        'Import Custom Function
        Dim objExLabelCustomFunction As New LabelCustomFunction(objLabelContainer)
        ' Custom functions are registered for this container before any rendering, so expressions
        ' that use them can be evaluated.
        objExLabelCustomFunction.LoadCustomFunctions()
        'End import Custom Function

        Using winContext = System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)
            ' This runs under the process account, because of the impersonation with a zero token,
            ' until Undo in Finally restores the caller's identity.
            Dim prnSettings As Neodynamic.SDK.Printing.PrinterSettings
            Try
                '--set the printer settings from the Label Container

                prnSettings = objLabelContainer.PrinterSettings

                Using objWindowsPrintJob As New WindowsPrintJob

                    ' A printer name that is not installed makes the SDK fall back to the default
                    ' printer instead of failing.
                    If CheckPrinterExisting(prnSettings.PrinterName) = False Then
                        prnSettings.UseDefaultPrinter = True
                    Else
                        prnSettings.UseDefaultPrinter = False
                    End If

                    ' Serial port details are copied only for serial communication; other types
                    ' keep whatever the container's printer settings already hold.
                    prnSettings.Communication.CommunicationType = objLabelContainer.PrinterCommunicationSettings.CommunicationType

                    If prnSettings.Communication.CommunicationType = CommunicationType.SerialPort Then
                        prnSettings.Communication.SerialPortName = objLabelContainer.PrinterCommunicationSettings.SerialPortName
                        prnSettings.Communication.SerialPortBaudRate = objLabelContainer.PrinterCommunicationSettings.SerialPortBaudRate
                        prnSettings.Communication.SerialPortParity = objLabelContainer.PrinterCommunicationSettings.SerialPortParity
                        prnSettings.Communication.SerialPortStopBits = objLabelContainer.PrinterCommunicationSettings.SerialPortStopBits
                        prnSettings.Communication.SerialPortDataBits = objLabelContainer.PrinterCommunicationSettings.SerialPortDataBits
                        prnSettings.Communication.SerialPortFlowControl = objLabelContainer.PrinterCommunicationSettings.SerialPortFlowControl
                    End If

                    ' The same settings object is used by the job and, when overwriting is on, by
                    ' PrintUtils along with the container's print method.
                    objWindowsPrintJob.PrinterSettings = prnSettings
                    If objLabelContainer.OverwritePrinterSettings Then
                        PrintUtils.PrinterSettings = prnSettings
                        PrintUtils.SetMediaType(objLabelContainer.PrintMethod)
                    End If

                    ' This may be reset to 1 below, depending on the quantity source.
                    objWindowsPrintJob.Copies = objLabelContainer.Copies
                    objWindowsPrintJob.PrintOrientation = objLabelContainer.Orientation

                    Dim lstNewThermalLabel As New List(Of ThermalLabel)
                    ' PrintDialog uses the container's copies. RecordSelection and Database take
                    ' per-row counts, so the job copy count is 1. Any other source leaves the
                    ' list empty, and nothing is printed or exported.
                    If objLabelContainer.PrintQuantityOptions.FromSource = PrintQuantitySource.PrintDialog Then
                        lstNewThermalLabel = QtyPrintFromPrintDialogThermalLabels(objLabelContainer)
                        If objLabelContainer.ContainPageNumberVariable Then
                            objWindowsPrintJob.Copies = 1
                        End If
                    ElseIf objLabelContainer.PrintQuantityOptions.FromSource = PrintQuantitySource.RecordSelection Then
                        objWindowsPrintJob.Copies = 1 'Value 1 is default nummber of copy of one lable in database
                        lstNewThermalLabel = QtyPrintFromDatabaseThermalLabels(objLabelContainer, "1111NumOfCopies1111")
                    ElseIf objLabelContainer.PrintQuantityOptions.FromSource = PrintQuantitySource.Database Then
                        objWindowsPrintJob.Copies = 1 'Value 1 is default nummber of copy of one lable in database
                        lstNewThermalLabel = QtyPrintFromDatabaseThermalLabels(objLabelContainer, objLabelContainer.PrintQuantityOptions.FieldName)
                    End If
                    ' Only the template's file name, without its folder, becomes the spooler
                    ' document name.
                    objWindowsPrintJob.DocumentName = Path.GetFileName(objLabelContainer.LabelFilePath)

                    ' The callback path renders images and never contacts the printer.
                    If Not generateBitmapCallback Is Nothing Then
                        ' Each call may lower this DPI, because GetLabelBitmapBytes takes it
                        ' ByRef, and the lowered value then carries over to the later labels in
                        ' the loop.
                        Dim intDPI As Integer = objLabelContainer.PrinterSettings.Dpi
                        For Each lbl As ThermalLabel In lstNewThermalLabel
                            GetLabelBitmapBytes(generateBitmapCallback, intDPI, objWindowsPrintJob.PrintOrientation, lbl, lbl.DataSource, objWindowsPrintJob.Copies, objLabelContainer.ContainPageNumberVariable, False, "", "")
                        Next
                    ElseIf objLabelContainer.PrintAsGraphic Then
                        ' The name may be replaced by the default printer's name, and that name is
                        ' written back so the job and the rendering DPI refer to the same device.
                        Dim strPrinterName As String = objWindowsPrintJob.PrinterSettings.PrinterName
                        ' Only the horizontal resolution is used, for both axes.
                        Dim szPrinterDPI As Size = GetPrinterDPI(strPrinterName)
                        objWindowsPrintJob.PrinterSettings.PrinterName = strPrinterName

                        For Each lbl As ThermalLabel In lstNewThermalLabel
                            PrintLabelAsGraphic(objWindowsPrintJob, lbl, szPrinterDPI.Width, objLabelContainer.ContainPageNumberVariable)
                        Next
                    Else
                        ' Layouts that fit on one row are flattened to single labels for native
                        ' printing; 3 labels at 3 per row gives 1, so the layout is flattened,
                        ' while 6 at 3 per row gives 2 and is kept.
                        For Each lbl As ThermalLabel In lstNewThermalLabel
                            '--Notes : Custom device printer does not support sheet label feature.
                            If GeneralMethods.ConvertToInteger((lbl.SheetLabelsCount / lbl.LabelsPerRow), 0) <= 1 Then
                                lbl.SheetLabelsWidth = 0
                                lbl.SheetLabelsHeight = 0
                                lbl.SheetLabelsCount = 0
                                lbl.SheetLabelsMargin = New Neodynamic.SDK.Printing.FrameThickness(0, 0, 0, 0)
                                lbl.GapLength = 0
                            End If
                        Next
                        '--fix copies 
                        objWindowsPrintJob.Replicates = objWindowsPrintJob.Copies
                        ' Copies are moved into Replicates, so the SDK repeats the labels itself
                        ' and the job is sent once.
                        objWindowsPrintJob.Copies = 1
                        objWindowsPrintJob.Print(lstNewThermalLabel)
                    End If

                    objWindowsPrintJob.Dispose()
                End Using
            Catch ex As Exception
                ' The SDK's error about sheet labels is reworded and points the user to graphic
                ' printing; other errors are thrown again as they are.
                Dim strEx As String = ex.Message
                If strEx.ToUpper.Contains("SHEET LABELS IS NOT SUPPORTED FOR") Then
                    strEx = strEx.Replace("Sheet Labels", "Multiple rows label")
                    Throw New Exception(strEx & " Please use 'Print as graphic' instead.")
                Else
                    Throw ex
                End If
            Finally
                ' Restores the identity the thread had before the impersonation, whether the print
                ' succeeded or threw.
                winContext.Undo()
            End Try
        End Using
    End Sub

    Public Shared Sub SendPrintJobToPrinter_Test(objLabelContainer As LabelContainer, Optional generateBitmapCallback As ExLabelPrinting.GenerateBitmapCallBackDelegate = Nothing)

        Dim dtmSartDate As Date = DateTime.Now()
        Dim prnSettings As Neodynamic.SDK.Printing.PrinterSettings
        Try
            '--set the printer settings from the Label Container

            prnSettings = objLabelContainer.PrinterSettings

            ' A single plain test print. The container's own label is changed: every expression is
            ' cleared and any sheet layout is flattened, so later prints from this container see
            ' those changes.
            Using objWindowsPrintJob As New WindowsPrintJob
                objWindowsPrintJob.Copies = 1

                For Each item In objLabelContainer.ThermalLabel.Items
                    item.Expression = ""
                Next

                objLabelContainer.ThermalLabel.LabelsPerRow = 1
                objLabelContainer.ThermalLabel.SheetLabelsCount = 0
                objLabelContainer.ThermalLabel.SheetLabelsWidth = 0
                objLabelContainer.ThermalLabel.SheetLabelsHeight = 0
                objLabelContainer.ThermalLabel.SheetLabelsCount = 0
                objLabelContainer.ThermalLabel.SheetLabelsMargin = New FrameThickness(0, 0, 0, 0)
                objLabelContainer.ThermalLabel.GapLength = 0

                ' No printer check or communication copy is done here; the container's settings
                ' are used exactly as loaded.
                objWindowsPrintJob.PrinterSettings = prnSettings
                objWindowsPrintJob.Print(objLabelContainer.ThermalLabel)
                objWindowsPrintJob.Dispose()
            End Using
        Catch ex As Exception
            Dim strEx As String = ex.Message
            If strEx.ToUpper.Contains("SHEET LABELS IS NOT SUPPORTED FOR") Then
                strEx = strEx.Replace("Sheet Labels", "Multiple rows label")
                Throw New Exception(strEx & " Please use 'Print as graphic' instead.")
            Else
                Throw ex
            End If
        End Try
    End Sub


    'Constructors
    Public Sub New()
        'Set up license of SDK 
        Neodynamic.SDK.Printing.ThermalLabel.LicenseOwner = THERMALLABEL_LICENSEOWNER
        ' Each new instance sets the same process-wide license values, so the order in which
        ' instances are created does not matter.
        Neodynamic.SDK.Printing.ThermalLabel.LicenseKey = THERMALLABEL_LICENSEKEY
    End Sub


    'Private methods
    Private Sub ProcessLabel(generateBitmapCallBack As ExLabelPrinting.GenerateBitmapCallBackDelegate, Optional dtSource As DataTable = Nothing, Optional strCSVData As String = "", Optional blnReloadLabelTemplate As Boolean = True)

        Try
            ' The template is loaded again when nothing is cached or reloading is asked for;
            ' otherwise data and settings applied to the cached container in earlier calls stay on
            ' it.
            If m_lcLabelContainer Is Nothing Or blnReloadLabelTemplate Then
                If File.Exists(ExLabelFilePath) Then
                    m_lcLabelContainer = LabelContainer.LoadLabel(ExLabelFilePath)
                Else
                    Throw New Exception("ExLabel Template File '" & ExLabelFilePath & "' does not exist.")
                End If
            End If
            ' Guards against the loader returning Nothing for a file that does exist.
            If m_lcLabelContainer Is Nothing Then
                Throw New Exception("ExLabel Template File '" & ExLabelFilePath & "' does not exist.")
            End If
            ' The path is set again even on a cached container, so the document name in
            ' SendPrintJobToPrinter follows the current property.
            m_lcLabelContainer.LabelFilePath = ExLabelFilePath

            ' Data priority: the DataTable passed in, then the CSV text, then DataTextFilePath,
            ' then any text file already set in the template.
            If dtSource Is Nothing Then
                If strCSVData.Length > 0 Then
                    dtSource = GeneralMethods.ConvertCSVDataToDataTable(strCSVData, "", m_lcLabelContainer.LabelDatabase.FirstRowIsHeader)
                Else
                    ' A valid DataTextFilePath switches the template to a text-file source and
                    ' replaces its stored file path.
                    If DataTextFilePath.Trim().Length > 0 AndAlso File.Exists(DataTextFilePath) Then
                        m_lcLabelContainer.LabelDatabase.ConnectionType = DatabaseConnectionType.TextFile
                        m_lcLabelContainer.LabelDatabase.TextFilePath = DataTextFilePath
                    End If

                    ' This also reads a text file that was set in the template itself when
                    ' DataTextFilePath is empty or missing.
                    If m_lcLabelContainer.LabelDatabase.ConnectionType = DatabaseConnectionType.TextFile AndAlso m_lcLabelContainer.LabelDatabase.TextFilePath.Trim().Length > 0 AndAlso File.Exists(m_lcLabelContainer.LabelDatabase.TextFilePath) Then
                        dtSource = GeneralMethods.ReadTextFileToDataTable(m_lcLabelContainer.LabelDatabase.TextFilePath, "", m_lcLabelContainer.LabelDatabase.FirstRowIsHeader)
                    End If
                End If
            End If
            ' With no data found, the label keeps whatever data source it already had, which on a
            ' cached container may be from an earlier call.
            If dtSource IsNot Nothing Then
                m_lcLabelContainer.ProcessData(dtSource, m_lcLabelContainer.ContainPageNumberVariable)
                m_lcLabelContainer.ThermalLabel.DataSource = dtSource
            End If

            ' The name is not checked here; SendPrintJobToPrinter falls back to the default
            ' printer when the name is not installed.
            If Not PrinterName Is Nothing AndAlso PrinterName.Trim().Length > 0 Then
                m_lcLabelContainer.PrinterSettings.PrinterName = PrinterName
            End If

            ' Zero or negative copy counts become 1, so at least one label is always requested.
            If NumberOfCopies < 1 Then
                NumberOfCopies = 1
            End If
            m_lcLabelContainer.Copies = NumberOfCopies

            ' Language and DPI overrides only matter for native output, so they are skipped when
            ' this instance prints as graphic.
            If Not PrintAsGraphic Then
                ' Comparing with Nothing checks against the type's default value, so that value is
                ' never copied to the container.
                If Not Me.ProgrammingLanguage = Nothing Then
                    m_lcLabelContainer.PrinterSettings.ProgrammingLanguage = Me.ProgrammingLanguage
                End If
                If Me.PrinterDPI > 0 Then
                    m_lcLabelContainer.PrinterSettings.Dpi = Me.PrinterDPI
                End If
            End If

            ' The whole settings object is replaced, not merged with the template's values.
            If Not Me.PrinterCommunicationSettings Is Nothing Then
                m_lcLabelContainer.PrinterCommunicationSettings = Me.PrinterCommunicationSettings
            End If
            ' With a callback, this only renders images; without one, it prints.
            SendPrintJobToPrinter(m_lcLabelContainer, generateBitmapCallBack)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Prints by passing no callback to ProcessLabel.
    ''' </summary>
    Public Sub PrintLabel(Optional dtSource As DataTable = Nothing, Optional strCSVData As String = "", Optional blnReloadLabelTemplate As Boolean = True)
        ProcessLabel(Nothing, dtSource, strCSVData, blnReloadLabelTemplate)
    End Sub

    ''' <summary>
    ''' Renders the label and passes each image and copy count to the callback instead of printing.
    ''' </summary>
    Public Sub ExportLabelToBitMap(generateBitmapCallBack As ExLabelPrinting.GenerateBitmapCallBackDelegate, Optional dtSource As DataTable = Nothing, Optional strCSVData As String = "", Optional blnReloadLabelTemplate As Boolean = True)
        ProcessLabel(generateBitmapCallBack, dtSource, strCSVData, blnReloadLabelTemplate)
    End Sub

    'Export label to pdf
    Public Sub ExportLabelToPDF(strPdfFilePath As String, Optional dtSource As DataTable = Nothing, Optional dblDPI As Double = 300)

        Try

            Dim objExistLabelContainer As LabelContainer = Nothing
            ' Unlike ProcessLabel, this always loads a fresh container and never uses or updates
            ' the cached one.
            If File.Exists(ExLabelFilePath) Then
                objExistLabelContainer = LabelContainer.LoadLabel(ExLabelFilePath)
            Else
                Throw New Exception("ExLabel Template File '" & ExLabelFilePath & "' does not exist.")
            End If
            If objExistLabelContainer Is Nothing Then
                Throw New Exception("ExLabel Template File '" & ExLabelFilePath & "' does not exist.")
            End If

            ' A PDF export needs data: either the DataTable passed in or an existing
            ' DataTextFilePath, otherwise it throws.
            If dtSource Is Nothing Then
                If DataTextFilePath.Trim().Length > 0 AndAlso File.Exists(DataTextFilePath) Then
                    objExistLabelContainer.LabelDatabase.ConnectionType = DatabaseConnectionType.TextFile
                    objExistLabelContainer.LabelDatabase.TextFilePath = DataTextFilePath

                    Dim dtDataBase As DataTable = GeneralMethods.ReadTextFileToDataTable(DataTextFilePath, "", objExistLabelContainer.LabelDatabase.FirstRowIsHeader)
                    objExistLabelContainer.ProcessData(dtDataBase, objExistLabelContainer.ContainPageNumberVariable)
                    objExistLabelContainer.ThermalLabel.DataSource = dtDataBase
                Else
                    Throw New Exception("Data Text File '" & DataTextFilePath & "' does not exist.")
                End If
            Else
                objExistLabelContainer.ProcessData(dtSource, objExistLabelContainer.ContainPageNumberVariable)
                objExistLabelContainer.ThermalLabel.DataSource = dtSource
            End If

            ' Clamped the same way as in ProcessLabel, and the result is written back to the
            ' property.
            If NumberOfCopies < 1 Then
                NumberOfCopies = 1
            End If
            objExistLabelContainer.Copies = NumberOfCopies
            ' PrinterDPI and PrinterName are not used here; the PDF's resolution comes from
            ' dblDPI.
            If Not PrintAsGraphic AndAlso Not Me.ProgrammingLanguage = Nothing Then
                objExistLabelContainer.PrinterSettings.ProgrammingLanguage = Me.ProgrammingLanguage
            End If

            ' Custom functions are loaded before the label is given to the job, so that they are
            ' in place for the export.
            Using objPrintJob As New PrintJob

                'Import Custom Function
                Dim objExLabelCustomFunction As New LabelCustomFunction(objExistLabelContainer)
                objExLabelCustomFunction.LoadCustomFunctions()

                objPrintJob.ThermalLabel = objExistLabelContainer.ThermalLabel
                ' Copies are requested as Replicates, so repeated labels appear within the PDF.
                objPrintJob.Replicates = NumberOfCopies
                objPrintJob.ExportToPdf(strPdfFilePath, dblDPI)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Sets the disposed flag on the first call; later calls find it set and do nothing.
        If Not Me.m_blnDisposedValue Then
            m_blnDisposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Calls the overridable Dispose(True), so derived classes can add their own cleanup, then
        ' suppresses finalization.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
