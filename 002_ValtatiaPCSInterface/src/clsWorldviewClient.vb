' Request/reply client over TCP. Connect opens the connection, SendData writes one UTF-8 request
' and polls the same stream for its reply, and Disconnect closes both. Failures in Connect and in
' SendData's write and wait are reported through ThreadException rather than thrown, so callers
' must watch that event.
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms

Public Class clsWorldviewClient

    Public Event ThreadException(ByVal strException As String)
    Public Event ThreadClientConnected(ByVal blnConnected As Boolean)
    Dim m_tcConnection As TcpClient
    ''' <summary>
    ''' These defaults are replaced by the constructor's arguments.
    ''' </summary>
    Dim m_intPort As Integer = 10045
    Dim m_nsStream As NetworkStream
    Dim m_strIPAddress As String = "127.0.0.1"

    Public Sub New(strIPAddress As String, intPort As Integer)
        m_strIPAddress = strIPAddress
        m_intPort = intPort
    End Sub

    ''' <summary>
    ''' Builds a new TcpClient on each call. ThreadClientConnected(True) is raised only on success,
    ''' and a failure's message goes to ThreadException.
    ''' </summary>
    Public Sub Connect()
        Try
            m_tcConnection = New TcpClient
            If Not m_tcConnection.Connected Then
                m_tcConnection.Connect(m_strIPAddress, m_intPort)
            End If
            RaiseEvent ThreadClientConnected(True)
        Catch thrEx As ThreadAbortException
            Thread.Sleep(10)
            RaiseEvent ThreadException("Connect() ThreadAbortException: " + thrEx.Message)
        Catch ex As Exception
            Thread.Sleep(10)
            RaiseEvent ThreadException(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the stream before the client. Both are set to Nothing, so a second call does nothing.
    ''' </summary>
    Public Sub Disconnect()
        If Not m_nsStream Is Nothing Then
            m_nsStream.Close()
            m_nsStream.Dispose()
            m_nsStream = Nothing
        End If
        If Not m_tcConnection Is Nothing Then
            m_tcConnection.Close()
            m_tcConnection = Nothing
        End If
    End Sub

    Public Function SendData(strRequest As String) As String
        Dim blnCompleted As Boolean = False
        Dim strResp As String = ""
        '*LSAFWV-2211 Replace escaped characters to actual value. Cause scale not working.
        strRequest = strRequest.Replace("&amp;", "&")
        ' Connect must have succeeded first: GetStream sits outside the Try, so its errors reach
        ' the caller.
        m_nsStream = m_tcConnection.GetStream()
        If m_nsStream.CanWrite And m_nsStream.CanRead Then
            Try
                Dim myWriteBuffer = Encoding.UTF8.GetBytes(strRequest)
                m_nsStream.Write(myWriteBuffer, 0, myWriteBuffer.Length)

                ' Polls while pumping the UI message loop, so other handlers may run during the
                ' wait. A closed connection, or no reply within the device timeout, ends it as an error.
                Dim dtmReplyBy As DateTime = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
                Do While blnCompleted = False
                    If m_nsStream.DataAvailable = True Then
                        ' Only the bytes returned by this single Read, at most ReceiveBufferSize,
                        ' form the reply; the loop then ends.
                        Dim dataBuffer(m_tcConnection.ReceiveBufferSize) As Byte
                        Dim intBytes As Integer = m_nsStream.Read(dataBuffer, 0, m_tcConnection.ReceiveBufferSize)
                        strResp = Encoding.UTF8.GetString(dataBuffer, 0, intBytes)
                        blnCompleted = True
                        Application.DoEvents()
                    ElseIf clsMethods.IsReplyWaitOver(m_tcConnection, dtmReplyBy) Then
                        Throw New IO.IOException("No reply: the connection was closed or the reply timed out.")
                    End If
                    Application.DoEvents()
                Loop
            Catch ex As Exception
                RaiseEvent ThreadException("SendData Error: " + ex.Message)
            End Try

        End If
        ' Empty when the write or the wait failed, or when the stream could not both read and
        ' write.
        Return strResp
    End Function

End Class
