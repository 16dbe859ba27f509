' Lays out and fills the pick-order form: it sets up how the three grids select and highlight
' rows, builds the window caption from global settings, shows or hides buttons and panels by
' configuration and application mode, and loads pending orders. LoadOrders turns the run, location
' and sub-group combo boxes into SQL filter fragments and passes them to clsDbSMSOrders.GetOrders.
' It then reselects the previously current order if it is still in the result and hands that order
' to LoadOrderDetails. The two label setters marshal text onto the UI thread, so they can be
' called from any thread.
Imports System.Threading
Imports Valtatia.Logging
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Newtonsoft.Json
Partial Public Class frmPickOrder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses in this partial class bind to these objects, and
    ''' assigning a new instance moves those handlers to it automatically.
    ''' </summary>
    Private WithEvents m_clsEsperaClient As clsEsperaClient
    Private WithEvents m_clsEsperaListener As clsEsperaListener
    Private WithEvents m_clsDibalClient As clsDibalClient

    ''' <summary>
    ''' All three grids get the same white-on-blue active row and cell colours, no column selection
    ''' and a horizontal scrollbar only. The two pending grids also turn off SyncWithCurrencyManager
    ''' and row selectors, while dgProducts keeps its defaults for both.
    ''' </summary>
    Private Sub IniGridLayouts()
        'dgPendingOrder
        dgPendingOrders.SyncWithCurrencyManager = False
        dgPendingOrders.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False
        dgPendingOrders.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.Select
        dgPendingOrders.DisplayLayout.Override.SelectTypeCol = SelectType.None
        dgPendingOrders.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
        dgPendingOrders.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
        dgPendingOrders.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.White
        dgPendingOrders.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue
        dgPendingOrders.DisplayLayout.Scrollbars = Scrollbars.Horizontal
        'dgPendingDetails
        dgPendingOrderDetails.SyncWithCurrencyManager = False
        dgPendingOrderDetails.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False
        dgPendingOrderDetails.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.Select
        dgPendingOrderDetails.DisplayLayout.Override.SelectTypeCol = SelectType.None
        dgPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
        dgPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
        dgPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.White
        dgPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue
        dgPendingOrderDetails.DisplayLayout.Scrollbars = Scrollbars.Horizontal
        dgProducts.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.Select
        dgProducts.DisplayLayout.Override.SelectTypeCol = SelectType.None
        dgProducts.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
        dgProducts.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
        dgProducts.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.White
        dgProducts.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue
        dgProducts.DisplayLayout.Scrollbars = Scrollbars.Horizontal
    End Sub
    Private Sub SetFormText()
        Me.Text = ""
        If g_AppSettings.EnableFormMaintenance = True Then
            Me.Text = "Maintenance Mode - Press Esc: Exit - F10: Save and Exit - F5: Reset"
        Else
            Dim strCurrentVer As String = Application.ProductVersion
            If g_blnSyncSchedule = True Then
                Me.Text = String.Format("{0} - Version {1} - IP: {2} - Operator: {3} - Last Synced: {4}", g_AppSettings.AppInterfaceName, strCurrentVer, g_strCurrIPAddress + "- LID: " + g_strEsperaIPAddress, g_strCurrentOperator, g_AppSettings.LastSynced)
            Else
                Me.Text = String.Format("{0} - Version {1} - IP: {2} - Operator: {3} - Sorting: {4} - Print Total Carton Label: {5}", g_AppSettings.AppInterfaceName, strCurrentVer, g_strCurrIPAddress + "- LID: " + g_strEsperaIPAddress, g_strCurrentOperator, g_blnEnableMinMaxRejection.ToString, g_blnPrintTotalLabel.ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' From another thread this calls itself again through SetTextCallback with the synchronous
    ''' Invoke, so the caller waits until the label is set. On the UI thread, DoEvents repaints the
    ''' label at once, even while other work is running on that thread. Errors are shown in a
    ''' message box and not rethrown.
    ''' </summary>
    Private Sub SetLabelPrompText(ByVal strText As String)
        Try
            ' InvokeRequired required compares the thread ID of the
            ' calling thread to the thread ID of the creating thread.
            ' If these threads are different, it returns true.
            If Me.lblPrompt.InvokeRequired Then
                Dim d As New SetTextCallback(AddressOf SetLabelPrompText)
                Me.Invoke(d, New Object() {strText})
            Else
                Me.lblPrompt.Text = strText
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
            clsMethods.ShowMessage("SetLabelPrompText() Error:" & ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same UI-thread marshalling and repaint pattern as SetLabelPrompText, but for the
    ''' order note label.
    ''' </summary>
    Private Sub SetLabelOrderNotesText(ByVal strText As String)
        Try
            ' InvokeRequired required compares the thread ID of the
            ' calling thread to the thread ID of the creating thread.
            ' If these threads are different, it returns true.
            If Me.lblOrderNote.InvokeRequired Then
                Dim d As New SetTextCallback(AddressOf SetLabelOrderNotesText)
                Me.Invoke(d, New Object() {strText})
            Else
                Me.lblOrderNote.Text = strText
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
            clsMethods.ShowMessage("SetLabelOrderNotesText() Error:" & ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    Private Sub ShowHideControls()
        Try
            grbCartonDetails.Visible = g_blnEsperaItemMode
            btnAdjustQty.Visible = g_AppSettings.EnableAdjustQtyButton
            btnAdjustWGT.Visible = g_AppSettings.EnableAdjustWeightButton
            btnResetLinePick.Visible = g_AppSettings.EnableResetLineButton
            btnCustomerLabel.Visible = g_AppSettings.EnableCustomerLabelButton
            btnFrozenLabel.Visible = g_AppSettings.EnableFrozenLabelButton
            btnTestGetWeight.Visible = g_AppSettings.EnableTestWeightButton
            btnSearch.Visible = g_AppSettings.EnableSearchCustomertButton
            btnSwitchAppMode.Visible = g_AppSettings.EnableSwitchAppModeButton
            btnBypassFirstPrinter.Visible = g_AppSettings.EnableByPassFirstPrinterButton
            btnAdjustQtyOrdered.Visible = g_AppSettings.EnableAdjustQtyOrderButton
            ' This setting overrides the visibility set on the line above. It relabels the
            ' quantity-ordered button as "Complete Line" and records the mode in
            ' m_blnEnableCompleteOrderLineButton.
            If g_AppSettings.EnableCompleteOrderLineButton = True Then
                btnAdjustQtyOrdered.Text = "Complete Line"
                btnAdjustQtyOrdered.Visible = True
                m_blnEnableCompleteOrderLineButton = True
            End If
            btnPickHistory.Visible = g_AppSettings.EnablePickHistoryButton
            btnOrderHistory.Visible = g_AppSettings.EnableOrderHistoryButton
            ' Only the pick-by-product mode changes the layout: the orders grid shrinks to 581
            ' wide and the details grid moves up beside it.
            If g_ApplicationMode = ApplicationMode.PickOrderByCustomer Then
                btnSearch.Text = "SEARCH CUSTOMER"
            ElseIf g_ApplicationMode = ApplicationMode.PickOrderByProduct Then
                btnSearch.Text = "SEARCH PRODUCT"

                'move panels to left
                dgPendingOrders.Size = New Size(581, 199)
                dgPendingOrderDetails.Location = New Point(597, 103)
                dgPendingOrderDetails.Size = New Size(397, 199)
            End If
            ' When total labels are off, the carton details group is hidden even if Espera item
            ' mode showed it above. The main group box is then resized, and the pack and item
            ' fields take the flag's value, which is False here.
            If g_blnPrintTotalLabel = False Then
                grbCartonDetails.Visible = False
                gbxMain.Size = New Size(1002, 660)
                lblPackPerCartonLabel.Visible = g_blnPrintTotalLabel
                txtPacksPerCarton.Visible = g_blnPrintTotalLabel
                lblItemPerPackLabel.Visible = g_blnPrintTotalLabel
                txtItemsPerPack.Visible = g_blnPrintTotalLabel
            End If
        Catch ex As Exception
            clsMethods.ShowMessage("ShowHideControls() Error: " & ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' -1 means no customer filter. Any other value adds an Orders.CompanyID condition.
    ''' </summary>
    Private Sub LoadOrders(Optional ByVal intCustomerID As Integer = -1)
        ' The product selection is reset before the orders are reloaded.
        ResetProductSelection()

        Dim strProduceCode As String = cmbRun.Text.Trim
        Dim strLocationDesc As String = cmbLocation.Text.Trim
        Dim strSubGroupDesc As String = cmbSubGroup.Text.Trim
        Dim strCustomerSearch As String = ""
        Dim strLocationSearch As String = ""
        Dim strSubGroupSearch As String = ""
        Dim strOrderBy As String = ""

        ' Empty combo boxes become sentinels: run "0", and location "N/A". The location checks
        ' below treat "N/A" as no filter.
        If strProduceCode = "" Then strProduceCode = "0"
        If strLocationDesc = "" Then strLocationDesc = "N/A"

        If intCustomerID <> -1 Then
            strCustomerSearch = " Orders.CompanyID=" & intCustomerID.ToString
        End If

        ' The order-location filter takes priority over the boning-room product-location filter.
        ' The first matches on description with LIKE, using the untrimmed combo text with single
        ' quotes doubled. The second matches on the combo's SelectedValue.
        If g_blnEnableOrderFilterByOrderLocation = True Then
            If strLocationDesc.Length > 0 And strLocationDesc <> "0" And strLocationDesc <> "N/A" Then
                strLocationSearch = "(OrdersLocation.OrdersLocationDescription LIKE '" & Replace(cmbLocation.Text, "'", "''") & "')"
            End If
        ElseIf g_blnBoningRoomUseProductLocation Then
            ' When the location cannot be changed, the product-location filter is always applied
            ' from SelectedValue, whatever the combo text is.
            If g_blnBoningRoomUseProductLocationAllowChange = True Then
                If strLocationDesc.Length > 0 And strLocationDesc <> "0" And strLocationDesc <> "N/A" Then
                    strLocationSearch = "(Product.ProductLocationID = " & cmbLocation.SelectedValue & ")"
                End If
            Else
                strLocationSearch = "(Product.ProductLocationID = " & cmbLocation.SelectedValue & ")"
            End If
        End If

        ' The column name is built from a configured suffix, so a suffix of "3" targets
        ' CompanyCustomText3. When the sub-group can be changed, an empty combo means no filter.
        ' Otherwise the fixed global sub-group is always used.
        If g_blnBoningRoomUseProductLocation Then 'Sub Group only work when room is Boning Room
            If g_blnBoningRoomUseSubGroupAllowChange = True Then
                If strSubGroupDesc <> "" Then
                    strSubGroupSearch = "(dbo.Company.CompanyCustomText" & g_strBoningRoomSubGroupCustomText & " = '" & Replace(strSubGroupDesc, "'", "''") & "') "
                End If
            Else
                strSubGroupSearch = "(dbo.Company.CompanyCustomText" & g_strBoningRoomSubGroupCustomText & " = '" & Replace(g_strBoningRoomSubGroup, "'", "''") & "') "
            End If
        End If
        strOrderBy = ""
        ' The fragment begins with a comma, so it is meant to follow other sort columns in the
        ' query.
        If g_blnBoningRoomSMSOrderOrderByPriority = True Then
            strOrderBy = " ,Company.CompanyDeliveryPriority"
        End If
        m_dtOrders = clsDbSMSOrders.GetOrders(g_blnBoningRoomSMSOrderSeeDay, strProduceCode, strCustomerSearch, strLocationSearch, strSubGroupSearch, dtpStartDate.Value, dtpEndDate.Value, strOrderBy)

        dgPendingOrders.DataSource = m_dtOrders
        dgPendingOrders.Refresh()
        lblOrdersCount.Text = m_dtOrders.Rows.Count.ToString
        ' The column indexes depend on the column order GetOrders returns. Columns 0, 1, 2, 4 and
        ' 5 are hidden, leaving column 3 visible at 230 pixels wide with multi-line text in rows
        ' at least 48 pixels high.
        dgPendingOrders.DisplayLayout.Bands(0).Override.MinRowHeight = 48
        dgPendingOrders.DisplayLayout.Bands(0).Columns(0).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(0).Hidden = True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(1).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(1).Hidden = True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(2).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(2).Hidden = True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(3).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(3).Width = 230
        dgPendingOrders.DisplayLayout.Bands(0).Columns(4).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(4).Hidden = True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(5).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(5).Hidden = True


        ' The previous order is kept when it is still present. If order 1050 is the third table
        ' row, intRowIndex becomes 2; if it has gone, row 0 is used. The index comes from the
        ' DataTable and is used as a grid row index, so the two match only while the grid shows
        ' rows in table order.
        If dgPendingOrders.Rows.Count > 0 Then
            Dim intRowIndex As Integer = 0
            If m_lngCurrentSMSOrderID <> -1 Then
                Dim row() As DataRow = m_dtOrders.Select("OrderID=" & m_lngCurrentSMSOrderID)
                If row.Length > 0 Then
                    intRowIndex = m_dtOrders.Rows.IndexOf(row(0))
                End If
            End If
            ' The current order, customer ID and name are refreshed from the chosen row before it
            ' is activated and its details are loaded.
            m_lngCurrentSMSOrderID = CLng(dgPendingOrders.Rows(intRowIndex).Cells.Item("OrderID").Value)
            m_intCurrentCustomerID = CInt(dgPendingOrders.Rows(intRowIndex).Cells.Item("CompanyID").Value)
            m_strCurrentCustomerName = CStr(dgPendingOrders.Rows(intRowIndex).Cells.Item("CompanyName").Value)
            dgPendingOrders.Rows(intRowIndex).Activate()
            LoadOrderDetails(m_lngCurrentSMSOrderID, -1)
        Else
            ' With no orders, -1 is passed for both arguments, the same value this code uses for
            ' no current order.
            LoadOrderDetails(-1, -1)
        End If
    End Sub
End Class
