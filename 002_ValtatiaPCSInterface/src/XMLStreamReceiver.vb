' Turns a byte stream into separate XML documents. Each asynchronous read appends its chunk to a
' growable byte buffer. After every chunk, the whole retained buffer is rescanned from its start,
' one character at a time, counting open and close tags. When the count returns to zero, the text
' from the first '<' is raised through XmlRead and the consumed bytes are dropped from the buffer.
' A scan has no exit of its own: it stops when ByteBuffer throws EndOfStreamException, which
' OnReceive catches to start the next read, and other errors are raised through OnException.
Imports System.Net.Sockets

Public Class XmlStreamReceiver
    Private m_sStream As IO.Stream
    ''' <summary>
    ''' Chunk size for each BeginRead; its bytes are copied into m_bbBuffer before the next read
    ''' reuses it.
    ''' </summary>
    Private m_abytReceiveBuffer(1023) As Byte
    ''' <summary>
    ''' Keeps every received byte that is not yet part of a raised document, across reads, so a
    ''' document split over several chunks is rebuilt.
    ''' </summary>
    Private m_bbBuffer As New ByteBuffer

    ''' <summary>
    ''' WaitingForOpen skips bytes before the first '&lt;'; OpeningTag and ClosingTag record which
    ''' kind of tag the next '&gt;' ends.
    ''' </summary>
    Private Enum ReadState
        WaitingForOpen
        Receiving
        OpeningTag
        ClosingTag
    End Enum
    Public Event XmlRead(ByVal sender As Object, e As XmlReadEventArgs)
    Public Event OnException(ByVal sender As Object, ByVal e As OnExceptionEventArgs)

    ''' <summary>
    ''' Reading starts at once. A failure is raised and rethrown, and since no handler can be
    ''' attached during construction, the caller learns of it from the rethrow.
    ''' </summary>
    Public Sub New(sStream As IO.Stream)
        m_sStream = sStream
        Try
            m_sStream.BeginRead(m_abytReceiveBuffer, 0, m_abytReceiveBuffer.Length, AddressOf OnReceive, Nothing)
        Catch ex As Exception
            RaiseEvent OnException(Me, New OnExceptionEventArgs(ex))
            Throw
        End Try
    End Sub

    Private Sub OnReceive(ar As IAsyncResult)
        Try
            Dim intBytesRead As Integer = m_sStream.EndRead(ar)
            ' A read of zero bytes starts no further read, so receiving stops at end of stream.
            If intBytesRead > 0 Then
                m_bbBuffer.AppendBuffer(m_abytReceiveBuffer, intBytesRead)

                TestBuffer()

                m_sStream.BeginRead(
                    m_abytReceiveBuffer, 0, m_abytReceiveBuffer.Length, AddressOf OnReceive, Nothing)
            End If
        Catch ex As IO.EndOfStreamException
            ' TestBuffer ends here once ReadByte runs past the buffered bytes, including in the
            ' middle of a multi-byte character, and the next read is started so the rest can
            ' arrive.
            Try
                m_sStream.BeginRead(
                    m_abytReceiveBuffer, 0, m_abytReceiveBuffer.Length, AddressOf OnReceive, Nothing)
            Catch ex2 As Exception
                RaiseEvent OnException(Me, New OnExceptionEventArgs(ex2))
            End Try
        Catch ex As Exception
            ' Any other error raises OnException and starts no new read, so receiving ends.
            RaiseEvent OnException(Me, New OnExceptionEventArgs(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Rescans all retained bytes with fresh local state each time, so nothing about a partial
    ''' document has to survive between chunks. Example: for &lt;a&gt;&lt;b/&gt;&lt;/a&gt;,
    ''' '&lt;a&gt;' makes the count 1, '&lt;b/&gt;' ends as self-closing with the count still 1, and
    ''' '&lt;/a&gt;' brings it to 0, so all eleven characters are submitted.
    ''' </summary>
    Private Sub TestBuffer()
        Dim strChar As Char
        Dim strPrevChar As Char
        Dim stbDoc As New Text.StringBuilder
        Dim intOpenTags As Integer
        Dim eState As ReadState = ReadState.WaitingForOpen

        ' Start from the first retained byte; the bytes of documents already raised were removed
        ' by Discard.
        m_bbBuffer.ResetRead()
        Do
            strChar = m_bbBuffer.ReadChar

            If eState = ReadState.WaitingForOpen AndAlso strChar = "<"c Then
                eState = ReadState.Receiving
            End If

            If eState <> ReadState.WaitingForOpen Then
                stbDoc.Append(strChar)
            End If

            ' strPrevChar skips spaces (see the end of the loop), so '< /' and '/ >' also match; a
            ' self-closing tag leaves the count unchanged.
            If strPrevChar = "<"c AndAlso strChar = "/"c Then
                Console.WriteLine("Got start of closing tag")
                eState = ReadState.ClosingTag
            ElseIf strPrevChar = "/"c AndAlso strChar = ">"c AndAlso eState = ReadState.OpeningTag Then
                Console.WriteLine("Got self-closing tag end")
                eState = ReadState.Receiving
                ' A self-closing tag at the outermost level is a whole document on its own, such
                ' as <ack/>.
                If intOpenTags = 0 Then
                    SubmitRead(stbDoc.ToString)
                    stbDoc.Clear()
                    ' Discard shifts the unread bytes to the front and sets the read position to
                    ' 0, so the scan goes on straight after the submitted document.
                    m_bbBuffer.Discard()
                End If
            ElseIf strPrevChar = "?"c AndAlso strChar = ">"c Then
                Console.WriteLine("Got XML declaration")
                stbDoc.Clear()
                m_bbBuffer.Discard()
                eState = ReadState.WaitingForOpen
                intOpenTags = 0
            ElseIf strChar = "<"c Then
                Console.WriteLine("Got start of tag")
                eState = ReadState.OpeningTag
            ElseIf strChar = ">"c Then
                Console.WriteLine("Got end of tag")
                Select Case eState
                    Case ReadState.OpeningTag
                        intOpenTags += 1
                    Case ReadState.ClosingTag
                        intOpenTags -= 1
                        If intOpenTags = 0 Then
                            SubmitRead(stbDoc.ToString)
                            stbDoc.Clear()
                            m_bbBuffer.Discard()
                        End If
                End Select
            End If

            If strChar <> " "c Then
                strPrevChar = strChar
            End If
        Loop
    End Sub

    Private Sub SubmitRead(strData As String)
        ' Text beginning with '<?' is never raised.
        If Not strData.StartsWith("<?") Then
            RaiseEvent XmlRead(Me, New XmlReadEventArgs(strData))
        End If
    End Sub

    ''' <summary>
    ''' Byte store with a write position (the end of received data) and a read position (the scan
    ''' position); reads decode UTF-8 one character at a time.
    ''' </summary>
    Private Class ByteBuffer

        Private Const BUFFER_INIT_SIZE As Integer = 1024
        Private Const BUFFER_GROW_SIZE As Integer = 1024

        Private m_abytBuffer(BUFFER_INIT_SIZE - 1) As Byte
        Private m_intWritePointer As Integer
        Private m_intReadPointer As Integer
        Private m_strPending As String = ""

        Public Sub AppendBuffer(abytData As Byte(), intNumBytes As Integer)
            Dim intRequiredSize As Integer = m_abytBuffer.Length
            ' Grows in 1024-byte steps until the data fits: with a 1024-byte array, 900 bytes
            ' written and 300 arriving, 1200 bytes are needed, so the array becomes 2048.
            While m_intWritePointer + intNumBytes > intRequiredSize
                intRequiredSize += BUFFER_GROW_SIZE
            End While

            If intRequiredSize > m_abytBuffer.Length Then
                ReDim Preserve m_abytBuffer(intRequiredSize - 1)
            End If

            Array.Copy(abytData, 0, m_abytBuffer, m_intWritePointer, intNumBytes)
            m_intWritePointer += intNumBytes
        End Sub

        Public Sub ResetRead()
            m_intReadPointer = 0
            m_strPending = ""
        End Sub

        Public Sub Discard()
            ' When everything has been read, both positions simply reset; otherwise the unread
            ' tail is shifted to index 0.
            If m_intReadPointer >= m_intWritePointer Then
                m_intReadPointer = 0
                m_intWritePointer = 0
            Else
                Array.Copy(m_abytBuffer, m_intReadPointer,
                    m_abytBuffer, 0, m_intWritePointer - m_intReadPointer)
                m_intWritePointer -= m_intReadPointer
                m_intReadPointer = 0
            End If
        End Sub

        ''' <summary>
        ''' A pending second UTF-16 unit still counts as unread.
        ''' </summary>
        Public ReadOnly Property IsAtEnd As Boolean
            Get
                Return m_intReadPointer >= m_intWritePointer AndAlso m_strPending.Length = 0
            End Get
        End Property

        Public Function ReadByte() As Byte
            If m_intReadPointer >= m_intWritePointer Then
                Throw New IO.EndOfStreamException
            End If
            Dim bytRet As Byte = m_abytBuffer(m_intReadPointer)
            m_intReadPointer += 1
            Return bytRet
        End Function

        ''' <summary>
        ''' The lead byte gives the byte count: 11110xxx is 4, 1110xxxx is 3, 110xxxxx is 2,
        ''' anything else 1. If a character is cut at the buffer end, ReadByte throws and the whole
        ''' pass is retried after the next read. For a 4-byte sequence the second UTF-16 unit is
        ''' returned by the next call.
        ''' </summary>
        Public Function ReadChar() As Char
            If m_strPending.Length > 0 Then
                Dim chPending As Char = m_strPending(0)
                m_strPending = ""
                Return chPending
            End If

            ' Four bytes is the longest sequence the lead byte can announce.
            Dim abytEncapsulatedData(3) As Byte
            Dim bytFirstByte As Byte = ReadByte()
            abytEncapsulatedData(0) = bytFirstByte
            Dim intByteCount As Integer
            If (bytFirstByte And 248) = 240 Then
                intByteCount = 4
            ElseIf (bytFirstByte And 240) = 224 Then
                intByteCount = 3
            ElseIf (bytFirstByte And 224) = 192 Then
                intByteCount = 2
            Else
                intByteCount = 1
            End If
            For intIndex As Integer = 1 To intByteCount - 1
                abytEncapsulatedData(intIndex) = ReadByte()
            Next
            Dim strDecoded As String = Text.Encoding.UTF8.GetString(abytEncapsulatedData, 0, intByteCount)
            If strDecoded.Length > 1 Then m_strPending = strDecoded.Substring(1)
            Return strDecoded(0)
        End Function

    End Class

    ''' <summary>
    ''' Carries one document's text, from its first '&lt;' to the '&gt;' that brought the open-tag
    ''' count to zero.
    ''' </summary>
    Public Class XmlReadEventArgs
        Inherits EventArgs

        Public Sub New(strXmlDocument As String)
            Me.XmlDocument = strXmlDocument
        End Sub

        Public ReadOnly Property XmlDocument As String
    End Class

    ''' <summary>
    ''' Carries the exception caught in the constructor or in OnReceive.
    ''' </summary>
    Public Class OnExceptionEventArgs
        Inherits EventArgs

        Public Sub New(eException As Exception)
            Me.Exception = eException
        End Sub

        Public ReadOnly Property Exception As Exception
    End Class

End Class
