Imports System.IO

Public Class clsXmlStreamReceiver

    ''' <summary>
    ''' Event that is fired when a new xml message is received.
    ''' </summary>
    Public Event XmlRead(sender As Object, e As XmlReadEventArgs)

    Public Event OnException(sender As Object, e As OnExceptionEventArgs)

    ''' <summary>
    ''' Stream to read xml data from.
    ''' </summary>
    Private m_sStream As Stream

    ''' <summary>
    ''' Buffer to receive raw bytes from underlying stream.
    ''' </summary>
    Private m_abytReceiveBuffer(1023) As Byte

    ''' <summary>
    ''' Byte buffer storing incoming data from the underlying stream.
    ''' </summary>
    Private m_bbBuffer As New ByteBuffer()

    ''' <summary>
    ''' Create an XmlMessageReceiver to read from the given stream.
    ''' </summary>
    Public Sub New(ByVal sStream As Stream)
        m_sStream = sStream

        Try
            'Start receiving data asynchronously
            m_sStream.BeginRead(m_abytReceiveBuffer, 0, m_abytReceiveBuffer.Length, AddressOf OnReceive, Nothing)
        Catch eException As Exception
            RaiseEvent OnException(Me, New OnExceptionEventArgs(eException))
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Called when part of the XML message has been received.
    ''' </summary>
    Private Sub OnReceive(ByVal ar As IAsyncResult)
        Try
            Dim intBytesRead As Integer = m_sStream.EndRead(ar)

            If intBytesRead > 0 Then
                m_bbBuffer.AppendBuffer(m_abytReceiveBuffer, intBytesRead)

                TestBuffer()

                m_sStream.BeginRead(m_abytReceiveBuffer, 0, m_abytReceiveBuffer.Length, AddressOf OnReceive, Nothing)
            End If
        Catch EndOfStream As EndOfStreamException
            Try
                m_sStream.BeginRead(m_abytReceiveBuffer, 0, m_abytReceiveBuffer.Length, AddressOf OnReceive, Nothing)
            Catch e As Exception
                RaiseEvent OnException(Me, New OnExceptionEventArgs(e))
            End Try
        Catch eException As Exception
            RaiseEvent OnException(Me, New OnExceptionEventArgs(eException))
        End Try
    End Sub

    ''' <summary>
    ''' Tests the buffer to find out if there is a complete XML message in there.
    ''' </summary>
    Private Sub TestBuffer()
        Dim strCurrent As Char
        Dim strPrevious As Char
        Dim intOpenCount As Integer

        Dim sb As New System.Text.StringBuilder()

        Dim eState As ReadState = ReadState.WaitingForOpen

        m_bbBuffer.ResetRead()

        While Not m_bbBuffer.IsAtEnd
            strCurrent = m_bbBuffer.ReadChar()

            If eState = ReadState.WaitingForOpen AndAlso strCurrent = "<" Then eState = ReadState.Receiving
            If eState <> ReadState.WaitingForOpen Then sb.Append(strCurrent)

            If strPrevious = "<" AndAlso strCurrent = "/" Then
                'Got start of closing tag
                Console.WriteLine("Got start of closing tag")
                eState = ReadState.ClosingTag
            ElseIf strPrevious = "/" AndAlso strCurrent = ">" AndAlso eState = ReadState.OpeningTag Then
                'Got self-closing tag end
                Console.WriteLine("Got self-closing tag end")
                eState = ReadState.Receiving

                'Do not modify the opencount, because the closing tag was itself

                If intOpenCount = 0 Then
                    SubmitRead(sb.ToString())

                    sb.Clear()
                    m_bbBuffer.Discard()
                End If
            ElseIf strPrevious = "?" AndAlso strCurrent = ">" Then
                'Got XML declaration, discard and reset
                Console.WriteLine("Got XML declaration")
                sb.Clear()
                m_bbBuffer.Discard()
                eState = ReadState.WaitingForOpen
                intOpenCount = 0
            ElseIf strCurrent = "<" Then
                'Got start of tag
                Console.WriteLine("Got start of tag")
                eState = ReadState.OpeningTag
            ElseIf strCurrent = ">" Then
                'Got end of tag
                Console.WriteLine("Got end of tag")

                Select Case eState
                    Case ReadState.OpeningTag
                        intOpenCount += 1
                    Case ReadState.ClosingTag
                        intOpenCount -= 1

                        If intOpenCount = 0 Then
                            SubmitRead(sb.ToString())

                            sb.Clear()
                            m_bbBuffer.Discard()
                        End If
                End Select
            End If

            If strCurrent <> " " Then strPrevious = strCurrent
        End While
    End Sub

    Private Sub SubmitRead(ByVal strData As String)
        'Check that it is not the XML declaration (since that is included in some XML documents)
        If Not strData.StartsWith("<?") Then RaiseEvent XmlRead(Me, New XmlReadEventArgs(strData))
    End Sub

#Region "ByteBuffer subclass"
    ''' <summary>
    ''' Class to store bytes and read them as UTF-8 characters.
    ''' </summary>
    Private Class ByteBuffer
        Const BUFFER_INIT_SIZE As Integer = 1024
        Const BUFFER_GROW_SIZE As Integer = 1024
        Private m_abytBuffer(BUFFER_INIT_SIZE - 1) As Byte '初始化数组，size 1024
        Private m_intWritePointer As Integer
        Private m_intReadPointer As Integer
        Private m_strPending As String = ""

        ''' <summary>
        ''' Returns whether the read pointer has reached the end of the buffer.
        ''' </summary>
        ReadOnly Property IsAtEnd() As Boolean
            Get
                Return m_intReadPointer >= m_intWritePointer AndAlso m_strPending.Length = 0
            End Get
        End Property

        ''' <summary>
        ''' Appends the given number of bytes in the given array to the end of the buffer.
        ''' </summary>
        Public Sub AppendBuffer(ByVal abytData() As Byte, ByVal intNumBytes As Integer)
            Dim intNewSize As Integer = m_abytBuffer.Length

            While m_intWritePointer + intNumBytes > m_abytBuffer.Length
                intNewSize += BUFFER_GROW_SIZE
                If intNewSize > m_abytBuffer.Length Then ReDim Preserve m_abytBuffer(intNewSize - 1)   ' 重新设定数组大小
            End While

            If intNewSize > m_abytBuffer.Length Then ReDim Preserve m_abytBuffer(intNewSize - 1)

            Array.Copy(abytData, 0, m_abytBuffer, m_intWritePointer, intNumBytes)

            m_intWritePointer += intNumBytes
        End Sub

        ''' <summary>
        ''' Resets the read pointer so that it starts reading at the start of the buffer.
        ''' </summary>
        Public Sub ResetRead()
            m_intReadPointer = 0
            m_strPending = ""
        End Sub

        ''' <summary>
        ''' Discards the contents of the buffer that has been read so far.
        ''' </summary>
        Public Sub Discard()
            If m_intReadPointer >= m_intWritePointer Then
                'Completely read, we can just set the pointers to the start of the buffer
                'Array does not need resizing, since it will be reused
                m_intReadPointer = 0
                m_intWritePointer = 0
            Else
                'Not completely read, need to move the remainder of the buffer to the start
                Array.Copy(m_abytBuffer, m_intReadPointer, m_abytBuffer, 0, m_intWritePointer - m_intReadPointer)
                m_intWritePointer -= m_intReadPointer
                m_intReadPointer = 0
            End If
        End Sub

        ''' <summary>
        ''' Returns the next byte in the buffer.
        ''' </summary>
        Public Function ReadByte() As Byte
            Dim bytData As Byte

            If m_intReadPointer < m_intWritePointer Then
                bytData = m_abytBuffer(m_intReadPointer)

                m_intReadPointer += 1
            Else
                Throw New EndOfStreamException()
            End If

            Return bytData
        End Function

        ''' <summary>
        ''' Returns the next full utf-8 character in the buffer.
        ''' </summary>
        Public Function ReadChar() As Char
            If m_strPending.Length > 0 Then
                Dim chPending As Char = m_strPending(0)
                m_strPending = ""
                Return chPending
            End If

            Dim abytData(3) As Byte

            Dim bytFirst As Byte = ReadByte()
            abytData(0) = bytFirst

            Dim intNumBytes As Integer

            If (bytFirst And &HF8) = &HF0 Then '11110000 (four bytes)
                intNumBytes = 4
            ElseIf (bytFirst And &HF0) = &HE0 Then '11100000 (three bytes)
                intNumBytes = 3
            ElseIf (bytFirst And &HE0) = &HC0 Then '11000000 (two bytes)
                intNumBytes = 2
            Else
                intNumBytes = 1
            End If

            For i As Integer = 1 To intNumBytes - 1
                abytData(i) = ReadByte()
            Next

            Dim strDecoded As String = System.Text.Encoding.UTF8.GetString(abytData, 0, intNumBytes)
            If strDecoded.Length > 1 Then m_strPending = strDecoded.Substring(1)
            Return strDecoded(0)
        End Function
    End Class
#End Region

#Region "XmlReadEventArgs definition"
    Public Class XmlReadEventArgs
        Inherits EventArgs

        Private _XmlDocument As String
        Public ReadOnly Property XmlDocument As String
            Get
                Return _XmlDocument
            End Get
        End Property

        Public Sub New(ByVal strXmlDocument As String)
            _XmlDocument = strXmlDocument
        End Sub
    End Class
#End Region

#Region "OnExceptionEventArgs definition"
    Public Class OnExceptionEventArgs
        Inherits EventArgs

        Private _Exception As Exception
        Public ReadOnly Property Exception As Exception
            Get
                Return _Exception
            End Get
        End Property

        Public Sub New(ByVal eException As Exception)
            _Exception = eException
        End Sub
    End Class
#End Region

    Private Enum ReadState
        WaitingForOpen
        Receiving
        OpeningTag
        ClosingTag
    End Enum
End Class
