' Stand-in for the Espera labelling machine. Frames are UTF-16LE text between STX and ETX, fields
' separated by "\" and written as "<no>[<index>]<sub>|<value>".
' - On its port it takes the PC's frames; a registration (111[0]0, with the PC's address in 100[0]0
'   and port in 100[0]1) is acknowledged on the same connection, and the machine then connects to
'   the PC's listener, where it takes further frames (826 mode, 824 start product, z stop, ...).
' - When told on its command line (--packs w1,w2,...;w3,...), it reports one pack a weight (kg) on
'   that connection after a start frame, with the product number of the start frame: the first
'   group of weights after the first start frame, the next group after the next, and so on.
' - It reads and removes the CSV files that the PC drops into its import folder.
' Everything taken is appended to the output file: "RX <frame>", "FILE <name>" and the file's lines.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class Espera
    Private Shared m_strOut As String
    Private Shared m_arrPacks As String()
    Private Shared m_intStarts As Integer

    Public Shared Sub Run(intPort As Integer, strImportFolder As String, strOut As String, strPacks As String)
        m_strOut = strOut
        m_arrPacks = strPacks.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
        Directory.CreateDirectory(strImportFolder)
        Dim thImport As New Thread(Sub() WatchImport(strImportFolder)) With {.IsBackground = True}
        thImport.Start()
        ServeEachClient(intPort, "espera listening on 127.0.0.1:" & intPort & ", import folder " & strImportFolder & ", writing to " & strOut, Sub(client) Serve(client, False))
    End Sub

    Private Shared Sub Send(ns As NetworkStream, strFrame As String)
        Dim bytData = Encoding.Unicode.GetBytes(ChrW(2) & strFrame & ChrW(3))
        ns.Write(bytData, 0, bytData.Length)
    End Sub

    ''' <summary>Value of field strKey ("100[0]0") in a frame, or "".</summary>
    Private Shared Function FieldValue(strFrame As String, strKey As String) As String
        For Each strField In strFrame.Split("\"c)
            If strField.StartsWith(strKey & "|") Then Return strField.Substring(strKey.Length + 1)
        Next
        Return ""
    End Function

    ''' <summary>Reads frames from one connection until it closes; blnToPC marks the machine's own connection to the PC.</summary>
    Private Shared Sub Serve(client As TcpClient, blnToPC As Boolean)
        Try
            Using client
                Dim ns = client.GetStream()
                Dim sb As New StringBuilder()
                Dim bytBuffer(4095) As Byte
                Do
                    Dim intRead = ns.Read(bytBuffer, 0, bytBuffer.Length)
                    If intRead <= 0 Then Exit Do
                    sb.Append(Encoding.Unicode.GetString(bytBuffer, 0, intRead))
                    For Each strFrame In TakeFrames(sb)
                        Record(m_strOut, "RX " & strFrame)
                        If strFrame.StartsWith("111[0]0|") Then
                            Send(ns, "111[0]0|1\")
                            Dim strAddress = FieldValue(strFrame, "100[0]0"), intPCPort = CInt(Val(FieldValue(strFrame, "100[0]1")))
                            Dim th As New Thread(Sub() ConnectToPC(strAddress, intPCPort)) With {.IsBackground = True}
                            th.Start()
                        ElseIf blnToPC AndAlso strFrame.StartsWith("824[0]1|") AndAlso m_intStarts < m_arrPacks.Length Then
                            m_intStarts += 1
                            SendPacks(ns, FieldValue(strFrame, "1[1]0"), FieldValue(strFrame, "1[1]1"), m_arrPacks(m_intStarts - 1).Split(","c))
                        End If
                    Next
                Loop
            End Using
        Catch ex As Exception
            Record(m_strOut, "ERROR " & ex.Message)
        End Try
    End Sub

    ''' <summary>Removes and returns the complete frames in sb: STX…ETX, or text sent without STX/ETX.</summary>
    Private Shared Function TakeFrames(sb As StringBuilder) As List(Of String)
        Dim lst As New List(Of String)
        Dim str = sb.ToString()
        If str.IndexOf(ChrW(2)) < 0 AndAlso str.IndexOf(ChrW(3)) < 0 Then
            If str <> "" Then lst.Add(str)
            sb.Clear()
            Return lst
        End If
        Do
            Dim intStart = str.IndexOf(ChrW(2)), intEnd = str.IndexOf(ChrW(3), Math.Max(0, intStart))
            If intStart < 0 OrElse intEnd < 0 Then Exit Do
            lst.Add(str.Substring(intStart + 1, intEnd - intStart - 1))
            str = str.Substring(intEnd + 1)
        Loop
        sb.Clear().Append(str)
        Return lst
    End Function

    ''' <summary>Connects to the PC's listener, trying for half a minute while the PC starts it.</summary>
    Private Shared Sub ConnectToPC(strAddress As String, intPort As Integer)
        For intTry = 1 To 60
            Dim client As New TcpClient()
            Try
                client.Connect(strAddress, intPort)
            Catch ex As SocketException
                client.Close()
                If intTry = 60 Then Record(m_strOut, "ERROR connecting to " & strAddress & ":" & intPort & ": " & ex.Message)
                Thread.Sleep(500)
                Continue For
            End Try
            Record(m_strOut, "CONNECTED " & strAddress & ":" & intPort)
            Serve(client, True)
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' One pack frame a weight, at a line's pace of one pack every 2 s: pack number, product and config
    ''' number, weight, then the fields the machine reports with no value here.
    ''' </summary>
    Private Shared Sub SendPacks(ns As NetworkStream, strPID As String, strCID As String, arrPacks As String())
        Thread.Sleep(1000)
        For i = 0 To arrPacks.Length - 1
            Dim dblWeight = Double.Parse(arrPacks(i), Globalization.CultureInfo.InvariantCulture)
            Dim lstFields As New List(Of String) From {"800[0]1|" & (i + 1), "1[1]0|" & strPID, "1[1]1|" & strCID,
                "1[5]0|" & dblWeight.ToString("0.000", Globalization.CultureInfo.InvariantCulture)}
            For intField = 1 To 16
                lstFields.Add("1[6]" & intField & "|")
            Next
            Dim strFrame = String.Join("\", lstFields) & "\"
            Send(ns, strFrame)
            Record(m_strOut, "TX " & strFrame)
            Thread.Sleep(2000)
        Next
    End Sub

    ''' <summary>Takes each file dropped into the import folder once it is complete, and removes it.</summary>
    Private Shared Sub WatchImport(strFolder As String)
        Do
            For Each strFile In Directory.GetFiles(strFolder)
                Try
                    Dim arrLines As String()
                    Using fs As New FileStream(strFile, FileMode.Open, FileAccess.Read, FileShare.None), sr As New StreamReader(fs, Encoding.Default)
                        arrLines = sr.ReadToEnd().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    End Using
                    File.Delete(strFile)
                    Record(m_strOut, {"FILE " & Path.GetFileName(strFile)}.Concat(arrLines).ToArray())
                Catch ex As IOException
                End Try
            Next
            Thread.Sleep(300)
        Loop
    End Sub
End Class
