' Wraps a JSON HTTP API whose work is asynchronous: a request is posted, the reply's Location
' header gives a receipt URL, and that URL is polled until the work is done. The constructor sets
' up one HttpClient, with the base address and credential headers, that every call shares.
' SendItemsToAtria goes through PostData, which reports problems as a returned string.
' GetLabelTransactions goes through PostReceive, which throws on problems and, once the receipt is
' done, fetches and parses the labels.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Net.Http.Formatting
Imports Wedderburn.SamPlus.Model.DTO
Imports Newtonsoft.Json

Public Class clsAtriaHelper

    Private m_hcClient As HttpClient

    ''' <summary>
    ''' Relative paths such as "items/send" resolve against the base address by Uri rules, so a base
    ''' without a trailing slash loses its last path segment.
    ''' </summary>
    Public Sub New(strAtriaAPIClientID As String, strAtriaAPIKey As String, strAtriaAPIAddress As String)

        m_hcClient = New HttpClient

        m_hcClient.BaseAddress = New Uri(strAtriaAPIAddress)
        m_hcClient.DefaultRequestHeaders.Add("x-api-client", strAtriaAPIClientID)
        m_hcClient.DefaultRequestHeaders.Add("x-api-key", strAtriaAPIKey)
        m_hcClient.DefaultRequestHeaders.Accept.Clear()
        m_hcClient.DefaultRequestHeaders.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))

    End Sub

    ''' <summary>
    ''' Posts an empty body to "&lt;type&gt;/receive" and waits for the receipt to report Created.
    ''' It then checks the log entries and fetches the data from the receipt response's Location.
    ''' </summary>
    Private Async Function PostReceive(strType As String, Optional intRetry As Integer = 3) As Task(Of HttpResponseMessage)

        Dim response As Object

        Dim strPath As String
        Dim lstLogEntries As List(Of ApplicationLogEntry)
        Dim objReceipt As Object
        Dim objLocation As Object
        Dim intLoopCount As Integer

        strPath = strType & "/receive"

        response = Await m_hcClient.PostAsync(strPath, Nothing)

        response.EnsureSuccessStatusCode()

        objReceipt = response.Headers.Location

        intLoopCount = 0

        ' The loop tests its condition after each pass, so the receipt is polled at least once
        ' even when intRetry is zero or negative.
        Do

            ' Each poll waits 5 seconds first, so the default of 3 retries waits about 15 seconds
            ' before the receipt is given up.
            Await Task.Delay(5000)

            response = Await m_hcClient.GetAsync(objReceipt)

            intLoopCount += 1

        Loop While response.StatusCode <> Net.HttpStatusCode.Created And intLoopCount < intRetry

        If response.StatusCode <> Net.HttpStatusCode.Created Then
            Throw New TimeoutException("The receipt was not created in time.")
        End If

        Dim logString As String = Await response.Content.ReadAsStringAsync()

        lstLogEntries = JsonConvert.DeserializeObject(Of List(Of ApplicationLogEntry))(logString)

        ' One "Error" entry is enough to abort, and the exception message lists every entry,
        ' errors or not, one per line.
        If lstLogEntries.Any(Function(l) l.EventType = "Error") Then
            Throw New InvalidOperationException(String.Join(vbCrLf, lstLogEntries.Select(Function(l) l.EventType & ": " & l.Message)))
        End If

        ' The status of this second GET is not checked, so the caller parses whatever body comes
        ' back.
        objLocation = response.Headers.Location

        response = Await m_hcClient.GetAsync(objLocation)

        Return CType(response, HttpResponseMessage)

    End Function

    ''' <summary>
    ''' Returns a string instead of throwing. It is "Success", the joined log text when an error is
    ''' logged, or the raw body of a failed post. A 2xx status other than Accepted gives an empty
    ''' string.
    ''' </summary>
    Private Async Function PostData(strType As String, lstObjects As IEnumerable(Of Object), Optional blnImmediateMode As Boolean = True, Optional intRetry As Integer = 3) As Task(Of String)

        Dim response As HttpResponseMessage

        Dim strPath As String
        Dim lstLogEntries As List(Of ApplicationLogEntry)
        Dim objReceipt As Object
        Dim objSendResponse As Object
        Dim intLoopCount As Integer

        lstLogEntries = New List(Of ApplicationLogEntry)

        strPath = strType
        If blnImmediateMode Then
            strPath = strPath & "/send"
        End If

        response = Await m_hcClient.PostAsJsonAsync(strPath, lstObjects.ToArray)

        Dim strResult As String = ""

        If response.IsSuccessStatusCode Then

            If response.StatusCode = Net.HttpStatusCode.Accepted Then

                If blnImmediateMode Then

                    objReceipt = response.Headers.Location

                    intLoopCount = 0

                    ' Polling goes on while the receipt answers OK (200), the opposite of
                    ' PostReceive. If the retries run out while it still answers 200, that body is
                    ' read as the log.
                    Do

                        Await Task.Delay(5000)

                        objSendResponse = Await m_hcClient.GetAsync(objReceipt)

                        response = CType(objSendResponse, HttpResponseMessage)

                        intLoopCount += 1

                    Loop While response.StatusCode = Net.HttpStatusCode.OK And intLoopCount < intRetry

                    If response.Content IsNot Nothing Then

                        Dim logString As String = Await response.Content.ReadAsStringAsync()

                        lstLogEntries = JsonConvert.DeserializeObject(Of List(Of ApplicationLogEntry))(logString)

                        ' A body of "null" deserializes to Nothing and counts as success.
                        If lstLogEntries IsNot Nothing AndAlso lstLogEntries.Any(Function(l) l.EventType = "Error") Then

                            For Each logEntry In lstLogEntries

                                strResult &= logEntry.EventType + ": " + logEntry.Message & vbCrLf

                            Next

                            ' Removes the vbCrLf left after the last entry.
                            strResult = strResult.TrimEnd(vbCr, vbLf)

                        Else

                            strResult = "Success"

                        End If

                    Else

                        strResult = "Success"

                    End If

                Else

                    strResult = "Success"

                End If

            End If

        Else

            ' A failed post returns the server's body text, or an empty string if there is no
            ' content.
            If response.Content IsNot Nothing Then

                strResult = Await response.Content.ReadAsStringAsync()

            End If

        End If

        Return strResult

    End Function

    Public Async Function SendItemsToAtria(lstItems As List(Of Item), Optional blnImmediateMode As Boolean = True) As Task(Of String)

        Dim strResult As String

        Dim strType As String

        strType = "items"

        strResult = Await PostData(strType, lstItems.ToArray, blnImmediateMode)

        Return strResult

    End Function

    Public Async Function GetLabelTransactions() As Task(Of List(Of Label))

        Dim lstTransactions As List(Of Label)
        Dim response As Object

        ' Any exception from PostReceive (failed post, timeout, logged error) reaches the caller
        ' unchanged.
        response = Await PostReceive("labels")

        Dim responseString As String = Await response.Content.ReadAsStringAsync()

        lstTransactions = JsonConvert.DeserializeObject(Of List(Of Label))(responseString)

        Return lstTransactions

    End Function

End Class
