' Reads, inserts and deletes rows of the TransactionTray table, and each Shared method opens its
' own connection from g_strConnectionString. Any failure is wrapped in an ApplicationException
' that keeps the original as InnerException. InsertTransactionTrayDB creates the row key itself
' and returns it, and that Guid is what the single-row DeleteTransactionTray overload takes back.
' GetTransactionTrayDB builds its WHERE clause from optional filters and joins tray rows across
' the PCS and SMS databases to product, order and company data. The other delete overload clears
' every row that shares an order, product code and PC name.
Imports System.Data.SqlClient

Public Class clsDbPCSTransactionTray


#Region "Insert Database"

    ' 5/4/2023
    ' InsertTransactionTray - Insert Transaction into PCS Database

    Friend Shared Function InsertTransactionTrayDB(strProductCode As String, dtTransactionTrayDate As Date?,
                                            lngBatchID As Long?, decTransactionTrayWeight As Decimal?,
                                            decTransactionTrayWeightActual As Decimal?, lngTransactionTraySerial As Object,
                                            lngTransactionTrayOrderID As Long?,
                                           intOperatorCode As Integer?, strTransactionPC As String) As Guid
        ' Each argument that is Nothing is sent as DBNull.Value, so its column is stored as SQL
        ' NULL; any other value is passed to its parameter as given.
        Dim strSql As String
        ' The key is generated here before the INSERT instead of by the database, so the method
        ' can return it without a second query. A new Guid is made on every call, so calling twice
        ' with the same data inserts two rows.
        Dim guidTransactionTray As Guid = Guid.NewGuid

        Try
            strSql = "INSERT INTO [TransactionTray] ([TransactionTrayID], [fldProductCode], [TransactionTrayDate]," &
                        " [fldBatchID], [TransactionTrayWeight], [TransactionTrayWeightActual], [TransactionTraySerial]," &
                        " [TransactionTrayOrderID], [fldOperatorCode], [fldTransactionPC]) " &
                        " VALUES (@TransactionTrayID, @fldProductCode, @TransactionTrayDate, @fldBatchID, @TransactionTrayWeight," &
                          " @TransactionTrayWeightActual, @TransactionTraySerial, @TransactionTrayOrderID, @fldOperatorCode, @fldTransactionPC)"

            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSql, connection)
                    ' Parameter names must match the @ placeholders in strSql exactly, so adding a
                    ' column means extending the column list, the VALUES list and the parameters
                    ' here together.
                    command.Parameters.Add(New SqlParameter("@TransactionTrayID", guidTransactionTray))
                    If strProductCode Is Nothing Then
                        command.Parameters.Add(New SqlParameter("@fldProductCode", DBNull.Value))
                    Else
                        command.Parameters.Add(New SqlParameter("@fldProductCode", strProductCode))
                    End If
                    If dtTransactionTrayDate Is Nothing Then
                        command.Parameters.Add(New SqlParameter("@TransactionTrayDate", DBNull.Value))
                    Else
                        command.Parameters.Add(New SqlParameter("@TransactionTrayDate", dtTransactionTrayDate))
                    End If
                    If lngBatchID Is Nothing Then
                        command.Parameters.Add(New SqlParameter("@fldBatchID", DBNull.Value))
                    Else
                        command.Parameters.Add(New SqlParameter("@fldBatchID", lngBatchID))
                    End If
                    If decTransactionTrayWeight Is Nothing Then
                        command.Parameters.Add(New SqlParameter("@TransactionTrayWeight", DBNull.Value))
                    Else
                        command.Parameters.Add(New SqlParameter("@TransactionTrayWeight", decTransactionTrayWeight))
                    End If
                    If decTransactionTrayWeightActual Is Nothing Then
                        command.Parameters.Add(New SqlParameter("@TransactionTrayWeightActual", DBNull.Value))
                    Else
                        command.Parameters.Add(New SqlParameter("@TransactionTrayWeightActual", decTransactionTrayWeightActual))
                    End If
                    ' lngTransactionTraySerial is typed Object, so only Nothing is mapped to NULL
                    ' here; any other value goes to the parameter in whatever form the caller
                    ' supplied it.
                    If lngTransactionTraySerial Is Nothing Then
                        command.Parameters.Add(New SqlParameter("@TransactionTraySerial", DBNull.Value))
                    Else
                        command.Parameters.Add(New SqlParameter("@TransactionTraySerial", lngTransactionTraySerial))
                    End If
                    If lngTransactionTrayOrderID Is Nothing Then
                        command.Parameters.Add(New SqlParameter("@TransactionTrayOrderID", DBNull.Value))
                    Else
                        command.Parameters.Add(New SqlParameter("@TransactionTrayOrderID", lngTransactionTrayOrderID))
                    End If
                    If intOperatorCode Is Nothing Then
                        command.Parameters.Add(New SqlParameter("@fldOperatorCode", DBNull.Value))
                    Else
                        command.Parameters.Add(New SqlParameter("@fldOperatorCode", intOperatorCode))
                    End If
                    If strTransactionPC Is Nothing Then
                        command.Parameters.Add(New SqlParameter("@fldTransactionPC", DBNull.Value))
                    Else
                        command.Parameters.Add(New SqlParameter("@fldTransactionPC", strTransactionPC))
                    End If

                    ' The affected-row count is not checked. A failed insert shows up only as an
                    ' exception, and in that case the generated Guid is never returned.
                    command.ExecuteNonQuery()

                End Using
                connection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSTransactionTray.InsertTransactionTrayDB: Error inserting record to table ""TransactionTray"": " & ex.Message, ex)
        End Try

        Return guidTransactionTray
    End Function

#End Region
#Region "Methods for form Data"

    ''' <summary>
    ''' Returns the trays recorded by one PC (strMachineName), newest first. lngCompanyID = -1 means
    ''' any company, and an empty strProductCode means any product; strProductCode must not be
    ''' Nothing because its Length is read. A positive lngSerialNo switches the filter from the date
    ''' range to that serial, and dtmFrom and dtmTo are then ignored.
    ''' </summary>
    Public Shared Function GetTransactionTrayDB(strMachineName As String, dtmFrom As Date, dtmTo As Date, lngCompanyID As Long,
                                                strProductCode As String, Optional lngSerialNo As Long = -1) As DataTable

        Dim dtb As DataTable

        Try
            ' The PCS and SMS database names are concatenated into the text because database and
            ' table names cannot be sent as parameters. The INNER JOINs drop any tray whose
            ' product, order or company row is missing.
            Dim strSQL As String = "SELECT PCSTransactionTray.TransactionTrayID, PCSTransactionTray.[TransactionTrayDate]," &
               " PCSTransactionTray.fldProductCode, PCSProduct.[fldProductDescription], PCSTransactionTray.[TransactionTrayOrderID]," &
               " SMSCompany.CompanyID, SMSCompany.CompanyName, PCSTransactionTray.[TransactionTraySerial], PCSTransactionTray.[TransactionTrayWeight] " &
               " FROM " & g_strDatabaseNamePCS & ".dbo.TransactionTray AS PCSTransactionTray" &
               " INNER JOIN " & g_strDatabaseNamePCS & ".dbo.Product AS PCSProduct ON PCSTransactionTray.fldProductCode=PCSProduct.fldProductCode" &
               " INNER JOIN " & g_strDatabaseNameSMS & ".dbo.Orders AS SMSOrders ON PCSTransactionTray.TransactionTrayOrderID=SMSOrders.OrderID" &
               " INNER JOIN " & g_strDatabaseNameSMS & ".dbo.Company AS SMSCompany ON SMSOrders.CompanyID=SMSCompany.CompanyID" &
               " WHERE PCSTransactionTray.fldTransactionPC=@fldTransactionPC"

            If lngCompanyID <> -1 Then
                strSQL &= " AND SMSOrders.CompanyID=@CompanyID"
            End If
            If strProductCode.Length > 0 Then
                strSQL &= " AND PCSTransactionTray.fldProductCode=@fldProductCode"
            End If

            ' Example: lngSerialNo = 5012 appends the serial test and no date test. The default
            ' -1, or 0, appends BETWEEN @DateFrom AND @DateTo instead, which includes both end
            ' values, so any time part of dtmTo is the exact upper limit.
            If lngSerialNo > 0 Then
                strSQL &= " AND PCSTransactionTray.TransactionTraySerial=@TransactionTraySerial"
            Else
                strSQL &= " AND PCSTransactionTray.TransactionTrayDate BETWEEN @DateFrom AND @DateTo"
            End If

            strSQL &= " ORDER BY PCSTransactionTray.TransactionTrayDate DESC"

            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSQL, connection)
                    ' Each conditional parameter below repeats the test used when building strSQL.
                    ' The two sets of tests must stay identical, or the command will reference a
                    ' parameter that was never added.
                    command.Parameters.Add(New SqlParameter("@fldTransactionPC", strMachineName))
                    If lngCompanyID <> -1 Then
                        command.Parameters.Add(New SqlParameter("@CompanyID", lngCompanyID))
                    End If
                    If strProductCode.Length > 0 Then
                        command.Parameters.Add(New SqlParameter("@fldProductCode", strProductCode))
                    End If

                    If lngSerialNo > 0 Then
                        command.Parameters.Add(New SqlParameter("@TransactionTraySerial", lngSerialNo))
                    Else
                        command.Parameters.Add(New SqlParameter("@DateFrom", dtmFrom))
                        command.Parameters.Add(New SqlParameter("@DateTo", dtmTo))
                    End If

                    ' When no tray matches, the returned table has no rows; it is not Nothing.
                    Using _adapter As New SqlDataAdapter(command)
                        dtb = New DataTable("TransactionTray")
                        _adapter.Fill(dtb)
                    End Using
                End Using
                connection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSTransactionTray.GetTransactionTrayDB: Error retrieving data from table ""TransactionTray"": " & ex.Message, ex)
        End Try

        Return dtb
    End Function

#End Region


    ''' <summary>
    ''' Delete a TransactionTray record from table TransactionTray
    ''' </summary>
    ''' <param name="guidTransactionTrayID"></param>
    ''' <returns></returns>
    ''' <remarks>21/1/2025</remarks>
    Public Shared Function DeleteTransactionTray(ByVal guidTransactionTrayID As Guid) As Integer
        ' Deletes the rows whose TransactionTrayID equals the key, as returned by
        ' InsertTransactionTrayDB, and returns the affected row count from ExecuteNonQuery, so 0
        ' means no such tray existed.
        Dim strSQL As String = ""
        Dim intReturnValue As Integer = 0

        Try
            strSQL = "DELETE [TransactionTray] WHERE TransactionTrayID=@TransactionTrayID"

            'SQL connection
            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSQL, connection)
                    command.Parameters.Add(New SqlParameter("@TransactionTrayID", guidTransactionTrayID))

                    ' Disposal at the end of the Using block closes the connection, so no explicit
                    ' Close is needed before the count is returned.
                    intReturnValue = command.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSTransactionTray.DeleteTransactionTray: Error deleting data from table ""TransactionTray"": " & ex.Message, ex)
        End Try

        Return intReturnValue
    End Function

    ''' <summary>
    ''' Delete the TransactionTray records of an order, product and PC
    ''' </summary>
    ''' <param name="lngOrderID">  </param>
    ''' <returns></returns>
    ''' <remarks>21/1/2025</remarks>
    Public Shared Function DeleteTransactionTray(lngOrderID As Long, strProductCode As String, strMachineName As String) As Integer
        ' Deletes every tray row that matches the order, the product code and the PC name all at
        ' once, and returns how many were removed. Trays for the same order from other PCs or of
        ' other products are kept.
        Dim strSQL As String = ""
        Dim intReturnValue As Integer = 0

        Try

            strSQL = "DELETE [TransactionTray]" &
                " WHERE TransactionTrayOrderID=@TransactionTrayOrderID AND fldProductCode=@fldProductCode AND fldTransactionPC=@fldTransactionPC"

            'SQL connection
            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSQL, connection)
                    ' Example: order 77, product "A1", PC "LINE2" removes only rows where all
                    ' three columns equal those values; with no match the method returns 0 and
                    ' raises no error.
                    command.Parameters.Add(New SqlParameter("@TransactionTrayOrderID", lngOrderID))
                    command.Parameters.Add(New SqlParameter("@fldProductCode", strProductCode))
                    command.Parameters.Add(New SqlParameter("@fldTransactionPC", strMachineName))

                    intReturnValue = command.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSTransactionTray.DeleteTransactionTray: Error deleting data from table ""TransactionTray"": " & ex.Message, ex)
        End Try

        Return intReturnValue
    End Function
End Class
