' Partial-class routines of the pick-order form that fill its three Infragistics grids: pending
' order lines for one order, the production products for this station, and orders grouped by
' product. Each one queries data, binds it to a grid, sets column layout, and then restores or
' picks an active row. LoadOrdersPickByProduct ends by passing the chosen product to
' LoadOrderDetailsPickByProduct, so the product grid drives the detail grid. Both order queries
' narrow rows by product location from the same global flags and the cmbLocation combo. The two
' methods that use Invoke can be called from worker threads.
Imports Valtatia.Logging
Imports Valtatia.Barcoding
Imports Wedderburn.SamPlus.Model.DTO

Partial Public Class frmPickOrder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the unpicked lines of one order into dgPendingOrderDetails, reselects a product if one
    ''' is given, and then fills the product panel or clears the selection. The default of -1 means
    ''' no product is to be reselected.
    ''' </summary>
    Private Sub LoadOrderDetails(ByVal lngSMSOrderID As Long, Optional ByVal lngSelectedProductID As Long = -1)
        ' Off the UI thread, the call is marshalled through Invoke with the same two arguments and
        ' re-enters this method on the UI thread. Invoke blocks, so the caller resumes only after
        ' the grid has been rebuilt.
        If Me.InvokeRequired Then
            Dim del As New LoadOrderDetailsDelegate(AddressOf LoadOrderDetails)
            Me.Invoke(del, New Object() {lngSMSOrderID, lngSelectedProductID})
        Else
            Try

                ' The SELECT returns only lines with ProductPick = 0 and ordered quantity above
                ' picked quantity. For example, ORD 5 with PICK 5 is left out, while ORD 5 with
                ' PICK 3 is shown.
                Dim strSQL As String = ""
                Dim lstSqlParameters As New List(Of System.Data.SqlClient.SqlParameter)

                ' With batch/lot enabled, the query adds three trailing columns (batch no, lot no,
                ' company flag) at positions 11 to 13. The layout code below indexes columns by
                ' position, so the column order here must stay in step with it.
                If g_blnCompanyEnableBatchLot Then
                    strSQL = "SELECT Product.ProductID, Product.ProductPLUCode AS CODE, Product.ProductCustomText1 AS CODE2, " +
                        "Product.ProductDescription + ' (' + OrdersDetails.OrderItemNote + ')' AS PRODUCT, Product.ProductCustomText2 + ' (' + OrdersDetails.OrderItemNote + ')' AS PRODUCT2, OrdersDetails.OrderItemType As ITEM, " +
                        "OrdersDetails.ItemQuantity As ORD, " +
                        "OrdersDetails.OrderItemQuantity  As PICK, " +
                        "OrdersDetails.OrderItemWeight  As WGT, OrdersDetails.OrderItemStatusCode, OrdersDetails.OrderItemNote, OrdersDetails.OrdersDetailBatchNo," +
                        " OrdersDetails.OrdersDetailLotNo, Company.CompanyEnableBatchLot  FROM OrdersDetails  " +
                        " INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID  " +
                        " INNER JOIN Orders ON OrdersDetails.OrderID = Orders.OrderID  " +
                        " INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " +
                        " WHERE (OrdersDetails.OrderID = " & lngSMSOrderID & ") AND (ProductPick = 0) AND (OrdersDetails.ItemQuantity > OrdersDetails.OrderItemQuantity)"
                Else
                    strSQL = "SELECT Product.ProductID, Product.ProductPLUCode AS CODE, Product.ProductCustomText1 AS CODE2, " +
                        "Product.ProductDescription + ' (' + OrdersDetails.OrderItemNote + ')' AS PRODUCT, Product.ProductCustomText2 + ' (' + OrdersDetails.OrderItemNote + ')' AS PRODUCT2, OrdersDetails.OrderItemType As ITEM, " +
                        "OrdersDetails.ItemQuantity As ORD, " +
                        "OrdersDetails.OrderItemQuantity  As PICK, " +
                        "OrdersDetails.OrderItemWeight  As WGT, OrdersDetails.OrderItemStatusCode, OrdersDetails.OrderItemNote  FROM OrdersDetails  " +
                        " INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID  " +
                        " INNER JOIN Orders ON OrdersDetails.OrderID = Orders.OrderID  " +
                        " INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " +
                        " WHERE (OrdersDetails.OrderID = " & lngSMSOrderID & ") AND (ProductPick = 0) AND (OrdersDetails.ItemQuantity > OrdersDetails.OrderItemQuantity)"
                End If

                ' The location filter applies only when product locations are in use and orders
                ' are not already filtered by order location. A fixed location comes from
                ' g_strBoningRoomProductLocation. A changeable location comes from cmbLocation.
                If g_blnBoningRoomUseProductLocation AndAlso Not g_blnEnableOrderFilterByOrderLocation Then
                    If g_blnBoningRoomUseProductLocationAllowChange Then
                        ' A combo value of 0, or text that is blank, "0" or "N/A", means no
                        ' location was chosen, so no filter is added. Because Or is used rather
                        ' than OrElse, every test is evaluated.
                        If (cmbLocation.SelectedValue = 0) Or (cmbLocation.Text = "") Or (cmbLocation.Text = "0") Or (cmbLocation.Text = "N/A") Then
                        Else
                            strSQL &= " AND Product.ProductLocationID = @ProductLocationID"
                            lstSqlParameters.Add(New System.Data.SqlClient.SqlParameter("@ProductLocationID", cmbLocation.SelectedValue))
                        End If
                    Else
                        strSQL &= " AND Product.ProductLocationID = @ProductLocationID"
                        lstSqlParameters.Add(New System.Data.SqlClient.SqlParameter("@ProductLocationID", g_strBoningRoomProductLocation))
                    End If
                End If

                ' The result replaces m_dtOrderDetails, which other form code reads. The grid is
                ' rebound to the new table before its columns are laid out.
                m_dtOrderDetails = clsDBMethods.GetDataTable(g_strConnectionStringSMS, strSQL, "OrderDetails", lstSqlParameters.ToArray())
                dgPendingOrderDetails.DataSource = m_dtOrderDetails
                dgPendingOrderDetails.Refresh()
                dgPendingOrderDetails.DisplayLayout.Bands(0).Override.MinRowHeight = 48
                ' Columns are addressed by position: 0 ProductID, 1 CODE, 2 CODE2, 3 PRODUCT, 4
                ' PRODUCT2, 5 ITEM, 6 ORD, 7 PICK, 8 WGT, 9 status, 10 note. Only CODE, PRODUCT,
                ' ITEM and the quantity columns stay visible.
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
                ' Columns 11 to 13 exist only in the batch/lot query, so they are touched only
                ' under the same flag. Indexing them without the flag would fail.
                If g_blnCompanyEnableBatchLot Then
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(11).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(11).Hidden = True
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(12).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(12).Hidden = True
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(13).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    dgPendingOrderDetails.DisplayLayout.Bands(0).Columns(13).Hidden = True
                End If

                ' The flag becomes True only when a product was requested but is not among the
                ' returned lines, so row 0 is chosen in its place. When no product is requested,
                ' this code activates no row.
                Dim blnProductSelectedFound As Boolean = False
                If lngSelectedProductID <> -1 Then
                    Dim selectedRows() As DataRow
                    ' The row found by DataTable.Select is turned back into a table index. That
                    ' index is used as the grid row index, which assumes the grid shows rows in
                    ' table order.
                    selectedRows = m_dtOrderDetails.Select("ProductID=" & lngSelectedProductID)
                    If selectedRows.Length > 0 Then
                        Dim rowIndex As Integer = m_dtOrderDetails.Rows.IndexOf(selectedRows(0))
                        dgPendingOrderDetails.Rows(rowIndex).Activate()
                        dgPendingOrderDetails.Rows(rowIndex).Selected = True
                    Else
                        blnProductSelectedFound = True
                        If dgPendingOrderDetails.Rows.Count > 0 Then
                            dgPendingOrderDetails.Rows(0).Activate()
                            dgPendingOrderDetails.Rows(0).Selected = True
                        End If

                    End If
                End If


                ' With an active row, the product panel is filled from it. With no row, for
                ' example when every line is already picked, the conveyor is stopped and the
                ' product selection is cleared.
                If dgPendingOrderDetails.ActiveRow IsNot Nothing Then
                    PopulateProductData(dgPendingOrderDetails.ActiveRow, True)
                    ' The next row is sent to the labeller automatically only if row 0 replaced a
                    ' requested product that was missing, the option is on, the order is not
                    ' locked, and the labeller is connected.
                    If g_blnEnableAutoSendNextDataRow And blnProductSelectedFound And Not m_blnIsOrderLocked AndAlso m_blnLabellerMachineConnected Then
                        SendDataToLabellerMachine(False)
                    End If
                Else
                    StopConveyor()
                    ResetProductSelection()
                End If
            Catch ex As Exception
                ' Errors are shown to the user and not rethrown, so the grid may keep its old data
                ' or be left half laid out.
                clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills dgProducts with the production products for this computer's station and reactivates
    ''' the row of the current product.
    ''' </summary>
    Private Sub LoadProductProduction()
        ' Uses the same Invoke marshalling as LoadOrderDetails, with no arguments.
        If Me.InvokeRequired Then
            Dim del As New LoadProductProductionDelegate(AddressOf LoadProductProduction)
            Me.Invoke(del)
        Else
            Try
                ' The table is looked up by g_strComputerName, so each station sees only its own
                ' production list.
                Dim dtProducts As DataTable = clsDbPCSProductProduction.GetProductProductionMachineByStation(g_strComputerName)

                dgProducts.DataSource = dtProducts
                dgProducts.Refresh()
                dgProducts.DisplayLayout.Bands(0).Override.MinRowHeight = 48
                ' The five columns are laid out by position: two text columns, followed by two
                ' whole-number columns and one weight column with three decimals.
                dgProducts.DisplayLayout.Bands(0).Columns(0).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgProducts.DisplayLayout.Bands(0).Columns(0).Hidden = False
                dgProducts.DisplayLayout.Bands(0).Columns(0).Width = 150
                dgProducts.DisplayLayout.Bands(0).Columns(1).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgProducts.DisplayLayout.Bands(0).Columns(1).Hidden = False
                dgProducts.DisplayLayout.Bands(0).Columns(1).Width = 300
                dgProducts.DisplayLayout.Bands(0).Columns(2).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgProducts.DisplayLayout.Bands(0).Columns(2).Hidden = False
                dgProducts.DisplayLayout.Bands(0).Columns(2).Width = 70
                dgProducts.DisplayLayout.Bands(0).Columns(2).Format = "0"
                dgProducts.DisplayLayout.Bands(0).Columns(3).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgProducts.DisplayLayout.Bands(0).Columns(3).Hidden = False
                dgProducts.DisplayLayout.Bands(0).Columns(3).Width = 70
                dgProducts.DisplayLayout.Bands(0).Columns(3).Format = "0"
                dgProducts.DisplayLayout.Bands(0).Columns(4).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                dgProducts.DisplayLayout.Bands(0).Columns(4).Hidden = False
                dgProducts.DisplayLayout.Bands(0).Columns(4).Width = 70
                dgProducts.DisplayLayout.Bands(0).Columns(4).Format = "0.000"
                dgProducts.Visible = True
                ' The current product is matched by its trimmed code. A blank code, or a code not
                ' in the list, leaves the grid's own active row as it is.
                If m_ProductEntity IsNot Nothing Then
                    Dim strProductCode As String = m_ProductEntity.ProductCode.Trim
                    If strProductCode <> "" Then
                        Dim selectedRows() As DataRow
                        ' The code is placed inside single quotes in a DataTable filter
                        ' expression, so a code that contains a quote changes the expression.
                        selectedRows = dtProducts.Select("fldProductCode='" + strProductCode + "'")
                        If selectedRows.Length > 0 Then
                            Dim rowIndex As Integer = dtProducts.Rows.IndexOf(selectedRows(0))
                            dgProducts.Rows(rowIndex).Activate()
                        End If
                    End If
                End If
            Catch ex As Exception
                clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads orders grouped by product into dgPendingOrders, adds stock and outstanding quantities,
    ''' keeps the previous product selected where possible, and then loads that product's order
    ''' lines. This method has no Invoke check, so it must be called on the UI thread.
    ''' </summary>
    Private Sub LoadOrdersPickByProduct(ByVal strProductFilter As String, ByVal blnIsSearch As Boolean)
        ' The product selection is cleared before any query runs, so the detail panel does not
        ' show the old product while the list reloads.
        ResetProductSelection()

        ' Search mode ignores run and location and passes run "0" with an empty filter, so the
        ' date range and the product filter alone choose the rows.
        If blnIsSearch Then
            m_dtOrders = clsDbSMSOrders.GetOrdersPickByProduct("0", "", dtpStartDate.Value, dtpEndDate.Value, strProductFilter, False, True)
        Else

            Dim strRun As String = cmbRun.Text.Trim
            Dim strLocation As String = cmbLocation.Text.Trim
            Dim strFilter As String = ""

            ' A blank run becomes "0" and a blank location becomes "N/A". The location test below
            ' then treats both as "no location".
            If strRun = "" Then strRun = "0"
            If strLocation = "" Then strLocation = "N/A"

            If g_blnBoningRoomUseProductLocation Then

                If g_blnBoningRoomUseProductLocationAllowChange Then
                    ' Only a real location choice adds a ProductLocationID filter. The filter uses
                    ' the combo's SelectedValue, not its text.
                    If (strLocation.Length > 0) And (strLocation <> "0") And (strLocation <> "N/A") Then
                        strFilter = "(Product.ProductLocationID = " & cmbLocation.SelectedValue & ")"
                    End If
                Else
                    strFilter = "(Product.ProductLocationID = " & g_strBoningRoomProductLocation & ")"
                End If
            End If
            m_dtOrders = clsDbSMSOrders.GetOrdersPickByProduct(strRun, strFilter, dtpStartDate.Value, dtpEndDate.Value, strProductFilter, False, True)
        End If

        ' Two columns of the returned table are filled in here. STOCK comes from GetProductLevel
        ' for the product code. PROD is the quantity still to produce, for example ORD 12 with
        ' PICKED 5 gives PROD 7.
        For Each dtRow As DataRow In m_dtOrders.Rows
            dtRow("STOCK") = GetProductLevel(dtRow("Code"))
            dtRow("PROD") = dtRow("ORD") - dtRow("PICKED")
        Next

        dgPendingOrders.DataSource = m_dtOrders
        dgPendingOrders.Refresh()
        ' The order count label shows the number of product rows in the table, not the number of
        ' distinct orders.
        lblOrdersCount.Text = m_dtOrders.Rows.Count.ToString

        dgPendingOrders.DisplayLayout.Bands(0).Override.MinRowHeight = 48
        ' Only a horizontal scrollbar is shown.
        dgPendingOrders.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Horizontal
        dgPendingOrders.DisplayLayout.Bands(0).Columns(0).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(0).Hidden = True
        ' Most columns are addressed by name. Columns 0, 8 and 9 are addressed by position, so the
        ' column order returned by GetOrdersPickByProduct must keep them where they are.
        dgPendingOrders.DisplayLayout.Bands(0).Columns("CODE").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns("CODE").Width = 60
        dgPendingOrders.DisplayLayout.Bands(0).Columns("PRODUCT").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns("PRODUCT").Width = 140
        dgPendingOrders.DisplayLayout.Bands(0).Columns("PRODUCT").MinWidth = 140
        ' TYPE and STOCK are shown or hidden by configuration. TYPE is still read below even when
        ' hidden, so it must always be in the result.
        If g_blnEnablePickOrderColumnType Then
            dgPendingOrders.DisplayLayout.Bands(0).Columns("TYPE").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            dgPendingOrders.DisplayLayout.Bands(0).Columns("TYPE").Width = 48
        Else
            dgPendingOrders.DisplayLayout.Bands(0).Columns("TYPE").Hidden = True
        End If

        dgPendingOrders.DisplayLayout.Bands(0).Columns("ORD").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns("ORD").Width = 50
        dgPendingOrders.DisplayLayout.Bands(0).Columns("ORD").Format = "0"
        dgPendingOrders.DisplayLayout.Bands(0).Columns("PICKED").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns("PICKED").Width = 48
        dgPendingOrders.DisplayLayout.Bands(0).Columns("PICKED").Format = "0"
        dgPendingOrders.DisplayLayout.Bands(0).Columns("WGT").MaxWidth = 80

        dgPendingOrders.DisplayLayout.Bands(0).Columns("WGT").Format = "0.000"

        If g_blnEnablePickOrderColumnStock Then
            dgPendingOrders.DisplayLayout.Bands(0).Columns("STOCK").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            dgPendingOrders.DisplayLayout.Bands(0).Columns("STOCK").Width = 48
            dgPendingOrders.DisplayLayout.Bands(0).Columns("STOCK").Format = "0.0"
        Else
            dgPendingOrders.DisplayLayout.Bands(0).Columns("STOCK").Hidden = True
        End If

        dgPendingOrders.DisplayLayout.Bands(0).Columns("PROD").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns("PROD").Width = 54
        dgPendingOrders.DisplayLayout.Bands(0).Columns("PROD").Format = "0"
        ' Column 8 is formatted as a whole-number quantity and column 9 is hidden. Their names are
        ' not used here.
        dgPendingOrders.DisplayLayout.Bands(0).Columns(8).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        dgPendingOrders.DisplayLayout.Bands(0).Columns(8).Width = 54
        dgPendingOrders.DisplayLayout.Bands(0).Columns(8).Format = "0"
        dgPendingOrders.DisplayLayout.Bands(0).Columns(9).Hidden = True

        ' The product that was current before the reload is kept if it is still in the list.
        ' Otherwise the first row is used. For example, if product 42 is now at table row 3, row 3
        ' is activated.
        If dgPendingOrders.Rows.Count > 0 Then
            Dim selectIndex As Integer = 0
            If (m_lngCurrentSMSProductID <> -1) Then
                Dim selectedRows() As DataRow
                selectedRows = m_dtOrders.Select("ProductID=" & m_lngCurrentSMSProductID)
                If selectedRows.Length > 0 Then
                    selectIndex = m_dtOrders.Rows.IndexOf(selectedRows(0))
                End If
            End If
            ' The chosen row's ID, code and type become the form's current product state before
            ' the details are loaded, because LoadOrderDetailsPickByProduct and other form code
            ' read these fields.
            m_lngCurrentSMSProductID = dgPendingOrders.Rows(selectIndex).Cells("ProductID").Value
            m_strCurrentSMSProductCode = dgPendingOrders.Rows(selectIndex).Cells("CODE").Value
            m_strCurrentSMSOrderItemType = dgPendingOrders.Rows(selectIndex).Cells("TYPE").Value
            dgPendingOrders.Rows(selectIndex).Activate()
            LoadOrderDetailsPickByProduct(m_lngCurrentSMSProductID, m_strCurrentSMSOrderItemType, -1)
        Else
            ' With no products, the detail grid is still reloaded, using -1 and "-1" as the "no
            ' product" values.
            LoadOrderDetailsPickByProduct(-1, "-1", -1)
        End If

    End Sub

End Class
