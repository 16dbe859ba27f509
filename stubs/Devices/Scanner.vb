' Stand-in for a barcode scanner as POS for .NET lists it: it adds itself to the POS devices file
' (a line "Scanner|<name>|127.0.0.1:<port>", as the PointOfService stand-in reads it) and listens on
' its port; a second after the program opens it, it sends the barcode given on its command line
' (--barcode), one line, as one scan.
' What it sends is appended to the output file: "TX <barcode>".
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class Scanner

    Public Shared Sub Run(strName As String, intPort As Integer, strDevicesFile As String, strBarcode As String, strOut As String)
        Dim listener As New TcpListener(IPAddress.Loopback, intPort)
        listener.Start()
        File.AppendAllLines(strDevicesFile, {"Scanner|" & strName & "|127.0.0.1:" & intPort})
        Console.WriteLine("scanner " & strName & " listening on 127.0.0.1:" & intPort & ", listed in " & strDevicesFile)
        Do
            Dim client = listener.AcceptTcpClient()
            Thread.Sleep(1000)
            Dim bytScan = Encoding.ASCII.GetBytes(strBarcode & vbCrLf)
            client.GetStream().Write(bytScan, 0, bytScan.Length)
            File.AppendAllLines(strOut, {"TX " & strBarcode})
        Loop
    End Sub
End Class
