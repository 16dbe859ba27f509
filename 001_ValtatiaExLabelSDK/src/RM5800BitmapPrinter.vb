Imports System.IO.Ports
Imports Neodynamic.SDK.Printing

''' <summary>
''' Sends a label bitmap to a Printronix RM5800 over a serial port as 1-bit raster rows
''' (ESC * r A to start, ESC * b n W for each row of n bytes, ESC * r B to end).
''' </summary>
Public Class RM5800BitmapPrinter
    Implements IDisposable

    ''' <summary>
    ''' Opened in the constructor and held open until Dispose.
    ''' </summary>
    Private ReadOnly m_spPort As SerialPort

    Public Sub New(strPortName As String, intBaudRate As Integer, objParity As Neodynamic.SDK.Printing.SerialPortParity, intDataBits As Integer, objStopBits As Neodynamic.SDK.Printing.SerialPortStopBits,
                   blnRtsCtsEnabled As Boolean, blnDtrDsrEnabled As Boolean, blnXonXoffEnabled As Boolean)
        ' Parity and stop bits are mapped by member name, so Enum.Parse throws ArgumentException
        ' for a name that System.IO.Ports lacks.
        m_spPort = New SerialPort(strPortName, intBaudRate, CType([Enum].Parse(GetType(IO.Ports.Parity), objParity.ToString()), IO.Ports.Parity), intDataBits, CType([Enum].Parse(GetType(IO.Ports.StopBits), objStopBits.ToString()), IO.Ports.StopBits))
        ' Xon/Xoff is set only together with RTS/CTS; otherwise Handshake keeps its default.
        If blnRtsCtsEnabled AndAlso blnXonXoffEnabled Then
            m_spPort.Handshake = Handshake.RequestToSendXOnXOff
        ElseIf blnRtsCtsEnabled Then
            m_spPort.Handshake = Handshake.RequestToSend
        End If
        m_spPort.DtrEnable = blnDtrDsrEnabled
        m_spPort.Open()
    End Sub

    Public Sub PrintBitmap(bmp As Bitmap)
        ' Each row is rounded up to whole bytes, so a width of 203 pixels needs 26 bytes.
        Dim intRowBytes As Integer = (bmp.Width + 7) \ 8
        ' The raster width is sent before the raster start.
        Write(Chr(27) & "*r" & bmp.Width & "S" & Chr(27) & "*rA")
        For y As Integer = 0 To bmp.Height - 1
            Dim arrRow(intRowBytes - 1) As Byte
            For x As Integer = 0 To bmp.Width - 1
                ' Dark pixels set bits, highest bit first: x = 10 goes to byte 1 with mask 128 >>
                ' 2 = 32.
                If bmp.GetPixel(x, y).GetBrightness() < 0.5 Then arrRow(x \ 8) = arrRow(x \ 8) Or CByte(128 >> (x Mod 8))
            Next
            Write(Chr(27) & "*b" & intRowBytes & "W")
            m_spPort.Write(arrRow, 0, arrRow.Length)
        Next
        ' Ends the raster, then sends a form feed to eject the label.
        Write(Chr(27) & "*rB" & Chr(12))
    End Sub

    Private Sub Write(strCommand As String)
        Dim arr As Byte() = Text.Encoding.ASCII.GetBytes(strCommand)
        m_spPort.Write(arr, 0, arr.Length)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_spPort.Dispose()
    End Sub
End Class
