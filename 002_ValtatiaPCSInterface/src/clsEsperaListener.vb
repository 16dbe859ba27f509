Option Strict On
Option Explicit On

Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports Valtatia.Logging

Public Class clsEsperaListener
#Region "Enums"
    Public Enum Action
        Initialise = 1
        Alive = 2
        Custom = 3
        EsperaDetails = 4
        Insert = 5
        Update = 6
        [Select] = 7
        Delete = 8
        Request_PID = 9
        Start_PID = 10
        Stop_PID = 11
        Connection_Connected = 12
        Connection_Disconnected = 13
    End Enum
#End Region

    Public ClientPort As Integer
    Public MasterPort As Integer
    Public ClientIPAddress As String
    Public MasterIPAddress As String

    ' Events to report to the caller
    Public Event ThreadException(ByVal strException As String)
    Public Event ThreadClientConnected(ByVal blnConnected As Boolean)
    Public Event ThreadClientSentData(ByVal strDataTX As String)
    Public Event ThreadClientRecData(ByVal strDataRX As String)
    Public Event ThreadClientWeightData(ByVal strDataRX As String)

    ' Object for handling network stream
    Private m_myNetworkStream As NetworkStream
    Private m_myTcpListener As TcpListener
    Private m_myTcpClient As TcpClient

    ' String to hold text till a full message is received
    Private m_sbBuffer As New StringBuilder

    ' Bytes data coming from network
    Private m_abytBuffer(2047) As Byte

    ' Keeps the first byte of a character split across two reads for the next one.
    Private m_dcDecoder As Decoder = Encoding.Unicode.GetDecoder()

    ' Helper variable to synchronize with main thread
    Private m_scMarshaller As SynchronizationContext

    ''' <summary>
    ''' This must run on the thread that should receive ThreadClientWeightData.
    ''' </summary>
    Public Sub StartListening()

        ' This must be called by the main thread to get a valid current SC
        m_scMarshaller = SynchronizationContext.Current

        ' Start server for callback functions
        If m_myTcpListener Is Nothing Then
            ' The listener is created once and reused. It is rebuilt only after OnDataReceive
            ' has set it to Nothing. It binds all interfaces on MasterPort; ClientPort is used
            ' only in the SendData message.
            m_myTcpListener = New TcpListener(IPAddress.Any, MasterPort)
        End If

        m_myTcpListener.Start()
        ' Only one client is accepted per call. OnConnection does not start another accept.
        m_myTcpListener.BeginAcceptTcpClient(AddressOf OnConnection, Nothing)
    End Sub

    ''' <summary>
    ''' On failure the listener is stopped as well, so no client can connect until
    ''' StartListening is called again.
    ''' </summary>
    Private Sub OnConnection(ByVal ar As IAsyncResult)
        ' Open the communication 

        Try
            ' Get the socket object calling that function
            m_myTcpClient = m_myTcpListener.EndAcceptTcpClient(ar)

            ' Get the stream object
            m_myNetworkStream = m_myTcpClient.GetStream()

            ' Report on event
            RaiseEvent ThreadClientConnected(True)

            ' Start the byte receiving loop
            m_myNetworkStream.BeginRead(m_abytBuffer, 0, m_abytBuffer.Length, AddressOf OnDataReceive, Nothing)
        Catch ex As Exception
            ' Close the connection if established
            If Not m_myNetworkStream Is Nothing Then
                m_myNetworkStream.Close()
                m_myNetworkStream.Dispose()
            End If
            If Not m_myTcpClient Is Nothing Then
                m_myTcpClient.Close()
            End If
            If Not m_myTcpListener Is Nothing Then
                m_myTcpListener.Stop()
            End If

            ' Report to client caller
            RaiseEvent ThreadException(ex.Message)
        End Try
    End Sub

    Private Sub OnDataReceive(ByVal ar As IAsyncResult)
        Dim lngByteCount As Integer = 0, lngStartPos As Integer, lngEndPos As Integer
        Dim strBuffer As String = ""

        Try
            If m_myNetworkStream.CanRead Then
                ' Get the number of bytes read end Asynch receive
                lngByteCount = m_myNetworkStream.EndRead(ar)

                ' Any data to process?
                If lngByteCount > 0 Then

                    ' Put the bytes into a string
                    Dim achChars(m_dcDecoder.GetCharCount(m_abytBuffer, 0, lngByteCount) - 1) As Char
                    strBuffer = New String(achChars, 0, m_dcDecoder.GetChars(m_abytBuffer, 0, lngByteCount, achChars, 0))

                    ' Add the byte data into the buffer
                    m_sbBuffer.Append(strBuffer)

                    ' Report the received text
                    RaiseEvent ThreadClientRecData(strBuffer)

                    ' Process a full packet
                    While True
                        ' Is there at least one start char?
                        strBuffer = m_sbBuffer.ToString
                        ' This loop repeats so that several packets arriving in one read are
                        ' each posted. An incomplete packet stays in m_sbBuffer for the next
                        ' read.
                        lngStartPos = strBuffer.IndexOf(ChrW(2))
                        If lngStartPos < 0 Then Exit While

                        ' Etx is searched from the Stx position, so an Etx that comes before
                        ' the first Stx does not end a packet.
                        lngEndPos = strBuffer.IndexOf(ChrW(3), lngStartPos)
                        If lngEndPos < 0 Then Exit While

                        ' Enough data for a packet
                        strBuffer = strBuffer.Substring(lngStartPos + 1, lngEndPos - lngStartPos - 1)

                        ' Execute the packet processing code asynchronously
                        m_scMarshaller.Post(AddressOf OnPacket, strBuffer)

                        ' Update the buffer
                        m_sbBuffer.Remove(0, lngEndPos + 1)
                    End While
                End If
            End If
            ' Exit Sub still runs the Finally block, which starts the next read.
            Exit Sub
        Catch ex As Exception
            ' Report the exception
            RaiseEvent ThreadException(ex.Message)
            Try
                ' Close the connection if established
                If Not m_myNetworkStream Is Nothing Then
                    m_myNetworkStream.Close()
                    m_myNetworkStream.Dispose()
                End If
            Catch
            Finally
                ' Clearing the field here is what stops the Finally block from reading again.
                m_myNetworkStream = Nothing
            End Try
            Try
                If Not m_myTcpClient Is Nothing Then
                    m_myTcpClient.Close()
                    m_myTcpClient = Nothing
                End If
            Catch
            Finally
                m_myTcpClient = Nothing
            End Try
            Try
                If Not m_myTcpListener Is Nothing Then
                    m_myTcpListener.Stop()
                    m_myTcpListener = Nothing
                End If
            Catch
            Finally
                m_myTcpListener = Nothing
            End Try
        Finally
            ' After the Catch the stream is Nothing, so reading stops. On every other path
            ' another read is queued.
            If Not m_myNetworkStream Is Nothing Then
                Try
                    m_myNetworkStream.BeginRead(m_abytBuffer, 0, m_abytBuffer.Length, AddressOf OnDataReceive, Nothing)
                Catch ex As Exception
                    ' A failure to queue the next read is reported as a disconnection, not as
                    ' an exception.
                    RaiseEvent ThreadClientConnected(False)
                End Try
            End If
        End Try
    End Sub

    Private Sub OnPacket(ByVal objPacket As Object)
        RaiseEvent ThreadClientWeightData(DirectCast(objPacket, String))
    End Sub

    ''' <summary>
    ''' The listener is stopped but kept, so StartListening can start it again on the same port.
    ''' </summary>
    Public Sub Disconnect()
        If Not m_myTcpClient Is Nothing Then
            m_myTcpClient.Close()
            m_myTcpClient = Nothing
        End If

        If Not m_myTcpListener Is Nothing Then
            m_myTcpListener.Stop()
        End If

        ' Close the connection if established
        If Not m_myNetworkStream Is Nothing Then
            Try
                m_myNetworkStream.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The data is written as UTF-16 on the calling thread with no Stx/Etx framing added. With
    ''' no client connected, ThreadException is raised instead of throwing.
    ''' </summary>
    Public Sub SendData(ByVal strData As String)
        ' Send only if a client is connected and its stream is still open
        If Not m_myNetworkStream Is Nothing AndAlso m_myNetworkStream.CanWrite Then

            ' Convert string to byte array
            Dim myWriteBuffer() As Byte = Encoding.Unicode.GetBytes(strData)

            ' Sent off the data
            m_myNetworkStream.Write(myWriteBuffer, 0, myWriteBuffer.Length)
        Else
            Dim strException As String
            strException = vbCrLf & vbCrLf & "PC Controller connected to Espera on port '" & ClientPort & "' successfully!" & vbCrLf
            strException = strException & "However,  Espera Client Socket from Espera machine has not established connection to PC controller's port " & MasterPort & "'" & vbCrLf & vbCrLf
            strException = strException & "Please check: " & vbCrLf
            strException = strException & "     - USB dongle's type. Dual Sockets USB dongle must be used for" & vbCrLf
            strException = strException & "       recent Espera version." & vbCrLf
            strException = strException & "     - OR Firewall TCP Ports " & ClientPort & ", " & MasterPort & " are allowed on PC Controller machine." & vbCrLf
            strException = strException & "     - OR Restart Machine." & vbCrLf
            RaiseEvent ThreadException(strException)
        End If

    End Sub
End Class

''' <summary>
''' Accepts one connection and passes its stream to clsXmlStreamReceiver. Each complete XML
''' message arrives through XmlRead and is raised as GotWeight.
''' </summary>
Public Class clsQuickSendListener
    Private m_myTcpListener As TcpListener
    Private m_myTcpClient As TcpClient
    Private m_myNetworkStream As NetworkStream

    'Handles all of the reading of the XML document and communicates with us via
    'one of two events
    Private WithEvents m_xsrReceiver As clsXmlStreamReceiver

    ''' <summary>
    ''' The only constructor replaces this value.
    ''' </summary>
    Private m_intPort As Integer = 10045

    'Bytes data coming from network
    Private m_abytBuffer(2047) As Byte

    'Helper variable to synchronize with main thread
    Private m_scMarshaller As SynchronizationContext

    Public Event ThreadClientConnected(ByVal blnConnected As Boolean)
    Public Event ThreadException(ByVal strException As String)
    Public Event GotWeight(ByVal sender As Object, ByVal e As GotWeightEventArgs)

    ''' <summary>
    ''' The constructor is Friend, so only this assembly creates these arguments.
    ''' </summary>
    Public Class GotWeightEventArgs
        Inherits EventArgs

        Private _Sequence As Long
        Private _Weight As Decimal

        Public ReadOnly Property Sequence() As Long
            Get
                Return _Sequence
            End Get
        End Property

        Public ReadOnly Property Weight() As Decimal
            Get
                Return _Weight
            End Get
        End Property

        Friend Sub New(ByVal lngSequence As Long, ByVal decWeight As Decimal)
            _Sequence = lngSequence
            _Weight = decWeight
        End Sub
    End Class

    Public Sub New(ByVal intPort As Integer)
        m_intPort = intPort
    End Sub

    Public Overloads Sub StartListening()

        ' This must be called by the main thread to get a valid current SC
        m_scMarshaller = SynchronizationContext.Current

        ' Start server for callback functions
        If m_myTcpListener Is Nothing Then
            m_myTcpListener = New TcpListener(IPAddress.Any, m_intPort)
        End If

        m_myTcpListener.Start()
        m_myTcpListener.BeginAcceptTcpClient(AddressOf OnConnection, Nothing)
    End Sub

    ''' <summary>
    ''' The stream is closed only while the listener still exists. Errors during closing are
    ''' ignored.
    ''' </summary>
    Public Sub Close()
        Try
            If Not m_myTcpListener Is Nothing Then
                ' Cleared before Stop, so the accept that Stop ends is not reported as an error.
                Dim tlListener As TcpListener = m_myTcpListener
                m_myTcpListener = Nothing
                tlListener.Stop()
                If Not m_myNetworkStream Is Nothing Then
                    m_myNetworkStream.Close()
                    m_myNetworkStream.Dispose()
                    m_myNetworkStream = Nothing
                End If
                m_myTcpClient = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OnConnection(ByVal ar As IAsyncResult)
        'Open the communication 

        Try
            'Get the socket object calling that function
            m_myTcpClient = m_myTcpListener.EndAcceptTcpClient(ar)

            'Get the stream object
            m_myNetworkStream = m_myTcpClient.GetStream()

            ' The receiver is created per connection. WithEvents rewires XmlRead and
            ' OnException to the new instance.
            m_xsrReceiver = New clsXmlStreamReceiver(m_myNetworkStream)

            ' Report on event
            RaiseEvent ThreadClientConnected(True)

            Dim blnLoop As Boolean
            blnLoop = True
            ' This callback does not return while the connection stays Established. It raises
            ' ThreadClientConnected(False) once when the state changes, then exits; Close ends it.
            While blnLoop = True AndAlso m_myTcpListener IsNot Nothing
                If Not m_myTcpClient Is Nothing AndAlso Not m_myNetworkStream Is Nothing Then
                    If clsMethods.GetTCPClientState(m_myTcpClient) <> TcpState.Established Then
                        blnLoop = False
                        RaiseEvent ThreadClientConnected(False)
                    End If
                End If
            End While


        Catch ex As Exception
            ' After Close the connection's objects are gone; that is no error to report.
            If m_myTcpListener IsNot Nothing Then RaiseEvent ThreadException("Exception in AcceptCallback: " & ex.GetType.Name & ": " & ex.Message)
        End Try
    End Sub

    Private Sub m_xsrReceiver_XmlRead(ByVal sender As Object, ByVal e As clsXmlStreamReceiver.XmlReadEventArgs) Handles m_xsrReceiver.XmlRead
        Dim lngSequence As Long = 0
        Dim decWeight As Decimal = 0, strData As String = "", xmlDoc As New XmlDocument

        'This is called upon XML being completely received from the
        'client.
        'Parse it here and determine what to do with it.
        Try
            strData = e.XmlDocument
            Log.LogInfo("Recieved Data: " & strData)
            ' Every '%' in the message, including inside attribute values, becomes the word
            ' "Percent" before parsing.
            strData = strData.Replace("%", "Percent")
            ' Load the data into the xml
            xmlDoc.LoadXml(strData)
            ' In any other interface mode, GotWeight is raised with sequence 0 and weight 0.
            If g_AppInterfaceMode = ApplicationInterfaceMode.Worldview Then
                ' Concatenating "" turns a missing attribute (Nothing) into an empty string
                ' before parsing.
                lngSequence = clsMethods.ParseLong(clsXML.GetInnerXMLSingleNode(xmlDoc.DocumentElement, "./@Unique_Sequence_Number") & "", 0)
                decWeight = clsMethods.ParseDecimal(clsXML.GetInnerXMLSingleNode(xmlDoc.DocumentElement, "./@Weightnet") & "", 0, -1)
            ElseIf g_AppInterfaceMode = ApplicationInterfaceMode.DigiConsole Then
                lngSequence = clsMethods.ParseLong(clsXML.GetInnerXMLSingleNode(xmlDoc.DocumentElement, "./@UN") & "", 0)
                decWeight = clsMethods.ParseDecimal(clsXML.GetInnerXMLSingleNode(xmlDoc.DocumentElement, "./@PW") & "", 0, -1)
                ' PW is divided by 1000; for example, PW="1250" gives 1.25.
                decWeight = decWeight / 1000
            End If

            ' GotWeight is raised directly on the thread that raised XmlRead, not through
            ' m_scMarshaller.
            RaiseEvent GotWeight(Me, New GotWeightEventArgs(lngSequence, decWeight))

        Catch ex As Exception
            ' A bad message raises ThreadException and no GotWeight is raised for it.
            RaiseEvent ThreadException("m_xsrReceiver.XmlRead: " & ex.GetType.Name & ": " & ex.Message)
        End Try

    End Sub

    Private Sub m_xsrReceiver_OnException(ByVal sender As Object, ByVal e As clsXmlStreamReceiver.OnExceptionEventArgs) Handles m_xsrReceiver.OnException
        ' A read that fails because Close ended the connection is no error to report.
        If m_myTcpListener IsNot Nothing Then RaiseEvent ThreadException("m_xsrReceiver_OnException: " & e.Exception.GetType.Name & ": " & e.Exception.Message)
    End Sub

End Class
