' Runs the pick-by-product screen: it loads the form's state, reacts to selections in the
' product-order and order-detail grids, and prices the chosen product for wholesale or
' retail-ready output. Selecting a product row refreshes the detail grid. Selecting a detail row
' loads product, customer and label settings into shared globals, calls
' UpdateScreenRetailReadyProductInfo and CheckLockScreen, and then decides whether to set up
' best-before data and stop or restart the conveyor. m_strLastProductCode and
' m_lngLastSelectedCompanyID carry the previous selection between activations so that changes can
' be detected. Two four-second clock windows, just after midnight and just after 5 AM, force a
' reset that writes a command to the network stream and clears the selection.
Imports System.Configuration
Imports System.Net.Sockets
Imports System.Text
Imports Valtatia.Barcoding.BarcodeScanning
Imports System.Threading
Imports System.Threading.Thread
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Valtatia.Barcoding
Imports ValtatiaLogging

Partial Public Class frmPickOrderByProduct_V1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Written on every detail-row activation when the client is MELTENEX: True when the selected
    ''' customer is in the AVB company list, False when the normal production lookup was used
    ''' instead.
    ''' </summary>
    Private m_blnPreviousMELTENEXCompany As Boolean

    ''' <summary>
    ''' Sets g_sngCurrentProductPriceRetailReady and lblPrice for the current product and customer.
    ''' In retail-ready mode the price comes from the customer's price level, grossed up by the
    ''' company margin. A special price can override it, and the result is scaled by items per pack.
    ''' In wholesale mode the wholesale price is shown. If no price level exists, the form drops
    ''' back to wholesale mode.
    ''' </summary>
    Private Sub UpdateScreenRetailReadyProductInfo()
        Try
            ' -- Update REtail Ready or Wholesale Product info
            Dim decMarginPercent As Decimal = 0.0
            Dim decProductPrice As Decimal = 0.0

            ' The checks below read g_intCurrentCustomerPriceLevel, which is taken after
            ' GetCompanyPriceLevel runs for the current customer.
            If g_blnRetailReadyMode = True Then
                '--get customer price level
                GetCompanyPriceLevel(g_lngCurrentCustomerSMSID)

                ' The early exits here and at the missing-price-level branch both skip
                ' UpdatePackageOffset at the end.
                If g_intCurrentCustomerPriceLevel = 0 And g_lngCurrentCustomerSMSID = 0 Then
                    Exit Sub ' jump from the code as it is handle with the other sub routine before calling this sub routine
                End If

                '---- get margin percentage for specific company
                decMarginPercent = clsDbSMSCompany.GetCompanyMargin(g_lngCurrentCustomerSMSID)
                ' A real customer with level 0 cannot be priced retail-ready. The whole screen is
                ' switched back to wholesale mode, and the product data is reloaded so that price
                ' and package reflect the original product.
                If g_intCurrentCustomerPriceLevel = 0 And g_lngCurrentCustomerSMSID <> 0 Then
                    MessageBox.Show("There is no price level for this company. Please set it in PCS. Retail Ready Mode is disabled now!")
                    g_blnRetailReadyMode = False
                    btnRetailReady.Text = "DISABLED"
                    g_blnRetailReadyMode = False
                    btnRetailReady.BackColor = Me.BackColor
                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
                    lblPrompt.Text = ""
                    lblPrompt.Visible = False
                    ' --- call the original product price and description 
                    Call clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, True)
                    txtPackage.Text = g_strCurrentPackage
                    g_sngCurrentProductPriceRetailReady = 0
                    decProductPrice = g_sngCurrentProductPriceRetailCost
                    If decProductPrice <> 0 Then
                        ' Grosses cost up by the margin: a cost of 6.00 at a 25% margin gives 6.00
                        ' / 0.75 = 8.00. A zero cost leaves g_sngCurrentProductPrice as loaded.
                        g_sngCurrentProductPrice = Convert.ToSingle(decProductPrice / (1.0D - (decMarginPercent / 100)))
                    End If
                    lblPrice.Text = Format(g_sngCurrentProductPrice, "$0.00")
                    Exit Sub 'to null the call back ready pr
                End If

                decProductPrice = clsDbPCSProduct.GetProductRetailReadyDefaultPrice(g_strCurrentProductCode, g_intCurrentCustomerPriceLevel)

                ' With no retail-ready default price for this level, the plain wholesale price is
                ' used, and no margin is applied.
                If decProductPrice = 0 Then
                    g_sngCurrentProductPriceRetailReady = g_sngCurrentProductPrice
                Else
                    ' Same gross-up as above: a level price of 3.00 at a 40% margin gives 3.00 /
                    ' 0.60 = 5.00.
                    g_sngCurrentProductPriceRetailReady = Convert.ToSingle(decProductPrice / (1.0D - (decMarginPercent / 100)))
                End If

                ' ----- Check for SPECIAL Price Here and apply
                Dim sngTmpPrice As Decimal = clsDbPCSProductRetailSpecial.GetRetailPrice(g_lngCurrentCustomerSMSID, g_strCurrentProductCode)
                ' A positive special price replaces the computed price and skips RoundUpToGroup. A
                ' whole-dollar special is shown as the cent below, so 5.00 becomes 4.99.
                If sngTmpPrice > 0 Then
                    g_sngCurrentProductPriceRetailReady = Convert.ToSingle(sngTmpPrice)
                    If g_sngCurrentProductPriceRetailReady - Int(g_sngCurrentProductPriceRetailReady) = 0 Then
                        g_sngCurrentProductPriceRetailReady = Int(g_sngCurrentProductPriceRetailReady) - 0.01
                    End If
                Else
                    g_sngCurrentProductPriceRetailReady = clsMethods.RoundUpToGroup(g_sngCurrentProductPriceRetailReady)
                End If

                ' For products that are not weight-based, the per-item price is multiplied by the
                ' items-per-pack box, so 2.99 with 3 per pack becomes 8.97. A non-numeric value in
                ' txtItemsPerPack throws, and the catch below reports it.
                If CheckProductCodeWeightBase(g_strCurrentProductCode) = False Then
                    ' -- Resolve Mulitbuy issue for dairy.
                    g_sngCurrentProductPriceRetailReady = g_sngCurrentProductPriceRetailReady * CType(txtItemsPerPack.Text, Single)
                End If

                lblPrice.Text = Format(g_sngCurrentProductPriceRetailReady, "$0.00")


                ' A zero retail-ready price blocks both send buttons, so nothing can be sent
                ' without pricing. Any non-zero price re-enables them.
                If g_sngCurrentProductPriceRetailReady = 0 Then
                    lblPrompt.Text = "Product Does Not Have Retail Ready Pricing, Contact Supervisor! Send To Espera Disabled!"
                    lblPrompt.Visible = True
                    btnSend.Enabled = False
                    btnSendUpdate.Enabled = False
                Else
                    lblPrompt.Text = ""
                    lblPrompt.Visible = False
                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
                End If
            Else
                ' Wholesale mode clears the retail-ready price so that later code sees 0, and
                ' shows the wholesale price.
                g_sngCurrentProductPriceRetailReady = 0
                lblPrice.Text = Format(g_sngCurrentProductPrice, "$0.00")
            End If

            Call UpdatePackageOffset()

        Catch ex As Exception
            Dim lngErrNum As Long = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & _
                            "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the current time of day is strictly after 00:00:00 and before
    ''' 00:00:04, a window of about four seconds. The time variable is not used in the comparison.
    ''' </summary>
    Private Function CheckTimeRange12AM() As Boolean
        Dim blnCheckTime As Boolean = False
        Try
            Dim time As DateTime = DateTime.Now
            Dim time1 As DateTime = Convert.ToDateTime("12:00:00 AM")
            Dim time2 As DateTime = Convert.ToDateTime("12:00:04 AM")


            Dim intime As New TimeSpan(time1.Hour, time1.Minute, time1.Second)
            Dim endtime As New TimeSpan(time2.Hour, time2.Minute, time2.Second)
            Dim now As TimeSpan = DateTime.Now.TimeOfDay

            If now > intime AndAlso now < endtime Then
                'within time range
                blnCheckTime = True
            Else
                blnCheckTime = False
            End If
            Return blnCheckTime
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Same check as CheckTimeRange12AM, but for the four seconds after 05:00:00.
    ''' </summary>
    Private Function CheckTimeRange5AM() As Boolean
        Dim blnCheckTime As Boolean = False
        Try
            Dim time As DateTime = DateTime.Now
            Dim time1 As DateTime = Convert.ToDateTime("05:00:00 AM")
            Dim time2 As DateTime = Convert.ToDateTime("05:00:04 AM")


            Dim intime As New TimeSpan(time1.Hour, time1.Minute, time1.Second)
            Dim endtime As New TimeSpan(time2.Hour, time2.Minute, time2.Second)
            Dim now As TimeSpan = DateTime.Now.TimeOfDay

            If now > intime AndAlso now < endtime Then
                'within time range
                blnCheckTime = True
            Else
                blnCheckTime = False
            End If
            Return blnCheckTime
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Inside either four-second window, this stops the main timer and sends a command over the
    ''' open network stream. It then waits one second, forces wholesale mode, reloads the current
    ''' product and clears the selection before warning the operator.
    ''' </summary>
    Private Sub CheckNightShiftBestBeforeLogic()
        Try

            If CheckTimeRange12AM() = True Or CheckTimeRange5AM() = True Then
                tmrMain.Enabled = False
                tmrMain.Interval = 2000
                tmrMain.Stop()

                ' --- SET Threshold to Zero / Swing Off
                strSend = Chr(2) & "826[0]" & "1" & "|" & "S" & Chr(92) & Chr(3)
                ' Encoding.Unicode turns each character into two UTF-16 bytes. If the stream is
                ' not open, Write throws, the catch reports it, and the UI reset below does not
                ' run.
                Dim strBytes As Byte() = Encoding.Unicode.GetBytes(strSend)
                m_myNetworkStream.Write(strBytes, 0, strBytes.Length)

                ' --- reset previous Swing data
                Call DelaymSeconds(1000)

                ' These settings mirror the missing-price-level branch of
                ' UpdateScreenRetailReadyProductInfo, so the screen returns to the same wholesale
                ' state.
                btnRetailReady.Text = "DISABLED"
                g_blnRetailReadyMode = False
                btnRetailReady.BackColor = Me.BackColor
                btnSend.Enabled = True
                btnSendUpdate.Enabled = True
                lblPrompt.Text = ""
                lblPrompt.Visible = False
                ' --- call the original product price and description 
                Call clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, True)
                Call UpdatePackageOffset()
                txtPackage.Text = g_strCurrentPackage
                ' Clears the selection so the operator has to choose again before continuing, as
                ' the message below states.
                Call ResetProductSelection(True)

                ' inform the user
                Call MsgBox("Please note that system has stopped due to Night Shift Offset Adjustment." & vbNewLine & _
                            "Between 12AM and 5AM - One Day will be taken off the offset to match pervious days production." & vbNewLine & _
                            "The system will stop at 12AM and at 5AM and the user will be required to remake selection and then continue." & vbNewLine & vbNewLine & _
                            "Please make selection and continue.", MsgBoxStyle.Exclamation, "Espera Interface Night Shift Offset Stop")
            End If
        Catch ex As Exception
            Dim lngErrNum As Long = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & _
                            "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the window title to the version, operator and IP. The last sync time is appended only
    ''' when scheduled syncing is on.
    ''' </summary>
    Private Sub SetFormText()
        If g_blnSyncSchedule = True Then
            Me.Text = "PCS - Espera Interface     Version: " & Application.ProductVersion & " - Operator: " & g_strCurrentOperator & " - IP: " & clsMethods.GetIPAddress() & " - Last Synced: " & g_AppSettings.LastSynced
        Else
            Me.Text = "PCS - Espera Interface     Version: " & Application.ProductVersion & " - Operator: " & g_strCurrentOperator & " - IP: " & clsMethods.GetIPAddress()
        End If
    End Sub

    ''' <summary>
    ''' Puts the form into a logged-out, disconnected state with no product and no customer. It then
    ''' applies the configuration switches, optionally turns on retail-ready mode, and fills the
    ''' grids and combos.
    ''' </summary>
    Private Sub frmViewProductsOrders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            g_blnBypass1stPrinter = False
            g_strCurrentProductCode = ""
            lblPrompt.Visible = False

            Me.WindowState = FormWindowState.Maximized
            txtCustomerCode.Text = "0"
            txtItemsPerPack.Text = "1"
            lblCutomerDescription.Text = "No Customer Selected"

            btnDisconnect.Visible = False
            btnSend.Visible = False
            btnSendUpdate.Visible = False
            btnRetailReady.BackColor = Me.BackColor

            btnLogout.Visible = False
            ' Runs the logout handler directly, with no sender or args, so the form starts through
            ' the same path as a manual logout. The button stays hidden while the handler runs.
            Call btnLogout_Click(Nothing, Nothing)
            btnLogout.Visible = True

            InitialiseSockets()

            ' Sets the next grid update one second in the past, so any comparison against the
            ' current time treats the first refresh as already due.
            g_dteGridNextUpdate = DateAdd(DateInterval.Second, -1, Date.Now)

            g_blnGridRefreshOn = False
            tmrMain.Enabled = False
            tmrMain.Interval = 3000
            tmrMain.Stop()
            tmrSchedule.Enabled = True

            g_blnRetailReadyMode = False
            g_blnCurrentFresh = True

            ' The item group box is shown only when the setting is "TRUE", in any letter case. A
            ' missing key or any other value hides it.
            If UCase(ConfigurationManager.AppSettings("EsperaItemMode")) = "TRUE" Then
                gbxProductItems.Visible = True
            Else
                gbxProductItems.Visible = False
            End If

            ' Retail-ready is blocked only by an explicit "FALSE", in any case. A missing key or
            ' any other value leaves the button enabled.
            If UCase(ConfigurationManager.AppSettings("RetailReadyEnabled")) = "FALSE" Then
                btnRetailReady.Enabled = False
                btnRetailReady.Text = "FEATURE BLOCKED"
            Else
                btnRetailReady.Enabled = True
            End If

            ' Retail-ready mode is turned on through the button's own click handler, so the same
            ' toggle logic applies. This happens before ResetProductSelection runs.
            If g_blnDefaultRetailReadyModeEnabled Then
                Call btnRetailReady_Click(Nothing, Nothing)
            End If
            Call ResetProductSelection(True)

            Call clsDbPCSLabelFormat.GetLabelFormatValueByID(g_intLabelFormatID)

            Call FillGrid()
            Call FillGridProductionTarget()
            Call SetProductDefaultValuesForEsperaPacking()
            Call PopulateRunCombo()
            Call PopulateLocationCombo()
            Call PopulateSubGroupCombo()



            ' The detail grid's active row is no longer tied to the data source's current
            ' position, so activation is driven only by the grid itself.
            grdPendingOrderDetails.SyncWithCurrencyManager = False


        Catch ex As Exception
            Dim lngErrNum As Long = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & _
                            "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub grdPendingProductOrders_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPendingProductOrders.AfterRowActivate
        Call RefreshOrdersDetailsGrid()
    End Sub
    ''' <summary>
    ''' Product rows in the top band that already have a PICKED quantity above zero are painted red
    ''' with white text each time a row is initialised.
    ''' </summary>
    Private Sub grdPendingProductOrders_InitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs) Handles grdPendingProductOrders.InitializeRow
        Try
            If e.Row.Band.Index = 0 Then
                If e.Row.Cells("PICKED").Value > 0 Then
                    e.Row.Appearance.BackColor = Color.Red
                    e.Row.Appearance.ForeColor = Color.White
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("grdPendingProductOrders_InitializeRow - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The remaining tray count is reset to 1 on every activation, and is raised only by the
    ''' same-product, different-company restart below.
    ''' </summary>
    Private Sub grdPendingOrderDetails_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPendingOrderDetails.AfterRowActivate
        g_intNumOfRemainingTrays = 1
        Try
            Dim intOrderQty As Integer = 0
            Dim intPickedQty As Integer = 0

            ' With no detail row active while connected, the conveyor stops and the last-selection
            ' memory is cleared, so the next selection counts as new.
            If grdPendingOrderDetails.ActiveRow Is Nothing Then
                If btnDisconnect.Visible Then
                    Call StopConveyor()
                    m_strLastProductCode = ""
                    m_lngLastProductID = 0
                    m_lngLastSelectedCompanyID = -1
                End If
            Else
                ' The product comes from the active product-order row. The order ID, customer ID
                ' and customer name come from the first three cells of the detail row.
                g_strCurrentProductCode = grdPendingProductOrders.ActiveRow.Cells(1).Value
                g_lngCurrentEAN = GetProductEAN13(g_strCurrentProductCode)

                g_lngCurrentProductID = GetProductID_SMS(g_strCurrentProductCode, g_lngCurrentEAN)
                m_lngSMSOrderID = grdPendingOrderDetails.ActiveRow.Cells(0).Value
                g_lngCurrentCustomerSMSID = grdPendingOrderDetails.ActiveRow.Cells(1).Value
                g_strCurrentCustomerSMS = grdPendingOrderDetails.ActiveRow.Cells(2).Value

                ' For the MELTENEX client, customers in the AVB list get the AVB code
                ' configuration and label format. Other customers get their configuration from the
                ' per-computer production lookup and use the default label format.
                If g_strClientName = "MELTENEX" Then
                    If g_lstAVBCompanyIDs.Contains(CStr(g_lngCurrentCustomerSMSID)) Then
                        g_lngCurrentCustomerOEMID = g_strAVBCodeConfigID
                        Call GetCustomerCodeConfig(g_lngCurrentCustomerOEMID)
                        Call clsDbPCSLabelFormat.GetLabelFormatValueByID(g_strAVBLabelFormatID)
                        m_blnPreviousMELTENEXCompany = True
                    Else
                        Call GetEsperaCompanyProduction(GetDomainComputer(), g_strCurrentProductCode, CInt(g_lngCurrentCustomerSMSID))
                        Call GetCustomerCodeConfig(g_lngCurrentCustomerOEMID)
                        Call clsDbPCSLabelFormat.GetLabelFormatValueByID(g_intLabelFormatID)
                        m_blnPreviousMELTENEXCompany = False
                    End If

                    btnLabelFormat.Text = g_strLabelFormatName
                    ' Any label format other than the generic one is highlighted in beige so the
                    ' operator notices it.
                    If g_strLabelFormatName.ToUpper = "GENERIC LABEL" Then
                        btnLabelFormat.BackColor = Me.BackColor
                    Else
                        btnLabelFormat.BackColor = Color.Beige
                    End If
                End If

                intOrderQty = grdPendingOrderDetails.ActiveRow.Cells(3).Value
                intPickedQty = grdPendingOrderDetails.ActiveRow.Cells(4).Value


                '----- Check for Product Note
                If Not IsDBNull(GetFieldFromTable_SMS("OrderItemNote", "OrdersDetails", "OrderID = " & CStr(m_lngSMSOrderID) & " AND ProductID = " & CStr(g_lngCurrentProductID))) Then
                    If GetFieldFromTable_SMS("OrderItemNote", "OrdersDetails", "OrderID = " & CStr(m_lngSMSOrderID) & " AND ProductID = " & CStr(g_lngCurrentProductID)) <> "" Then
                        lblPrompt.Text = "PRODUCT NOTE: " & GetFieldFromTable_SMS("OrderItemNote", "OrdersDetails", "OrderID = " & CStr(m_lngSMSOrderID) & " AND ProductID = " & CStr(g_lngCurrentProductID))
                        lblPrompt.BackColor = Color.Red
                        lblPrompt.ForeColor = Color.White
                    Else
                        lblPrompt.Text = ""
                        lblPrompt.BackColor = DefaultBackColor
                        lblPrompt.ForeColor = DefaultForeColor
                    End If
                Else
                    lblPrompt.Text = ""
                    lblPrompt.BackColor = DefaultBackColor
                    lblPrompt.ForeColor = DefaultForeColor
                End If

                ' -- Update REtail Ready or Wholesale Product Price
                Call UpdateScreenRetailReadyProductInfo()

                ' -- Check if order or product is locked.
                Call CheckLockScreen()
            End If

            ' Everything below runs only for unlocked orders. CheckLockScreen is the last step of
            ' the selection branch above.
            If m_blnIsOrderLocked = False Then
                ' --- Check Order note
                If Not IsDBNull(GetFieldFromTable_SMS("OrderNote", "Orders", "OrderID = " & CStr(m_lngSMSOrderID))) Then
                    lblOrderNote.Text = "ORDER NOTE: " & GetFieldFromTable_SMS("OrderNote", "Orders", "OrderID = " & CStr(m_lngSMSOrderID))
                Else
                    lblOrderNote.Text = ""
                End If

                ' ---- check if conveyor is running and if product selection has changed.
                If m_strLastProductCode = g_strCurrentProductCode Then
                    Call SetupBBD(False)
                Else
                    Call SetupBBD(True)
                End If

                ' Conveyor handling applies only when a previous product exists and the screen is
                ' connected. A product change stops the conveyor.
                If m_strLastProductCode <> "" AndAlso btnDisconnect.Visible Then ' If the screen is really ready to accept the command from scales
                    ' Stop conveyor if the current product is not the same as previous product
                    If m_strLastProductCode <> g_strCurrentProductCode Then
                        Call StopConveyor()
                        m_strLastProductCode = ""
                        m_lngLastSelectedCompanyID = -1
                    Else
                        ' if the same product, but different company, restart conveyor
                        If g_lngCurrentCustomerSMSID <> m_lngLastSelectedCompanyID Then
                            Call StopConveyor()
                            Call UpdateScreenRetailReadyProductInfo()
                            System.Threading.Thread.Sleep(1000)
                            g_intNumOfRemainingTrays = (CType(intOrderQty, Integer) - CType(intPickedQty, Integer))
                            btnSend_Click(Nothing, Nothing)
                        End If
                    End If
                End If
                ' Remembers this selection so the next activation can detect a product or customer
                ' change.
                m_strLastProductCode = g_strCurrentProductCode
                m_lngLastProductID = g_lngCurrentProductID
                m_lngLastSelectedCompanyID = g_lngCurrentCustomerSMSID
            End If
        Catch ex As Exception
            Dim lngErrNum As Long = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & _
                            "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the active row in both grids as white text on blue.
    ''' </summary>
    Private Sub HighlightingaSelectedRowwithBackgroundColor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        grdPendingProductOrders.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
        grdPendingProductOrders.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
        grdPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
        grdPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            ' Any failure while refreshing the product-orders grid is shown in the standard
            ' exception box.
            Call RefreshProductsOrdersGrid()
        Catch ex As Exception
            Dim lngErrNum As Long = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & _
                            "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Releases all order-detail locks first, ignoring any failure, and then asks for search text
    ''' on the on-screen keyboard. A non-empty entry filters both grids and marks the button beige;
    ''' an empty entry restores its normal colour.
    ''' </summary>
    Private Sub btnSearchOrder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearchOrder.Click
        Try
            Try
                Call UnLockOrderDetailAll()
            Catch ex As Exception

            End Try
            ' Prompt user to enter search text
            Dim f1 As New frmKeyboard
            g_strKeyboard = ""
            f1.lblPrompt.Text = "SEARCH PRODUCT:"

            ' The keyboard dialog returns its text through g_strKeyboard, which is cleared just
            ' before the dialog opens so that cancelling leaves it empty.
            f1.ShowDialog()

            If g_strKeyboard <> "" Then
                Call RefreshProductsOrdersGridCompanySearch()
                Call RefreshOrdersDetailsGrid()
                btnSearchOrder.BackColor = Color.Beige

            Else
                btnSearchOrder.BackColor = DefaultBackColor
            End If

        Catch ex As Exception
            Dim lngErrNum As Long = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & _
                            "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' After confirmation, this clears the picked data for the active order and product, and then
    ''' refreshes the detail grid. The current weight is zeroed even when the product ID cannot be
    ''' resolved.
    ''' </summary>
    Private Sub btnResetLinePick_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnResetLinePick.Click
        Try
            Dim intResult As Integer = MsgBox("Are you sure you want to RESET product Pick ? ", MsgBoxStyle.OkCancel, "Clear Product Pick Confirmation")

            If intResult = MsgBoxResult.Ok Then
                ' Reads the order from the active detail row and the product from the active
                ' product row. If either grid has no active row, the access throws and the catch
                ' reports it.
                Dim lngOrderID As Long = grdPendingOrderDetails.ActiveRow.Cells(0).Value
                m_lngSMSOrderID = lngOrderID
                g_strCurrentProductCode = grdPendingProductOrders.ActiveRow.Cells(1).Value
                g_lngCurrentEAN = GetProductEAN13(g_strCurrentProductCode)
                g_lngCurrentProductID = GetProductID_SMS(g_strCurrentProductCode, g_lngCurrentEAN)


                m_sngCurrentWeight = 0

                ' The reset runs only when GetProductID_SMS returns a positive ID.
                If g_lngCurrentProductID > 0 Then
                    Call ResetOrderProductPick_SMS(lngOrderID, g_lngCurrentProductID)
                    lblPrompt.Text = g_strCurrentProductDescription & " Cleared Picked Data - Ready to Re-Pick."
                    lblPrompt.BackColor = DefaultBackColor
                    lblPrompt.ForeColor = Color.Green
                    ' Paints the green confirmation before the grid refresh runs.
                    Application.DoEvents()

                    Call RefreshOrdersDetailsGrid()
                End If


            End If

        Catch ex As Exception
            Dim lngErrNum As Long = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & _
                            "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
