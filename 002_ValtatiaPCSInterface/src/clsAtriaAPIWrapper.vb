' Wraps an HTTP JSON API through one HttpClient that carries the client ID and key headers on
' every request. Outbound data goes through PostData, which posts a JSON array and, in immediate
' mode, polls the returned Location until OK. It then turns any log entries in the body into a
' result string. Inbound data goes through PostReceive, which starts a receive job, polls its
' Location until Created, throws on error entries, then fetches the data at the final Location.
' The public functions only choose the resource name and deserialize the results.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Net

Public Class clsAtriaAPIWrapper

    ''' <summary>
    ''' Shared by every call; relative paths such as "items/send" resolve against the base address
    ''' set in the constructor.
    ''' </summary>
    Private m_hcClient As HttpClient

    Public Sub New(strAtriaAPIClientID As String, strAtriaAPIKey As String, strAtriaAPIAddress As String)
        m_hcClient = New HttpClient()
        m_hcClient.BaseAddress = New Uri(strAtriaAPIAddress)
        m_hcClient.DefaultRequestHeaders.Add("x-api-client", strAtriaAPIClientID)
        m_hcClient.DefaultRequestHeaders.Add("x-api-key", strAtriaAPIKey)
        m_hcClient.DefaultRequestHeaders.Accept.Clear()
        m_hcClient.DefaultRequestHeaders.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))
    End Sub

    ''' <summary>
    ''' Polling is a Do…Loop While, so at least one GET follows the POST even when intRetry is 0.
    ''' With the default of 3 retries and 5-second delays, it waits about 15 seconds before giving
    ''' up.
    ''' </summary>
    Private Async Function PostReceive(strType As String, Optional intRetry As Integer = 3) As Task(Of HttpResponseMessage)
        Dim strRequest As String = strType + "/receive"
        'Send data
        Dim hrResponse = Await m_hcClient.PostAsync(strRequest, Nothing)
        hrResponse.EnsureSuccessStatusCode()
        Dim strHeader = hrResponse.Headers.Location
        Dim intRetryCount As Integer = 0
        Do
            Await Task.Delay(5000)
            hrResponse = Await m_hcClient.GetAsync(strHeader)
            intRetryCount += 1
        Loop While hrResponse.StatusCode <> HttpStatusCode.Created And intRetryCount < intRetry
        ' Still not Created here means the retries ran out, so the job is treated as failed rather
        ' than returning a partial result.
        If hrResponse.StatusCode <> HttpStatusCode.Created Then
            Throw New HttpRequestException("Receive job for " + strType + " did not complete: " + hrResponse.StatusCode.ToString())
        End If
        Dim strMessage As String = Await hrResponse.Content.ReadAsStringAsync()
        Dim lstLogEntries As List(Of Wedderburn.SamPlus.Model.DTO.ApplicationLogEntry) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Wedderburn.SamPlus.Model.DTO.ApplicationLogEntry))(strMessage)
        ' A single entry whose EventType is "Error" fails the whole receive, and all error
        ' messages are joined with "; ". Other event types pass.
        Dim blnAnyError As Boolean = lstLogEntries.Any(Function(l) l.EventType = "Error")
        If blnAnyError Then
            Throw New HttpRequestException("Receive job for " + strType + " reported errors: " + String.Join("; ", lstLogEntries.Where(Function(l) l.EventType = "Error").Select(Function(l) l.Message)))
        End If
        ' The Created response's Location points at the produced data. Its content is what callers
        ' such as GetLabelTransactions deserialize.
        Dim strLocation = hrResponse.Headers.Location
        hrResponse = Await m_hcClient.GetAsync(strLocation)
        Return hrResponse
    End Function

    ''' <summary>
    ''' Result strings: the raw body when the first POST succeeds without the immediate-mode
    ''' Accepted case; the log text or "Success" after polling; an empty string for a failing
    ''' status.
    ''' </summary>
    Private Async Function PostData(strType As String, lstObjects As IEnumerable(Of Object), Optional blnImmediateMode As Boolean = True, Optional intRetry As Integer = 3) As Task(Of String)
        Dim strResult As String = ""
        Dim strRequest As String = strType
        If blnImmediateMode Then
            strRequest = strRequest + "/send"
        End If
        'Send data
        Dim hrResponse As HttpResponseMessage = Await m_hcClient.PostAsync(Of Object())(strRequest, lstObjects.ToArray(), New Net.Http.Formatting.JsonMediaTypeFormatter())
        Dim lstResult As New List(Of Wedderburn.SamPlus.Model.DTO.ApplicationLogEntry)
        ' In immediate mode only a 202 Accepted goes on to polling; a 200 returns the body at
        ' once. Outside immediate mode every success status takes this branch.
        If hrResponse.IsSuccessStatusCode AndAlso Not (blnImmediateMode AndAlso hrResponse.StatusCode = HttpStatusCode.Accepted) Then
            'Atria returns a message with errors (if any)
            If hrResponse.Content IsNot Nothing Then
                strResult = Await hrResponse.Content.ReadAsStringAsync()
            Else
                'No message...
            End If
        Else
            'If not SuccessStatusCode, we can expect one or all of the following statuses: Accepted, Created or OK
            If hrResponse.StatusCode = HttpStatusCode.Accepted Then
                'request was initiated correctly, trying to get the result of our request
                If blnImmediateMode Then
                    Dim strHeader = hrResponse.Headers.Location
                    Dim intRetryCount As Integer = 0
                    ' The condition is checked first. If every poll misses OK, the last response's
                    ' body is still parsed below.
                    Do While hrResponse.StatusCode <> HttpStatusCode.OK AndAlso intRetryCount < intRetry
                        Await Task.Delay(5000)
                        hrResponse = Await m_hcClient.GetAsync(strHeader)
                        intRetryCount += 1
                    Loop
                    'Atria returns a message with errors (if any)
                    If hrResponse.Content IsNot Nothing Then
                        Dim strMessage = Await hrResponse.Content.ReadAsStringAsync()
                        'deserialize the error log
                        Dim lstLogEntries = Newtonsoft.Json.JsonConvert.DeserializeObject(strMessage, GetType(List(Of Wedderburn.SamPlus.Model.DTO.ApplicationLogEntry)))
                        If lstLogEntries IsNot Nothing Then lstResult.AddRange(lstLogEntries)
                        Dim blnAnyError = lstResult.Any(Function(l) l.EventType = "Error")
                        If blnAnyError Then
                            ' Once any error exists, every entry, including non-errors, is listed,
                            ' for example "Error: x" and "Info: y" on separate lines. The trailing
                            ' CRLF is trimmed.
                            For Each item In lstLogEntries
                                strResult += item.EventType + ": " + item.Message + vbCrLf
                            Next
                            strResult = strResult.TrimEnd(vbCrLf.ToCharArray())
                        Else
                            strResult = "Success"
                        End If
                    Else
                        'that's good, no error log
                        strResult = "Success"
                    End If
                Else
                    strResult = "Success"
                End If
            End If

        End If
        Return strResult
    End Function

#Region "Public interface"

    Public Async Function SendItemsToAtria(lstItems As List(Of Wedderburn.SamPlus.Model.DTO.Item), Optional blnImmediateMode As Boolean = True) As Task(Of String)
        Dim strType As String = "items"
        ' Returns PostData's string unchanged, so the caller must tell "Success", log text, raw
        ' body and an empty string apart.
        Dim strResult As String = Await PostData(strType, lstItems.ToArray(), blnImmediateMode)
        Return strResult
    End Function

    Public Async Function GetLabelTransactions() As Task(Of List(Of Wedderburn.SamPlus.Model.DTO.Label))
        ' Throws HttpRequestException if the job does not reach Created within the default retries
        ' or reports errors.
        Dim hrResponse = Await PostReceive("labels")
        Dim strContent As String = Await hrResponse.Content.ReadAsStringAsync()
        Dim lstLabels As List(Of Wedderburn.SamPlus.Model.DTO.Label) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Wedderburn.SamPlus.Model.DTO.Label))(strContent)
        Return lstLabels
    End Function

#End Region

End Class
