' Reads and updates orders in the SMS database for picking screens and label printing. The query
' methods build SQL text, fill a DataTable named "Orders" and return it. Caller-supplied filter
' fragments are appended verbatim, and a run of "0" means no truck-run restriction. Each method
' opens its own connection from g_strConnectionStringSMS, so nothing is shared between calls. Most
' methods wrap failures in an ApplicationException that keeps the original as the inner exception.
' UpdateOrderProductScanned is the exception: it logs the failure, shows a message and returns a
' flag, and it must run its clsDBSMSOrdersDetails checks around its writes in a fixed order.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Valtatia.Logging

''' <summary>
''' Holds only Shared members and keeps no fields, so every call depends only on its arguments and
''' the global connection and configuration values.
''' </summary>
Public Class clsDbSMSOrders

    ''' <summary>
    ''' Returns one row per active order in the date range that still has at least one unpicked
    ''' detail line, with the display column COMPANY built from company name and instructions. The
    ''' company, location and sub-group filters are raw SQL conditions. strOrderBySQL is appended
    ''' straight after the run-number sort key, so extra sort keys must begin with a comma, and an
    ''' empty value sorts by run alone.
    ''' </summary>
    Public Shared Function GetOrders(ByVal blnBoningRoomSMSOrderSeeDay As Boolean, ByVal strRun As String, ByVal strCompanyFilter As String, ByVal strLocationFilter As String, ByVal strSubGroupFilter As String, ByVal dtStartDate As Date, ByVal dtEndDate As Date, ByVal strOrderBySQL As String) As DataTable
        Try
            ' A NULL OrderInstructions is read as an empty string, so the COMPANY value keeps the
            ' company name.
            Dim strCompanySQL As String = "Company.CompanyName + ' (' + ISNULL(Orders.OrderInstructions, '') + ')' AS COMPANY"
            ' DATENAME(dw) gives the weekday name of the checkout date, and LEFT(...,3) with UPPER
            ' cuts it to three capitals. A Monday order for company "Acme" with instructions "Back
            ' door" shows as "MON - Acme (Back door)".
            If blnBoningRoomSMSOrderSeeDay Then
                strCompanySQL = "UPPER(LEFT(DATENAME(dw ,Orders.OrderCheckoutDate )," & 3 & ")) + ' - ' + Company.CompanyName + ' (' + ISNULL(Orders.OrderInstructions, '') + ')' AS COMPANY"
            End If

            Dim strSQL As String
            ' COMPANY is computed from grouped columns (name, instructions, checkout date), so it
            ' stays valid under the GROUP BY added below.
            strSQL = "SELECT Orders.OrderID, Orders.CompanyID, dbo.Company.CompanyName, " & strCompanySQL & ", Orders.OrderHalfPackaged, Orders.OrderNote" &
                      " FROM Orders INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID" &
                      " INNER JOIN Company ON Orders.CompanyID = Company.CompanyID" &
                      " INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID" &
                      " INNER JOIN OrdersLocation ON Orders.OrdersLocationID = OrdersLocation.OrdersLocationID "
            strSQL &= " WHERE OrderInactive=0"

            ' Each non-blank fragment is joined with a bare AND and no extra parentheses, so a
            ' fragment containing OR has to bracket itself to keep its meaning.
            If strCompanyFilter.Trim <> "" Then strSQL += " AND " & strCompanyFilter
            If strLocationFilter.Trim <> "" Then strSQL += " AND " & strLocationFilter
            If strSubGroupFilter.Trim <> "" Then strSQL += " AND " & strSubGroupFilter

            ' The start date is widened to 00:00:00 and the end date to 23:59:59, so passing the
            ' same day for both covers that whole day. Formatting as yyyy-MM-dd keeps the literal
            ' independent of regional date settings.
            strSQL += " AND (Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(dtStartDate, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dtEndDate, "yyyy-MM-dd") & " 23:59:59', 102)) "
            ' This line-level test runs before grouping. An order with lines ordered 10 / picked
            ' 10 and ordered 4 / picked 1 is kept because of the second line. An order whose lines
            ' are all fully picked drops out.
            strSQL += " AND (OrdersDetails.ItemQuantity > OrdersDetails.OrderItemQuantity) "
            ' Besides the selected columns, the grouping includes CompanyTruckRunNo,
            ' CompanyDeliveryPriority and OrderCheckoutDate. This lets the HAVING clause, the
            ' ORDER BY and the weekday prefix refer to them, and lets strOrderBySQL sort by them.
            strSQL += " GROUP BY Orders.OrderID, Orders.CompanyID, Company.CompanyName, Company.CompanyTruckRunNo, Company.CompanyDeliveryPriority , Orders.OrderInstructions, Orders.OrderHalfPackaged, Orders.OrderCheckoutDate, Orders.OrderNote "

            ' The run test sits in HAVING because it follows the GROUP BY, and it works because
            ' CompanyTruckRunNo is a grouping column. The text run is converted to INT on the
            ' server, so a non-numeric run makes the query fail and reach the catch block.
            If strRun <> "0" Then strSQL += " HAVING (dbo.Company.CompanyTruckRunNo = CONVERT(INT, @Run)) "
            strSQL += " ORDER BY Company.CompanyTruckRunNo " & strOrderBySQL

            Using cnSMS As New SqlConnection(g_strConnectionStringSMS)
                cnSMS.Open()

                Using cmd As New SqlCommand(strSQL, cnSMS)
                    ' @Run is bound under the same "0" test that put it into the SQL. The two
                    ' conditions must change together or the command will reference an unbound
                    ' parameter.
                    If strRun <> "0" Then
                        cmd.Parameters.Add(New SqlParameter("@Run", strRun))
                    End If
                    Using da As New SqlDataAdapter(cmd)
                        ' Fill creates the table's columns from the result set, so the column
                        ' names are the SELECT aliases (for example COMPANY).
                        Dim table As New DataTable("Orders")
                        da.Fill(table)
                        Return table
                    End Using
                End Using

                cnSMS.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSOrders.GetCompanyRunNos: Error retrieving data from table ""Orders"": " & ex.Message, ex)
        End Try


    End Function

    ''' <summary>
    ''' Sums outstanding detail lines per product and item type over the date range: ORD is the
    ''' ordered total, PICKED the picked total and WGT the picked weight. STOCK, PROD and
    ''' OrderItemNote are constant placeholder columns. Only product/type groups whose picked total
    ''' is below their ordered total are returned.
    ''' </summary>
    Public Shared Function GetOrdersPickByProduct(ByVal strRun As String, ByVal strLocationFilter As String, ByVal dtStartDate As Date, ByVal dtEndDate As Date, ByVal strProductFilter As String, Optional ByVal blnSearchProductCodeOnly As Boolean = False, Optional ByVal blnSearchActiveOrderOnly As Boolean = True) As DataTable
        Try
            Dim strSQL As String = ""
            ' The client name is compared trimmed and upper-cased, so "avb " selects the AVB
            ' branch. That branch always restricts to ProductTypeID=3 and active orders, ignores
            ' blnSearchActiveOrderOnly, and never adds the production-filter join.
            Select Case g_strClientName.ToUpper.Trim
                Case "AVB"
                    strSQL = "SELECT Product.ProductID, Product.ProductPLUCode AS CODE, Product.ProductDescription AS PRODUCT, OrdersDetails.OrderItemType AS TYPE," &
                      " SUM(OrdersDetails.ItemQuantity) AS ORD, " &
                      " SUM(OrdersDetails.OrderItemQuantity) AS PICKED, SUM(OrdersDetails.OrderItemWeight) AS WGT, " &
                      " 0 AS STOCK, 0 AS PROD, '' As OrderItemNote" &
                      " FROM Orders " &
                      " INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID" &
                      " INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID" &
                      " INNER JOIN Company ON Orders.CompanyID = Company.CompanyID" &
                      " WHERE (OrderInactive = 0) AND ProductTypeID=3" &
                      " AND (Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(dtStartDate, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dtEndDate, "yyyy-MM-dd") & " 23:59:59', 102)) "

                    ' The location filter is a raw SQL condition appended as given. Unlike in
                    ' GetOrders, it is tested without trimming.
                    If strLocationFilter <> "" Then
                        strSQL += " AND " & strLocationFilter
                    End If
                    If strRun <> "0" Then
                        strSQL += " AND (dbo.Company.CompanyTruckRunNo = CONVERT(INT, @Run))"
                    End If
                    ' With code-only search, the filter must equal the PLU code exactly. Otherwise
                    ' a row also matches when its description contains the filter. Because the
                    ' value is concatenated between '%' signs inside LIKE, any % or _ in it acts
                    ' as a wildcard.
                    If strProductFilter <> "" Then
                        'Function To Only Search By Product Code 
                        If blnSearchProductCodeOnly Then
                            strSQL += "  AND (Product.ProductPLUCode = @ProductFilter) "
                        Else
                            strSQL += "  AND (Product.ProductPLUCode = @ProductFilter OR ProductDescription LIKE '%' + @ProductFilter + '%') "
                        End If
                    End If
                    ' The HAVING test works on totals, not single orders. If product X type "CTN"
                    ' is on two orders with ordered 5 and 3 and picked 5 and 1, then ORD 8 and
                    ' PICKED 6, so the row is kept even though one order is complete.
                    strSQL += " GROUP BY Product.ProductID, Product.ProductPLUCode, Product.ProductDescription, OrdersDetails.OrderItemType " &
                        " HAVING (SUM(OrdersDetails.OrderItemQuantity) < SUM(OrdersDetails.ItemQuantity))"


                Case Else
                    strSQL = "SELECT Product.ProductID, Product.ProductPLUCode AS CODE, Product.ProductDescription AS PRODUCT, OrdersDetails.OrderItemType AS TYPE," &
                      " SUM(OrdersDetails.ItemQuantity) AS ORD, " &
                      " SUM(OrdersDetails.OrderItemQuantity) AS PICKED, SUM(OrdersDetails.OrderItemWeight) AS WGT, " &
                      " 0 AS STOCK, 0 AS PROD, '' As OrderItemNote" &
                      " FROM Orders " &
                      " INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID" &
                      " INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID" &
                      " INNER JOIN Company ON Orders.CompanyID = Company.CompanyID"


                    ' The join reaches the PCS database named in g_strDatabaseNamePCS. Products
                    ' are kept only when their PLU code has a filter row for this machine
                    ' (@ProductProductionMachine, bound to g_strComputerName) or for 'ALL'.
                    ' Products with no such row disappear because it is an inner join.
                    If g_blnEnableProductProductionFilter Then
                        ' get the machine, and create a filter SQL
                        strSQL &= " INNER JOIN " & g_strDatabaseNamePCS & ".dbo.ProductProductionFilter ON Product.ProductPLUCode = ProductProductionFilter.ProductCode AND (ProductProductionFilter.ProductProductionMachine='ALL' OR ProductProductionFilter.ProductProductionMachine=@ProductProductionMachine)"
                    End If

                    ' WHERE starts here rather than in the base text because the optional join
                    ' above must come before it.
                    strSQL &= " WHERE (Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(dtStartDate, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dtEndDate, "yyyy-MM-dd") & " 23:59:59', 102)) "
                    ' With the default True, only active orders count. Passing False also sums
                    ' orders already marked inactive.
                    If blnSearchActiveOrderOnly Then
                        strSQL += " AND (Orders.OrderInactive = 0) "
                    End If

                    If strLocationFilter <> "" Then
                        strSQL += " AND " & strLocationFilter
                    End If
                    If strRun <> "0" Then
                        strSQL += " AND (dbo.Company.CompanyTruckRunNo = CONVERT(INT, @Run))"
                    End If
                    If strProductFilter <> "" Then
                        'Function To Only Search By Product Code
                        If blnSearchProductCodeOnly Then
                            strSQL += "  AND (Product.ProductPLUCode = @ProductFilter) "
                        Else
                            strSQL += "  AND (Product.ProductPLUCode = @ProductFilter OR ProductDescription LIKE '%' + @ProductFilter + '%') "
                        End If
                    End If
                    strSQL += " GROUP BY Product.ProductID, Product.ProductPLUCode, Product.ProductDescription, OrdersDetails.OrderItemType " &
                        " HAVING (SUM(OrdersDetails.OrderItemQuantity) < SUM(OrdersDetails.ItemQuantity))"
            End Select

            Using cnSMS As New SqlConnection(g_strConnectionStringSMS)
                cnSMS.Open()

                Using cmd As New SqlCommand(strSQL, cnSMS)
                    ' Parameters are added under the same flags that placed them in the SQL text,
                    ' so the two must stay in step.
                    If g_blnEnableProductProductionFilter Then
                        cmd.Parameters.Add(New SqlParameter("@ProductProductionMachine", g_strComputerName))
                    End If
                    If strRun <> "0" Then
                        cmd.Parameters.Add(New SqlParameter("@Run", strRun))
                    End If
                    If strProductFilter <> "" Then
                        cmd.Parameters.Add(New SqlParameter("@ProductFilter", strProductFilter))
                    End If
                    Using da As New SqlDataAdapter(cmd)
                        Dim table As New DataTable("Orders")
                        da.Fill(table)
                        Return table
                    End Using
                End Using

                cnSMS.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSOrders.GetOrdersPickByProduct: Error retrieving data from table ""Orders"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same columns as GetOrdersPickByProduct, and its AVB branch is identical. Outside
    ''' AVB there is no HAVING, so groups that are fully picked are listed too, and strRun and
    ''' strLocationFilter do not restrict the SQL text in that branch.
    ''' </summary>
    Public Shared Function GetInactiveOrdersPickByProduct(ByVal strRun As String, ByVal strLocationFilter As String, ByVal dtStartDate As Date, ByVal dtEndDate As Date, ByVal strProductFilter As String, Optional ByVal blnSearchProductCodeOnly As Boolean = False, Optional ByVal blnSearchActiveOrderOnly As Boolean = True) As DataTable
        Try
            Dim strSQL As String = ""
            Select Case g_strClientName.ToUpper.Trim
                Case "AVB"
                    strSQL = "SELECT Product.ProductID, Product.ProductPLUCode AS CODE, Product.ProductDescription AS PRODUCT, OrdersDetails.OrderItemType AS TYPE," &
                      " SUM(OrdersDetails.ItemQuantity) AS ORD, " &
                      " SUM(OrdersDetails.OrderItemQuantity) AS PICKED, SUM(OrdersDetails.OrderItemWeight) AS WGT, " &
                      " 0 AS STOCK, 0 AS PROD, '' As OrderItemNote" &
                      " FROM Orders " &
                      " INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID" &
                      " INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID" &
                      " INNER JOIN Company ON Orders.CompanyID = Company.CompanyID" &
                      " WHERE (OrderInactive = 0) AND ProductTypeID=3" &
                      " AND (Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(dtStartDate, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dtEndDate, "yyyy-MM-dd") & " 23:59:59', 102)) "

                    If strLocationFilter <> "" Then
                        strSQL += " AND " & strLocationFilter
                    End If
                    If strRun <> "0" Then
                        strSQL += " AND (dbo.Company.CompanyTruckRunNo = CONVERT(INT, @Run))"
                    End If
                    If strProductFilter <> "" Then
                        'Function To Only Search By Product Code 
                        If blnSearchProductCodeOnly Then
                            strSQL += "  AND (Product.ProductPLUCode = @ProductFilter) "
                        Else
                            strSQL += "  AND (Product.ProductPLUCode = @ProductFilter OR ProductDescription LIKE '%' + @ProductFilter + '%') "
                        End If
                    End If
                    strSQL += " GROUP BY Product.ProductID, Product.ProductPLUCode, Product.ProductDescription, OrdersDetails.OrderItemType " &
                        " HAVING (SUM(OrdersDetails.OrderItemQuantity) < SUM(OrdersDetails.ItemQuantity))"


                Case Else
                    strSQL = "SELECT Product.ProductID, Product.ProductPLUCode AS CODE, Product.ProductDescription AS PRODUCT, OrdersDetails.OrderItemType AS TYPE," &
                        " SUM(OrdersDetails.ItemQuantity) AS ORD, " &
                        " SUM(OrdersDetails.OrderItemQuantity) AS PICKED, SUM(OrdersDetails.OrderItemWeight) AS WGT, " &
                        " 0 AS STOCK, 0 AS PROD, '' As OrderItemNote" &
                        " FROM Orders " &
                        " INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID" &
                        " INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID" &
                        " INNER JOIN Company ON Orders.CompanyID = Company.CompanyID"

                    If g_blnEnableProductProductionFilter Then
                        ' get the machine, and create a filter SQL
                        strSQL &= " INNER JOIN " & g_strDatabaseNamePCS & ".dbo.ProductProductionFilter ON Product.ProductPLUCode = ProductProductionFilter.ProductCode AND (ProductProductionFilter.ProductProductionMachine='ALL' OR ProductProductionFilter.ProductProductionMachine=@ProductProductionMachine)"
                    End If

                    ' With the default blnSearchActiveOrderOnly of True, this still limits the
                    ' sums to active orders unless the caller passes False.
                    strSQL &= " WHERE (Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(dtStartDate, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dtEndDate, "yyyy-MM-dd") & " 23:59:59', 102)) "
                    If blnSearchActiveOrderOnly Then
                        strSQL += " AND (Orders.OrderInactive = 0) "
                    End If
                    If strProductFilter <> "" Then
                        'Function To Only Search By Product Code 
                        If blnSearchProductCodeOnly Then
                            strSQL += "  AND (Product.ProductPLUCode = @ProductFilter) "
                        Else
                            strSQL += "  AND (Product.ProductPLUCode = @ProductFilter OR ProductDescription LIKE '%' + @ProductFilter + '%') "
                        End If
                    End If
                    ' Without a HAVING clause, a group with ORD 8 and PICKED 8 still appears in
                    ' the result.
                    strSQL &= " GROUP BY Product.ProductID, Product.ProductPLUCode, Product.ProductDescription, OrdersDetails.OrderItemType "
            End Select
            Using cnSMS As New SqlConnection(g_strConnectionStringSMS)
                cnSMS.Open()

                Using cmd As New SqlCommand(strSQL, cnSMS)
                    If g_blnEnableProductProductionFilter Then
                        cmd.Parameters.Add(New SqlParameter("@ProductProductionMachine", g_strComputerName))
                    End If
                    If strRun <> "0" Then
                        cmd.Parameters.Add(New SqlParameter("@Run", strRun))
                    End If
                    If strProductFilter <> "" Then
                        cmd.Parameters.Add(New SqlParameter("@ProductFilter", strProductFilter))
                    End If
                    Using da As New SqlDataAdapter(cmd)
                        Dim table As New DataTable("Orders")
                        da.Fill(table)
                        Return table
                    End Using
                End Using

                cnSMS.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSOrders.GetOrdersPickByProduct: Error retrieving data from table ""Orders"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Lists, per order and company, the outstanding quantities of one product and item type for
    ''' the drill-down from a pick-by-product row. Only active orders and lines with ProductPick=0
    ''' count. A group is kept when its picked total is below the ordered total converted to
    ''' DECIMAL(10,1). The product ID is an Int64 concatenated as a number, and [Group] is bracketed
    ''' because GROUP is a SQL keyword.
    ''' </summary>
    Public Shared Function GetOrderDetailsPickByProduct(ByVal strRun As String, ByVal strOrderItemType As String, ByVal lngSMSProductID As Int64, ByVal dtStartDate As Date, ByVal dtEndDate As Date) As DataTable
        Try

            Dim strSql As String
            strSql = "SELECT OrdersDetails.OrderID, Company.CompanyID, Company.CompanyCode, Company.CompanyName AS Company, SUM(OrdersDetails.ItemQuantity) AS ORD," & _
                                   "        SUM(OrdersDetails.OrderItemQuantity) AS PICK, SUM(OrdersDetails.OrderItemWeight) AS WGT, Orders.OrderNote, Company.CompanyCustomText2, [Group].GroupName " & _
                                   " FROM Orders  " & _
                                   " INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID" & _
                                   " INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID" & _
                                   " INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " & _
                                   " INNER JOIN [Group] ON [Company].GroupID = [Group].GroupID" & _
                                   " WHERE (Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(dtStartDate, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dtEndDate, "yyyy-MM-dd") & " 23:59:59', 102)) " & _
                                   "   AND (OrderInactive = 0) AND OrdersDetails.ProductPick=0 AND (OrdersDetails.ProductID = " & lngSMSProductID & ") " & _
                                   " AND (OrdersDetails.OrderItemType = @OrderItemType)" & _
                                   IIf(strRun = "0", "", " AND (dbo.Company.CompanyTruckRunNo = CONVERT(INT, @Run)) ") & _
                                   " GROUP BY Company.CompanyID, Company.CompanyCode, Company.CompanyName, OrdersDetails.OrderID, Orders.OrderNote, Company.CompanyCustomText2, [Group].GroupName " & _
                                   " HAVING (SUM(OrdersDetails.OrderItemQuantity) < CONVERT(DECIMAL(10,1),SUM(OrdersDetails.ItemQuantity)) )" & _
                                   "ORDER BY Company.CompanyID"
            Using cnSMS As New SqlConnection(g_strConnectionStringSMS)
                cnSMS.Open()

                Using cmd As New SqlCommand(strSql, cnSMS)
                    ' A Nothing item type is sent as an empty string, because a parameter whose
                    ' value is null would not be supplied to the query. It then matches only lines
                    ' whose type is the empty string.
                    cmd.Parameters.Add(New SqlParameter("@OrderItemType", If(strOrderItemType, "")))
                    If strRun <> "0" Then
                        cmd.Parameters.Add(New SqlParameter("@Run", strRun))
                    End If
                    Using da As New SqlDataAdapter(cmd)
                        Dim table As New DataTable("Orders")
                        da.Fill(table)
                        Return table
                    End Using
                End Using

                cnSMS.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSOrders.GetOrdersPickByProduct: Error retrieving data from table ""Orders"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Has the same shape as GetOrderDetailsPickByProduct but drops the active-order, ProductPick
    ''' and HAVING conditions and the group join. It therefore lists every order in range carrying
    ''' the product and type, whatever its pick state. There is no ORDER BY, so row order is
    ''' whatever the server returns.
    ''' </summary>
    Public Shared Function GetInactiveOrderDetailsPickByProduct(ByVal strRun As String, ByVal strOrderItemType As String, ByVal lngSMSProductID As Int64, ByVal dtStartDate As Date, ByVal dtEndDate As Date) As DataTable
        Try

            Dim strSql As String = "SELECT OrdersDetails.OrderID, Company.CompanyID, Company.CompanyCode, Company.CompanyName AS Company, SUM(OrdersDetails.ItemQuantity) AS ORD," & _
                                   "        SUM(OrdersDetails.OrderItemQuantity) AS PICK, SUM(OrdersDetails.OrderItemWeight) AS WGT, Orders.OrderNote, Company.CompanyCustomText2 " & _
                                   " FROM Orders  " & _
                                   " INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID" & _
                                   " INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID" & _
                                   " INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " & _
                                   " WHERE (Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(dtStartDate, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dtEndDate, "yyyy-MM-dd") & " 23:59:59', 102)) " & _
                                   "   AND (OrdersDetails.ProductID = " & lngSMSProductID & ") " & _
                                   " AND (OrdersDetails.OrderItemType = @OrderItemType)" & _
                                   IIf(strRun = "0", "", " AND (dbo.Company.CompanyTruckRunNo = CONVERT(INT, @Run)) ") & _
                                   " GROUP BY Company.CompanyID, Company.CompanyCode, Company.CompanyName, OrdersDetails.OrderID, Orders.OrderNote, Company.CompanyCustomText2 "
            Using cnSMS As New SqlConnection(g_strConnectionStringSMS)
                cnSMS.Open()

                Using cmd As New SqlCommand(strSql, cnSMS)
                    cmd.Parameters.Add(New SqlParameter("@OrderItemType", If(strOrderItemType, "")))
                    If strRun <> "0" Then
                        cmd.Parameters.Add(New SqlParameter("@Run", strRun))
                    End If
                    Using da As New SqlDataAdapter(cmd)
                        Dim table As New DataTable("Orders")
                        da.Fill(table)
                        Return table
                    End Using
                End Using

                cnSMS.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSOrders.GetOrdersPickByProduct: Error retrieving data from table ""Orders"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the order's CompanyID, or -1 when no order has that ID, because ExecuteScalar then
    ''' yields Nothing and the initial value is kept.
    ''' </summary>
    Public Shared Function GetSMSCompanyID(lngOrderID As Int64) As Int64
        Dim strErrors As List(Of String) = New List(Of String)
        Dim lngResultID As Int64 = -1
        Try

            Dim strSQL As String

            strSQL = "SELECT CompanyID FROM Orders WHERE [OrderID] = @OrderID"
            Using cnSMS As New SqlConnection(g_strConnectionStringSMS)
                cnSMS.Open()

                Using cmd = New SqlCommand(strSQL, cnSMS)
                    Dim objResult As Object

                    cmd.Parameters.Add(New SqlParameter("@OrderID", lngOrderID))
                    objResult = cmd.ExecuteScalar

                    If (Not objResult Is Nothing) Then
                        ' CType from Object goes through Visual Basic conversion, so both an int
                        ' and a bigint CompanyID convert to Int64. A NULL CompanyID arrives as
                        ' DBNull, fails the conversion and is rethrown as the wrapped exception.
                        lngResultID = CType(objResult, Int64)
                    End If
                End Using

                cnSMS.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSOrders.GetSMSCompanyID: Error selecting record in table ""Orders"": " & ex.Message, ex)
        End Try
        Return lngResultID
    End Function

    ''' <summary>
    ''' Returns the company address, state, suburb, postcode, order fields and the five custom texts
    ''' for one order. Because State and Suburb use inner joins, a company lacking a matching state
    ''' or suburb row yields an empty table, not a row with blanks.
    ''' </summary>
    Public Shared Function GetOrderDataForLabelPrinting(ByVal lngOrderID As Int64) As DataTable
        Try
            Dim strSql As String = "SELECT dbo.Company.CompanyID, dbo.Company.CompanyName, dbo.Company.CompanyAddress, dbo.Company.CompanyTruckRunNo, dbo.State.StateName, dbo.Suburb.SuburbName"
            strSql += " , dbo.Suburb.SuburbPostcode, dbo.Orders.OrderInstructions"
            strSql += " , dbo.Orders.OrderID, dbo.Orders.OrderNo, dbo.Orders.OrderCheckoutDate, Company.CompanyCustomText1, Company.CompanyCustomText2, Company.CompanyCustomText3, Company.CompanyCustomText4, Company.CompanyCustomText5"
            strSql += " FROM dbo.Orders"
            strSql += " INNER JOIN dbo.Company ON dbo.Orders.CompanyID = dbo.Company.CompanyID"
            strSql += " INNER JOIN dbo.State ON dbo.Company.StateID = dbo.State.StateID"
            strSql += " INNER JOIN dbo.Suburb ON dbo.Company.SuburbID = dbo.Suburb.SuburbID"
            strSql += " WHERE (dbo.Orders.OrderID = @OrderID)"

            Using cnSMS As New SqlConnection(g_strConnectionStringSMS)
                cnSMS.Open()
                Using cmd As New SqlCommand(strSql, cnSMS)
                    cmd.Parameters.Add(New SqlParameter("@OrderID", lngOrderID))

                    Using da As New SqlDataAdapter(cmd)
                        Dim table As New DataTable("Orders")
                        da.Fill(table)
                        Return table
                    End Using
                End Using
                cnSMS.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSOrders.GetOrderDataForLabelPrinting: Error retrieving data from table ""Orders"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Has the same parameters and return type as UpdateOrderProductScanned, so that method can be
    ''' called through this delegate.
    ''' </summary>
    Public Delegate Function UpdateOrderProductScannedDelegate(lngOrderID As Int64, lngCurrentProductID As Int64, decWeight As Decimal, intQTY As Integer, lngTransactionID As Int64, blnWeightBased As Boolean) As Boolean
    ''' <summary>
    ''' Records one scan against an order line. It adds the weight and quantity, appends the
    ''' transaction ID to the note as a serial number, and stamps the operator. It then flags the
    ''' line picked and the order inactive once the checks say so, and sets the packaged or
    ''' half-packaged flag. It returns True only when the line counts as picked after this scan. If
    ''' the line was already picked beforehand, it shows a message and returns False without writing
    ''' anything.
    ''' </summary>
    Public Shared Function UpdateOrderProductScanned(lngOrderID As Int64, lngProductID As Int64, decWeight As Decimal, intQTY As Integer, lngTransactionID As Int64, blnWeight As Boolean) As Boolean
        Dim blnProductPick As Boolean = False
        Try

            Using cn As New SqlConnection(g_strConnectionStringSMS)

                cn.Open()

                ' The check runs before any write, so a completed line never receives extra
                ' quantity or weight.
                If clsDBSMSOrdersDetails.CheckProductPicked(cn, lngOrderID, lngProductID) Then
                    clsMethods.ShowMessage("Product Already Picked and Cannot Be Added!", "Error", False, Nothing)
                    Exit Function
                End If

                Dim str As String

                'to avoid audits
                str = " SELECT OrderItemNote FROM OrdersDetails WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
                ' Appending "" turns a Nothing result into an empty string, so the note tests
                ' below always have text to work on.
                Dim strOrderItemNote As String = clsDBMethods.ExecuteScalar(cn, str) & ""
                ' The marker test is case-insensitive via ToUpper. With transaction 1001, an empty
                ' note becomes "SERIAL NO: 1001" and "Fragile" becomes "Fragile - SERIAL NO:
                ' 1001". A later scan of 1002 then gives "Fragile - SERIAL NO: 1001, 1002".
                If strOrderItemNote.ToUpper.Contains("SERIAL NO:") Then
                    strOrderItemNote = strOrderItemNote & ", " & lngTransactionID.ToString
                Else
                    If strOrderItemNote.Trim.Length > 0 Then strOrderItemNote = strOrderItemNote & " - "
                    strOrderItemNote = strOrderItemNote & "SERIAL NO: " & lngTransactionID.ToString
                End If


                ' The weight is written with the invariant culture so 1.5 stays "1.5" and not
                ' "1,5", which would break the SQL. Both totals are incremented on the server from
                ' their stored values rather than overwritten.
                str = " UPDATE OrdersDetails " & _
                      " SET  " & _
                      " OrderItemWeight = OrderItemWeight + " & decWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & _
                      " ,OrderItemQuantity = OrderItemQuantity + " & intQTY & " " & _
                      " ,OrderItemNote = @OrderItemNote " & _
                      " WHERE (OrderID = " & lngOrderID & ") " & _
                      " AND (ProductID = " & lngProductID & ")"
                ' SqlHelper is given the connection string, so this update runs on a separate
                ' connection from cn. The note travels as a parameter.
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, str, New SqlParameter("@OrderItemNote", strOrderItemNote))

                ' The second check, made after the increment, decides whether this scan completed
                ' the line. Its result sets both the ProductPick flag and the method's return
                ' value.
                If clsDBSMSOrdersDetails.CheckProductPicked(cn, lngOrderID, lngProductID) Then
                    str = "UPDATE OrdersDetails SET ProductPick = 1,OrderItemPickInfo = @OrderItemPickInfo WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
                    blnProductPick = True
                Else
                    str = "UPDATE OrdersDetails SET OrderItemPickInfo = @OrderItemPickInfo WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
                    blnProductPick = False
                End If
                ' OrderItemPickInfo is replaced, not appended, so it holds only the operator of
                ' the latest scan, prefixed by a space.
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, str, New SqlParameter("@OrderItemPickInfo", " " & g_strCurrentOperator))

                ' OrderInactive follows the current order-level check in both directions. It is
                ' set when the order counts as picked and cleared otherwise.
                Dim blnOrderPicked As Boolean = clsDBSMSOrdersDetails.CheckOrderPicked(cn, lngOrderID)
                str = " UPDATE Orders SET OrderInactive = " & clsMethods.ConvertBooleanToBit(blnOrderPicked) & " WHERE (OrderID = " & lngOrderID & ")"
                clsDBMethods.ExecuteNonQuery(cn, str)

                ' A fully picked order gets OrderPackaged 1 and OrderHalfPackaged 0, and any other
                ' order gets 0 and 1. After a first partial scan the order therefore shows as half
                ' packaged, which GetOrders returns in OrderHalfPackaged.
                Dim blnOrderFullyPicked As Boolean = clsDBSMSOrdersDetails.CheckOrderFullyPicked(cn, lngOrderID)
                Dim intFullPack = 1
                Dim intHalfPack = 0
                If blnOrderFullyPicked = False Then
                    intFullPack = 0
                    intHalfPack = 1
                End If

                str = " UPDATE Orders " & _
                      " SET   " & _
                      "  OrderPackaged = " & intFullPack.ToString & _
                      "  ,OrderHalfPackaged = " & intHalfPack.ToString & _
                      " WHERE (OrderID = " & lngOrderID & ")"
                clsDBMethods.ExecuteNonQuery(cn, str)


                cn.Close()

            End Using
        Catch ex As Exception
            ' Failures are logged and shown, not rethrown. The caller receives whatever
            ' blnProductPick held when the error occurred.
            Call Log.LogError("UpdateOrderProductScanned_SMS", ex)
            clsMethods.ShowMessage("Exception Number: " & Err.Number.ToString() _
                         & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString(), "Error", False, Nothing)
        End Try
        Return blnProductPick
    End Function

    Friend Shared Sub UpdateOrder(ByVal lngOrderID As Int64, ByVal ParamArray aspParams As SqlParameter())
        Dim astrFieldValues As New List(Of String)

        Try
            ' Generate field=value pairs for each parameter.
            For Each sp As SqlParameter In aspParams
                ' All names are validated before any connection opens, so one bad name stops the
                ' whole update without touching the database.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The column name is the parameter name without its '@', bracketed so names that
                ' are keywords or contain spaces still work.
                astrFieldValues.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            ' Create SQL statement.
            Dim strSQL As String
            strSQL = "UPDATE [Orders] SET " & String.Join(", ", astrFieldValues.ToArray()) & " WHERE [OrderID] = @OrderID"

            Using cnSMS As New SqlConnection(g_strConnectionStringSMS)
                cnSMS.Open()

                Using cmd As New SqlCommand(strSQL, cnSMS)
                    cmd.Parameters.Add(New SqlParameter("@OrderID", lngOrderID))
                    ' The caller's parameter objects are added to this command as they are, so
                    ' their values and types are sent exactly as the caller set them.
                    cmd.Parameters.AddRange(aspParams)
                    cmd.ExecuteNonQuery()
                End Using

                cnSMS.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSOrders.UpdateOrder: Error updating record in table ""Orders"": " & ex.Message, ex)
        End Try
    End Sub

End Class
