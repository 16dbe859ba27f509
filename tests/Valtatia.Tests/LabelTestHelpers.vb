Imports System.Net
Imports System.Net.Sockets
Imports System.Threading.Tasks

' Label expressions share one registry of custom functions, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A one-job network printer on a free loopback port, and label templates written for a test.
''' </summary>
Public Class CapturePrinter
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the system pick a free port, which is read back through Port once the listener
    ''' has started.
    ''' </summary>
    Private ReadOnly m_tlListener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly m_tskJob As Task(Of String)

    Public Sub New()
        m_tlListener.Start()
        ' The background task accepts only the first connection and reads until the sender closes
        ' it, so the job is complete when the task returns.
        m_tskJob = Task.Run(Function()
                                Using client = m_tlListener.AcceptTcpClient(), sr As New StreamReader(client.GetStream())
                                    Return sr.ReadToEnd()
                                End Using
                            End Function)
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            ' LocalEndpoint holds the assigned port only after Start, which the constructor calls.
            Return CType(m_tlListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Function Received() As String
        ' Waits at most 20 seconds, so a job that is never sent fails the test with this message
        ' instead of hanging.
        Assert.True(m_tskJob.Wait(20000), "the printer received no job")
        Return m_tskJob.Result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the listener frees the port and ends any accept still waiting.
        m_tlListener.Stop()
    End Sub
End Class

Public Module LabelFiles
    Public ReadOnly Property Folder As String = Path.GetDirectoryName(GetType(LabelFiles).Assembly.Location)

    ''' <summary>The shipped carton template, pointed at a printer port and given a quantity source.</summary>
    Public Function CartonTemplate(intPort As Integer, Optional strQuantitySource As String = "PrintDialog", Optional strQuantityField As String = "") As String
        ' The replacements take effect only if the shipped template contains these exact elements;
        ' the quantity source gains a FieldName element beside it.
        Dim strXml = File.ReadAllText(Path.Combine(Folder, "Carton.exlabel")).
            Replace("<NetworkPort>9100</NetworkPort>", "<NetworkPort>" & intPort & "</NetworkPort>").
            Replace("<FromSource>PrintDialog</FromSource>", "<FromSource>" & strQuantitySource & "</FromSource><FieldName>" & strQuantityField & "</FieldName>")
        ' Each call writes a new temporary file, so tests never share or alter the shipped
        ' template.
        Dim strPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".exlabel")
        File.WriteAllText(strPath, strXml)
        Return strPath
    End Function

    ''' <summary>
    ''' Each row's values fill ProductName, NetWeight, SerialNo and GTIN in that order.
    ''' </summary>
    Public Function CartonTable(ParamArray arrRows As String()()) As DataTable
        Dim dt As New DataTable()
        For Each strCol In {"ProductName", "NetWeight", "SerialNo", "GTIN"}
            dt.Columns.Add(strCol)
        Next
        For Each arr In arrRows
            dt.Rows.Add(arr)
        Next
        Return dt
    End Function
End Module
