' Sends text requests over TCP to the address and port given at construction and returns the reply
' as UTF-8 text. Connect must succeed before SendData, which reuses that connection. Failures are
' reported through ThreadException rather than thrown, and Connect signals success through
' ThreadClientConnected.
Option Explicit On 

Imports System.Net.Sockets

Public Class clsTCPClient
    Public Event ThreadException(strException As String)
    Public Event ThreadClientConnected(blnConnected As Boolean)
    Private m_tcConnection As TcpClient
    Private m_intPort As Integer = 10045
    Private m_nsStream As System.Net.Sockets.NetworkStream
    Private m_strIPAddress As String = "127.0.0.1"

    Public Sub New(ByVal strIPAddress As String, ByVal intPort As Integer)
        MyBase.New()
        m_strIPAddress = strIPAddress
        m_intPort = intPort
    End Sub

    ''' <summary>
    ''' Drops any earlier connection first, so calling it again reconnects. A new TcpClient is never
    ''' connected, so the check always leads to Connect.
    ''' </summary>
    Public Sub Connect()
        Try
            Disconnect()
            m_tcConnection = New TcpClient
            If m_tcConnection.Connected = False Then
                m_tcConnection.Connect(m_strIPAddress, m_intPort)
            End If
            RaiseEvent ThreadClientConnected(True)
        Catch ex As System.Threading.ThreadAbortException
            System.Threading.Thread.Sleep(10)
            RaiseEvent ThreadException("Connect() ThreadAbortException: " & ex.Message)
        Catch ex As Exception
            ' Clears the failed client and any stream before the error is reported.
            Disconnect()
            System.Threading.Thread.Sleep(10)
            RaiseEvent ThreadException(ex.Message)
        End Try
    End Sub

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

    ''' <summary>
    ''' Needs a connected client: GetStream runs outside the Try, so a missing or closed connection
    ''' throws to the caller instead of raising ThreadException. Any error inside the Try gives an
    ''' empty string.
    ''' </summary>
    Public Function SendData(ByVal strRequest As String) As String
        Dim retVal As String
        Dim msgReceived As Boolean = False

        retVal = ""
        ' Only this entity is unescaped, e.g. "A&amp;B" is sent as "A&B".
        strRequest = strRequest.Replace("&amp;", "&")
        m_nsStream = m_tcConnection.GetStream()
        If Not m_nsStream.CanWrite = False And Not m_nsStream.CanRead = False Then
            Try
                Dim byteRequest As Byte() = System.Text.Encoding.UTF8.GetBytes(strRequest)

                'Sending the request
                m_nsStream.Write(byteRequest, 0, byteRequest.Length)
                'Receiving the response
                ' A closed connection, or no reply within the device timeout, ends the wait as an error.
                Dim dtmReplyBy As DateTime = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
                Do While Not msgReceived
                    ' The loop pumps the UI until data arrives, so UI events can run inside this
                    ' call. The reply is whatever one Read returns.
                    If Not m_nsStream.DataAvailable = False Then
                        ' VB sizes the array to ReceiveBufferSize plus one, e.g. 8193 bytes for
                        ' 8192, while Read fills at most ReceiveBufferSize bytes.
                        Dim readBuffer(m_tcConnection.ReceiveBufferSize) As Byte
                        Dim numBytesRead As Integer = m_nsStream.Read(readBuffer, 0, m_tcConnection.ReceiveBufferSize)
                        retVal = System.Text.Encoding.UTF8.GetString(readBuffer, 0, numBytesRead)
                        msgReceived = True
                        System.Windows.Forms.Application.DoEvents()
                    ElseIf clsMethods.IsReplyWaitOver(m_tcConnection, dtmReplyBy) Then
                        Throw New IO.IOException("No reply: the connection was closed or the reply timed out.")
                    End If
                    System.Windows.Forms.Application.DoEvents()
                Loop
            Catch ex As Exception
                RaiseEvent ThreadException("SendData Error: " & ex.Message)
            End Try

        End If
        Return retVal
    End Function

End Class
