' Stand-in for the UnifiedAutomation OPC UA client SDK (UaBase, UaClient). Own small wire format to the
' PLC stand-in, one text line per message over TCP to the host and port of the opc.tcp:// URL:
'   client: WRITE <nodeid> <type> <value> | SUBSCRIBE <nodeid> | UNSUBSCRIBE <nodeid>
'   server: CHANGE <nodeid> <type> <value>
' Licences are read from an embedded resource of the calling assembly; without one nothing starts.
Imports System.Net.Sockets
Imports UnifiedAutomation.UaBase

Namespace UnifiedAutomation.UaBase

    Public Enum BuiltInType
        [Boolean]
        Int32
        UInt32
        [Double]
        [String]
    End Enum

    Public NotInheritable Class Attributes
        Public Const Value As UInteger = 13
    End Class

    Public Structure StatusCode
        Public Code As UInteger
        Public Shared ReadOnly Good As New StatusCode With {.Code = 0}
        Public Shared Function IsGood(sc As StatusCode) As Boolean
            Return sc.Code = 0
        End Function
        Public Overrides Function ToString() As String
            Return If(Code = 0, "Good", "Bad (0x" & Code.ToString("X8") & ")")
        End Function
    End Structure

    Public Class NodeId
        Public ReadOnly Property Text As String
        Private Sub New(strText As String)
            Text = strText
        End Sub
        ''' <summary>Node ids as ns=N;s=Name or ns=N;i=Number.</summary>
        Public Shared Function Parse(strText As String) As NodeId
            If Not System.Text.RegularExpressions.Regex.IsMatch(strText, "^ns=\d+;[sig]=\S+$") Then Throw New FormatException("Invalid node id '" & strText & "'.")
            Return New NodeId(strText)
        End Function
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Structure [Variant]
        Public Value As Object
        Public Type As BuiltInType
        Public Overrides Function ToString() As String
            Return If(Value Is Nothing, "", Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture))
        End Function
    End Structure

    Public NotInheritable Class TypeUtils
        Public Shared Function Cast(objValue As Object, objType As BuiltInType) As [Variant]
            Dim v As Object
            Select Case objType
                Case BuiltInType.Boolean : v = Convert.ToBoolean(objValue)
                Case BuiltInType.Int32 : v = Convert.ToInt32(objValue)
                Case BuiltInType.UInt32 : v = Convert.ToUInt32(objValue)
                Case BuiltInType.Double : v = Convert.ToDouble(objValue, Globalization.CultureInfo.InvariantCulture)
                Case Else : v = Convert.ToString(objValue)
            End Select
            Return New [Variant] With {.Value = v, .Type = objType}
        End Function
    End Class

    Public Class DataValue
        Public Property Value As Object
        Public Property StatusCode As StatusCode = StatusCode.Good
        Public ReadOnly Property WrappedValue As [Variant]
            Get
                If TypeOf Value Is [Variant] Then Return CType(Value, [Variant])
                Return New [Variant] With {.Value = Value, .Type = BuiltInType.String}
            End Get
        End Property
    End Class

    Public Class WriteValue
        Public Property NodeId As NodeId
        Public Property AttributeId As UInteger = Attributes.Value
        Public Property Value As DataValue
    End Class

    Public NotInheritable Class ApplicationLicenseManager
        Friend Shared Property Licensed As Boolean

        ''' <summary>Reads the licence file embedded in the assembly; throws when there is none.</summary>
        Public Shared Sub AddProcessLicenses(objAssembly As Reflection.Assembly, strResourceName As String)
            Dim strName = objAssembly.GetManifestResourceNames().FirstOrDefault(Function(n) n.EndsWith(strResourceName, StringComparison.OrdinalIgnoreCase))
            If strName Is Nothing Then Throw New InvalidOperationException("No licence '" & strResourceName & "' is embedded in " & objAssembly.GetName().Name & ".")
            ' A licence needs the vendor's signature, which no file here carries.
            Throw New InvalidOperationException("The licence '" & strResourceName & "' is not valid.")
        End Sub
    End Class

    Public Class ApplicationInstance
        Public Shared ReadOnly Property [Default] As New ApplicationInstance()
        Public Property AutoCreateCertificate As Boolean
        Public ReadOnly Property Started As Boolean

        Public Sub Start()
            If Not ApplicationLicenseManager.Licensed Then Throw New InvalidOperationException("The OPC UA SDK has no licence.")
            _Started = True
        End Sub
    End Class

End Namespace

Namespace UnifiedAutomation.UaClient

    Public Enum SecuritySelection
        None
        BestAvailable
    End Enum

    Public Enum SubscriptionCleanupPolicy
        Delete
        Keep
    End Enum

    Public Enum ServerConnectionStatus
        Disconnected
        Connected
    End Enum

    Public Class MonitoredItem
        Public ReadOnly Property NodeId As NodeId
        Public Sub New(nid As NodeId)
            NodeId = nid
        End Sub
    End Class

    Public Class DataMonitoredItem
        Inherits MonitoredItem
        Public Sub New(nid As NodeId)
            MyBase.New(nid)
        End Sub
    End Class

    Public Class DataChange
        Public Property MonitoredItem As MonitoredItem
        Public Property Value As DataValue
    End Class

    Public Class DataChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property DataChanges As New List(Of DataChange)
    End Class

    Public Delegate Sub DataChangedEventHandler(subscription As Subscription, e As DataChangedEventArgs)

    Public Class Session
        Private ReadOnly m_objApplication As ApplicationInstance
        Private m_tcpClient As TcpClient
        Private m_swWriter As IO.StreamWriter
        Friend ReadOnly Subscriptions As New List(Of Subscription)

        Public Property UseDnsNameAndPortFromDiscoveryUrl As Boolean
        Public ReadOnly Property ConnectionStatus As ServerConnectionStatus = ServerConnectionStatus.Disconnected

        Public Sub New(objApplication As ApplicationInstance)
            m_objApplication = objApplication
        End Sub

        Public Sub Connect(strUrl As String, objSecurity As SecuritySelection)
            If m_objApplication Is Nothing OrElse Not m_objApplication.Started Then Throw New InvalidOperationException("The application instance is not started.")
            Dim uri As New Uri(strUrl)
            m_tcpClient = New TcpClient(uri.Host, uri.Port)
            m_swWriter = New IO.StreamWriter(m_tcpClient.GetStream()) With {.AutoFlush = True}
            _ConnectionStatus = ServerConnectionStatus.Connected
            Dim t As New Threading.Thread(AddressOf ReadLoop) With {.IsBackground = True}
            t.Start(m_tcpClient)
        End Sub

        Public Sub Disconnect(objPolicy As SubscriptionCleanupPolicy)
            ' objPolicy is ignored in this stub, which only closes the socket. In the SDK the
            ' cleanup policy decides whether the session's subscriptions are deleted on the
            ' server.
            If m_tcpClient IsNot Nothing Then m_tcpClient.Close()
            m_tcpClient = Nothing
            _ConnectionStatus = ServerConnectionStatus.Disconnected
        End Sub

        Public Function Write(lstValues As List(Of WriteValue)) As List(Of StatusCode)
            Dim lst As New List(Of StatusCode)
            For Each wv In lstValues
                Dim v = wv.Value.WrappedValue
                Send("WRITE " & wv.NodeId.Text & " " & v.Type.ToString() & " " & v.ToString())
                ' Each write is reported Good here without any reply from the server. In the SDK,
                ' Session.Write returns the status code the server gave for each value.
                lst.Add(StatusCode.Good)
            Next
            Return lst
        End Function

        Friend Sub Send(strLine As String)
            If ConnectionStatus <> ServerConnectionStatus.Connected Then Throw New InvalidOperationException("The session is not connected.")
            SyncLock m_swWriter
                m_swWriter.WriteLine(strLine)
            End SyncLock
        End Sub

        Private Sub ReadLoop(objClient As Object)
            Try
                Using sr As New IO.StreamReader(CType(objClient, TcpClient).GetStream())
                    Do
                        Dim strLine = sr.ReadLine()
                        If strLine Is Nothing Then Exit Do
                        Dim arr = strLine.Split(New Char() {" "c}, 4)
                        If arr.Length = 4 AndAlso arr(0) = "CHANGE" Then
                            Dim v = TypeUtils.Cast(arr(3), CType([Enum].Parse(GetType(BuiltInType), arr(2)), BuiltInType))
                            For Each s In Subscriptions.ToList()
                                s.OnChange(arr(1), v)
                            Next
                        End If
                    Loop
                End Using
            Catch ex As Exception
            End Try
            _ConnectionStatus = ServerConnectionStatus.Disconnected
        End Sub
    End Class

    Public Class Subscription
        Private ReadOnly m_objSession As Session
        Private ReadOnly m_lstItems As New List(Of MonitoredItem)

        Public Property PublishingEnabled As Boolean = True
        ''' <summary>
        ''' The interval is not used here, and each CHANGE line is raised as soon as it is read. In
        ''' the SDK the server publishes changes at this interval.
        ''' </summary>
        Public Property PublishingInterval As Double = 250
        Public Event DataChanged As DataChangedEventHandler

        Public Sub New(objSession As Session)
            m_objSession = objSession
        End Sub

        Public Sub CreateMonitoredItems(lstItems As List(Of MonitoredItem))
            ' This stub only keeps the items, and Create sends a SUBSCRIBE for each of them. An
            ' item added after Create is never subscribed. In the SDK, CreateMonitoredItems
            ' creates the items on the server for a subscription that already exists.
            m_lstItems.AddRange(lstItems)
        End Sub

        Public Sub Create()
            m_objSession.Subscriptions.Add(Me)
            For Each it In m_lstItems
                m_objSession.Send("SUBSCRIBE " & it.NodeId.Text)
            Next
        End Sub

        Public Sub Delete()
            For Each it In m_lstItems
                m_objSession.Send("UNSUBSCRIBE " & it.NodeId.Text)
            Next
            m_objSession.Subscriptions.Remove(Me)
        End Sub

        Friend Sub OnChange(strNodeId As String, v As [Variant])
            If Not PublishingEnabled Then Return
            Dim it = m_lstItems.FirstOrDefault(Function(i) i.NodeId.Text = strNodeId)
            If it Is Nothing Then Return
            Dim e As New DataChangedEventArgs()
            e.DataChanges.Add(New DataChange With {.MonitoredItem = it, .Value = New DataValue With {.Value = v}})
            RaiseEvent DataChanged(Me, e)
        End Sub
    End Class

End Namespace
