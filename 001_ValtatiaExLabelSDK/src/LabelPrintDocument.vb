Imports Neodynamic.SDK.Printing
Imports Neodynamic.Windows.ThermalLabelEditor
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.Drawing.Printing

''' <summary>
''' Print document that sizes its page to the label sheet and prints each pre-rendered image in
''' ListBitMapBytes Copies times.
''' </summary>
Public Class LabelPrintDocument
    Inherits PrintDocument
    Implements IDisposable

    Private m_blnDisposedValue As Boolean
    Private m_tlLabel As ThermalLabel
    Private m_intDpi As Integer

    Public Sub New(ByVal tlLabel As ThermalLabel, ByVal intDpi As Integer,
                            poOrientation As PrintOrientation,
                            Optional ByVal strPrinterName As String = Nothing,
                            Optional ByVal strDocumentName As String = "Document 1.etl",
                            Optional ByVal blnShowPrintXofYPDialog As Boolean = False)

        m_tlLabel = tlLabel
        m_intDpi = intDpi

        ' Sheet and label sizes are taken in inches because PaperSize below is set in hundredths
        ' of an inch.
        Dim fltPrintCustomPaperWidth As Single = UnitUtils.Convert(m_tlLabel.UnitType, m_tlLabel.SheetLabelsWidth, UnitType.Inch, 10)
        Dim fltPrintCustomPaperHeight As Single = UnitUtils.Convert(m_tlLabel.UnitType, m_tlLabel.SheetLabelsHeight, UnitType.Inch, 10)

        Dim fltPrintCustomWidth As Single = fltPrintCustomPaperWidth
        Dim fltPrintCustomHeight As Single = fltPrintCustomPaperHeight

        Dim fltLabelWidth As Single = UnitUtils.Convert(m_tlLabel.UnitType, m_tlLabel.Width, UnitType.Inch, 10)
        Dim fltLabelHeight As Single = UnitUtils.Convert(m_tlLabel.UnitType, m_tlLabel.Height, UnitType.Inch, 10)
        Dim intLabelsCount As Integer = m_tlLabel.SheetLabelsCount


        If strPrinterName IsNot Nothing Then
            Me.PrinterSettings.PrinterName = strPrinterName
        End If

        ' X and Y both take the label DPI, so one image pixel maps to one printer dot.
        Dim newRes As New Printing.PrinterResolution

        newRes.X = m_intDpi
        newRes.Y = m_intDpi

        Me.DefaultPageSettings.PrinterResolution = newRes

        ' For 90 and 270 degree orientations the width and height are swapped here.
        If poOrientation = PrintOrientation.Landscape270 OrElse poOrientation = PrintOrientation.Landscape90 Then
            fltPrintCustomWidth = fltPrintCustomPaperHeight
            fltPrintCustomHeight = fltPrintCustomPaperWidth
        End If

        ' The swap above already gives the rotated page size, so the driver is kept in portrait.
        Me.DefaultPageSettings.Landscape = False

        ' For example, a 4 by 6 inch sheet gives a 400 by 600 paper size.
        Me.DefaultPageSettings.PaperSize = New PaperSize("Custom", CInt(fltPrintCustomWidth * 100), CInt(fltPrintCustomHeight * 100))

        Me.DocumentName = strDocumentName


        'This avoids showing "Printing Page X of Y" in printing dialogs.
        'Set to False to enable native printing dialogs to show X of Y progress information.
        If blnShowPrintXofYPDialog = False Then
            Me.PrintController = New Printing.StandardPrintController()
        End If


    End Sub

    Protected Overrides Sub OnQueryPageSettings(e As QueryPageSettingsEventArgs)
        MyBase.OnQueryPageSettings(e)
    End Sub


    Protected Overrides Sub OnBeginPrint(e As System.Drawing.Printing.PrintEventArgs)
        MyBase.OnBeginPrint(e)
    End Sub

    Protected Overrides Sub OnEndPrint(e As System.Drawing.Printing.PrintEventArgs)
    End Sub

    Public Property ListBitMapBytes As List(Of Byte())
    Public Property Copies As Integer = 1
    ''' <summary>
    ''' ListBitMapBytes must hold at least one image before printing. Pages total images times
    ''' Copies, for example 3 images with Copies 2 give 6 pages. Copies of zero or less still print
    ''' each image once.
    ''' </summary>
    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        ' These Static counters belong to this instance and keep their values between pages; they
        ' return to zero when a job finishes.
        Static intBytesIdx = 0
        Static intCopy = 0
        Dim intTotalLabels As Integer = Me.ListBitMapBytes.Count

        ' This stays True until the last copy of the last image has been drawn.
        e.HasMorePages = True

        e.PageSettings.Margins = New Printing.Margins(0, 0, 0, 0)
        e.Graphics.CompositingQuality = CompositingQuality.HighSpeed
        e.Graphics.CompositingMode = CompositingMode.SourceCopy 'force replacing pixels.By default is SourceOver 
        ' Nearest neighbor keeps edges sharp and avoids blended grey pixels.
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        e.Graphics.SmoothingMode = SmoothingMode.None
        Static objImageRecord As Bitmap
        ' Each image is decoded only once and reused for all of its copies.
        If objImageRecord Is Nothing Then
            Using mstrm = New MemoryStream(ListBitMapBytes(intBytesIdx))
                Using imgDecoded = Image.FromStream(mstrm)
                    objImageRecord = New Bitmap(imgDecoded)
                End Using
                objImageRecord.SetResolution(m_intDpi, m_intDpi)
            End Using

        End If
        ' Drawn at its physical size (page units are hundredths of an inch), as DrawImageUnscaled does on
        ' Windows; Mono's DrawImageUnscaled draws one pixel a page unit.
        e.Graphics.DrawImage(objImageRecord, 0, 0, objImageRecord.Width * 100.0F / objImageRecord.HorizontalResolution, objImageRecord.Height * 100.0F / objImageRecord.VerticalResolution)
        intCopy += 1
        If intCopy >= Copies Then
            intCopy = 0
            intBytesIdx += 1 'process next record
            objImageRecord.Dispose()
            ' Setting this to Nothing makes the next page decode the next image.
            objImageRecord = Nothing
            If intBytesIdx >= intTotalLabels Then
                e.HasMorePages = False ' all records processed, no more pages to print
                intBytesIdx = 0
            End If
        End If

    End Sub

#Region " IDisposable Support "

    ''' <summary>
    ''' Only drops the references. The flag makes repeated calls do nothing.
    ''' </summary>
    Protected Overloads Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not m_blnDisposedValue Then
            Me.ListBitMapBytes = Nothing
            m_tlLabel = Nothing
            m_blnDisposedValue = True
        End If
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
