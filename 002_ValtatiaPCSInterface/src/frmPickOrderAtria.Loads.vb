' Loads pending orders and their outstanding lines into this form's two grids, either order by
' order or grouped by product. LoadOrders turns the run, location and sub-group combos and the
' global configuration flags into SQL filter fragments and passes them to
' clsDbSMSOrders.GetOrders. It binds the result to dgPendingOrders, re-activates the order that
' was current before the reload, and calls LoadOrderDetails for it. LoadOrderDetails queries that
' order's unfinished lines into dgPendingOrderDetails and passes the active line to
' PopulateProductData. LoadOrdersPickByProduct follows the same path, adds stock and production
' figures, and hands off to LoadOrderDetailsPickByProduct.
Imports Valtatia.DBConnect
Imports Valtatia.BCSInterface
Imports Valtatia.DBTools
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmPickOrderAtria
    Inherits System.Windows.Forms.Form

#Region "Class Level Variables"

    ' orders

    '   order detail

    ' pick by product

    ' shared

#End Region


#Region "Loads"


    '--  LoadOrders() -- -- ---- ---- ---- ---- ---- ---- ---- ---- ---- ----
    ''' <summary>
    ''' Method to load the orders.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadOrders(Optional intCustomerID As Integer = -1)

        ' ResetProductSelection runs before either grid is rebound. If no detail row ends up
        ' active, LoadOrderDetails calls it again at its end.
        ResetProductSelection()

        ' Despite its prefix this is a String, and it is passed to GetOrders as text.
        Dim intRunNo As String = Me.cmbRun.Text.Trim
        Dim strOrdersLocation As String = Me.cmbLocation.Text.Trim
        Dim strSubGroup As String = Me.cmbSubGroup.Text.Trim

        Dim strCustomerFilter As String = ""
        Dim strOrdersLocationFilter As String = ""
        Dim strSubGroupFilter As String = ""
        Dim strExtraColumnsForSort As String = ""

        ' An empty run box is sent as run "0".
        If intRunNo = "" Then
            intRunNo = "0"
        End If

        ' An empty location becomes "N/A". The location checks below treat "N/A" the same as "0",
        ' meaning no location chosen.
        If strOrdersLocation = "" Then
            strOrdersLocation = "N/A"
        End If

        'customer
        If intCustomerID <> -1 Then
            ' The default of -1 means no customer filter. For example, LoadOrders(125) produces "
            ' Orders.CompanyID=125".
            strCustomerFilter = " Orders.CompanyID=" & intCustomerID.ToString
        End If

        'Orders.OrdersLocationID configured in the Old Screen
        If g_blnEnableOrderFilterByOrderLocation = True Then

            ' Filtering by order location takes precedence. Because of the ElseIf, the
            ' product-location filter is only considered when this flag is off.
            If strOrdersLocation.Length > 0 And
           strOrdersLocation <> "0" And
           strOrdersLocation <> "N/A" Then

                ' The raw combo text has its single quotes doubled so it can sit inside a SQL
                ' string literal. No wildcard is added, so LIKE only matches the description as
                ' shown, unless the text itself contains % or _.
                strOrdersLocationFilter = "(OrdersLocation.OrdersLocationDescription LIKE '" + cmbLocation.Text.Replace("'", "''") + "')"

            End If

            'Product locations served by the plan
        ElseIf g_blnBoningRoomUseProductLocation = True Then
            ' When location changes are allowed, the filter is added only if a real location is
            ' shown. In locked mode it is always added, using whatever the combo's SelectedValue
            ' holds.
            If g_blnBoningRoomUseProductLocationAllowChange = True Then
                'allow selecting location
                If strOrdersLocation.Length > 0 And
           strOrdersLocation <> "0" And
           strOrdersLocation <> "N/A" Then

                    ' SelectedValue, not the text, is concatenated, so the filter compares
                    ' location IDs rather than descriptions.
                    strOrdersLocationFilter = "(Product.ProductLocationID = " & cmbLocation.SelectedValue & ")"

                End If
            Else
                'locked on
                strOrdersLocationFilter = "(Product.ProductLocationID = " & cmbLocation.SelectedValue & ")"
            End If

        End If

        'sub-group
        If g_blnBoningRoomUseProductLocation = True Then

            ' Sub-group filtering applies only in product-location mode. The column name is formed
            ' by suffixing g_strBoningRoomSubGroupCustomText; for example, a value of 3 targets
            ' CompanyCustomText3.
            If g_blnBoningRoomUseSubGroupAllowChange = True Then
                ' If changes are allowed, an empty sub-group adds no filter. In the fixed branch
                ' the configured sub-group is always used and the combo is ignored.
                If strSubGroup <> "" Then
                    strSubGroupFilter = "(dbo.Company.CompanyCustomText" & g_strBoningRoomSubGroupCustomText & " = '" & strSubGroup.Replace("'", "''") & "') "
                End If
            Else
                'fixed on
                strSubGroupFilter = "(dbo.Company.CompanyCustomText" & g_strBoningRoomSubGroupCustomText & " = '" & g_strBoningRoomSubGroup & "') "
            End If

        End If

        'sort
        strExtraColumnsForSort = ""
        ' The value starts with a comma, so it is built to follow another column name in a sort
        ' list.
        If g_blnBoningRoomSMSOrderOrderByPriority = True Then strExtraColumnsForSort = " ,Company.CompanyDeliveryPriority"

        'get the list of companies with orders
        m_dtOrders = clsDbSMSOrders.GetOrders(g_blnBoningRoomSMSOrderSeeDay, intRunNo, strCustomerFilter, strOrdersLocationFilter, strSubGroupFilter, dtpStartDate.Value, dtpEndDate.Value, strExtraColumnsForSort)

        'orders display grid
        Me.dgPendingOrders.DataSource = m_dtOrders
        Me.dgPendingOrders.Refresh()
        ' The count comes from the DataTable, so it matches the number of rows just bound.
        Me.lblOrdersCount.Text = m_dtOrders.Rows.Count.ToString

        ' Each row is at least 48 pixels tall, and the multi-line cells let longer company names
        ' wrap.
        Me.dgPendingOrders.DisplayLayout.Bands(0).Override.MinRowHeight = 48

        ' Columns are addressed by position, so the result from GetOrders must keep this column
        ' order. Of the first six columns, only column 3 stays visible.
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(0).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(0).Hidden = True  'OrderID
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(1).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(1).Hidden = True  'CompanyID
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(2).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(2).Hidden = True  'CompanyAltName
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(3).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(3).Width = 230    'CompanyName
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(4).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(4).Hidden = True  'OrderTotal
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(5).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(5).Hidden = True

        ' The order that was current before the reload stays active if it is still listed;
        ' otherwise the first row becomes active.
        If Me.dgPendingOrders.Rows.Count > 0 Then

            Dim intActiveRowindex As Integer = 0
            If m_lngCurrentSMSOrderID <> -1 Then
                Dim dr() As DataRow
                ' IndexOf gives the position in the DataTable, which is used as a grid row index.
                ' This assumes the grid shows rows in table order.
                dr = m_dtOrders.Select("OrderID=" & m_lngCurrentSMSOrderID)
                If dr.Length > 0 Then
                    intActiveRowindex = m_dtOrders.Rows.IndexOf(dr(0))
                End If
            End If

            ' If the earlier order has dropped out of the list, intActiveRowindex is still 0. The
            ' current order, customer ID and name then move to the first row.
            m_lngCurrentSMSOrderID = dgPendingOrders.Rows(intActiveRowindex).Cells("OrderID").Value
            m_intCurrentCustomerID = dgPendingOrders.Rows(intActiveRowindex).Cells("CompanyID").Value
            m_strCurrentCustomerName = dgPendingOrders.Rows(intActiveRowindex).Cells("CompanyName").Value
            Me.dgPendingOrders.Rows(intActiveRowindex).Activate()

            ' Loading the details last ensures the detail grid matches the order that was just
            ' made active.
            Call LoadOrderDetails(m_lngCurrentSMSOrderID)

        Else

            ' -1 stands for no order. The detail query still runs, with OrderID = -1.
            Call LoadOrderDetails(-1)

        End If

    End Sub


    '--  LoadOrderDetails() -- -- ---- ---- ---- ---- ---- ---- ---- ---- ----
    ''' <summary>
    ''' Method to load order details
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadOrderDetails(lngSMSOrderID As Long,
                                 Optional lngSelectedProductID As Long = -1)

        ' This may be called from a non-UI thread. Invoke re-enters the method on the form's
        ' thread and waits for it, so LoadOrderDetailsDelegate must take the same two Long
        ' arguments.
        If InvokeRequired Then
            Invoke(New LoadOrderDetailsDelegate(AddressOf LoadOrderDetails), lngSMSOrderID, lngSelectedProductID)
        Else

            ' Any failure in the query or the grid layout is shown as a message and not rethrown,
            ' so the grid may be left half configured.
            Try

                Dim strSQL As String = ""

                ''    order detail grid
                If g_blnCompanyEnableBatchLot = True Then
                    ' Batch/lot mode adds three columns, giving indices 0 to 13. Only lines with
                    ' ProductPick = 0 and ordered quantity above picked quantity are returned, so
                    ' a fully picked line drops out: ORD 10 with PICK 10 is excluded, while PICK 9
                    ' stays.
                    strSQL = "SELECT Product.ProductID, Product.ProductPLUCode AS CODE, Product.ProductCustomText1 AS CODE2, Product.ProductDescription + ' (' + OrdersDetails.OrderItemNote + ')' AS PRODUCT, Product.ProductCustomText2 + ' (' + OrdersDetails.OrderItemNote + ')' AS PRODUCT2, OrdersDetails.OrderItemType As ITEM, OrdersDetails.ItemQuantity As ORD, OrdersDetails.OrderItemQuantity  As PICK, OrdersDetails.OrderItemWeight  As WGT, OrdersDetails.OrderItemStatusCode, OrdersDetails.OrderItemNote, OrdersDetails.OrdersDetailBatchNo, OrdersDetails.OrdersDetailLotNo, Company.CompanyEnableBatchLot " & _
                                " FROM OrdersDetails  " & _
                                  " INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID  " & _
                                  " INNER JOIN Orders ON OrdersDetails.OrderID = Orders.OrderID  " & _
                                  " INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " & _
                               " WHERE (OrdersDetails.OrderID = " & lngSMSOrderID & ") AND (ProductPick = 0) AND (OrdersDetails.ItemQuantity > OrdersDetails.OrderItemQuantity)"
                Else
                    ' Without batch/lot the query returns 11 columns, indices 0 to 10. The layout
                    ' code below relies on that count.
                    strSQL = "SELECT Product.ProductID, Product.ProductPLUCode AS CODE, Product.ProductCustomText1 AS CODE2, Product.ProductDescription + ' (' + OrdersDetails.OrderItemNote + ')' AS PRODUCT, Product.ProductCustomText2 + ' (' + OrdersDetails.OrderItemNote + ')' AS PRODUCT2, OrdersDetails.OrderItemType As ITEM, OrdersDetails.ItemQuantity As ORD, OrdersDetails.OrderItemQuantity  As PICK, OrdersDetails.OrderItemWeight  As WGT, OrdersDetails.OrderItemStatusCode, OrdersDetails.OrderItemNote " & _
                                " FROM OrdersDetails  " & _
                                  " INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID  " & _
                                  " INNER JOIN Orders ON OrdersDetails.OrderID = Orders.OrderID  " & _
                                  " INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " & _
                               " WHERE (OrdersDetails.OrderID = " & lngSMSOrderID & ") AND (ProductPick = 0) AND (OrdersDetails.ItemQuantity > OrdersDetails.OrderItemQuantity)"

                End If

                'orders location is done on the order header, so it does not apply here
                'product location belongs to the product
                If g_blnBoningRoomUseProductLocation = True AndAlso g_blnEnableOrderFilterByOrderLocation = False Then
                    ' As in LoadOrders, the product-location condition applies only when
                    ' order-location filtering is off. In allow-change mode the empty If branch
                    ' means no filter when the combo shows 0, "0", "N/A" or nothing.
                    If g_blnBoningRoomUseProductLocationAllowChange = True Then
                        'allow selecting location
                        If cmbLocation.SelectedValue = 0 Or cmbLocation.Text = "" Or cmbLocation.Text = "0" Or cmbLocation.Text = "N/A" Then
                        Else
                            ' The condition is appended after the WHERE clause, so it narrows the
                            ' lines already selected for the order.
                            strSQL = strSQL & " AND Product.ProductLocationID =" & cmbLocation.SelectedValue
                        End If
                    Else
                        'locked on
                        strSQL = strSQL & " AND Product.ProductLocationID =" & g_strBoningRoomProductLocation
                    End If

                End If

                ' load the datatable
                m_dtOrderDetails = clsDBMethods.GetDataTable(g_strConnectionStringSMS, strSQL, "OrderDetails")

                ' populate the order details grid
                dgPendingOrderDetails.DataSource = m_dtOrderDetails
                ' All formatting below is by column position, matching the SELECT list. ProductID,
                ' CODE2, PRODUCT2 and the last two common columns are hidden.
                dgPendingOrderDetails.Refresh()
                dgPendingOrderDetails.DisplayLayout.Bands(0).Override.MinRowHeight = 48

                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(0).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(0).Width = 45
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(0).Hidden = True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(1).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(1).Width = 45
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(1).Hidden = False
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(2).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(2).Width = 45
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(2).Hidden = True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(3).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(3).Width = 190
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(3).Hidden = False
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(4).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(4).Width = 190
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(4).Hidden = True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(5).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(5).Width = 68
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(6).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(6).Width = 45
                ' ORD and PICK are shown as whole numbers. WGT uses three decimals, so 12.5
                ' displays as 12.500.
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(6).Format = "0"
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(7).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(7).Width = 45
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(7).Format = "0"
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(8).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(8).Width = 55
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(8).Format = "0.000"
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(9).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(9).Hidden = True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(10).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(10).Hidden = True
                ' Columns 11 to 13 exist only in the batch/lot query. Referencing them in the
                ' other mode would fail.
                If g_blnCompanyEnableBatchLot = True Then
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(11).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(11).Hidden = True
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(12).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(12).Hidden = True
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(13).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(13).Hidden = True
                End If

                '
                ' if product has been selected then find and make the cursor on that product
                '
                Dim blnAutoSendNextDataRow As Boolean = False
                ' -1 means no product to re-select, so the grid keeps whatever row it activates by
                ' default.
                If lngSelectedProductID <> -1 Then

                    Dim dr() As DataRow
                    ' The row index from the DataTable is used as the grid index, which assumes
                    ' the grid rows follow table order.
                    dr = m_dtOrderDetails.Select("ProductID=" & lngSelectedProductID)
                    If dr.Length > 0 Then

                        Dim intRowIndex As Integer = m_dtOrderDetails.Rows.IndexOf(dr(0))
                        Me.dgPendingOrderDetails.Rows(intRowIndex).Activate()
                        Me.dgPendingOrderDetails.Rows(intRowIndex).Selected = True

                    Else

                        'the product is not there anymore (it may have been picked or their order has been balanced)
                        blnAutoSendNextDataRow = True
                        ' If the requested product is gone, the first remaining line is activated
                        ' instead and blnAutoSendNextDataRow is set to record that.
                        If Me.dgPendingOrderDetails.Rows.Count > 0 Then

                            Me.dgPendingOrderDetails.Rows(0).Activate()
                            Me.dgPendingOrderDetails.Rows(0).Selected = True

                        End If

                    End If

                End If

                '
                ' populate the current product data
                '
                If Not dgPendingOrderDetails.ActiveRow Is Nothing Then

                    ' PopulateProductData receives the grid's active row. This can be the
                    ' re-selected product, the first line, or a row the grid activated by itself
                    ' after binding.
                    Call PopulateProductData(dgPendingOrderDetails.ActiveRow, True)

                    If g_blnEnableAutoSendNextDataRow = True And blnAutoSendNextDataRow = True And m_blnIsOrderLocked = False Then
                    End If

                Else

                    ' If there are no outstanding lines, or none is active, the product selection
                    ' is cleared instead of showing stale data.
                    Call ResetProductSelection()

                End If

            Catch eX As Exception

                ' Only the exception message reaches the user. Nothing is logged here.
                clsMethods.ShowMessage(eX.Message, "Error", False, Nothing)

            End Try

        End If

    End Sub


#End Region


#Region "Loads Pick by product"


    ''' <summary>
    ''' There are two sources for the list. A search uses only the product filter, while the filter
    ''' screen's done button also applies run and location.
    ''' </summary>
    Private Sub LoadOrdersPickByProduct(strProductFilter As String, blnIsSearch As Boolean)

        ' The selection is cleared first, as in LoadOrders, before the grids are rebound.
        ResetProductSelection()

        ' In search mode the run is passed as "0" and the location filter as empty, so the run and
        ' location combos are ignored.
        If blnIsSearch = True Then

            '
            ' by searching
            '
            m_dtOrders = clsDbSMSOrders.GetOrdersPickByProduct("0", "", dtpStartDate.Value, dtpEndDate.Value, strProductFilter, False, True)

        Else

            '
            ' by done button on the product pick filter
            '
            Dim intRunNo As String = Me.cmbRun.Text.Trim
            ' The location text is normalised the same way as in LoadOrders. Sub-group and
            ' order-location settings are not used in this mode.
            Dim strOrdersLocation As String = Me.cmbLocation.Text.Trim

            Dim strOrdersLocationFilter As String = ""

            If intRunNo = "" Then
                intRunNo = "0"
            End If

            If strOrdersLocation = "" Then
                strOrdersLocation = "N/A"
            End If

            'product location belongs to the product (show a list of products served by that location)
            If g_blnBoningRoomUseProductLocation = True Then

                ' In allow-change mode the combo's location ID is used only when a real location
                ' is shown. In locked mode the configured g_strBoningRoomProductLocation is always
                ' used.
                If g_blnBoningRoomUseProductLocationAllowChange = True Then
                    'allow selecting location
                    If strOrdersLocation.Length > 0 And
               strOrdersLocation <> "0" And
               strOrdersLocation <> "N/A" Then

                        strOrdersLocationFilter = "(Product.ProductLocationID = " & cmbLocation.SelectedValue & ")"

                    End If
                Else
                    'locked on
                    strOrdersLocationFilter = "(Product.ProductLocationID = " & g_strBoningRoomProductLocation & ")"
                End If

            End If

            'get the list of companies with orders
            m_dtOrders = clsDbSMSOrders.GetOrdersPickByProduct(intRunNo, strOrdersLocationFilter, dtpStartDate.Value, dtpEndDate.Value, strProductFilter, False, True)

        End If

        ' These columns are filled before binding so the grid shows them. STOCK is the level
        ' returned for the row's product code, and PROD is the shortfall still to produce. For
        ' example, ORD 20, PICKED 5 and STOCK 8 give PROD 7, while STOCK 20 gives -5. The table
        ' must have writable STOCK and PROD columns, and the row values must be numeric.
        For Each dr As DataRow In m_dtOrders.Rows
            dr.Item("STOCK") = mdlPlantControlSystem.GetProductLevel(dr.Item("Code"))
            dr.Item("PROD") = dr.Item("ORD") - dr.Item("PICKED") - dr.Item("STOCK")
        Next

        'orders display grid
        Me.dgPendingOrders.DataSource = m_dtOrders
        ' The count label again reflects the rows of the bound DataTable.
        Me.dgPendingOrders.Refresh()

        'get the number of records before
        lblOrdersCount.Text = m_dtOrders.Rows.Count.ToString
        Me.dgPendingOrders.DisplayLayout.Bands(0).Override.MinRowHeight = 48
        Me.dgPendingOrders.DisplayLayout.Scrollbars = 2
        ' This layout is also positional. Column 0 and column 9 are hidden; quantities are shown
        ' as whole numbers, and column 6 is shown with one decimal.
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(0).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(0).Hidden = True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(1).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(1).Width = 60
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(2).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(2).Width = 140
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(3).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(3).Width = 48
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(4).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(4).Width = 50
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(4).Format = "0"
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(5).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(5).Width = 48
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(5).Format = "0"
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(6).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(6).Width = 48
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(6).Format = "0.0"
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(7).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(7).Width = 54
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(7).Format = "0"
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(8).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(8).Width = 54
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(8).Format = "0"
        Me.dgPendingOrders.DisplayLayout.Bands(0).Columns(9).Hidden = True

        ' Here the current product, rather than the current order, survives a reload. If it is
        ' gone, the first row is used.
        If Me.dgPendingOrders.Rows.Count > 0 Then

            Dim intActiveRowindex As Integer = 0
            If m_lngCurrentSMSProductID <> -1 Then
                Dim dr() As DataRow
                dr = m_dtOrders.Select("ProductID=" & m_lngCurrentSMSProductID)
                If dr.Length > 0 Then
                    intActiveRowindex = m_dtOrders.Rows.IndexOf(dr(0))
                End If
            End If
            ' Product ID, code and item type are kept in form fields so they can be restored on
            ' the next reload.
            m_lngCurrentSMSProductID = Me.dgPendingOrders.Rows(intActiveRowindex).Cells("ProductID").Value
            m_strCurrentSMSProductCode = Me.dgPendingOrders.Rows(intActiveRowindex).Cells("CODE").Value
            m_strCurrentSMSOrderItemType = Me.dgPendingOrders.Rows(intActiveRowindex).Cells("TYPE").Value
            Me.dgPendingOrders.Rows(intActiveRowindex).Activate()

            ' The detail loader receives this product and its item type; -1 is passed as the third
            ' argument.
            Call LoadOrderDetailsPickByProduct(m_lngCurrentSMSProductID, m_strCurrentSMSOrderItemType, -1)

        Else

            ' With an empty list, -1 and "-1" are passed as the product ID and item type to mean
            ' that nothing is selected.
            Call LoadOrderDetailsPickByProduct(-1, "-1", -1)

        End If

    End Sub


#End Region


End Class
