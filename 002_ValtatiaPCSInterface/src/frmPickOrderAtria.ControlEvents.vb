' Handles the order-picking form's scale weights, lookup combos and operator events, and keeps
' product production counters, transactions and picked order quantities in the database in step
' with each weighed packet. Clicking a pending order or detail row stores the current order,
' customer and product IDs in form fields. ProcessWeightPacket and the lock timer later read those
' same fields, so a row must be chosen before weights are booked against an order. The global
' g_ApplicationMode chooses between customer-based and product-based loading in every handler that
' reloads grids. Load resets the form state, builds the Atria API helper, then fills the run,
' location and sub-group combos in that order.
Imports Valtatia.Logging

Partial Public Class frmPickOrderAtria
    Inherits System.Windows.Forms.Form

#Region " Declarations "


    ''' <summary>
    ''' Books one scale weight against the selected product. Nothing is written when no product is
    ''' selected, the order is locked, or the weight is zero or negative. In Espera mode, packets
    ''' build up in the per-machine production counters until the packet target is reached, and then
    ''' one transaction covers the whole carton. Example: with a target of 10 and 9 stored packets
    ''' weighing 45.2, a new weight of 5.1 gives 10 packets and 50.3. That meets the target, so the
    ''' counters are reset and a transaction for 50.3 is inserted.
    ''' </summary>
    Private Sub ProcessWeightPacket(ByVal decWeight As Decimal)
        ' 1. Check if there's a current product to pick
        ' 2. Check if the order is currently locked
        If (m_ProductEntity.ProductCode = "" _
                Or m_blnIsOrderLocked = True) _
                Then Exit Sub
        ' 3. Check valid weight
        If decWeight <= 0 Then Exit Sub

        ' ****************************************************
        ' * PROCESS WEIGHT WHEN APPLICATION IS IN ESPERA MODE *
        ' ****************************************************
        If mdlDecleration.g_blnEsperaItemMode Then
            ' Create temp variable
            Dim intProductProductionPackets As Integer = 0
            Dim intProductProductionPackedQty As Integer = 0
            Dim decProductProductionPackedWeight As Decimal = 0
            ' Fetch current product data from database
            ' Fetch the scanned product production information
            ' This is required because there are some other machines may be running at the same time
            Log.LogInfo("Get Product Production...")
            ' Refills m_ProductEntity.ProductProduction for this product and this computer name,
            ' so the three counters read next are the stored totals rather than values already
            ' held in the entity.
            clsDbPCSProductProduction.GetProductProductionMachineData(m_ProductEntity, g_strComputerName)
            intProductProductionPackets = m_ProductEntity.ProductProduction.ProductionPackets
            intProductProductionPackedQty = m_ProductEntity.ProductProduction.ProductionPackedQTY
            decProductProductionPackedWeight = m_ProductEntity.ProductProduction.ProductionPackedWeight
            ' The new packet is added only to local copies. The same totals are then written to
            ' both the product row and this machine's production row, so the two tables match
            ' after each packet.
            intProductProductionPackedQty += 1
            decProductProductionPackedWeight += decWeight
            Log.LogInfo("Update Product Packed...")
            ' Update product data
            Dim Parameters As New List(Of SqlClient.SqlParameter)
            Parameters.Add(New SqlClient.SqlParameter("@fldProductPacked", intProductProductionPackedQty))
            Parameters.Add(New SqlClient.SqlParameter("@fldProductPackedWeight", decProductProductionPackedWeight))
            clsDbPCSProduct.Update(m_ProductEntity.ProductCode, Parameters.ToArray)
            Parameters = New List(Of SqlClient.SqlParameter)
            Parameters.Add(New SqlClient.SqlParameter("@fldProductProductionPackedQTY", intProductProductionPackedQty))
            Parameters.Add(New SqlClient.SqlParameter("@fldProductProductionPackedWeight", decProductProductionPackedWeight))
            ' Keyed by product code and computer name, so each machine keeps its own running
            ' carton.
            clsDbPCSProductProduction.Update(m_ProductEntity.ProductCode, g_strComputerName, Parameters.ToArray)

            'Update Product Level Count By weight if Enabled
            If g_blnUpdateProductLevelByTray Then
                ' Tray mode adds each packet's own weight to the product level as it arrives.
                ' Carton mode, below, adds the accumulated carton weight once when the target is
                ' met, so a packet's weight reaches the level count once either way, though in
                ' carton mode only after its carton completes.
                Log.LogInfo("UpdateProductLevelCount By Tray...")
                Dim intAddedOrbitalProductLevelQty As Single = decWeight
                clsDbPCSProduct.UpdateProductLevelCount(clsMethods.AddleadingZeros(m_ProductEntity.ProductCode, 4), intAddedOrbitalProductLevelQty, 1)
            End If

            ' Insert a transaction if we reach the maximum production packed
            If intProductProductionPackedQty >= intProductProductionPackets Then
                '*** Reset Product Production Packed ***
                Log.LogInfo("Reset Product Packed...")
                ' The stored counters are reset before the transaction is inserted. The local
                ' variables still hold the carton totals, so the transaction and order update
                ' below use the full carton.
                clsDbPCSProductProduction.ResetProductProductionPacked(m_ProductEntity.ProductCode, g_strComputerName)
                If Not g_blnUpdateProductLevelByTray Then
                    'Update Product Level When Item Done By Carton
                    Log.LogInfo("UpdateProductLevelCount By Carton...")
                    clsDbPCSProduct.UpdateProductLevelCount(clsMethods.AddleadingZeros(m_ProductEntity.ProductCode, 4), decProductProductionPackedWeight, 1)
                End If
                ' Converts packets to items when a pack holds more than one item. For example, 10
                ' packets with CurrentItemPersPack 3 become 30, and that 30 goes to
                ' CurrentProductTrayPacked, the transaction and the pieces-dependent order update.
                If m_ProductEntity.CurrentItemPersPack > 1 Then intProductProductionPackedQty = intProductProductionPackedQty * m_ProductEntity.CurrentItemPersPack
                Log.LogInfo("Insert Transaction...")
                '*** Insert Weight transaction ***
                m_ProductEntity.CurrentProductTrayPacked = intProductProductionPackedQty
                ' The accumulated weight fills both weight arguments. The False flag here differs
                ' from the True passed for single weights in Express mode.
                Dim trnId = clsDbPCSTransaction.InsertTransaction(m_ProductEntity, decProductProductionPackedWeight, decProductProductionPackedWeight, intProductProductionPackedQty, Nothing, False, Nothing)
                Log.LogInfo("Transaction ID " & trnId.ToString & " has been inserted successfully!")

                ' Picked quantities on the order are updated only when this setting is on; the
                ' transaction above is inserted either way.
                If g_blnEnableUpdatePickedQtyToSMSOrder Then

                    ' Check whether the product is pieces dependent product or weight dependent product
                    If m_ProductEntity.ProductPiecesDependent Then
                        Log.LogInfo("Product Pieces Dependant - Order ID: " & m_lngCurrentSMSOrderID.ToString & " - Transaction ID: " + trnId.ToString)
                        ' Update order detailed picked qty for the transaction(pieces dependent)
                        If Me.InvokeRequired Then
                            ' When the weight arrives on a thread other than the form's, Invoke
                            ' runs the update on the UI thread. The argument array must match the
                            ' delegate's parameter order.
                            Dim d As New clsDbSMSOrders.UpdateOrderProductScannedDelegate(AddressOf clsDbSMSOrders.UpdateOrderProductScanned)
                            Me.Invoke(d, New Object() {m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, decProductProductionPackedWeight, intProductProductionPackedQty, trnId, m_ProductEntity.ProductWeightBased})
                        Else
                            clsDbSMSOrders.UpdateOrderProductScanned(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, decProductProductionPackedWeight, intProductProductionPackedQty, trnId, m_ProductEntity.ProductWeightBased)
                        End If
                    Else
                        Log.LogInfo("Product Pieces NOT Dependant - Order ID: " & m_lngCurrentSMSOrderID.ToString & " - Transaction ID: " + trnId.ToString)
                        ' Update order detailed picked qty for the transaction (not pieces dependent)
                        If Me.InvokeRequired Then
                            Dim d As New clsDbSMSOrders.UpdateOrderProductScannedDelegate(AddressOf clsDbSMSOrders.UpdateOrderProductScanned)
                            ' Lines that are not pieces dependent are credited one unit per
                            ' completed carton, whatever the packet count, along with the carton
                            ' weight.
                            Me.Invoke(d, New Object() {m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, decProductProductionPackedWeight, 1, trnId, m_ProductEntity.ProductWeightBased})
                        Else
                            clsDbSMSOrders.UpdateOrderProductScanned(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, decProductProductionPackedWeight, 1, trnId, m_ProductEntity.ProductWeightBased)
                        End If
                    End If
                    ' Refresh the order details grid
                    Log.LogInfo("Refresh Orders Details Grid...")

                    ' Reloads the details grid with the current order and product so the new
                    ' picked quantity shows. Modes other than these two skip the reload.
                    Select Case g_ApplicationMode
                        Case ApplicationMode.PickOrderByCustomer
                            LoadOrderDetails(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID)
                        Case ApplicationMode.PickOrderByProduct
                            LoadOrderDetailsPickByProduct(m_lngCurrentSMSProductID, m_strCurrentSMSOrderItemType, m_lngCurrentSMSOrderID)
                    End Select
                End If
            End If
            'Update Product Production Level Count if Enabled
            If MyAppSettingsModule.g_AppSettings.EnableProductTargetGroupBox Then
                Log.LogInfo("Update Product Production...")
                ' Runs for every packet, whether or not a carton was completed, so the production
                ' level follows each weight at once.
                clsDbPCSProductProduction.UpdateProductProductionLevelCount(m_ProductEntity.ProductCode, g_strComputerName, decWeight, 1)
            End If

            ' ********************************************************
            ' * PROCESS WEIGHT WHEN APPLICATION IS IN EXPRESS MODE *
            ' ********************************************************
        Else
            ' 4. Update Product Level Count
            Log.LogInfo("Update Product Level Count...")
            ' Express mode has no carton accumulation. Each weight updates the level count and
            ' becomes its own transaction with a quantity of 1, and no order quantities are
            ' touched.
            mdlMain.UpdateProductLevelCount(clsMethods.AddleadingZeros(m_ProductEntity.ProductCode, 4), decWeight, 1)
            Log.LogInfo("Insert Transaction...")
            ' Update Transaction Data 
            Dim trnId = clsDbPCSTransaction.InsertTransaction(m_ProductEntity, decWeight, decWeight, 1, Nothing, True, Nothing)
            Log.LogInfo("Transaction ID " & trnId.ToString & " has been inserted successfully!")
        End If
    End Sub

    ''' <summary>
    ''' Maps a percentage to a logo ID through bucket keys and returns it in intLogoID;
    ''' intPercentage is only read. 0 gives key 0, 1 to 9 give 5, and 10 to 94 round down to the
    ''' tens. 95 to 99 give 95 and 100 gives 100. Anything outside 0 to 100 falls back to key 0,
    ''' which is ID 16.
    ''' </summary>
    Private Sub CountryOfOriginLogoDetector_Atria(ByRef intLogoID As Integer, ByRef intPercentage As Integer)
        Dim strLogoKey As String = 0
        If intPercentage = 0 Then
            strLogoKey = "0"
        ElseIf intPercentage > 0 And intPercentage < 10 Then
            strLogoKey = "5"
        ElseIf intPercentage >= 10 And intPercentage <= 94 Then
            ' VB's / returns a Double, so Floor truncates before scaling back. For example, 47
            ' gives 4.7, then 4, then key "40", which selects ID 24; 94 gives key "90" and ID 34.
            Dim intKey As Integer = CInt(Math.Floor(intPercentage / 10))
            strLogoKey = (10 * intKey).ToString
        ElseIf intPercentage >= 95 And intPercentage <= 99 Then
            strLogoKey = "95"
        ElseIf intPercentage = 100 Then
            strLogoKey = "100"
        Else : strLogoKey = "0"
        End If

        ' Keys from 10 to 90 map to IDs two apart, while 95 and 100 each follow the previous ID by
        ' one.
        Select Case strLogoKey
            Case "0" : intLogoID = 16
            Case "5" : intLogoID = 17
            Case "10" : intLogoID = 18
            Case "20" : intLogoID = 20
            Case "30" : intLogoID = 22
            Case "40" : intLogoID = 24
            Case "50" : intLogoID = 26
            Case "60" : intLogoID = 28
            Case "70" : intLogoID = 30
            Case "80" : intLogoID = 32
            Case "90" : intLogoID = 34
            Case "95" : intLogoID = 35
            Case "100" : intLogoID = 36
            Case Else : intLogoID = 16
        End Select
    End Sub

#End Region

#Region " Methods "
    ''' <summary>
    ''' Binds the run combo to the company run numbers, with an extra run 0 inserted first and
    ''' selected. The combo's text is later passed to the customer search dialog in btnSearch_Click.
    ''' </summary>
    Private Sub PopulateRunCombo()
        Dim dtCompaniesRuns As DataTable
        Dim drNewRun As DataRow

        Try
            ' Get Companies Runs
            dtCompaniesRuns = clsDbSMSCompany.GetCompanyRunNos

            ' Add Empty Run no.
            drNewRun = dtCompaniesRuns.NewRow
            drNewRun.Item("CompanyTruckRunNo") = 0
            dtCompaniesRuns.Rows.InsertAt(drNewRun, 0)
            cmbRun.DataSource = dtCompaniesRuns
            ' Display and value both use CompanyTruckRunNo, so the text shown is the run number
            ' itself.
            cmbRun.DisplayMember = "CompanyTruckRunNo"
            cmbRun.ValueMember = "CompanyTruckRunNo"
            cmbRun.SelectedIndex = 0

        Catch ex As Exception
            ' Errors are shown and swallowed here, so Load still goes on to fill the other combos.
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same pattern as the run combo, but the placeholder row is filled by column
    ''' position. The query's first two columns must therefore accept 0 and an empty string, and the
    ''' placeholder's ProductLocationID value is 0.
    ''' </summary>
    Private Sub PopulateLocationCombo()
        Dim dtProductLocations As DataTable
        Dim drProductLocations As DataRow

        Try
            ' Get Product Locations
            dtProductLocations = clsDbSMSProductLocation.GetProductLocations()

            ' Add Empty Location
            drProductLocations = dtProductLocations.NewRow
            drProductLocations.Item(0) = 0
            drProductLocations.Item(1) = ""
            dtProductLocations.Rows.InsertAt(drProductLocations, 0)
            cmbLocation.DataSource = dtProductLocations
            cmbLocation.DisplayMember = "ProductLocationDescription"
            cmbLocation.ValueMember = "ProductLocationID"
            cmbLocation.SelectedIndex = 0

        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Leaves the combo unbound when the sub-group custom text setting is empty. The setting also
    ''' forms the column name, so a setting of "3" would bind to CompanyCustomText3, which the
    ''' returned table must contain.
    ''' </summary>
    Private Sub PopulateSubGroupCombo()
        Dim dtSubGroups As DataTable
        Dim drSubGroups As DataRow

        Try
            ' Get SubGroups

            If mdlDecleration.g_strBoningRoomSubGroupCustomText = "" Then Exit Sub
            dtSubGroups = clsDbSMSCompany.GetCompanySubGroups(mdlDecleration.g_strBoningRoomSubGroupCustomText)

            ' Add Empty Sub Group
            drSubGroups = dtSubGroups.NewRow
            drSubGroups.Item(0) = ""
            dtSubGroups.Rows.InsertAt(drSubGroups, 0)
            cmbSubGroup.DataSource = dtSubGroups
            cmbSubGroup.DisplayMember = "CompanyCustomText" & mdlDecleration.g_strBoningRoomSubGroupCustomText
            cmbSubGroup.ValueMember = "CompanyCustomText" & mdlDecleration.g_strBoningRoomSubGroupCustomText
            cmbSubGroup.SelectedIndex = 0

        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
#End Region

#Region " Events "
    ''' <summary>
    ''' Resets per-session state before anything is loaded: the printer bypass, current product
    ''' code, prompt, the disabled Send and Get Weight buttons, one item per pack, and fresh mode
    ''' on.
    ''' </summary>
    Private Sub frmPickOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            g_blnBypass1stPrinter = False
            g_strCurrentProductCode = ""
            lblPrompt.Text = ""
            btnSend.Enabled = False
            btnGetWeight.Enabled = False
            SetFormText()
            ' Reset Items Per Pack
            txtItemsPerPack.Text = "1"
            btnRetailReady.BackColor = BackColor
            ' Reset Current Fresh Option 
            m_blnCurrentFresh = True
            g_blnRetailReadyMode = False
            ' When the feature is unavailable, the button is disabled and relabelled, so its text
            ' no longer reads DISABLED or ENABLED.
            If g_blnRetailReadyEnabled Then
                btnRetailReady.Enabled = True
            Else
                btnRetailReady.Enabled = False
                btnRetailReady.Text = "FEATURE BLOCKED"
            End If
            ShowHideControls()
            ' btnRetailReady_Click toggles based on the button text, so this call switches
            ' retail-ready mode on only when the text reads DISABLED at this point.
            If g_blnRetailReadyEnabled And g_blnDefaultRetailReadyModeEnabled Then
                btnRetailReady_Click(Nothing, Nothing)
            End If

            IniGridLayouts()
            clsDbPCSLabelFormat.GetLabelFormatValueByID(g_intLabelFormatID)

            ' The helper is built once per form load from the form's client ID and key and the
            ' configured Atria API URL.
            m_AtriaAPIWrapper = New clsAtriaHelper(m_strAPIClientID, m_strAPIKey, MyAppSettingsModule.g_AppSettings.AtriaAPIURL)

            PopulateRunCombo()
            PopulateLocationCombo()
            PopulateSubGroupCombo()
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the top grid through the same mode switch used elsewhere. It passes -1 for the
    ''' customer, or an empty search with False, instead of the values btnSearch_Click passes after
    ''' a search.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            Select Case g_ApplicationMode
                Case ApplicationMode.PickOrderByCustomer
                    LoadOrders(-1)
                Case ApplicationMode.PickOrderByProduct
                    LoadOrdersPickByProduct("", False)
            End Select

        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Toggles retail-ready mode from the button's current text: only DISABLED switches it on, and
    ''' any other text, including ENABLED, switches it off. The package offset and retail-ready
    ''' product info are recalculated only when a product is selected.
    ''' </summary>
    Private Sub btnRetailReady_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetailReady.Click
        Try
            If btnRetailReady.Text = "DISABLED" Then
                g_blnRetailReadyMode = True
                btnRetailReady.Text = "ENABLED"
                btnRetailReady.BackColor = System.Drawing.Color.Beige
            Else
                g_blnRetailReadyMode = False
                btnRetailReady.Text = "DISABLED"
                btnRetailReady.BackColor = Me.BackColor
            End If
            If Not m_ProductEntity.ProductCode = "" Then
                UpdatePackageOffset()
                UpdateRetailReadyProductInfo()
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the global tare before opening the dialog, which reports its choice through
    ''' g_sngCurrentTareWeight. On OK the value is shown with three decimals, so 0.25 appears as
    ''' 0.250, and the product is detected again with the new tare.
    ''' </summary>
    Private Sub txtPackTare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPackTare.Click
        Try
            g_sngCurrentTareWeight = 0

            Using frmTareWeight As New frmSelectTareWeight_V2(m_ProductEntity.ProductTareWeight)
                If frmTareWeight.ShowDialog = Windows.Forms.DialogResult.OK Then
                    txtPackTare.Text = Format(g_sngCurrentTareWeight, "0.000")
                    DetectEsperaProduct()
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    Private Sub txtPackage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPackage.Click
        Try
            ' The dialog returns its choice through the global g_strTableDataSelected, which is
            ' copied straight away.
            Using frmSelectData As New frmSelectData_V2(frmSelectData_V2.TableName.Packing)
                If frmSelectData.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim strPackageSelected = g_strTableDataSelected
                    m_ProductEntity.CurrentPackage = strPackageSelected
                    Me.txtPackage.Text = strPackageSelected
                    ' Keep a reference for later change
                    m_ProductEntity.ProductPackage = strPackageSelected
                    m_ProductEntity.ProductPackageRetailReady = strPackageSelected
                    UpdatePackageOffset()
                    DetectEsperaProduct()
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    Private Sub txtItemsPerPack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemsPerPack.Click
        Try
            With txtItemsPerPack
                Using frmNumKeyboard As New frmKeypadNumeric("ITEMS/PACK:", "", CStr(clsMethods.ParseInteger(.Text, 0)), False, False)
                    If frmNumKeyboard.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim intValue As Integer = clsMethods.ParseInteger(frmNumKeyboard.Value, 0)
                        ' At least one item per pack is kept, since a parsed value of 0 becomes 1.
                        If intValue = 0 Then intValue = 1
                        .Text = intValue.ToString()
                        DetectEsperaProduct()
                    End If
                End Using
            End With
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lets the operator enter the package offset value and re-detects the product
    ''' </summary>
    ''' <param name="sender">The sender object</param>
    ''' <param name="e">The event arguments.</param>
    Private Sub txtPackageOffset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPackageOffset.Click
        Try
            ' The offset can be edited only once a product code is shown; otherwise the operator
            ' gets a selection error. Any parsed value, including 0, is written back and triggers
            ' detection again.
            If Not txtProductCode.Text = "" Then
                With txtPackageOffset
                    Using frmNumKeyboard As New frmKeypadNumeric("OFFSET:", "", CStr(clsMethods.ParseInteger(.Text, 0)), False, False)
                        If frmNumKeyboard.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim intValue As Integer = clsMethods.ParseInteger(frmNumKeyboard.Value, 0)
                            .Text = intValue
                            DetectEsperaProduct()
                        End If
                    End Using

                End With
            Else
                clsMethods.ShowMessage("Please Select Product First.", "Product Selection Error", False, Nothing)
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Cycles FRESH to FROZEN. FROZEN then goes to OFF when best-before OFF is allowed, or back to
    ''' FRESH when it is not. OFF or any other text returns to FRESH, and only OFF disables the
    ''' offset.
    ''' </summary>
    Private Sub btnFreshFrozen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFreshFrozen.Click
        If btnFreshFrozen.Text = "FRESH" Then
            btnFreshFrozen.Text = "FROZEN"
            btnFreshFrozen.BackColor = System.Drawing.Color.Aqua
            ' Reset Current Fresh Option 
            m_blnCurrentFresh = False
            m_blnOffsetDisabled = False
        ElseIf btnFreshFrozen.Text = "FROZEN" Then
            If g_blnAllowBestBeforeOFF Then
                btnFreshFrozen.Text = "OFF"
                ' Reset Current Fresh Option 
                m_blnCurrentFresh = False
                m_blnOffsetDisabled = True
                btnFreshFrozen.BackColor = Me.BackColor
            Else
                btnFreshFrozen.Text = "FRESH"
                ' Reset Current Fresh Option 
                m_blnCurrentFresh = True
                m_blnOffsetDisabled = False
                btnFreshFrozen.BackColor = Me.BackColor
            End If

        Else
            btnFreshFrozen.Text = "FRESH"
            ' Reset Current Fresh Option 
            m_blnCurrentFresh = True
            m_blnOffsetDisabled = False
            btnFreshFrozen.BackColor = Me.BackColor
        End If
        ' The offset is recalculated for the new state first. In OFF the box is then forced to 0
        ' and locked, which overwrites the recalculated value.
        UpdatePackageOffset()
        If m_blnOffsetDisabled Then txtPackageOffset.Text = "0"
        txtPackageOffset.Enabled = Not m_blnOffsetDisabled
    End Sub
    ''' <summary>
    ''' Selecting a pending row stores the IDs that weight processing and the lock timer read later.
    ''' It then loads that row's details and clears the product selection and product code box.
    ''' </summary>
    Private Sub dgPendingOrders_ClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles dgPendingOrders.ClickCell
        Try
            ' Clear Label Prompt
            SetLabelPrompText("")

            With e.Cell.Row
                Select Case g_ApplicationMode
                    Case ApplicationMode.PickOrderByCustomer
                        m_lngCurrentSMSOrderID = .Cells("OrderID").Value
                        m_intCurrentCustomerID = .Cells("CompanyID").Value
                        m_strCurrentCustomerName = .Cells("CompanyName").Value
                        ' Appending an empty string turns a null note cell into an empty string. A
                        ' note such as Leave at gate becomes ORDER NOTE: Leave at gate.
                        m_strOrderNotes = .Cells("OrderNote").Value & ""
                        If m_strOrderNotes.Trim.Length > 0 Then m_strOrderNotes = "ORDER NOTE: " & m_strOrderNotes
                        ' Load Orders Details
                        LoadOrderDetails(m_lngCurrentSMSOrderID, -1)
                    Case ApplicationMode.PickOrderByProduct
                        m_lngCurrentSMSProductID = .Cells("ProductID").Value
                        m_strCurrentSMSProductCode = .Cells("CODE").Value
                        m_strCurrentSMSOrderItemType = .Cells("TYPE").Value & ""
                        ' Load Orders Details
                        LoadOrderDetailsPickByProduct(m_lngCurrentSMSProductID, m_strCurrentSMSOrderItemType, -1)
                End Select
                ResetProductSelection()
                Me.txtProductCode.Text = ""
            End With
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' In customer mode the clicked detail row supplies the product. In product mode the detail row
    ''' supplies the order and customer, read from its Company column, while the product data still
    ''' comes from the active row of the pending grid; with no active row, nothing is set.
    ''' </summary>
    Private Sub dgPendingOrderDetails_ClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles dgPendingOrderDetails.ClickCell
        ' Clear Label Prompt
        SetLabelPrompText("")
        With e.Cell.Row
            Select Case g_ApplicationMode
                Case ApplicationMode.PickOrderByCustomer
                    PopulateProductData(e.Cell.Row, True)
                Case ApplicationMode.PickOrderByProduct
                    If Not dgPendingOrders.ActiveRow Is Nothing Then
                        m_lngCurrentSMSOrderID = .Cells("OrderID").Value
                        m_intCurrentCustomerID = .Cells("CompanyID").Value
                        m_strCurrentCustomerName = .Cells("Company").Value
                        m_strOrderNotes = .Cells("OrderNote").Value & ""
                        If m_strOrderNotes.Trim.Length > 0 Then m_strOrderNotes = "ORDER NOTE: " & m_strOrderNotes
                        Me.PopulateProductData(dgPendingOrders.ActiveRow, True)
                    End If
            End Select
        End With
    End Sub
    Private Sub btnLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogout.Click
        Try
            Using frmOperatorLoginV2 As New frmOperatorLoginV2
                If frmOperatorLoginV2.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The form title is refreshed only when the login dialog returns OK.
                    SetFormText()
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            Application.Exit()
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        Try

            Try
                ' Before any new search, this machine's order-detail locks are released. A failure
                ' there is ignored so the search still runs.
                clsDBSMSOrdersDetails.UnLockAllOrderDetailsByMachineName(g_strComputerName)
            Catch ex As Exception

            End Try
            Select Case g_ApplicationMode
                Case ApplicationMode.PickOrderByCustomer
                    ' The customer dialog is limited by the date pickers and the run combo text,
                    ' and it reports the chosen customer through g_intCurrentCustomerID.
                    Using frmSelectCustomer As New frmSelectCustomerSMSRetail_V2(dtpStartDate.Value, dtpEndDate.Value, cmbRun.Text, False)
                        If frmSelectCustomer.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim intCustNo As Integer = g_intCurrentCustomerID
                            LoadOrders(intCustNo)
                        End If
                    End Using
                Case ApplicationMode.PickOrderByProduct
                    Using frmKeypadAlpha As New frmKeypadAlpha("SEARCH PRODUCT:", "", False, False)
                        If frmKeypadAlpha.ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' The trimmed keypad text is the product search term, and blank input
                            ' leaves the grid unchanged.
                            Dim strCustomerCode As String = frmKeypadAlpha.Value.Trim
                            If Not strCustomerCode = "" Then
                                LoadOrdersPickByProduct(strCustomerCode, True)
                            End If
                        End If
                    End Using
            End Select

        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Repeatedly tries to lock the current order detail for this machine. The timer is stopped
    ''' during the database calls and restarted in Finally, so errors, which are swallowed, never
    ''' stop the polling.
    ''' </summary>
    Private Sub tmrLockingOrder_Tick(sender As System.Object, e As System.EventArgs) Handles tmrLockingOrder.Tick
        Try
            tmrLockingOrder.Enabled = False
            ' Lock order - Current Order

            If Not m_lngCurrentSMSOrderID = -1 And Not m_lngCurrentSMSProductID = -1 Then
                ' Both IDs must be set, meaning not -1, and the lock is taken only when the lookup
                ' for this computer name returns a blank string.
                If clsDBSMSOrdersDetails.GetOrderDetailLockedBy(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, g_strComputerName).Trim.Length = 0 Then
                    ' Function to lock Orders Details
                    clsDBSMSOrdersDetails.LockUnlockOrderDetail(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, g_strComputerName, True)

                End If
            End If
        Catch ex As Exception

        Finally
            tmrLockingOrder.Enabled = True
        End Try
    End Sub
#End Region


End Class
