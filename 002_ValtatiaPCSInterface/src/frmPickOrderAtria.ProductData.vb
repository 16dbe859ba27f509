' Loads the pending order lines for one product into the details grid, takes the active line, and
' pushes its product through a chain of steps. LoadOrderDetailsPickByProduct hands the chosen line
' to PopulateProductData, which may lock the line through CheckLockScreen. PopulateProductData
' then calls SelectProductCode. SelectProductCode loads m_ProductEntity, its per-machine
' production data, tray size and OEM settings, and can run the pricing and package-offset steps.
' DetectEsperaProduct comes last and copies the form fields into the entity. Form fields such as
' m_ProductEntity, m_strOrderNotes and m_intCurrentCustomerID carry state between these steps, so
' each must be set before the method that reads it. btnSend and btnGetWeight end up enabled or
' disabled by whichever step ran last.
Imports BCSLib.SimpleWeigh
Imports UnifiedAutomation.UaBase
Imports Valtatia.PCSInterface.Barcode

Partial Public Class frmPickOrderAtria
    Inherits System.Windows.Forms.Form

#Region " Variable decleration "

#End Region

#Region " Methods "
    ''' <summary>
    ''' Called from any thread. lngSelectedSMSOrderID names the order line to select after the
    ''' reload, and -1 means no request, so the grid keeps whatever active row it has after
    ''' rebinding.
    ''' </summary>
    Private Sub LoadOrderDetailsPickByProduct(lngProductID As Long, strOrderItemType As String, Optional lngSelectedSMSOrderID As Long = -1)
        ' Off the UI thread, the call is re-run on the form's thread through a synchronous Invoke
        ' with the same three arguments.
        If Me.InvokeRequired Then
            Me.Invoke(
                New LoadOrderDetailsPickByProductDelegate(AddressOf LoadOrderDetailsPickByProduct),
                    New Object() {lngProductID, strOrderItemType, lngSelectedSMSOrderID})
        Else
            Try
                Dim strRunID As String = cmbRun.Text.Trim
                ' A blank run box is sent to the query as run "0", not as an empty string.
                If strRunID = "" Then
                    strRunID = "0"
                End If
                ' The date range comes from the two pickers, and m_dtOrderDetails becomes the
                ' grid's data source, so later row lookups use this table.
                m_dtOrderDetails = clsDbSMSOrders.GetOrderDetailsPickByProduct(strRunID, strOrderItemType, lngProductID, dtpStartDate.Value, dtpEndDate.Value)
                dgPendingOrderDetails.DataSource = m_dtOrderDetails
                dgPendingOrderDetails.Refresh()
                dgPendingOrderDetails.DisplayLayout.Bands(0).Override.MinRowHeight = 48
                ' Hide the horizontal scrollbar..
                dgPendingOrderDetails.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical And Infragistics.Win.UltraWinGrid.Scrollbars.Both

                'Format the Quantity Column and hibe unused
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(0).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                ' Columns 0 to 5 are addressed by position, so they depend on the column order the
                ' query returns: 0 and 1 are hidden, 3 and 4 show whole numbers, and 5 shows one
                ' decimal.
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(0).Hidden = True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(1).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(1).Hidden = True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(2).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(2).Width = 112
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(3).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(3).Width = 42
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(3).Format = "0"
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(4).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(4).Width = 40
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(4).Format = "0"
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(5).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(5).Width = 50
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(5).Format = "0.0"

                'Hide Unused Columns
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("OrderNote").Hidden = True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("CompanyCustomText2").Hidden = True


                ' This flag stays False unless a requested order is not in the reloaded list. It
                ' is then passed to PopulateProductData as its retail-ready check argument.
                Dim blnPopulateFirstProduct As Boolean = False
                If lngSelectedSMSOrderID <> -1 Then
                    Dim drSelectedOrderDetail() As DataRow
                    ' Builds a filter such as "OrderID=1234". Only the first match is used.
                    drSelectedOrderDetail = m_dtOrderDetails.Select("OrderID=" & lngSelectedSMSOrderID)
                    If drSelectedOrderDetail.Length > 0 Then
                        ' The table index is reused as the grid row index, which relies on the
                        ' grid rows being in the same order as the table rows.
                        Dim intRowIndex As Integer = m_dtOrderDetails.Rows.IndexOf(drSelectedOrderDetail(0))
                        dgPendingOrderDetails.Rows(intRowIndex).Activate()
                        dgPendingOrderDetails.Rows(intRowIndex).Selected = True
                    Else
                        blnPopulateFirstProduct = True
                        ' If the requested order is gone, the first line is selected instead. On
                        ' an empty grid, nothing is selected and the else branch below runs.
                        If dgPendingOrderDetails.Rows.Count > 0 Then
                            dgPendingOrderDetails.Rows(0).Activate()
                            dgPendingOrderDetails.Rows(0).Selected = True
                        End If
                    End If
                End If
                If dgPendingOrderDetails.ActiveRow IsNot Nothing Then
                    ' These fields are read by the later steps: the customer ID drives the price
                    ' level lookup, the name goes to the entity, and the note heads the note
                    ' label.
                    m_lngCurrentSMSOrderID = dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value
                    m_intCurrentCustomerID = dgPendingOrderDetails.ActiveRow.Cells("CompanyID").Value
                    m_strCurrentCustomerName = dgPendingOrderDetails.ActiveRow.Cells("Company").Value  'This should be sales group client name
                    ' Appending an empty string makes a null note cell read as an empty string
                    ' before it is trimmed.
                    m_strOrderNotes = dgPendingOrderDetails.ActiveRow.Cells("OrderNote").Value & ""
                    If m_strOrderNotes.Trim.Length > 0 Then
                        m_strOrderNotes = "ORDER NOTE: " & m_strOrderNotes
                    End If
                    PopulateProductData(dgPendingOrders.ActiveRow, blnPopulateFirstProduct)
                Else
                    ' With no active row, sending and weighing are blocked and the product fields
                    ' are cleared, so no product from the previous line stays selected.
                    btnSend.Enabled = False
                    btnGetWeight.Enabled = False
                    ResetProductSelection()
                End If
            Catch ex As Exception
                ' Errors are shown to the operator and not rethrown, so the form stays open.
                clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the current form values into m_ProductEntity and derives the product IDs used when
    ''' sending. SelectProductCode calls it last, after the package, offset and tare boxes are
    ''' filled.
    ''' </summary>
    Private Sub DetectEsperaProduct()
        If g_blnLabllerPIDFromEAN Then
            ' Takes the rightmost g_intEsperaCodeFromEANLength characters of the EAN and parses
            ' them as an integer, which drops leading zeros. For example, an EAN ending "00123"
            ' with a length of 5 gives "123". Text that cannot be parsed gives "0".
            m_ProductEntity.CurrentEsperaPrePID = clsMethods.ParseInteger(Microsoft.VisualBasic.Right(m_ProductEntity.ProductEANBarcode.ToString, g_intEsperaCodeFromEANLength), 0).ToString
            ' The OEM ID is appended as text before the conversion to Long. For example, "123" and
            ' OEM 5 give 1235.
            m_ProductEntity.CurrentEsperaPID = CLng(m_ProductEntity.CurrentEsperaPrePID + g_lngCurrentCustomerOEMID.ToString)
        Else
            ' In this mode the product code is used directly, and CurrentEsperaPID is left as it
            ' was.
            m_ProductEntity.CurrentEsperaPrePID = m_ProductEntity.ProductCode
        End If

        m_ProductEntity.CurrentOffset = clsMethods.ParseInteger(txtPackageOffset.Text.Trim, 0)
        m_ProductEntity.CurrentTareWeight = clsMethods.ParseDecimal(txtPackTare.Text.Trim, 0, -1)
        ' The "$" is stripped because the pricing methods write lblPrice in "$0.00" form.
        m_ProductEntity.CurrentPrice = clsMethods.ParseDecimal(lblPrice.Text.Trim.Replace("$", ""), 0, -1)
        m_ProductEntity.CurrentItemPersPack = clsMethods.ParseInteger(txtItemsPerPack.Text.Trim, 0)
        m_ProductEntity.CurrentPackage = txtPackage.Text.Trim
        m_ProductEntity.CurrentCustomerName = m_strCurrentCustomerName
        m_ProductEntity.CurrentOrderDetailBatchNo = m_strCurrentOrderDetailBatchNo
        m_ProductEntity.CurrentOrderDetailLotNo = m_strCurrentOrderDetailLotNo

        m_ProductEntity.CurrentProductFresh = m_blnCurrentFresh
        ' SelectProductCode clears m_blnOffsetDisabled before calling here, so the button always
        ' gets a label after a product is selected.
        If m_blnOffsetDisabled = False Then
            If m_blnCurrentFresh Then
                btnFreshFrozen.Text = "FRESH"
                btnFreshFrozen.BackColor = Me.BackColor
            Else
                btnFreshFrozen.Text = "FROZEN"
                btnFreshFrozen.BackColor = Color.Aqua
            End If
        End If

        ' The expiry date is today plus the offset in days. For example, an offset of 5 gives five
        ' days from today, and an empty or invalid offset gives today.
        m_ProductEntity.CurrentExpiryDate = DateAdd(DateInterval.Day, m_ProductEntity.CurrentOffset, Date.Today)

        'Testing for ExLabel
        g_strCurrentCustomerSMS = m_strCurrentCustomerName

    End Sub

    ''' <summary>
    ''' Keeps one order line locked per machine. It first releases every lock this computer holds,
    ''' then takes the current line unless another holder already has it.
    ''' </summary>
    Private Sub CheckLockScreen()
        clsDBSMSOrdersDetails.UnLockAllOrderDetailsByMachineName(g_strComputerName)

        ' Uses m_lngCurrentSMSOrderID and m_lngCurrentSMSProductID, so both must be set before the
        ' call. A non-empty result is treated as the line being held.
        Dim strLockedBy As String = clsDBSMSOrdersDetails.GetOrderDetailLockedBy(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, g_strComputerName)
        If strLockedBy.Trim.Length > 0 Then
            m_blnIsOrderLocked = True
            lblOrderNote.Text = "!!! ORDER LOCKED BY " & strLockedBy.ToUpper & " !!!"
            lblOrderNote.BackColor = Color.Red
            lblOrderNote.ForeColor = Color.White
        Else
            'Lock current order line
            m_blnIsOrderLocked = False
            lblOrderNote.BackColor = Control.DefaultBackColor
            lblOrderNote.ForeColor = Color.Red
            ' The lock is only taken in this branch, so a line held elsewhere is never
            ' overwritten.
            clsDBSMSOrdersDetails.LockUnlockOrderDetail(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, g_strComputerName, True)
        End If

        ' While the line is locked, every pick and adjust action is disabled. PopulateProductData
        ' also stops before loading the product.
        btnAdjustWGT.Enabled = Not m_blnIsOrderLocked
        btnAdjustQty.Enabled = Not m_blnIsOrderLocked
        btnResetLinePick.Enabled = Not m_blnIsOrderLocked
        btnSend.Enabled = Not m_blnIsOrderLocked
        btnGetWeight.Enabled = Not m_blnIsOrderLocked
    End Sub

    ''' <summary>
    ''' Reads one order line from selectedRow, checks its lock and batch/lot data, builds the note
    ''' label, and then hands the product code to SelectProductCode.
    ''' </summary>
    Private Sub PopulateProductData(selectedRow As Infragistics.Win.UltraWinGrid.UltraGridRow, Optional blnCheckEnableRetailReady As Boolean = True)
        Try
            Dim strProductCode As String
            Dim strProductNote As String
            Dim strOrderNotes As String
            ' Batch and lot are cleared first so values from a previously selected line do not
            ' carry into DetectEsperaProduct.
            m_strCurrentOrderDetailBatchNo = ""
            m_strCurrentOrderDetailLotNo = ""
            ' The product ID is set before the lock check because CheckLockScreen reads it.
            m_lngCurrentSMSProductID = selectedRow.Cells("ProductID").Value
            ' When this setting is off, no lock check runs and m_blnIsOrderLocked keeps whatever
            ' value it last had.
            If g_blnEnableUpdatePickedQtyToSMSOrder Then
                CheckLockScreen()
            End If

            If m_blnIsOrderLocked = False Then
                strProductCode = selectedRow.Cells("CODE").Value
                strProductNote = selectedRow.Cells("OrderItemNote").Value
                If g_blnCompanyEnableBatchLot Then
                    m_strCurrentOrderDetailBatchNo = selectedRow.Cells("OrdersDetailBatchNo").Value + ""
                    m_strCurrentOrderDetailBatchNo = m_strCurrentOrderDetailBatchNo.Trim
                    m_strCurrentOrderDetailLotNo = selectedRow.Cells("OrdersDetailLotNo").Value + ""
                    m_strCurrentOrderDetailLotNo = m_strCurrentOrderDetailLotNo.Trim

                    ' The line is blocked when the row's company flag is set and the batch is
                    ' blank or "0", or the lot is blank. For example, batch "0" with lot "L1" is
                    ' blocked. The method then exits before the notes and product are loaded.
                    If clsMethods.ParseBoolean(selectedRow.Cells("CompanyEnableBatchLot").Value) And (m_strCurrentOrderDetailBatchNo = "" Or m_strCurrentOrderDetailBatchNo = "0" Or m_strCurrentOrderDetailLotNo = "") Then
                        SetLabelPrompText("Order Line Does Not Have Batch No or Lot No, Contact Supervisor! Send To Espera Disabled!")
                        btnSend.Enabled = False
                        btnGetWeight.Enabled = False
                        Exit Sub
                    End If
                End If
                'Serial No will be retrieve when order is send to espera
                Dim iPos As Integer = strProductNote.IndexOf("SERIAL NO")
                If iPos >= 0 Then
                    strProductNote = strProductNote.Remove(iPos)
                End If
                strOrderNotes = ""
                If strProductNote.Trim.Length > 0 Then
                    strOrderNotes = "PRODUCT NOTE: " & strProductNote
                End If
                ' The separator is only added when both notes exist. For example, order note
                ' "ORDER NOTE: Rush" and product note "Cut thin" give "ORDER NOTE: Rush - PRODUCT
                ' NOTE: Cut thin".
                If m_strOrderNotes.Trim.Length > 0 And strProductNote.Trim.Length > 0 Then
                    strOrderNotes = " - " & strOrderNotes
                End If
                strOrderNotes = m_strOrderNotes & strOrderNotes
                lblOrderNote.Text = strOrderNotes
                txtProductCode.Text = strProductCode
                SelectProductCode(strProductCode, blnCheckEnableRetailReady)
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the product for strProductCode into m_ProductEntity and fills the production, tray,
    ''' OEM and tare settings. When blnCheckEnableRetailReady is True and both retail-ready settings
    ''' are on, it also runs the pricing step.
    ''' </summary>
    Private Sub SelectProductCode(strProductCode As String, Optional blnCheckEnableRetailReady As Boolean = True)
        Try
            ' A Nothing result is treated as an unknown code and takes the "Invalid Product!"
            ' branch.
            m_ProductEntity = clsDbPCSProduct.GetCurrentProductEntity(strProductCode)

            If Not m_ProductEntity Is Nothing Then
                m_blnOffsetDisabled = False
                ' Fresh or frozen starts from the product's frozen flag. DetectEsperaProduct later
                ' copies it into the entity and onto the button.
                m_blnCurrentFresh = Not m_ProductEntity.ProductFrozen
                ' Stays True unless the retail-ready step runs. In that case it captures the
                ' enabled state the pricing left, which is reapplied after DetectEsperaProduct.
                Dim blnPricingAllowsSend As Boolean = True
                If blnCheckEnableRetailReady = True Then
                    If g_blnRetailReadyEnabled = True And g_blnDefaultRetailReadyModeEnabled = True Then
                        btnSend.Enabled = True
                        btnGetWeight.Enabled = True
                        ' When the button shows "DISABLED", the click handler is invoked directly.
                        ' Otherwise the offset and price are refreshed in place.
                        If btnRetailReady.Text = "DISABLED" Then
                            btnRetailReady_Click(Nothing, Nothing)
                        Else
                            UpdatePackageOffset()
                            UpdateRetailReadyProductInfo()
                        End If
                        blnPricingAllowsSend = btnSend.Enabled
                    End If
                End If
                ' When this machine has no production record for the product, a new record is
                ' inserted with all numeric settings zero.
                If Not clsDbPCSProductProduction.GetProductProductionMachineData(m_ProductEntity, g_strComputerName) Then
                    'Insert New Record
                    clsDbPCSProductProduction.Insert(strProductCode, g_strComputerName,
                                                     0,
                                                     0,
                                                     0,
                                                     0,
                                                     0,
                                                     0)
                End If
                ' Packs per carton and tray size come from the per-machine production data. The
                ' tray lookup below fills the entity's tray fields, which are then copied to the
                ' globals.
                m_ProductEntity.CurrentPacksCarton = Convert.ToInt32(m_ProductEntity.ProductProduction.ProductionPackets)
                m_ProductEntity.CurrentTraySizeID = m_ProductEntity.ProductProduction.ProductionTraySizeID

                clsDbPCSxITFTraySize.GetTraySizeDetailsV2(m_ProductEntity)
                g_strTraySizeID = m_ProductEntity.CurrentTraySizeID.ToString
                g_strTraySizeTopID = m_ProductEntity.CurrentTraySizeTopID.ToString
                g_strTraySizeBottomID = m_ProductEntity.CurrentTraySizeBottomID.ToString
                g_decTraySizeTareWeight = m_ProductEntity.CurrentTraySizeTareWeight

                If g_blnEnableCodeConfigPerProduct Then
                    Dim dtCustomerOEM As DataTable = clsDbPCSCustomerOEM.GetCustomerOEM(m_ProductEntity.ProductProduction.ProductionCodeConfigID)
                    If dtCustomerOEM.Rows.Count > 0 Then
                        Dim drCustomerOEM As DataRow = dtCustomerOEM.Rows(0)
                        g_lngCurrentCustomerOEMID = clsMethods.ParseLong(drCustomerOEM.Item("fldCustomerOEMID"), 0)
                        g_strCurrentCustomerOEMDescription = drCustomerOEM.Item("fldCustomerOEMDescription") & ""
                        ' An OEM ID of 0 or no OEM row both fall back to ID 5 and its fixed
                        ' description, so DetectEsperaProduct never appends 0.
                        If g_lngCurrentCustomerOEMID = 0 Then
                            g_lngCurrentCustomerOEMID = 5
                            g_strCurrentCustomerOEMDescription = "Top Product"
                        End If
                    Else
                        g_lngCurrentCustomerOEMID = 5
                        g_strCurrentCustomerOEMDescription = "Top Product"
                    End If
                End If
                txtProductCode.Text = strProductCode
                If g_blnEnableTraySizeTareWeight Then
                    ' The tare is shown with three decimals, for example 0.25 becomes "0.250". The
                    ' setting picks between the tray size tare and the product tare.
                    txtPackTare.Text = m_ProductEntity.CurrentTraySizeTareWeight.ToString("F3")
                Else
                    txtPackTare.Text = m_ProductEntity.ProductTareWeight.ToString("F3")
                End If

                ' Runs after the tare, package and offset boxes are filled because it reads them
                ' back from the form.
                DetectEsperaProduct()
                btnSend.Enabled = blnPricingAllowsSend
                btnGetWeight.Enabled = blnPricingAllowsSend

            Else
                clsMethods.ShowMessage("Invalid Product!", "Error", False, Nothing)
                btnSend.Enabled = False
                btnGetWeight.Enabled = False
            End If
            ' Runs after both branches, so the box is reset to "1" even for an invalid product.
            txtItemsPerPack.Text = "1"
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the selection back to an empty entity with product ID -1 and blank fields. The price
    ''' label shows "..." until a pricing step writes it again.
    ''' </summary>
    Private Sub ResetProductSelection()
        m_ProductEntity = New clsProductEntity
        m_lngCurrentSMSProductID = -1
        m_strOrderNotes = ""
        txtPackageOffset.Text = ""
        txtPackTare.Text = ""
        txtItemsPerPack.Text = "1"
        txtPackage.Text = ""
        lblPrice.Text = "..."
        lblOrderNote.Text = ""
    End Sub

    ''' <summary>
    ''' Looks up the best-before offsets for the standard and retail-ready packages and writes the
    ''' chosen package and offset to both the form and m_ProductEntity.
    ''' </summary>
    Private Sub UpdatePackageOffset()
        Dim strProductCode As String
        Dim strPackage As String
        Dim strPackageRetailReady As String
        Dim intPackOffset As Integer
        Dim intPackOffsetRetailReady As Integer

        strProductCode = m_ProductEntity.ProductCode
        ' No product code means there is nothing to look up, so the form is left unchanged.
        If strProductCode.Trim = "" Then
            Exit Sub
        End If
        strPackage = m_ProductEntity.ProductPackage
        strPackageRetailReady = m_ProductEntity.ProductPackageRetailReady
        intPackOffset = clsDbPCSProductExpiry.CheckBBD(strProductCode, m_blnCurrentFresh, strPackage)
        intPackOffsetRetailReady = clsDbPCSProductExpiry.CheckBBD(strProductCode, m_blnCurrentFresh, strPackageRetailReady)
        ' For this client name, retail-ready mode uses the standard package and offset.
        If g_AppSettings.ClientName.ToUpper = "MELTENEX" Then
            intPackOffsetRetailReady = intPackOffset
            strPackageRetailReady = strPackage
        End If
        ' Comparing an Integer with Nothing tests for 0, so a zero standard offset becomes 5. The
        ' retail-ready offset gets no such default.
        If intPackOffset = Nothing Then
            intPackOffset = 5
        End If
        ' Retail-ready mode prefers the retail-ready package when it is set. Standard mode with no
        ' package clears the package and uses offset 0.
        If g_blnRetailReadyMode = True Then
            If strPackageRetailReady <> "" Then
                txtPackage.Text = strPackageRetailReady
                txtPackageOffset.Text = intPackOffsetRetailReady
                m_ProductEntity.CurrentPackage = strPackageRetailReady
                m_ProductEntity.CurrentOffset = intPackOffsetRetailReady
            Else
                txtPackage.Text = strPackage
                txtPackageOffset.Text = intPackOffset.ToString
                m_ProductEntity.CurrentPackage = strPackage
                m_ProductEntity.CurrentOffset = intPackOffset
            End If
        Else
            If strPackage <> "" Then
                txtPackageOffset.Text = intPackOffset.ToString
                txtPackage.Text = strPackage
                m_ProductEntity.CurrentPackage = strPackage
                m_ProductEntity.CurrentOffset = intPackOffset
            Else
                txtPackage.Text = ""
                txtPackageOffset.Text = 0
                m_ProductEntity.CurrentPackage = ""
                m_ProductEntity.CurrentOffset = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works out the retail-ready price for the current customer and product. A zero result turns
    ''' retail-ready mode off and blocks sending. The special-cased client name goes to its own
    ''' pricing method.
    ''' </summary>
    Private Sub UpdateRetailReadyProductInfo()
        Try
            If g_strClientName.Trim.ToUpper = "MELTENEX" Then
                UpdateRetailReadyProductInfo_MELTENEX()
                Exit Sub
            End If
            SetLabelPrompText("")
            Dim decTempPrice As Decimal
            If g_blnRetailReadyMode = True Then
                ' This uses m_intCurrentCustomerID from the selected order line.
                Dim intGroupID As Integer = clsDbPCSProductRetail.GetCompanyPriceLevel(m_intCurrentCustomerID)
                ' A level of 0 only stops here for a real customer. With a customer ID of -1,
                ' pricing goes on with level 0.
                If intGroupID = 0 And m_intCurrentCustomerID <> -1 Then
                    'Customer does not have a Price Level in PCS
                    clsMethods.ShowMessage("There is no price level for this company. Please set it in PCS. Retail Ready Mode is disabled now!", "Error", False, Nothing)
                    btnRetailReady.Text = "DISABLED"
                    btnRetailReady.BackColor = Me.BackColor
                    g_blnRetailReadyMode = False
                    lblPrice.Text = Format(m_ProductEntity.ProductPrice, "$0.00")
                    Exit Sub
                End If
                ' The level's default price can be replaced by the customer's special price.
                decTempPrice = clsDbPCSProduct.GetProductRetailReadyDefaultPrice(m_ProductEntity.ProductCode, intGroupID)
                Dim dt As DataTable = clsDbPCSProductRetailSpecial.GetCompanyPriceSpecial(m_ProductEntity.ProductCode, m_intCurrentCustomerID)
                If dt.Rows.Count > 0 Then
                    Dim dr As DataRow = dt.Rows(0)
                    If clsMethods.ParseBoolean(dr.Item("fldProductRetailSpecialDateDependent")) = True Then
                        Dim dtStartDate As DateTime = clsMethods.ParseDateTime(dr.Item("fldProductRetailSpecialStartDate"))
                        Dim dtEndDate As DateTime = clsMethods.ParseDateTime(dr.Item("fldProductRetailSpecialEndDate"))
                        ' A date-dependent special applies only when the current time is between
                        ' its start and end, inclusive. Outside that window the default stays.
                        If Date.Compare(Date.Now, dtStartDate) >= 0 And Date.Compare(Date.Now, dtEndDate) <= 0 Then
                            decTempPrice = clsMethods.ParseDecimal(dr.Item("fldProductRetailSpecialPrice"), 0, -1)
                        End If
                    Else
                        decTempPrice = clsMethods.ParseDecimal(dr.Item("fldProductRetailSpecialPrice"), 0, -1)
                    End If
                End If
                ' Non-weight prices are per item, so they are multiplied by the items per pack.
                ' For example, 3.50 × 4 gives 14.00. An unparseable count gives 0, which then
                ' blocks sending.
                If m_ProductEntity.ProductWeightBased = False Then
                    'Product UOM is not KG
                    decTempPrice = decTempPrice * clsMethods.ParseInteger(txtItemsPerPack.Text.Trim, 0)
                End If
                m_ProductEntity.ProductPriceRetailReady = decTempPrice
                ' Tax adds 10% only to the stored retail-ready price. For example, 14.00 is stored
                ' as 15.40, but the label below still shows $14.00.
                If m_ProductEntity.ProductTax Then
                    m_ProductEntity.ProductPriceRetailReady = m_ProductEntity.ProductPriceRetailReady * 1.1
                End If
                lblPrice.Text = Format(decTempPrice, "$0.00")
                ' A zero price turns off retail-ready mode and disables sending. SelectProductCode
                ' then reads btnSend.Enabled to keep that state.
                If decTempPrice = 0 Then
                    SetLabelPrompText("Product Does Not Have Retail Ready Pricing, Contact Supervisor! Send To Espera Disabled!")
                    btnSend.Enabled = False
                    btnGetWeight.Enabled = False
                    btnRetailReady.Text = "DISABLED"
                    btnRetailReady.BackColor = Me.BackColor
                    g_blnRetailReadyMode = False
                    Exit Sub
                Else
                    SetLabelPrompText("")
                    btnSend.Enabled = True
                    btnGetWeight.Enabled = True
                End If
            Else
                ' Outside retail-ready mode, the retail price is zeroed and the standard price is
                ' shown.
                m_ProductEntity.ProductPriceRetailReady = 0
                lblPrice.Text = Format(m_ProductEntity.ProductPrice, "$0.00")
            End If
        Catch ex As Exception
            ' The exception goes back to the caller, whose handler shows the message.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Alternative pricing for the special-cased client. It compares a customer special price with
    ''' a level-based range price and applies no per-pack multiplication or tax.
    ''' </summary>
    Private Sub UpdateRetailReadyProductInfo_MELTENEX()
        Try
            SetLabelPrompText("")
            If g_blnRetailReadyMode = True Then
                Dim decSpecialPrice As Decimal = 0
                Dim decRangePrice As Decimal = 0
                Dim decPrice As Decimal = 0
                Dim intLevelID As Integer = 0

                intLevelID = clsDbPCSProductRetail.GetLevel(m_intCurrentCustomerID)
                decSpecialPrice = clsDbPCSProductRetailSpecial.GetRetailPrice(m_intCurrentCustomerID, m_ProductEntity.ProductCode)
                decRangePrice = clsDbPCSProductRetailPricing.GetSellPrice(m_ProductEntity.ProductCode, intLevelID)
                decPrice = m_ProductEntity.ProductPrice
                ' When both prices are positive, the lower one wins. For example, a special of
                ' 4.20 and a range of 4.50 give 4.20. When exactly one is positive and the other
                ' is zero, that one is used. Otherwise the product's standard price stays.
                If decSpecialPrice > 0 And decRangePrice > 0 Then
                    If decSpecialPrice < decRangePrice Then
                        decPrice = decSpecialPrice
                    Else
                        decPrice = decRangePrice
                    End If
                Else
                    If decSpecialPrice > 0 And decRangePrice = 0 Then
                        decPrice = decSpecialPrice
                    End If
                    If decRangePrice > 0 And decSpecialPrice = 0 Then
                        decPrice = decRangePrice
                    End If
                End If

                m_ProductEntity.ProductPriceRetailReady = decPrice
                lblPrice.Text = Format(decPrice, "$0.00")
                ' A zero final price turns off retail-ready mode and blocks sending, the same way
                ' the other pricing path does.
                If decPrice = 0 Then
                    SetLabelPrompText("Product Does Not Have Valid Pricing, Contact Supervisor! Send To Espera Disabled!")
                    btnSend.Enabled = False
                    btnGetWeight.Enabled = False
                    btnRetailReady.Text = "DISABLED"
                    btnRetailReady.BackColor = Me.BackColor
                    g_blnRetailReadyMode = False
                    Exit Sub
                Else
                    SetLabelPrompText("")
                    btnSend.Enabled = True
                    btnGetWeight.Enabled = True
                End If
            Else
                m_ProductEntity.ProductPriceRetailReady = 0
                lblPrice.Text = Format(m_ProductEntity.ProductPrice, "$0.00")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
