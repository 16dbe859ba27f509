Imports System
Imports UnifiedAutomation.UaBase
Imports UnifiedAutomation.UaClient

''' <summary>
''' Turns machine commands into OPC UA writes on fixed string node IDs in namespace 4 and sends them
''' through a clsOPCClient, one node per call. Conveyor start and stop are driven by two boolean
''' nodes written as a pair with opposite values, and the recipe suggestion is a single string
''' write. Every write goes through WriteValueSingleNode, so a failed write shows a message box and
''' the following write still runs. GetWriteData builds the same kind of WriteValue for any node ID,
''' value and built-in type.
''' </summary>
Public Class clsOPCHelper
    Public Shared Sub StartStopConveyor(objOPCClient As clsOPCClient, ByVal blnStart As Boolean)
        Dim objWriteList As New List(Of WriteValue)

        ' Start writes the off node False and then the start node True; stop writes the start node
        ' False and then the off node True, so in both branches the node being cleared is written
        ' before the node being set.
        If blnStart = True Then
            Dim nidStartStopAllConveyors As WriteValue = New WriteValue()
            nidStartStopAllConveyors.NodeId = NodeId.Parse("ns=4;s=Global_Variables.gfbMachineCmd.HMIbOffButton")

            ' Always the inverse of blnStart, so the off node gets False here and True in the stop
            ' branch.
            Dim blnStop As Boolean = Not blnStart
            Dim uaStopvalStartStopAllConveyors As New DataValue()
            uaStopvalStartStopAllConveyors.Value = TypeUtils.Cast(blnStop, BuiltInType.Boolean)
            nidStartStopAllConveyors.Value = uaStopvalStartStopAllConveyors
            nidStartStopAllConveyors.AttributeId = Attributes.Value
            ' The returned status codes are not checked, so the start write is sent even if this
            ' one was rejected.
            objOPCClient.WriteValueSingleNode(nidStartStopAllConveyors)

            Dim nidStartWiringTransfer As WriteValue = New WriteValue()
            nidStartWiringTransfer.NodeId = NodeId.Parse("ns=4;s=Global_Variables.gfbMachineCmd.HMIbOnlyStartButton")
            Dim uaValStartWiringTransfer As New DataValue()
            uaValStartWiringTransfer.Value = TypeUtils.Cast(blnStart, BuiltInType.Boolean)
            nidStartWiringTransfer.Value = uaValStartWiringTransfer
            nidStartWiringTransfer.AttributeId = Attributes.Value
            objOPCClient.WriteValueSingleNode(nidStartWiringTransfer)

        Else
            Dim nidStartWiringTransfer As WriteValue = New WriteValue()
            nidStartWiringTransfer.NodeId = NodeId.Parse("ns=4;s=Global_Variables.gfbMachineCmd.HMIbOnlyStartButton")
            Dim uaValStartWiringTransfer As New DataValue()
            uaValStartWiringTransfer.Value = TypeUtils.Cast(blnStart, BuiltInType.Boolean)
            nidStartWiringTransfer.Value = uaValStartWiringTransfer
            nidStartWiringTransfer.AttributeId = Attributes.Value
            ' Clearing the start node comes first here, mirroring the start branch's order.
            objOPCClient.WriteValueSingleNode(nidStartWiringTransfer)

            Dim nidStartStopAllConveyors As WriteValue = New WriteValue()
            nidStartStopAllConveyors.NodeId = NodeId.Parse("ns=4;s=Global_Variables.gfbMachineCmd.HMIbOffButton")

            Dim blnStop As Boolean = Not blnStart
            Dim uaStopvalStartStopAllConveyors As New DataValue()
            uaStopvalStartStopAllConveyors.Value = TypeUtils.Cast(blnStop, BuiltInType.Boolean)
            nidStartStopAllConveyors.Value = uaStopvalStartStopAllConveyors
            nidStartStopAllConveyors.AttributeId = Attributes.Value
            objOPCClient.WriteValueSingleNode(nidStartStopAllConveyors)
        End If


    End Sub
    Public Shared Sub SendReceipData(objOPCClient As clsOPCClient, strReceiptValue As String)
        Dim nidSendBaggingCodeNumber As New WriteValue()
        nidSendBaggingCodeNumber.NodeId = NodeId.Parse("ns=4;s=MachineData.Recipe.ExternalManagement.RecipeSuggestion")

        Dim uaVal As New DataValue()
        ' Cast to the UA String type so the node receives a string variant holding the caller's
        ' text unchanged.
        uaVal.Value = TypeUtils.Cast(strReceiptValue, BuiltInType.String)
        nidSendBaggingCodeNumber.Value = uaVal
        nidSendBaggingCodeNumber.AttributeId = Attributes.Value
        objOPCClient.WriteValueSingleNode(nidSendBaggingCodeNumber)
    End Sub

    ''' <summary>
    ''' Example: a node ID string, True and BuiltInType.Boolean give a WriteValue aimed at that
    ''' node's Value attribute holding a Boolean True, ready for either write method of
    ''' clsOPCClient.
    ''' </summary>
    Shared Function GetWriteData(ByVal strNodeID As String, ByVal objValue As Object, uaType As BuiltInType) As WriteValue
        Dim objWriteValue As New WriteValue
        objWriteValue.NodeId = NodeId.Parse(strNodeID)

        Dim objDataValue As New UnifiedAutomation.UaBase.DataValue()
        objDataValue.Value = TypeUtils.Cast(objValue, uaType)
        objWriteValue.Value = objDataValue
        ' Targets the node's value rather than any other attribute, as every write in this class
        ' does.
        objWriteValue.AttributeId = Attributes.Value

        Return objWriteValue


    End Function


End Class
