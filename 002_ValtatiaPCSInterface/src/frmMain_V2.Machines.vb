' This partial form class drives each supported labeller machine and feeds their weights into one
' shared weighing path. Each machine has a connect or listen routine that creates or tears down a
' client or listener field on the form, and most also have a send routine. A send routine stops
' the conveyor or infeed, downloads the product held in m_ProductEntity, waits configured delays,
' selects the product number and restarts the line. Event handlers from these clients write the
' shared flags m_blnLabellerMachineConnected and m_blnLabellerMachineOpenSocketError. Weights from
' parsed packets, listeners and package counts all end in ProcessWeightPacket as total weight, net
' weight and an optional serial or sequence. The send routines block the calling thread with
' Thread.Sleep, so they need their client connected first.
Imports System.Reflection
Imports System.Threading
Imports Valtatia.Logging
Imports UnifiedAutomation.UaBase

Partial Public Class frmMain_V2
    Inherits System.Windows.Forms.Form

#Region "    Espera"

    ''' <summary>
    ''' Sends Stop_PID, optionally pushes the single product when blnUpdateProduct is True, then
    ''' always sends the field overrides and, if any free-text flag is set, the free-text overrides.
    ''' Each download is followed by a wait on the slave folder, and Start_PID is sent last. An
    ''' exception from a helper call leaves this method early, with the keep-alive timer still off
    ''' and the send buttons untouched.
    ''' </summary>
    Private Sub SendDataToEsperaMachine(Optional blnUpdateProduct As Boolean = False)
        ' Slave import folder on the Espera machine's network share, built from the machine IP
        ' setting. All three waits below poll it, each for at most the device timeout.
        Dim strEsperaSlaveDownLoadPath As String = "\\" & g_strEsperaIPAddress & "\Espera\Import\Slave\"
        Dim dtmWaitUntil As DateTime
        CalculateEsparaZTotal()
        ' The keep-alive timer stays off from here until after Start_PID, so it does not run
        ' during the stop, download and start sequence.
        tmrKeepEsperaConnectionAlive.Enabled = False
        SetLabelPrompText(m_constSTOPPING_CONVEYOR_LABELLER_MACHINE)
        ' Stop has no PID argument, and the 500 ms pause comes before any file is written to the
        ' machine.
        SendData(clsEsperaListener.Action.Stop_PID, "", "")
        System.Threading.Thread.Sleep(500)

        If blnUpdateProduct Then
            SetLabelPrompText(m_constSENDING_DATA_LABELLER_MACHINE)
            clsEsperaHelpers.DownloadProductSingleToEspera(m_ProductEntity)
            ' Each of the three waits sets a new deadline, so a full send can poll for up to three
            ' timeouts. With a 30 second timeout, that is up to 90 seconds plus the fixed sleeps.
            dtmWaitUntil = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
            Do
                Try
                    ' Polls every 500 ms for as long as the file exists in the slave folder, up to
                    ' the device timeout. If the check throws or the time is up, the wait ends and
                    ' the send carries on as if the file were gone.
                    If DoesEsperaFileExist(strEsperaSlaveDownLoadPath) AndAlso DateTime.Now < dtmWaitUntil Then
                        System.Threading.Thread.Sleep(500)
                        Continue Do
                    End If
                Catch ex As Exception
                    'dont throw error, espera had changed data structure, from select database and start new batch process
                    'now product is directly save at its database, and start new batch will select that database
                End Try
                Exit Do
            Loop
            ' This extra pause only runs on the update path. A setting of 3 gives 3000 ms.
            System.Threading.Thread.Sleep(1000 * g_intEsperaCallingPIDDelayForUpdateInSeconds)
        End If

        SetLabelPrompText(m_constSENDING_DATA_LABELLER_MACHINE)
        ' The override download runs on every send, whether or not the single product was pushed
        ' first.
        clsEsperaHelpers.DownloadProductToEsperaFieldsOverride(g_lngCurrentCustomerOEMID, m_ProductEntity)

        SetLabelPrompText(m_constUPDATING_LABELLER_MACHINE)
        dtmWaitUntil = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
        Do
            Try
                ' This is the same polling rule as the first wait, with a fresh deadline, and it
                ' waits on the override download.
                If DoesEsperaFileExist(strEsperaSlaveDownLoadPath) AndAlso DateTime.Now < dtmWaitUntil Then
                    System.Threading.Thread.Sleep(500)
                    Continue Do
                End If
            Catch ex As Exception
                'dont throw error, espera had changed data structure, from select database and start new batch process
                'now product is directly save at its database, and start new batch will select that database
            End Try
            Exit Do
        Loop

        ' Or here does not short-circuit. Any one of the three free-text flags is enough to send
        ' the free-text override and wait for it.
        If (g_blnEsperaUseFreeText1ForQtyInBarcode = True) Or (g_blnEsperaUseFreeText2ForGTINInBarcode = True) Or (g_blnEsperaUseFreeText3ForProductCustCode = True) Then
            clsEsperaHelpers.DownloadProductFreeTextToEsperaOverride(m_ProductEntity)
            dtmWaitUntil = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
            Do
                Try
                    If DoesEsperaFileExist(strEsperaSlaveDownLoadPath) AndAlso DateTime.Now < dtmWaitUntil Then
                        System.Threading.Thread.Sleep(500)
                        Continue Do
                    End If
                Catch ex As Exception
                    'dont throw error, espera had changed data structure, from select database and start new batch process
                    'now product is directly save at its database, and start new batch will select that database
                End Try
                Exit Do
            Loop

        End If

        ' This delay is counted in seconds before the start command. A setting of 2 sleeps 2000
        ' ms.
        System.Threading.Thread.Sleep(1000 * g_intEsperaCallingPIDDelayInSeconds)
        SetLabelPrompText(m_constSTARTING_CONVEYOR_LABELLER_MACHINE)
        ' Start takes the product's CurrentEsperaPID, unlike Stop, which is sent with an empty
        ' PID.
        SendData(clsEsperaListener.Action.Start_PID, m_ProductEntity.CurrentEsperaPID, "")
        System.Threading.Thread.Sleep(500)
        ' The keep-alive timer and both send buttons are only turned back on when the whole
        ' sequence completes without an exception.
        tmrKeepEsperaConnectionAlive.Enabled = True
        btnSend.Enabled = True
        btnSendUpdate.Enabled = True
    End Sub

    ''' <summary>
    ''' Packets arriving while no product code is loaded are ignored. The packet is split on
    ''' backslashes, and each field is matched by its literal prefix: one gives the weight, one the
    ''' piece weight and one the serial. When a prefix occurs more than once, the last matching
    ''' field wins.
    ''' </summary>
    Private Sub ProcessEsperaWeightPacket(strPacket As String)
        If m_ProductEntity.ProductCode <> "" Then
            Dim decMt As Decimal = 0.0
            Dim decPcsWeight As Decimal = 0.0
            Dim strEsperaGen5Code As String
            ' The serial stays Nothing unless the serial option is on and a matching field is
            ' present. In that case ProcessWeightPacket receives Nothing.
            Dim strEsperaSerial As Object = Nothing
            Dim strPacketArray As String()

            If Not String.IsNullOrEmpty(strPacket) Then
                strPacketArray = Split(strPacket, "\")

                ' Packets with fewer than 19 fields are dropped without any logging.
                If strPacketArray.Length >= 19 Then
                    For x As Integer = 0 To strPacketArray.Length - 1
                        strEsperaGen5Code = strPacketArray(x)
                        If strEsperaGen5Code.StartsWith("1[5]0") Then
                            Dim strWeight As String
                            ' Takes up to six characters after the first '|'; for
                            ' "1[5]0|001250xyz" that gives "001250". A field with no '|' makes the
                            ' index throw, and this branch has no Try, so the exception leaves the
                            ' method.
                            strWeight = Mid(Split(strEsperaGen5Code, "|")(1), 1, 6)
                            decMt = clsMethods.ParseDecimal(strWeight, 0.00, -1)
                        ElseIf strEsperaGen5Code.StartsWith("1[37]0") Then
                            Dim strPCSWeight As String
                            ' If this parse fails, decPcsWeight stays 0, and the fallback below
                            ' then copies the main weight into it.
                            Try
                                strPCSWeight = Split(strEsperaGen5Code, "|")(1)
                                decPcsWeight = clsMethods.ParseDecimal(strPCSWeight, 0.00, -1)
                            Catch ex As Exception
                                'dont throw exception, just use MT as the weight
                            End Try
                        ElseIf strEsperaGen5Code.StartsWith("1[0]5") Then
                            Try
                                If g_blnEsperaUseSerialForPCSExternalSerial Then
                                    strEsperaSerial = Split(strEsperaGen5Code, "|")(1)
                                    'pad the serial with zero if required
                                    If g_intEsperaSerialLength > 0 Then
                                        ' Left-pads with zeros to the configured length. With a
                                        ' length of 8, "1234" becomes "00001234".
                                        strEsperaSerial = strEsperaSerial.ToString.PadLeft(g_intEsperaSerialLength, "0"c)
                                    End If
                                    'replace machine no if such overwrite.
                                    If g_strEsperaMachineNo.Trim <> "" Then
                                        ' Replaces the leading characters with the machine number.
                                        ' With "07" and "00001234" the result is "07" & "001234" =
                                        ' "07001234". A serial shorter than the machine number
                                        ' makes Substring throw, and the empty Catch then keeps
                                        ' the padded serial.
                                        strEsperaSerial = g_strEsperaMachineNo & strEsperaSerial.ToString.Substring(g_strEsperaMachineNo.Trim.Length)
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    Next

                    'BARCODE INTERMEDIATE LOGGING
                    Log.LogInfo("----------------START PROCESSING----------------")
                    ' STX, ETX, CR and LF are written as readable tags, so the raw packet appears
                    ' on one log line.
                    Log.LogInfo("Processing Espera scale packet: " & strPacket.Replace(Chr(2), "<STX>").Replace(Chr(3), "<ETX>").Replace(Chr(13), "<CR>").Replace(Chr(10), "<LF>"))
                    Log.LogInfo("Espera weight: " & decMt)

                    ' A weight of zero or less is logged, but no weight is recorded.
                    If decMt > 0 Then
                        ' When no piece weight was found or parsed, the main weight is used for
                        ' both arguments.
                        If decPcsWeight = 0 Then decPcsWeight = decMt
                        ProcessWeightPacket(decMt, decPcsWeight, strEsperaSerial)
                    End If

                    'BARCODE INTERMEDIATE LOGGING
                    Log.LogInfo("Completed processing of Espera scale packet")
                End If

            End If
        End If
    End Sub

#End Region

#Region "    Digi Console"

    ''' <summary>
    ''' A client is only created when none exists, and disconnecting sets the field to Nothing, so
    ''' the next connect builds a fresh one. On any error the message is shown and the field is
    ''' cleared. The address and port come from the same settings the other machines use.
    ''' </summary>
    Private Sub ConnectToDigiConsole(blnConnect As Boolean)
        Try
            If blnConnect Then
                'Create New TCP Listener Only
                If m_clsDigiConsoleClient Is Nothing Then
                    m_clsDigiConsoleClient = New clsTCPClient(g_strEsperaIPAddress, g_intEsperaMachinePort)
                    m_clsDigiConsoleClient.Connect()
                End If
            Else
                If Not m_clsDigiConsoleClient Is Nothing Then
                    m_clsDigiConsoleClient.Disconnect()
                    m_clsDigiConsoleClient = Nothing
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            m_clsDigiConsoleClient = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Needs ConnectToDigiConsole to have run first, because every step sends through
    ''' m_clsDigiConsoleClient. The sequence is: stop the infeed, download, wait, select the PLU,
    ''' wait, set the dynamic text fields, then restart the infeed.
    ''' </summary>
    Private Sub SendDataToDigiConsole()
        SetLabelPrompText(m_constSTOPPING_CONVEYOR_LABELLER_MACHINE)
        m_clsDigiConsoleClient.SendData(clsDigiConsoleHelper.GetStartStopInfeedXML(False))

        SetLabelPrompText(m_constSENDING_DATA_LABELLER_MACHINE)
        DownloadDataToDigiConsole(g_lngCurrentCustomerOEMID, m_ProductEntity)

        SetLabelPrompText(m_constUPDATING_LABELLER_MACHINE)
        System.Threading.Thread.Sleep(1000 * g_intEsperaCallingPIDDelayInSeconds)
        ' The PLU is selected by CurrentEsperaPID only after the configured delay that follows the
        ' downloads.
        m_clsDigiConsoleClient.SendData(clsDigiConsoleHelper.GetSelectPLUXML(m_ProductEntity.CurrentEsperaPID))

        ' export Dynamic Fields to label Trays
        System.Threading.Thread.Sleep(1000 * g_intEsperaCallingPIDDelayInSeconds)
        If g_blnEnableBatchSelection Then
            ' Text_1 is only sent when batch selection is enabled. Text_2 is always sent.
            m_clsDigiConsoleClient.SendData(clsDigiConsoleHelper.SetDynamicFieldXML("Text_1", m_ProductEntity.CurrentBatchNo))
        End If
        m_clsDigiConsoleClient.SendData(clsDigiConsoleHelper.SetDynamicFieldXML("Text_2", m_ProductEntity.ProductCoOLDescription))

        SetLabelPrompText(m_constSTARTING_CONVEYOR_LABELLER_MACHINE)
        m_clsDigiConsoleClient.SendData(clsDigiConsoleHelper.GetStartStopInfeedXML(True))
        btnSend.Enabled = True
        btnSendUpdate.Enabled = True
    End Sub


    ''' <summary>
    ''' Sends nutrition, ingredients, barcode and product in that order, each through the same
    ''' connected client.
    ''' </summary>
    Private Sub DownloadDataToDigiConsole(intCodeConfig As Integer, objProduct As clsProductEntity)
        clsDigiConsoleHelper.DownloadNutrifactToDigiConsole(m_clsDigiConsoleClient, objProduct)
        clsDigiConsoleHelper.DownloadIngredientsToDigiConsole(m_clsDigiConsoleClient, objProduct)
        clsDigiConsoleHelper.DownloadBarcodeToDigiConsole(m_clsDigiConsoleClient, objProduct)
        clsDigiConsoleHelper.DownloadProductToDigiConsole(m_clsDigiConsoleClient, objProduct)
    End Sub

    Private Sub DownloadNutrifactToDigiConsole(objProduct As clsProductEntity)
    End Sub

    ''' <summary>
    ''' This flag is shared by every machine type's connection handler.
    ''' </summary>
    Private Sub m_clsDigiConsoleClient_ThreadClientConnected(blnConnected As Boolean) Handles m_clsDigiConsoleClient.ThreadClientConnected
        m_blnLabellerMachineConnected = blnConnected
    End Sub

    ''' <summary>
    ''' Sets the shared socket-error flag after showing the message with no owner window.
    ''' </summary>
    Private Sub m_clsDigiConsoleClient_ThreadException(strException As String) Handles m_clsDigiConsoleClient.ThreadException
        clsMethods.ShowMessage("Digi Console TCP Socket Port Error: " & strException, "Error", False, Nothing)
        m_blnLabellerMachineOpenSocketError = True
    End Sub

#End Region

#Region "    WordView"

    ''' <summary>
    ''' Unlike ConnectToDigiConsole, Connect is called whenever blnConnect is True, whether the
    ''' client was just created or already existed. A failure clears the field.
    ''' </summary>
    Private Sub ConnectToWorldView(blnConnect As Boolean)
        Try
            If blnConnect Then
                'Create New TCP Listener Only
                If m_clsWordviewClient Is Nothing Then _
                    m_clsWordviewClient = New clsTCPClient(g_strEsperaIPAddress, g_intEsperaMachinePort)
                m_clsWordviewClient.Connect()
            Else
                If Not m_clsWordviewClient Is Nothing Then
                    m_clsWordviewClient.Disconnect()
                    m_clsWordviewClient = Nothing
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            m_clsWordviewClient = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The listener is created on the PC controller port only if none exists, but StartListening
    ''' runs on every open call. Closing it clears the field.
    ''' </summary>
    Private Sub OpenLicensingPortOnPC_QuickSend(blnIsOpen As Boolean)
        Try
            If blnIsOpen Then
                'IMPORTANT NEED TO SPECIFY THE PORT UP TO USE
                If m_clsQuickSendListener Is Nothing Then _
                        m_clsQuickSendListener = New clsQuickSendListener(g_intPCControllerPort)

                m_clsQuickSendListener.StartListening()
            Else
                If Not m_clsQuickSendListener Is Nothing Then
                    m_clsQuickSendListener.Close()
                    m_clsQuickSendListener = Nothing
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            m_clsQuickSendListener = Nothing
        End Try
    End Sub

    Private Sub m_clsWordviewClient_ThreadClientConnected(blnConnected As Boolean) Handles m_clsWordviewClient.ThreadClientConnected
        m_blnLabellerMachineConnected = blnConnected
    End Sub

    Private Sub m_clsWordviewClient_ThreadException(strException As String) Handles m_clsWordviewClient.ThreadException
        clsMethods.ShowMessage("WorldView TCP Socket Port Error: " & strException, "Error", False, Nothing)
        m_blnLabellerMachineOpenSocketError = True
    End Sub

    ''' <summary>
    ''' The listener's sequence number is passed on as the label serial.
    ''' </summary>
    Private Sub m_clsQuickSendListener_GotWeight(sender As Object, e As clsQuickSendListener.GotWeightEventArgs) Handles m_clsQuickSendListener.GotWeight
        Log.LogInfo("Got Weight: " & e.Weight.ToString)
        ProcessQuickSendWeight(e.Weight, e.Sequence)
    End Sub

    Private Sub m_clsQuickSendListener_ThreadException(strException As String) Handles m_clsQuickSendListener.ThreadException
        clsMethods.ShowMessage("Quick Send TCP Socket Port Error: " & strException, "Error", False, Nothing)
        m_blnLabellerMachineOpenSocketError = True
    End Sub

    ''' <summary>
    ''' Both UI steps go through Invoke, which runs each one on the form's thread and waits for it.
    ''' The button click therefore completes before the message is shown, and the error is logged
    ''' only after both calls return. Nothing happens when blnConnected is True.
    ''' </summary>
    Private Sub m_clsQuickSendListener_ThreadClientConnected(blnConnected As Boolean) Handles m_clsQuickSendListener.ThreadClientConnected
        If Not blnConnected Then
            'disconnect labeller machine
            Me.Invoke(Sub()
                          btnConnect.PerformClick()
                      End Sub)
            Me.Invoke(Sub()
                          clsMethods.ShowMessage("Quick Send Disconnected!" + vbCrLf +
                                      "There is no more incoming weight data from Labeller machine." + vbCrLf + vbCrLf +
                                      "Please check labeller machine, clear all error if any and click Connect button " +
                                      "again", "Error", False, Me)
                      End Sub)
            Log.LogError("Quick Send Disconnected! There is no more incoming weight data from Labeller machine.")
        End If
    End Sub

    ''' <summary>
    ''' Builds the ingredient XML from the product and sends it as one message.
    ''' </summary>
    Private Sub DownloadIngredientToWorldView(objProduct As clsProductEntity)
        Dim strXML As String = clsWordViewHelper.GetAddIngredientXML(objProduct)
        m_clsWordviewClient.SendData(strXML)
    End Sub

    ''' <summary>
    ''' Builds the nutrition XML from the product and sends it as one message.
    ''' </summary>
    Private Sub DownloadNutrifactToWorldView(objProduct As clsProductEntity)
        Dim strXML As String = clsWordViewHelper.GetAddNutrifactXML(objProduct)
        m_clsWordviewClient.SendData(strXML)
    End Sub

    ''' <summary>
    ''' Passes the code configuration through to the PLU XML builder before sending.
    ''' </summary>
    Private Sub DownloadProductToWorldView(intCodeConfig As Integer, objProduct As clsProductEntity)
        Dim strXML As String = clsWordViewHelper.GetAddPLUXML(intCodeConfig, objProduct)
        m_clsWordviewClient.SendData(strXML)
    End Sub

    ''' <summary>
    ''' Sends ingredients, then nutrition, then the product record.
    ''' </summary>
    Private Sub DownloadDataToWorldView(intCodeConfig As Integer, objProduct As clsProductEntity)
        DownloadIngredientToWorldView(objProduct)
        DownloadNutrifactToWorldView(objProduct)
        DownloadProductToWorldView(intCodeConfig, objProduct)
    End Sub

    ''' <summary>
    ''' Follows the same stop, download, wait, select, wait, start order as SendDataToDigiConsole,
    ''' but sends no dynamic fields. Needs ConnectToWorldView to have run first.
    ''' </summary>
    Private Sub SendDataToWorldView()
        SetLabelPrompText(m_constSTOPPING_CONVEYOR_LABELLER_MACHINE)
        m_clsWordviewClient.SendData(clsWordViewHelper.GetStartStopInfeedXML(False, -1))

        SetLabelPrompText(m_constSENDING_DATA_LABELLER_MACHINE)
        DownloadDataToWorldView(g_lngCurrentCustomerOEMID, m_ProductEntity)

        SetLabelPrompText(m_constUPDATING_LABELLER_MACHINE)
        System.Threading.Thread.Sleep(1000 * g_intEsperaCallingPIDDelayInSeconds)
        m_clsWordviewClient.SendData(clsWordViewHelper.GetSelectPLUXML(m_ProductEntity.CurrentEsperaPID))

        System.Threading.Thread.Sleep(1000 * g_intEsperaCallingPIDDelayInSeconds)
        SetLabelPrompText(m_constSTARTING_CONVEYOR_LABELLER_MACHINE)
        m_clsWordviewClient.SendData(clsWordViewHelper.GetStartStopInfeedXML(True, -1))
        btnSend.Enabled = True
        btnSendUpdate.Enabled = True
    End Sub

    ''' <summary>
    ''' Weight-based products use the measured weight for both totals. Otherwise a positive fixed
    ''' weight becomes the total and the measured weight the net: fixed 0.5 and measured 0.512 give
    ''' ProcessWeightPacket(0.5, 0.512, serial). With no fixed weight the measured value is used
    ''' twice, and weights of zero or less are ignored.
    ''' </summary>
    Private Sub ProcessQuickSendWeight(decWeight As Decimal, Optional objLabelSerialNo As Object = Nothing)
        If decWeight > 0 Then
            If m_ProductEntity.ProductWeightBased Then
                ProcessWeightPacket(decWeight, decWeight, objLabelSerialNo)
            ElseIf m_ProductEntity.ProductFixedWeight > 0 Then
                ProcessWeightPacket(m_ProductEntity.ProductFixedWeight, decWeight, objLabelSerialNo)
            Else
                ProcessWeightPacket(decWeight, decWeight, objLabelSerialNo)
            End If
        End If
    End Sub

#End Region

#Region "    OPC"

    ''' <summary>
    ''' On the first connect this registers the license file embedded in the executing assembly,
    ''' enables automatic certificate creation and starts the default application instance. It then
    ''' connects a client to the configured discovery URL and starts package-counter monitoring.
    ''' Disconnecting stops the conveyor and the monitoring before closing. On error the field is
    ''' cleared and the exception is rethrown to the caller.
    ''' </summary>
    Private Sub ConnectToOPCServer(blnConnect As Boolean)
        Try
            If blnConnect Then
                'Create New OPC UA Server
                If m_clsOPCClient Is Nothing Then
                    ApplicationLicenseManager.AddProcessLicenses(Assembly.GetExecutingAssembly, "ValtatiaUALicense.lic")
                    ApplicationInstance.Default.AutoCreateCertificate = True
                    ApplicationInstance.Default.Start()
                    m_clsOPCClient = New clsOPCClient(ApplicationInstance.Default)
                    m_clsOPCClient.DiscoveryURL = g_AppSettings.OPCDiscoveryURL
                    m_clsOPCClient.Connect()
                    m_clsOPCClient.StartStopMornitoringPackageCounter(True)
                End If
            Else
                If Not m_clsOPCClient Is Nothing Then
                    clsOPCHelper.StartStopConveyor(m_clsOPCClient, False)
                    m_clsOPCClient.StartStopMornitoringPackageCounter(False)
                    m_clsOPCClient.Disconnect()
                    m_clsOPCClient = Nothing
                End If
            End If
        Catch ex As Exception
            m_clsOPCClient = Nothing
            Throw ex
        End Try
    End Sub

    Private Sub m_clsOPCClient_ClientConnected(blnConnected As Boolean) Handles m_clsOPCClient.ClientConnected
        m_blnLabellerMachineConnected = blnConnected
    End Sub

    Private Sub m_clsOPCClient_GotException(ex As Exception) Handles m_clsOPCClient.GotException
        clsMethods.ShowMessage("OPC Error: " & ex.Message, "Error", False, Nothing)
        m_blnLabellerMachineOpenSocketError = True
    End Sub

    ''' <summary>
    ''' Each package-count event records one package at the product's fixed weight, used for both
    ''' the total and the net. No weight is read from the event data.
    ''' </summary>
    Private Sub m_clsOPCClient_GotPackageCount(objData As Object) Handles m_clsOPCClient.GotPackageCount
        'BARCODE INTERMEDIATE LOGGING
        Log.LogInfo("----------------START PROCESSING----------------")
        Log.LogInfo("Got Package Count. Weight: " & m_ProductEntity.ProductFixedWeight)
        ProcessWeightPacket(m_ProductEntity.ProductFixedWeight, m_ProductEntity.ProductFixedWeight, Nothing)
    End Sub

#End Region

#Region "    Bizerba"

    ''' <summary>
    ''' Connecting always creates new master and, if requested, slave clients, without checking the
    ''' existing fields. Disconnecting stops each conveyor and disconnects but leaves the fields
    ''' set, and the slave is only handled when blnHasSlave is passed again. Errors are rethrown.
    ''' </summary>
    Private Sub ConnectToBizerba(blnConnect As Boolean, Optional blnHasSlave As Boolean = False)
        Try
            If blnConnect Then
                m_clsBizerbaClientMaster = New clsBizerbaClient()
                m_clsBizerbaClientMaster.BizerbaDeviceName = g_strBizerbaMasterDeviceName
                m_clsBizerbaClientMaster.BizerbaUserName = g_strBizerbaUserName
                m_clsBizerbaClientMaster.Connect()

                If blnHasSlave Then
                    m_clsBizerbaClientSlave = New clsBizerbaClient()
                    m_clsBizerbaClientSlave.BizerbaDeviceName = g_strBizerbaSlaveDeviceName
                    m_clsBizerbaClientSlave.BizerbaUserName = g_strBizerbaUserName
                    m_clsBizerbaClientSlave.Connect()
                End If
            Else
                If m_clsBizerbaClientMaster IsNot Nothing Then
                    m_clsBizerbaClientMaster.StartConveyor(False)
                    m_clsBizerbaClientMaster.Disconnect()
                End If

                If blnHasSlave Then
                    If m_clsBizerbaClientSlave IsNot Nothing Then
                        m_clsBizerbaClientSlave.StartConveyor(False)
                        m_clsBizerbaClientSlave.Disconnect()
                    End If
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The weight listener is only created and started when none exists. Closing disconnects it and
    ''' clears the field, and an error shows a message and clears it.
    ''' </summary>
    Private Sub OpenLicensingPortOnPC_Bizera(blnIsOpen As Boolean)
        Try
            If blnIsOpen Then
                'IMPORTANT NEED TO SPECIFY THE PORT UP TO USE
                If m_clsBizerbaListener Is Nothing Then
                    m_clsBizerbaListener = New clsBizerbaListener(g_intPCControllerPort)
                    m_clsBizerbaListener.StartListening()
                End If
            Else
                If Not m_clsBizerbaListener Is Nothing Then
                    m_clsBizerbaListener.Disconnect()
                    m_clsBizerbaListener = Nothing
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            m_clsBizerbaListener = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only the master client receives the product and nutrition download.
    ''' </summary>
    Private Sub DownloadDataToBizerba(intCodeConfig As Integer, objProduct As clsProductEntity)
        m_clsBizerbaClientMaster.DownloadProductNutritionToBizerba(intCodeConfig, objProduct)
    End Sub


    ''' <summary>
    ''' Sends five records to the master: a PLU record with manual-weighing fields, a primary PLU
    ''' record, and three dynamic PLU records that share one header line. Each record is a header
    ''' line of pipe-separated codes plus a values line that must keep the same order and count.
    ''' </summary>
    Private Sub DownloadProductDescriptionOnlyToBizerba(objProduct As clsProductEntity)
        Dim strLine1 As String = ""
        Dim strLine2 As String = ""
        Dim strProductName As String = ""

        ' Retail-ready mode uses the retail-ready description only when it is not blank. In every
        ' other case the standard description is used.
        If g_blnRetailReadyMode Then
            If objProduct.ProductDescriptionRetailReady.Trim.Length > 0 Then
                strProductName = objProduct.ProductDescriptionRetailReady
            Else
                strProductName = objProduct.ProductDescription
            End If
        Else
            strProductName = objProduct.ProductDescription
        End If

        Dim strCurrentTareWeightKgX1000 As String = clsBizerbaHelper.ConvertWeightToBxNet(objProduct.CurrentTareWeight)
        Dim strFixedWeightKgX1000 As String = clsBizerbaHelper.ConvertWeightToBxNet(objProduct.ProductFixedWeight)
        Dim strTravelWeightMin As String = clsMethods.ParseDecimal(objProduct.ProductMinWeight, 0.00, -1).ToString("F0") & "0"
        Dim strTravelWeightMax As String = clsMethods.ParseDecimal(objProduct.ProductMaxWeight, 0.00, -1).ToString("F0") & "0"

        ' Converts kilograms to whole grams. For example, 0.25 becomes 250 and then "250".
        Dim strTravelWeightMinGrams As String = clsMethods.ParseDecimal(objProduct.ProductMinWeight * 1000, 0.00, -1).ToString("F0")
        Dim strTravelWeightMaxGrams As String = clsMethods.ParseDecimal(objProduct.ProductMaxWeight * 1000, 0.00, -1).ToString("F0")

        'Export PLU record with User Prompt for Manual Weighing
        strLine1 = "A!DV05|DW01|DW02|GW09|GL19|GL61" 'Record Type | PLU Number | Use Text Type Numbers | Record Mode | Disable BizerbaNet Version Check
        ' The product PID appears twice in this values line, once for each matching header code.
        strLine2 = "0|1|0|" & objProduct.CurrentEsperaPID & "|" & objProduct.CurrentEsperaPID 'Record Zero | Record A | Zero Allowed
        ' fields
        strLine1 &= "|GT90|GT31|GD01|GD02" 'PLU Description|PLU Description 2|NonWeightPack|Price
        strLine2 &= "|" & strProductName & "|" & g_lngCurrentEAN & "|" & strFixedWeightKgX1000 & "|" & strCurrentTareWeightKgX1000

        ' The metal detector field is added to both lines only for a non-blank setting above zero.
        ' A non-numeric setting makes CDbl throw out of this method.
        If g_strMetalDetectorNo.Trim.Length > 0 AndAlso CDbl(g_strMetalDetectorNo) > 0 Then
            strLine1 &= "|GLDB" 'Metal Detection
            strLine2 &= "|" & g_strMetalDetectorNo
        End If

        ' The end code is appended last, so the optional field above still sits before it.
        strLine1 &= "|LX02" 'End record
        m_clsBizerbaClientMaster.SendData(strLine1, strLine2, 10000, 0, 1)

        'Export PLU primary record
        strLine1 = "A!DV05|DW01|DW02|GW09|GL19" 'Record Type | PLU Number | Use Text Type Numbers | Record Mode
        strLine2 = "19|1|0|" & objProduct.CurrentEsperaPID 'Record Zero | Record A | Zero Allowed

        'Export Additional fields
        strLine1 &= "|GD01|ALE3|ALE4|AL09|LX02"
        strLine2 &= "|" & strFixedWeightKgX1000 & "|" & objProduct.CurrentTraySizePackageLength & "|" & objProduct.CurrentTraySizeTolerancePackageLength & "|" & objProduct.CurrentTraySizeSpeedWeighing

        m_clsBizerbaClientMaster.SendData(strLine1, strLine2, 10000, 0, 1)
        '转动重量范围
        'Retail Ready Will REQUIRE THE FOLLOWING as well
        Dim strRetailReadyModeDynamicEnable As String = "1"
        Dim strRetailReadyModeDynamicWeight As String = "0"

        'Set a Dynamic PLU
        strLine1 = "A!DV05|DW01|DW02|GW09|GL61|WL08|WL02|AW45|WL30|WL31|WD02|GD01|WL4C|WW93|WW10|WW91|LX02" 'Record Type | PLU Number | Use Text Type Numbers | Record Mode | Clear
        strLine2 = "3|1|15|" & objProduct.CurrentEsperaPID & "|3|1|" & strRetailReadyModeDynamicEnable & "|0|0|KG;-3;1|KG;-3;0|20|0|0|1"
        m_clsBizerbaClientMaster.SendData(strLine1, strLine2, 10000, 0, 1)

        ' This record carries the gram travel weights. Minimum 0.25 and maximum 0.5 send "250" and
        ' "500".
        strLine2 = "3|1|2|" & objProduct.CurrentEsperaPID & "|3|2|" & strRetailReadyModeDynamicWeight & "|" & strTravelWeightMinGrams & "|" & strTravelWeightMaxGrams & "|KG;-3;3000|KG;-3;0|0|1|2|1"
        m_clsBizerbaClientMaster.SendData(strLine1, strLine2, 10000, 0, 1)

        '打印直播间不读GL61 所以要再发一次 
        strLine2 = "3|1|15|" & objProduct.CurrentEsperaPID & "|3|3|" & strRetailReadyModeDynamicEnable & "|0|0|KG;-3;3000|KG;-3;0|20|0|0|1"
        m_clsBizerbaClientMaster.SendData(strLine1, strLine2, 10000, 0, 1)


    End Sub

    ''' <summary>
    ''' Stops the master conveyor, optionally runs the full download and then the update delay,
    ''' selects the product by CurrentEsperaPrePID, waits, and restarts the conveyor. Any exception
    ''' is shown in a message box, and this method does not change the send buttons.
    ''' </summary>
    Private Sub SendDataToBizerba()
        Try
            Dim strLine1 As String = ""
            Dim strLine2 As String = ""

            SetLabelPrompText(m_constSTOPPING_CONVEYOR_LABELLER_MACHINE)
            m_clsBizerbaClientMaster.StartConveyor(False)

            If g_blnBizerbaEnableSendProductData Then
                'Full Product and Nutrition Download
                DownloadDataToBizerba(g_lngCurrentCustomerOEMID, m_ProductEntity)

                ' This pause only follows the full download. When product data sending is off, the
                ' PLU is selected straight after the stop.
                System.Threading.Thread.Sleep(1000 * g_intEsperaCallingPIDDelayForUpdateInSeconds)
            End If

            'Select a Dynamic PLU 
            SetLabelPrompText(m_constSENDING_DATA_LABELLER_MACHINE)
            strLine1 = "A!XV00|GT19|LX02"
            ' The select record carries the pre-PID value, not CurrentEsperaPID.
            strLine2 = m_ProductEntity.CurrentEsperaPrePID.ToString
            m_clsBizerbaClientMaster.SendData(strLine1, strLine2, 10000, 0, 1)

            'PLU should be selected automatically if AutoNumbering set to Yes 
            System.Threading.Thread.Sleep(1000 * g_intEsperaCallingPIDDelayInSeconds)

            SetLabelPrompText(m_constSTARTING_CONVEYOR_LABELLER_MACHINE)
            m_clsBizerbaClientMaster.StartConveyor(True)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub


    ''' <summary>
    ''' Only the master client's connection state is tracked in the shared flag.
    ''' </summary>
    Private Sub m_clsBizerbaClientMaster_ClientConnected(blnConnected As Boolean) Handles m_clsBizerbaClientMaster.ClientConnected
        m_blnLabellerMachineConnected = blnConnected
    End Sub

    ''' <summary>
    ''' Master errors set the shared socket-error flag.
    ''' </summary>
    Private Sub m_clsBizerbaClientMaster_GotException(ex As Exception) Handles m_clsBizerbaClientMaster.GotException
        clsMethods.ShowMessage("Bizerba Error: " & ex.Message, "Error", False, Nothing)
        m_blnLabellerMachineOpenSocketError = True
    End Sub

    ''' <summary>
    ''' Listener errors are only shown to the user; they do not set the socket-error flag.
    ''' </summary>
    Private Sub m_clsBizerbaListener_ThreadException(strException As String) Handles m_clsBizerbaListener.ThreadException
        clsMethods.ShowMessage("Bizerba Weight Capture Error: " & strException, "Error", False, Nothing)
    End Sub

    ''' <summary>
    ''' For products that are not weight-based, the fixed weight becomes the total and the measured
    ''' weight the net. There is no check that the fixed weight is above zero, so a fixed weight of
    ''' 0 passes a total of 0. The event's sequence goes through as the serial.
    ''' </summary>
    Private Sub m_clsBizerbaListener_GotWeight(sender As Object, e As clsBizerbaListener.GotWeightEventArgs) Handles m_clsBizerbaListener.GotWeight
        If e.Weight > 0 Then
            Dim decNetWeight As Decimal = e.Weight
            Dim decTotalWeight As Decimal = e.Weight
            If Not m_ProductEntity.ProductWeightBased Then decTotalWeight = m_ProductEntity.ProductFixedWeight
            ProcessWeightPacket(decTotalWeight, decNetWeight, e.Sequence)
        End If
    End Sub

#End Region

#Region "    Dibal"
    ''' <summary>
    ''' Opening builds a scale descriptor, with the PC controller port as RxPort and the machine
    ''' port as TxPort. It then creates the client and runs ThreadProc_Dibal on a thread named after
    ''' the scale IP, passing the descriptor. The connected flag is set as soon as the thread
    ''' starts.
    ''' </summary>
    Private Sub StartReceivingData_Dibal(blnIsOpen As Boolean)
        Try
            If blnIsOpen Then
                'Create New TCP Listener Only
                m_objDibalScale = New clsDibalClient.DibalScale()
                m_objDibalScale.MasterAddress = 0
                m_objDibalScale.IpAddress = g_strEsperaIPAddress
                m_objDibalScale.RxPort = g_intPCControllerPort
                m_objDibalScale.TxPort = g_intEsperaMachinePort
                m_objDibalScale.Model = "LSERIES"
                m_objDibalScale.Group = 0
                m_objDibalScale.Display = ""
                m_objDibalScale.Section = ""
                m_objDibalScale.LogsPath = g_AppSettings.LogFileDir

                m_clsDibalClient = New clsDibalClient(m_objDibalScale)
                ' The register read timeout reuses the general device connection timeout setting.
                m_clsDibalClient.ReadRegisterTimeout = g_intDeviceConnectionTimeout
                m_clsDibalClient.PCIPAddress = g_strCurrIPAddress
                m_clsDibalClient.PCLogFilePath = g_AppSettings.LogFileDir

                m_ThreadDibalReceiveData = New Thread(AddressOf m_clsDibalClient.ThreadProc_Dibal)
                m_ThreadDibalReceiveData.Name = "DibalScale_" & m_objDibalScale.IpAddress
                m_ThreadDibalReceiveData.Start(m_objDibalScale)
                m_clsDibalClient.CancelMonitoringRegister = False
                m_blnLabellerMachineConnected = True
            Else
                Try
                    If m_clsDibalClient IsNot Nothing Then
                        ' Labelling is stopped and the cancel flag set before the one-second
                        ' pause, and the client reference is dropped only after that pause.
                        m_clsDibalClient.StopLabelling()
                        m_clsDibalClient.CancelMonitoringRegister = True

                        System.Threading.Thread.Sleep(1000)

                        m_clsDibalClient = Nothing
                    End If

                    ' This wait has no deadline and ends only when the receive thread finishes.
                    ' DoEvents keeps the form processing messages between the 5 ms sleeps.
                    Do While m_ThreadDibalReceiveData IsNot Nothing AndAlso
                   m_ThreadDibalReceiveData.IsAlive
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(5)
                    Loop

                    m_ThreadDibalReceiveData = Nothing
                    ' Errors inside the close path are swallowed by the inner Try, so the outer
                    ' message box only covers the open path.
                    m_blnLabellerMachineConnected = False
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            m_clsDibalClient = Nothing
        End Try
    End Sub
#End Region

End Class
