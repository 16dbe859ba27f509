' Stand-in for the scales that take XML commands over TCP: WorldView and the DIGI console.
' - On its port it takes the PC's XML documents (UTF-8), one at a time, and answers each with a
'   response naming the command it took, with status OK (no error attribute).
' - When a document starts the conveyor (WorldView state "run", DIGI StartInfeed) and packs are
'   given on its command line (--packs w1,w2,... in kg), it connects to the PC's weight port
'   (--pc-port) and sends one weight document a pack: WorldView @Unique_Sequence_Number and
'   @Weightnet in kg, DIGI @UN and @PW in grams.
' Everything taken is appended to the output file: "RX <document>" and "TX <weight document>".
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml

Public Class XmlScale
    Private Shared m_strOut As String
    Private Shared m_blnDigi As Boolean
    Private Shared m_intPCPort As Integer
    Private Shared m_arrPacks As String()
    Private Shared m_tcWeights As TcpClient
    Private Shared m_intSequence As Integer

    Public Shared Sub Run(blnDigi As Boolean, intPort As Integer, intPCPort As Integer, strOut As String, strPacks As String)
        m_blnDigi = blnDigi
        m_intPCPort = intPCPort
        m_strOut = strOut
        m_arrPacks = strPacks.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        ServeEachClient(intPort, If(blnDigi, "digi", "worldview") & " listening on 127.0.0.1:" & intPort & ", weights to PC port " & intPCPort & ", writing to " & strOut, Sub(client) Serve(client))
    End Sub


    Private Shared Sub Serve(client As TcpClient)
        Dim stream = client.GetStream()
        Dim sbText As New StringBuilder
        Dim arrBuffer(65535) As Byte
        Try
            Do
                Dim intRead = stream.Read(arrBuffer, 0, arrBuffer.Length)
                If intRead = 0 Then Exit Do
                sbText.Append(Encoding.UTF8.GetString(arrBuffer, 0, intRead))
                Dim xmlDoc As New XmlDocument
                Try
                    xmlDoc.LoadXml(sbText.ToString())
                Catch ex As XmlException
                    Continue Do ' not the whole document yet
                End Try
                Record(m_strOut, "RX " & sbText.ToString())
                sbText.Clear()
                Dim strCommand = If(TypeOf xmlDoc.DocumentElement.FirstChild Is XmlElement, xmlDoc.DocumentElement.FirstChild.Name, xmlDoc.DocumentElement.Name)
                Dim arrReply = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><response command=""" & strCommand & """ status=""OK""/>")
                stream.Write(arrReply, 0, arrReply.Length)
                If xmlDoc.SelectSingleNode("//state[text()='run'] | /StartInfeed") IsNot Nothing Then SendPacks()
            Loop
        Catch ex As IOException
        End Try
        client.Close()
    End Sub

    ''' <summary>The packs of the command line, on one connection to the PC that stays open.</summary>
    Private Shared Sub SendPacks()
        If m_arrPacks.Length = 0 OrElse m_tcWeights IsNot Nothing Then Return
        m_tcWeights = New TcpClient("127.0.0.1", m_intPCPort)
        For Each strPack In m_arrPacks
            m_intSequence += 1
            Dim decKg = Decimal.Parse(strPack, Globalization.CultureInfo.InvariantCulture)
            Dim strWeight = If(m_blnDigi,
                "<weight UN=""" & m_intSequence & """ PW=""" & CInt(decKg * 1000) & """/>",
                "<weight Unique_Sequence_Number=""" & m_intSequence & """ Weightnet=""" & decKg.ToString(Globalization.CultureInfo.InvariantCulture) & """/>")
            Dim arrWeight = Encoding.UTF8.GetBytes(strWeight)
            m_tcWeights.GetStream().Write(arrWeight, 0, arrWeight.Length)
            Record(m_strOut, "TX " & strWeight)
            Thread.Sleep(300)
        Next
    End Sub
End Class
