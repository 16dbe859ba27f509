' Stand-in for the Bizerba scale (and checkweigher).
' - On its port it takes the PC's BCS records (a 4-byte big-endian length, then UTF-8 "header" TAB
'   "data", as the BCSLib stand-in sends them) and answers each with one record: its header and "OK".
' - When the conveyor is started (record A!AW01 with 1) and packs are given on its command line
'   (--packs w1,w2,... in kg), it connects to the PC's weight port (--pc-port), sends its 24-byte
'   handshake and one weight message a pack (sync D0, "Q", scale message "6", sequence item 0231,
'   weight item 0433 in kg x 10000, end item 0240), each after the PC's acknowledgement.
' Everything taken is appended to the output file: "RX <header> <data>" and "TX weight <seq> <kg>".
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class Bizerba
    Private Shared ReadOnly m_objLock As New Object
    Private Shared m_strOut As String
    Private Shared m_intPCPort As Integer
    Private Shared m_arrPacks As String()
    Private Shared m_blnSent As Boolean

    Public Shared Sub Run(intPort As Integer, intPCPort As Integer, strOut As String, strPacks As String)
        m_intPCPort = intPCPort
        m_strOut = strOut
        m_arrPacks = strPacks.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        ServeEachClient(intPort, "bizerba listening on 127.0.0.1:" & intPort & ", weights to PC port " & intPCPort & ", writing to " & strOut, Sub(client) Serve(client))
    End Sub


    Private Shared Function ReadExactly(s As Stream, intCount As Integer) As Byte()
        Dim arr(intCount - 1) As Byte
        Dim intRead = 0
        While intRead < intCount
            Dim n = s.Read(arr, intRead, intCount - intRead)
            If n = 0 Then Throw New EndOfStreamException()
            intRead += n
        End While
        Return arr
    End Function

    Private Shared Sub Serve(client As TcpClient)
        Try
            Dim s = client.GetStream()
            Do
                Dim strText = Encoding.UTF8.GetString(ReadExactly(s, IPAddress.NetworkToHostOrder(BitConverter.ToInt32(ReadExactly(s, 4), 0))))
                Dim arrRecord = strText.Split({vbTab}, 2, StringSplitOptions.None)
                Record(m_strOut, "RX " & arrRecord(0) & " " & If(arrRecord.Length > 1, arrRecord(1), ""))
                Dim bytReply = Encoding.UTF8.GetBytes(arrRecord(0) & vbTab & "OK")
                s.Write(BitConverter.GetBytes(IPAddress.HostToNetworkOrder(bytReply.Length)), 0, 4)
                s.Write(bytReply, 0, bytReply.Length)
                If arrRecord(0) = "A!AW01" AndAlso arrRecord.Length > 1 AndAlso arrRecord(1) = "1" Then
                    Dim th As New Thread(AddressOf SendPacks) With {.IsBackground = True}
                    th.Start()
                End If
            Loop
        Catch ex As IOException
        End Try
        client.Close()
    End Sub

    Private Shared Function BigEndian(intValue As Long, intBytes As Integer) As Byte()
        Dim arr(intBytes - 1) As Byte
        For i = intBytes - 1 To 0 Step -1
            arr(i) = CByte(intValue And &HFF)
            intValue >>= 8
        Next
        Return arr
    End Function

    ''' <summary>The packs of the command line, once, on one connection to the PC.</summary>
    Private Shared Sub SendPacks()
        SyncLock m_objLock
            If m_arrPacks.Length = 0 OrElse m_blnSent Then Return
            m_blnSent = True
        End SyncLock
        Using tc As New TcpClient("127.0.0.1", m_intPCPort)
            Dim s = tc.GetStream()
            Dim bytHandshake = Encoding.ASCII.GetBytes("BIZERBA STAND-IN".PadRight(24))
            s.Write(bytHandshake, 0, bytHandshake.Length)
            Record(m_strOut, "RX " & Encoding.ASCII.GetString(ReadExactly(s, 10)))
            Dim intSequence = 0
            For Each strPack In m_arrPacks
                intSequence += 1
                Dim decKg = Decimal.Parse(strPack, Globalization.CultureInfo.InvariantCulture)
                Dim lstItems As New List(Of Byte)
                lstItems.AddRange({&H31, &H2}) : lstItems.AddRange(BigEndian(intSequence, 2))
                lstItems.AddRange({&H33, &H4, 0, 4}) : lstItems.AddRange(BigEndian(CLng(decKg * 10000D), 4))
                lstItems.AddRange({&H40, &H2, 0, 0})
                Dim lstMessage As New List(Of Byte) From {&HD0, AscW("Q"c), 0, 0, AscW("6"c), 0}
                lstMessage.AddRange(BigEndian(lstItems.Count, 2))
                lstMessage.AddRange(lstItems)
                s.Write(lstMessage.ToArray(), 0, lstMessage.Count)
                Record(m_strOut, "TX weight " & intSequence & " " & strPack)
                Record(m_strOut, "RX " & Encoding.ASCII.GetString(ReadExactly(s, 10)))
            Next
        End Using
    End Sub
End Class
