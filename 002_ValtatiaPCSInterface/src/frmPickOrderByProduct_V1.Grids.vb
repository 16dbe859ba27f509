' These routines fill the two grids of the pick-order form. One lists products whose picked
' quantity is still below the ordered quantity over a checkout date range, with optional truck-run
' and product-location filters. The other lists the orders and companies still waiting for the
' product in that grid's active row. The current product ID, code and EAN fields carry the
' selection from the product grid to the details refresh. When the details query finds nothing,
' the details routine stops the conveyor, unlocks order details and rebuilds the product grid.
' Both routines handle error number 5 separately, show any other error in a message box, and call
' DoEvents when they finish.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmPickOrderByProduct_V1
    Inherits System.Windows.Forms.Form


#Region "Refresh Grids"

    ''' <summary>
    ''' Rebuilds m_dsOrders with one row per product and item type. It fills STOCK and PROD on the
    ''' client, binds and formats the grid, and then activates the first row so the current product
    ''' fields point at it.
    ''' </summary>
    Private Sub RefreshProductsOrdersGrid()

        Dim dr As DataRow
        Dim strSQL As String = ""
        Dim lstParams As New List(Of SqlParameter)
        Try

            ' A blank run becomes "0", and "0" means no run filter: the IIf in the query leaves
            ' out the CompanyTruckRunNo clause.
            If Me.cmbRun.Text = "" Then
                Me.cmbRun.Text = "0"
            End If
            ' A blank location sets SelectedValue to 0, which fails the "> 0" test below, so no
            ' location filter is added when changing the location is allowed.
            If Me.cmbLocation.Text = "" Then
                Me.cmbLocation.SelectedValue = 0
            End If
            Dim strStatusFilter As String = ""
            Dim strLocationFilter As String = ""
            ' The location filter has three cases. With the product-location setting off, there is
            ' no filter. If changing the location is allowed, the filter applies only when a real
            ' location is picked. Otherwise the fixed global location always applies. The filter
            ' text ends in "AND " so that it can sit directly before the date clause.
            If (g_blnBoningRoomUseProductLocation) Then
                If (g_blnBoningRoomUseProductLocationAllowChange) Then
                    If ((Me.cmbLocation.SelectedValue > 0) And (Me.cmbLocation.Text <> "0") And (Me.cmbLocation.Text <> "")) Then
                        strLocationFilter = "(Product.ProductLocationID = @ProductLocationID) AND "
                        lstParams.Add(New SqlParameter("@ProductLocationID", Me.cmbLocation.SelectedValue))
                    End If
                Else
                    strLocationFilter = "(Product.ProductLocationID = @ProductLocationID) AND "
                    lstParams.Add(New SqlParameter("@ProductLocationID", CObj(g_strBoningRoomProductLocation)))
                End If
            End If
            ' @RunNo is always added, but the query text only refers to it when the run is not
            ' "0".
            lstParams.Add(New SqlParameter("@RunNo", CObj(Me.cmbRun.Text)))

            ' For each product and item type, the query sums ordered quantity (ItemQuantity),
            ' picked quantity (OrderItemQuantity) and weight over active orders with a checkout
            ' date from start date 00:00:00 to end date 23:59:59. HAVING keeps only groups where
            ' picked is below ordered. STOCK and PROD come back as 0 and are filled in below.
            strSQL = "SELECT Product.ProductID AS ID, Product.ProductPLUCode AS CODE, Product.ProductDescription AS PRODUCT, " _
                   & "OrdersDetails.OrderItemType AS TYPE, SUM(OrdersDetails.ItemQuantity) AS ORD, " _
                   & "SUM(OrdersDetails.OrderItemQuantity) AS PICKED, SUM(OrdersDetails.OrderItemWeight) AS WGT, " _
                   & "0 AS STOCK, 0 AS PROD " _
                   & "FROM Orders INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID " _
                   & "INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID " _
                   & "INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " _
                   & "WHERE " & strLocationFilter _
                   & strStatusFilter _
                   & "(Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(Me.dtpStartDate.Value, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(Me.dtpEndDate.Value, "yyyy-MM-dd") & " 23:59:59', 102)) AND (OrderInactive = 0) " _
                   & IIf(Me.cmbRun.Text = "0", "", " AND (dbo.Company.CompanyTruckRunNo = @RunNo) ") _
                   & "GROUP BY Product.ProductID, Product.ProductPLUCode, Product.ProductDescription, OrdersDetails.OrderItemType " _
                   & "HAVING (SUM(OrdersDetails.OrderItemQuantity) < SUM(OrdersDetails.ItemQuantity))"
            m_dsOrders = SqlHelper.ExecuteDataset(g_strConnectionStringSMS, CommandType.Text, strSQL, lstParams.ToArray())

            ' STOCK comes from GetProductLevel, keyed by PLU code, and PROD is the outstanding
            ' amount minus stock. For example, ORD 20, PICKED 5 and STOCK 8 give PROD 7, while
            ' STOCK 20 gives PROD -5, because nothing clamps the value.
            For Each dr In m_dsOrders.Tables(0).Rows
                dr("STOCK") = GetProductLevel(dr("Code"))
                dr("PROD") = dr("ORD") - dr("PICKED") - dr("STOCK")
            Next

            m_dsOrders.Tables(0).TableName = "tblOrders"
            Me.grdPendingProductOrders.DataSource = m_dsOrders.Tables(0)
            Me.grdPendingProductOrders.DataBind()
            Me.grdPendingProductOrders.Refresh()
            ' Columns are set by position, so this layout depends on the SELECT order: 0 ID
            ' (hidden), 1 CODE, 2 PRODUCT, 3 TYPE, 4 ORD, 5 PICKED, 6 WGT with one decimal, 7
            ' STOCK, 8 PROD. Reordering the query would misformat the grid.
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Override.MinRowHeight = 48
            Me.grdPendingProductOrders.DisplayLayout.Scrollbars = Scrollbars.Automatic
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(0).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(0).Hidden = True
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(1).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(1).Width = 60
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(2).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(2).Width = 140
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(3).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(3).Width = 48
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(4).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(4).Width = 50
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(4).Format = "0"
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(5).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(5).Width = 48
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(5).Format = "0"
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(6).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(6).Width = 48
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(6).Format = "0.0"
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(7).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(7).Width = 54
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(7).Format = "0"
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(8).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(8).Width = 54
            Me.grdPendingProductOrders.DisplayLayout.Bands(0).Columns(8).Format = "0"

            ' Cells 0 and 1 of the first row set the current product ID and code, the same
            ' positions RefreshOrdersDetailsGrid reads. With no rows, the current product fields
            ' keep their earlier values and only the count is reset.
            If m_dsOrders.Tables(0).Rows.Count > 0 Then
                Me.grdPendingProductOrders.Rows(0).Activate()
                Me.lblProductCount.Text = m_dsOrders.Tables(0).Rows.Count
                g_lngCurrentProductID = Me.grdPendingProductOrders.ActiveRow.Cells(0).Value
                g_strCurrentProductCode = Me.grdPendingProductOrders.ActiveRow.Cells(1).Value
                g_lngCurrentEAN = GetProductEAN13(g_strCurrentProductCode)
                Application.DoEvents()
            Else
                Me.lblProductCount.Text = "0"
            End If
            ' The blue highlight is applied whether or not any rows came back.
            Me.grdPendingProductOrders.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
            Me.grdPendingProductOrders.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
            Me.grdPendingProductOrders.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.White
            Me.grdPendingProductOrders.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue
        Catch ex As Exception
            ' Error 5 is swallowed silently, leaving the grid as it was, and any other error is
            ' shown with its number and full exception text.
            Select Case Err.Number
                Case 5 'Invalid Procedure Call
                Case Else
                    MessageBox.Show("Exception Number: " + Err.Number.ToString + vbCrLf + vbCrLf + "Exception Information :" + ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        Finally
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Lists, for the active product row and its item type, each order and company still short of
    ''' that product. It also tries to keep the same detail row active across the rebind.
    ''' </summary>
    Private Sub RefreshOrdersDetailsGrid()

        Dim strSQL As String

        Try

            Dim intActiveRow As Integer = 0
            ' Without an active product row there is nothing to look up. The Finally block still
            ' runs DoEvents on this early exit.
            If Me.grdPendingProductOrders.ActiveRow Is Nothing Then Exit Sub
            ' The position of the current detail row is saved both locally and in
            ' m_intCurrentSelectedCompanyRowIndex before the grid is rebound.
            If Not IsNothing(Me.grdPendingOrderDetails.ActiveRow) Then
                intActiveRow = Me.grdPendingOrderDetails.ActiveRow.ListIndex
                m_intCurrentSelectedCompanyRowIndex = intActiveRow
            End If
            ' The current product fields are re-read from the active product row, so they follow
            ' whatever row the user has moved to since the last product refresh.
            g_lngCurrentProductID = Me.grdPendingProductOrders.ActiveRow.Cells(0).Value
            g_strCurrentProductCode = Me.grdPendingProductOrders.ActiveRow.Cells(1).Value
            Me.txtProductCode.Text = g_strCurrentProductCode
            g_lngCurrentEAN = GetProductEAN13(g_strCurrentProductCode)

            Dim lstParams As New List(Of SqlParameter)
            ' The item type from column 3 (TYPE) keeps the details limited to the same
            ' product-and-type group shown in the product grid.
            lstParams.Add(New SqlParameter("@OrderItemType", Me.grdPendingProductOrders.ActiveRow.Cells(3).Value))
            lstParams.Add(New SqlParameter("@RunNo", CObj(Me.cmbRun.Text)))

            ' This query uses the same date, inactive-order and run filters as the product query,
            ' but has no location filter. The product ID is placed in the text as a number. Rows
            ' are grouped per company and order, and HAVING keeps only orders still short of the
            ' ordered quantity.
            strSQL = "SELECT OrdersDetails.OrderID, Company.CompanyID, Company.CompanyName AS Company, " _
                   & "SUM(OrdersDetails.ItemQuantity) AS ORD, SUM(OrdersDetails.OrderItemQuantity) AS PICK, " _
                   & "SUM(OrdersDetails.OrderItemWeight) AS WGT " _
                   & "FROM Orders INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID " _
                   & "INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID " _
                   & "INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " _
                   & "WHERE (Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(Me.dtpStartDate.Value, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(Me.dtpEndDate.Value, "yyyy-MM-dd") & " 23:59:59', 102)) AND (OrderInactive = 0) AND (OrdersDetails.ProductID = " & g_lngCurrentProductID & ") " _
                   & " AND (OrdersDetails.OrderItemType = @OrderItemType)" _
                   & IIf(Me.cmbRun.Text = "0", "", " AND (dbo.Company.CompanyTruckRunNo = @RunNo) ") _
                   & "GROUP BY Company.CompanyID, Company.CompanyName, OrdersDetails.OrderID " _
                   & "HAVING (SUM(OrdersDetails.OrderItemQuantity) < SUM(OrdersDetails.ItemQuantity))"

            m_dsOrdersDetails = SqlHelper.ExecuteDataset(g_strConnectionStringSMS, CommandType.Text, strSQL, lstParams.ToArray())
            m_dsOrdersDetails.Tables(0).TableName = "tblOrdersDetails"
            Me.grdPendingOrderDetails.DataSource = m_dsOrdersDetails.Tables(0)
            Me.grdPendingOrderDetails.DataBind()
            Me.grdPendingOrderDetails.Refresh()
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Override.MinRowHeight = 48
            Me.grdPendingOrderDetails.DisplayLayout.Scrollbars = Scrollbars.Automatic
            ' Columns by position: 0 OrderID (hidden), 1 CompanyID (hidden), 2 Company, 3 ORD, 4
            ' PICK, 5 WGT with one decimal.
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(0).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(0).Hidden = True
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(1).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(1).Hidden = True
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(2).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(2).Width = 112
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(3).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(3).Width = 42
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(3).Format = "0"
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(4).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(4).Width = 40
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(4).Format = "0"
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(5).CellMultiLine = DefaultableBoolean.True
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(5).Width = 50
            Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Columns(5).Format = "0.0"

            If m_dsOrdersDetails.Tables(0).Rows.Count > 0 Then
                SelectProductCode(g_strCurrentProductCode)
                ' The saved index is restored only if it is below the visible row count and more
                ' than one row is visible. Otherwise row 0 is used. For example, a saved index of
                ' 2 with 3 rows gives row 2, with 2 rows it gives row 0, and a single row always
                ' gives row 0.
                If Me.grdPendingOrderDetails.Rows.VisibleRowCount > intActiveRow And Me.grdPendingOrderDetails.Rows.VisibleRowCount > 1 Then
                    Me.grdPendingOrderDetails.Rows(intActiveRow).Activated = True
                Else
                    Me.grdPendingOrderDetails.Rows(0).Activated = True
                End If
                Me.grdPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
                Me.grdPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
                Me.grdPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.White
                Me.grdPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue
                ' The details grid is read-only and has no row selectors.
                Me.grdPendingOrderDetails.DisplayLayout.Override.AllowUpdate = DefaultableBoolean.False
                Me.grdPendingOrderDetails.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False
            Else
                ' With no outstanding orders for this product, the current SMS order is cleared,
                ' the conveyor is stopped and all order details are unlocked. The product grid is
                ' then rebuilt, and its HAVING clause drops products that have nothing
                ' outstanding.
                m_lngSMSOrderID = 0
                StopConveyor()
                UnLockOrderDetailAll()
                RefreshProductsOrdersGrid()
            End If

        Catch ex As Exception
            Select Case Err.Number
                Case 5 'Invalid Procedure Call
                    ' On error 5, the grid is rebound to a query with the same columns filtered on
                    ' ProductID 0, and the product grid is then refreshed. Unlike the normal path,
                    ' this rebind does not reset column widths or formats.
                    strSQL = "SELECT OrdersDetails.OrderID, Company.CompanyID, Company.CompanyName AS Company, " _
                   & "SUM(OrdersDetails.ItemQuantity) AS ORD, SUM(OrdersDetails.OrderItemQuantity) AS PICK, " _
                   & "SUM(OrdersDetails.OrderItemWeight) AS WGT " _
                   & "FROM Orders INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID " _
                   & "INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID " _
                   & "INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " _
                   & "WHERE (OrdersDetails.ProductID = 0) " _
                   & "GROUP BY Company.CompanyID, Company.CompanyName, OrdersDetails.OrderID"
                    m_dsOrdersDetails = SqlHelper.ExecuteDataset(g_strConnectionStringSMS, CommandType.Text, strSQL)
                    m_dsOrdersDetails.Tables(0).TableName = "tblOrdersDetails"
                    Me.grdPendingOrderDetails.DataSource = m_dsOrdersDetails.Tables(0)
                    Me.grdPendingOrderDetails.DisplayLayout.Bands(0).Override.MinRowHeight = 48
                    Me.grdPendingOrderDetails.DisplayLayout.Scrollbars = Scrollbars.Automatic
                    Me.grdPendingOrderDetails.Refresh()
                    RefreshProductsOrdersGrid()
                Case Else
                    MessageBox.Show("Exception Number: " + Err.Number.ToString + vbCrLf + vbCrLf + "Exception Information :" + ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select

        Finally
            ' DoEvents runs on every path, including the early exit, so the rebound grids repaint
            ' before control returns.
            Application.DoEvents()
        End Try
    End Sub


#End Region
End Class
