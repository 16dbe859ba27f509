' Connects the pick-order form to two kinds of labelling scale and turns each weighed item they
' report into production, transaction, carton and order records. For an Espera machine, the PC can
' act as client, with a background thread opening the socket. It can also act as server, with a
' listener that raises events for connections, weight data and errors. Weight packets go through
' ProcessEsperaWeightPacket, which parses the weight fields and passes them to
' ProcessWeightPacket_V2 in tray-carton mode or to ProcessWeightPacket otherwise. For a Dibal
' scale, a reader thread raises GotWeight, which feeds ProcessWeightPacket, and product data is
' pushed to the scale as registers. The handlers share form fields such as m_ProductEntity,
' m_blnLabellerMachineConnected and the current order and product IDs, and the file also fills the
' run, location and sub-group combos and sets up the form on load.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Threading.Thread
Imports Valtatia.PCSInterface.clsDibalClient
Imports Valtatia.Logging
Imports Microsoft.VisualBasic.Strings

Partial Public Class frmPickOrder
    Inherits System.Windows.Forms.Form

#Region "Espera Machine Code"

#Region "PC as CLIENT"

    ''' <summary>
    ''' Records one weighed tray against the running carton for this computer and, once the carton
    ''' is full or only one tray remains, also records the carton total. All database work is done
    ''' only when g_blnEsperaItemMode is set; otherwise the method opens and closes a connection and
    ''' does nothing else. Any exception is shown to the user rather than thrown, so the caller
    ''' carries on with the next packet.
    ''' </summary>
    Private Sub ProcessWeightPacket_V2(ByVal decWeight As Decimal, ByVal decActualWeight As Decimal, ByVal objLabelSerialNo As Object)
        Try
            ' The Using block disposes the connection even when a database call throws partway
            ' through, so earlier writes in this method are not rolled back.
            Using cnnPCSTables As New SqlConnection(MDLDecleration.g_strConnectionString)
                cnnPCSTables.Open()

                If MDLDecleration.g_blnEsperaItemMode Then
                    Dim collSqlVariables As New List(Of SqlParameter)
                    ' Work is done on a deep copy of m_ProductEntity, so the production figures
                    ' loaded and the CurrentProductTrayPacked value set below do not alter the
                    ' form's selected product.
                    Dim objProductEntityTemp As clsProductEntity = m_ProductEntity.DeepCopy

                    Dim intProductProductionPackets As Integer = 0
                    Dim intProductProductionPackedQTY As Integer = 0

                    Dim decProductProductionPackedWeight As Decimal = 0
                    Dim lngProductProductionCartonID As Long = 0

                    ' Fills the copy's ProductProduction with the running totals stored for this
                    ' product on this computer, so the counts below carry on from what earlier
                    ' trays left.
                    clsDbPCSProductProduction.GetProductProductionMachineData(cnnPCSTables, objProductEntityTemp, MDLDecleration.g_strComputerName)

                    intProductProductionPackets = objProductEntityTemp.CurrentPacksCarton
                    intProductProductionPackedQTY = objProductEntityTemp.ProductProduction.ProductionPackedQTY
                    decProductProductionPackedWeight = objProductEntityTemp.ProductProduction.ProductionPackedWeight

                    ' Adds this tray to the running totals. For example, stored qty 9 and weight
                    ' 45.5 with a new tray of 5.0 give qty 10 and weight 50.5.
                    intProductProductionPackedQTY = intProductProductionPackedQTY + 1
                    decProductProductionPackedWeight = decProductProductionPackedWeight + decWeight

                    'ProductionCartonID
                    lngProductProductionCartonID = objProductEntityTemp.ProductProduction.ProductionCartonID
                    ' A zero carton ID means no carton is open yet, so a new ID is built from the
                    ' current time as a 17-digit yyyyMMddHHmmssfff number, which still fits in a
                    ' Long. Trays are later grouped under this ID.
                    If lngProductProductionCartonID = 0 Then
                        lngProductProductionCartonID = DateTime.Now.ToString("yyyyMMddHHmmssfff")
                    End If

                    ' The packets value is written back unchanged; it is the carton target that
                    ' the close-out check further down compares the packed quantity against.
                    collSqlVariables.Add(New SqlParameter("@fldProductProductionPackets", intProductProductionPackets))
                    collSqlVariables.Add(New SqlParameter("@fldProductProductionPackedQTY", intProductProductionPackedQTY))
                    collSqlVariables.Add(New SqlParameter("@fldProductProductionPackedWeight", decProductProductionPackedWeight))
                    collSqlVariables.Add(New SqlParameter("@fldProductProductionCartonID", lngProductProductionCartonID))

                    ' Saves the updated totals before any transaction rows are written, so the
                    ' next packet reads the new quantity even if a later step fails.
                    clsDbPCSProductProduction.Update(cnnPCSTables, objProductEntityTemp.ProductCode, MDLDecleration.g_strComputerName, collSqlVariables.ToArray)

                    'Update productlevel quantity immediately
                    If MDLDecleration.g_blnUpdateProductLevelByTray And Not MDLDecleration.g_blnMarkTransacionAsSold Then
                        ' Per-tray stock update is used only when trays, not cartons, drive
                        ' product level and transactions are not being marked as sold; the carton
                        ' branch below handles the opposite case.
                        clsDbPCSProduct.UpdateProductLevelCount(cnnPCSTables, objProductEntityTemp.ProductCode, CSng(decWeight), 1)
                    End If

                    If MDLDecleration.g_blnEnableTransactionTrayRecord Then
                        clsDbPCSTransactionTray.InsertTransactionTrayDB(objProductEntityTemp.ProductCode, DateAndTime.Now,
                                                                        0, decWeight, decActualWeight, objLabelSerialNo,
                                                                        m_lngCurrentSMSOrderID, MDLDecleration.g_intCurrentOperatorID,
                                                                        MDLDecleration.g_strComputerName)
                    End If

                    ' Pieces per pack defaults to 1 and takes CurrentItemPersPack only when it is
                    ' above 1, so a zero or negative setting still counts one piece.
                    Dim intPcsPerPack = 1
                    If objProductEntityTemp.CurrentItemPersPack > 1 Then intPcsPerPack = objProductEntityTemp.CurrentItemPersPack

                    Log.LogInfo("Insert Transaction Tray...")
                    ' The tray transaction ID returned here links the carton-details row and the
                    ' SMS order update to this tray.
                    Dim objLastTranID = clsDbPCSTransaction.InsertTransaction(objProductEntityTemp, decWeight, decActualWeight, intPcsPerPack, objLabelSerialNo, False, False)
                    ' Each tray is stored under the current carton ID, so UpdateCartonIDForPackets
                    ' can later attach all of them to the carton transaction.
                    clsDbPCSCartonDetails.InsertCartonDetails(objProductEntityTemp, decWeight, intPcsPerPack, lngProductProductionCartonID, objLastTranID)

                    If MDLDecleration.g_blnEnableUpdatePickedQtyToSMSOrder Then
                        Dim intOrderQTY = 1
                        ' Pieces-dependent products count pieces per pack toward the order (for
                        ' example, 3 for a pack of 3); other products count one per tray.
                        If objProductEntityTemp.ProductPiecesDependent Then intOrderQTY = intPcsPerPack

                        ' RemainingTraysAlert runs straight after the order update so its alert
                        ' reflects the tray just scanned.
                        clsDbSMSOrders.UpdateOrderProductScanned(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, decWeight, intOrderQTY, objLastTranID, objProductEntityTemp.ProductWeightBased)
                        RemainingTraysAlert()
                    End If


                    ' The carton closes when the packed count reaches the carton target or when
                    ' m_intRemainTrays is 1. For example, a target of 10 with qty now 10 closes
                    ' the carton, and so does qty 4 when one tray remains.
                    If MDLDecleration.g_blnPrintTotalLabel And (intProductProductionPackedQTY >= intProductProductionPackets Or m_intRemainTrays = 1) Then
                        Dim objLastTransactionID As Object
                        ' Resetting the stored production totals first means the next tray starts
                        ' a fresh count and, with a zero carton ID, a new carton.
                        clsDbPCSProductProduction.ResetProductProductionPacked(cnnPCSTables, objProductEntityTemp.ProductCode, MDLDecleration.g_strComputerName)

                        ' Stock is updated by the whole carton weight only when it was not already
                        ' updated tray by tray above.
                        If Not MDLDecleration.g_blnUpdateProductLevelByTray And Not MDLDecleration.g_blnMarkTransacionAsSold Then
                            Dim strProductCode = clsMethods.AddleadingZeros(objProductEntityTemp.ProductCode, 4)

                            Log.LogInfo("UpdateProductLevelCount By Carton...")
                            clsDbPCSProduct.UpdateProductLevelCount(strProductCode, CSng(decProductProductionPackedWeight), 1)
                        End If


                        ' Converts the pack count into a piece count for the carton record. For
                        ' example, 10 packs of 3 items record 30.
                        If objProductEntityTemp.CurrentItemPersPack > 1 Then intProductProductionPackedQTY = intProductProductionPackedQTY * objProductEntityTemp.CurrentItemPersPack

                        Log.LogInfo("Insert Transaction Carton...")

                        objProductEntityTemp.CurrentProductTrayPacked = intProductProductionPackedQTY
                        ' Total weight is passed as both label and actual weight, and the two True
                        ' flags separate this carton transaction from the tray transactions
                        ' written with False, False.
                        objLastTransactionID = clsDbPCSTransaction.InsertTransaction(objProductEntityTemp, decProductProductionPackedWeight, decProductProductionPackedWeight, intProductProductionPackedQTY, objLabelSerialNo, True, True)

                        Log.LogInfo("Transaction ID " & objLastTransactionID.ToString & " has been inserted successfully!")

                        ' Re-points every tray row stored under this carton ID at the carton
                        ' transaction just inserted.
                        clsDbPCSCartonDetails.UpdateCartonIDForPackets(lngProductProductionCartonID, objLastTransactionID)
                    End If

                    ' Reloads production so the form shows the totals just saved or reset.
                    If MDLDecleration.g_blnPrintTotalLabel Then
                        LoadProductProduction()
                    End If

                    ' Refreshes the order view for the current application mode; pick-by-product
                    ' mode also runs UpdateOrderPickByProduct after reloading its details.
                    If MDLDecleration.g_blnEnableUpdatePickedQtyToSMSOrder Then
                        Select Case MDLDecleration.g_ApplicationMode
                            Case MDLDecleration.ApplicationMode.PickOrderByCustomer
                                LoadOrderDetails(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID)
                            Case MDLDecleration.ApplicationMode.PickOrderByProduct
                                LoadOrderDetailsPickByProduct(m_lngCurrentSMSProductID, m_strCurrentSMSOrderItemType, m_lngCurrentSMSOrderID)
                                UpdateOrderPickByProduct()
                        End Select
                    End If
                End If

                cnnPCSTables.Close()
            End Using

        Catch exception As Exception
            clsMethods.ShowMessage(exception.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the PC-as-client connection to the Espera machine on a new background thread,
    ''' replacing any thread from an earlier call. The outcome is not known when this returns; it
    ''' arrives later through ThreadClientConnected and ThreadException.
    ''' </summary>
    Private Function InitialiseEsperaConnection() As Boolean
        Dim blnIsOpen As Boolean = False

        Try
            ' An earlier connection thread is aborted and given up to 500 ms to end; any error
            ' from this is ignored so a fresh thread can still start.
            If m_ThreadOpenEsperaConnection IsNot Nothing Then
                Try
                    m_ThreadOpenEsperaConnection.Abort()
                    m_ThreadOpenEsperaConnection.Join(500)
                Catch objException As Exception
                End Try
            End If

            ' The client object is created once and reused on later calls, so its event handlers
            ' stay attached; only its addresses and ports are refreshed.
            If m_clsEsperaClient Is Nothing Then m_clsEsperaClient = New clsEsperaClient

            m_clsEsperaClient.PCIPAddress = MDLDecleration.g_strCurrIPAddress
            m_clsEsperaClient.PCPort = MDLDecleration.g_intPCControllerPort
            m_clsEsperaClient.LabellerMachineIPAddress = MDLDecleration.g_strEsperaIPAddress
            m_clsEsperaClient.LabellerMachinePort = MDLDecleration.g_intEsperaMachinePort

            ' The socket is opened on its own thread so the form does not block while the machine
            ' is unreachable.
            m_ThreadOpenEsperaConnection = New Thread(AddressOf m_clsEsperaClient.InitializeESTClientStocketToPC)
            m_ThreadOpenEsperaConnection.Start()

        Catch ex As System.Threading.ThreadAbortException
            Throw ex
        Catch objException As Exception
            Throw objException
        End Try

        Return blnIsOpen
    End Function

    ''' <summary>
    ''' This flag decides whether SendData sends anything at all.
    ''' </summary>
    Private Sub m_clsEsperaClient_ThreadClientConnected(ByVal blnConnected As Boolean) Handles m_clsEsperaClient.ThreadClientConnected
        m_blnLabellerMachineConnected = blnConnected
    End Sub

    ''' <summary>
    ''' Besides reporting the error, the flag records that the client socket failed to open, for
    ''' other code in the form to read.
    ''' </summary>
    Private Sub m_clsEsperaClient_ThreadException(ByVal strException As String) Handles m_clsEsperaClient.ThreadException
        clsMethods.ShowMessage("Espera Communication Port 8102 Error: " & strException, "Error", False, Nothing)
        m_blnLabellerMachineOpenSocketError = True
    End Sub

#End Region

#Region "PC as SERVER"

    ''' <summary>
    ''' Starts the PC-as-server listener: the PC's own address and port act as master and the Espera
    ''' machine's address and port as client. Any existing listener is disconnected and dropped
    ''' first, so only one listener object is ever held.
    ''' </summary>
    Private Sub OpenSendReceivePortOnPC_Espera()
        If m_clsEsperaListener IsNot Nothing Then
            m_clsEsperaListener.Disconnect()
            m_clsEsperaListener = Nothing
        End If

        m_clsEsperaListener = New clsEsperaListener
        m_clsEsperaListener.MasterIPAddress = MDLDecleration.g_strCurrIPAddress
        m_clsEsperaListener.MasterPort = MDLDecleration.g_intPCControllerPort
        m_clsEsperaListener.ClientIPAddress = MDLDecleration.g_strEsperaIPAddress
        m_clsEsperaListener.ClientPort = MDLDecleration.g_intEsperaMachinePort

        m_clsEsperaListener.StartListening()
    End Sub

    ''' <summary>
    ''' Builds an Espera command for the given action and sends it through the listener. Built-in
    ''' commands are framed with STX (Chr 2) and ETX (Chr 3), while Custom sends strData exactly as
    ''' given, with no framing added. Start_PID places strPID inside its command; the other built-in
    ''' actions ignore strPID and strData.
    ''' </summary>
    Private Sub SendData(ByVal objAction As clsEsperaListener.Action,
                         Optional ByVal strPID As String = "", Optional ByVal strData As String = "")
        Try
            Dim strSend As String = ""

            ' While m_blnLabellerMachineConnected is False, nothing is sent and no message is
            ' shown; the missing-listener message is shown only when the flag is True.
            If m_blnLabellerMachineConnected = True Then
                If m_clsEsperaListener IsNot Nothing Then
                    Select Case objAction
                        Case clsEsperaListener.Action.Start_PID
                            strSend = Chr(2) + "824[0]1|\1[1]0|" + strPID + "\1[1]1|0\824[0]0|\" + Chr(3)
                        Case clsEsperaListener.Action.Stop_PID
                            strSend = Chr(2) + "826[0]1|S\" + Chr(3)
                        Case clsEsperaListener.Action.Alive
                            strSend = Chr(2) + "820[1]1|\" + Chr(3)
                        Case clsEsperaListener.Action.Connection_Connected
                            strSend = Chr(2) + "701[0]1|0\" + Chr(3)
                        Case clsEsperaListener.Action.Connection_Disconnected
                            strSend = Chr(2) + "701[0]1|1\" + Chr(3)
                        Case clsEsperaListener.Action.Custom
                            strSend = strData
                    End Select

                    ' An action not listed in the Select leaves strSend empty, and the empty
                    ' string is still passed to the listener.
                    m_clsEsperaListener.SendData(strSend)
                Else
                    clsMethods.ShowMessage("The connection between PC and Espera machine has not established!", "Error", False, Nothing)
                End If
            End If

        Catch ex As System.Threading.ThreadAbortException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Replies to a new connection with the connection-initialised command; a disconnect
    ''' notification (False) sends nothing.
    ''' </summary>
    Private Sub m_clsEsperaListener_ThreadClientConnected(ByVal blnConnected As Boolean) Handles m_clsEsperaListener.ThreadClientConnected
        If blnConnected Then
            Log.LogInfo("Send Connection initialized completed command (701[0]1|0\).")
            SendData(clsEsperaListener.Action.Connection_Connected)
        End If
    End Sub

    ''' <summary>
    ''' Non-weight data from the machine is received but deliberately left unhandled.
    ''' </summary>
    Private Sub m_clsEsperaServer_ThreadClientRecData(ByVal strDataRX As String) Handles m_clsEsperaListener.ThreadClientRecData
    End Sub

    ''' <summary>
    ''' Weight packets are forwarded straight to the parser.
    ''' </summary>
    Private Sub m_clsEsperaServer_ThreadClientWeightData(ByVal strDataRX As String) Handles m_clsEsperaListener.ThreadClientWeightData
        ProcessEsperaWeightPacket(strDataRX)
    End Sub

    Private Sub m_clsEsperaServer_ThreadException(ByVal strException As String) Handles m_clsEsperaListener.ThreadException
        clsMethods.ShowMessage("PC Communication Port 8104 Error: " & strException, "Error", False, Nothing)
        SetLabelPrompText("")
    End Sub

    ''' <summary>
    ''' Parses an Espera packet made of backslash-separated segments, each a field code followed by
    ''' pipe-separated values, into a label weight, an actual weight and an optional serial number.
    ''' Packets are ignored while no product code is selected, when empty, or when they have fewer
    ''' than 19 segments. Later segments with the same code overwrite earlier values.
    ''' </summary>
    Private Sub ProcessEsperaWeightPacket(ByVal strPacket As String)
        If m_ProductEntity.ProductCode <> "" Then
            'Weight:1[5]0|746|, Unit:[6]1|0|, Tare:1[7]0|0|, BaseWt:1[37]0|1766|, Challan No:3[0]1|",waitsts: 0, DPW: 0, Trayid: 0, Print: 4114 

            'E.g  1[0]0|2|\1[1]0|1780\1[1]1|0\1[2]0|2753\1[2]1|0\1[10]0|0\1[10]1|1|\1[10]2|200\1[10]3|0\1[10]4|4390\1[10]5|0\1[10]6|0\1[5]0|746|\1[6]0|528|\1[6]1|1|\1[7]0|0|\1[37]0|1766|\1[37]1|0|\1[37]2|0|\1[37]3|0|\1[37]4|0|\1[37]5|0|\3[0]1|",waitsts: 0, DPW: 0, Trayid: 0, Print: 4103

            Dim decActualWeight As Decimal = 0D
            Dim decWeight As Decimal = 0D
            Dim arrPackets() As String
            Dim objLabelSerialNo = Nothing

            If Not String.IsNullOrEmpty(strPacket) Then
                arrPackets = Split(strPacket, "\")
                ' A packet with fewer than 19 segments is skipped without logging, so short or
                ' partial packets leave no trace in the log.
                If arrPackets.Length >= 19 Then

                    ' The value is the text after the first pipe. For "1[5]0|746|" the label
                    ' weight is Mid("746", 1, 6) = 746, and only the first 6 characters are kept.
                    ' For "1[37]0|1766|" the actual weight is 1766. A failed actual-weight parse
                    ' is swallowed and leaves it at 0.
                    For intIndex As Integer = 0 To arrPackets.Length - 1
                        Dim strPacketData As String = arrPackets(intIndex)

                        '1[5]0 is actual weight print on label
                        If strPacketData.StartsWith("1[5]0") Then
                            'Step 1:
                            decWeight = clsMethods.ParseDecimal(Mid(Split(strPacketData, "|")(1), 1, 6), 0D, -1)

                        ElseIf strPacketData.StartsWith("1[37]0") Then
                            Try
                                'Step 2:
                                decActualWeight = clsMethods.ParseDecimal(Split(strPacketData, "|")(1), 0D, -1)
                            Catch ex As Exception
                            End Try
                        ElseIf strPacketData.StartsWith("1[0]5") Then
                            ' Serial handling is skipped unless the setting is on; any error
                            ' leaves objLabelSerialNo with whatever it held before the failing
                            ' step.
                            Try
                                If MDLDecleration.g_blnEsperaUseSerialForPCSExternalSerial Then
                                    'Step 3: 
                                    objLabelSerialNo = Split(strPacketData, "|")(1)

                                    ' Zero-pads the serial to the configured length. For example,
                                    ' "123" with length 8 becomes "00000123"; a length of 0 or
                                    ' less leaves it as received.
                                    If MDLDecleration.g_intEsperaSerialLength > 0 Then
                                        objLabelSerialNo = objLabelSerialNo.ToString().PadLeft(MDLDecleration.g_intEsperaSerialLength, "0"c)
                                    End If

                                    ' Overwrites the leading characters with the machine number.
                                    ' For example, "00000123" with machine number "7" becomes "7"
                                    ' + "0000123" = "70000123", so the length is kept. A serial
                                    ' shorter than the machine number makes Substring throw, and
                                    ' the padded value is kept.
                                    If (MDLDecleration.g_strEsperaMachineNo.Trim <> "") Then
                                        objLabelSerialNo = MDLDecleration.g_strEsperaMachineNo + objLabelSerialNo.ToString().Substring(MDLDecleration.g_strEsperaMachineNo.Trim.Length)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    Next

                    Log.LogInfo("----------------START PROCESSING----------------")
                    Log.LogInfo("Processing Espera scale packet: " & strPacket.Replace(Chr(2), "<STX>").Replace(Chr(3), "<ETX>").Replace(Chr(13), "<CR>").Replace(Chr(10), "<LF>"))
                    Log.LogInfo("Espera weight: " & decWeight)

                    ' A zero or unparsed label weight records nothing. When the actual weight is
                    ' missing, it falls back to the label weight, so both are positive from here
                    ' on.
                    If decWeight > 0 Then
                        If decActualWeight = 0 Then decActualWeight = decWeight

                        ' Tray-carton mode uses the carton-aware path; otherwise each weight is
                        ' processed by ProcessWeightPacket.
                        If MDLDecleration.g_blnEnableTrayCartonMode Then
                            ProcessWeightPacket_V2(decWeight, decActualWeight, objLabelSerialNo)
                        Else
                            ProcessWeightPacket(decWeight, decActualWeight, objLabelSerialNo)
                        End If
                    End If

                    Log.LogInfo("Completed processing of Espera scale packet")
                End If
            End If
        End If
    End Sub
#End Region

#End Region

#Region "Dibal Machine Code"

    ''' <summary>
    ''' Starts the Dibal scale reader when blnIsOpen is True and stops it when False. The scale
    ''' reuses the Espera IP address and the PC-controller and Espera machine ports from the
    ''' settings. Errors from either branch end in a message box and a cleared client.
    ''' </summary>
    Private Sub StartReceivingData_Dibal(ByVal blnIsOpen As Boolean)
        Try
            If blnIsOpen Then
                m_objDibalScale = New DibalScale
                m_objDibalScale.MasterAddress = 0
                m_objDibalScale.IpAddress = MDLDecleration.g_strEsperaIPAddress
                ' The PC-controller port is used for receiving and the machine port for sending,
                ' matching how the Espera listener uses them as master and client ports.
                m_objDibalScale.RxPort = MDLDecleration.g_intPCControllerPort
                m_objDibalScale.TxPort = MDLDecleration.g_intEsperaMachinePort
                m_objDibalScale.Model = "LSERIES"
                m_objDibalScale.Group = 0
                m_objDibalScale.Display = ""
                m_objDibalScale.Section = ""
                m_objDibalScale.LogsPath = MyAppSettingsModule.g_AppSettings.LogFileDir

                m_clsDibalClient = New clsDibalClient(m_objDibalScale)
                m_clsDibalClient.ReadRegisterTimeout = MDLDecleration.g_intDeviceConnectionTimeout
                m_clsDibalClient.PCIPAddress = MDLDecleration.g_strCurrIPAddress
                m_clsDibalClient.PCLogFilePath = MyAppSettingsModule.g_AppSettings.LogFileDir

                ' The scale object is passed as the thread's start parameter, and the thread name
                ' includes the scale IP so it can be told apart in the logs.
                m_ThreadDibalReceiveData = New Thread(New ParameterizedThreadStart(AddressOf m_clsDibalClient.ReadDibalSegment))
                m_ThreadDibalReceiveData.Name = "DibalScale_" & m_objDibalScale.IpAddress
                m_ThreadDibalReceiveData.Start(m_objDibalScale)

                ' The monitoring cancel flag is cleared and the machine is marked connected as
                ' soon as the thread is started, before any reading has succeeded.
                m_clsDibalClient.CancelMonitoringRegister = False
                m_blnLabellerMachineConnected = True
            Else
                ' Stopping order: stop labelling, ask the reader to cancel, wait a second, drop
                ' the client, then wait for the thread itself to finish.
                Try
                    If m_clsDibalClient IsNot Nothing Then
                        m_clsDibalClient.StopLabelling()
                        m_clsDibalClient.CancelMonitoringRegister = True
                        Thread.Sleep(1000)
                        m_clsDibalClient = Nothing
                    End If
                    ' Application.DoEvents keeps the form processing messages while this loop
                    ' waits for the reader thread to exit, instead of freezing the UI.
                    While m_ThreadDibalReceiveData IsNot Nothing AndAlso m_ThreadDibalReceiveData.IsAlive
                        Application.DoEvents()
                        Thread.Sleep(5)
                    End While

                    m_ThreadDibalReceiveData = Nothing
                    m_blnLabellerMachineConnected = False
                Catch objException As Exception
                    ' On failure, state is still reset to disconnected before the exception is
                    ' rethrown to the outer handler.
                    If m_clsDibalClient IsNot Nothing Then m_clsDibalClient.CancelMonitoringRegister = True
                    m_ThreadDibalReceiveData = Nothing
                    m_blnLabellerMachineConnected = False
                    Throw
                End Try
            End If
        Catch objException As Exception
            MessageBox.Show(objException.Message, "Error")

            m_clsDibalClient = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sends the selected product to the Dibal scale while it is stopped, updating the prompt at
    ''' each step. Send buttons are re-enabled only when every step succeeds; after an error they
    ''' stay as they were.
    ''' </summary>
    Private Sub SendDataToDibalScale()
        Try
            SetLabelPrompText(m_constSTOPPING_CONVEYOR_LABELLER_MACHINE)

            m_clsDibalClient.StopLabelling()

            SetLabelPrompText(m_constSENDING_DATA_LABELLER_MACHINE)
            DownloadDataToDibalScale(CInt(MDLDecleration.g_lngCurrentCustomerOEMID), m_ProductEntity)

            SetLabelPrompText(m_constSTARTING_CONVEYOR_LABELLER_MACHINE)
            ' Blocks the calling thread for the configured delay in seconds; for example, a
            ' setting of 3 waits 3000 ms.
            Thread.Sleep(1000 * MDLDecleration.g_intEsperaCallingPIDDelayInSeconds)

            btnSend.Enabled = True
            btnSendUpdate.Enabled = True
        Catch objException As Exception
            MessageBox.Show(objException.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Converts the product and code configuration into scale registers, logs each one, and sends
    ''' them in one call. Any reply other than "OK" becomes an exception naming this method, which
    ''' is shown in a message box here rather than passed to the caller.
    ''' </summary>
    Private Sub DownloadDataToDibalScale(ByVal intCodeConfig As Integer, ByVal objProduct As clsProductEntity)
        Dim colDibalRegisters As List(Of DibalRegister) =
            clsDibalHelper.GetImportProductToDibalRegister(intCodeConfig, objProduct)

        Dim objScale As New List(Of DibalScale)
        objScale.Add(m_objDibalScale)

        For Each objDibalRegister As DibalRegister In colDibalRegisters
            Log.LogInfo(objDibalRegister.register)
        Next

        Try
            Dim strResult As String = m_clsDibalClient.SendMultiRegisters(colDibalRegisters, 2)

            If Not strResult = "OK" Then
                Throw New Exception("Dibal Scale TX Communication Error: " + strResult + vbCrLf + "Source: " +
                   Reflection.MethodBase.GetCurrentMethod().Name.ToString)
            End If
        Catch objException As Exception
            MessageBox.Show(objException.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Turns a Dibal weight reading into a tray record, using the scale's sequence number as the
    ''' label serial. Readings are ignored when no product is selected or when the weight is not
    ''' positive. Dibal weights always go to ProcessWeightPacket, whatever the tray-carton mode
    ''' setting.
    ''' </summary>
    Private Sub m_clsDibalClient_GotWeight(sender As Object, e As GotWeightEventArgs) Handles m_clsDibalClient.GotWeight

        If m_ProductEntity.ProductCode <> "" Then
            If e.Weight > 0 Then
                If m_ProductEntity.ProductWeightBased Then
                    ProcessWeightPacket(e.Weight, e.Weight, e.Sequence)
                ElseIf m_ProductEntity.ProductFixedWeight > 0 Then
                    ProcessWeightPacket(m_ProductEntity.ProductFixedWeight, e.Weight, e.Sequence)
                Else
                    ProcessWeightPacket(e.Weight, e.Weight, e.Sequence)
                End If 'product may be either Box or Each 
            End If
        End If
    End Sub

    ''' <summary>
    ''' A receive error also disconnects, so the scale must be reconnected before further weights
    ''' are taken.
    ''' </summary>
    Private Sub m_clsDibalClient_ThreadException(ByVal strException As String) Handles m_clsDibalClient.ThreadExceptionRX
        clsMethods.ShowMessage("Dibal Scale RX Communication Error: " & strException, "Error", False, Nothing)
        SetLabelPrompText("")
        DoDisconnect()
    End Sub

#End Region


    ''' <summary>
    ''' Fills the run combo and adds a row with run number 0 at the top, selected by default, ahead
    ''' of the real runs.
    ''' </summary>
    Private Sub PopulateRunCombo()
        Try
            Dim dtb As DataTable = clsDbSMSCompany.GetCompanyRunNos()

            Dim row As DataRow = dtb.NewRow()
            row("CompanyTruckRunNo") = 0
            dtb.Rows.InsertAt(row, 0)

            cmbRun.DataSource = dtb
            cmbRun.DisplayMember = "CompanyTruckRunNo"
            cmbRun.ValueMember = "CompanyTruckRunNo"
            cmbRun.SelectedIndex = 0
        Catch exception As Exception
            clsMethods.ShowMessage(exception.Message, "Error", False, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The blank first row is filled by column position, so the table's first column must be the
    ''' location ID and its second the description.
    ''' </summary>
    Private Sub PopulateLocationCombo()
        Try
            Dim dtb As DataTable = clsDbSMSProductLocation.GetProductLocations

            Dim row As DataRow = dtb.NewRow()
            row(0) = 0
            row(1) = ""
            dtb.Rows.InsertAt(row, 0)

            cmbLocation.DataSource = dtb
            cmbLocation.DisplayMember = "ProductLocationDescription"
            cmbLocation.ValueMember = "ProductLocationID"
            cmbLocation.SelectedIndex = 0
        Catch exception As Exception
            clsMethods.ShowMessage(exception.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no sub-group custom text is configured. Otherwise the column name is built
    ''' from that text; for example, "2" gives "CompanyCustomText2", and the table's first column
    ''' must be that column so the blank first row lands in it.
    ''' </summary>
    Private Sub PopulateSubGroupCombo()
        Try
            If MDLDecleration.g_strBoningRoomSubGroupCustomText = "" Then Exit Sub

            Dim dtb As DataTable = clsDbSMSCompany.GetCompanySubGroups(MDLDecleration.g_strBoningRoomSubGroupCustomText)

            Dim row As DataRow = dtb.NewRow()
            row(0) = ""
            dtb.Rows.InsertAt(row, 0)

            cmbSubGroup.DataSource = dtb
            cmbSubGroup.DisplayMember = "CompanyCustomText" & MDLDecleration.g_strBoningRoomSubGroupCustomText
            cmbSubGroup.ValueMember = "CompanyCustomText" & MDLDecleration.g_strBoningRoomSubGroupCustomText
            cmbSubGroup.SelectedIndex = 0
        Catch exception As Exception
            clsMethods.ShowMessage(exception.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the current product, reads printer settings, and sets the retail-ready and send
    ''' controls to their starting state. It then loads the label format, combos and production
    ''' totals, and shows any error in a message instead of stopping the form.
    ''' </summary>
    Private Sub frmPickOrder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            MDLDecleration.g_strCurrentProductCode = ""
            m_strPrinter1Name = MyAppSettingsModule.g_AppSettings.Printer1Name
            m_strPrinter2Name = MyAppSettingsModule.g_AppSettings.Printer2Name

            btnBypassFirstPrinter.Text = m_strPrinter1Name
            MDLDecleration.g_blnBypass1stPrinter = False

            m_blnEnableUpdatePackPerCarton = MyAppSettingsModule.g_AppSettings.EnableUpdatePackPerCarton

            SetFormText()
            lblPrompt.Text = ""
            txtCustomerOEM.Text = MDLDecleration.g_lngCurrentCustomerOEMID.ToString
            lblCutomerDescription.Text = MDLDecleration.g_strCurrentCustomerOEMDescription

            txtItemsPerPack.Text = "1"
            btnSend.Visible = False
            btnSendUpdate.Visible = False

            btnRetailReady.BackColor = Me.BackColor
            m_blnCurrentFresh = True
            MDLDecleration.g_blnRetailReadyMode = False

            tmrSchedule.Enabled = True

            If MDLDecleration.g_blnRetailReadyEnabled Then
                btnRetailReady.Enabled = True
            Else
                btnRetailReady.Enabled = False
                btnRetailReady.Text = "FEATURE BLOCKED"
            End If

            ShowHideControls()

            ' The click handler toggles by the button's current text, so this switches
            ' retail-ready mode on only if the button reads "DISABLED" at this point.
            If MDLDecleration.g_blnRetailReadyEnabled And MDLDecleration.g_blnDefaultRetailReadyModeEnabled Then
                btnRetailReady_Click(Nothing, Nothing)
            End If

            IniGridLayouts()

            clsDbPCSLabelFormat.GetLabelFormatValueByID(MDLDecleration.g_intLabelFormatID)
            PopulateRunCombo()
            PopulateLocationCombo()
            PopulateSubGroupCombo()

            LoadProductProduction()
        Catch exception As Exception
            clsMethods.ShowMessage(exception.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Downloads all products to the Espera machine only after the user confirms with OK. Cancel
    ''' does nothing, and any error is shown with Err.Number and the full exception text.
    ''' </summary>
    Private Sub btnDownloadProducts_Click(sender As Object, e As EventArgs)

        Try
            Dim strPrompt As String = "You are about to download all retail products to Espera Machine." & vbNewLine &
                 "It will take up to 10 minutes depends on your product list size." & vbNewLine &
                 "You only need to do it when using Espera Offline. Otherwise, click Send button for downloading current selecting product instead." & vbNewLine & vbNewLine &
                 "Are you sure you want to proceed?"

            If MsgBox(strPrompt, vbOKCancel, "Download Confirmation") = vbOK Then
                mdlMain.DownloadProductToEspera()
            End If

        Catch ex As Exception
            Dim msg As String
            msg = "Exception Number: " + Err.Number.ToString() +
            vbCrLf + vbCrLf + "Exception Information :" + ex.ToString()
            MessageBox.Show(msg, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Reloads the order list for the current application mode; other modes do nothing.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click

        Try
            Select Case MDLDecleration.g_ApplicationMode
                Case MDLDecleration.ApplicationMode.PickOrderByCustomer
                    LoadOrders(-1)
                Case MDLDecleration.ApplicationMode.PickOrderByProduct
                    LoadOrdersPickByProduct("", False)
            End Select

        Catch exception As Exception
            clsMethods.ShowMessage(exception.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles retail-ready mode by the button's current text, so any text other than "DISABLED"
    ''' switches the mode off. When a product is selected, it then refreshes the product's
    ''' retail-ready details and either loads its stored label formats or saves the current ones for
    ''' it.
    ''' </summary>
    Private Sub btnRetailReady_Click(sender As Object, e As EventArgs) Handles btnRetailReady.Click

        Dim blnResult As Boolean

        Try
            If btnRetailReady.Text = "DISABLED" Then
                MDLDecleration.g_blnRetailReadyMode = True
                btnRetailReady.Text = "ENABLED"
                btnRetailReady.BackColor = Color.Beige
            Else
                MDLDecleration.g_blnRetailReadyMode = False
                btnRetailReady.Text = "DISABLED"
                btnRetailReady.BackColor = Me.BackColor
            End If


            If m_ProductEntity.ProductCode <> "" Then
                UpdatePackageOffset()

                UpdateRetailReadyProductInfo()

                ' Looks up the stored tray and carton label formats for this product, customer and
                ' tray label-format group.
                blnResult = clsDbPCSxITFProductLabelFormat.GetProductLabelData(m_ProductEntity, m_intCurrentCustomerID, MDLDecleration.g_intTrayLabelFormatGroupID)

                ' Stored formats replace the global tray and carton format IDs, and the tray
                ' format's details and name are reloaded.
                If blnResult = True Then
                    MDLDecleration.g_intLabelFormatID = m_ProductEntity.ProductLabelFormat.TrayLabelFormatID
                    MDLDecleration.g_intLabelFormatIDCarton = m_ProductEntity.ProductLabelFormat.CartonLabelFormatID

                    clsDbPCSLabelFormat.GetLabelFormatValueByID(MDLDecleration.g_intLabelFormatID)
                    btnLabelFormat.Text = MDLDecleration.g_strLabelFormatName
                Else
                    ' With no stored entry, the current global format IDs are saved for this
                    ' product and customer, together with its tare weight and packs per carton.
                    clsDbPCSxITFProductLabelFormat.Insert(m_ProductEntity.ProductCode, m_intCurrentCustomerID,
                                                          CStr(MDLDecleration.g_intLabelFormatID), CStr(MDLDecleration.g_intLabelFormatIDCarton),
                                                          CStr(MDLDecleration.g_intTrayLabelFormatGroupID), m_ProductEntity.CurrentTareWeight,
                                                          m_ProductEntity.CurrentPacksCarton)
                End If
            End If

        Catch exception As Exception
            clsMethods.ShowMessage(exception.Message, "Error", False, Nothing)
        End Try
    End Sub

End Class
