Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Accepts a single TCP connection from a scale and answers a fixed-size handshake. It then reads
''' messages asynchronously, replies to each one it handles with the ASCII text of RESPONSE_SUCCESS,
''' and raises GotWeight when a weight message carries both a sequence and a weight.
''' </summary>
Public Class clsBizerbaListener

    ' Data members

    Private Const RESPONSE_SUCCESS As String = "BIZERBA_OK"

    ''' <summary>
    ''' While this is set, the Port setter refuses changes. OnConnection compares the listener it
    ''' was started with against this field by reference, so it knows whether its listener is still
    ''' the current one.
    ''' </summary>
    Private m_tlListener As TcpListener
    Private m_tcSocket As TcpClient
    Private m_nsStream As NetworkStream

    Private m_intPort As Integer = 10045
    ''' <summary>
    ''' Holds received bytes across reads so that a message split over several reads can be parsed
    ''' once complete. Neither Disconnect nor StartListening clears it, so leftover bytes survive a
    ''' reconnect.
    ''' </summary>
    Private m_bbBuffer As New ByteBuffer
    Private m_scMarshaller As SynchronizationContext

    ' Events
    Event ThreadException(ByVal strException As String)
    ''' <summary>
    ''' Raised on whatever thread runs the socket read callback, not on the thread that called
    ''' StartListening.
    ''' </summary>
    Event GotWeight(ByVal sender As Object, ByVal e As GotWeightEventArgs)

    ' Properties

    Public Property Port() As Integer
        Get
            Return m_intPort
        End Get
        Set(ByVal value As Integer)
            ' The port is only read when StartListening creates the listener, so changing it is
            ' refused from StartListening until Disconnect clears the field.
            If Not m_tlListener Is Nothing Then Throw New InvalidOperationException("Cannot change port while scale listener is open.")
            m_intPort = value
        End Set
    End Property


    ' Constructor
    Public Sub New()
    End Sub


    Public Sub New(ByVal intPort As Integer)
        m_intPort = intPort
    End Sub


    ''' <summary>
    ''' Per-connection read state handed to BeginRead; the array declared with upper bound 255 holds
    ''' 256 bytes, the most one read can return.
    ''' </summary>
    Private Class ReadObject
        Public abytBuffer(255) As Byte
        Public nsStream As NetworkStream
    End Class


    ''' <summary>
    ''' Calling Disconnect first releases any earlier listener and stream, so repeated calls,
    ''' including the reconnect from OnDataReceive, do not leave a port bound twice.
    ''' </summary>
    Public Sub StartListening()
        Disconnect()
        m_tlListener = New TcpListener(IPAddress.Any, m_intPort)
        m_tlListener.Start()
        ' Only one accept is started, so after a scale connects no further connections are
        ' accepted until StartListening runs again.
        m_tlListener.BeginAcceptTcpClient(New AsyncCallback(AddressOf OnConnection), m_tlListener)
    End Sub


    ''' <summary>
    ''' Any exception during shutdown is swallowed. The stream is closed only when a listener
    ''' exists, and m_tcSocket is cleared without being closed here.
    ''' </summary>
    Public Sub Disconnect()
        Try
            If Not m_tlListener Is Nothing Then
                ' Cleared before Stop, so the accept that Stop ends is not reported as an error.
                Dim tlListener As TcpListener = m_tlListener
                m_tlListener = Nothing
                tlListener.Stop()

                If Not m_nsStream Is Nothing Then
                    m_nsStream.Close()
                    m_nsStream.Dispose()
                    m_nsStream = Nothing
                End If

                m_tcSocket = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Runs on a thread-pool thread when a client connects. It completes the accept, reads the
    ''' handshake synchronously, replies, then starts the asynchronous read loop that OnDataReceive
    ''' continues.
    ''' </summary>
    Private Sub OnConnection(ByVal ar As IAsyncResult)
        Dim tlListener As TcpListener
        Dim roReadState As ReadObject
        Dim abytHandshake() As Byte
        Dim intTotal As Integer

        Try
            tlListener = CType(ar.AsyncState, TcpListener)

            roReadState = New ReadObject
            ' The handshake is 24 bytes. Its content is not inspected; only its length is awaited
            ' before the reply is sent.
            abytHandshake = New Byte(23) {}
            m_tcSocket = tlListener.EndAcceptTcpClient(ar)

            m_nsStream = m_tcSocket.GetStream()

            ' Handshake
            Log("Waiting for " & abytHandshake.Length & " bytes of handshake")
            ' A single Read may return fewer bytes than asked, so reads continue at offset
            ' intTotal until all 24 bytes have arrived.
            Do Until intTotal >= abytHandshake.Length
                Dim intRead As Integer = m_nsStream.Read(abytHandshake, intTotal, abytHandshake.Length - intTotal)
                ' A zero-byte read means the peer closed the socket. Without this check the loop
                ' would spin forever.
                If intRead = 0 Then Throw New IO.EndOfStreamException("The scale closed the connection during the handshake.")
                intTotal += intRead
                Log("Read handshake byte " & intTotal)
            Loop

            Log("Handshake received")
            Dim abytResponse() As Byte = Encoding.ASCII.GetBytes(RESPONSE_SUCCESS)
            m_nsStream.Write(abytResponse, 0, abytResponse.Length)
            Log("Handshake response sent")

            roReadState.nsStream = m_nsStream
            ' From here on, each completed read arrives in OnDataReceive, which re-issues
            ' BeginRead with the same ReadObject.
            m_nsStream.BeginRead(roReadState.abytBuffer, 0, roReadState.abytBuffer.Length, AddressOf OnDataReceive, roReadState)
        Catch ex As Exception
            Log("Exception in OnConnection: " & ex.GetType.Name & ": " & ex.Message & " " & m_bbBuffer.Length & " bytes remain.")
            If Not m_nsStream Is Nothing Then
                m_nsStream.Close()
                m_nsStream.Dispose()
            End If
            If Not m_tcSocket Is Nothing Then m_tcSocket.Close()
            ' After Disconnect sets m_tlListener to Nothing, or StartListening replaces it, this
            ' listener is no longer current. The failure is then treated as part of shutdown, and
            ' neither the stop nor the event happens.
            If Not m_tlListener Is Nothing AndAlso m_tlListener Is tlListener Then m_tlListener.Stop()
            If Not m_tlListener Is Nothing AndAlso m_tlListener Is tlListener Then RaiseEvent ThreadException("Exception in OnConnection: " & ex.GetType.Name & ": " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Completes one asynchronous read, passes the bytes to DataRead, and starts the next read,
    ''' forming a loop that ends only on a zero-byte read or an exception.
    ''' </summary>
    Private Sub OnDataReceive(ByVal ar As IAsyncResult)
        Try
            Dim roReadState As ReadObject = CType(ar.AsyncState, ReadObject)
            If roReadState IsNot Nothing AndAlso roReadState.nsStream IsNot Nothing Then
                Dim intSize As Integer

                intSize = roReadState.nsStream.EndRead(ar)

                ' EndRead returning 0 means the scale closed the connection. StartListening closes
                ' the stream and waits for a new connection instead of reading again.
                If intSize = 0 Then
                    Log("Transmission error. Did the scale drop the connection? Reopening connection. " & m_bbBuffer.Length & " bytes remain.")
                    StartListening()
                    Exit Sub
                End If

                ' Process the bytes read. They may or may not complete a message.
                DataRead(roReadState.abytBuffer, intSize, roReadState.nsStream)

                ' Start reading again
                roReadState.nsStream.BeginRead(roReadState.abytBuffer, 0, roReadState.abytBuffer.Length, AddressOf OnDataReceive, roReadState)
            End If
        Catch ex As Exception
            Log("Exception in OnDataReceive: " & ex.GetType.Name & ": " & ex.Message & " " & m_bbBuffer.Length & " bytes remain.")
            RaiseEvent ThreadException("Exception in OnDataReceive: " & ex.GetType.Name & ": " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Appends the new bytes to m_bbBuffer and tries to consume one message from its front. If the
    ''' message is incomplete, it exits without consuming anything, and the next call re-parses from
    ''' the sync byte with the extra bytes added. At most one message is consumed per call.
    ''' </summary>
    Private Sub DataRead(ByVal abytData() As Byte, ByVal intSize As Integer, ByVal nsStream As NetworkStream)
        Dim shtSequence As UInt16?
        Dim decWeight As Decimal?

        Try
            Log("Got " & intSize & " bytes")
            m_bbBuffer.Add(abytData, intSize)

            ' Every message starts with the sync byte &HD0. Any bytes before it are dropped one by
            ' one, so stray data ahead of a message cannot shift the frame.
            Do While (m_bbBuffer.Length <> 0) AndAlso (m_bbBuffer(0) <> &HD0)
                Log("Searching for sync. 1 byte discarded. " & m_bbBuffer.Length & " bytes remain.")
                m_bbBuffer.Discard(1)
            Loop

            If m_bbBuffer.Length = 0 Then
                ' No point in calling DataRead again, as we have discarded all of the data here.
                Log("Sync not received, abording message. " & m_bbBuffer.Length & " bytes remain.")
                Exit Sub
            End If

            ' Byte 0 is the sync byte and byte 1 the message type, so at least two bytes are
            ' needed to choose a case.
            If m_bbBuffer.Length < 2 Then Exit Sub

            Dim abytResponse() As Byte
            Dim command As Byte = m_bbBuffer(1)
            Log("MessageType = " & command)

            Select Case command
                Case Asc("T")                                                           ' Logon message #1
                    Log("Logon message #1 received. " & m_bbBuffer.Length & " bytes remain.")
                    If m_bbBuffer.Length < 9 Then Exit Sub
                    ' Bytes 6 and 7 hold a big-endian payload length, and the whole message is 8
                    ' header bytes plus that payload. For example, 0x00 0x0A at offsets 6 and 7
                    ' gives 10, so 18 bytes must be buffered.
                    If m_bbBuffer.Length < 8 + ((CInt(m_bbBuffer(6)) << 8) Or CInt(m_bbBuffer(7))) Then Exit Sub
                    Log("We have enough data. " & m_bbBuffer.Length & " bytes remain.")
                    m_bbBuffer.Discard(6)
                    Log("Discarded 6 bytes of header. " & m_bbBuffer.Length & " bytes remain.")

                    ' Reads the same length field that was checked above. Swapping the two bytes
                    ' before BitConverter, which uses the platform's byte order, makes it read
                    ' most significant byte first on little-endian platforms.
                    Dim shtDeviceIDLength As UInt16 = BitConverter.ToUInt16(ReverseByteArray(m_bbBuffer.Read(2)), 0)
                    Log("DeviceID Length = " & shtDeviceIDLength & ". " & m_bbBuffer.Length & " bytes remain.")
                    ' The device ID is read only to remove it from the buffer; its value is not
                    ' used.
                    m_bbBuffer.Read(shtDeviceIDLength)
                    Log("Device ID read. " & m_bbBuffer.Length & " bytes remain.")

                    abytResponse = Encoding.ASCII.GetBytes(RESPONSE_SUCCESS)
                    nsStream.Write(abytResponse, 0, abytResponse.Length)
                    Log("Acknowledge sent. " & m_bbBuffer.Length & " bytes remain.")

                Case Asc("w")                                                           ' Logon message #2
                    Log("Logon message #2 received. " & m_bbBuffer.Length & " bytes remain.")
                    ' This message is a fixed 8 bytes, including sync and type, and is discarded
                    ' whole before it is acknowledged.
                    If m_bbBuffer.Length < 8 Then Exit Sub
                    Log("We have enough data. " & m_bbBuffer.Length & " bytes remain.")
                    m_bbBuffer.Discard(8)
                    Log("Logon message 2 discarded. " & m_bbBuffer.Length & " bytes remain.")

                    abytResponse = Encoding.ASCII.GetBytes(RESPONSE_SUCCESS)
                    nsStream.Write(abytResponse, 0, abytResponse.Length)
                    Log("Acknowledge sent. " & m_bbBuffer.Length & " bytes remain.")

                Case Asc("Q")                                                           ' Scale message
                    Log("Scale message received. " & m_bbBuffer.Length & " bytes remain.")
                    If m_bbBuffer.Length < 5 Then Exit Sub

                    command = m_bbBuffer(4)
                    Log("ScaleMessageType = " & command)

                    Select Case command                                                      ' ScaleMessageType
                        Case Asc("6")                                                   ' Weight message
                            ' Uses the same big-endian length at offsets 6 and 7 as the logon
                            ' message. The ScaleMessageType at offset 4 was read before this
                            ' check, so it stays in the buffer until the whole message is present.
                            If m_bbBuffer.Length < 8 OrElse m_bbBuffer.Length < 8 + ((CInt(m_bbBuffer(6)) << 8) Or CInt(m_bbBuffer(7))) Then Exit Sub
                            m_bbBuffer.Discard(6)
                            Log("Weight message received. " & m_bbBuffer.Length & " bytes remain.")

                            Dim shtLength As UInt16 = BitConverter.ToUInt16(ReverseByteArray(m_bbBuffer.Read(2)), 0)
                            Dim shtDataItem As UInt16
                            Dim strPLU As String = Nothing

                            Log("Weight packet size: " & shtLength & ". " & m_bbBuffer.Length & " bytes remain.")

                            ' Walks the data items until the end item &H240 or fewer than 4 bytes
                            ' remain. An unrecognised item has only its 2-byte id removed, and the
                            ' next 2 bytes are read as the next id.
                            Do While m_bbBuffer.Length >= 4
                                ' Unlike the other fields, the item id is not reversed, so it is
                                ' taken in the platform's byte order.
                                shtDataItem = BitConverter.ToUInt16(m_bbBuffer.Read(2), 0)
                                Log("Weight packet next data item: " & shtDataItem.ToString("X4") & ". " & m_bbBuffer.Length & " bytes remain.")

                                Select Case shtDataItem
                                    Case &H240
                                        Exit Do

                                    Case &H231                                          ' Obligatory param (sent with each serving) id sequence
                                        shtSequence = BitConverter.ToUInt16(ReverseByteArray(m_bbBuffer.Read(2)), 0)
                                        Log("    Sequence: " & shtSequence & ". " & m_bbBuffer.Length & " bytes remain.")

                                    Case &H1907
                                        shtLength = BitConverter.ToUInt16(ReverseByteArray(m_bbBuffer.Read(2)), 0)
                                        ' The string is followed by one extra byte, which
                                        ' Discard(1) drops, so length plus one bytes must be
                                        ' present.
                                        If m_bbBuffer.Length < CInt(shtLength) + 1 Then Exit Do
                                        strPLU = Encoding.ASCII.GetString(m_bbBuffer.Read(shtLength))
                                        m_bbBuffer.Discard(1)
                                        Log("    PLU: " & strPLU & ". " & m_bbBuffer.Length & " bytes remain.")

                                    Case &H433
                                        If m_bbBuffer.Length < 6 Then Exit Do
                                        m_bbBuffer.Discard(2)
                                        ' Two bytes are skipped, then a big-endian 32-bit value is
                                        ' divided by 10000. For example, a raw value of 12345
                                        ' gives a weight of 1.2345.
                                        decWeight = BitConverter.ToUInt32(ReverseByteArray(m_bbBuffer.Read(4)), 0) / 10000D
                                        Log("    Weight: " & decWeight & ". " & m_bbBuffer.Length & " bytes remain.")
                                End Select
                            Loop

                            ' Both values are Nothing at the start of each call. The
                            ' acknowledgement and GotWeight therefore happen only when this
                            ' message itself supplied a sequence and a weight.
                            If shtSequence IsNot Nothing AndAlso decWeight IsNot Nothing Then
                                abytResponse = Encoding.ASCII.GetBytes(RESPONSE_SUCCESS)
                                nsStream.Write(abytResponse, 0, abytResponse.Length)
                                Log("Acknowledge sent. " & m_bbBuffer.Length & " bytes remain.")
                                RaiseEvent GotWeight(Me, New GotWeightEventArgs(shtSequence.Value, decWeight.Value))
                            End If

                        Case Asc("F")                                                   ' Scale reset
                            Log("Scale reset message received. " & m_bbBuffer.Length & " bytes remain.")
                            ' The reset message is a fixed 21 bytes, counted from the sync byte,
                            ' and is dropped whole once it has fully arrived.
                            If m_bbBuffer.Length < 21 Then Exit Sub
                            Log("We have enough data. " & m_bbBuffer.Length & " bytes remain.")
                            m_bbBuffer.Discard(21)
                            Log("Reset message discarded. " & m_bbBuffer.Length & " bytes remain.")

                            abytResponse = Encoding.ASCII.GetBytes(RESPONSE_SUCCESS)
                            nsStream.Write(abytResponse, 0, abytResponse.Length)
                            Log("Acknowledge sent. " & m_bbBuffer.Length & " bytes remain.")

                    End Select

            End Select

        Catch ex As Exception
            Log("Exception in DataRead: " & ex.GetType.Name & ": " & ex.Message & " " & m_bbBuffer.Length & " bytes remain.")
            RaiseEvent ThreadException("Exception in DataRead: " & ex.GetType.Name & ": " & ex.Message)
        End Try

        Log("ReadData Exit. " & m_bbBuffer.Length & " bytes remain in buffer.")
    End Sub


    ''' <summary>
    ''' Reverses the array in place and returns the same array. Callers pass arrays fresh from
    ''' ByteBuffer.Read, so no buffered data is changed.
    ''' </summary>
    Private Function ReverseByteArray(abytData() As Byte) As Byte()
        Array.Reverse(abytData)
        Return abytData
    End Function


    ''' <summary>
    ''' Opens, appends one line to and closes debug.log beside the executing assembly on every call,
    ''' so each protocol step does synchronous file I/O on the socket thread.
    ''' </summary>
    Private Sub Log(ByVal strText As String)
        Dim strPath As String = IO.Path.Combine(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), "debug.log")
        Using hFile As New IO.StreamWriter(strPath, True)
            hFile.WriteLine(strText)
        End Using
    End Sub

    ' This class encapsulates a buffer of bytes, which can have bytes added from the end, bytes discarded
    ' from the start, and can be indexed
    Private Class ByteBuffer

        ' Data members

        Private m_abytBuffer() As Byte = {}

        ' Properties

        Default Public ReadOnly Property Buffer(ByVal intIndex As Integer) As Byte
            Get
                Return m_abytBuffer(intIndex)
            End Get
        End Property


        Public ReadOnly Property Length() As Integer
            Get
                Return m_abytBuffer.Length
            End Get
        End Property


        Public Function Read(ByVal intLength As Integer) As Byte()
            ' Copies the first intLength bytes into a new array and then removes them, so each
            ' Read advances the front of the buffer.
            Dim abytData(intLength - 1) As Byte

            Array.Copy(m_abytBuffer, 0, abytData, 0, intLength)
            Me.Discard(intLength)
            Return abytData
        End Function


        ''' <summary>
        ''' Shifts the remaining bytes to the front, then shrinks the array. Discarding exactly the
        ''' whole length leaves an empty array, because ReDim to upper bound -1 gives length 0.
        ''' </summary>
        Public Sub Discard(ByVal intLength As Integer)
            If intLength < m_abytBuffer.Length Then
                Array.Copy(m_abytBuffer, intLength, m_abytBuffer, 0, m_abytBuffer.Length - intLength)
            End If
            ReDim Preserve m_abytBuffer(m_abytBuffer.Length - intLength - 1)
        End Sub


        Public Sub Add(ByVal abytData() As Byte)
            Me.Add(abytData, abytData.Length)
        End Sub


        ''' <summary>
        ''' Grows the array by intSize and copies only the first intSize bytes. DataRead relies on
        ''' this, since the 256-byte read buffer holds valid data only up to the count EndRead
        ''' returned.
        ''' </summary>
        Public Sub Add(ByVal abytData() As Byte, ByVal intSize As Integer)
            Dim intStart As Integer

            intStart = m_abytBuffer.Length
            ReDim Preserve m_abytBuffer(intStart + intSize - 1)
            Array.Copy(abytData, 0, m_abytBuffer, intStart, intSize)
        End Sub

    End Class


    ''' <summary>
    ''' Carries one decoded weight reading: the message sequence number and the weight scaled by
    ''' 1/10000.
    ''' </summary>
    Public Class GotWeightEventArgs
        Inherits EventArgs

        Private m_shtSequence As UInt16
        Private m_decWeight As Decimal

        Public ReadOnly Property Sequence() As UInt16
            Get
                Return m_shtSequence
            End Get
        End Property

        Public ReadOnly Property Weight() As Decimal
            Get
                Return m_decWeight
            End Get
        End Property

        ''' <summary>
        ''' Friend, so only code in this assembly, namely DataRead, can create these arguments.
        ''' </summary>
        Friend Sub New(ByVal shtSequence As UInt16, ByVal decWeight As Decimal)
            m_shtSequence = shtSequence
            m_decWeight = decWeight
        End Sub

    End Class

End Class
