' Stand-in for a network label printer (raw port, e.g. 9100): each connection is one job, appended to a file.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Class NetworkPrinter
    Public Shared Sub Run(intPort As Integer, strOutFile As String)
        Dim listener As New TcpListener(IPAddress.Loopback, intPort)
        listener.Start()
        Console.WriteLine("printer listening on 127.0.0.1:" & intPort & ", writing to " & strOutFile)
        Do
            Using client = listener.AcceptTcpClient(), ms As New MemoryStream()
                client.GetStream().CopyTo(ms)
                Using fs As New FileStream(strOutFile, FileMode.Append)
                    ms.WriteTo(fs)
                End Using
                Console.WriteLine("printer received " & ms.Length & " bytes")
            End Using
        Loop
    End Sub
End Class
