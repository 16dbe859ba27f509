' Stand-in for the Atria web API, an HTTP server at the base URL given (--url, the program's
' AtriaAPIURL).
' - POST items/send takes the items (JSON) with 202 Accepted and a Location receipt; the receipt
'   reads 201 Created with a log entry naming the items taken.
' - Once items are taken, the packs given on the command line (--packs w1,w2,... in kg) are labelled
'   for the last item's PLU code.
' - POST labels/receive answers 202 with a receipt; the receipt reads 201 with a log entry and a
'   Location result, which holds the labels made since the last receive (weights in grams) as JSON.
' Everything taken is appended to the output file: "RX <path> <body>".
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Atria
    Private Shared m_strUrl As String
    Private Shared ReadOnly m_dicReceipts As New Dictionary(Of Integer, String)
    Private Shared ReadOnly m_dicResults As New Dictionary(Of Integer, String)
    Private Shared ReadOnly m_lstLabels As New List(Of String)
    Private Shared m_intNext As Integer

    Public Shared Sub Run(strUrl As String, strOut As String, strPacks As String)
        m_strUrl = strUrl
        Dim arrPacks = strPacks.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        Dim listener As New HttpListener
        listener.Prefixes.Add(strUrl)
        listener.Start()
        Console.WriteLine("atria listening on " & strUrl & ", writing to " & strOut)
        Do
            Dim ctx = listener.GetContext()
            Dim strPath = ctx.Request.Url.AbsolutePath.Substring(New Uri(strUrl).AbsolutePath.Length).Trim("/"c)
            Dim strBody = New StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd()
            File.AppendAllLines(strOut, {"RX " & ctx.Request.HttpMethod & " " & strPath & " " & strBody})
            Dim intStatus = 404, strReply = "", strLocation As String = Nothing
            Dim m = Regex.Match(strPath, "^(receipts|results)/(\d+)$")
            If ctx.Request.HttpMethod = "POST" AndAlso strPath = "items/send" Then
                Dim mcPlu = Regex.Matches(strBody, """PLUCode""\s*:\s*(\d+)")
                If mcPlu.Count > 0 Then
                    For Each strPack In arrPacks
                        Dim intGrams = CInt(Decimal.Parse(strPack, Globalization.CultureInfo.InvariantCulture) * 1000)
                        m_lstLabels.Add("{""PLUCode"":" & mcPlu(mcPlu.Count - 1).Groups(1).Value & ",""Weight"":" & intGrams & ",""DateTime"":""" & DateTime.Now.ToString("s") & """}")
                    Next
                    arrPacks = {}
                End If
                strLocation = NewReceipt("[{""EventType"":""Information"",""Message"":""" & mcPlu.Count & " item(s) taken""}]", Nothing)
                intStatus = 202
            ElseIf ctx.Request.HttpMethod = "POST" AndAlso strPath = "labels/receive" Then
                m_intNext += 1
                m_dicResults(m_intNext) = "[" & String.Join(",", m_lstLabels) & "]"
                m_lstLabels.Clear()
                strLocation = NewReceipt("[{""EventType"":""Information"",""Message"":""labels ready""}]", "results/" & m_intNext)
                intStatus = 202
            ElseIf m.Success AndAlso m.Groups(1).Value = "receipts" AndAlso m_dicReceipts.ContainsKey(CInt(m.Groups(2).Value)) Then
                Dim arr = m_dicReceipts(CInt(m.Groups(2).Value)).Split({ChrW(0)}, 2, StringSplitOptions.None)
                strReply = arr(0)
                If arr(1) <> "" Then strLocation = New Uri(New Uri(m_strUrl), arr(1)).ToString()
                intStatus = 201
            ElseIf m.Success AndAlso m_dicResults.ContainsKey(CInt(m.Groups(2).Value)) Then
                strReply = m_dicResults(CInt(m.Groups(2).Value))
                intStatus = 200
            End If
            ctx.Response.StatusCode = intStatus
            If strLocation IsNot Nothing Then ctx.Response.Headers("Location") = strLocation
            ctx.Response.ContentType = "application/json"
            Dim bytReply = Encoding.UTF8.GetBytes(strReply)
            ctx.Response.OutputStream.Write(bytReply, 0, bytReply.Length)
            ctx.Response.Close()
        Loop
    End Sub

    ''' <summary>A receipt that reads strLog and points to strResult (a path under the base URL, or Nothing).</summary>
    Private Shared Function NewReceipt(strLog As String, strResult As String) As String
        m_intNext += 1
        m_dicReceipts(m_intNext) = strLog & ChrW(0) & If(strResult, "")
        Return New Uri(New Uri(m_strUrl), "receipts/" & m_intNext).ToString()
    End Function
End Class
