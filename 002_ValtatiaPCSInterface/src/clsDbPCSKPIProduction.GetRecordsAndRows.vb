Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPCSKPIProduction

#Region "Order by check"
#End Region

#Region "GetDataSet"
    ''' <summary>
    ''' Return all records of the "KPIProduction" table in the form of a data set with a order by
    ''' </summary>
    ''' <param name="strOrderBy">The "order by" clause</param>
    ''' <returns>data set</returns>
    Friend Shared Function GetDataSetSort(strOrderBy As String,
                                          ByVal lngProductionID As Long) As DataSet
        Try

            ' The sort clause is checked while the SQL is built, before the connection opens, and
            ' inside Try. A rejected clause therefore reaches the caller as an
            ' ApplicationException with the check's exception as InnerException. The ProductionID
            ' filter is parameterized; only the sort text is concatenated.
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] WHERE [ProductionID] = @ProductionID ORDER BY " & CheckKPIProductionOrderBy(strOrderBy)

            ' This method creates and owns its connection from g_strConnectionString, unlike the
            ' overloads that take a SqlConnection.
            Using sqlConn As New SqlConnection(g_strConnectionString)
                sqlConn.Open()

                'cmd
                Using sqlComm As New SqlCommand(strSQL, sqlConn)

                    ' AddWithValue with a Long infers BigInt for @ProductionID.
                    sqlComm.Parameters.AddWithValue("@ProductionID", lngProductionID)

                    'da
                    Using sqlDa As New SqlDataAdapter(sqlComm)
                        'ds
                        Dim ds As New DataSet
                        sqlDa.Fill(ds, "KPIProduction")

                        ' The function name holds the result. The data set stays usable after the
                        ' adapter and connection are disposed, because Fill has already loaded the
                        ' rows into it.
                        GetDataSetSort = ds
                    End Using 'da
                End Using 'cmd

                ' End Using disposes the connection as well, so it is also closed when Fill throws
                ' and this line is skipped.
                sqlConn.Close()
            End Using 'conn

        Catch ex1 As Threading.ThreadAbortException
            ' A thread abort is passed on as it is, rather than being wrapped by the next catch.
            Throw
        Catch ex As Exception
            ' Other failures, the sort-clause check included, are wrapped with the table name and
            ' keep the original as InnerException.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "GetRecord, by Primary Key"
    ''' <summary>
    ''' Return record in the form of a data set from the "KPIProduction" table for the specified primary key
    ''' </summary>
    ''' <returns>data set</returns>
    Friend Shared Function GetRecord(ByVal lngProductionID As Long) As DataSet
        Try

            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] WHERE [ProductionID] = @ProductionID"
            Using sqlConn As New SqlConnection(g_strConnectionString)
                sqlConn.Open()

                'cmd
                Using sqlComm As New SqlCommand(strSQL, sqlConn)

                    sqlComm.Parameters.AddWithValue("@ProductionID", lngProductionID)

                    'da
                    Using sqlDa As New SqlDataAdapter(sqlComm)
                        'ds
                        Dim ds As New DataSet
                        ' The table is named KPIProduction, so callers read it as
                        ' ds.Tables("KPIProduction"). A key with no match leaves it with zero rows
                        ' rather than returning Nothing.
                        sqlDa.Fill(ds, "KPIProduction")

                        GetRecord = ds
                    End Using 'da
                End Using 'cmd

                sqlConn.Close()
            End Using 'conn

        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetRecord: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "GetRecord, by parameters"
    ''' <summary>
    ''' Return a data set, using ANDed equality conditions
    ''' </summary>
    ''' <param name="aspParams">an array of SQL parameters</param>
    ''' <returns>data set</returns>
    Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As DataSet
        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            ' Constructing WHERE clause
            For Each sp As SqlParameter In aspParams
                ' Each parameter name doubles as the column name, so it must be "@" plus a column
                ' of KPIProduction. A name without "@" throws here, before any connection is
                ' touched. An unknown column fails only at Fill.
                If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Trim removes every leading and trailing "@", so "@OperatorCode" becomes
                ' "[OperatorCode] = @OperatorCode".
                astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next 'sp
            ' With no parameters the WHERE clause is left out and every row of the table is
            ' returned. Several parameters are joined with AND, so each one narrows the result.
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using sqlConn As New SqlConnection(g_strConnectionString)
                sqlConn.Open()

                'cmd
                Using sqlComm As New SqlCommand(strSQL, sqlConn)

                    ' The caller's parameter objects go into this command's collection. A
                    ' SqlParameter can belong to only one collection, so parameters already added
                    ' to another command are rejected; each call needs newly made ones.
                    sqlComm.Parameters.AddRange(aspParams)

                    'da
                    Using sqlDa As New SqlDataAdapter(sqlComm)
                        'ds
                        Dim ds As New DataSet
                        sqlDa.Fill(ds, "KPIProduction")

                        ' With no parameters this data set holds every row of the table.
                        GetRecord = ds
                    End Using 'da
                End Using 'cmd

                sqlConn.Close()
            End Using 'conn
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetRecord: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "GetRecordLike"
    ''' <summary>
    ''' Return a data set, using ANDed equality conditions if the parameter value is not a string; or ANDed LIKE conditions if the parameter value is a string
    ''' </summary>
    ''' <param name="aspParams">an array of SQL parameters</param>
    ''' <returns>data set</returns>
    Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As DataSet
        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            ' Constructing WHERE clause
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The choice depends on the runtime type of Value, not on SqlDbType. A string
                ' value gets LIKE, so % and _ in it act as wildcards: New
                ' SqlParameter("@ProductCode", "AB%") gives "[ProductCode] LIKE @ProductCode".
                ' Nothing or DBNull.Value falls to the equality branch, and "= NULL" matches no
                ' rows while ANSI_NULLS is on.
                If TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next 'sp
            ' LIKE and equality conditions are mixed freely and joined with AND. No parameters
            ' gives every row.
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using sqlConn As New SqlConnection(g_strConnectionString)
                sqlConn.Open()

                'cmd
                Using sqlComm As New SqlCommand(strSQL, sqlConn)

                    sqlComm.Parameters.AddRange(aspParams)

                    'da
                    Using sqlDa As New SqlDataAdapter(sqlComm)
                        'ds
                        Dim ds As New DataSet
                        sqlDa.Fill(ds, "KPIProduction")

                        GetRecordLike = ds
                    End Using 'da
                End Using 'cmd

                sqlConn.Close()
            End Using 'conn
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetRecord: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "GetDataRow"
    ''' <summary>
    ''' Return the first data row from the "KPIProduction" table
    ''' </summary>
    ''' <returns>A System.Data.DataRow; Returns NULL if no rows are returned by the SQL query</returns>
    Friend Shared Function GetDataRow(scConnection As SqlConnection) As DataRow
        ' Preset so that a query returning no rows yields Nothing. A failure never returns
        ' Nothing, because both catches always throw.
        GetDataRow = Nothing
        Try
            ' There is no WHERE or ORDER BY, so every row is read and the row taken as first has
            ' no defined order.
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            ' The caller owns the connection, and this method neither opens nor closes it. Fill
            ' opens a closed connection and closes it again afterwards, and leaves an open one
            ' open.
            Using sqlComm As New SqlCommand(strSQL, scConnection)
                ' da
                Using sqlDa As New SqlDataAdapter(sqlComm)
                    ' dt
                    Using dt As New DataTable("KPIProduction")
                        sqlDa.Fill(dt)

                        ' Disposing the table at End Using does not remove its rows, so the
                        ' returned row stays readable and keeps its table in memory.
                        If dt.Rows.Count > 0 Then GetDataRow = dt.Rows(0)
                    End Using 'dt
                End Using 'da
            End Using 'cmd
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Return the first data row from the "KPIProduction" table, using ANDed equality conditions
    ''' </summary>
    ''' <param name="aspParams">an array of SQL parameters</param>
    ''' <returns>A System.Data.DataRow; Returns NULL if no rows are returned by the SQL query</returns>
    Friend Shared Function GetDataRow(scConnection As SqlConnection,
                                         ParamArray aspParams() As SqlParameter) As DataRow
        GetDataRow = Nothing
        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            ' Constructing WHERE clause
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' This is equality only, so % and _ in a string value are compared literally;
                ' patterns need GetDataRowLike.
                astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next 'sp
            ' Several rows may match. Only the first is returned, in no defined order, since there
            ' is no ORDER BY.
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using sqlComm As New SqlCommand(strSQL, scConnection)
                ' Add parameters
                sqlComm.Parameters.AddRange(aspParams)

                ' da
                Using sqlDa As New SqlDataAdapter(sqlComm)
                    ' dt
                    Using dt As New DataTable("KPIProduction")
                        sqlDa.Fill(dt)

                        If dt.Rows.Count > 0 Then GetDataRow = dt.Rows(0)
                    End Using 'dt
                End Using 'da
            End Using 'cmd
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Return the first data row from the "KPIProduction" table, using ANDed equality conditions if the parameter value is not a string; or ANDed LIKE conditions if the parameter value is a string
    ''' </summary>
    ''' <param name="aspParams">an array of SQL parameters</param>
    ''' <returns>A System.Data.DataRow; Returns NULL if no rows are returned by the SQL query</returns>
    Friend Shared Function GetDataRowLike(scConnection As SqlConnection,
                                         ParamArray aspParams() As SqlParameter) As DataRow
        GetDataRowLike = Nothing
        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            ' Constructing WHERE clause
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next 'sp
            ' As with the equality form, only the first matching row is returned, and without
            ' ORDER BY which row that is has no defined order.
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using sqlComm As New SqlCommand(strSQL, scConnection)
                ' Add parameters
                sqlComm.Parameters.AddRange(aspParams)

                ' da
                Using sqlDa As New SqlDataAdapter(sqlComm)
                    ' dt
                    Using dt As New DataTable("KPIProduction")
                        sqlDa.Fill(dt)

                        If dt.Rows.Count > 0 Then GetDataRowLike = dt.Rows(0)
                    End Using 'dt
                End Using 'da
            End Using 'cmd
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Return a row, in the form of a data row, from the "KPIProduction" table for the specified primary key
    ''' </summary>
    ''' <returns>A System.Data.DataRow; Returns NULL if no rows are returned by the SQL query</returns>
    Friend Shared Function GetDataRow(scConnection As SqlConnection,
                                      lngProductionID As Long) As DataRow
        GetDataRow = Nothing
        Try
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] WHERE [ProductionID] = @ProductionID"

            Using sqlComm As New SqlCommand(strSQL, scConnection)
                ' The caller's connection is used as it stands. An unmatched key returns Nothing.
                sqlComm.Parameters.AddWithValue("@ProductionID", lngProductionID)

                ' da
                Using sqlDa As New SqlDataAdapter(sqlComm)
                    ' dt
                    Using dt As New DataTable("KPIProduction")
                        sqlDa.Fill(dt)

                        If dt.Rows.Count > 0 Then GetDataRow = dt.Rows(0)
                    End Using 'dt
                End Using 'da
            End Using 'cmd
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "GetDataTable, no parameters"

    ''' <summary>
    ''' Return all records of the "KPIProduction" table in the form of a System.Data.DataTable
    ''' </summary>
    ''' <param name="scConnection">System.Data.SqlClient.SqlConnection object</param>
    ''' <returns>A System.Data.DataTable populated with data. This table can then be modified and using the same data adapter to update the data base table.</returns>
    ''' <example>The following code snippet illustrate the usage of the "GetDataTable" function.
    ''' <code>
    ''' ' conn
    ''' Using sqlConn As New System.Data.SqlClient.SqlConnection("YourConnectionString")
    '''     sqlConn.Open()
    '''
    '''     ' tables
    '''     Dim dt As DataTable = clsDbPCSKPIProduction.GetDataTable(sqlConn)
    '''
    '''     Return dt
    ''' 
    '''     sqlConn.Close()
    ''' End Using 'conn
    ''' </code>
    ''' </example>
    Friend Shared Function GetDataTable(scConnection As SqlConnection) As DataTable
        Try

            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            Using sqlComm1 As New SqlCommand(strSQL, scConnection)
                ' da
                Using sqlDa As New SqlDataAdapter(sqlComm1)
                    ' dt
                    GetDataTable = New DataTable("KPIProduction")
                    ' Fill loads straight into the return value. If it throws, the catch throws
                    ' too, so a partly filled table never reaches the caller.
                    sqlDa.Fill(GetDataTable)
                End Using 'da
            End Using 'cmd
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Return all records of the "KPIProduction" table in the form of a System.Data.DataTable, sorted by order by clause
    ''' </summary>
    ''' <param name="strOrderBy">The "order by" clause</param>
    ''' <param name="scConnection">System.Data.SqlClient.SqlConnection object</param>
    ''' <returns>A System.Data.DataTable populated with data. This table can then be modified and using the same data adapter to update the data base table.</returns>
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection) As DataTable
        Try

            ' The check runs before the command exists, so a rejected clause sends no query. It
            ' arrives wrapped in an ApplicationException.
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] ORDER BY " & CheckKPIProductionOrderBy(strOrderBy)

            Using sqlComm1 As New SqlCommand(strSQL, scConnection)
                ' da
                Using sqlDa As New SqlDataAdapter(sqlComm1)
                    ' dt
                    GetDataTableSort = New DataTable("KPIProduction")
                    sqlDa.Fill(GetDataTableSort)
                End Using 'da
            End Using 'cmd
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "GetDataTable, parameterized"

    ''' <summary>
    ''' Return all records of the "KPIProduction" table in the form of a System.Data.DataTable, using ANDed equality conditions
    ''' </summary>
    ''' <param name="scConnection">System.Data.SqlClient.SqlConnection object</param>
    ''' <param name="aspParams">An array of System.Data.SqlClient.SqlParameter objects</param>
    ''' <returns>A System.Data.DataTable populated with data. This table can then be modified and using the same data adapter to update the data base table.</returns>
    ''' <example>The following code snippet illustrate the usage of the "GetDataTable" function.
    ''' <code>
    ''' ' conn
    ''' Using sqlConn As New System.Data.SqlClient.SqlConnection("YourConnectionString")
    '''     sqlConn.Open()
    '''
    '''     ' tables
    '''     Dim dt As DataTable = clsDbPCSKPIProduction.GetDataTable(sqlConn, New SqlParameter("@HoldingLocationName", "Receipt%"), New SqlParameter("@HoldingLocationID", intHoldingLocationID))
    '''
    '''     Return dt
    '''
    '''     sqlConn.Close()
    ''' End Using 'conn
    ''' </code>
    ''' </example>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As DataTable
        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            ' Constructing WHERE clause
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' This is equality only, so % and _ in a string value are compared literally.
                astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next 'sp
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using sqlComm1 As New SqlCommand(strSQL, scConnection)
                ' Add parameters
                sqlComm1.Parameters.AddRange(aspParams)

                ' da
                Using sqlDa As New SqlDataAdapter(sqlComm1)
                    ' dt
                    GetDataTable = New DataTable("KPIProduction")
                    sqlDa.Fill(GetDataTable)
                End Using 'da
            End Using 'cmd
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Return all records of the "KPIProduction" table in the form of a System.Data.DataTable, using ANDed equality conditions and order by clause
    ''' </summary>
    ''' <param name="strOrderBy">The "order by" clause</param>
    ''' <param name="scConnection">System.Data.SqlClient.SqlConnection object</param>
    ''' <param name="aspParams">An array of System.Data.SqlClient.SqlParameter objects</param>
    ''' <returns>A System.Data.DataTable populated with data. This table can then be modified and using the same data adapter to update the data base table.</returns>
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As DataTable
        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            ' Constructing WHERE clause
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next 'sp
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            ' Appended after the WHERE clause because SQL Server requires ORDER BY to follow
            ' WHERE; swapping the two appends breaks the statement.
            strSQL &= " ORDER BY " & CheckKPIProductionOrderBy(strOrderBy)

            Using sqlComm1 As New SqlCommand(strSQL, scConnection)
                ' Add parameters
                sqlComm1.Parameters.AddRange(aspParams)

                ' da
                Using sqlDa As New SqlDataAdapter(sqlComm1)
                    ' dt
                    GetDataTableSort = New DataTable("KPIProduction")
                    sqlDa.Fill(GetDataTableSort)
                End Using 'da
            End Using 'cmd
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Return all records of the "KPIProduction" table in the form of a System.Data.DataTable,
    ''' using ANDed equality conditions if the parameter value is not a string; or ANDed LIKE conditions if the parameter value is a string
    ''' </summary>
    ''' <param name="scConnection">System.Data.SqlClient.SqlConnection object</param>
    ''' <param name="aspParams">An array of System.Data.SqlClient.SqlParameter objects</param>
    ''' <returns>A System.Data.DataTable populated with data. This table can then be modified and using the same data adapter to update the data base table.</returns>
    ''' <example>The following code snippet illustrate the usage of the "GetDataTableLike" function.
    ''' <code>
    ''' ' conn
    ''' Using sqlConn As New System.Data.SqlClient.SqlConnection("YourConnectionString")
    '''     sqlConn.Open()
    '''
    '''     ' tables
    '''     Dim dt As DataTable = clsDbPCSKPIProduction.GetDataTableLike(sqlConn, New SqlParameter("@HoldingLocationName", "Receipt%"), New SqlParameter("@HoldingLocationID", intHoldingLocationID))
    ''' 
    '''     Return dt
    ''' End Using 'conn
    ''' </code>
    ''' </example>
    Friend Shared Function GetDataTableLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As DataTable
        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            ' Constructing WHERE clause
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Non-string values, GUIDs and numbers included, are compared with =.
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next 'sp
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using sqlComm1 As New SqlCommand(strSQL, scConnection)
                ' Add parameters
                sqlComm1.Parameters.AddRange(aspParams)

                ' da
                Using sqlDa As New SqlDataAdapter(sqlComm1)
                    ' dt
                    GetDataTableLike = New DataTable("KPIProduction")
                    sqlDa.Fill(GetDataTableLike)
                End Using 'da
            End Using 'cmd
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Return all records of the "KPIProduction" table in the form of a System.Data.DataTable, using ANDed equality conditions if the parameter value is not a string; or ANDed LIKE conditions if the parameter value is a string; sorted by order by clause
    ''' </summary>
    ''' <param name="strOrderBy">The "order by" clause</param>
    ''' <param name="scConnection">System.Data.SqlClient.SqlConnection object</param>
    ''' <param name="aspParams">An array of System.Data.SqlClient.SqlParameter objects</param>
    ''' <returns>A System.Data.DataTable populated with data. This table can then be modified and using the same data adapter to update the data base table.</returns>
    Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As DataTable
        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            ' Constructing WHERE clause
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next 'sp
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            ' Same order as the equality form: WHERE first, then the checked ORDER BY.
            strSQL &= " ORDER BY " & CheckKPIProductionOrderBy(strOrderBy)

            Using sqlComm1 As New SqlCommand(strSQL, scConnection)
                ' Add parameters
                sqlComm1.Parameters.AddRange(aspParams)

                ' da
                Using sqlDa As New SqlDataAdapter(sqlComm1)
                    ' dt
                    GetDataTableLikeSort = New DataTable("KPIProduction")
                    sqlDa.Fill(GetDataTableLikeSort)
                End Using 'da
            End Using 'cmd
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function
#End Region

End Class
