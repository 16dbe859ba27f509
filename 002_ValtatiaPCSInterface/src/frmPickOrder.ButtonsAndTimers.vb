' Handles the pick-order form's buttons and timers: printing carton, frozen and customer labels;
' adjusting, resetting or completing a picked order line; searching for orders; and switching the
' application mode. Most line handlers read the product ID and type from the active
' dgPendingOrders row and the order ID from the active dgPendingOrderDetails row. They then write
' the change and reload the details grid so it shows the stored values. Other steps use the
' current order and product IDs and m_ProductEntity held by the form. Each timer disables itself
' while its tick runs and re-enables in Finally, so one tick's work never overlaps the next, even
' after an error.
Imports Valtatia.Barcoding
Imports Valtatia.BarcodeScanning
Imports Valtatia.BarcodeScanning.BarcodeScannerDevice
Imports Valtatia.PCSInterface.clsConveyorControlEntity
Imports Valtatia.ExLabel.SDK
Imports Valtatia.Logging
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Threading

Partial Public Class frmPickOrder
    Inherits System.Windows.Forms.Form

#Region "Constants"
#End Region

#Region "Fields"
#End Region

#Region "Tray Label"
    ''' <summary>
    ''' When g_blnEnableLabelCartonButton is set, the global g_strLabelCarton is overwritten with
    ''' the configured carton format path, so the change also applies to later prints. One copy is
    ''' then printed using the template folder and the carton data file; this handler exports no
    ''' data itself.
    ''' </summary>
    Private Sub btnReprintProductCarton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReprintProductCarton.Click
        Try
            If g_blnEnableLabelCartonButton Then
                g_strLabelCarton = g_strLabelFormatFilePathCarton
            End If
            LabelProgramPrintLabel(g_strLabelCarton, g_strLabelTemplateFolderPath, g_strLabelCartonDataTXT, 1, "")
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sends an Alive action with empty payloads. Disabling the timer first means a slow SendData
    ''' cannot be followed by another tick before it returns, and Finally restarts the timer even
    ''' when the send throws, so keep-alives resume after the error message.
    ''' </summary>
    Private Sub tmrKeepEsperaConnectionAlive_Tick(sender As Object, e As EventArgs) Handles tmrKeepEsperaConnectionAlive.Tick
        Try
            tmrKeepEsperaConnectionAlive.Enabled = False
            SendData(clsEsperaListener.Action.Alive, "", "")
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        Finally
            tmrKeepEsperaConnectionAlive.Enabled = True
        End Try
    End Sub

#Region "LABEL PRINTING FOR LABEL1"
    ''' <summary>
    ''' Print Frozen Label
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnFrozenLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFrozenLabel.Click
        Try
            ' The keypad opens with "1" already filled in, so accepting it unchanged prints a
            ' single label.
            Using frmKeypad As New frmKeypadNumeric("QTY PRINT FROZEN LABEL:", "", "1", False, False)
                If frmKeypad.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim intQTY As Integer = ParseInteger(frmKeypad.Value, 0)
                    ' Only a positive quantity prints; zero or negative entries fall through, and
                    ' Finally just clears the prompt.
                    If intQTY > 0 Then
                        ' Start printing
                        SetLabelPrompText(m_constPRINT_FROZEN_LABEL)
                        ' Builds a minimal order entity carrying only the "FROZEN" company name
                        ' and the current order ID. It is exported with the quantity to the frozen
                        ' data file before the print is requested with the same quantity.
                        Dim objOrderEntity As New clsOrderEntity()
                        objOrderEntity.CompanyName = "FROZEN"
                        objOrderEntity.OrderID = m_lngCurrentSMSOrderID ' For Testing Only
                        ExportCustomerLabelData(g_strLabelFrozenDataTXT, objOrderEntity, intQTY)
                        LabelProgramPrintLabel(g_strLabelFrozen, "", "", intQTY, "")
                        ' Finished Printing!!!
                    End If
                End If
            End Using
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        Finally
            ' Clears the prompt set before printing on every path: success, cancelled keypad,
            ' non-positive quantity or exception.
            SetLabelPrompText("")
        End Try
    End Sub
    ''' <summary>
    ''' Print Customer Label
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnCustomerLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCustomerLabel.Click
        Try
            ' A selected pending-order row is required, but the label data below is looked up by
            ' m_lngCurrentSMSOrderID rather than from that row's cells.
            If dgPendingOrders.ActiveRow Is Nothing Then
                ShowMessage("Please select a customer's record first!", "Error", False, Nothing)
                Return
            End If
            Using frmKeypad As New frmKeypadNumeric("QTY PRINT CUSTOMER:", "", "1", False, False)
                If frmKeypad.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim intQTY As Integer = ParseInteger(frmKeypad.Value, 0)
                    If intQTY > 0 Then
                        ' Start printing
                        SetLabelPrompText(m_constPRINT_CUSTOMER_LABEL)
                        ' Only the first returned row is used; an empty result shows the error at
                        ' the Else branch and prints nothing.
                        Dim dtCustomerData As DataTable = clsDbSMSOrders.GetOrderDataForLabelPrinting(m_lngCurrentSMSOrderID)
                        If dtCustomerData.Rows.Count > 0 Then
                            Dim drCustomerData As DataRow = dtCustomerData.Rows(0)
                            ' Export the customer info to the Swift labels data file
                            Dim strOrderNotes As String = ""
                            Dim objOrderEntity As New clsOrderEntity()
                            ' Appending "" makes VB concatenation turn a DBNull column into an
                            ' empty string instead of failing the String assignment.
                            objOrderEntity.CompanyName = drCustomerData("CompanyName") & ""
                            objOrderEntity.Address1 = drCustomerData("CompanyAddress") & ""
                            ' Suburb, state and postcode are joined with single spaces; for
                            ' example, "A", "B" and "1234" give "A B 1234".
                            objOrderEntity.Address2 = drCustomerData("SuburbName") & " " & drCustomerData("StateName") & " " & drCustomerData("SuburbPostcode")
                            objOrderEntity.Contact = ""
                            objOrderEntity.OrderID = m_lngCurrentSMSOrderID ' For Testing Only
                            ' The notes always start with "RUN NO: " and the run number, and add "
                            ' ORDER NO: " plus the order number only when OrderNo is non-empty;
                            ' for example, run 7 and order 55 give "RUN NO: 7 ORDER NO: 55". For
                            ' the client name matched by the first case, a new line and "FREIGHT :
                            ' " plus CompanyCustomText1 are appended when that column is
                            ' non-empty.
                            Select Case g_strClientName
                                Case "DBC"
                                    strOrderNotes = "RUN NO: " & drCustomerData("CompanyTruckRunNo") & IIf(ConvertNullToEmptyString(drCustomerData("OrderNo")) = "", "", " ORDER NO: " & drCustomerData("OrderNo")) & IIf(ConvertNullToEmptyString(drCustomerData("CompanyCustomText1")) <> "", vbNewLine & "FREIGHT : " & drCustomerData("CompanyCustomText1"), "")
                                Case Else
                                    strOrderNotes = "RUN NO: " & drCustomerData("CompanyTruckRunNo") & IIf(ConvertNullToEmptyString(drCustomerData("OrderNo")) = "", "", " ORDER NO: " & drCustomerData("OrderNo"))

                            End Select
                            objOrderEntity.Note = strOrderNotes
                            ' Exports the entity with the quantity to the customer data file, then
                            ' prints that many copies of the customer label format.
                            ExportCustomerLabelData(g_strLabelCustomerDataTXT, objOrderEntity, intQTY)
                            LabelProgramPrintLabel(g_strLabelCustomer, "", "", intQTY, "")
                            ' Finished Printing!!!
                            drCustomerData = Nothing
                        Else
                            ShowMessage("Could not find data for Order ID: " & m_lngCurrentSMSOrderID, "Error", False, Nothing)
                        End If
                    End If
                End If
            End Using
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        Finally
            SetLabelPrompText("")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sends the current customer OEM ID and the form's product entity straight to the scale
    ''' download, with no checks or error handling.
    ''' </summary>
    Private Sub btnTestGetWeight_Click(sender As Object, e As EventArgs) Handles btnTestGetWeight.Click
        DownloadDataToDibalScale(g_lngCurrentCustomerOEMID, m_ProductEntity)
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            Try
                ' Releases every order-detail lock held under this computer name before a new
                ' search. Failures are swallowed so the search still runs.
                clsDBSMSOrdersDetails.UnLockAllOrderDetailsByMachineName(g_strComputerName)
            Catch ex As Exception
            End Try
            Select Case g_ApplicationMode
                Case ApplicationMode.PickOrderByCustomer
                    ' The customer dialog is filtered by the chosen date range and run. On OK, the
                    ' customer ID is read from g_intCurrentCustomerID rather than from the dialog
                    ' object.
                    Using frmSelectCustomerSMSRetail As New frmSelectCustomerSMSRetail_V2(dtpStartDate.Value, dtpEndDate.Value, cmbRun.Text, False)
                        If frmSelectCustomerSMSRetail.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim intCustomerID As Integer = g_intCurrentCustomerID
                            LoadOrders(intCustomerID)
                        End If
                    End Using
                Case ApplicationMode.PickOrderByProduct
                    Using frmKeypad As New frmKeypadAlpha("SEARCH PRODUCT:", "", False, False)
                        If frmKeypad.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' The search key is trimmed, and a blank key loads nothing.
                            Dim strSearchKey As String = frmKeypad.Value.Trim
                            If strSearchKey <> "" Then
                                LoadOrdersPickByProduct(strSearchKey, True)
                            End If
                        End If
                    End Using
                Case Else

            End Select
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when both an order and a product are current, with -1 meaning none. The detail is
    ''' locked for this computer only when the lock lookup returns a blank name; when any name is
    ''' returned, nothing is written. Errors are ignored silently, and Finally keeps the timer
    ''' running.
    ''' </summary>
    Private Sub tmrLockingOrder_Tick(sender As Object, e As EventArgs) Handles tmrLockingOrder.Tick
        Try
            tmrLockingOrder.Enabled = False
            If (Not m_lngCurrentSMSOrderID = -1) And (Not m_lngCurrentSMSProductID = -1) Then
                If clsDBSMSOrdersDetails.GetOrderDetailLockedBy(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, g_strComputerName).Trim.Length = 0 Then
                    clsDBSMSOrdersDetails.LockUnlockOrderDetail(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, g_strComputerName, True)
                Else
                    ' Do Nothing
                End If
            End If
        Catch ex As Exception

        Finally
            tmrLockingOrder.Enabled = True
        End Try
    End Sub

    Private Sub btnAdjustQty_Click(sender As Object, e As EventArgs) Handles btnAdjustQty.Click
        Try
            ' Both grids need an active row; the product ID and type come from the orders grid and
            ' the order ID from the details grid.
            If Not dgPendingOrderDetails.ActiveRow Is Nothing And Not dgPendingOrders.ActiveRow Is Nothing Then
                Dim strProductID As String = dgPendingOrders.ActiveRow.Cells("ProductID").Value
                Dim strProductType As String = dgPendingOrders.ActiveRow.Cells("TYPE").Value
                Dim lngOrderID As Long = dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value
                Using frmKeypad As New frmKeypadNumeric("QTY PICKED: ", "", "", False, False)
                    If frmKeypad.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The keypad value becomes the new picked quantity for that order and
                        ' product. The details grid is then reloaded for the same product, type
                        ' and order so it shows the stored value.
                        Dim intNewPickedQTY As Integer = ParseInteger(frmKeypad.Value, 0)
                        UpdateOrderProductPicked_SMS(lngOrderID, CLng(strProductID), intNewPickedQTY)
                        LoadOrderDetailsPickByProduct(CLng(strProductID), strProductType, lngOrderID)
                    End If
                End Using
            Else
                ShowMessage("Please finish selection first!", "Error", False, Nothing)
            End If
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnAdjustWGT_Click(sender As Object, e As EventArgs) Handles btnAdjustWGT.Click
        Try
            If Not dgPendingOrderDetails.ActiveRow Is Nothing And Not dgPendingOrders.ActiveRow Is Nothing Then
                Dim strProductID As String = dgPendingOrders.ActiveRow.Cells("ProductID").Value
                Dim strProductType As String = dgPendingOrders.ActiveRow.Cells("TYPE").Value
                Dim lngOrderID As Long = dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value
                Using frmKeypad As New frmKeypadNumeric("WGT PICKED: ", "", "", True, False)
                    If frmKeypad.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The weight goes through the same write-then-reload sequence as the
                        ' quantity adjustment, but is parsed as a Decimal.
                        Dim decNewPickedWGT As Decimal = ParseDecimal(frmKeypad.Value, 0D, -1)
                        UpdateOrderProductPickedWeight_SMS(lngOrderID, CLng(strProductID), decNewPickedWGT)
                        LoadOrderDetailsPickByProduct(CLng(strProductID), strProductType, lngOrderID)
                    End If
                End Using
            Else
                ShowMessage("Please finish selection first!", "Error", False, Nothing)
            End If
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnResetLinePick_Click(sender As Object, e As EventArgs) Handles btnResetLinePick.Click
        Try
            ' The confirmation text is built from m_ProductEntity and m_strCurrentCustomerName,
            ' not from the selected grid rows, so it reflects whatever product the form currently
            ' holds.
            Dim strMessage = "RESET Product's Pick to Zero?"
            strMessage = strMessage & vbNewLine
            strMessage = strMessage & vbNewLine
            strMessage = strMessage & vbTab & "- Product: " & m_ProductEntity.ProductCode & " - " & m_ProductEntity.ProductDescription
            strMessage = strMessage & vbNewLine
            strMessage = strMessage & vbTab & "- Company: " & m_strCurrentCustomerName
            strMessage = strMessage & vbNewLine
            strMessage = strMessage & vbNewLine
            strMessage = strMessage & "Are you sure you want to continue?"
            If Not dgPendingOrderDetails.ActiveRow Is Nothing And Not dgPendingOrders.ActiveRow Is Nothing Then
                If ShowMessage(strMessage, "Confirmation", True, Nothing) = Windows.Forms.DialogResult.Yes Then
                    Dim strProductID As String = dgPendingOrders.ActiveRow.Cells("ProductID").Value
                    Dim strProductType As String = dgPendingOrders.ActiveRow.Cells("TYPE").Value
                    Dim lngOrderID As Long = dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value
                    ' The picked quantity and weight are read from the grid before the reset,
                    ' because the reload below would show the reset values.
                    Dim intPickedQty As Decimal = dgPendingOrderDetails.ActiveRow.Cells("PICK").Value
                    Dim intPickedWgt As Decimal = dgPendingOrderDetails.ActiveRow.Cells("WGT").Value
                    ' Start resetting the pick value to zero
                    ResetOrderProductPick_SMS(lngOrderID, CLng(strProductID))
                    ' Restore the production value to 0
                    intPickedQty = -1 * intPickedQty
                    ' Both values are negated so the product-level update subtracts what had been
                    ' picked; for example, PICK 3 and WGT 4.5 pass -4.5 as weight and -3 as
                    ' quantity. This runs only when levels are tracked by tray and transactions
                    ' are not marked as sold.
                    intPickedWgt = -1 * intPickedWgt
                    If g_blnUpdateProductLevelByTray And (Not g_blnMarkTransacionAsSold) Then
                        UpdateProductLevelCount(m_ProductEntity.ProductCode, intPickedWgt, intPickedQty)
                    End If
                    LoadOrderDetailsPickByProduct(CLng(strProductID), strProductType, lngOrderID)
                    ' Deletes the tray transactions for this order, product code and computer, and
                    ' also the tray-record table when that option is enabled. Any failure here is
                    ' swallowed, so the reset above still stands.
                    Try
                        clsDbPCSTransaction.DeleteTransactionTray(lngOrderID, m_ProductEntity.ProductCode, g_strComputerName)
                        If g_blnEnableTransactionTrayRecord Then
                            clsDbPCSTransactionTray.DeleteTransactionTray(lngOrderID, m_ProductEntity.ProductCode, g_strComputerName)
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Else
                ShowMessage("Please finish selection first!", "Error", False, Nothing)
            End If
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the download at most once per day. The current time formatted "hh:mm tt" must equal
    ''' g_strScheduleTime exactly, and today's date must differ from the date part of LastSynced.
    ''' The match works at minute resolution, so a tick must fall within the scheduled minute.
    ''' </summary>
    Private Sub tmrSchedule_Tick(sender As Object, e As EventArgs) Handles tmrSchedule.Tick
        Try
            tmrSchedule.Enabled = False
            If g_blnSyncSchedule Then
                Dim strNowTime As String = Now.ToString("hh:mm tt")
                ' LastSynced must be in "dd/MM/yyyy hh:mm:ss tt" form under the current culture;
                ' otherwise ParseExact throws and the tick only traces the error.
                Dim lastSynced As DateTime = DateTime.ParseExact(g_AppSettings.LastSynced, "dd/MM/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.CurrentCulture)
                If (strNowTime = g_strScheduleTime) And (Now.ToString("dd/MM/yyyy") <> lastSynced.ToString("dd/MM/yyyy")) Then
                    DownloadProductToEspera()
                    ' Update schedule status
                    g_AppSettings.LastSynced = Now.ToString("dd/MM/yyyy hh:mm:ss tt")
                    g_AppSettings.SaveSettings()
                    Me.Text = "PCS - Espera Interface" & Space(5) & "Version: " & Application.ProductVersion & Space(7) & "Last Synced: " & g_AppSettings.LastSynced
                End If
            End If
        Catch ex As Exception
            ' Failures are written to the trace output rather than shown in a dialog, and Finally
            ' re-enables the timer.
            System.Diagnostics.Trace.TraceError("Scheduled sync failed: " & ex.ToString())
        Finally
            tmrSchedule.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Renames the headers of the first band and hides the pallet ID column. Each column key must
    ''' exist in the bound data, or the lookup throws.
    ''' </summary>
    Private Sub dgProducts_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dgProducts.InitializeLayout
        e.Layout.Bands(0).Columns("fldProductCode").Header.Caption = "Code"
        e.Layout.Bands(0).Columns("fldProductDescription").Header.Caption = "Product Name"
        e.Layout.Bands(0).Columns("fldProductProductionPackets").Header.Caption = "Packets"
        e.Layout.Bands(0).Columns("fldProductProductionPackedQTY").Header.Caption = "Packed"
        e.Layout.Bands(0).Columns("fldProductProductionPackedWeight").Header.Caption = "Weight"
        e.Layout.Bands(0).Columns("fldProductProductionPalletID").Hidden = True
    End Sub

    Private Sub btnPickHistory_Click(sender As Object, e As EventArgs) Handles btnPickHistory.Click
        Using frmPickOrderTrayHistory As New frmPickOrderTrayHistory
            frmPickOrderTrayHistory.ShowDialog()
            ' After a deletion in the history dialog, the pick-by-product summary is refreshed
            ' when an order row is selected. The details grid is also reloaded when a details row
            ' is selected too.
            If frmPickOrderTrayHistory.RecordDeleted Then
                ' Reload Order Details
                If Not dgPendingOrders.ActiveRow Is Nothing Then
                    UpdateOrderPickByProduct()
                    If Not dgPendingOrderDetails.ActiveRow Is Nothing And Not dgPendingOrders.ActiveRow Is Nothing Then
                        Dim strProductID As String = dgPendingOrders.ActiveRow.Cells("ProductID").Value
                        Dim strProductType As String = dgPendingOrders.ActiveRow.Cells("TYPE").Value
                        Dim lngOrderID As Long = dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value
                        LoadOrderDetailsPickByProduct(CLng(strProductID), strProductType, lngOrderID)
                    End If
                End If
            End If
        End Using
    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        Try
            ' Unlike the other handlers, errors here are shown with MessageBox instead of
            ' ShowMessage.
            StopConveyor()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Set Complete button to complete Order Line
    ''' Set Change QTY button to change Order QTY
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnAdjustQtyOrdered_Click(sender As Object, e As EventArgs) Handles btnAdjustQtyOrdered.Click
        Try
            ' The flag decides what the button does: complete the selected order line, or (in the
            ' Else branch) change its ordered quantity.
            If m_blnEnableCompleteOrderLineButton Then
                If Not dgPendingOrderDetails.ActiveRow Is Nothing And Not dgPendingOrders.ActiveRow Is Nothing Then
                    ' Ask for confirmation now
                    Dim strMessage As String = "Complete this order line?" & vbNewLine & vbNewLine & "Are you sure you want to continue?"
                    Dim dlgConfirm As DialogResult = ShowMessage(strMessage, "Confirmation", True, Me)
                    If dlgConfirm = Windows.Forms.DialogResult.Yes Then
                        ' One open connection serves the production lookup, the packed reset, the
                        ' level update and the transaction insert.
                        Using objConn As New SqlConnection(g_strConnectionString)
                            objConn.Open()
                            Dim lstParams As New List(Of SqlParameter)

                            '******* Carton block ********
                            ' Update the carton id for the packets that has been already been transferred to uwy before
                            Dim objProduct As clsProductEntity = m_ProductEntity.DeepCopy
                            Dim intCurrentProductCrtPacked As Integer = 0
                            Dim decCurrentProductCrtWgt As Decimal = 0
                            ' Get Product Production Machine Data
                            clsDbPCSProductProduction.GetProductProductionMachineData(objConn, objProduct, g_strComputerName)
                            ' The packed quantity, weight and carton ID are captured before
                            ' ResetProductProductionPacked runs, so they still hold the carton's
                            ' totals.
                            intCurrentProductCrtPacked = objProduct.ProductProduction.ProductionPackedQTY
                            decCurrentProductCrtWgt = objProduct.ProductProduction.ProductionPackedWeight
                            Dim lngSourceCartonID As Long = objProduct.ProductProduction.ProductionCartonID
                            clsDbPCSProductProduction.ResetProductProductionPacked(objConn, objProduct.ProductCode, g_strComputerName)
                            ' The carton-level stock update uses the opposite tray condition from
                            ' the reset handler, so each pick updates levels either by tray or by
                            ' carton. Here the carton weight goes in as a Single with a count of
                            ' 1, and the product code is padded to 4 characters.
                            If (Not g_blnUpdateProductLevelByTray) And (Not g_blnMarkTransacionAsSold) Then
                                Log.LogInfo("UpdateProductLevelCount By Carton...")
                                clsDbPCSProduct.UpdateProductLevelCount(AddleadingZeros(objProduct.ProductCode, 4), CSng(decCurrentProductCrtWgt), 1)
                            End If
                            ' End Updating ProductLevel
                            ' Insert transaction:
                            objProduct.CurrentProductTrayPacked = intCurrentProductCrtPacked
                            Log.LogInfo("Insert Transaction Carton...")
                            ' Insert transaction table
                            Dim objTransactionID As Object = clsDbPCSTransaction.InsertTransaction(objProduct, decCurrentProductCrtWgt, decCurrentProductCrtWgt, intCurrentProductCrtPacked, Nothing, True, True)
                            Log.LogInfo("Transaction ID " & objTransactionID.ToString() & " has been inserted successfully!")
                            ' Update the carton ID for packets that has been transferred to UWY before
                            clsDbPCSCartonDetails.UpdateCartonIDForPackets(lngSourceCartonID, CLng(objTransactionID))

                            'Complete this Order Line
                            clsDBSMSOrdersDetails.Update(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, New SqlParameter() {New SqlParameter("@ProductPick", True)})
                            If g_blnPrintTotalLabel Then
                                LoadProductProduction()
                            End If

                            'Update to SMS
                            If g_blnEnableUpdatePickedQtyToSMSOrder Then
                                ' Reloads the grid that matches the current mode; in
                                ' pick-by-product mode the summary is also refreshed.
                                Select Case g_ApplicationMode
                                    Case ApplicationMode.PickOrderByCustomer
                                        LoadOrderDetails(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID)
                                    Case ApplicationMode.PickOrderByProduct
                                        LoadOrderDetailsPickByProduct(m_lngCurrentSMSProductID, m_strCurrentSMSOrderItemType, m_lngCurrentSMSOrderID)
                                        UpdateOrderPickByProduct()
                                End Select
                            End If
                            objConn.Close()
                        End Using
                    Else
                        ' Do Nothing
                    End If
                Else
                    ShowMessage("No Order Line selected!", "Error", False, Nothing)
                End If
            Else
                If Not dgPendingOrderDetails.ActiveRow Is Nothing And Not dgPendingOrders.ActiveRow Is Nothing Then
                    Dim strProductID As String = dgPendingOrders.ActiveRow.Cells("ProductID").Value
                    Dim strProductType As String = dgPendingOrders.ActiveRow.Cells("TYPE").Value
                    Dim lngOrderID As Long = dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value
                    ' In change-quantity mode, the current ordered quantity is read from the ORD
                    ' cell only so the confirmation can show old and new values side by side.
                    Dim intCurrentOrderedQty As Long = dgPendingOrderDetails.ActiveRow.Cells("ORD").Value
                    Using frmKeypad As New frmKeypadNumeric("NEW QTY ORDER: ", "", "", False, False)
                        If frmKeypad.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' The keypad value is stored as the new ordered quantity only after a
                            ' second confirmation; then the summary and the details grid are
                            ' reloaded.
                            Dim intNewPickedQTY As Integer = ParseInteger(frmKeypad.Value, 0)
                            Dim strMessage As String = "Ordered QTY Changed!!!" & vbNewLine & vbNewLine & "Old QTY: " & intCurrentOrderedQty.ToString & vbNewLine & "New QTY: " & intNewPickedQTY.ToString & vbNewLine & vbNewLine & "Are you sure you want to continue?"
                            If ShowMessage(strMessage, "Confirmation", True, Nothing) = DialogResult.Yes Then
                                UpdateOrderProductOrdered_SMS(lngOrderID, CLng(strProductID), intNewPickedQTY)
                                UpdateOrderPickByProduct()
                                LoadOrderDetailsPickByProduct(CLng(strProductID), strProductType, lngOrderID)
                            End If
                        End If
                    End Using
                Else
                    ShowMessage("Please finish selection first!", "Error", False, Nothing)
                End If
            End If
        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnOrderHistory_Click(sender As Object, e As EventArgs) Handles btnOrderHistory.Click
        Using frmPickOrderHistory As New frmPickOrderHistory
            frmPickOrderHistory.ShowDialog()
            If frmPickOrderHistory.RecordModified Then
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Works only when price changes are enabled. The keypad is prefilled with the label text minus
    ''' "$", and the result is formatted "$0.00" (an entry of 3.5 shows "$3.50"). Only the label
    ''' text changes; nothing is written elsewhere.
    ''' </summary>
    Private Sub lblPrice_DoubleClick(sender As Object, e As EventArgs) Handles lblPrice.DoubleClick
        If g_blnEnablePriceChange Then
            Dim lblTarget As Label = lblPrice
            Using frmKeypad As New frmKeypadNumeric("ENTER NEW PRICE:", "", ParseDecimal(lblTarget.Text.Trim.Replace("$", ""), 0D, -1), True, False)
                If frmKeypad.ShowDialog = Windows.Forms.DialogResult.OK Then
                    lblTarget.Text = Format(ParseDecimal(frmKeypad.Value, 0D, -1), "$0.00")
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Switch to PackingMode Mode and Disconnect from Conveyor Controller
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnSwitchPackingMode_Click(sender As Object, e As EventArgs) Handles btnSwitchAppMode.Click
        ' After confirmation, disconnects from the conveyor controller and saves DefaultMode as
        ' the application mode before Application.Restart, so the restarted process reads the new
        ' mode.
        Dim strMessage As String = "Switching to Over Run Mode!!!" & vbNewLine & vbNewLine & "Are you sure you want to continue?"
        If ShowMessage(strMessage, "Confirmation", True, Nothing) = DialogResult.Yes Then
            'Disconnect from Conveyor Controller
            DoDisconnect()
            'Save configuration and restart the application
            g_AppSettings.AppMode = ApplicationMode.DefaultMode
            g_AppSettings.SaveSettings()
            Application.Restart()
        End If
    End Sub
End Class
