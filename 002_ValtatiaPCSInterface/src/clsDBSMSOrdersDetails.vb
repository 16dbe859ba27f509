' Reads, updates, checks and locks order lines in the OrdersDetails table on the SMS database.
' Most methods open their own connection from g_strConnectionStringSMS and dispose it in a Using
' block. The two pick checks instead run on a connection the caller passes in and leave it open.
' The generic read and update methods turn each SqlParameter's name, minus its leading "@", into a
' column name, so callers choose columns by naming parameters after them. The lock methods share
' three columns: LockUnlockOrderDetail writes the flag, time and machine, GetOrderDetailLockedBy
' reads them back against a configured expiry, and UnLockAllOrderDetailsByMachineName clears one
' machine's flags in bulk.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Public Class clsDBSMSOrdersDetails

#Region "Private Subs/Methods"

    ''' <summary>
    ''' Create and fill a datatable
    ''' </summary>
    ''' <param name="aspParams"></param>
    ''' <returns>DataTable containing requested data</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ParamArray aspParams As SqlParameter()) As DataTable
        ' Returns every listed column of the matching order lines, or of all lines when no
        ' parameters are given; each parameter adds one equality test and the tests are joined
        ' with AND. Example: @OrderID = 5 and @ProductID = 12 give WHERE [OrderID] = @OrderID AND
        ' [ProductID] = @ProductID. Any failure, including a badly named parameter, is rethrown as
        ' ApplicationException with the original as its inner exception.
        Try

            Dim strSql As String
            Dim objParam As SqlParameter
            Dim listWhereClause As New List(Of String)

            strSql = "SELECT [OrderID], [ProductID], [OrderItemType], [ItemUnitPrice], [ItemQuantity], " _
                   & "[OrderItemWeight], [ProductPick], [PriceChangeReason], [OrderItemWeightBased], " _
                   & "[InPickingList], [OrderItemNote], [OrderItemQuantity], [OrderDetailsID], " _
                   & "[OrderItemPickInfo], [OrderItemStatusCode], [OrderItemReady] FROM [OrdersDetails]"

            'Build optional WHERE clause
            For Each objParam In aspParams
                'Make sure parameter starts with "@"
                If objParam.ParameterName.StartsWith("@") = False Then
                    ' The check runs before any SQL is built because the same name serves as the
                    ' placeholder and, without its "@", as the column name.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                'remove leading "@" of parameter name and add to where clause
                listWhereClause.Add("[" & objParam.ParameterName.Trim(New Char() {"@"}) & "] = " & objParam.ParameterName)
            Next
            If listWhereClause.Count > 0 Then strSql &= " WHERE " & Join(listWhereClause.ToArray, " AND ")

            Using objConnection As New SqlConnection(g_strConnectionStringSMS)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSql, objConnection)
                    objCommand.Parameters.AddRange(aspParams)
                    Using objAdapter As New SqlDataAdapter(objCommand)
                        GetDataTable = New DataTable("OrdersDetails")
                        objAdapter.Fill(GetDataTable)
                    End Using
                End Using
                objConnection.Close()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsSMSOrdersDetails.GetDataTable: Error retrieving data from table ""OrdersDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Create and fill a DataSet, using "LIKE" with associated string parameters in WHERE clause.
    ''' Nonstring parameters use "="
    ''' </summary>
    ''' <param name="aspParams"></param>
    ''' <returns>DataSet containing requested data</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSetLike(ParamArray aspParams As SqlParameter()) As DataSet
        ' Builds the same query as GetDataTable, but a parameter whose Value is a String is
        ' matched with LIKE, so the caller supplies any wildcards; every other value type, DBNull
        ' included, uses =. Example: @OrderItemNote = "%ABC%" with @OrderID = 5 gives WHERE
        ' [OrderItemNote] LIKE @OrderItemNote AND [OrderID] = @OrderID. A string holding no
        ' wildcard characters matches as an equality test would.
        Try

            Dim strSql As String
            Dim objParam As SqlParameter
            Dim listWhereClause As New List(Of String)

            strSql = "SELECT [OrderID], [ProductID], [OrderItemType], [ItemUnitPrice], [ItemQuantity], " _
                   & "[OrderItemWeight], [ProductPick], [PriceChangeReason], [OrderItemWeightBased], " _
                   & "[InPickingList], [OrderItemNote], [OrderItemQuantity], [OrderDetailsID], " _
                   & "[OrderItemPickInfo], [OrderItemStatusCode], [OrderItemReady] FROM [OrdersDetails]"

            'Build optional WHERE clause
            For Each objParam In aspParams
                'Make sure parameter starts with "@"
                If objParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                'remove leading "@" of parameter name and add to where clause
                If TypeOf objParam.Value Is String Then
                    listWhereClause.Add("[" & objParam.ParameterName.Trim(New Char() {"@"}) & "] LIKE " & objParam.ParameterName)
                Else
                    listWhereClause.Add("[" & objParam.ParameterName.Trim(New Char() {"@"}) & "] = " & objParam.ParameterName)
                End If
            Next
            If listWhereClause.Count > 0 Then strSql &= " WHERE " & Join(listWhereClause.ToArray, " AND ")

            Using objConnection As New SqlConnection(g_strConnectionStringSMS)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSql, objConnection)
                    objCommand.Parameters.AddRange(aspParams)
                    Using objAdapter As New SqlDataAdapter(objCommand)
                        GetDataSetLike = New DataSet
                        ' The rows land in a DataTable named OrdersDetails inside the new DataSet,
                        ' so the result is reached as Tables("OrdersDetails").
                        objAdapter.Fill(GetDataSetLike, "OrdersDetails")
                    End Using
                End Using
                objConnection.Close()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsSMSOrdersDetails.GetDataSetLike: Error retrieving data from table ""OrdersDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Updates a record in table
    ''' </summary>
    ''' <param name="intOrderID">Primary Key</param>
    ''' <param name="intProductID">Primary Key</param>
    ''' <param name="aspParams">Parameters to update - otherwise left alone</param>
    ''' <remarks></remarks>
    Friend Shared Sub Update(ByVal intOrderID As Integer, ByVal intProductID As Integer, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)
        ' Writes only the columns named by aspParams to the line keyed by order and product;
        ' columns not passed keep their values. At least one parameter is required, since the SET
        ' list is built solely from them. aspParams must not contain @OrderID or @ProductID,
        ' because those names are added to the command separately for the WHERE clause. Example:
        ' Update(5, 12, @ProductPick = 1) runs UPDATE [OrdersDetails] SET [ProductPick] =
        ' @ProductPick WHERE [OrderID] = @OrderID AND [ProductID] = @ProductID.
        Dim strSql As String
        Dim objParam As SqlParameter
        Dim listSetClause As New List(Of String)

        Try
            'Build SET clause comparing parameter to parameter bound
            For Each objParam In aspParams
                'Make sure parameter starts with "@"
                If objParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If
                'remove leading "@" of parameter name and add to where clause
                listSetClause.Add("[" & objParam.ParameterName.TrimStart(New Char() {"@"}) & "] = " & objParam.ParameterName)
            Next objParam

            strSql = "UPDATE [OrdersDetails] SET " & String.Join(", ", listSetClause.ToArray) & " WHERE [OrderID] = @OrderID AND [ProductID] = @ProductID"

            Using objConnection As New SqlConnection(g_strConnectionStringSMS)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSql, objConnection)
                    objCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    objCommand.Parameters.Add("@ProductID", SqlDbType.Int).Value = intProductID
                    objCommand.Parameters.AddRange(aspParams)
                    ' The affected row count is not checked, so a key that matches no line
                    ' completes without error.
                    objCommand.ExecuteNonQuery()
                End Using
                objConnection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsSMSOrdersDetails.Update: Error updating record in table ""OrdersDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks to see if a product has been picked
    ''' </summary>
    ''' <param name="SQLConnection"></param>
    ''' <param name="lngOrderID"></param>
    ''' <param name="lngProductID"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Friend Shared Function CheckProductPicked(ByVal SQLConnection As SqlConnection, ByVal lngOrderID As Long, ByVal lngProductID As Long) As Boolean
        ' Runs on the caller's connection, which must already be open; only the reader opened here
        ' is closed. A line counts as picked when ItemQuantity is at most the amount recorded for
        ' it. That amount is OrderItemWeight for lines whose OrderItemType is "kg" or "kilo" in
        ' any letter case, and OrderItemQuantity for all other lines.
        Dim strSql As String
        Dim intQuantity As Decimal
        Dim intOrderQuantity As Decimal
        Dim strItemType As String
        Dim reader As SqlDataReader
        Dim blnProductPicked As Boolean = False
        Dim QuantityOrderQty As Decimal
        Dim intWeight As Decimal

        strSql = "SELECT OrderItemQuantity, ItemQuantity, OrderItemWeight, OrderItemType FROM OrdersDetails WHERE (OrderID = @OrderID) AND (ProductID = @ProductID)"

        Dim SqlCommand As New SqlCommand(strSql, SQLConnection)
        SqlCommand.Parameters.AddWithValue("@OrderID", lngOrderID).Value = lngOrderID
        SqlCommand.Parameters.AddWithValue("@ProductID", lngProductID).Value = lngProductID

        reader = SqlCommand.ExecuteReader()

        Try
            ' If several rows match, the values of the last row read are the ones compared.
            While reader.Read()
                intQuantity = reader("ItemQuantity")
                intOrderQuantity = reader("OrderItemQuantity")
                intWeight = reader("OrderItemWeight")
                strItemType = reader("OrderItemType")
            End While
        Finally
            ' The reader is closed in Finally so the caller's connection is free for its next
            ' command even when reading a column throws.
            reader.Close()
        End Try

        ' Example: type "KG" with ItemQuantity 2.5 and OrderItemWeight 2.7 gives True; type "pcs"
        ' with ItemQuantity 3 and OrderItemQuantity 2 gives False. With no matching row nothing is
        ' read, the type matches neither unit name and both quantities stay 0, so the result is
        ' True.
        If LCase(strItemType) = "kg" Or LCase(strItemType) = "kilo" Then
            If intQuantity <= intWeight Then
                blnProductPicked = True
            End If
        Else
            If intQuantity <= intOrderQuantity Then
                blnProductPicked = True
            End If
        End If

        Return blnProductPicked

    End Function

    ''' <summary>
    ''' Checks on the order level, see if all products have been picked.
    ''' </summary>
    ''' <param name="objSQLConnection"></param>
    ''' <param name="lngOrderID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckOrderPicked(ByVal objSQLConnection As SqlConnection, ByVal lngOrderID As Long) As Boolean
        ' Returns True when no line of the order has ProductPick = 0, which includes an order with
        ' no lines at all; one unpicked line makes it False. Lines whose ProductPick is NULL are
        ' not counted as unpicked, since NULL = 0 is not true in SQL.
        Try
            Dim strSQL As String

            strSQL = "SELECT COUNT(OrderID) " _
                   & " FROM OrdersDetails " _
                   & " WHERE (OrderID = " & lngOrderID & ") " _
                   & "AND (ProductPick = 0)"
            If CInt(clsDBMethods.ExecuteScalar(objSQLConnection, strSQL)) > 0 Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            Throw New ApplicationException("clsSMSOrdersDetails.CheckOrderPicked: Error selecting record in table ""OrdersDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks on the order level, see if all products have been fully picked.
    ''' </summary>
    ''' <param name="objSQLConnection"></param>
    ''' <param name="lngOrderID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckOrderFullyPicked(ByVal objSQLConnection As SqlConnection, ByVal lngOrderID As Long) As Boolean
        ' Returns False as soon as any one line has OrderItemQuantity < ItemQuantity. An order
        ' with no such line, or no lines at all, gives True.
        Try
            Dim strSQL As String

            ' A line where either quantity is NULL fails the < test and is not counted, so that
            ' line alone never makes the result False.
            strSQL = "SELECT COUNT(OrderID) " _
                   & " FROM OrdersDetails " _
                   & " WHERE (OrderID = " & lngOrderID & ") " _
                   & "AND (OrderItemQuantity < ItemQuantity)"
            If CInt(clsDBMethods.ExecuteScalar(objSQLConnection, strSQL)) > 0 Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            Throw New ApplicationException("clsSMSOrdersDetails.CheckOrderFullyPicked: Error selecting record in table ""OrdersDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets the machinename in which the orderdetail lock is obtained.
    ''' </summary>
    ''' <param name="lngOrderID"></param>
    ''' <param name="lngProductID"></param>
    ''' <param name="strMachineName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetOrderDetailLockedBy(ByVal lngOrderID As Long, ByVal lngProductID As Long, ByVal strMachineName As String) As String
        ' Returns the name of another machine holding an unexpired lock on this order line. It
        ' returns "" when the line is missing, not locked, locked by strMachineName itself, or
        ' locked longer ago than the allowed duration. Only the first matching row is examined,
        ' and the Config lookup happens only when a row exists.
        Try
            Dim strResult As String = ""
            Dim strSQL As String
            Dim dt As DataTable
            Dim blnOrderLock As Boolean
            Dim strOrderLockMachine As String
            Dim dtmOrderLockDate As DateTime
            Dim MaxLockDuration As Integer
            Dim OrderLockSeconds As String
            strSQL = "SELECT * FROM OrdersDetails" & " WHERE OrderID = " & lngOrderID & " AND [ProductID]=" & lngProductID
            dt = clsDBMethods.GetDataTable(g_strConnectionStringSMS, strSQL, "tbOrderDetails")
            If dt.Rows.Count > 0 Then
                strSQL = "SELECT fldConfigValue FROM Config WHERE fldConfigKey = 'DefaultOrderLockSeconds'"
                OrderLockSeconds = clsDBMethods.ExecuteScalar(g_strConnectionStringSMS, strSQL) & ""
                ' An empty DefaultOrderLockSeconds value falls back to 60 seconds; any other value
                ' goes through clsMethods.ParseInteger with 0 as its fallback argument.
                If OrderLockSeconds = "" Then
                    MaxLockDuration = 60
                Else
                    MaxLockDuration = clsMethods.ParseInteger(OrderLockSeconds, 0)
                End If
                With dt.Rows(0)
                    blnOrderLock = clsMethods.ParseBoolean(.Item("OrdersDetailLock"))
                    strOrderLockMachine = "" & .Item("OrdersDetailLockMachine")
                    dtmOrderLockDate = clsMethods.ParseDateTime(.Item("OrdersDetailLockDate"))
                    'Orderdetail locked by another machine
                    If blnOrderLock = True And strOrderLockMachine.Trim.ToUpper <> strMachineName.Trim.ToUpper Then
                        ' The lock lasts MaxLockDuration seconds from its stored date. Example:
                        ' locked at 10:00:00 with 60 seconds allowed, a call at 10:00:30 returns
                        ' the locking machine and a call at 10:01:05 returns "". The stored date
                        ' comes from the server's GETDATE() in LockUnlockOrderDetail but is
                        ' compared with this machine's clock.
                        If DateAdd(DateInterval.Second, MaxLockDuration, dtmOrderLockDate) > DateTime.Now Then
                            'Orderdetail locked Lock is not expired
                            strResult = strOrderLockMachine
                        End If
                    End If
                End With
            End If
            Return strResult
        Catch ex As Exception
            Throw New ApplicationException("clsSMSOrdersDetails.GetOrderDetailLockedBy: Error processing data from table ""OrdersDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Clears the lock flag on every order line, across all orders, whose lock machine equals
    ''' strMachineName; the machine name and lock date are left as they were. A Nothing name is sent
    ''' as an empty string, which matches only lines with an empty machine name.
    ''' </summary>
    Public Shared Sub UnLockAllOrderDetailsByMachineName(ByVal strMachineName As String)
        Try
            Dim strSQL As String
            strSQL = "UPDATE OrdersDetails"
            strSQL = strSQL & " SET OrdersDetailLock = 0"
            strSQL = strSQL & " WHERE OrdersDetailLockMachine=@MachineName"
            Using objConnection As New SqlConnection(g_strConnectionStringSMS)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSQL, objConnection)
                    objCommand.Parameters.AddWithValue("@MachineName", If(strMachineName, ""))
                    objCommand.ExecuteNonQuery()
                End Using
                objConnection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsSMSOrdersDetails.UnLockOrderDetailAll: Error processing data from table ""OrdersDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Locking sets the flag, the server time and the machine name on the line whatever its current
    ''' owner, so any test against another machine's lock has to happen before this call. Unlocking
    ''' changes the line only when it belongs to strMachineName or has no owner, and then also
    ''' stamps the time and this machine's name.
    ''' </summary>
    Public Shared Sub LockUnlockOrderDetail(ByVal lngOrderID As Long, ByVal lngProductID As Long, ByVal strMachineName As String, ByVal blnLock As Boolean)
        Try
            Dim strSQL As String
            strSQL = "UPDATE OrdersDetails "
            If blnLock = True Then
                strSQL = strSQL & " SET OrdersDetailLock = 1"
            Else
                strSQL = strSQL & " SET OrdersDetailLock = 0"
            End If
            strSQL = strSQL & " , OrdersDetailLockDate = GETDATE()"
            strSQL = strSQL & " , OrdersDetailLockMachine =@MachineName"

            If blnLock = True Then
                strSQL = strSQL & " WHERE [OrderID]=" & lngOrderID & " AND [ProductID]=" & lngProductID
            Else
                ' Example: a line locked by PC2 and unlocked from PC1 matches no row, so nothing
                ' changes and no error is raised.
                strSQL = strSQL & " WHERE [OrderID]=" & lngOrderID & " AND [ProductID]=" & lngProductID _
                                & " AND (OrdersDetailLockMachine=@MachineName" _
                                & " OR OrdersDetailLockMachine=''" _
                                & " OR OrdersDetailLockMachine IS Null) "
            End If
            Using objConnection As New SqlConnection(g_strConnectionStringSMS)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSQL, objConnection)
                    objCommand.Parameters.AddWithValue("@MachineName", If(strMachineName, ""))
                    objCommand.ExecuteNonQuery()
                End Using
                objConnection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsSMSOrdersDetails.LockUnlockOrderDetail: Error processing data from table ""OrdersDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses SQL REPLACE to remove every occurrence of strTransactionID from the note of one order
    ''' line, leaving the surrounding text and separators in place. Example: the note "A;T1;B" with
    ''' ID "T1" becomes "A;;B". A NULL note stays NULL. The two keys are sent with types inferred
    ''' from Long values.
    ''' </summary>
    Friend Shared Sub RemoveTransactionIDInOrderItemNote(ByVal lngOrderID As Long, ByVal lngProductID As Long, ByVal strTransactionID As String)
        Dim strSql As String
        Dim objParam As SqlParameter
        Dim listSetClause As New List(Of String)

        Try

            strSql = "UPDATE [OrdersDetails] "
            strSql = strSql & " SET OrderItemNote = Replace(OrderItemNote, @TransactionID, '') "
            strSql &= "WHERE [OrderID] = @OrderID AND [ProductID]=@ProductID"

            Using objConnection As New SqlConnection(g_strConnectionStringSMS)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSql, objConnection)
                    objCommand.Parameters.Add(New SqlParameter("@OrderID", lngOrderID))
                    objCommand.Parameters.Add(New SqlParameter("@ProductID", lngProductID))
                    objCommand.Parameters.Add(New SqlParameter("@TransactionID", strTransactionID))
                    objCommand.ExecuteNonQuery()
                End Using
                objConnection.Close()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSOrdersDetails.RemoveTransactionIDInOrderItemNote: Error updating record in table ""OrdersDetails"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
