' Stand-in for SQL Server: the TDS 7.4 packets and tokens it reads and writes.
Imports System.IO
Imports System.Net.Sockets

Public Module TdsPacketType
    Public Const SqlBatch As Byte = &H1
    Public Const Rpc As Byte = &H3
    Public Const Reply As Byte = &H4
    Public Const Attention As Byte = &H6
    Public Const TransactionManager As Byte = &HE
    Public Const Login7 As Byte = &H10
    Public Const PreLogin As Byte = &H12
End Module

''' <summary>Reads whole TDS messages (one or more packets up to the end-of-message flag).</summary>
Public Class TdsMessageReader
    Private ReadOnly m_stream As Stream

    Public Sub New(s As Stream)
        m_stream = s
    End Sub

    Private Function ReadExactly(intCount As Integer) As Byte()
        Dim arr(intCount - 1) As Byte
        Dim intRead = 0
        While intRead < intCount
            Dim n = m_stream.Read(arr, intRead, intCount - intRead)
            If n = 0 Then Return Nothing
            intRead += n
        End While
        Return arr
    End Function

    ''' <summary>The next message's type and payload, or Nothing when the client has gone.</summary>
    Public Function ReadMessage(ByRef bytType As Byte) As Byte()
        Dim ms As New MemoryStream()
        Do
            Dim hdr = ReadExactly(8)
            If hdr Is Nothing Then Return Nothing
            bytType = hdr(0)
            Dim intLength = (CInt(hdr(2)) << 8) Or hdr(3)
            Dim body = ReadExactly(intLength - 8)
            If body Is Nothing Then Return Nothing
            ms.Write(body, 0, body.Length)
            ' Only the end-of-message bit is read here; the reset-connection bit (&H08) is
            ' ignored, whereas SQL Server resets the session's state when a request carries it.
            If (hdr(1) And 1) = 1 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function
End Class

''' <summary>Builds a reply of tokens and sends it as TDS packets.</summary>
Public Class TdsWriter
    Public ReadOnly Buffer As New MemoryStream()
    Public Property PacketSize As Integer = 4096

    Public Sub B(v As Byte)
        Buffer.WriteByte(v)
    End Sub
    Public Sub Bytes(arr As Byte())
        Buffer.Write(arr, 0, arr.Length)
    End Sub
    Public Sub U16(v As Integer)
        B(CByte(v And &HFF)) : B(CByte((v >> 8) And &HFF))
    End Sub
    Public Sub U32(v As Long)
        Bytes(BitConverter.GetBytes(CUInt(v And &HFFFFFFFFL)))
    End Sub
    Public Sub U64(v As ULong)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    ''' <summary>B_VARCHAR: length in characters (one byte), then UCS-2.</summary>
    Public Sub BVarChar(s As String)
        s = If(s, "")
        B(CByte(s.Length)) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    ''' <summary>US_VARCHAR: length in characters (two bytes), then UCS-2.</summary>
    Public Sub USVarChar(s As String)
        s = If(s, "")
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    ''' <summary>A token whose body is written by act, prefixed with its two-byte length.</summary>
    Public Sub LengthToken(bytToken As Byte, act As Action(Of TdsWriter))
        Dim inner As New TdsWriter()
        act(inner)
        B(bytToken) : U16(CInt(inner.Buffer.Length)) : Bytes(inner.Buffer.ToArray())
    End Sub

    Public Sub EnvChange(bytType As Byte, strNew As String, strOld As String)
        LengthToken(&HE3, Sub(w)
                              w.B(bytType) : w.BVarChar(strNew) : w.BVarChar(strOld)
                          End Sub)
    End Sub

    Public Sub EnvChangeBytes(bytType As Byte, bytNew As Byte(), bytOld As Byte())
        LengthToken(&HE3, Sub(w)
                              w.B(bytType)
                              w.B(CByte(bytNew.Length)) : w.Bytes(bytNew)
                              w.B(CByte(bytOld.Length)) : w.Bytes(bytOld)
                          End Sub)
    End Sub

    Public Const DONE_MORE As Integer = &H1
    Public Const DONE_ERROR As Integer = &H2
    Public Const DONE_COUNT As Integer = &H10
    Public Const DONE_ATTN As Integer = &H20

    ''' <summary>
    ''' The current-command word defaults to the SELECT token for every DONE, where SQL Server sends
    ''' the token of the command that actually ran.
    ''' </summary>
    Public Sub Done(intStatus As Integer, lngRows As Long, Optional bytToken As Byte = &HFD, Optional intCurCmd As Integer = &HC1)
        B(bytToken) : U16(intStatus) : U16(intCurCmd) : U64(CULng(Math.Max(0, lngRows)))
    End Sub

    Public Sub ErrorToken(intNumber As Integer, bytClass As Byte, strMessage As String, Optional strServer As String = "SqlServerStandIn")
        LengthToken(&HAA, Sub(w)
                              w.U32(intNumber) : w.B(1) : w.B(bytClass)
                              w.USVarChar(strMessage) : w.BVarChar(strServer) : w.BVarChar("") : w.U32(1)
                          End Sub)
    End Sub

    ''' <summary>Sends the buffer as reply packets and empties it.</summary>
    Public Sub Flush(s As Stream, Optional bytType As Byte = TdsPacketType.Reply)
        Dim data = Buffer.ToArray()
        Buffer.SetLength(0)
        Dim intPos = 0
        Dim bytPacket As Byte = 1
        Do
            Dim intChunk = Math.Min(PacketSize - 8, data.Length - intPos)
            Dim blnLast = intPos + intChunk >= data.Length
            ' The SPID bytes of the header are always 0 in this stub; SQL Server puts the
            ' session's process id there.
            Dim hdr As Byte() = {bytType, CByte(If(blnLast, 1, 0)), CByte(((intChunk + 8) >> 8) And &HFF), CByte((intChunk + 8) And &HFF), 0, 0, bytPacket, 0}
            s.Write(hdr, 0, 8)
            s.Write(data, intPos, intChunk)
            intPos += intChunk
            bytPacket = CByte((bytPacket + 1) Mod 256)
            If blnLast Then Exit Do
        Loop
        s.Flush()
    End Sub
End Class
