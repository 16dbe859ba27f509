' Handles the scale and labeller connection and the operator's button and field clicks on the main
' production form. Most click handlers open a modal keypad or selection dialog, read the chosen
' value from the dialog or from a global (g_...) that the dialog fills, write it to the screen and
' to m_ProductEntity, and then call PrepareProductData so the prepared product data matches the
' screen. Connecting starts the labeller link and polls two flags that are set elsewhere until it
' succeeds or fails. SendDataToDibalScale stops labelling, downloads registers built from the
' selected customer config and the current product, then waits a configured delay. Positive
' weights from the scale client go to ProcessWeightPacket, and each handler catches its own errors
' and shows them to the operator.
Imports UnifiedAutomation.UaClient
Imports UnifiedAutomation.UaClient.CertificateValidation
Imports UnifiedAutomation.UaBase
Imports UnifiedAutomation.UaClient.MonitoredItems
Imports Wedderburn.SamPlus.Model.DTO
Imports Valtatia.Logging
Imports Valtatia.PCSInterface.clsBTObj
Imports Valtatia.PCSInterface.Constants
Imports Valtatia.PCSInterface.clsDbPCS_BestBeforeFormat
Imports Valtatia.PCSInterface.clsDbPCSLabelFormat.EsperaLabelFormat
Imports Valtatia.PCSInterface.clsDbPCSProduct
Imports Valtatia.PCSInterface.clsDbPCSProductLabelFormat
Imports Valtatia.PCSInterface.clsDbPCSProductProduction
Imports Valtatia.PCSInterface.clsDbPCSProduceDto
Imports Valtatia.PCSInterface.clsDbProduct
Imports Valtatia.PCSInterface.clsDbSnapshotBatchStockDto
Imports Valtatia.PCSInterface.clsDbSnapshotProductDto
Imports Valtatia.PCSInterface.clsDbStockMovementDto
Imports Valtatia.PCSInterface.clsDbTrailerLoad
Imports Valtatia.PCSInterface.clsDbxProduct_BestBefore
Imports Valtatia.PCSInterface.clsDbESPERAPackingMode
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices


Partial Public Class frmMain_V2
    Inherits System.Windows.Forms.Form


    'Product Entity
    Dim m_ProductEntity As New clsProductEntity

    ''' <summary>
    ''' Holds -1 when no customer is chosen. Switching retail-ready mode on resets it to -1, and it
    ''' is passed as the customer key to the product label format lookup and insert.
    ''' </summary>
    Dim m_intCurrentCustomerID As Integer = -1
    Dim m_strCurrentCustomerName As String = ""
    ''' <summary>
    ''' True only in the FRESH state of btnFreshFrozen. Both FROZEN and OFF set it to False.
    ''' </summary>
    Dim m_blnCurrentFresh As Boolean = True
    ''' <summary>
    ''' True only in the OFF state. While set, the package offset is forced to "0" and its text box
    ''' is disabled.
    ''' </summary>
    Dim m_blnOffsetDisabled As Boolean = False
    ''' <summary>
    ''' A batch ID of 0 together with batch number "0" means no batch. txtBatchNo_Click falls back
    ''' to this pair when the dialog returns a blank number.
    ''' </summary>
    Dim m_lngBatchID As Long = 0
    Dim m_strBatchNo As String = "0"

    ''' <summary>
    ''' btnConnect_Click polls this flag after starting the connection. The keep-alive timer sends
    ''' only while it is True, and logout disconnects only when it is True.
    ''' </summary>
    Private m_blnLabellerMachineConnected As Boolean = False
    ''' <summary>
    ''' Cleared before each connect attempt. If it becomes True while btnConnect_Click is polling,
    ''' the attempt is abandoned and the button is enabled again.
    ''' </summary>
    Private m_blnLabellerMachineOpenSocketError As Boolean = False
    ''' <summary>
    ''' Controls only whether a packs-per-carton change also calls UpdateProductPacket. The
    ''' production record update and the label format save run either way.
    ''' </summary>
    Private m_blnEnableUpdatePackPerCarton As Boolean = True

    Private m_blnEnableOverRunMode As Boolean = False


    ''' <summary>
    ''' Stops labelling before new registers are downloaded and updates the prompt at each step.
    ''' Failed transmissions are reported inside DownloadDataToDibalScale, so the wait and the
    ''' re-enabling of the send buttons still happen. An exception thrown directly here skips the
    ''' re-enable.
    ''' </summary>
    Private Sub SendDataToDibalScale()
        Try
            SetLabelPrompText(m_constSTOPPING_CONVEYOR_LABELLER_MACHINE)
            m_clsDibalClient.StopLabelling()
            SetLabelPrompText(m_constSENDING_DATA_LABELLER_MACHINE)
            ' CInt narrows the Long OEM ID. A value outside the Integer range raises an
            ' OverflowException, which the Catch below reports.
            DownloadDataToDibalScale(CInt(g_lngCurrentCustomerOEMID), m_ProductEntity)
            SetLabelPrompText(m_constSTARTING_CONVEYOR_LABELLER_MACHINE)
            ' Blocks the UI thread for the configured number of seconds. For example, a setting of
            ' 3 gives Sleep(3000).
            Threading.Thread.Sleep(1000 * g_intEsperaCallingPIDDelayInSeconds)
            btnSend.Enabled = True
            btnSendUpdate.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the register list from the config code and the product, logs every register, then
    ''' sends the whole list in one call. Any reply other than exactly "OK" becomes an exception
    ''' whose message carries the reply and this method's name, and it is shown in a message box
    ''' here instead of being rethrown.
    ''' </summary>
    Private Sub DownloadDataToDibalScale(intCodeConfig As Integer, objProduct As clsProductEntity)
        Dim objListReg As List(Of clsDibalClient.DibalRegister) = clsDibalHelper.GetImportProductToDibalRegister(intCodeConfig, objProduct)
        Dim objListScale As New List(Of clsDibalClient.DibalScale)
        objListScale.Add(m_objDibalScale)

        For Each objReg In objListReg
            Log.LogInfo(objReg.register)
        Next
        Try
            Dim strResult As String = m_clsDibalClient.SendMultiRegisters(objListReg, 2)
            If strResult <> "OK" Then Throw New Exception("Dibal Scale TX Communication Error: " & strResult & vbCrLf & "Source: " & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString())
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Drops readings of zero or below. A positive weight is passed as both of the first two
    ''' arguments, together with the packet sequence number.
    ''' </summary>
    Private Sub m_clsDibalClient_GotWeight(sender As Object, e As clsDibalClient.GotWeightEventArgs) Handles m_clsDibalClient.GotWeight
        If e.Weight > 0 Then _
            ProcessWeightPacket(e.Weight, e.Weight, e.Sequence)
    End Sub

    ''' <summary>
    ''' Reports the receive error text and clears the prompt so no stale step message stays on
    ''' screen.
    ''' </summary>
    Private Sub m_clsDibalClient_ThreadException(strException As String) Handles m_clsDibalClient.ThreadExceptionRX
        clsMethods.ShowMessage("Dibal Scale Communication Error: " & strException, "Error")
        SetLabelPrompText("")
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps the supplied application instance in m_opcApplication after designer initialisation.
    ''' </summary>
    Public Sub New(ByVal objUserState As ApplicationInstance)
        ' This call is required by the designer.
        InitializeComponent()
        m_opcApplication = objUserState
    End Sub

    ''' <summary>
    ''' Detaches every Click handler on the control in one step. It reads Control's non-public
    ''' static EventClick key by reflection, gets the control's non-public Events list, and removes
    ''' the delegate stored under that key. It depends on those private framework member names.
    ''' </summary>
    Private Sub RemoveClickEvent(b As Control)
        Dim f As Reflection.FieldInfo = GetType(Control).GetField("EventClick", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic)
        Dim Click As Object = f.GetValue(b)
        Dim pi As Reflection.PropertyInfo = b.GetType().GetProperty("Events", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim list As ComponentModel.EventHandlerList = DirectCast(pi.GetValue(b, Nothing), ComponentModel.EventHandlerList)
        list.RemoveHandler(Click, list(Click))
    End Sub

    ''' <summary>
    ''' Puts the double-clicked control into resize mode. The sender must be a Control, otherwise
    ''' DirectCast throws InvalidCastException.
    ''' </summary>
    Public Sub GenericDoubleClickHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ControlMoverOrResizer.Init(DirectCast(sender, Control), ControlMoverOrResizer.MoveOrResize.Resize)
    End Sub

    ''' <summary>
    ''' The order matters: form text, defaults, control visibility and grid layouts come first. The
    ''' label formats are then looked up before their button captions are read from the globals,
    ''' followed by production data, packing mode, the retail-ready default and the scanner. An
    ''' exception stops the remaining steps.
    ''' </summary>
    Private Sub frmMain_V2_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            SetFormText()
            SetFormDefaultValue()
            ShowHideControls()
            IniGridLayouts()

            'Load lebel defaults
            clsDbPCSLabelFormat.GetLabelFormatValueByID(g_intLabelFormatID)
            ' The caption comes from the global format name after the tray format lookup for
            ' g_intLabelFormatID has run.
            btnLabelFormat.Text = g_strLabelFormatName

            'Load lebel defaults
            clsDbPCSLabelFormat.GetEsperaLabelCartonFormatValue(g_intLabelFormatIDCarton)
            ' Same pattern as above, for the carton format and its global name.
            btnLabelFormatCarton.Text = g_strLabelFormatNameCarton

            LoadProductProduction()
            LoadEsperaPackingMode()
            LoadDefaultRetailReady()
            OpenScanner()

        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub


    Private Sub tmrKeepEsperaConnectionAlive_Tick(sender As Object, _
                                                 e As EventArgs) Handles tmrKeepEsperaConnectionAlive.Tick
        If m_blnLabellerMachineConnected Then
            Try
                ' Stops the timer while the keep-alive is sent so that further ticks cannot
                ' re-enter during a slow send. Finally restarts it even when the send fails.
                tmrKeepEsperaConnectionAlive.Enabled = False
                SendData(clsEsperaListener.Action.Alive, "", "")
            Catch ex As Exception
                clsMethods.ShowMessage(ex.Message, "Error")
            Finally
                tmrKeepEsperaConnectionAlive.Enabled = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Retail-ready mode is toggled using the button caption as its state. When a product is
    ''' loaded, the offset and retail info are refreshed and the stored label formats for product,
    ''' customer and tray group are fetched. If none exist, the current global formats, tare and
    ''' packs are inserted for that key. For example, enabling with product "ABC" and no stored row
    ''' for customer -1 inserts the current g_intLabelFormatID.
    ''' </summary>
    Private Sub btnRetailReady_Click(sender As Object,
                                     e As EventArgs) Handles btnRetailReady.Click
        Try
            If btnRetailReady.Text = "DISABLED" Then
                g_blnRetailReadyMode = True
                btnRetailReady.Text = "ENABLED"
                btnRetailReady.BackColor = Color.Beige
                m_intCurrentCustomerID = -1
            Else
                g_blnRetailReadyMode = False
                btnRetailReady.Text = "DISABLED"
                btnRetailReady.BackColor = BackColor
            End If
            If m_ProductEntity.ProductCode <> "" Then
                UpdatePackageOffset()
                UpdateRetailReadyProductInfo()

                If clsDbPCSxITFProductLabelFormat.GetProductLabelData(m_ProductEntity, m_intCurrentCustomerID, g_intTrayLabelFormatGroupID) Then
                    ' The globals are taken from the stored row, so the captions below show the
                    ' product's saved formats rather than the previous selection.
                    g_intLabelFormatID = m_ProductEntity.ProductLabelFormat.TrayLabelFormatID
                    g_intLabelFormatIDCarton = m_ProductEntity.ProductLabelFormat.CartonLabelFormatID

                    clsDbPCSLabelFormat.GetLabelFormatValueByID(g_intLabelFormatID)
                    btnLabelFormat.Text = g_strLabelFormatName

                    clsDbPCSLabelFormat.GetEsperaLabelCartonFormatValue(g_intLabelFormatIDCarton)
                    btnLabelFormatCarton.Text = g_strLabelFormatNameCarton
                Else
                    clsDbPCSxITFProductLabelFormat.Insert(m_ProductEntity.ProductCode, m_intCurrentCustomerID, g_intLabelFormatID, g_intLabelFormatIDCarton, g_intTrayLabelFormatGroupID, m_ProductEntity.CurrentTareWeight, m_ProductEntity.CurrentPacksCarton)
                End If
            End If
            ' The group box follows the new mode before ShowHideControls adjusts the rest of the
            ' layout.
            gbxRetailReady.Visible = g_blnRetailReadyMode
            ShowHideControls()
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnLogout_Click(sender As Object,
                                e As EventArgs) Handles btnLogout.Click
        Try
            ' Drops the labeller connection before another operator signs in. The form caption is
            ' refreshed only when login returns OK.
            If m_blnLabellerMachineConnected = True Then DoDisconnect()
            Using frm As New frmOperatorLoginV2
                If frm.ShowDialog() = DialogResult.OK Then
                    SetFormText()
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub


    Private Sub btnDownloadProducts_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnConnect_Click(sender As Object,
                                 e As EventArgs) Handles btnConnect.Click
        Try
            ' The caption text acts as the connection state: "Connect" starts a connection and
            ' anything else disconnects.
            If btnConnect.Text = "Connect" Then
                m_blnLabellerMachineOpenSocketError = False
                btnConnect.Enabled = False
                ConnectToLabellerMachine()
                ' Polls every 500 ms, and DoEvents lets queued UI and connection events run in
                ' between. The loop ends only when the error flag or the connected flag is set.
                Do
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()

                    If m_blnLabellerMachineOpenSocketError = True Then
                        btnConnect.Enabled = True
                        Exit Sub
                    End If
                Loop While m_blnLabellerMachineConnected = False
                SetLabelPrompText(m_constCONNECTED_LABELLER_MACHINE)
                Threading.Thread.Sleep(500)
                ' The send button's visibility follows the app setting, while the update button is
                ' always shown once connected.
                btnSend.Visible = g_AppSettings.EnableSendButton
                btnSendUpdate.Visible = True
                btnConnect.Enabled = True
                btnStop.Visible = True
                btnConnect.Text = "Disconnect"
            Else
                DoDisconnect()
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
            btnConnect.Enabled = True
        Finally
            ' Runs on every path, including the early Exit Sub on a socket error, so the prompt is
            ' always cleared.
            SetLabelPrompText("")
        End Try
    End Sub

    Private Sub btnSend_Click(sender As Object,
                              e As EventArgs) Handles btnSend.Click
        ' The two send buttons differ only in the flag passed: False here and True for
        ' btnSendUpdate.
        SendDataToLabellerMachine(False)
    End Sub

    Private Sub btnSendUpdate_Click(sender As Object, e As EventArgs) Handles btnSendUpdate.Click
        SendDataToLabellerMachine(True)
    End Sub

    Private Sub btnExit_Click(sender As Object,
                              e As EventArgs)
        Try
            ' If DoDisconnect throws, Application.Exit is skipped and the error is shown instead.
            DoDisconnect()
            Application.Exit()
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub txtCustomerCode_Click(sender As Object,
                                  e As EventArgs) Handles txtCustomerCode.Click
        Try
            Using frmSelect As New frmSelectCustomerOEM_V2
                ' The dialog result is not checked. The branch below runs whenever the global OEM
                ' ID is positive after the dialog closes.
                frmSelect.ShowDialog()
                If g_lngCurrentCustomerOEMID > 0 Then
                    txtCustomerCode.Text = g_lngCurrentCustomerOEMID.ToString
                    lblCodeConfigDescription.Text = g_strCurrentCustomerOEMDescription
                    PrepareProductData()

                    ' The first-printer bypass is offered only for OEM IDs 5 and 10. For example,
                    ' 5 enables the button and 7 disables it.
                    If g_lngCurrentCustomerOEMID = 5 Or g_lngCurrentCustomerOEMID = 10 Then
                        btnBypassFirstPrinter.Enabled = True
                    Else
                        btnBypassFirstPrinter.Enabled = False
                    End If
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub txtProductCode_Click(sender As Object, e As EventArgs) Handles txtProductCode.Click
        Try


            'Call the keyboard
            Using objKeyboard As New frmKeypadAlpha("PRODUCT CODE:", txtProductCode.Text, False, True)
                'Show the keyboard
                If objKeyboard.ShowDialog() = DialogResult.OK Then
                    ' Upper-cases the entry, so "ab12" is looked up as "AB12".
                    Dim strTemp As String = objKeyboard.Value.ToString.ToUpper

                    'Update display
                    txtProductCode.Text = strTemp
                    SelectProductCode(strTemp)
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnSelectProduct_Click(sender As Object, e As EventArgs) Handles btnSelectProduct.Click
        Try


            'Open the form
            Using frmSelect As New frmSelectProduct_V2(frmSelectProduct_V2.FormMode.Normal)
                If frmSelect.ShowDialog() = DialogResult.OK Then
                    ' The selection dialog leaves the chosen code in g_strTableDataSelected.
                    Dim strTemp As String = g_strTableDataSelected

                    'Update display
                    txtProductCode.Text = strTemp
                    SelectProductCode(strTemp)
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub


    ''' <summary>
    ''' Requires a loaded product. The admin password is asked only when the current value is above
    ''' 0 and the setting is on, so the first entry from 0 needs none. A wrong password or a cancel
    ''' leaves everything unchanged. The entity is updated first so the later steps see the new
    ''' count. For example, "12" changed to "24" writes 24 to the entity, the production record and
    ''' the label format save, then refreshes the data and the grid.
    ''' </summary>
    Private Sub txtPacksPerCarton_Click(sender As Object,
                                        e As EventArgs) Handles txtPacksPerCarton.Click
        Try
            If txtProductCode.Text <> "" Then
                ' Declared as Object, so the parsed Integer is boxed and converted late-bound when
                ' assigned to Text.
                Dim intAmt As Object
                With txtPacksPerCarton
                    'Ask for Password before act
                    If clsMethods.ParseInteger(txtPacksPerCarton.Text, 0) > 0 _
                        AndAlso g_AppSettings.EnablePackPerCartonPassword = True Then
                        Using frmSelect As New frmKeypadNumeric("Please enter Admin Password:", "", "", False, True)
                            If frmSelect.ShowDialog() = DialogResult.OK Then
                                If frmSelect.Value <> g_strConstAdminPass Then
                                    clsMethods.ShowMessage("Incorrect Password.", "Error")
                                    Exit Sub
                                End If
                            Else
                                Exit Sub
                            End If
                        End Using
                    End If

                    Using frmSelect As New frmKeypadNumeric("PACKS/CARTON:", "", clsMethods.ParseInteger(.Text), False)
                        If frmSelect.ShowDialog() = DialogResult.OK Then

                            intAmt = clsMethods.ParseInteger(frmSelect.Value)
                            .Text = intAmt
                            m_ProductEntity.CurrentPacksCarton = intAmt

                            If m_blnEnableUpdatePackPerCarton Then _
                                    UpdateProductPacket(m_ProductEntity.ProductCode, intAmt)


                            ' Updates the production row for this product on this computer only,
                            ' keyed by g_strComputerName.
                            clsDbPCSProductProduction.Update(m_ProductEntity.ProductCode, g_strComputerName, _
                            New SqlParameter("@fldProductProductionPackets", intAmt))

                            SaveProductLabelFormat(m_ProductEntity)


                            PrepareProductData()

                            LoadProductProduction()

                        End If
                    End Using
                End With
            Else
                clsMethods.ShowMessage("Please Select Product First.", "Product Selection Error")
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Requires a loaded product. The tare box is overwritten with the tray's tare only when
    ''' tray-size tare is enabled, shown to three decimals, for example 0.25 as "0.250".
    ''' </summary>
    Private Sub btnTraySize_Click(sender As Object,
                                  e As EventArgs) Handles btnTraySize.Click
        Try
            If txtProductCode.Text <> "" Then
                Using frmTemp As New frmSelectData_V2(frmSelectData_V2.TableName.TraySize)
                    If frmTemp.ShowDialog() = DialogResult.OK Then
                        btnTraySize.Text = g_strTableDataSelected
                        If g_blnEnableTraySizeTareWeight Then
                            txtPackTare.Text = g_decTraySizeTareWeight.ToString("F3")
                        End If
                    End If
                End Using
            Else
                clsMethods.ShowMessage("Please Select Product First.", "Product Selection Error")
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub txtPackageOffset_Click(sender As Object,
                                       e As EventArgs) Handles txtPackageOffset.Click
        Try
            'Ask for Password before act
            If g_AppSettings.EnablePackPerCartonPassword = True Then
                Using frmSelect As New frmKeypadNumeric("Please enter Admin Password:", "", "", False, True)
                    If frmSelect.ShowDialog() = DialogResult.OK Then
                        If frmSelect.Value <> g_strConstAdminPass Then
                            clsMethods.ShowMessage("Incorrect Password.", "Error")
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                End Using
            End If


            If txtProductCode.Text <> "" Then
                Dim intAmt As Integer
                With txtPackageOffset
                    Using frmSelect As New frmKeypadNumeric("OFFSET:", "", clsMethods.ParseInteger(.Text), False)
                        If frmSelect.ShowDialog() = DialogResult.OK Then

                            ' The new offset is stored only in the text box. PrepareProductData
                            ' picks it up from there.
                            intAmt = clsMethods.ParseInteger(frmSelect.Value)
                            .Text = intAmt
                            PrepareProductData()
                        End If
                    End Using
                End With
            Else
                clsMethods.ShowMessage("Please Select Product First.", "Product Selection Error")
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnFreshFrozen_Click(sender As Object,
                                     e As EventArgs) Handles btnFreshFrozen.Click
        ' Cycles FRESH to FROZEN to OFF when OFF is allowed. Otherwise FROZEN returns to FRESH,
        ' and any other caption resets to FRESH. For example, FROZEN with g_blnAllowBestBeforeOFF
        ' False becomes FRESH with the offset enabled.
        If btnFreshFrozen.Text = "FRESH" Then
            btnFreshFrozen.Text = "FROZEN"
            btnFreshFrozen.BackColor = Color.Aqua
            m_blnCurrentFresh = False
            m_blnOffsetDisabled = False
        ElseIf btnFreshFrozen.Text = "FROZEN" Then
            If g_blnAllowBestBeforeOFF Then
                btnFreshFrozen.Text = "OFF"
                m_blnCurrentFresh = False
                m_blnOffsetDisabled = True
                btnFreshFrozen.BackColor = BackColor
            Else
                btnFreshFrozen.Text = "FRESH"
                m_blnCurrentFresh = True
                m_blnOffsetDisabled = False
                btnFreshFrozen.BackColor = BackColor
            End If
        Else
            btnFreshFrozen.Text = "FRESH"
            m_blnCurrentFresh = True
            m_blnOffsetDisabled = False
            btnFreshFrozen.BackColor = BackColor
        End If
        ' UpdatePackageOffset runs before the OFF case forces "0", so in OFF the zero replaces
        ' whatever it set.
        UpdatePackageOffset()
        If m_blnOffsetDisabled Then txtPackageOffset.Text = "0"
        txtPackageOffset.Enabled = Not m_blnOffsetDisabled
    End Sub

    Private Sub txtBatchNo_Click(sender As Object, e As EventArgs) Handles txtBatchNo.Click
        Using frmTemp As New frmSelectBatch()
            If frmTemp.ShowDialog() = DialogResult.OK Then
                Dim strBatchNo As String = CType(frmTemp.BatchNo, String)
                Dim lngBatchID As Long = frmTemp.BatchID
                ' A Nothing or whitespace batch number becomes "0" with ID 0, whatever ID the
                ' dialog returned. For example, "  " with ID 17 becomes "0" and 0. Cancelling
                ' keeps the previous batch.
                If strBatchNo Is Nothing Then strBatchNo = ""
                If strBatchNo.Trim.Length = 0 Then
                    strBatchNo = "0"
                    lngBatchID = 0
                End If
                txtBatchNo.Text = strBatchNo
                m_strBatchNo = strBatchNo
                m_lngBatchID = lngBatchID
            End If
        End Using
    End Sub

    Private Sub btnBypassFirstPrinter_Click(sender As Object,
                                            e As EventArgs) Handles btnBypassFirstPrinter.Click
        ' Flips the global bypass flag, and the caption and red colour show which printer is in
        ' use. The button is enabled only for OEM IDs 5 and 10.
        If g_blnBypass1stPrinter = False Then
            btnBypassFirstPrinter.Text = "ESPERA PRINTER 2"
            g_blnBypass1stPrinter = True
            btnBypassFirstPrinter.BackColor = Color.Red
        Else
            btnBypassFirstPrinter.Text = "ESPERA PRINTER 1"
            g_blnBypass1stPrinter = False
            btnBypassFirstPrinter.BackColor = Control.DefaultBackColor
        End If
    End Sub


    Private Sub btnLabelFormat_Click(sender As Object,
                                     e As EventArgs) Handles btnLabelFormat.Click
        Try
            Using frmTemp As New frmSelectData_V2(frmSelectData_V2.TableName.LabelTray)
                ' The dialog sets the global format name, which becomes the caption. The product
                ' entity is not changed here.
                If frmTemp.ShowDialog() = DialogResult.OK Then
                    btnLabelFormat.Text = g_strLabelFormatName
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnLabelFormatCarton_Click(sender As Object,
                                           e As EventArgs) Handles btnLabelFormatCarton.Click
        Try
            Using frmTemp As New frmSelectData_V2(frmSelectData_V2.TableName.LabelCarton)
                If frmTemp.ShowDialog() = DialogResult.OK Then
                    btnLabelFormatCarton.Text = g_strLabelFormatNameCarton
                    ' Copies the newly selected global carton format ID into the product's label
                    ' format and persists it at once.
                    m_ProductEntity.ProductLabelFormat.CartonLabelFormatID = g_intLabelFormatIDCarton
                    SaveProductLabelFormat(m_ProductEntity)
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub txtPackTare_Click(sender As Object, e As EventArgs) Handles txtPackTare.Click
        Try
            ' Resets the global before the dialog, which starts from the product's stored tare. On
            ' OK the global is shown with three decimals, for example 0.5 as "0.500".
            g_sngCurrentTareWeight = 0
            Using frmSelect As New frmSelectTareWeight_V2(m_ProductEntity.ProductTareWeight)
                If frmSelect.ShowDialog() = DialogResult.OK Then
                    txtPackTare.Text = Format(g_sngCurrentTareWeight, "0.000")
                    PrepareProductData()
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub txtItemsPerPack_Click(sender As Object, e As EventArgs) Handles txtItemsPerPack.Click
        Try
            With txtItemsPerPack
                Using frmSelect As New frmKeypadNumeric("ITEMS/PACK:", "", clsMethods.ParseInteger(.Text), False)
                    If frmSelect.ShowDialog() = DialogResult.OK Then

                        Dim i As Object = clsMethods.ParseInteger(frmSelect.Value)
                        ' A parsed 0 is raised to 1 so that a pack never has zero items. For
                        ' example, 0 becomes 1 and 6 stays 6.
                        If i = 0 Then i = 1
                        .Text = i.ToString
                        PrepareProductData()
                    End If
                End Using
            End With
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub txtPackage_Click(ByVal sender As System.Object,
                             ByVal e As System.EventArgs) Handles txtPackage.Click
        Try
            Using objSelect As New frmSelectData_V2(frmSelectData_V2.TableName.Packing)
                If objSelect.ShowDialog() = DialogResult.OK Then
                    Dim strTemp As String = g_strTableDataSelected
                    ' The chosen package becomes the current, standard and retail-ready package
                    ' alike, and then the offset and the product data are recalculated.
                    m_ProductEntity.CurrentPackage = strTemp
                    txtPackage.Text = strTemp
                    m_ProductEntity.ProductPackage = strTemp
                    m_ProductEntity.ProductPackageRetailReady = strTemp
                    UpdatePackageOffset()
                    PrepareProductData()
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnSelectCustomer_Click(sender As Object, e As EventArgs) Handles btnSelectCustomer.Click
        Try
            ' The customer list follows the current retail-ready mode. On OK the global customer
            ' ID is copied into m_intCurrentCustomerID, and the label formats are reloaded for
            ' that product and customer. A blank name is shown as "...".
            Using frm As New frmSelectCustomerSMSRetail_V2(g_blnRetailReadyMode)
                If frm.ShowDialog() = DialogResult.OK Then
                    m_intCurrentCustomerID = g_intCurrentCustomerID
                    lblCustomer.Text = g_strCurrentCustomerName
                    lblPriceLevel.Text = g_intCurrentCustomerPriceLevel
                    UpdateRetailReadyProductInfo()
                    If Not m_ProductEntity Is Nothing Then
                        If g_strCurrentCustomerName.Trim().Length = 0 Then lblCustomer.Text = "..."
                        LoadProductLabelFormat(m_ProductEntity)
                    End If
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnClearProductItems_Click(sender As Object, e As EventArgs) _
        Handles btnClearProductItems.Click
        Try
            ' Does nothing when no grid row is active. Otherwise it resets the packed counts for
            ' that row's product on this computer and reloads the grid.
            If dgProducts.ActiveRow IsNot Nothing Then
                Dim strProductCode As String = dgProducts.ActiveRow.Cells("fldProductCode").Value
                Log.LogInfo("ResetProductPacked...")
                ResetProductProductionPacked(strProductCode, g_strComputerName)
                LoadProductProduction()
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub
End Class
