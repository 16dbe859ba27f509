Imports Wedderburn.SamPlus.Model.DTO
Imports System.IO
Imports System.Net.Mail
Imports Valtatia.BarcodeScanning
Imports Neodynamic.SDK.ThermalLabel
Imports Valtatia.Barcoding
Imports Neodynamic.SDK.ThermalLabel.WindowsPrinting
Imports System.Configuration
Imports System
Imports System.Threading
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Microsoft.ApplicationBlocks.Data


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Communications"

    Public Event ThreadRXData As ThreadRXDataEventHandler
    Private WithEvents m_checkSyncTimer As System.Timers.Timer

    Private WithEvents m_clsSocketClient As clsSocketClient

    ''' <summary>
    ''' Marshals the text onto the thread that created lblMessage. When called from another thread,
    ''' it re-invokes itself through a SetTextCallback delegate, so the second call runs on the UI
    ''' thread and takes the Else branch.
    ''' </summary>
    Private Sub SetText(ByVal text As String)
        Try
            'InvokeRequired required compares the thread ID of the 
            'calling thread to the thread ID of the creating thread. 
            'If these threads are different, it returns true. 
            If Me.lblMessage.InvokeRequired Then
                Dim d As New SetTextCallback(AddressOf SetText)
                Me.Invoke(d, New Object() {text})
            Else
                Me.lblMessage.Text = text
            End If
        Catch ex As Exception
            ' Any failure, including one raised by the Invoke, is reported in a modal box rather
            ' than propagated to the caller.
            MessageBox.Show("Exception Number: " + Err.Number.ToString + vbNewLine + vbNewLine + _
                "Exception at SetText Function. Information :" + ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Waits for one TCP connection on m_intMasterPort, then polls it until m_blnStartGettingWeight
    ''' is cleared. Each message is decoded as UTF-16, split on backslashes and searched for a
    ''' weight field. A positive weight updates product counts and transactions, and ThreadRXData is
    ''' raised for every message of 19 or more fields. The first AcceptTcpClient blocks the calling
    ''' thread until a client connects.
    ''' </summary>
    Private Sub StartListen()
        Try
            Dim bytes() As Byte = Nothing
            Dim bytesRead As Integer
            Dim recv As String = ""
            ' The loop below runs only while this flag stays True, so clearing it is the only
            ' normal way out.
            m_blnStartGettingWeight = True
            'Instantiate a new instance of TcpListener object
            'This is where we pass the port number
            'We also specifieds the IP Address to accept connection
            If m_myTcpListener Is Nothing Then
                ' The listener is created once and reused, on all local interfaces. CloseSocket
                ' sets it to Nothing so the next call builds a fresh one.
                m_myTcpListener = New System.Net.Sockets.TcpListener(System.Net.IPAddress.Any, m_intMasterPort)
            End If
            'Start listening connections request received on the port specified
            '---start the listener---
            Try
                m_myTcpListener.Start()
                '---waits for an incoming connection request---
                m_myTCPClientGetWeight = m_myTcpListener.AcceptTcpClient()
                While (m_blnStartGettingWeight)
                    If (m_myTCPClientGetWeight.Connected) Then
                        ' Get the stream
                        m_myNetworkStream = m_myTCPClientGetWeight.GetStream()
                        ' Read the stream 
                        If m_myNetworkStream.DataAvailable Then
                            ' A VB array bound is the upper index, so this allocates
                            ' ReceiveBufferSize + 1 bytes, one more than Read is asked to fill.
                            bytes = New Byte(m_myTCPClientGetWeight.ReceiveBufferSize) {}
                            ' Read the stream into the bytes array
                            bytesRead = m_myNetworkStream.Read(bytes, 0, m_myTCPClientGetWeight.ReceiveBufferSize)
                            ' Convert the received stream to string 
                            recv = System.Text.Encoding.Unicode.GetString(bytes, 0, bytesRead)

                            Threading.Thread.Sleep(10)
                            Dim arrSplitMessage() As String
                            Dim fltCurrentWeight As Single = 0

                            If String.IsNullOrEmpty(recv) = False Then

                                ' In VB the literal "\" is a single backslash, with no escaping.
                                arrSplitMessage = Split(recv, "\")

                                ' Shorter messages are ignored completely: no weight, no database
                                ' update and no ThreadRXData event.
                                If arrSplitMessage.Length >= 19 Then
                                    'loop threw the properties

                                    Dim strTempch As String
                                    For intbct As Integer = 0 To arrSplitMessage.Length - 1
                                        strTempch = arrSplitMessage(intbct)
                                        ' Only the first field with this prefix is used. For
                                        ' "1[5]0|12.345kg", the text after the first '|' is
                                        ' "12.345kg" and Mid keeps "12.345", giving 12.345. A
                                        ' field with no '|' throws here, and the outer Catch then
                                        ' shows the error and ends the listening loop.
                                        If strTempch.StartsWith("1[5]0") = True Then
                                            fltCurrentWeight = CType(Mid(Split(strTempch, "|")(1), 1, 6), Double)
                                            Exit For
                                        End If
                                    Next

                                    ' A zero or missing weight skips all counting, but the event
                                    ' below still fires with "0".
                                    If fltCurrentWeight > 0 Then

                                        ' In item mode single weighings are accumulated into
                                        ' packs. Otherwise each weighing is booked on its own.
                                        If UCase(ConfigurationManager.AppSettings("EsperaItemMode")) = "TRUE" Then

                                            ' Quotes in the product code are doubled so the code
                                            ' stays inside the SQL string literal.
                                            Dim intProductPackets As Integer = GetFieldFromTable("fldProductPackets", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")
                                            Dim intProductPacked As Integer = GetFieldFromTable("fldProductPacked", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")
                                            Dim fltProductPackedWeight As Single = GetFieldFromTable("fldProductPackedWeight", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")
                                            ' These counts are kept per product and per machine,
                                            ' keyed by GetDomainComputer().
                                            intProductPackets = GetProductProductionMachinePackets(g_strCurrentProductCode, GetDomainComputer())
                                            intProductPacked = GetProductProductionMachinePackedQTY(g_strCurrentProductCode, GetDomainComputer())
                                            fltProductPackedWeight = GetProductProductionMachinePackedWeight(g_strCurrentProductCode, GetDomainComputer())

                                            ' Example: with 10 packets per pack, 9 already packed
                                            ' and 4.5 accumulated, a 0.5 item gives 10 packed and
                                            ' 5.0. Because 10 >= 10, the pack is closed.
                                            intProductPacked += 1
                                            fltProductPackedWeight = fltProductPackedWeight + fltCurrentWeight
                                            UpdateProductPacked(g_strCurrentProductCode, intProductPacked)
                                            UpdateProductPackedWeight(g_strCurrentProductCode, fltProductPackedWeight)
                                            If intProductPacked >= intProductPackets Then
                                                ' The pack counters are reset before booking, so the
                                                ' next item starts a new pack.
                                                ResetProductPacked(g_strCurrentProductCode)
                                                UpdateProductLevelCount(AddleadingZeros(g_strCurrentProductCode, 4), fltProductPackedWeight, 1)
                                                Dim intQTY As Integer = intProductPacked
                                                ' Example: 10 packets with 6 items per pack records
                                                ' a quantity of 60. With 1 or fewer items per pack,
                                                ' the packet count itself is used.
                                                If g_intCurrentItemsPerPacks > 1 Then
                                                    intQTY = intProductPacked * g_intCurrentItemsPerPacks
                                                End If
                                                InsertTransaction(fltProductPackedWeight, intQTY)
                                                ShowProductDetails()
                                            End If
                                            ' Runs for every item, whether or not a pack was
                                            ' closed, adding one unit and this item's own weight
                                            ' to production.
                                            UpdateProductProduction(g_strCurrentProductCode, 1, fltCurrentWeight)
                                            CheckProductionReached(g_strCurrentProductCode)
                                        Else

                                            ' Each weighing is one stock movement and one
                                            ' transaction of quantity 1.
                                            UpdateProductLevelCount(AddleadingZeros(g_strCurrentProductCode, 4), fltCurrentWeight, 1)
                                            InsertTransaction(fltCurrentWeight, 1)
                                            ShowProductDetails()
                                        End If
                                    End If
                                    ' The Single is converted to text with the current culture, so
                                    ' the decimal separator follows regional settings.
                                    RaiseEvent ThreadRXData(CType(fltCurrentWeight, String))
                                End If


                            End If

                            Threading.Thread.Sleep(10)
                            ' A missing AutoLog key converts to False. Any other value that cannot
                            ' convert throws and is handled by the outer Catch.
                            If CType(ConfigurationManager.AppSettings("AutoLog"), Boolean) Then

                                Try

                                    ' The log thread reads clsWriteLog's Shared members, so they
                                    ' are all assigned before Start. Any failure while logging is
                                    ' swallowed so reception continues.
                                    m_ThreadLog = New Thread(AddressOf m_clsWriteLog.WriteLog)
                                    clsWriteLog.strFilePath = ConfigurationManager.AppSettings("LogFilePath").ToString

                                    Dim strLogDetails As String

                                    ' Both lines carry their own timestamp: the raw received text
                                    ' and the parsed weight, which stays 0 when no weight field
                                    ' was found.
                                    strLogDetails = "[" & Format(Now, "HH:mm:ss.ff") & "]RX : " & recv & vbCrLf
                                    strLogDetails &= "[" & Format(Now, "HH:mm:ss.ff") & "]Weight : " & CStr(fltCurrentWeight)

                                    clsWriteLog.strLogDetails = strLogDetails
                                    clsWriteLog.blnIsSender = False
                                    m_ThreadLog.Start()

                                Catch ex As Exception

                                End Try

                            End If

                        End If

                        Win32API.Sleep(5)
                        ' DoEvents processes pending window messages on each pass, so the form
                        ' keeps repainting while this loop runs.
                        Application.DoEvents()
                    Else
                        ' When the client has dropped, a new one is accepted only if a connection
                        ' is already waiting. This keeps AcceptTcpClient from blocking inside the
                        ' loop.
                        If m_myTcpListener IsNot Nothing AndAlso m_myTcpListener.Pending() Then
                            m_myTCPClientGetWeight.Close()
                            m_myTCPClientGetWeight = m_myTcpListener.AcceptTcpClient()
                        End If
                        Win32API.Sleep(5)
                        Application.DoEvents()
                    End If

                End While
                Application.DoEvents()
            Catch ex As System.Net.Sockets.SocketException
                ' Socket errors end the method after showing their message. Other errors fall
                ' through to the outer handler.
                MessageBox.Show(ex.Message, "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        Catch ex As Exception
            MessageBox.Show("Exception Number: " + Err.Number.ToString + vbNewLine + vbNewLine + _
                   "Exception Information :" + ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new socket client and sender thread but does not start the thread; SetupConnection
    ''' starts it. Settings are passed through clsSocketClient's Shared members, so they must be set
    ''' before the thread runs.
    ''' </summary>
    Private Sub InitialiseSenderSocket(ByVal acAction As acAction, ByVal strDataToSend As String)
        Try
            m_clsSocketClient = New clsSocketClient
            m_ThreadSender = New Threading.Thread(AddressOf m_clsSocketClient.SendData)

            clsSocketClient.MasterPort = m_intMasterPort
            clsSocketClient.ClientPort = m_intClientPort
            clsSocketClient.ClientIPAddress = m_strClientIPAddress
            clsSocketClient.MasterIPAddress = m_strMasterIPAddress

            clsSocketClient.acAction = acAction

            Select Case acAction
                Case acAction.Select_
                    If String.IsNullOrEmpty(strDataToSend) = False AndAlso IsNumeric(strDataToSend) Then
                        ' intPID is set only for numeric data, and CInt rounds: "12.7" becomes 13.
                        ' Otherwise intPID keeps whatever value it already held.
                        clsSocketClient.intPID = CInt(strDataToSend)
                    End If
                Case Else
                    clsSocketClient.DataToSend = strDataToSend
            End Select

        Catch ex As Exception
            MessageBox.Show("Exception Number: " + Err.Number.ToString + vbNewLine + vbNewLine + _
                  "Exception Information :" + ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Raised by the socket client after sending. It logs the text as TX on a separate thread,
    ''' through the same Shared log fields as the listener.
    ''' </summary>
    Private Sub DataSent(ByVal strSent As String) Handles m_clsSocketClient.ThreadClientSentData
        Try

            m_ThreadLog = New Thread(AddressOf m_clsWriteLog.WriteLog)
            clsWriteLog.strFilePath = ConfigurationManager.AppSettings("LogFilePath").ToString

            clsWriteLog.strLogDetails = "[" & Format(Now, "HH:mm:ss.ff") & "]TX : " & strSent
            clsWriteLog.blnIsSender = True
            m_ThreadLog.Start()

        Catch ex As Exception
            MessageBox.Show("Exception Number: " + Err.Number.ToString + vbNewLine + vbNewLine + _
                  "Exception Information :" + ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Raised by the socket client on receipt. It logs the text as RX with blnIsSender False.
    ''' </summary>
    Private Sub DataReceived(ByVal strRecv As String) Handles m_clsSocketClient.ThreadClientRecData
        Try

            m_ThreadLog = New Thread(AddressOf m_clsWriteLog.WriteLog)
            clsWriteLog.strFilePath = ConfigurationManager.AppSettings("LogFilePath").ToString

            clsWriteLog.strLogDetails = "[" & Format(Now, "HH:mm:ss.ff") & "]RX : " & strRecv
            clsWriteLog.blnIsSender = False
            m_ThreadLog.Start()

        Catch ex As Exception
            MessageBox.Show("Exception Number: " + Err.Number.ToString + vbNewLine + vbNewLine + _
                  "Exception Information :" + ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The flag is set to True whatever value the event passes in blnConnected.
    ''' </summary>
    Private Sub IsConected(ByVal blnConnected As Boolean) Handles m_clsSocketClient.ThreadClientConnected
        Try
            m_blnConnection = True

        Catch ex As Exception
            MessageBox.Show("Exception Number: " + Err.Number.ToString + vbNewLine + vbNewLine + _
                  "Exception Information :" + ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The message is appended straight after "Error" with no separator and logged as a sender
    ''' entry.
    ''' </summary>
    Private Sub CatchException(ByVal strException As String) Handles m_clsSocketClient.ThreadException
        Try

            m_ThreadLog = New Thread(AddressOf m_clsWriteLog.WriteLog)
            clsWriteLog.strFilePath = ConfigurationManager.AppSettings("LogFilePath").ToString

            clsWriteLog.strLogDetails = "Error" & strException
            clsWriteLog.blnIsSender = True
            m_ThreadLog.Start()

        Catch ex As Exception
            MessageBox.Show("Exception Number: " + Err.Number.ToString + vbNewLine + vbNewLine + _
                  "Exception Information :" + ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the machine name and returns the first address listed. An empty list throws here,
    ''' and that surfaces in InitialiseSockets' handler.
    ''' </summary>
    Private Function GetIPAddress() As String
        Dim strHostname As String = System.Net.Dns.GetHostName()

        Return System.Net.Dns.GetHostByName(My.Computer.Name).AddressList(0).ToString()
    End Function
    ''' <summary>
    ''' Replaces any running sender thread with a new one that performs the Initialise action. On
    ''' the first call m_ThreadSender is Nothing, and the resulting exception is swallowed. False
    ''' means the new thread could not be started, for example when InitialiseSenderSocket failed
    ''' and left an already-used thread in m_ThreadSender.
    ''' </summary>
    Private Function SetupConnection() As Boolean
        Try
            Try
                ' Abort raises ThreadAbortException inside the sender thread, and Join waits for
                ' that thread to finish before a new one is created.
                m_ThreadSender.Abort()
                m_ThreadSender.Join()
            Catch ex As Exception

            End Try

            'sets up connection by initialising sender socket and create new thread
            InitialiseSenderSocket(acAction.Initialise, String.Empty)
            m_ThreadSender.Start()
            Return True

        Catch ex As ThreadAbortException
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stops the listener and releases the stream. The client reference is dropped without Close.
    ''' The stream is closed only when a listener existed, and all errors are ignored.
    ''' </summary>
    Private Sub CloseSocket()
        Try
            If Not m_myTcpListener Is Nothing Then
                'Stop the connection
                m_myTcpListener.Stop()
                m_myTcpListener = Nothing
                If Not m_myNetworkStream Is Nothing Then
                    'close the network stream
                    m_myNetworkStream.Close()
                    'release the resources 
                    m_myNetworkStream.Dispose()
                    m_myNetworkStream = Nothing
                End If
                m_myTCPClientGetWeight = Nothing
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads the endpoints used by StartListen and InitialiseSenderSocket, so it must run before
    ''' either. A missing key makes ToString throw, and the fields assigned before that point keep
    ''' their new values.
    ''' </summary>
    Private Sub InitialiseSockets()
        Try

            m_strClientIPAddress = ConfigurationManager.AppSettings("clnIPAddress").ToString
            m_intClientPort = Integer.Parse(ConfigurationManager.AppSettings("clnPort").ToString)
            m_strMasterIPAddress = GetIPAddress()
            m_intMasterPort = Integer.Parse(ConfigurationManager.AppSettings("mstPort").ToString)

        Catch ex As Exception
            MessageBox.Show("Exception Number: " + Err.Number.ToString + vbNewLine + vbNewLine + _
                   "Exception Information :" + ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region


End Class
