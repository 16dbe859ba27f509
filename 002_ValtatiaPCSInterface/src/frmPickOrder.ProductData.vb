' Drives the pick-by-product screen of the pick order form. It loads the order lines for a chosen
' product into the details grid, copies the active line's customer and order values into form
' fields, and locks that line for this computer. It then fills the shared product entity from the
' form so the labeller can be sent data. It also keeps product label formats stored per product
' and customer, and stops the conveyor when no line is left. Most routines re-invoke themselves on
' the UI thread first, because they touch grid and control state that other routines read back.
Imports System.Threading
Imports Valtatia.Logging
Imports Infragistics.Win.UltraWinGrid
Imports UnifiedAutomation.UaServer
Imports System.Net.Http
Imports System.Net.Http.Formatting
Imports Neodynamic.SDK.ThermalLabel
Imports Newtonsoft.Json
Imports UnifiedAutomation.UaBase
Partial Public Class frmPickOrder
    Inherits Form

    ''' <summary>
    ''' Loads the order lines for one product into dgPendingOrderDetails and makes one of them
    ''' current. An ID of -1 skips any explicit row selection. Otherwise the matching order is
    ''' selected, or the first row if that order is no longer listed.
    ''' </summary>
    Private Sub LoadOrderDetailsPickByProduct(ByVal lngProductID As Long, ByVal strOrderItemType As String, ByVal lngSelectedSMSOrderID As Long)
        ' Calls from worker threads are marshalled to the UI thread with the same arguments, and
        ' the background call then returns without doing the work twice.
        If Me.InvokeRequired Then
            Me.Invoke(New LoadOrderDetailsPickByProductDelegate(AddressOf LoadOrderDetailsPickByProduct), lngProductID, strOrderItemType, lngSelectedSMSOrderID)
            Exit Sub
        End If
        Try
            Dim strRunID As String = cmbRun.Text.Trim

            ' An empty run box is queried as run "0" rather than passing a blank run ID.
            If strRunID = "" Then
                strRunID = "0"
            End If

            ' The result table is kept in m_dtOrderDetails because the row lookup below searches
            ' it by OrderID.
            m_dtOrderDetails = clsDbSMSOrders.GetOrderDetailsPickByProduct(strRunID, strOrderItemType, lngProductID, dtpStartDate.Value, dtpEndDate.Value)
            dgPendingOrderDetails.DataSource = m_dtOrderDetails

            dgPendingOrderDetails.Refresh()
            dgPendingOrderDetails.DisplayLayout.Bands(0).Override.MinRowHeight = 48
            dgPendingOrderDetails.DisplayLayout.Scrollbars = Scrollbars.Horizontal

            ' Each column named here must exist in the query result; a missing one throws and is
            ' reported through the catch below.
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("OrderID").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("OrderID").Hidden = True

            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("CompanyID").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("CompanyID").Hidden = True

            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("CompanyCode").Hidden = True

            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("Company").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("Company").Width = 112

            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("ORD").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("ORD").Width = 42
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("ORD").Format = "0"

            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("PICK").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("PICK").Width = 40
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("PICK").Format = "0"
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("WGT").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("WGT").Width = 50
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("WGT").Format = "0.000"
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("OrderNote").Hidden = True
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("CompanyCustomText2").Hidden = True
            dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("GroupName").Hidden = True

            Dim blnSelectFirstRow As Boolean = False

            ' blnSelectFirstRow becomes True only when a specific order was requested but is
            ' missing, so the auto-send further down fires only after that fallback.
            If lngSelectedSMSOrderID <> -1 Then
                Dim r() As DataRow = m_dtOrderDetails.Select("OrderID=" & lngSelectedSMSOrderID)
                If r.Length > 0 Then
                    ' The row's position in the DataTable is used directly as the grid row index,
                    ' so this relies on the grid showing rows in table order.
                    Dim intIndex As Integer = m_dtOrderDetails.Rows.IndexOf(r(0))
                    dgPendingOrderDetails.Rows(intIndex).Activate()
                    dgPendingOrderDetails.Rows(intIndex).Selected = True
                Else
                    blnSelectFirstRow = True
                    If dgPendingOrderDetails.Rows.Count > 0 Then
                        dgPendingOrderDetails.Rows.Item(0).Activate()
                        dgPendingOrderDetails.Rows.Item(0).Selected = True
                    End If
                End If
            End If

            ' With a current line, its order and customer values are copied into form fields that
            ' PrepareProductData later copies into the product entity.
            If dgPendingOrderDetails.ActiveRow IsNot Nothing Then
                m_lngCurrentSMSOrderID = dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value
                m_intCurrentCustomerID = dgPendingOrderDetails.ActiveRow.Cells("CompanyID").Value
                m_strCurrentCustomerName = dgPendingOrderDetails.ActiveRow.Cells("Company").Value
                m_strCurrentCustomerCode = dgPendingOrderDetails.ActiveRow.Cells("CompanyCode").Value
                ' Appending "" turns a database null into an empty string before Trim is used on
                ' it.
                m_strOrderNotes = dgPendingOrderDetails.ActiveRow.Cells("OrderNote").Value & ""
                m_strCurrentCustomerCustomText2 = dgPendingOrderDetails.ActiveRow.Cells("CompanyCustomText2").Value & ""
                m_strCurrentCustomerGroupName = dgPendingOrderDetails.ActiveRow.Cells("GroupName").Value & ""

                If m_strOrderNotes.Trim.Length > 0 Then
                    m_strOrderNotes = "ORDER NOTE: " + m_strOrderNotes
                End If

                ' The product row is passed to PopulateProductData together with
                ' blnSelectFirstRow, which that method uses as blnCheckEnableRetailReady.
                PopulateProductData(dgPendingOrders.ActiveRow, blnSelectFirstRow)

                ' Data goes to the labeller automatically only when the setting is on, the first
                ' row was chosen as a fallback, the line is not locked by another machine, and the
                ' labeller is connected.
                If g_blnEnableAutoSendNextDataRow And blnSelectFirstRow And Not m_blnIsOrderLocked AndAlso m_blnLabellerMachineConnected Then
                    SendDataToLabellerMachine(False)
                End If
            Else
                ' With no current line, the conveyor is stopped, the product selection is cleared,
                ' and every order detail lock held by this computer is released.
                StopConveyor()
                ResetProductSelection()
                clsDBSMSOrdersDetails.UnLockAllOrderDetailsByMachineName(g_strComputerName)
            End If

        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the totals on the active product row of dgPendingOrders from the database after a
    ''' pick. Any error is silently ignored.
    ''' </summary>
    Private Sub UpdateOrderPickByProduct()
        If Me.InvokeRequired Then
            Me.Invoke(New UpdateOrderPickByProductDelegate(AddressOf UpdateOrderPickByProduct))
            Exit Sub
        End If
        Try
            Select Case g_ApplicationMode
                Case ApplicationMode.PickOrderByProduct
                    If dgPendingOrders.ActiveRow IsNot Nothing Then
                        ' The product totals are read again across all runs ("0") for the current
                        ' product code within the chosen date range.
                        Dim dtPOPRows As DataTable = clsDbSMSOrders.GetOrdersPickByProduct("0", "", dtpStartDate.Value, dtpEndDate.Value, m_strCurrentSMSProductCode, True, True)
                        If dtPOPRows.Rows.Count > 0 Then
                            Dim intPick As Integer = clsMethods.ParseInteger(dtPOPRows.Rows(0).Item("PICKED"), 0)
                            Dim decWGT As Decimal = clsMethods.ParseDecimal(dtPOPRows.Rows(0).Item("WGT"), 0, -1)
                            Dim intStock As Integer = clsMethods.ParseInteger(GetProductLevel(m_ProductEntity.ProductCode), 0)
                            Dim intOrd As Integer = clsMethods.ParseInteger(dtPOPRows.Rows(0).Item("ORD"), 0)
                            dgPendingOrders.ActiveRow.Cells("ORD").Value = intOrd
                            dgPendingOrders.ActiveRow.Cells("PICKED").Value = intPick
                            dgPendingOrders.ActiveRow.Cells("WGT").Value = decWGT
                            dgPendingOrders.ActiveRow.Cells("STOCK").Value = intStock
                            ' PROD is the quantity still to produce, ORD minus PICKED. For
                            ' example, 12 ordered and 5 picked gives 7.
                            dgPendingOrders.ActiveRow.Cells("PROD").Value = intOrd - intPick
                        End If
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Colours the active order line when only a few trays remain. The remaining count is also
    ''' stored in m_intRemainTrays.
    ''' </summary>
    Private Sub RemainingTraysAlert()

        If Me.InvokeRequired Then
            Me.Invoke(New RemainingTraysAlertDelegate(AddressOf RemainingTraysAlert))
            Exit Sub
        End If

        Try
            If dgPendingOrderDetails.ActiveRow IsNot Nothing Then

                Dim intOrd As Integer = clsMethods.ParseInteger(dgPendingOrderDetails.ActiveRow.Cells("ORD").Value, 0)
                Dim intPick As Integer = clsMethods.ParseInteger(dgPendingOrderDetails.ActiveRow.Cells("PICK").Value, 0)

                m_intRemainTrays = intOrd - intPick

                ' The alert applies from 1 up to the configured threshold. With a threshold of 3,
                ' ORD 10 and PICK 8 give 2 and turn on the alert colour, while PICK 10 gives 0 and
                ' falls back to blue.
                If m_intRemainTrays > 0 AndAlso m_intRemainTrays <= g_intNumberOfTrayRemainingAlert Then


                    ' An empty colour setting becomes "Red", and that value is written back to the
                    ' global setting for later calls.
                    If g_strNumberOfTrayRemainingAlertColor.Trim.Length = 0 Then
                        g_strNumberOfTrayRemainingAlertColor = "Red"
                    End If

                    ' FromHtml accepts colour names or hex values such as "#FF0000". An unreadable
                    ' value throws, the error is swallowed, and the colours stay as they were.
                    Dim m_Color As Color = System.Drawing.ColorTranslator.FromHtml(g_strNumberOfTrayRemainingAlertColor)

                    dgPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.BackColor = m_Color
                    dgPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance.BackColor = m_Color

                Else
                    dgPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
                    dgPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue

                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Copies the form's current product, customer and order values into m_ProductEntity so later
    ''' labeller and label steps read one consistent set. It also updates the PID, fresh/frozen and
    ''' customer display controls.
    ''' </summary>
    Private Sub PrepareProductData()

        If g_blnLabllerPIDFromEAN Then
            'change Espera PID based on EAN Code from customer product
            m_ProductEntity.CurrentEsperaPrePID = clsMethods.ParseInteger(Strings.Right(m_ProductEntity.ProductEANBarcode.ToString, g_intEsperaCodeFromEANLength), 0).ToString
            ' The last g_intEsperaCodeFromEANLength digits of the EAN are parsed to drop leading
            ' zeros, and the OEM ID is appended as digits. With length 5, EAN ending "00123" and
            ' OEM ID 5, this gives "123" and then 1235.
            m_ProductEntity.CurrentEsperaPID = CType(m_ProductEntity.CurrentEsperaPrePID & g_lngCurrentCustomerOEMID.ToString(), Long)
        Else
            'change Espera PID based on sample code
            m_ProductEntity.CurrentEsperaPrePID = m_ProductEntity.ProductCode
        End If

        ' In the sample-code branch CurrentEsperaPID is not reassigned, so the label shows
        ' whatever value the entity already holds.
        lblPID.Text = "PID: " & m_ProductEntity.CurrentEsperaPID

        ' Empty or non-numeric text boxes give 0. The price is read from the label after its "$"
        ' sign is stripped, which is the format CheckSpecialPrice writes.
        m_ProductEntity.CurrentPacksCarton = clsMethods.ParseInteger(txtPacksPerCarton.Text.Trim, 0)
        m_ProductEntity.CurrentOffset = clsMethods.ParseInteger(txtPackageOffset.Text.Trim, 0)
        m_ProductEntity.CurrentTareWeight = clsMethods.ParseDecimal(txtPackTare.Text.Trim, 0, -1)
        m_ProductEntity.CurrentPrice = clsMethods.ParseDecimal(lblPrice.Text.Trim.Replace("$", ""), 0, -1)
        m_ProductEntity.CurrentItemPersPack = clsMethods.ParseInteger(txtItemsPerPack.Text.Trim, 0)
        m_ProductEntity.CurrentPackage = txtPackage.Text.Trim
        m_ProductEntity.CurrentCustomerID = m_intCurrentCustomerID
        m_ProductEntity.CurrentCustomerCode = m_strCurrentCustomerCode
        m_ProductEntity.CurrentCustomerName = m_strCurrentCustomerName
        m_ProductEntity.CurrentCustomerGroupName = m_strCurrentCustomerGroupName
        m_ProductEntity.CurrentCustomerCustomText2 = m_strCurrentCustomerCustomText2
        m_ProductEntity.CurrentOrderDetailBatchNo = m_strCurrentOrderDetailBatchNo
        m_ProductEntity.CurrentOrderDetailLotNo = m_strCurrentOrderDetailLotNo
        m_ProductEntity.CurrentOrderID = m_lngCurrentSMSOrderID
        m_ProductEntity.CurrentProductFresh = m_blnCurrentFresh

        ' The fresh/frozen button is updated only while the offset is enabled; the entity's fresh
        ' flag is set either way.
        If Not m_blnOffsetDisabled Then
            If m_blnCurrentFresh = True Then
                btnFreshFrozen.Text = "FRESH"
                btnFreshFrozen.BackColor = Me.BackColor
            Else
                btnFreshFrozen.Text = "FROZEN"
                btnFreshFrozen.BackColor = Color.Aqua
            End If
        End If


        ' Expiry is today plus the offset in days. An offset of 7 gives the date one week from
        ' today, and a zero or unparsable offset gives today.
        m_ProductEntity.CurrentExpiryDate = DateAdd(DateInterval.Day, m_ProductEntity.CurrentOffset, Date.Today)

        ' g_strCurrentCustomerSMS holds either the customer's second custom text or the customer
        ' name, depending on the setting.
        If g_blnUseCompanyCustomText2AsCustomerName Then
            g_strCurrentCustomerSMS = m_strCurrentCustomerCustomText2
        Else
            g_strCurrentCustomerSMS = m_strCurrentCustomerName
        End If

        txtCustomerOEM.Text = g_lngCurrentCustomerOEMID.ToString
        lblCutomerDescription.Text = g_strCurrentCustomerOEMDescription


        ' The first-printer bypass button is enabled only for OEM IDs 5 and 10.
        If g_lngCurrentCustomerOEMID = 5 Or g_lngCurrentCustomerOEMID = 10 Then 'This is HARDCODED for two retailers right now
            btnBypassFirstPrinter.Enabled = True
        Else
            btnBypassFirstPrinter.Enabled = False
        End If

        ' The keyword table is reloaded on each call. If the load fails, the error is ignored and
        ' the previous table stays in place.
        If g_blnEnablePEAL Then
            Try
                g_dtPEALKeywords = clsDbPCSLabelKeyWords.GetLabelKeyWords()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stores the active line's ordered minus picked count in g_intNumOfRemainingTrays, and does
    ''' nothing when no line is active.
    ''' </summary>
    Private Sub CalculateRemainingTrays()

        If dgPendingOrderDetails.ActiveRow IsNot Nothing Then


            Dim intOrd As Integer = 0
            Dim intPick As Integer = 0

            intOrd = dgPendingOrderDetails.ActiveRow.Cells("ORD").Value
            intPick = dgPendingOrderDetails.ActiveRow.Cells("PICK").Value
            g_intNumOfRemainingTrays = intOrd - intPick

        End If
    End Sub


    ''' <summary>
    ''' Applies the stored label format for this product, customer and tray label format group, or
    ''' records the current global formats when none is stored yet.
    ''' </summary>
    Private Sub LoadProductLabelFormat(objProductEntity As clsProductEntity)
        ' The lookup fills objProductEntity.ProductLabelFormat when it returns True, and the
        ' values below are read from that.
        If clsDbPCSxITFProductLabelFormat.GetProductLabelData(objProductEntity, m_intCurrentCustomerID, g_intTrayLabelFormatGroupID) Then

            g_intLabelFormatID = objProductEntity.ProductLabelFormat.TrayLabelFormatID
            g_intLabelFormatIDCarton = objProductEntity.ProductLabelFormat.CartonLabelFormatID
            g_decLabelFormatProductTareWeight = objProductEntity.ProductLabelFormat.ProductTareWeight

            ' The format lookup runs before g_strLabelFormatName is read for the button text.
            clsDbPCSLabelFormat.GetLabelFormatValueByID(g_intLabelFormatID)

            btnLabelFormat.Text = g_strLabelFormatName

            ' With per-customer pack counts, the stored packs-per-carton overrides both the text
            ' box and the production packet count.
            If g_blnUsePackCartonPerCustomer Then
                txtPacksPerCarton.Text = objProductEntity.ProductLabelFormat.PackPerCarton
                objProductEntity.CurrentPacksCarton = objProductEntity.ProductLabelFormat.PackPerCarton

                objProductEntity.ProductProduction.ProductionPackets = objProductEntity.CurrentPacksCarton

            End If
        Else
            ' With no stored row, the current global format IDs, tare and pack count are inserted,
            ' so the next lookup for this product and customer finds them.
            clsDbPCSxITFProductLabelFormat.Insert(objProductEntity.ProductCode, m_intCurrentCustomerID, g_intLabelFormatID, g_intLabelFormatIDCarton, g_intTrayLabelFormatGroupID, objProductEntity.CurrentTareWeight, objProductEntity.CurrentPacksCarton)
        End If

    End Sub

    ''' <summary>
    ''' Saves the current global label format IDs, tare and packs per carton for this product and
    ''' customer, updating an existing row or inserting a new one.
    ''' </summary>
    Private Sub SaveProductLabelFormat(objProductEntity As clsProductEntity)
        If clsDbPCSxITFProductLabelFormat.GetProductLabelData(objProductEntity, m_intCurrentCustomerID, g_intTrayLabelFormatGroupID) Then
            clsDbPCSxITFProductLabelFormat.Update(m_ProductEntity.ProductCode, m_intCurrentCustomerID, g_intLabelFormatID, g_intLabelFormatIDCarton, g_intTrayLabelFormatGroupID, objProductEntity.CurrentTareWeight, objProductEntity.CurrentPacksCarton)
        Else
            clsDbPCSxITFProductLabelFormat.Insert(objProductEntity.ProductCode, m_intCurrentCustomerID, g_intLabelFormatID, g_intLabelFormatIDCarton, g_intTrayLabelFormatGroupID, objProductEntity.CurrentTareWeight, objProductEntity.CurrentPacksCarton)
        End If

        ' When tray formats are not kept per customer, the tray format is also pushed to every
        ' customer's row for this product.
        If Not g_blnUseTrayLabelFormatPerCustomer Then
            clsDbPCSxITFProductLabelFormat.UpdateTrayLabelFormatAllCustomers(objProductEntity.ProductCode, g_intLabelFormatID, g_intTrayLabelFormatGroupID)
        End If

    End Sub

    ''' <summary>
    ''' Sends a stop command to the connected labeller for the current interface mode. Without a
    ''' connection it only clears the prompt.
    ''' </summary>
    Private Sub StopConveyor()
        Try
            If m_blnLabellerMachineConnected Then
                SetLabelPrompText(m_constSTOPPING_CONVEYOR_LABELLER_MACHINE)
                ' The stopping prompt is shown, then a 20 ms pause follows before the stop command
                ' is sent.
                System.Threading.Thread.Sleep(20)
                Select Case g_AppInterfaceMode
                    Case ApplicationInterfaceMode.Espera
                        SendData(clsEsperaListener.Action.Stop_PID, "", "")
                    Case ApplicationInterfaceMode.Dibal
                        If m_clsDibalClient IsNot Nothing Then
                            m_clsDibalClient.StopLabelling()
                        End If

                End Select

                SetLabelPrompText("")
            End If

        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        Finally
            ' The prompt is cleared here too, so it is also emptied after an error message.
            SetLabelPrompText("")
        End Try

    End Sub

    ''' <summary>
    ''' Releases this computer's own locks first, then checks whether another computer holds the
    ''' current order line; if none does, this computer locks it. The order matters because the
    ''' check must not report this computer's own earlier lock.
    ''' </summary>
    Private Sub CheckLockScreen()
        'Unlock all order detail which being locked by client computer
        clsDBSMSOrdersDetails.UnLockAllOrderDetailsByMachineName(g_strComputerName)

        'Check if selected order has been locked
        Dim strLockedBy As String = clsDBSMSOrdersDetails.GetOrderDetailLockedBy(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, g_strComputerName)
        ' A non-empty name means the line is locked elsewhere. The screen flags it and stops the
        ' conveyor, and the buttons below are disabled.
        If strLockedBy.Trim.Length > 0 Then
            m_blnIsOrderLocked = True
            lblOrderNote.Text = "!!! ORDER LOCKED BY " + strLockedBy.ToUpper + " !!!"
            lblOrderNote.BackColor = Color.Red
            lblOrderNote.ForeColor = Color.White
            StopConveyor()
        Else
            m_blnIsOrderLocked = False
            lblOrderNote.BackColor = Control.DefaultBackColor
            lblOrderNote.ForeColor = Color.Red
            'Lock current order and order detail
            clsDBSMSOrdersDetails.LockUnlockOrderDetail(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, g_strComputerName, True)
        End If

        ' Adjust, reset and send buttons follow the lock state so a line held by another machine
        ' cannot be changed or sent from here.
        btnAdjustWGT.Enabled = Not m_blnIsOrderLocked
        btnAdjustQty.Enabled = Not m_blnIsOrderLocked
        btnResetLinePick.Enabled = Not m_blnIsOrderLocked
        btnSend.Enabled = Not m_blnIsOrderLocked
        btnSendUpdate.Enabled = Not m_blnIsOrderLocked
    End Sub
    ''' <summary>
    ''' Makes a product row the current product. It locks the order line when picked quantities are
    ''' written back, checks batch and lot data, builds the combined note text, and then selects the
    ''' product code. Errors are shown as a message.
    ''' </summary>
    Private Sub PopulateProductData(selectedRow As UltraGridRow, Optional blnCheckEnableRetailReady As Boolean = True)
        Try
            ' Batch and lot are cleared first so a row without them does not carry over the
            ' previous line's values into PrepareProductData.
            m_strCurrentOrderDetailBatchNo = ""
            m_strCurrentOrderDetailLotNo = ""


            m_lngCurrentSMSProductID = CType(selectedRow.Cells("ProductID").Value, Long)

            ' When this setting is off, m_blnIsOrderLocked is not re-evaluated here and keeps its
            ' previous value.
            If g_blnEnableUpdatePickedQtyToSMSOrder Then
                CheckLockScreen()
            End If

            If Not m_blnIsOrderLocked Then
                Dim strProductCODE As String = CType(selectedRow.Cells("CODE").Value, String)
                Dim strNote As String = CType(selectedRow.Cells("OrderItemNote").Value, String)

                If g_blnCompanyEnableBatchLot Then
                    m_strCurrentOrderDetailBatchNo = selectedRow.Cells("OrdersDetailBatchNo").Value + ""
                    m_strCurrentOrderDetailBatchNo = m_strCurrentOrderDetailBatchNo.Trim

                    m_strCurrentOrderDetailLotNo = selectedRow.Cells("OrdersDetailLotNo").Value + ""
                    m_strCurrentOrderDetailLotNo = m_strCurrentOrderDetailLotNo.Trim

                    ' A line needs both batch and lot when both the global and the row's company
                    ' flag are on. A batch of "" or "0", or an empty lot, disables sending and
                    ' leaves before the product is selected.
                    If clsMethods.ParseBoolean(selectedRow.Cells("CompanyEnableBatchLot").Value) And _
               (m_strCurrentOrderDetailBatchNo = "" Or m_strCurrentOrderDetailBatchNo = "0" Or m_strCurrentOrderDetailLotNo = "") Then
                        SetLabelPrompText("Order Line Does Not Have Batch No or Lot No, Contact Supervisor! Send To Espera Disabled!")
                        btnSend.Enabled = False
                        btnSendUpdate.Enabled = False
                        Exit Sub
                    End If
                End If


                ' Everything from "SERIAL NO" onward is dropped from the product note, so "Keep
                ' chilled SERIAL NO 12" becomes "Keep chilled ".
                Dim intPos As Integer = strNote.IndexOf("SERIAL NO")

                If intPos >= 0 Then
                    strNote = strNote.Remove(intPos)
                End If

                Dim strFinalNotes As String = ""
                If strNote.Trim.Length > 0 Then
                    strFinalNotes = "PRODUCT NOTE: " + strNote
                End If

                ' The separator is added only when both notes exist. This gives, for example,
                ' "ORDER NOTE: a - PRODUCT NOTE: b", or just one of the two parts.
                If m_strOrderNotes.Trim.Length > 0 And strNote.Trim.Length > 0 Then
                    strFinalNotes = " - " + strFinalNotes
                End If

                strFinalNotes = m_strOrderNotes + strFinalNotes

                SetLabelOrderNotesText(strFinalNotes)

                txtProductCode.Text = strProductCODE
                ' Selecting the code loads the product; the flag is passed through to
                ' SelectProductCode unchanged.
                SelectProductCode(strProductCODE, blnCheckEnableRetailReady)
            End If

        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the displayed price from the product's price or a customer special price. It does this
    ''' only for one configured client name; for any other client the price label is left untouched.
    ''' </summary>
    Private Sub CheckSpecialPrice()

        Dim decSalePrice As Decimal = m_ProductEntity.ProductPrice

        If g_strClientName = "JZM" Then

            Dim dtProductRetailSpecial As DataTable = clsDbPCSProductRetailSpecial.GetCompanyPriceSpecial(m_ProductEntity.ProductCode, m_intCurrentCustomerID)

            If dtProductRetailSpecial.Rows.Count > 0 Then

                Dim drProductRetailSpecial As DataRow = dtProductRetailSpecial.Rows(0)

                ' A date-dependent special applies only between the start date's midnight and the
                ' end date's last second.
                If clsMethods.ParseBoolean(drProductRetailSpecial("fldProductRetailSpecialDateDependent")) Then

                    Dim dtmFromDate As DateTime = clsMethods.ParseDateTime(drProductRetailSpecial("fldProductRetailSpecialStartDate"))
                    Dim dtmToDate As DateTime = clsMethods.ParseDateTime(drProductRetailSpecial("fldProductRetailSpecialEndDate"))

                    dtmFromDate = dtmFromDate.Date
                    ' The end date is moved to midnight of the next day, then back one second, so
                    ' any time on the end day still counts, up to 23:59:59.
                    Dim dtmNewToDate As DateTime = dtmToDate.Date
                    dtmNewToDate = dtmNewToDate.AddDays(1)
                    dtmToDate = dtmNewToDate.AddSeconds(-1)

                    If DateTime.Now >= dtmFromDate And DateTime.Now <= dtmToDate Then
                        decSalePrice = clsMethods.ParseDecimal(drProductRetailSpecial("fldProductRetailSpecialPrice"), 0, -1)
                    End If
                Else
                    decSalePrice = clsMethods.ParseDecimal(drProductRetailSpecial("fldProductRetailSpecialPrice"), 0, -1)
                End If
            End If

            ' For items not sold by weight, the price is per item, so it is multiplied by items
            ' per pack. For example, 2.50 with 4 items shows "$10.00", and an empty items box
            ' shows "$0.00".
            If Not m_ProductEntity.ProductWeightBased Then
                decSalePrice = decSalePrice * clsMethods.ParseInteger(txtItemsPerPack.Text.Trim, 0)
            End If

            lblPrice.Text = Format(decSalePrice, "$0.00")

        End If

    End Sub



End Class
