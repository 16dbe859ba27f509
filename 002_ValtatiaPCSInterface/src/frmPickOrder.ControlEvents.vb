' Event handlers for the pick-order form. The operator sets customer OEM, tare, package, pack
' counts, offset, fresh/frozen state, label format and tray size through modal pickers, and most
' handlers then rebuild the current product through PrepareProductData. The pickers return their
' choice either through global fields read after the dialog closes or through the keypad's Value
' property. Clicks on the pending-order grids choose an order or product and fill in the current
' product. The connect and disconnect handlers open and close the link to the labeller machine in
' Espera or Dibal mode, busy-waiting on flags that are set outside this file. The remaining
' handlers change or reset packed counts in the product and production tables, and book a partial
' carton as a transaction.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Threading
Imports Valtatia.BarcodeScanning
Imports Valtatia.Cryptography
Imports Valtatia.Logging
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.ApplicationBlocks.Data

Partial Public Class frmPickOrder
    Inherits Form

    ''' <summary>
    ''' Handles the OEM text box. The dialog result is not checked: any positive
    ''' g_lngCurrentCustomerOEMID after the picker closes is treated as a selection, and only then
    ''' are the text, description and product data refreshed.
    ''' </summary>
    Private Sub txtCustomerCode_Click(sender As Object, e As EventArgs) Handles txtCustomerOEM.Click
        Try
            Using ofrm = New frmSelectCustomerOEM_V2
                ofrm.ShowDialog()
                If g_lngCurrentCustomerOEMID > 0 Then
                    txtCustomerOEM.Text = g_lngCurrentCustomerOEMID.ToString
                    lblCutomerDescription.Text = g_strCurrentCustomerOEMDescription
                    PrepareProductData()
                    ' Only OEM IDs 5 and 10 enable the bypass-first-printer toggle; any other
                    ' positive ID disables it, and a non-positive ID leaves it unchanged.
                    If g_lngCurrentCustomerOEMID = 5 Or
                        g_lngCurrentCustomerOEMID = 10 Then
                        btnBypassFirstPrinter.Enabled = True
                    Else
                        btnBypassFirstPrinter.Enabled = False
                    End If
                End If
            End Using
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub txtPackTare_Click(sender As Object, e As EventArgs) Handles txtPackTare.Click
        Try
            ' The global is cleared before the picker opens, so an OK result can never display a
            ' tare left over from an earlier pick. The picker is seeded with the product's own
            ' tare weight.
            g_sngCurrentTareWeight = 0
            Using ofrm = New frmSelectTareWeight_V2(m_ProductEntity.ProductTareWeight)
                If ofrm.ShowDialog = DialogResult.OK Then
                    ' Always shown with three decimals, e.g. 0.1 becomes "0.100".
                    txtPackTare.Text = Format(g_sngCurrentTareWeight, "0.000")
                    PrepareProductData()
                End If
            End Using
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub txtPackage_Click(sender As Object, e As EventArgs) Handles txtPackage.Click
        Try
            Using ofrm As New frmSelectData_V2(frmSelectData_V2.TableName.Packing)
                If ofrm.ShowDialog() = DialogResult.OK Then
                    ' The list picker returns its value through g_strTableDataSelected. The same
                    ' text is written to the current, standard and retail-ready package fields so
                    ' that all three agree.
                    Dim selPackage As String = g_strTableDataSelected
                    m_ProductEntity.CurrentPackage = selPackage
                    txtPackage.Text = selPackage
                    m_ProductEntity.ProductPackage = selPackage
                    m_ProductEntity.ProductPackageRetailReady = selPackage
                    ' Runs before PrepareProductData, so the rebuild sees whatever
                    ' UpdatePackageOffset changes for the new package.
                    UpdatePackageOffset()
                    PrepareProductData()
                End If
            End Using
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub txtPacksPerCarton_Click(sender As Object, e As EventArgs) Handles txtPacksPerCarton.Click
        Try
            ' A product must be chosen first, because the new count is saved against
            ' m_ProductEntity.ProductCode.
            If txtProductCode.Text <> "" Then
                Dim txtTextBox = txtPacksPerCarton
                ' The keypad is seeded with the current value; text that cannot be parsed becomes
                ' 0.
                Using ofrm = New frmKeypadNumeric("PACKS/CARTON:", "", ParseInteger(txtTextBox.Text, 0), False, False)
                    If ofrm.ShowDialog = DialogResult.OK Then
                        Dim intValue = ParseInteger(ofrm.Value, 0)
                        txtTextBox.Text = intValue
                        ' The product master record is updated only when
                        ' m_blnEnableUpdatePackPerCarton is set. This computer's production row is
                        ' updated in every case.
                        If m_blnEnableUpdatePackPerCarton Then
                            clsDbPCSProduct.UpdateProductPacket(m_ProductEntity.ProductCode, intValue)
                        End If
                        clsDbPCSProductProduction.Update(m_ProductEntity.ProductCode, g_strComputerName,
                                                         New SqlParameter("@fldProductProductionPackets", intValue))
                        PrepareProductData()
                        ' The production grid is reloaded after the database write so it shows the
                        ' new packets value.
                        LoadProductProduction()
                    End If
                End Using

            Else
                ShowMessage("Please Select Product First.", "Product Selection Error", False, Nothing)

            End If
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try

    End Sub

    Private Sub txtItemsPerPack_Click(sender As Object, e As EventArgs) Handles txtItemsPerPack.Click
        Try
            Dim txtTextBox = txtItemsPerPack
            Using ofrm = New frmKeypadNumeric("ITEMS/PACK:", "", ParseInteger(txtTextBox.Text, 0), False, False)
                If ofrm.ShowDialog = DialogResult.OK Then
                    Dim intValue = ParseInteger(ofrm.Value, 0)
                    ' Items per pack can never be zero: an entry of "0", or an empty or unparsable
                    ' entry that ParseInteger maps to 0, is stored and shown as 1. Negative values
                    ' pass through unchanged.
                    If intValue = 0 Then
                        intValue = 1
                    End If
                    txtTextBox.Text = intValue.ToString
                    PrepareProductData()
                End If
            End Using

        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as packs per carton, but the offset only changes on screen and in
    ''' PrepareProductData; nothing is written to the database here.
    ''' </summary>
    Private Sub txtPackageOffset_Click(sender As Object, e As EventArgs) Handles txtPackageOffset.Click
        Try
            If txtProductCode.Text <> "" Then
                Dim txtTextBox = txtPackageOffset
                Using ofrm = New frmKeypadNumeric("OFFSET:", "", ParseInteger(txtTextBox.Text, 0), False, False)
                    If ofrm.ShowDialog = DialogResult.OK Then
                        Dim intValue As Integer = ParseInteger(ofrm.Value, 0)
                        txtTextBox.Text = intValue
                        PrepareProductData()
                    End If
                End Using
            Else
                ShowMessage("Please Select Product First.", "Product Selection Error", False, Nothing)
            End If
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Cycles FRESH → FROZEN → OFF → FRESH. The OFF step exists only when g_blnAllowBestBeforeOFF
    ''' is set; without it, FROZEN goes straight back to FRESH. Any other text, OFF included,
    ''' returns to FRESH.
    ''' </summary>
    Private Sub btnFreshFrozen_Click(sender As Object, e As EventArgs) Handles btnFreshFrozen.Click
        If btnFreshFrozen.Text = "FRESH" Then
            btnFreshFrozen.Text = "FROZEN"
            btnFreshFrozen.BackColor = Color.Aqua
            m_blnCurrentFresh = False
            m_blnOffsetDisabled = False
        ElseIf btnFreshFrozen.Text = "FROZEN" Then
            If g_blnAllowBestBeforeOFF Then
                btnFreshFrozen.Text = "OFF"
                m_blnCurrentFresh = False
                ' OFF and FROZEN both clear m_blnCurrentFresh; only m_blnOffsetDisabled tells them
                ' apart.
                m_blnOffsetDisabled = True
                btnFreshFrozen.BackColor = Me.BackColor
            Else
                btnFreshFrozen.Text = "FRESH"
                m_blnCurrentFresh = True
                m_blnOffsetDisabled = False
                btnFreshFrozen.BackColor = Me.BackColor
            End If
        Else
            btnFreshFrozen.Text = "FRESH"
            m_blnCurrentFresh = True
            m_blnOffsetDisabled = False
            btnFreshFrozen.BackColor = Me.BackColor
        End If

        ' UpdatePackageOffset runs before the OFF override below, so in the OFF state the forced
        ' zero always wins.
        UpdatePackageOffset()

        ' When leaving OFF, the box is re-enabled but keeps "0"; the earlier offset is not
        ' restored.
        If m_blnOffsetDisabled Then
            txtPackageOffset.Text = "0"
        End If
        txtPackageOffset.Enabled = Not m_blnOffsetDisabled

    End Sub

    ''' <summary>
    ''' The button text doubles as the state. Showing printer 2's name in red means
    ''' g_blnBypass1stPrinter is set; showing printer 1's name in the default colour means it is
    ''' cleared.
    ''' </summary>
    Private Sub btnBypassFirstPrinter_Click(sender As Object, e As EventArgs) Handles btnBypassFirstPrinter.Click
        If btnBypassFirstPrinter.Text = m_strPrinter1Name Then
            btnBypassFirstPrinter.Text = m_strPrinter2Name
            g_blnBypass1stPrinter = True
            btnBypassFirstPrinter.BackColor = Color.Red
        Else
            btnBypassFirstPrinter.Text = m_strPrinter1Name
            g_blnBypass1stPrinter = False
            btnBypassFirstPrinter.BackColor = System.Windows.Forms.Control.DefaultBackColor
        End If
    End Sub

    ''' <summary>
    ''' The chosen name comes back through g_strLabelFormatName. "GENERIC LABEL" in any letter case
    ''' keeps the form's colour, and every other format turns the button beige.
    ''' </summary>
    Private Sub btnLabelFormat_Click(sender As Object, e As EventArgs) Handles btnLabelFormat.Click
        Try
            Using ofrm As New frmSelectData_V2(frmSelectData_V2.TableName.LabelTray)
                If ofrm.ShowDialog() = DialogResult.OK Then
                    btnLabelFormat.Text = g_strLabelFormatName
                    If g_strLabelFormatName.ToUpper = "GENERIC LABEL" Then
                        btnLabelFormat.BackColor = Me.BackColor
                    Else
                        btnLabelFormat.BackColor = Color.Beige
                    End If
                End If
            End Using
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Requires a product. The tray's tare from g_decTraySizeTareWeight overwrites the pack tare
    ''' only when g_blnEnableTraySizeTareWeight is set. Unlike the tare picker, no
    ''' PrepareProductData call follows.
    ''' </summary>
    Private Sub btnTraySize_Click(sender As Object, e As EventArgs) Handles btnTraySize.Click
        Try
            If txtProductCode.Text <> "" Then
                Using ofrm As New frmSelectData_V2(frmSelectData_V2.TableName.TraySize)
                    If ofrm.ShowDialog() = DialogResult.OK Then
                        btnTraySize.Text = g_strTableDataSelected
                        If g_blnEnableTraySizeTareWeight Then
                            txtPackTare.Text = g_decTraySizeTareWeight.ToString("F3")
                        End If
                    End If
                End Using
            Else
                ShowMessage("Please Finish Product/Company Selection First!", "Product Selection Error", False, Nothing)
            End If
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub dgPendingOrders_ClickCell(sender As Object, e As ClickCellEventArgs) Handles dgPendingOrders.ClickCell
        Try
            SetLabelPrompText("")
            Dim row As UltraGridRow = e.Cell.Row
            ' Which cells are read depends on the mode. By customer, the row is an order. By
            ' product, the row is a product, and m_strOrderNotes is shown as it was last stored,
            ' not read from this row.
            Select Case g_ApplicationMode
                Case ApplicationMode.PickOrderByCustomer
                    m_lngCurrentSMSOrderID = row.Cells("OrderID").Value
                    m_intCurrentCustomerID = row.Cells("CompanyID").Value
                    m_strCurrentCustomerName = row.Cells("CompanyName").Value
                    ' Concatenating with "" turns a null cell into an empty string before Trim is
                    ' called.
                    m_strOrderNotes = row.Cells("OrderNote").Value & ""
                    ' The prefix is added only to a non-blank note, e.g. "Gate 3" becomes "ORDER
                    ' NOTE: Gate 3". A note of only spaces is kept as it is.
                    If m_strOrderNotes.Trim.Length > 0 Then
                        m_strOrderNotes = "ORDER NOTE: " & m_strOrderNotes
                    End If
                    SetLabelOrderNotesText(m_strOrderNotes)
                    LoadOrderDetails(m_lngCurrentSMSOrderID, -1)

                Case ApplicationMode.PickOrderByProduct
                    m_lngCurrentSMSProductID = row.Cells("ProductID").Value
                    m_strCurrentSMSProductCode = row.Cells("CODE").Value
                    m_strCurrentSMSOrderItemType = row.Cells("TYPE").Value & ""
                    SetLabelOrderNotesText(m_strOrderNotes)
                    LoadOrderDetailsPickByProduct(m_lngCurrentSMSProductID, m_strCurrentSMSOrderItemType, -1)
            End Select
            ' After the details load, the product selection is cleared, so the operator must pick
            ' a detail line again.
            ResetProductSelection()
            txtProductCode.Text = ""

        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This handler has no Try block, so a missing or null cell is not caught here. The conveyor is
    ''' stopped before any selection changes.
    ''' </summary>
    Private Sub dgPendingOrderDetails_ClickCell(sender As Object, e As ClickCellEventArgs) Handles dgPendingOrderDetails.ClickCell
        SetLabelPrompText("")
        Dim row As UltraGridRow = e.Cell.Row
        StopConveyor()
        Select Case g_ApplicationMode
            Case ApplicationMode.PickOrderByCustomer
                PopulateProductData(row, True)
            Case ApplicationMode.PickOrderByProduct
                ' By product, the clicked detail row supplies the order and customer, while the
                ' product data comes from the pending-orders active row. With no active row,
                ' nothing is populated.
                If dgPendingOrders.ActiveRow Is Nothing Then
                    Exit Sub
                End If
                m_lngCurrentSMSOrderID = row.Cells("OrderID").Value
                m_intCurrentCustomerID = row.Cells("CompanyID").Value
                m_strCurrentCustomerCode = row.Cells("CompanyCode").Value
                m_strCurrentCustomerName = row.Cells("Company").Value
                m_strCurrentCustomerGroupName = row.Cells("GroupName").Value
                m_strCurrentCustomerCustomText2 = row.Cells("CompanyCustomText2").Value & ""
                m_strOrderNotes = row.Cells("OrderNote").Value & ""
                If m_strOrderNotes.Trim.Length > 0 Then
                    m_strOrderNotes = "ORDER NOTE: " & m_strOrderNotes
                End If
                PopulateProductData(dgPendingOrders.ActiveRow, True)
                ' The remaining-trays alert is raised only in pick-by-product mode.
                RemainingTraysAlert()
        End Select
    End Sub

    ''' <summary>
    ''' A connected labeller is disconnected before the login dialog opens. The form title is
    ''' refreshed only when login returns OK.
    ''' </summary>
    Private Sub btnLogout_Click(sender As Object, e As EventArgs) Handles btnLogout.Click
        Try
            If m_blnLabellerMachineConnected Then
                DoDisconnect()
            End If
            Using frm As New frmOperatorLoginV2
                If frm.ShowDialog() = DialogResult.OK Then
                    SetFormText()
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        ' The send and update buttons share one routine and differ only in the Boolean passed to
        ' it.
        SendDataToLabellerMachine(False)
    End Sub

    Private Sub btnSendUpdate_Click(sender As Object, e As EventArgs) Handles btnSendUpdate.Click
        SendDataToLabellerMachine(True)
    End Sub

    ''' <summary>
    ''' Starts the connection but does not wait for it. btnConnect_Click polls
    ''' m_blnLabellerMachineConnected, which is set elsewhere.
    ''' </summary>
    Private Sub ConnectToLabellerMachine()
        Log.LogInfo("Connecting to Labeller Machine.")

        SetLabelPrompText(m_constCONNECTING_TO_LABELLER_MACHINE)

        Select Case g_AppInterfaceMode
            Case ApplicationInterfaceMode.Espera
                Log.LogInfo("Opening Port " & g_intPCControllerPort & " on PC's IP " & g_strCurrIPAddress)
                ' In Espera mode, the PC port is opened before the Espera is told to connect to
                ' it, and the keep-alive timer starts only after both steps.
                Call OpenSendReceivePortOnPC_Espera()

                Log.LogInfo("Telling Espera connect to PC via PC port " & g_intPCControllerPort & " on PC's IP " & g_strCurrIPAddress)
                Call InitialiseEsperaConnection()
                tmrKeepEsperaConnectionAlive.Enabled = True

            Case ApplicationInterfaceMode.Dibal
                Log.LogInfo("Start Receiving Registers from Dibal Scale IP " & g_strEsperaIPAddress & " via PC's Port " & g_intPCControllerPort)
                StartReceivingData_Dibal(True)
        End Select
    End Sub

    ''' <summary>
    ''' Tears down in a fixed order: the locking timer first, then the mode-specific sockets or
    ''' receiver, then the order locks. Each Espera step has its own Try block, so a failure in one
    ''' does not stop the steps after it.
    ''' </summary>
    Private Sub DisconnectToLabellerMachine()
        Log.LogInfo("Disconnecting to Labeller Machine.")
        SetLabelPrompText(m_constDISCONNECTING_TO_LABELLER_MACHINE)
        tmrLockingOrder.Enabled = False
        Select Case g_AppInterfaceMode
            Case ApplicationInterfaceMode.Espera
                tmrKeepEsperaConnectionAlive.Enabled = False
                ' The disconnect notice goes out while the listener and client are still open.
                Call SendData(clsEsperaListener.Action.Connection_Disconnected, "", "")
                Try
                    If Not m_clsEsperaListener Is Nothing Then
                        m_clsEsperaListener.Disconnect()
                        ' The listener reference is released; the client object is only
                        ' disconnected and kept.
                        m_clsEsperaListener = Nothing
                    End If
                Catch ex As Exception
                    ShowMessage("Stop PC Controller Socket Error: " & ex.Message, "Error", False, Nothing)
                End Try
                Try
                    If Not m_clsEsperaClient Is Nothing Then
                        m_clsEsperaClient.Disconnect()
                    End If
                Catch ex As Exception
                    ShowMessage("Stop Espera Client Socket Error: " & ex.Message, "Error", False, Nothing)
                End Try

                'Saving closing espera connection, get error on tablet to release the thread!
                Try
                    If Not m_ThreadOpenEsperaConnection Is Nothing Then
                        ' The connection thread is aborted and then joined for up to 500 ms; any
                        ' error here is ignored.
                        m_ThreadOpenEsperaConnection.Abort()
                        m_ThreadOpenEsperaConnection.Join(500)
                    End If
                Catch ex As Exception
                End Try

            Case ApplicationInterfaceMode.Dibal
                Log.LogInfo("Stop Receiving Registers from Dibal Scale")
                Call StartReceivingData_Dibal(False)
        End Select

        Try
            ' Every order-detail lock held under this computer's name is released in both modes,
            ' and failures are ignored so the teardown still finishes.
            clsDBSMSOrdersDetails.UnLockAllOrderDetailsByMachineName(g_strComputerName)
        Catch ex As Exception

        End Try

        SetLabelPrompText("")

    End Sub


    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        Try
            ' The button text decides whether this click connects or disconnects.
            If btnConnect.Text = "Connect" Then
                m_blnLabellerMachineOpenSocketError = False
                btnConnect.Enabled = False
                Call ConnectToLabellerMachine()
                ' Polls every 500 ms, with DoEvents keeping the form responsive while the
                ' connection flags are set elsewhere. There is no timeout: the loop ends only when
                ' the connected flag or the socket-error flag becomes true.
                Do
                    Thread.Sleep(500)
                    Application.DoEvents()
                    If m_blnLabellerMachineOpenSocketError Then
                        btnConnect.Enabled = True
                        ' Leaving here still runs the Finally block, which clears the prompt.
                        Exit Sub
                    End If
                Loop Until m_blnLabellerMachineConnected
                SetLabelPrompText(m_constCONNECTED_LABELLER_MACHINE)
                Thread.Sleep(500)
                ' The locking timer runs only when picked quantities are pushed back to orders.
                tmrLockingOrder.Enabled = g_blnEnableUpdatePickedQtyToSMSOrder
                ' Send visibility follows the setting, while Send-Update is always shown once
                ' connected.
                btnSend.Visible = g_AppSettings.EnableSendButton
                btnSendUpdate.Visible = True
                btnConnect.Enabled = True
                btnStop.Visible = True
                btnConnect.Text = "Disconnect"
            Else
                DoDisconnect()
            End If

        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        Finally
            SetLabelPrompText("")
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the logout, exit and connect handlers. It restores the disconnected button layout
    ''' after teardown.
    ''' </summary>
    Private Sub DoDisconnect()
        Try
            DisconnectToLabellerMachine()
            btnConnect.Visible = True
            btnSend.Visible = False
            btnSendUpdate.Visible = False
            btnStop.Visible = False
            btnConnect.Text = "Connect"
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The schedule timer is stopped before disconnecting, and the application exits only after
    ''' DoDisconnect returns.
    ''' </summary>
    Private Sub btnExit_Click(sender As Object, e As EventArgs)
        Try
            tmrSchedule.Enabled = False
            DoDisconnect()
            Application.Exit()
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Zeroes the packed count and weight, both in the product table and in this computer's
    ''' production row, for the code in the active row's first cell. With no active row, nothing
    ''' happens and no message is shown.
    ''' </summary>
    Private Sub btnClearProductItems_Click(sender As Object, e As EventArgs) Handles btnClearProductItems.Click
        Try
            Dim strCode As String = ""
            If dgProducts.ActiveRow IsNot Nothing Then
                strCode = dgProducts.ActiveRow.Cells(0).Value
                clsDbPCSProduct.Update(strCode, New SqlParameter("@fldProductPacked", CObj(0)),
                                       New SqlParameter("@fldProductPackedWeight", CObj(0)))
                clsDbPCSProductProduction.Update(strCode, g_strComputerName,
                                                 New SqlParameter("@fldProductProductionPackedQTY", CObj(0)),
                                                 New SqlParameter("@fldProductProductionPackedWeight", CObj(0)))

                LoadProductProduction()
            End If

        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty or unparsable entry stores 0. The grid cell is updated directly instead of
    ''' reloading the production grid.
    ''' </summary>
    Private Sub btnChangeProductItems_Click(sender As Object, e As EventArgs)
        Try
            If dgProducts.ActiveRow IsNot Nothing Then
                Using ofrm As New frmKeypadNumeric("Enter Quantity:", "", "", False, False)
                    If ofrm.ShowDialog = DialogResult.OK Then
                        Dim intValue As Integer = ParseInteger(ofrm.Value, 0)
                        Dim strCode As String = dgProducts.ActiveRow.Cells(0).Value
                        clsDbPCSProduct.Update(strCode, New SqlParameter("@fldProductPacked", CObj(intValue)))
                        clsDbPCSProductProduction.Update(strCode, g_strComputerName,
                                                         New SqlParameter("@fldProductProductionPackedQTY", CObj(intValue)))
                        dgProducts.ActiveRow.Cells("fldProductProductionPackedQTY").Value = intValue
                    End If
                End Using
            Else
                ShowMessage("Please Select a Row First. No Row Selected.", "Row Selection Error", False, Nothing)
            End If

        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The keypad's fourth argument is True here, unlike the quantity keypad. The grid shows three
    ''' decimals, e.g. 2.5 becomes "2.500".
    ''' </summary>
    Private Sub btnChangeProductItemsWeight_Click(sender As Object, e As EventArgs)
        Try
            If dgProducts.ActiveRow IsNot Nothing Then
                Using ofrm As New frmKeypadNumeric("Enter Weight:", "", "", True, False)
                    If ofrm.ShowDialog = DialogResult.OK Then
                        Dim decValue As Decimal = ParseDecimal(ofrm.Value, 0D, -1)
                        Dim strCode As String = dgProducts.ActiveRow.Cells(0).Value
                        clsDbPCSProduct.Update(strCode, New SqlParameter("@fldProductPackedWeight", CObj(decValue)))
                        clsDbPCSProductProduction.Update(strCode, g_strComputerName,
                                                         New SqlParameter("@fldProductProductionPackedWeight",
                                                                          CObj(decValue)))
                        dgProducts.ActiveRow.Cells("fldProductProductionPackedWeight").Value = decValue.ToString("F3")
                    End If
                End Using
            Else
                ShowMessage("Please Select a Row First. No Row Selected.", "Row Selection Error", False, Nothing)
            End If
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnUseCurrent_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Books whatever this machine has packed for the selected product as a partial-carton
    ''' transaction. It then links that carton's packets to the new transaction ID.
    ''' </summary>
    Private Sub btnPrintPartialCarton_Click(sender As Object, e As EventArgs) Handles btnPrintPartialCarton.Click
        Try
            If Not IsNothing(dgProducts.ActiveRow) Then
                Dim row As UltraGridRow = dgProducts.ActiveRow
                Using Cn As New SqlConnection(g_strConnectionString)
                    Cn.Open()
                    Dim parames As New List(Of SqlParameter)
                    Dim productData As clsProductEntity = clsDbPCSProduct.GetCurrentProductEntity(row.Cells(0).Value)
                    Dim packedQty As Integer = 0
                    Dim packedWeight As Decimal = 0
                    Dim strProductCode As String = row.Cells(0).Value

                    ' Fills productData.ProductProduction with this machine's row over the open
                    ' connection.
                    clsDbPCSProductProduction.GetProductProductionMachineData(Cn, productData, g_strComputerName)
                    packedQty = Convert.ToInt32(productData.ProductProduction.ProductionPackedQTY)
                    packedWeight = productData.ProductProduction.ProductionPackedWeight
                    ' The packed quantity, weight and carton ID are copied into locals before the
                    ' reset below, so the transaction and carton link still get the pre-reset
                    ' values.
                    Dim productCartonID As Long = productData.ProductProduction.ProductionCartonID
                    ' As when an order line is completed, the packs booked here are not counted again.
                    clsDbPCSProductProduction.ResetProductProductionPacked(Cn, productData.ProductCode, g_strComputerName)
                    ' Sets the entity's tray count to the booked quantity before it is passed to
                    ' InsertTransaction.
                    productData.CurrentProductTrayPacked = packedQty
                    Dim trNo = clsDbPCSTransaction.InsertTransaction(productData,
                                        packedWeight,
                                        packedWeight,
                                        packedQty,
                                        Nothing,
                                        True, True)
                    Log.LogInfo("Transaction ID " & trNo.ToString & " has been inserted successfully!")
                    ' Packets recorded under the production carton ID are re-pointed to the
                    ' transaction just inserted.
                    clsDbPCSCartonDetails.UpdateCartonIDForPackets(productCartonID, CLng(trNo))
                    Cn.Close()
                End Using
                ' The production grid is reloaded after the connection closes, so it shows the
                ' reset counts.
                LoadProductProduction()
                row = Nothing
            Else
                ShowMessage("Please Select a Row First. No Row Selected.", "Row Selection Error", False, Nothing)
            End If
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

End Class
