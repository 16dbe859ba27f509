' Renders a thermal label template, optionally bound to a DataTable, either to an in-memory bitmap
' or through a Windows print job. LabelPrinting holds the label plus copy count, orientation,
' printer name, DPI and data source. ToBitmap passes these to RenderLabelBitmap, while Print
' resolves a DPI and hands the same settings to the nested LabelPrintDocument, whose page events
' run once per copy. Both paths assign a data table to the same ThermalLabel object, so the label
' keeps whatever data was bound last. Properties are read only at the moment ToBitmap or Print is
' called, so set them first.
Imports Neodynamic.SDK.Printing
Imports System.Drawing
Imports System.Drawing.Printing
Imports Neodynamic.Windows.ThermalLabelEditor

Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
Imports System.IO.Compression


Public Class LabelPrinting

    ''' <summary>
    ''' The label template used by both ToBitmap and Print; each path overwrites its DataSource.
    ''' </summary>
    Dim m_tlLabel As ThermalLabel

    Dim m_bPrintImage As Bitmap

    Public Property Copies As Integer = 1

    Public Property Orientation As PrintOrientation = PrintOrientation.Portrait

    ''' <summary>
    ''' Nothing leaves the print document on the system default printer; GetPrinterDPI also receives
    ''' this value.
    ''' </summary>
    Public Property Printer As String = Nothing

    ''' <summary>
    ''' Zero or negative means unset: ToBitmap then renders at 96 and Print asks the printer for its
    ''' highest resolution.
    ''' </summary>
    Public Property DPI As Integer = 0

    Public Property DataSource As DataTable

    ''' <summary>
    ''' Reads the whole file as text and parses it as an XML label template; file or parse errors
    ''' propagate to the caller.
    ''' </summary>
    Public Sub New(strLabelFile As String)
        m_tlLabel = ThermalLabel.CreateFromXmlTemplate(File.ReadAllText(strLabelFile))
    End Sub

    ''' <summary>
    ''' Keeps the caller's label object itself, so later data binding changes it for the caller too.
    ''' </summary>
    Public Sub New(tlLabelFormat As ThermalLabel)
        m_tlLabel = tlLabelFormat
    End Sub

    ''' <summary>
    ''' Renders a new bitmap on each call, which the caller then owns.
    ''' </summary>
    Public Function ToBitmap() As Bitmap
        If Me.DPI > 0 Then
            Return RenderLabelBitmap(Me.DPI, Me.Orientation, m_tlLabel, Me.DataSource)
        Else
            Return RenderLabelBitmap(96, Me.Orientation, m_tlLabel, Me.DataSource)
        End If
    End Function

    Public Sub Print()
        Dim intDpi As Integer
        ' An explicit DPI wins; otherwise a printer offering 203x203 and 300x300, for example,
        ' yields 300.
        If Me.DPI > 0 Then
            intDpi = Me.DPI
        Else
            intDpi = GetPrinterDPI(Me.Printer)
        End If
        ' A new document is built on each call, so its per-instance copy counter always starts
        ' from zero.
        Using oPrintDoc As New LabelPrintDocument(m_tlLabel, intDpi)
            If Me.Printer IsNot Nothing Then
                oPrintDoc.PrinterSettings.PrinterName = Me.Printer
            End If
            oPrintDoc.Copies = Me.Copies
            oPrintDoc.DataSource = Me.DataSource
            oPrintDoc.Orientation = Me.Orientation
            oPrintDoc.Print()
        End Using
    End Sub

    ''' <summary>
    ''' Sorts the named printer's resolutions by X, then Y, descending and returns the first X, so
    ''' ties on X go to the larger Y. With no resolutions listed, the null-conditional falls through
    ''' to -1.
    ''' </summary>
    Public Shared Function GetPrinterDPI(strPrinterName As String) As Integer
        Dim objPrinterSettings As New System.Drawing.Printing.PrinterSettings()
        objPrinterSettings.PrinterName = strPrinterName
        Return If((From prRes As PrinterResolution In objPrinterSettings.PrinterResolutions Order By prRes.X Descending, prRes.Y Descending Select prRes).FirstOrDefault()?.X, -1)
    End Function

    ''' <summary>
    ''' Produces a same-size 32-bit copy in pure black and white: each pixel's weighted grey is
    ''' thresholded at 128 and alpha is forced opaque. Example: R=200, G=100, B=50 gives
    ''' 60+59+5.5=124.5, which becomes black.
    ''' </summary>
    Private Shared Function CreateBitmapNearest(bSource As Bitmap) As Bitmap
        ' Grey values are buffered so the source lock can be released before the destination is
        ' locked.
        Dim grey(bSource.Width - 1, bSource.Height - 1) As Single

        Dim bResized As New Bitmap(bSource.Width, bSource.Height, Imaging.PixelFormat.Format32bppArgb)
        Dim data As Imaging.BitmapData = bSource.LockBits(New Rectangle(0, 0, bSource.Width, bSource.Height), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)

        Dim c As COLOR
        Dim p As Integer
        For h As Integer = 0 To data.Height - 1
            ' Row offsets use Stride, the byte length of one row in the locked buffer, and each
            ' pixel takes 4 bytes.
            p = h * data.Stride
            For w As Integer = 0 To data.Width - 1
                c = Marshal.PtrToStructure(Of COLOR)(data.Scan0 + p + w * 4)
                grey(w, h) = c.Grey
            Next
        Next

        bSource.UnlockBits(data)

        For h As Integer = 0 To bSource.Height - 1
            For w As Integer = 0 To bSource.Width - 1
                If grey(w, h) < 128 Then
                    grey(w, h) = 0
                Else
                    grey(w, h) = 255
                End If
            Next
        Next

        data = bResized.LockBits(New Rectangle(0, 0, bResized.Width, bResized.Height), Imaging.ImageLockMode.WriteOnly, Imaging.PixelFormat.Format32bppArgb)

        For h As Integer = 0 To data.Height - 1
            p = h * data.Stride
            For w As Integer = 0 To data.Width - 1
                ' The setter writes the same value to R, G and B but leaves A alone, so A is set
                ' separately.
                c.Grey = grey(w, h)
                c.A = 255
                Marshal.StructureToPtr(c, data.Scan0 + p + w * 4, False)
            Next
        Next

        bResized.UnlockBits(data)

        ' Copies the DPI metadata so the result keeps the source's physical size.
        bResized.SetResolution(bSource.HorizontalResolution, bSource.VerticalResolution)

        Return bResized
    End Function

    ''' <summary>
    ''' Exports the label as PNG bytes, unwraps them if needed and decodes them into a Bitmap
    ''' stamped with the requested DPI.
    ''' </summary>
    Private Shared Function RenderLabelBitmap(intDpi As Integer, poOrientation As PrintOrientation, tlLabel As ThermalLabel, dtTable As DataTable) As Bitmap
        Dim imgSettings As New ImageSettings
        ' Binding here changes the caller's label object, which is the same one LabelPrinting
        ' keeps.
        tlLabel.DataSource = dtTable
        imgSettings.ImageFormat = ImageFormat.Png
        imgSettings.AntiAlias = True

        Dim bmp As Bitmap
        Dim buffer As Byte()

        Using oPrintJob As New PrintJob()
            oPrintJob.Copies = 1
            oPrintJob.PrintOrientation = poOrientation
            oPrintJob.ThermalLabel = tlLabel

            Using stream As New MemoryStream()
                oPrintJob.ExportToImage(stream, imgSettings, intDpi)
                buffer = stream.ToArray()
            End Using
        End Using

        If buffer.Length < 2 Then Throw New Exception("Failed to generate label image.")
        ' Output beginning with the ASCII text THERMAL has its first 14 bytes removed by shifting
        ' the rest down and shrinking the array by 14.
        If Encoding.ASCII.GetString(buffer, 0, 7) = "THERMAL" Then
            System.Array.Copy(buffer, 14, buffer, 0, buffer.Length() - 14)
            ReDim Preserve buffer(buffer.Length() - 15)
        End If

        ' The bytes P and K begin a ZIP archive; in that case only the first entry is read and
        ' decoded as the image.
        If buffer(0) = 80 AndAlso buffer(1) = 75 Then
            Using mstream As New MemoryStream(buffer)
                Using zstream As New ZipArchive(mstream)
                    If zstream.Entries.Count = 0 Then Throw New Exception("Failed to generate label image.")
                    Using s As Stream = zstream.Entries(0).Open()
                        Dim arr As Byte() = New Byte(CInt(zstream.Entries(0).Length() - 1)) {}
                        Dim c As Integer = 0
                        Dim len As Integer
                        ' Stream.Read may return fewer bytes than requested, so reading repeats
                        ' until the entry length is reached or Read returns 0.
                        Do
                            len = s.Read(arr, c, (arr.Length() - c))
                            c += len
                        Loop While c <> zstream.Entries(0).Length() AndAlso len <> 0
                        Using objImageStream As New MemoryStream(arr)
                            Using imgLoaded As Image = Image.FromStream(objImageStream)
                                ' New Bitmap copies the pixels so the result no longer depends on
                                ' the memory stream, which Image.FromStream needs kept open.
                                bmp = New Bitmap(imgLoaded)
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        Else
            Using objImageStream As New MemoryStream(buffer)
                Using imgLoaded As Image = Image.FromStream(objImageStream)
                    bmp = New Bitmap(imgLoaded)
                End Using
            End Using
        End If

        ' Stamps the requested DPI on the bitmap, whatever resolution the decoded image carried.
        bmp.SetResolution(intDpi, intDpi)
        Return bmp
    End Function

    ''' <summary>
    ''' Field order B, G, R, A matches the in-memory byte order of a 32bppArgb pixel, so the
    ''' structure can be marshalled straight to and from locked bitmap memory.
    ''' </summary>
    Private Structure COLOR
        Public B As Byte
        Public G As Byte
        Public R As Byte
        Public A As Byte
        Public Property Grey As Single
            Get
                ' Weighted luminance: pure white gives 255 and pure black gives 0.
                Return 0.3 * R + 0.59 * G + 0.11 * B
            End Get
            Set(value As Single)
                ' Clamps to 0..255 before narrowing to a byte.
                R = Math.Min(255, Math.Max(0, value))
                G = R
                B = R
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' PrintDocument.Print raises QueryPageSettings and PrintPage for each page, and this class
    ''' emits one page per copy.
    ''' </summary>
    Public Class LabelPrintDocument
        Inherits PrintDocument

        Dim m_tlLabel As ThermalLabel
        Dim m_intDpi As Integer

        Public Property Copies As Integer = 1

        Public Property Orientation As PrintOrientation = PrintOrientation.Portrait
        Public Property DataSource As DataTable

        Public Sub New(tlLabel As ThermalLabel, intDpi As Integer)
            m_tlLabel = tlLabel
            m_intDpi = intDpi
        End Sub
        ''' <summary>
        ''' Runs before every page: keeps the printer's hard left and top margins, zeroes the right
        ''' and bottom margins, and requests the resolved DPI in both directions.
        ''' </summary>
        Protected Overrides Sub OnQueryPageSettings(e As QueryPageSettingsEventArgs)

            Dim w As Double = UnitUtils.Convert(m_tlLabel.UnitType, m_tlLabel.Width, Neodynamic.SDK.Printing.UnitType.Inch, 1000 \ 250)
            Dim h As Double = UnitUtils.Convert(m_tlLabel.UnitType, m_tlLabel.Height, Neodynamic.SDK.Printing.UnitType.Inch, 1000 \ 250)

            e.PageSettings.Margins = New Printing.Margins(CInt(e.PageSettings.HardMarginX), CInt(e.PageSettings.HardMarginY), 0, 0)
            e.PageSettings.PrinterResolution.X = m_intDpi
            e.PageSettings.PrinterResolution.Y = m_intDpi


        End Sub

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnEndPrint(e As PrintEventArgs)
            MyBase.OnEndPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            ' Static locals persist across calls on the same instance, which is how the copy count
            ' carries from page to page.
            Static intCurrentRecord As Integer = 0
            Static intCurrentCopy As Integer = 0
            ' Each page works on a disposable copy of the bound table, which replaces the label's
            ' DataSource.
            Using dt As DataTable = DataSource.Copy

                ' Each call counts one copy, and the document ends after the last copy.
                intCurrentCopy += 1
                e.HasMorePages = intCurrentCopy < Me.Copies
                ' With Copies = 3, calls one and two report more pages and call three ends the
                ' run; the reset lets the same document print again starting from one.
                If Not e.HasMorePages Then intCurrentCopy = 0
                e.PageSettings.Margins = New Printing.Margins(0, 0, 0, 0)

                ' These settings favour hard pixel edges: no blending, nearest-neighbour scaling
                ' and no smoothing.
                e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
                e.Graphics.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.None
                Dim imgSettings As New ImageSettings
                imgSettings.ImageFormat = ImageFormat.Png
                imgSettings.AntiAlias = True
                Using oPrintJob As New PrintJob()
                    m_tlLabel.DataSource = dt
                    oPrintJob.ThermalLabel = m_tlLabel
                    oPrintJob.PrintOrientation = Me.Orientation
                    Using s As MemoryStream = New MemoryStream()
                        ' Renders the label as a PNG file, named with a new GUID in a fixed
                        ' temporary folder, at the resolved DPI and orientation.
                        oPrintJob.ExportToImage("C:\ExLabel\Temp\" & System.Guid.NewGuid.ToString & ".png", imgSettings, m_intDpi)
                    End Using

                End Using

            End Using
        End Sub
    End Class

End Class
