' Reads and updates an order-picking database through the connection string
' g_strConnectionStringSMS. Most reads go through ReturnSQLDatabaseTableDataset_SMS, which returns
' Nothing when the connection string is empty or the query fails. Callers then fail on .Tables
' inside their own Try and fall back to their default result. Picking updates always run in the
' same sequence: write the scanned amount to the OrdersDetails row, re-test that row to set
' ProductPick, then recompute Orders.OrderInactive from the ProductPick flags and
' OrderPackaged/OrderHalfPackaged from the quantities. Back orders are built by
' CreateNewOrderBasedOnExisting_SMS, which copies an Orders row, and AddItemToExistingOrder_SMS,
' which copies a detail row's unpicked remainder into it; AddItemToNewOrder_SMS chains the two.
' Every routine catches its own exceptions and shows them in a message box instead of rethrowing.
Imports System.Data.SqlClient
Imports Valtatia.Logging
Imports Microsoft.ApplicationBlocks.Data

''' <summary>
''' The members share global state set elsewhere: g_strConnectionStringSMS for every query,
''' g_strCurrentOperator for the pick info, and g_intOrderNoProductStatus for back-order note
''' wording.
''' </summary>
Module mdlSalesManagementSystem


    ''' <summary>
    ''' Looks up one value in the Config table by fldConfigKey and returns "" when there is no row,
    ''' the value is NULL, or the lookup fails. If the key appears more than once, the first row
    ''' returned wins.
    ''' </summary>
    Public Function GetSMSConfigItem(strConfigKey As String) As String

        Dim strConfigValue As String

        Try
            'Default Value
            strConfigValue = ""

            ' Doubling single quotes keeps a key such as O'Brien inside the literal as 'O''Brien'.
            ' If the helper returns Nothing, the .Tables access below throws and the Catch leaves
            ' the default "".
            Dim dstSMS As DataSet = ReturnSQLDatabaseTableDataset_SMS("SELECT fldConfigValue FROM Config WHERE fldConfigKey = '" & Replace(strConfigKey, "'", "''") & "'")

            If dstSMS.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dstSMS.Tables(0).Rows(0)(0)) Then
                    ' The Object value is converted to String implicitly.
                    strConfigValue = dstSMS.Tables(0).Rows(0)(0)
                End If
            End If

        Catch ex As Exception

            ' Inside a Catch, Err() is filled from the caught exception, so the dialog shows its
            ' VB error number next to the full exception text. Execution then falls through to the
            ' Return with whatever value was set so far.
            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return strConfigValue
    End Function

    ''' <summary>
    ''' Upserts a Config value: a SELECT on the key decides between UPDATE and INSERT. No return
    ''' value is ever assigned, so callers only learn of a failure through the message box.
    ''' </summary>
    Public Function SetSMSConfigItem(strConfigKey As String, strConfigValue As String)

        Dim SQLQuery As String

        Try
            ' This is the same key lookup as GetSMSConfigItem. Only the row count is used, not the
            ' stored value.
            SQLQuery = "SELECT fldConfigValue FROM Config WHERE fldConfigKey = '" & Replace(strConfigKey, "'", "''") & "'"

            'CHECK TO SEE IF KEY EXISTS
            Dim dstSMS As DataSet = ReturnSQLDatabaseTableDataset_SMS(SQLQuery)

            'KEY EXISTS AND UPDATE VALUE
            If dstSMS.Tables(0).Rows.Count > 0 Then
                ' An existing key has its value overwritten; both key and value have their quotes
                ' doubled.
                SQLQuery = "UPDATE Config SET fldConfigValue = '" & Replace(strConfigValue, "'", "''") & "' WHERE fldConfigKey = '" & Replace(strConfigKey, "'", "''") & "'"
            Else
                ' A missing key gets a new row holding both columns.
                SQLQuery = "INSERT INTO Config (fldConfigKey,fldConfigValue) VALUES('" & Replace(strConfigKey, "'", "''") & "', '" & Replace(strConfigValue, "'", "''") & "')"
            End If

            ' The existence check and the write are separate commands on separate connections,
            ' with no transaction around them.
            SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' This is the central read helper. It returns a DataSet for strSQL, or Nothing when the
    ''' connection string is empty (Exit Try skips the assignment, so the function value keeps its
    ''' default) or when ExecuteDataset throws. On a failure the user therefore sees this message
    ''' box and then usually a second one, because the caller's .Tables(0) access throws a
    ''' NullReferenceException.
    ''' </summary>
    Public Function ReturnSQLDatabaseTableDataset_SMS(ByVal strSQL As String) As DataSet

        Dim strConnection As String
        Dim ds As DataSet

        Try
            ' The local copy is only used for the emptiness test; the query itself reads the
            ' global again.
            strConnection = g_strConnectionStringSMS

            'CHECK IF THE CONNECTION STRING IS NULL OR EMPTY
            If strConnection = "" Then Exit Try

            ' strSQL is sent as plain text, so each caller is responsible for building it,
            ' including any quote escaping.
            ds = SqlHelper.ExecuteDataset(g_strConnectionStringSMS, CommandType.Text, strSQL)

            'Return DataSet
            ReturnSQLDatabaseTableDataset_SMS = ds

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' The arguments are joined into the SQL text as given, so callers must quote and escape any
    ''' values in strCriteria. The function returns the last non-null value of the first column
    ''' across all rows. It returns Nothing when there is no row, every value is NULL, or any error
    ''' occurs. Errors are shown in a message box.
    ''' </summary>
    Public Function GetFieldFromTable_SMS(strFieldName As String, strTable As String, strCriteria As String) As Object
        Dim mySqlCommand As System.Data.SqlClient.SqlCommand
        Dim mySqlDataReader As System.Data.SqlClient.SqlDataReader
        Dim objField As Object
        Dim strExecuteString As String

        ' Setting Nothing up front means the error path and the no-row path return the same value.
        objField = Nothing

        Try

            ' Example: ("OrderItemNote", "OrdersDetails", "(OrderID = 5) AND (ProductID = 7)")
            ' produces SELECT OrderItemNote FROM OrdersDetails WHERE (OrderID = 5) AND (ProductID
            ' = 7).
            strExecuteString = "SELECT " & strFieldName & " FROM " & strTable & " WHERE " & strCriteria

            ' The Using block disposes the connection whether the read completes or throws.
            Using mySqlConnection As New System.Data.SqlClient.SqlConnection(g_strConnectionStringSMS)
                mySqlCommand = New System.Data.SqlClient.SqlCommand(strExecuteString, mySqlConnection)

                mySqlConnection.Open()

                mySqlDataReader = mySqlCommand.ExecuteReader()

                Do While mySqlDataReader.Read()
                    If Not mySqlDataReader(0) Is DBNull.Value Then objField = mySqlDataReader(0)
                Loop

                ' On the normal path the reader is closed before the connection.
                mySqlDataReader.Close()
                mySqlConnection.Close()
            End Using
        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return objField
    End Function

    ''' <summary>
    ''' Undoes picking for one order line: it zeroes the picked quantity, the weight and
    ''' ProductPick, and cuts off the serial list from the note. The Orders-level flags are not
    ''' recomputed here. No return value is assigned.
    ''' </summary>
    Public Function ResetOrderProductPick_SMS(ByVal lngOrderID As Long, lngProductID As Long)

        Dim SQLQuery As String
        Dim strOrderItemNote As String

        Try
            ' The note is read first so that any text before the serial list survives the reset.
            strOrderItemNote = GetOrderItemNote_SMS(lngOrderID, lngProductID)
            ' The search is case-sensitive (binary), so only the exact upper-case marker is found.
            If InStr(strOrderItemNote, "SERIAL NO", CompareMethod.Binary) > 0 Then
                ' InStr is 1-based, so Mid keeps the characters before the marker. For example,
                ' "Fragile SERIAL NO: 12, 13" becomes "Fragile ", and a note that starts with the
                ' marker becomes "".
                strOrderItemNote = Mid(strOrderItemNote, 1, InStr(strOrderItemNote, "SERIAL NO", CompareMethod.Binary) - 1)
            End If


            'UPDATE SQL FIELD
            SQLQuery = "UPDATE OrdersDetails SET OrderItemQuantity =  0, OrderItemWeight =  0, ProductPick = 0, OrderItemNote = '" & Replace(strOrderItemNote, "'", "''") & "' WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
            ' The rewritten note is stored with its quotes doubled, in the same statement as the
            ' zeroed counters.
            SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' Returns OrderItemNote from the first detail row for the order and product, or "" when there
    ''' is no row or the read fails.
    ''' </summary>
    Public Function GetOrderItemNote_SMS(ByVal lngOrderID As Long, lngProductID As Long) As String

        Dim strOrderItemNote As String

        Try
            'Default Value
            strOrderItemNote = ""

            ' The IDs are Long values, so concatenating them produces plain digits and needs no
            ' quoting.
            Dim dstSMS = ReturnSQLDatabaseTableDataset_SMS("SELECT OrderItemNote FROM OrdersDetails WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")")

            If dstSMS.Tables(0).Rows.Count > 0 Then
                strOrderItemNote = ConvertNullToEmptyString(dstSMS.Tables(0).Rows(0)("OrderItemNote"))
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' Assigning to the function name sets the return value, just as Return would.
        GetOrderItemNote_SMS = strOrderItemNote
    End Function

    ''' <summary>
    ''' Returns the CompanyID of the order, or 0 when the order is missing or the read fails. A NULL
    ''' CompanyID cannot convert to Long, so it also ends in the Catch with 0.
    ''' </summary>
    Public Function GetSMSCompanyID(lngOrderID As Long) As Long

        Dim lngCompanyID As Long

        Try
            'Default Value
            lngCompanyID = 0

            ' SELECT * fetches every column, but only CompanyID is used.
            Dim dstSMS = ReturnSQLDatabaseTableDataset_SMS("SELECT * FROM Orders WHERE (OrderID = " & lngOrderID & ")")

            If dstSMS.Tables(0).Rows.Count > 0 Then
                ' Only the first row is read; OrderID is expected to pick out a single order.
                lngCompanyID = dstSMS.Tables(0).Rows(0)("CompanyID")
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return lngCompanyID
    End Function

    ''' <summary>
    ''' Reads OrderItemNote from the first detail row for the order and product, fetching every
    ''' column with SELECT *.
    ''' </summary>
    Public Function GetSMSItemNote(lngOrderID As Long, lngProductID As Long) As String

        Dim strItemNote As String

        Try
            'Default Value
            strItemNote = 0

            Dim dstSMS = ReturnSQLDatabaseTableDataset_SMS("SELECT * FROM OrdersDetails WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")")

            If dstSMS.Tables(0).Rows.Count > 0 Then
                strItemNote = dstSMS.Tables(0).Rows(0)("OrderItemNote")
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return strItemNote
    End Function

    ''' <summary>
    ''' Sets the ordered amount (ItemQuantity) of one line and clears its ProductPick flag. The
    ''' order-level flags are left as they are. No return value is assigned.
    ''' </summary>
    Public Function UpdateOrderProductOrdered_SMS(ByVal lngOrderID As Long, ByVal lngProductID As Long, ByVal intQTY As Integer)

        Dim SQLQuery As String

        Try
            ' intQTY is an Integer, so it is written as plain digits.
            SQLQuery = "UPDATE OrdersDetails  SET  ItemQuantity =  " & intQTY & ", ProductPick=0  WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
            SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' Records an absolute picked weight for one line, then reruns the line and order status
    ''' checks. CheckProductPickedOnOrder_SMS compares quantities, not weights, so changing the
    ''' weight alone sets ProductPick only when the picked quantity already meets the ordered
    ''' quantity.
    ''' </summary>
    Public Function UpdateOrderProductPickedWeight_SMS(ByVal lngOrderID As Long, lngProductID As Long, sngWeight As Single)

        Dim SQLQuery As String

        Try
            'UPDATE SQL FIELD
            SQLQuery = "UPDATE OrdersDetails SET OrderItemWeight =  " & sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) & "  WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
            ' The weight must be written before the checks below, because they read the stored
            ' row.
            SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)

            'TEST TO SEE IF THE ITEM IS NOW FULLY PICKED
            If CheckProductPickedOnOrder_SMS(lngOrderID, lngProductID) = True Then

                'ITEM IS PICKED
                SQLQuery = "UPDATE OrdersDetails SET ProductPick = 1,OrderItemPickInfo =' " & Replace(g_strCurrentOperator, "'", "''") & "' WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
                ' The line is marked picked and the operator's name is recorded.
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            Else

                'ITEM IS NOT PICKED
                SQLQuery = "UPDATE OrdersDetails SET OrderItemPickInfo =' " & Replace(g_strCurrentOperator, "'", "''") & "' WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
                ' In this branch ProductPick is left unchanged, so a line that was already flagged
                ' stays flagged. UpdateOrderProductPicked_SMS, by contrast, resets the flag to 0.
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            End If

            'TEST TO SEE IF THE ORDER IS NOW FULLY PICKED
            If CheckOrderPicked_SMS(lngOrderID) = True Then

                'YES - UPDATE THE ORDER INACTIVE
                SQLQuery = "UPDATE Orders SET OrderInactive = 1  WHERE (OrderID = " & lngOrderID & ")"
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            Else

                'NO WRITE ACTIVE
                SQLQuery = "UPDATE Orders SET OrderInactive = 0 WHERE (OrderID = " & lngOrderID & ")"
                ' Writing 0 here lets an order become active again after a line loses its pick
                ' flag.
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            End If

            'CHECK IF THE ORDER IS PICKED
            If CheckOrderFullyPicked_SMS(lngOrderID) = True Then

                'PICKED
                SQLQuery = "UPDATE Orders SET OrderPackaged = 1, OrderHalfPackaged = 0 WHERE (OrderID = " & lngOrderID & ")"
                ' Full and half packaged are always written as a complementary pair.
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            Else

                'HALF PACKAGED
                SQLQuery = "UPDATE Orders SET OrderPackaged = 0, OrderHalfPackaged = 1 WHERE (OrderID = " & lngOrderID & ")"
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function


    ''' <summary>
    ''' Sets the absolute picked quantity of one line and recomputes the line and order status.
    ''' Unlike the weight variant, it writes ProductPick = 0 when the quantity falls short. For
    ''' example, with ItemQuantity 10, intQTY 10 sets ProductPick 1, and a later intQTY 6 sets it
    ''' back to 0, with OrderInactive 0 and OrderHalfPackaged 1.
    ''' </summary>
    Public Function UpdateOrderProductPicked_SMS(ByVal lngOrderID As Long, lngProductID As Long, intQTY As Integer)

        Dim SQLQuery As String

        Try
            'UPDATE SQL FIELD
            SQLQuery = "UPDATE OrdersDetails SET OrderItemQuantity =  " & intQTY & "  WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
            ' The quantity is overwritten, not added to; scans that accumulate go through
            ' UpdateOrderProductScanned_SMS.
            SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)

            'TEST TO SEE IF THE ITEM IS NOW FULLY PICKED
            If CheckProductPickedOnOrder_SMS(lngOrderID, lngProductID) = True Then

                'ITEM IS PICKED
                SQLQuery = "UPDATE OrdersDetails SET ProductPick = 1,OrderItemPickInfo =' " & Replace(g_strCurrentOperator, "'", "''") & "' WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            Else

                'ITEM IS NOT PICKED
                SQLQuery = "UPDATE OrdersDetails SET ProductPick = 0, OrderItemPickInfo =' " & Replace(g_strCurrentOperator, "'", "''") & "' WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
                ' Clearing the flag here is what lets lowering the quantity un-pick a line.
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            End If

            'TEST TO SEE IF THE ORDER IS NOW FULLY PICKED
            If CheckOrderPicked_SMS(lngOrderID) = True Then

                'YES - UPDATE THE ORDER INACTIVE
                SQLQuery = "UPDATE Orders SET OrderInactive = 1  WHERE (OrderID = " & lngOrderID & ")"
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            Else

                'NO WRITE ACTIVE
                SQLQuery = "UPDATE Orders SET OrderInactive = 0 WHERE (OrderID = " & lngOrderID & ")"
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            End If

            'CHECK IF THE ORDER IS PICKED
            If CheckOrderFullyPicked_SMS(lngOrderID) = True Then

                'PICKED
                SQLQuery = "UPDATE Orders SET OrderPackaged = 1, OrderHalfPackaged = 0 WHERE (OrderID = " & lngOrderID & ")"
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            Else

                'HALF PACKAGED
                SQLQuery = "UPDATE Orders SET OrderPackaged = 0, OrderHalfPackaged = 1 WHERE (OrderID = " & lngOrderID & ")"
                SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' True when the first matching line has OrderItemQuantity &gt;= ItemQuantity. For example, 3
    ''' against 3 is True and 2 against 3 is False. No row or a failed read returns False.
    ''' </summary>
    Public Function CheckProductPickedOnOrder_SMS(lngOrderID As Long, lngProductID As Long) As Boolean

        Try
            CheckProductPickedOnOrder_SMS = False

            ' Because of the INNER JOIN with Product, a detail row whose ProductID has no Product
            ' row is not found, and the result is False.
            Dim dstSMS = ReturnSQLDatabaseTableDataset_SMS("SELECT OrdersDetails.* FROM OrdersDetails INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID WHERE (OrdersDetails.OrderID = " & lngOrderID & ") AND (OrdersDetails.ProductID = " & lngProductID & ")")

            If dstSMS.Tables(0).Rows.Count > 0 Then
                If dstSMS.Tables(0).Rows(0)("OrderItemQuantity") >= dstSMS.Tables(0).Rows(0)("ItemQuantity") Then
                    CheckProductPickedOnOrder_SMS = True
                End If
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' True when none of the order's detail rows has ProductPick = 0. An order with no detail rows
    ''' therefore counts as picked, and rows whose ProductPick is NULL do not match = 0 and do not
    ''' block it. A failed read returns False.
    ''' </summary>
    Public Function CheckOrderPicked_SMS(ByVal lngOrderID As Long) As Boolean

        Dim dstSMS As DataSet
        Try
            CheckOrderPicked_SMS = False

            dstSMS = ReturnSQLDatabaseTableDataset_SMS("SELECT * FROM OrdersDetails WHERE (OrderID = " & lngOrderID & ") AND (ProductPick = 0)")

            If dstSMS.Tables(0).Rows.Count > 0 Then
                CheckOrderPicked_SMS = False
            Else
                CheckOrderPicked_SMS = True
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' True when no detail row of the order has OrderItemQuantity &lt; ItemQuantity. Rows where
    ''' either column is NULL make the comparison unknown, so they are not counted. As in
    ''' CheckOrderPicked_SMS, zero rows means True and a failed read means False.
    ''' </summary>
    Public Function CheckOrderFullyPicked_SMS(lngOrderID As Long) As Boolean
        Dim dstSMS As DataSet
        Try
            CheckOrderFullyPicked_SMS = False

            ' Only quantities are compared, so weight-based lines count as complete by their
            ' quantity alone.
            dstSMS = ReturnSQLDatabaseTableDataset_SMS("SELECT * FROM OrdersDetails WHERE (OrderID = " & lngOrderID & ") AND (OrderItemQuantity < ItemQuantity)")

            If dstSMS.Tables(0).Rows.Count > 0 Then
                CheckOrderFullyPicked_SMS = False
            Else
                CheckOrderFullyPicked_SMS = True
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' Returns, as text, the OrderID of an order for this company whose checkout falls on the same
    ''' calendar day and that does not yet contain lngProductID. Otherwise it returns "".
    ''' </summary>
    Public Function CheckCompanyOrderDailyExists_SMS(ByVal lngCompanyID As Long, lngProductID As Long, dteCheckoutDate As Date) As String
        Dim dstSMS As DataSet
        Try
            'Default Value
            CheckCompanyOrderDailyExists_SMS = ""

            'IGNORE IF GUEST
            If lngCompanyID = 0 Then Exit Try

            ' The date is formatted as yyyy-MM-dd and bounded from 00:00:00 to 23:59:59, so the
            ' time part of dteCheckoutDate has no effect on the window.
            dstSMS = ReturnSQLDatabaseTableDataset_SMS("SELECT dbo.Orders.* FROM dbo.Orders WHERE (dbo.Orders.CompanyID = " & lngCompanyID & ") And (dbo.Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(dteCheckoutDate, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dteCheckoutDate, "yyyy-MM-dd") & " 23:59:59', 102))")

            ' Only the first order returned is considered; if it already has the product, the
            ' result is "" even when another order that day does not.
            If dstSMS.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dstSMS.Tables(0).Rows(0)("OrderID")) Then
                    ' Location 0 means the product is looked for at any location.
                    If CheckProductOnOrder_SMS(dstSMS.Tables(0).Rows(0)("OrderID"), lngProductID, 0) = False Then
                        ' The OrderID value is converted to the String return type.
                        CheckCompanyOrderDailyExists_SMS = dstSMS.Tables(0).Rows(0)("OrderID")
                    End If
                End If
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' True when the order has a detail row for the product. A nonzero lngLocationID also requires
    ''' Product.ProductLocationID to match, while 0 disables the location filter.
    ''' </summary>
    Public Function CheckProductOnOrder_SMS(lngOrderID As Long, lngProductID As Long, lngLocationID As Long) As Boolean
        Dim dstSMS As DataSet
        Dim strSQL As String
        Try
            CheckProductOnOrder_SMS = False

            If lngLocationID = 0 Then
                ' The INNER JOIN means a product with no Product row is reported as absent.
                strSQL = "SELECT OrdersDetails.* FROM OrdersDetails INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID WHERE (OrdersDetails.OrderID = " & lngOrderID & ") AND (OrdersDetails.ProductID = " & lngProductID & ")"
            Else
                strSQL = "SELECT OrdersDetails.* FROM OrdersDetails INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID WHERE (OrdersDetails.OrderID = " & lngOrderID & ") AND (OrdersDetails.ProductID = " & lngProductID & ") AND (Product.ProductLocationID = " & lngLocationID & ")"
            End If
            dstSMS = ReturnSQLDatabaseTableDataset_SMS(strSQL)

            If dstSMS.Tables(0).Rows.Count > 0 Then
                CheckProductOnOrder_SMS = True
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' Creates a back order copied from lngOrderID and dated dteOrderDate, then copies the
    ''' product's unpicked remainder into it. It returns the new OrderID as text, or "" when the
    ''' copy fails.
    ''' </summary>
    Public Function AddItemToNewOrder_SMS(lngOrderID As Long, lngCompanyID As Long, lngProductID As Long, dteOrderDate As Date) As String
        AddItemToNewOrder_SMS = ""

        Try
            'Check If Order Is Already Existing For That Date For That Company
            Dim lngNewOrderID As Long = CreateNewOrderBasedOnExisting_SMS(dteOrderDate, lngOrderID)
            ' A result of 0 means the source order was not found or the insert failed, so no
            ' detail row is added.
            If lngNewOrderID = 0 Then Exit Try
            ' The Long ID is stored as the String result, and that result doubles as the target ID
            ' for the next call.
            AddItemToNewOrder_SMS = lngNewOrderID

            ' The function's own current value (the new ID text) is passed as strOrderID, while
            ' lngOrderID still names the source order.
            AddItemToExistingOrder_SMS(AddItemToNewOrder_SMS, lngOrderID, lngProductID)

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' Inserts a copy of the Orders row lngOrderID with status fields reset, and returns the new
    ''' identity value, or 0 when the source is missing or any step fails. The source row comes from
    ''' the read helper. The adapter then reloads the same row only to get the table schema and a
    ''' generated INSERT command. Values are copied by column position, which works because both
    ''' tables come from the same SELECT *.
    ''' </summary>
    Public Function CreateNewOrderBasedOnExisting_SMS(ByVal dteCheckoutDate As Date, lngOrderID As Long) As Long
        Dim dstSMS As DataSet
        Dim cnnMySQL As SqlConnection
        Try
            ' This connection belongs to the adapter and is disposed in Finally.
            cnnMySQL = New SqlConnection(g_strConnectionStringSMS)

            'Default Value
            CreateNewOrderBasedOnExisting_SMS = 0

            Dim strSQL = "SELECT * FROM Orders WHERE (OrderID = " & lngOrderID & ")"
            dstSMS = ReturnSQLDatabaseTableDataset_SMS(strSQL)

            If dstSMS.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dstSMS.Tables(0).Rows(0)(0)) Then

                    Dim dstDestination As DataSet
                    Dim dadDestination As SqlDataAdapter
                    Dim cmbDestination As SqlCommandBuilder

                    Dim dtrNewRow As DataRow
                    Dim dtrSourceRow As DataRow
                    Dim intDestination As Integer
                    Dim strColumn As String

                    'CREATE A NEW ORDER
                    dstDestination = New DataSet

                    ' Giving the adapter the same SELECT text lets the command builder derive an
                    ' INSERT for the Orders table.
                    dadDestination = New SqlDataAdapter(strSQL, cnnMySQL)
                    cmbDestination = New SqlCommandBuilder(dadDestination)

                    cnnMySQL.Open()
                    ' The filled table supplies the columns and their order; its existing row is
                    ' never changed, so Update inserts only the new row.
                    dadDestination.Fill(dstDestination)

                    ' The generated command is cloned so its text can be extended. The appended
                    ' SCOPE_IDENTITY select, read through FirstReturnedRecord, writes the new ID
                    ' back into dtrNewRow("OrderID"). Without it that column would remain DBNull
                    ' and the final conversion to Long would throw.
                    Dim cmdInsert As SqlCommand = cmbDestination.GetInsertCommand().Clone()
                    cmdInsert.CommandText = cmdInsert.CommandText & "; SELECT SCOPE_IDENTITY() AS OrderID"
                    cmdInsert.UpdatedRowSource = UpdateRowSource.FirstReturnedRecord
                    dadDestination.InsertCommand = cmdInsert

                    'ADD EVERY FIELD WITHOUT KEY
                    intDestination = 0
                    ' One new row is built per source row; after the loop dtrNewRow refers to the
                    ' last one, whose ID is returned.
                    For Each dtrSourceRow In dstSMS.Tables(0).Rows
                        ' DoEvents lets the window process pending messages while the copy runs.
                        Application.DoEvents()

                        dtrNewRow = dstDestination.Tables(0).NewRow
                        For Each dtrDestinationColumn As DataColumn In dstDestination.Tables(0).Columns
                            Application.DoEvents()

                            strColumn = dtrDestinationColumn.ColumnName

                            'CHECK WHAT THIS FIELD IS AND RESPOND THE CORRECT WAY
                            Select Case strColumn
                                ' OrderID is left unset so that the database assigns the new ID.
                                Case Is = "OrderID"
                                    'DO NOT ADD THIS FIELD
                                Case Is = "OrderCheckoutDate"
                                    ' The back order takes the requested date instead of the
                                    ' parent's checkout date.
                                    dtrNewRow(intDestination) = dteCheckoutDate
                                Case Is = "OrderInstructions"
                                    ' Instructions and note are replaced rather than appended, for
                                    ' example "Back Order From Order 1234".
                                    dtrNewRow(intDestination) = "Back Order From Order " & lngOrderID
                                Case Is = "OrderNote"
                                    dtrNewRow(intDestination) = "Back Order From Order " & lngOrderID
                                Case Is = "OrderLocked"
                                    ' This and the following flags and counters start at 0, so the
                                    ' copy begins unlocked, active, unexported and unpacked.
                                    dtrNewRow(intDestination) = 0
                                Case Is = "OrderReady"
                                    dtrNewRow(intDestination) = 0
                                Case Is = "OrderInactive"
                                    dtrNewRow(intDestination) = 0
                                Case Is = "OrderExported"
                                    dtrNewRow(intDestination) = 0
                                Case Is = "OrderHookCount"
                                    dtrNewRow(intDestination) = 0
                                Case Is = "OrderCartonCount"
                                    dtrNewRow(intDestination) = 0
                                Case Is = "OrderHalfPackaged"
                                    dtrNewRow(intDestination) = 0
                                Case Is = "OrderPackaged"
                                    dtrNewRow(intDestination) = 0
                                Case Is = "OrderDelivery"
                                    dtrNewRow(intDestination) = 0
                                Case Is = "OrderAccountID"
                                    'SET TO NOTHING OR KEEP THE SAME
                                    Dim DefaultBackOrderAccountID = clsDBPCSConfig.GetValue("DefaultBackOrderAccountID")
                                    ' A missing or empty setting is created with "Use Parent
                                    ' Order", so later copies find it already present.
                                    If String.IsNullOrEmpty(DefaultBackOrderAccountID) Then
                                        DefaultBackOrderAccountID = "Use Parent Order"
                                        clsDBPCSConfig.Insert("DefaultBackOrderAccountID", DefaultBackOrderAccountID, "Default Back Order AccountID - Set Null or Use Parent Order")
                                    End If
                                    ' The comparison ignores case; only "Set Null" clears the
                                    ' account, and any other value keeps the parent's account.
                                    If LCase(DefaultBackOrderAccountID) = LCase("Set Null") Then
                                        dtrNewRow(intDestination) = DBNull.Value
                                    Else
                                        dtrNewRow(intDestination) = dtrSourceRow(intDestination)
                                    End If
                                ' All other columns are copied unchanged from the same position in
                                ' the source row.
                                Case Else
                                    'EVERYTHING ELSE
                                    dtrNewRow(intDestination) = dtrSourceRow(intDestination)
                            End Select
                            ' The position advances for every column, including the skipped
                            ' OrderID, so source and destination stay aligned.
                            intDestination = intDestination + 1
                        Next
                        dstDestination.Tables(0).Rows.Add(dtrNewRow)
                        ' Resetting the position prepares it for the next source row.
                        intDestination = 0
                    Next

                    'WRITE RECORD TO DATABASE
                    dadDestination.Update(dstDestination)
                    ' After Update, dtrNewRow holds the OrderID returned by the insert batch,
                    ' which is read next as the result.
                    dstDestination.AcceptChanges()

                    'RETURN THE NEW ORDER ID
                    CreateNewOrderBasedOnExisting_SMS = dtrNewRow("OrderID")
                End If
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' This runs on success and on failure, so the adapter's connection is released either
            ' way.
            If cnnMySQL IsNot Nothing Then cnnMySQL.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Appends to order strOrderID a copy of the detail row(s) for lngProductID on order
    ''' lngOrderID, with the ordered amount reduced to what was not picked and the pick counters
    ''' cleared. An empty strOrderID returns at once, which is the case when AddItemToNewOrder_SMS
    ''' could not create the order.
    ''' </summary>
    Public Sub AddItemToExistingOrder_SMS(strOrderID As String, lngOrderID As Long, lngProductID As Long)
        Dim dstSMS As DataSet
        Dim cnnMySQL As SqlConnection
        Try
            If strOrderID = "" Then
                Exit Sub
            End If

            cnnMySQL = New SqlConnection(g_strConnectionStringSMS)

            ' These are the source rows: the product's line on the parent order.
            Dim strSQL As String = "SELECT * FROM OrdersDetails WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
            dstSMS = ReturnSQLDatabaseTableDataset_SMS(strSQL)

            If dstSMS.Tables(0).Rows.Count > 0 Then
                ' Nothing is inserted when the parent order has no line for the product.
                If Not IsDBNull(dstSMS.Tables(0).Rows(0)(0)) Then
                    Dim dstDestination As DataSet
                    Dim dadDestination As SqlDataAdapter
                    Dim cmbDestination As SqlCommandBuilder

                    Dim dtrNewRow As DataRow
                    Dim dtrSourceRow As DataRow
                    Dim intDestination As Integer
                    Dim strColumn As String

                    dstDestination = New DataSet

                    ' The adapter loads the target order's existing lines only for schema and the
                    ' generated INSERT. Those rows stay unchanged, so Update inserts only the
                    ' added rows.
                    dadDestination = New SqlDataAdapter("SELECT * FROM OrdersDetails WHERE (OrderID = " & strOrderID & ")", cnnMySQL)
                    cmbDestination = New SqlCommandBuilder(dadDestination)

                    cnnMySQL.Open()
                    dadDestination.Fill(dstDestination)

                    'ADD EVERY FIELD WITHOUT KEY
                    For Each dtrSourceRow In dstSMS.Tables(0).Rows
                        ' Position 0 lines up with the first column of both the source and
                        ' destination tables, since both come from SELECT * on OrdersDetails.
                        intDestination = 0

                        Application.DoEvents()
                        dtrNewRow = dstDestination.Tables(0).NewRow
                        For Each dtrDestinationColumn As DataColumn In dstDestination.Tables(0).Columns
                            Application.DoEvents()

                            strColumn = dtrDestinationColumn.ColumnName

                            'CHECK WHAT THIS FIELD IS AND RESPOND THE CORRECT WAY
                            Select Case strColumn
                                Case Is = "OrderID"
                                    ' The copied line is moved to the target order; text that is
                                    ' not numeric makes CLng throw, which ends in the Catch.
                                    dtrNewRow(intDestination) = CLng(strOrderID)
                                Case Is = "OrderItemNote"
                                    'UPDATE "BACK ORDER NOTE" IF NO STOCK ITEM
                                    If g_intOrderNoProductStatus = 1 Then
                                        dtrNewRow(intDestination) = "(Delay Delivered Today - Back Order From Order " & lngOrderID & ")"
                                    Else
                                        dtrNewRow(intDestination) = "(Back Order From Order " & lngOrderID & ")"
                                    End If
                                Case Is = "ItemQuantity"
                                    ' Weight-based lines subtract the picked weight from the
                                    ' ordered amount, and other lines subtract the picked
                                    ' quantity. For example, weight-based 5 − 2 = 3 and
                                    ' count-based 10 − 6 = 4.
                                    If dtrSourceRow("OrderItemWeightBased") Then
                                        dtrNewRow(intDestination) = dtrSourceRow("ItemQuantity") - dtrSourceRow("OrderItemWeight")
                                    Else
                                        dtrNewRow(intDestination) = dtrSourceRow("ItemQuantity") - dtrSourceRow("OrderItemQuantity")
                                    End If
                                Case Is = "OrderItemQuantity"
                                    ' The picked quantity, weight and pick flag all start at 0 on
                                    ' the new line.
                                    dtrNewRow(intDestination) = 0
                                Case Is = "OrderItemWeight"
                                    dtrNewRow(intDestination) = 0
                                Case Is = "ProductPick"
                                    dtrNewRow(intDestination) = 0
                                Case Else
                                    'EVERYTHING ELSE
                                    dtrNewRow(intDestination) = dtrSourceRow(intDestination)
                            End Select
                            intDestination = intDestination + 1
                        Next
                        dstDestination.Tables(0).Rows.Add(dtrNewRow)
                        intDestination = 0
                    Next

                    'WRITE RECORD TO DATABASE
                    dadDestination.Update(dstDestination)
                    ' AcceptChanges marks the inserted rows as unchanged in the local DataSet once
                    ' they are written.
                    dstDestination.AcceptChanges()
                End If
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' The connection is disposed here whether the copy succeeded or not.
            If cnnMySQL IsNot Nothing Then cnnMySQL.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same Config lookup and returns the same defaults as GetSMSConfigItem: "" for a
    ''' missing key, a NULL value or a failure.
    ''' </summary>
    Public Function GetConfigItem_SMS(strConfigKey As String) As String
        Dim dstSMS As DataSet
        Dim strConfigValue As String

        Try
            'DEFAULT VALUE
            strConfigValue = ""

            dstSMS = ReturnSQLDatabaseTableDataset_SMS("SELECT fldConfigValue FROM Config WHERE fldConfigKey = '" & Replace(strConfigKey, "'", "''") & "'")
            If dstSMS.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dstSMS.Tables(0).Rows(0)(0)) Then
                    strConfigValue = dstSMS.Tables(0).Rows(0)(0)
                End If
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return strConfigValue
    End Function

    ''' <summary>
    ''' True only when lngTransactionID is positive, the line's note is not empty, and the ID's
    ''' digits occur anywhere in the note. The match is a plain substring test, so ID 12 is also
    ''' found in "SERIAL NO: 123".
    ''' </summary>
    Public Function CheckProductTransactionID_SMS(lngOrderID As Long, lngProductID As Long, lngTransactionID As Long) As Boolean

        Try
            'Default Value
            CheckProductTransactionID_SMS = False

            ' When no row matches, GetFieldFromTable_SMS gives Nothing, and InStr on Nothing
            ' returns 0, so the result stays False.
            Dim strOrderItemNote As String = GetFieldFromTable_SMS("OrderItemNote", "OrdersDetails", "(OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")")
            ' And evaluates all three conditions; the result is True only if every one holds.
            If InStr(strOrderItemNote, lngTransactionID.ToString, CompareMethod.Binary) > 0 And strOrderItemNote <> "" And lngTransactionID > 0 Then
                CheckProductTransactionID_SMS = True
            End If

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' The signature matches the first six parameters of UpdateOrderProductScanned_SMS.
    ''' </summary>
    Public Delegate Function UpdateOrderProductScanned_SMSDelegate(lngOrderID As Long, lngCurrentProductID As Long, sngWeight As Single, intQTY As Integer, lngTransactionID As Long, blnWeight As Boolean) As Boolean

    ''' <summary>
    ''' Records one scan against an order line. If that line is already picked, a substitute's
    ''' unpicked line is chosen. Repeated transaction IDs or serials are rejected, and the serial is
    ''' appended to the note. Weight and quantity are added, ProductPick is re-tested, and the order
    ''' flags are recomputed. Returns True only when this scan left the chosen line picked.
    ''' </summary>
    Public Function UpdateOrderProductScanned_SMS(lngOrderID As Long, lngCurrentProductID As Long, sngWeight As Single, intQTY As Integer, lngTransactionID As Long, blnWeight As Boolean, Optional ByVal strSerial As String = "") As Boolean
        Dim cnnMySQL As SqlClient.SqlConnection
        Dim SQLQuery As String
        Dim NewOrderItemNote As String
        Dim blnPicked As Boolean = False
        Dim dstSMS As DataSet
        Dim dtrSMS As DataRow
        Dim lngProductID As Long
        Dim blnOK As Boolean = False
        Dim blnSubstitute As Boolean = False

        Try
            cnnMySQL = New System.Data.SqlClient.SqlConnection(g_strConnectionStringSMS)
            ' The line reads and writes below run on this one connection. The order-level checks
            ' use the helper on their own connections, and with no transaction each statement
            ' commits before the next check reads it.
            cnnMySQL.Open()

            'CHECK OF CURRENT PRODUCT IS ALREADY PICKED
            lngProductID = lngCurrentProductID
            Log.LogInfo("UpdateOrderProductScanned_SMS CheckPicked")
            ' When the scanned product's line is already picked, substitutes are tried; otherwise
            ' the scanned product is used directly.
            If clsDBSMSOrdersDetails.CheckProductPicked(cnnMySQL, lngOrderID, lngProductID) = True Then
                'CHANGE TO SUBSTITUTE
                dstSMS = clsDBSMSProduct.GetSubstitute(cnnMySQL, lngProductID)
                ' A product without a PLU has no substitutes and its DataSet no table.
                If dstSMS.Tables.Count = 0 Then dstSMS.Tables.Add()
                ' The first substitute whose line on this order is not yet picked is taken. If
                ' there is none, blnOK stays False and the scan is rejected.
                For Each dtrSMS In dstSMS.Tables(0).Rows
                    'CHECK SUBSTITUTE PRODUCT ID
                    If clsDBSMSOrdersDetails.CheckProductPicked(cnnMySQL, lngOrderID, dtrSMS("ProductID")) = False Then
                        ' From here on every read and write targets the substitute's line, not the
                        ' scanned product's.
                        lngProductID = dtrSMS("ProductID")
                        blnOK = True
                        blnSubstitute = True
                        Exit For
                    End If
                Next
            Else
                blnOK = True
            End If

            ' A rejection leaves through Finally with the result False and nothing written.
            If blnOK = False Then
                MsgBox("Product Already Picked! and Cannot Be Added.", vbExclamation, "Product Error")
                Exit Try
            Else
                'ITEM ALREADY SCANNED? (LOOK THROUGH PICKED NOTES TO FIND TRANSACTION ID)
                Log.LogInfo("UpdateOrderProductScanned_SMS CheckProductTransactionID_SMS")
                ' A transaction ID already present in the chosen line's note stops the update, and
                ' nothing is written.
                If CheckProductTransactionID_SMS(lngOrderID, lngProductID, lngTransactionID) = True Then
                    MsgBox("Product Serial Already Scanned! and Cannot Be Used Again.", vbExclamation, "Product Error")
                Else

                    'OKAY TO CONTINUE
                    'ADD SERIAL NUMBER TO ORDER NOTE
                    Using cmdNote As New SqlCommand("SELECT OrderItemNote FROM OrdersDetails WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")", cnnMySQL)
                        ' ExecuteScalar returns Nothing for no row and DBNull for a NULL note. In
                        ' both cases NewOrderItemNote stays Nothing, which & treats as "".
                        Dim objNote As Object = cmdNote.ExecuteScalar()
                        If objNote IsNot Nothing AndAlso Not IsDBNull(objNote) Then NewOrderItemNote = objNote
                    End Using
                    ' A positive transaction ID takes precedence, and strSerial is only used when
                    ' the ID is 0 or less. For example, an empty note with ID 501 becomes "SERIAL
                    ' NO: 501", and a following ID 502 makes it "SERIAL NO: 501, 502".
                    If lngTransactionID > 0 Then
                        If InStr(NewOrderItemNote, "SERIAL NO: ", CompareMethod.Binary) > 0 And NewOrderItemNote <> "" Then
                            NewOrderItemNote = NewOrderItemNote & ", " & lngTransactionID.ToString
                        Else
                            NewOrderItemNote = NewOrderItemNote & "SERIAL NO: " & lngTransactionID.ToString
                        End If
                    ElseIf Not String.IsNullOrEmpty(strSerial) Then
                        ' A serial that already appears in the note exits without writing
                        ' anything.
                        If InStr(NewOrderItemNote, strSerial, CompareMethod.Binary) > 0 Then
                            MsgBox("Product Serial Already Scanned! and Cannot Be Used Again.", vbExclamation, "Product Error")
                            Exit Try
                        End If
                        'ADD SUBSTITUE TO FRONT OF SERIAL
                        If blnSubstitute = True Then
                            If InStr(NewOrderItemNote, "SERIAL NO: ", CompareMethod.Binary) > 0 And NewOrderItemNote <> "" Then
                                NewOrderItemNote = NewOrderItemNote & ", S" & strSerial.ToString
                            Else
                                NewOrderItemNote = NewOrderItemNote & "SERIAL NO: S" & strSerial.ToString
                            End If
                        Else
                            If InStr(NewOrderItemNote, "SERIAL NO: ", CompareMethod.Binary) > 0 And NewOrderItemNote <> "" Then
                                NewOrderItemNote = NewOrderItemNote & ", " & strSerial.ToString
                            Else
                                NewOrderItemNote = NewOrderItemNote & "SERIAL NO: " & strSerial.ToString
                            End If
                        End If
                    End If

                    'UPDATE WEIGHT AND QUANTITY FIELDS
                    Log.LogInfo("UpdateOrderProductScanned_SMS update weight and quantity")
                    ' Weight and quantity are added to the stored values rather than overwritten,
                    ' so scans accumulate. For example, OrderItemQuantity 2 plus intQTY 1 becomes
                    ' 3. The note is rewritten in the same statement.
                    If blnWeight = True Then
                        SQLQuery = "UPDATE OrdersDetails SET OrderItemWeight = OrderItemWeight + " & sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", OrderItemQuantity = OrderItemQuantity + " & intQTY & " , OrderItemNote = '" & Replace(NewOrderItemNote, "'", "''") & "' WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
                    Else
                        SQLQuery = "UPDATE OrdersDetails SET OrderItemWeight = OrderItemWeight + " & sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", OrderItemQuantity = OrderItemQuantity + " & intQTY & " , OrderItemNote = '" & Replace(NewOrderItemNote, "'", "''") & "' WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
                    End If

                    'UPDATE SQL FIELD
                    Using cmdMySQL As New SqlCommand(SQLQuery, cnnMySQL)
                        ' The line must be updated before the pick test below, which reads the
                        ' stored totals.
                        cmdMySQL.ExecuteNonQuery()
                    End Using

                    'UPDATE PICKED FIELDS
                    Log.LogInfo("UpdateOrderProductScanned_SMS update product picked")
                    ' The re-test after the increment decides both the ProductPick flag and this
                    ' function's return value.
                    If clsDBSMSOrdersDetails.CheckProductPicked(cnnMySQL, lngOrderID, lngProductID) = True Then

                        'ITEM IS PICKED
                        SQLQuery = "UPDATE OrdersDetails SET ProductPick = 1,OrderItemPickInfo =' " & Replace(g_strCurrentOperator, "'", "''") & "' WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
                        blnPicked = True
                    Else

                        'ITEM IS NOT PICKED
                        SQLQuery = "UPDATE OrdersDetails SET OrderItemPickInfo =' " & Replace(g_strCurrentOperator, "'", "''") & "' WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
                    End If

                    'UPDATE SQL FIELD
                    Using cmdMySQL As New SqlCommand(SQLQuery, cnnMySQL)
                        cmdMySQL.ExecuteNonQuery()
                    End Using

                    'TEST TO SEE IF THE ORDER IS NOW FULLY PICKED
                    Log.LogInfo("UpdateOrderProductScanned_SMS update order inactive")
                    ' Same order-level rule as the other picking routines: inactive only when no
                    ' line has ProductPick = 0.
                    If CheckOrderPicked_SMS(lngOrderID) = True Then

                        'YES - UPDATE THE ORDER INACTIVE
                        SQLQuery = "UPDATE Orders SET OrderInactive = 1 WHERE (OrderID = " & lngOrderID & ")"
                        SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
                    Else

                        'NO WRITE ACTIVE
                        SQLQuery = "UPDATE Orders SET OrderInactive = 0 WHERE (OrderID = " & lngOrderID & ")"
                        SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
                    End If

                    Log.LogInfo("UpdateOrderProductScanned_SMS update order half or full picked")
                    'TEST TO SEE IF THE ORDER IS NOW FULLY OR PARTLY PICKED
                    If CheckOrderFullyPicked_SMS(lngOrderID) = True Then

                        'YES - UPDATE THE ORDER PICKED
                        SQLQuery = "UPDATE Orders SET OrderPackaged = 1, OrderHalfPackaged = 0 WHERE (OrderID = " & lngOrderID & ")"
                        SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
                    Else

                        'NOT FULLY
                        'YES - UPDATE THE ORDER HALF PICKED
                        SQLQuery = "UPDATE Orders SET OrderPackaged = 0, OrderHalfPackaged = 1 WHERE (OrderID = " & lngOrderID & ")"
                        SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, SQLQuery)
                    End If
                End If
            End If
        Catch ex As Exception
            ' The error is logged before the dialog, so it is recorded even when the user
            ' dismisses the message box.
            Log.LogError("UpdateOrderProductScanned_SMS", ex)
            MessageBox.Show("Exception Number: " & Err().Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' This runs on every exit, including the early Exit Try rejections, and closes the
            ' connection opened at the start.
            cnnMySQL.Close()
            cnnMySQL.Dispose()
        End Try

        ' The result is True only when the re-test found the line picked. It is False after a
        ' rejection, a duplicate or an error.
        Return blnPicked
    End Function
End Module
