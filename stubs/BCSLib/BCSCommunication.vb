' Stand-in for BCSLib.BCSCommunicationClass (Bizerba BCS communication): records of header and data
' exchanged with the scale over TCP. A message is a 4-byte big-endian length, then UTF-8 text
' "header" TAB "data". Error numbers as the callers read them: Send 1 = buffered, SendCheck 1 = sent,
' Receive 2 = a record was read, 3 = none (at once when the
' reply to that handle was read already), 8000000 = connection dropped. The scale answers each record it
' takes with one record.
Imports System.Net.Sockets

Namespace BCSLib

    Public Class BCSCommunicationClass
        Public Const ERR_BUFFERED As Integer = 1
        Public Const ERR_RECEIVED As Integer = 2
        Public Const ERR_NO_DATA As Integer = 3
        Public Const ERR_DROPPED As Integer = 8000000

        Private m_tcpClient As TcpClient
        Private ReadOnly m_dicReceived As New Dictionary(Of String, String())
        Private ReadOnly m_lstDone As New HashSet(Of String)
        Private ReadOnly m_objLock As New Object()
        Private m_intHandle As Integer
        Private m_strAwaiting As String

        ''' <summary>Raised with the handle of a record the scale sent by itself.</summary>
        Public Event DataArrival(strHandle As String)

        ''' <summary>Connects as strUser to the scale strDevice, named by its address "host:port".</summary>
        Public Sub Open(strUser As String, strDevice As String, ByRef lErrno As Integer)
            Try
                Dim arr = strDevice.Split(":"c)
                m_tcpClient = New TcpClient(arr(0), CInt(arr(1)))
                Dim t As New Threading.Thread(AddressOf ReadLoop) With {.IsBackground = True}
                t.Start(m_tcpClient)
                lErrno = 0
            Catch ex As SocketException
                lErrno = ERR_DROPPED
            End Try
        End Sub

        Public Sub Close()
            If m_tcpClient IsNot Nothing Then m_tcpClient.Close()
            m_tcpClient = Nothing
        End Sub

        ''' <summary>Sends a record; the scale's reply to it is received under the handle given back.</summary>
        Public Sub Send(strHeader As String, strData As String, ByRef strHandle As String, lTimeout As Integer, ByRef lErrno As Integer)
            Try
                Dim bytText = Text.Encoding.UTF8.GetBytes(strHeader & vbTab & strData)
                Dim bytLen = BitConverter.GetBytes(Net.IPAddress.HostToNetworkOrder(bytText.Length))
                SyncLock m_objLock
                    m_intHandle += 1
                    strHandle = m_intHandle.ToString()
                    m_strAwaiting = strHandle
                End SyncLock
                Dim s = m_tcpClient.GetStream()
                s.Write(bytLen, 0, 4)
                s.Write(bytText, 0, bytText.Length)
                lErrno = ERR_BUFFERED
            Catch ex As Exception
                lErrno = ERR_DROPPED
            End Try
        End Sub

        Public Sub SendCheck(strHandle As String, lTimeout As Integer, ByRef lErrno As Integer)
            lErrno = If(m_tcpClient IsNot Nothing AndAlso m_tcpClient.Connected, ERR_BUFFERED, ERR_DROPPED)
        End Sub

        Public Sub Reset(strHandle As String)
        End Sub

        ''' <summary>The record under strHandle, once; after that "none" at once.</summary>
        Public Sub Receive(ByRef strHeader As String, ByRef strData As String, strHandle As String, lTimeout As Integer, ByRef lErrno As Integer)
            Dim datEnd = DateTime.Now.AddMilliseconds(lTimeout)
            Do
                SyncLock m_objLock
                    If m_dicReceived.ContainsKey(strHandle) Then
                        Dim arr = m_dicReceived(strHandle)
                        m_dicReceived.Remove(strHandle)
                        m_lstDone.Add(strHandle)
                        strHeader = arr(0) : strData = arr(1)
                        lErrno = ERR_RECEIVED
                        Return
                    End If
                    If m_lstDone.Contains(strHandle) Then Exit Do
                End SyncLock
                If m_tcpClient Is Nothing Then
                    lErrno = ERR_DROPPED
                    Return
                End If
                If DateTime.Now >= datEnd Then Exit Do
                Threading.Thread.Sleep(10)
            Loop
            lErrno = ERR_NO_DATA
        End Sub

        ''' <summary>The first record after a send is its reply; any other is one the scale sent by itself.</summary>
        Private Sub ReadLoop(objClient As Object)
            Try
                Dim s = CType(objClient, TcpClient).GetStream()
                Do
                    Dim bytLen = ReadExactly(s, 4)
                    Dim strText = Text.Encoding.UTF8.GetString(ReadExactly(s, Net.IPAddress.NetworkToHostOrder(BitConverter.ToInt32(bytLen, 0))))
                    Dim intTab = strText.IndexOf(vbTab)
                    Dim strHandle As String = Nothing
                    Dim blnReply As Boolean
                    SyncLock m_objLock
                        blnReply = m_strAwaiting IsNot Nothing
                        If blnReply Then strHandle = m_strAwaiting Else m_intHandle += 1 : strHandle = m_intHandle.ToString()
                        m_strAwaiting = Nothing
                        m_dicReceived(strHandle) = {strText.Substring(0, Math.Max(0, intTab)), If(intTab < 0, strText, strText.Substring(intTab + 1))}
                    End SyncLock
                    If Not blnReply Then RaiseEvent DataArrival(strHandle)
                Loop
            Catch ex As Exception
                m_tcpClient = Nothing
            End Try
        End Sub

        Private Shared Function ReadExactly(s As IO.Stream, intCount As Integer) As Byte()
            Dim arr(intCount - 1) As Byte
            Dim intRead = 0
            While intRead < intCount
                Dim n = s.Read(arr, intRead, intCount - intRead)
                If n = 0 Then Throw New IO.EndOfStreamException()
                intRead += n
            End While
            Return arr
        End Function
    End Class

End Namespace

Namespace BCTFUNCTIONSLib

    Public Interface Tools
        Sub ConvertWeightToBxNet(strWeight As String, strDecimalSeparator As String, strUnit As String, ByRef strResult As String)
    End Interface

    ''' <summary>Stand-in for BCTFUNCTIONSLib.ToolsClass (Bizerba conversion functions).</summary>
    Public Class ToolsClass
        Implements Tools

        ''' <summary>A weight in the given unit to the scale's form: whole grams, e.g. "1.250" kg gives "1250".</summary>
        Public Sub ConvertWeightToBxNet(strWeight As String, strDecimalSeparator As String, strUnit As String, ByRef strResult As String) Implements Tools.ConvertWeightToBxNet
            Dim decWeight = Decimal.Parse(strWeight.Replace(strDecimalSeparator, "."), Globalization.CultureInfo.InvariantCulture)
            Dim decGrams = If(strUnit.ToLower() = "kg", decWeight * 1000D, decWeight)
            strResult = Math.Round(decGrams).ToString("0")
        End Sub
    End Class

End Namespace
