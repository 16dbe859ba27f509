' Stand-in for Neodynamic.SDK.Printing (ThermalLabel SDK): printer settings, enums and unit conversion.
Namespace Neodynamic.SDK.Printing

    Public Enum UnitType
        Inch
        Millimeter
        Cm
        Point
        Pica
        DotsPerInch
    End Enum

    Public Enum PrintOrientation
        Portrait
        Landscape90
        Portrait180
        Landscape270
    End Enum

    Public Enum ProgrammingLanguage
        None
        ZPL
        EPL
    End Enum

    Public Enum MediaType
        ThermalTransfer
        DirectThermal
    End Enum

    Public Enum CommunicationType
        USB
        Network
        SerialPort
        Parallel
    End Enum

    Public Enum SerialPortParity
        None
        Odd
        Even
        Mark
        Space
    End Enum

    Public Enum SerialPortStopBits
        None
        One
        Two
        OnePointFive
    End Enum

    Public Enum SerialPortHandshake
        None
        Xon_XOff
        RtsCts
        DtrDsr
    End Enum

    Public Enum ImageFormat
        Png
        Bmp
        Jpeg
    End Enum

    Public Class FrameThickness
        Public Property Left As Double
        Public Property Top As Double
        Public Property Right As Double
        Public Property Bottom As Double
        Public Sub New()
        End Sub
        Public Sub New(dblLeft As Double, dblTop As Double, dblRight As Double, dblBottom As Double)
            Left = dblLeft : Top = dblTop : Right = dblRight : Bottom = dblBottom
        End Sub
    End Class

    Public Class PrinterCommunication
        Public Property CommunicationType As CommunicationType = CommunicationType.USB
        Public Property NetworkIPAddress As String = ""
        Public Property NetworkPort As Integer = 9100
        Public Property SerialPortName As String = ""
        Public Property SerialPortBaudRate As Integer = 9600
        Public Property SerialPortParity As SerialPortParity = SerialPortParity.None
        Public Property SerialPortStopBits As SerialPortStopBits = SerialPortStopBits.One
        Public Property SerialPortDataBits As Integer = 8
        Public Property SerialPortFlowControl As SerialPortHandshake = SerialPortHandshake.None
    End Class

    Public Class PrinterSettings
        Public Property PrinterName As String = ""
        Public Property UseDefaultPrinter As Boolean
        Public Property Dpi As Double = 203
        Public Property ProgrammingLanguage As ProgrammingLanguage = ProgrammingLanguage.ZPL
        Public Property Communication As New PrinterCommunication()
    End Class

    Public Class ImageSettings
        Public Property ImageFormat As ImageFormat = ImageFormat.Png
        Public Property AntiAlias As Boolean
    End Class

    Public NotInheritable Class UnitUtils
        Private Shared Function PerInch(unit As UnitType) As Double
            Select Case unit
                Case UnitType.Millimeter : Return 25.4
                Case UnitType.Cm : Return 2.54
                Case UnitType.Point : Return 72
                Case UnitType.Pica : Return 6
                Case UnitType.DotsPerInch : Return 96
                Case Else : Return 1
            End Select
        End Function

        Public Shared Function Convert(fromUnit As UnitType, value As Double, toUnit As UnitType, decimals As Integer) As Double
            Return Math.Round(value / PerInch(fromUnit) * PerInch(toUnit), decimals)
        End Function
    End Class

    ''' <summary>Sends printer commands to a network printer over TCP, or raw to a named system printer through CUPS (lp).</summary>
    Public NotInheritable Class PrintUtils
        Public Shared Property PrinterSettings As PrinterSettings

        Public Shared Sub ExecuteCommand(strCommand As String, objSettings As PrinterSettings)
            SendRaw(Text.Encoding.UTF8.GetBytes(strCommand), objSettings)
        End Sub

        Public Shared Sub SetMediaType(objMediaType As MediaType)
            If PrinterSettings Is Nothing Then Throw New InvalidOperationException("PrinterSettings is not set.")
            ExecuteCommand("^XA^MT" & If(objMediaType = MediaType.DirectThermal, "D", "T") & "^JUS^XZ", PrinterSettings)
        End Sub

        Friend Shared Sub SendRaw(bytData As Byte(), objSettings As PrinterSettings)
            If objSettings.Communication.CommunicationType = CommunicationType.Network Then
                Using client As New Net.Sockets.TcpClient(objSettings.Communication.NetworkIPAddress, objSettings.Communication.NetworkPort)
                    client.GetStream().Write(bytData, 0, bytData.Length)
                End Using
            ElseIf objSettings.Communication.CommunicationType = CommunicationType.SerialPort Then
                ' Serial settings in PrinterCommunication are never used here, because serial
                ' communication always throws. The ThermalLabel SDK sends the commands through the
                ' named serial port instead.
                Throw New NotSupportedException("Serial port printing is not available.")
            Else
                Dim psi As New Diagnostics.ProcessStartInfo("lp", If(objSettings.UseDefaultPrinter OrElse objSettings.PrinterName = "", "", "-d """ & objSettings.PrinterName & """ ") & "-o raw") With {
                    .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardError = True, .RedirectStandardOutput = True}
                Using p = Diagnostics.Process.Start(psi)
                    p.StandardInput.BaseStream.Write(bytData, 0, bytData.Length)
                    p.StandardInput.Close()
                    Dim strError = p.StandardError.ReadToEnd()
                    p.WaitForExit()
                    If p.ExitCode <> 0 Then Throw New Exception("Printing to '" & objSettings.PrinterName & "' failed: " & strError)
                End Using
            End If
        End Sub
    End Class

End Namespace
