' Opens a TCP connection to the labeller machine at the configured address and port, then sends a
' login frame carrying this PC's address and port. Set the four public address and port fields
' before calling InitializeESTClientStocketToPC. Errors are reported through ThreadException
' rather than thrown, and success raises ThreadClientConnected. Disconnect releases the stream and
' the client.
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Public Class clsEsperaClient
    Private m_tcConnection As TcpClient
    Private m_nsStream As NetworkStream

    Public LabellerMachineIPAddress As String
    Public LabellerMachinePort As Integer

    Public PCIPAddress As String
    Public PCPort As Integer

    Public Event ThreadException(strException As String)
    Public Event ThreadClientConnected(blnConnected As Boolean)
    Public Event ThreadClientSentData(strDataTX As String)
    Public Event ThreadClientRecData(strDataRX As String)

    Public Sub InitializeESTClientStocketToPC()
        Try

            ' Open connection
            Try
                m_tcConnection = New TcpClient()
                m_tcConnection.Connect(LabellerMachineIPAddress, LabellerMachinePort)
            Catch ex As Exception
                RaiseEvent ThreadException("IniESTClientStocketToPC Error:" & ex.Message)
                Exit Sub
            End Try
            m_nsStream = m_tcConnection.GetStream()
            RaiseEvent ThreadClientConnected(True)
            Dim logincommand As String
            ' The frame is wrapped in Chr(2) and Chr(3) control characters, with the PC address
            ' and port placed between pipe and backslash separators.
            logincommand = Chr(2) & "111[0]0|\100[0]0|" & PCIPAddress & "\100[0]1|" & PCPort & "\" & Chr(3)
            ' Encoding.Unicode is UTF-16, so each character is sent as two bytes.
            Dim tdbytesend As Byte() = Encoding.Unicode.GetBytes(logincommand)
            m_nsStream.Write(tdbytesend, 0, tdbytesend.Length)
        Catch thX As ThreadAbortException
            Exit Sub
        Catch ex As Exception
            Thread.Sleep(10)
            RaiseEvent ThreadException(ex.Message)
        End Try

    End Sub
    
    Public Sub Disconnect()


        ' Fields are set to Nothing after closing, so Disconnect can be called again without
        ' error.
        If m_nsStream IsNot Nothing Then
            m_nsStream.Close()
            m_nsStream.Dispose()
            m_nsStream = Nothing
        End If
        If m_tcConnection IsNot Nothing Then
            m_tcConnection.Close()
            m_tcConnection = Nothing
        End If

    End Sub

End Class
