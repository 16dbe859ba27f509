' Opens a TCP connection to a device, sends one command string chosen by the Shared acAction
' value, and may wait for a single reply, reporting every outcome through events rather than a
' return value. All addressing and payload inputs are Shared fields, so a caller sets the endpoint
' fields, acAction and any of DataToSend, intPID and intCID before calling SendData. The
' clsWriteLog class appends timestamped send or receive blocks to the file named by its Shared
' strFilePath.
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports Valtatia.BarcodeScanning
Imports System.Text
Imports Valtatia.Logging

Public Class clsSocketClient

    'Private variables ...
    Private strSend As String
    Private strReceive As String
    Private TcpClient As TcpClient
    Private NetworkStream As NetworkStream
    Private sendBytes As [Byte]()
    Private recvBytes As [Byte]()

    ''' <summary>
    ''' Shared across all instances: action 1 connects to ClientIPAddress and ClientPort, and every
    ''' other action connects to MasterIPAddress and MasterPort.
    ''' </summary>
    Public Shared ClientPort As Integer
    Public Shared MasterPort As Integer

    Public Shared ClientIPAddress As String
    Public Shared MasterIPAddress As String
    ''' <summary>
    ''' Payload for action 3, sent between STX (Chr(2)) and ETX (Chr(3)) characters.
    ''' </summary>
    Public Shared DataToSend As String

    Public Shared strDescription1 As String = ""
    Public Shared strDescription2 As String = ""

    ''' <summary>
    ''' Inserted as decimal text into the command strings of actions 9 and 10.
    ''' </summary>
    Public Shared intPID As Integer
    Public Shared intCID As Integer
    Public Shared intlblFormat As Integer
    Public Shared dblPrice As Double
    ''' <summary>
    ''' Selects both the target endpoint and the command SendData builds; action 2 sends without
    ''' waiting for a reply.
    ''' </summary>
    Public Shared acAction As Integer

    'X Answer from scale..... 
    Public incoming As System.Net.Sockets.Socket


    'Define the Thread events ....
    Public Event ThreadException(strException As String)
    ''' <summary>
    ''' Raised synchronously on the thread running SendData; ThreadException fires once for each
    ''' failed connect attempt and once more if an exception ends SendData.
    ''' </summary>
    Public Event ThreadClientConnected(blnConnected As Boolean)
    Public Event ThreadClientSentData(strDataTX As String)
    Public Event ThreadClientRecData(strDataRX As String)

    ''' <summary>
    ''' Runs one connect, send and receive cycle; failures are reported through ThreadException
    ''' instead of propagating to the caller.
    ''' </summary>
    Public Sub SendData()

        Dim intReceivedLen As Integer
        Dim blnReceivedTimeOk As Boolean

        Try

            blnReceivedTimeOk = False

            TcpClient = New TcpClient

            ' Retries every 50 ms until the connect succeeds, with no attempt limit; DoEvents
            ' keeps a Windows Forms message loop responsive if this runs on the UI thread.
            Do While TcpClient.Connected = False
                'Connect to the Scale ... 
                Try
                    Select Case acAction
                        Case 1
                            TcpClient.Connect(ClientIPAddress, ClientPort)
                        Case Else
                            TcpClient.Connect(MasterIPAddress, MasterPort)
                    End Select

                Catch ex As Exception
                    RaiseEvent ThreadException(ex.Message)
                End Try
                System.Windows.Forms.Application.DoEvents()
                Thread.Sleep(50)
            Loop

            NetworkStream = TcpClient.GetStream
            RaiseEvent ThreadClientConnected(True)

            If NetworkStream.CanWrite And NetworkStream.CanRead Then  'Send  ... 

                Select Case acAction
                    Case 1
                        ' Action 1 is sent to the client endpoint but carries MasterIPAddress and
                        ' MasterPort as field values inside the framed command.
                        strSend = Chr(2) & "111[0]0|" & _
                                  "\" & "100[0]0|" & _
                                  clsSocketClient.MasterIPAddress & "\" & _
                                  "100[0]1|" & _
                                  clsSocketClient.MasterPort & "\" & Chr(3)
                    Case 2
                        strSend = Chr(2) & "820[1]1|" & "\" & Chr(3)
                        ' Setting the flag here skips the reply loop, so action 2 is send-only.
                        blnReceivedTimeOk = True
                    Case 3
                        strSend = Chr(2) & DataToSend & Chr(3)

                    Case 9
                        ' Actions 9 to 11 are sent without STX/ETX framing.
                        strSend = "825[0]1|" & "\" & "1[1]0|" & intPID & _
                                  "\" & "1[1]1||" & intCID & "\"
                    Case 10
                        strSend = "824[0]1|" & "\" & "1[1]0|" & intPID & _
                                  "\" & "1[1]1|" & intCID & "\" & "824[0]0|" & "\"
                    Case 11 'Mode Scale 'Get current Fistat - need fistat = 0 and osstat = 0
                        strSend = "826[0]1|" & "S" & "\"
                End Select

                ' UTF-16 little-endian, two bytes per character: the action 2 string is 11
                ' characters (STX, the 8 characters of 820[1]1|, a backslash, ETX), so 22 bytes
                ' are written.
                sendBytes = System.Text.Encoding.Unicode.GetBytes(strSend)
                NetworkStream.Write(sendBytes, 0, sendBytes.Length)
                System.Threading.Thread.Sleep(10)
                RaiseEvent ThreadClientSentData(strSend)

                ' A closed connection, or no reply within the device timeout, ends the wait as an error.
                Dim dtmReplyBy As DateTime = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
                Do While blnReceivedTimeOk = False
                    If NetworkStream.DataAvailable Then
                        ' A VB array bound is the upper index, so this holds ReceiveBufferSize + 1
                        ' bytes while Read is limited to ReceiveBufferSize.
                        Dim resp = New [Byte](TcpClient.ReceiveBufferSize) {}
                        intReceivedLen = NetworkStream.Read(resp, 0, TcpClient.ReceiveBufferSize)
                        ' Decoding only intReceivedLen bytes keeps the unused tail of the buffer
                        ' out of the string.
                        Dim receiveString As String = Encoding.Unicode.GetString(resp, 0, intReceivedLen)
                        RaiseEvent ThreadClientRecData(receiveString)
                        ' The wait ends after the first Read, so the event carries only what that
                        ' single Read returned.
                        blnReceivedTimeOk = True
                        System.Windows.Forms.Application.DoEvents()
                    ElseIf clsMethods.IsReplyWaitOver(TcpClient, dtmReplyBy) Then
                        ' Goes to the outer Catch, which closes the client and reports the message
                        ' through ThreadException.
                        Throw New IOException("No reply: the connection was closed or the reply timed out.")
                    Else
                        Thread.Sleep(10)
                    End If
                Loop
            ElseIf NetworkStream.CanRead = False Then
                ' When the stream cannot read or write, nothing is sent and listeners receive
                ' ThreadClientConnected(False).
                TcpClient.Close()
                RaiseEvent ThreadClientConnected(False)
            ElseIf NetworkStream.CanWrite = False Then
                TcpClient.Close()
                RaiseEvent ThreadClientConnected(False)
            End If

            NetworkStream.Close()
            NetworkStream.Dispose()

            TcpClient.Close()

        Catch ex As Exception
            ' TcpClient is assigned before the connect loop, so it is set for any exception thrown
            ' after that point.
            If TcpClient IsNot Nothing Then TcpClient.Close()
            Thread.Sleep(10)
            RaiseEvent ThreadException(ex.Message)

        End Try

    End Sub

End Class


''' <summary>
''' Appends formatted send or receive records to a text file; all state is Shared, so every instance
''' writes to the same strFilePath.
''' </summary>
Public Class clsWriteLog

    Public Shared strLogDetails As String
    Public Shared strFilePath As String
    Public Shared strLogFile As String
    Public Shared blnIsSender As Boolean

    ''' <summary>
    ''' Writes a separator, a direction line chosen by blnIsSender with a centisecond timestamp,
    ''' strLogDetails and a blank line; any I/O failure is swallowed, so a missing path or locked
    ''' file loses the record silently.
    ''' </summary>
    Public Sub WriteLog()

        Try

            ' The True argument appends, creating the file if it does not exist.
            Using sw As StreamWriter = New StreamWriter(strFilePath, True)

                sw.WriteLine("--------------------------------------------")
                If blnIsSender Then
                    sw.WriteLine("Sending Data ---" & Format(Now, "dd/MM/yyyy HH:mm:ss.ff"))
                Else
                    sw.WriteLine("Receiving Data ---" & Format(Now, "dd/MM/yyyy HH:mm:ss.ff"))
                End If
                sw.WriteLine(strLogDetails)
                sw.WriteLine("")

                ' Close the stream.
                sw.Close()

            End Using

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Takes the text as an argument, puts the direction header first, and encloses the data
    ''' between two separator lines.
    ''' </summary>
    Public Sub WriteDataRecieved(ByVal strdata As String)

        Try

            Using sw As StreamWriter = New StreamWriter(strFilePath, True)

                If blnIsSender Then
                    sw.WriteLine("Sending Data ---" & Format(Now, "dd/MM/yyyy HH:mm:ss.ff"))
                Else
                    sw.WriteLine("Receiving Data ---" & Format(Now, "dd/MM/yyyy HH:mm:ss.ff"))
                End If
                sw.WriteLine("--------------------------------------------")
                sw.WriteLine(strdata)
                sw.WriteLine("--------------------------------------------")
                sw.WriteLine("")

                ' Close the stream.
                sw.Close()

            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
