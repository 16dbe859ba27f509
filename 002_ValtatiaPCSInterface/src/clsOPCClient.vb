Imports System
Imports UnifiedAutomation.UaBase
Imports UnifiedAutomation.UaClient

''' <summary>
''' Wraps one OPC UA session for the PCS interface. Connect opens an unsecured session through the
''' discovery URL. StartStopMornitoringPackageCounter then creates or deletes a subscription on the
''' good-pack counter node, and Disconnect closes the session along with its subscriptions. Data
''' changes from that subscription are turned into text and raised as GotPackageCount, while
''' connection state and failures are reported through ClientConnected and GotException. The write
''' methods call the current session directly, so Connect must have succeeded before they are used.
''' </summary>
Public Class clsOPCClient

    Private m_Session As UnifiedAutomation.UaClient.Session = Nothing
    Private m_Application As ApplicationInstance = Nothing
    Private m_Subscription As UnifiedAutomation.UaClient.Subscription
    ''' <summary>
    ''' Reset to False on every start/stop call and set True by the first DataChanged callback after
    ''' that, so the first notification after each call is skipped rather than raised.
    ''' </summary>
    Private m_blnOPCSubscriptionEventRegisterd As Boolean = False

#Region "EVENTS"
    Public Event ClientConnected(ByVal blnConnected As Boolean)
    Public Event GotException(ByVal ex As Exception)
    Public Event GotPackageCount(ByVal objData As Object)

#End Region

#Region "PROPERTIES"
    Public Property DiscoveryURL As String = ""
    Public Property EndpointURL As String = ""
    Public Property PublishingEnabled As Boolean = True
    ''' <summary>
    ''' In milliseconds, as for any OPC UA publishing interval; it is copied into a subscription
    ''' only when one is created, so a change affects later starts only.
    ''' </summary>
    Public Property PublishingInterval As Double = 250
#End Region

    Public Sub Connect()

        ' A second Connect while a session exists does nothing; a new session is built only after
        ' Disconnect or a failed connect has cleared the field.
        If m_Session Is Nothing Then
            m_Session = New Session(m_Application)
            m_Session.UseDnsNameAndPortFromDiscoveryUrl = True

            Try
                m_Session.Connect(DiscoveryURL, SecuritySelection.None)
                RaiseEvent ClientConnected(True)
            Catch ex As Exception
                ' Clearing the field lets the next Connect retry with a fresh session.
                m_Session = Nothing
                RaiseEvent GotException(ex)
            End Try
        End If

    End Sub
    Public Sub Disconnect()
        Try

            ' The Delete policy removes the server-side subscriptions too. With no session the
            ' call throws, the fields stay as they were, and the exception goes out through
            ' GotException.
            m_Session.Disconnect(SubscriptionCleanupPolicy.Delete)
            m_Session = Nothing
            m_Subscription = Nothing
            RaiseEvent ClientConnected(False)
        Catch ex As Exception
            RaiseEvent GotException(ex)
        End Try
    End Sub

    Public Sub StartStopMornitoringPackageCounter(ByVal blnStartMonitoring As Boolean)

        Dim nid As NodeId = NodeId.Parse("ns=4;s=MachineData.ProductionData.GoodPackCounter")
        Dim itemsToCreate As New List(Of MonitoredItem)
        itemsToCreate.Add(New DataMonitoredItem(nid))

        m_blnOPCSubscriptionEventRegisterd = False
        ' When not connected, nothing happens beyond the flag reset above.
        If m_Session IsNot Nothing AndAlso m_Session.ConnectionStatus = ServerConnectionStatus.Connected Then

            If blnStartMonitoring = True Then
                ' Starting again replaces any existing subscription, detaching its handler first
                ' so the old one raises no further events.
                If m_Subscription IsNot Nothing Then
                    RemoveHandler m_Subscription.DataChanged, AddressOf Subscription_DataChanged
                    m_Subscription.Delete()
                End If
                m_Subscription = New UnifiedAutomation.UaClient.Subscription(m_Session)
                m_Subscription.PublishingEnabled = PublishingEnabled
                m_Subscription.PublishingInterval = PublishingInterval
                m_Subscription.CreateMonitoredItems(itemsToCreate)
                m_Subscription.Create()

                AddHandler m_Subscription.DataChanged, AddressOf Subscription_DataChanged
            Else
                If m_Subscription IsNot Nothing Then
                    RemoveHandler m_Subscription.DataChanged, AddressOf Subscription_DataChanged
                    m_Subscription.Delete()
                    m_Subscription = Nothing
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the server's status codes for the batch; if Write throws, a message box shows the
    ''' error and an empty list is returned.
    ''' </summary>
    Public Function WriteValueMultiNodes(ByVal lstNodestoWrite As List(Of WriteValue)) As List(Of StatusCode)
        Dim Status As New List(Of StatusCode)

        Try
            Status = m_Session.Write(lstNodestoWrite)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Return Status
    End Function

    ''' <summary>
    ''' Wraps the single value in a list and writes it as the batch method does; on an exception the
    ''' returned list is empty instead of holding one code.
    ''' </summary>
    Public Function WriteValueSingleNode(ByVal objWriteValue As WriteValue) As List(Of StatusCode)
        Dim Status As New List(Of StatusCode)
        Dim lstWriteValue As New List(Of WriteValue)
        Try
            lstWriteValue.Add(objWriteValue)
            Status = m_Session.Write(lstWriteValue)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Return Status
    End Function

    Private Sub Subscription_DataChanged(ByVal subscription As UnifiedAutomation.UaClient.Subscription, ByVal e As DataChangedEventArgs)

        If m_blnOPCSubscriptionEventRegisterd Then
            For Each dataChange As DataChange In e.DataChanges

                ' Only values with a Good status are raised; others are dropped silently.
                If StatusCode.IsGood(dataChange.Value.StatusCode) Then
                    ' The payload is a display string, status code text and wrapped value joined
                    ' by a line break, not the count as a number.
                    RaiseEvent GotPackageCount("Status Code: " & dataChange.Value.StatusCode.ToString & vbCrLf & "WrappedValue: " & dataChange.Value.WrappedValue.ToString)

                End If

            Next dataChange
        End If
        m_blnOPCSubscriptionEventRegisterd = True

    End Sub
    Public Sub New(ByVal objApplicationInstance As ApplicationInstance)
        m_Application = objApplicationInstance
    End Sub

End Class
