Imports System.Data.SqlClient
Imports Valtatia.PCSInterface.mdlDecleration

Partial Friend NotInheritable Class clsDbPCSKPIReasonList


    ''' <summary>
    ''' Updates a <see cref="clsDbPCSKPIReasonList"></see> object.
    ''' See <see cref="clsDbPCSKPIReasonList.Update(SqlConnection, SqlTransaction, Integer, String, Nullable(Of Boolean))"></see>.
    ''' </summary>
    ''' <param name="scConnection">Specifies an open and active connection to the database.</param>
    ''' <param name="intReasonID">Specifies the value of the key column of the record to update.</param>
    ''' <param name="aspParams">Specifies the column variables of the <see cref="clsDbPCSKPIReasonList"></see> object 
    ''' that should be updated. Make sure that the variable names start with the @ prefix (e.g. @X); the column names are 
    ''' enclosed by brackets (e.g. [X] = @X). E.g.: Call clsDbPCSKPIReasonList.Update(scConnection, intMasterID, New SqlParameter("@X", strX), New SqlParameter("@Y", strY)). 
    ''' </param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intReasonID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' Each parameter name becomes both the column name and the placeholder, so "@X" yields
        ' "[X] = @X". Names must match columns of KPIReasonList.
        Dim strSQL As String
        Dim aSetValues As New List(Of String)

        Try

            ' With no parameters the statement becomes "UPDATE [KPIReasonList] SET  WHERE ...".
            ' SQL Server rejects it, and the error reaches the caller wrapped in an
            ' ApplicationException.
            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then
                    ' This is thrown inside the Try, so the generic Catch below wraps it again.
                    ' The caller sees it prefixed with "clsDbPCSKPIReasonList.Update: ...", with
                    ' this exception as InnerException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                Else
                    ' TrimStart removes only the leading "@" characters. For example,
                    ' "@ReasonActive" gives "[ReasonActive] = @ReasonActive".
                    aSetValues.Add("[" & oParam.ParameterName.TrimStart("@"c) & "] = " & oParam.ParameterName)
                End If
            Next

            ' Passing a parameter named "@ReasonID" as well produces a duplicate parameter name on
            ' the command. The key column is always bound from intReasonID.
            strSQL = "UPDATE [KPIReasonList] SET " & String.Join(", ", aSetValues.ToArray) & " WHERE [ReasonID] = @ReasonID"

            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' The key is added before aspParams, so the statement's WHERE placeholder is
                ' always filled even when a caller supplies only SET values.
                scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID

                ' The caller's SqlParameter objects now belong to this command's collection.
                ' SqlClient refuses to add a parameter that already belongs to another collection,
                ' so each call needs fresh instances.
                scCommand.Parameters.AddRange(aspParams)

                ' The affected row count is ignored. An ID that matches no record completes
                ' without error.
                scCommand.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so they keep their type and are not reported as
            ' data errors.
            Throw
        Catch Ex As Exception
            ' Every other failure is wrapped with the method and table name. The original
            ' exception is kept as InnerException.
            Throw New ApplicationException("clsDbPCSKPIReasonList.Update: Error updating record in table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates a <see cref="clsDbPCSKPIReasonList"></see> object.
    ''' See <see cref="clsDbPCSKPIReasonList.Update(SqlConnection, Integer, SqlParameter())"></see>.
    ''' </summary>
    ''' <param name="scConnection">Specifies an open and active connection to the database.</param>
    ''' <param name="stTransaction">An existing transaction.</param>
    ''' <param name="intReasonID">Specifies the value of the key column of the record to update.</param>
    ''' <param name="strReasonDescription">Specifies the value of the ReasonDescription column.</param>
    ''' <param name="blnReasonActive">Specifies the value of the ReasonActive column.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intReasonID As Integer, ByVal strReasonDescription As String, ByVal blnReasonActive As Nullable(Of Boolean))

        ' All columns are overwritten, so callers must pass current values for fields they do not
        ' mean to change.
        Dim strSQL As String

        Try
            strSQL = "UPDATE [KPIReasonList] SET [ReasonDescription] = @ReasonDescription, [ReasonActive] = @ReasonActive WHERE [ReasonID] = @ReasonID"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID

                ' Nothing is sent as DBNull so the column is set to NULL. An unassigned VarChar
                ' parameter value would not be sent at all.
                If strReasonDescription Is Nothing Then
                    scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = strReasonDescription
                End If
                ' A Nullable(Of Boolean) without a value writes NULL to ReasonActive. True and
                ' False map to bit 1 and 0.
                If blnReasonActive Is Nothing Then
                    scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = blnReasonActive
                End If

                ' The command runs inside stTransaction. Commit or rollback stays with the caller,
                ' and the update is only durable once the caller commits.
                scCommand.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Update: Error updating record in table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates a <see cref="clsDbPCSKPIReasonList"></see> object.
    ''' See <see cref="clsDbPCSKPIReasonList.Update(SqlConnection, SqlTransaction, Integer, String, Nullable(Of Boolean))"></see>.
    ''' </summary>
    ''' <param name="scConnection">Specifies an open and active connection to the database.</param>
    ''' <param name="stTransaction">An existing transaction.</param>
    ''' <param name="drRow">A <see cref="System.Data.DataRow">data row</see> containing the values of a <see cref="clsDbPCSKPIReasonList"></see> object
    ''' that should be updated in the database.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As DataRow)

        ' The row must contain columns named ReasonID, ReasonDescription and ReasonActive. A
        ' missing column makes the DataRow indexer throw, and that is wrapped below.
        Dim strSQL As String

        Try

            strSQL = "UPDATE [KPIReasonList] SET [ReasonDescription] = @ReasonDescription, [ReasonActive] = @ReasonActive WHERE [ReasonID] = @ReasonID"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Values are read from the row's current version. DBNull values in the row are
                ' written as NULL.
                scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow("ReasonID")
                scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = drRow("ReasonDescription")
                scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = drRow("ReasonActive")

                scCommand.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Update: Error updating record in table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates a <see cref="clsDbPCSKPIReasonList"></see> object.
    ''' See <see cref="clsDbPCSKPIReasonList.Update(SqlConnection, Integer, SqlParameter())"></see>.
    ''' </summary>
    ''' <param name="scConnection">Specifies an open and active connection to the database.</param>
    ''' <param name="stTransaction">An existing transaction.</param>
    ''' <param name="intReasonID">Specifies the value of the key column of the record to update.</param>
    ''' <param name="aspParams">Specifies the column variables of the <see cref="clsDbPCSKPIReasonList"></see> object 
    ''' that should be updated. Make sure that the variable names start with the @ prefix (e.g. @X); the column names are 
    ''' enclosed by brackets (e.g. [X] = @X). E.g.: Call clsDbPCSKPIReasonList.Update(scConnection, stTransaction, intMasterID, New SqlParameter("@X", strX), New SqlParameter("@Y", strY)). 
    ''' </param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intReasonID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' This behaves the same as the overload without a transaction, except the command is
        ' enlisted in stTransaction.
        Dim strSQL As String
        Dim aSetValues As New List(Of String)

        Try

            ' As in the non-transactional overload, "@X" maps to "[X] = @X". An empty parameter
            ' list leaves an empty SET clause that SQL Server rejects.
            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                Else
                    aSetValues.Add("[" & oParam.ParameterName.TrimStart("@"c) & "] = " & oParam.ParameterName)
                End If
            Next

            strSQL = "UPDATE [KPIReasonList] SET " & String.Join(", ", aSetValues.ToArray) & " WHERE [ReasonID] = @ReasonID"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID

                ' The parameters are attached to this command, so they cannot be reused on another
                ' command.
                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Update: Error updating record in table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Retrieves the first row of a table into a data row.
    ''' </summary>
    ''' <returns>First row of the <see cref="clsDbPCSKPIReasonList"></see> table, or Nothing if table is empty.</returns>
    Friend Shared Function GetDataRow() As DataRow

        ' This opens and closes its own connection from g_strConnectionString and ignores any
        ' caller transaction.
        Dim strSQL As String
        Dim drRow As DataRow = Nothing

        Try

            ' There is no WHERE and no ORDER BY, so every row is fetched. Which row comes first is
            ' up to SQL Server.
            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New DataTable("KPIReasonList")
                            sdaAdapter.Fill(dtTable)

                            ' An empty table yields Nothing rather than an exception, so callers
                            ' must test for Nothing.
                            If dtTable.Rows.Count > 0 Then
                                drRow = dtTable.Rows(0)
                            End If

                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataRow: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Retrieves the first row of a table into a data row.
    ''' </summary>
    ''' <param name="aspParams">Specifies the filter expression that restricts the rows returned by the SQL statement. 
    ''' Only columns should be specified as parameters names, and the parameter names should start with the @ prefix (e.g. @MyCol for [MyCol] = @MyCol).</param>
    ''' <returns>First row of the <see cref="clsDbPCSKPIReasonList"></see> table, or Nothing if table is empty.</returns>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As DataRow

        ' Each parameter adds an equality test, and the tests are joined with AND. For example,
        ' @ReasonActive and @ReasonID give "WHERE [ReasonActive] = @ReasonActive AND [ReasonID] =
        ' @ReasonID".
        Dim strSQL As String
        Dim strWhereParts As New List(Of String)
        Dim drRow As DataRow = Nothing

        Try

            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then
                    ' The thrown exception is caught by the generic Catch and rewrapped with the
                    ' method name.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                Else
                    ' Trim removes "@" from both ends of the name, so "@X@" would map to column
                    ' [X] while the placeholder stays "@X@".
                    strWhereParts.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                End If
            Next

            ' With no parameters the WHERE is omitted and the first row of the whole table is
            ' returned.
            If strWhereParts.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhereParts.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The parameters become owned by this command, so pass new SqlParameter
                    ' instances on every call.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New DataTable("KPIReasonList")
                            sdaAdapter.Fill(dtTable)

                            ' Without ORDER BY, the first of several matching rows is whichever
                            ' SQL Server returns first.
                            If dtTable.Rows.Count > 0 Then
                                drRow = dtTable.Rows(0)
                            End If

                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataRow: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Retrieves the first row of a table into a data row.
    ''' </summary>
    ''' <param name="aspParams">Specifies the filter expression that restricts the rows returned by the SQL statement. 
    ''' Only columns should be specified as parameters names, and the parameter names should start with the @ prefix (e.g. @MyCol for [MyCol] LIKE @MyCol).</param>
    ''' <returns>First row of the <see cref="clsDbPCSKPIReasonList"></see> table, or Nothing if table is empty.</returns>
    ''' <remarks>Values provided for String parameters must include wildcard characters.</remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As DataRow

        ' The comparison operator depends on the runtime type of each parameter's Value, not on
        ' its SqlDbType.
        Dim strSQL As String
        Dim strWhereParts As New List(Of String)
        Dim drRow As DataRow = Nothing

        Try

            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                Else
                    ' A string Value uses LIKE, so the caller supplies any "%" or "_" wildcards.
                    ' "Line%" matches descriptions starting with "Line". A string without
                    ' wildcards matches only the same text.
                    If TypeOf oParam.Value Is String Then
                        strWhereParts.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
                    Else
                        ' Non-string values, including DBNull, use "=". Under SQL Server's default
                        ' ANSI_NULLS setting, comparing with NULL matches no rows.
                        strWhereParts.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                    End If
                End If
            Next

            ' An empty parameter list returns the first row of the whole table.
            If strWhereParts.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhereParts.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New DataTable("KPIReasonList")
                            sdaAdapter.Fill(dtTable)

                            If dtTable.Rows.Count > 0 Then
                                drRow = dtTable.Rows(0)
                            End If

                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataRow: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Retrieves a record into a data row.
    ''' </summary>
    ''' <param name="intReasonID">Specifies the value of the key column of the record to retrieve.</param>
    ''' <returns>Row of the <see cref="clsDbPCSKPIReasonList"></see> table that has the specified value as key, or Nothing if the record does not exist.</returns>
    Friend Shared Function GetDataRow(ByVal intReasonID As Integer) As DataRow

        Dim strSQL As String
        Dim drRow As DataRow = Nothing

        Try

            ' ReasonID is the key used by the Update methods, and the first matching row is
            ' returned.
            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' AddWithValue infers SqlDbType.Int from the Integer argument.
                    scCommand.Parameters.AddWithValue("@ReasonID", intReasonID)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New DataTable("KPIReasonList")
                            sdaAdapter.Fill(dtTable)

                            ' Nothing is returned when no record has this ID.
                            If dtTable.Rows.Count > 0 Then
                                drRow = dtTable.Rows(0)
                            End If

                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataRow: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    '''  Retrieves a <see cref="clsDbPCSKPIReasonList"></see> table into a data table.
    ''' </summary>
    ''' <returns>A <see cref="clsDbPCSKPIReasonList"></see> table.</returns>
    Friend Shared Function GetDataTable() As DataTable

        ' The table is named "KPIReasonList" and has the columns ReasonID, ReasonDescription and
        ' ReasonActive. It is empty, not Nothing, when the table has no records.
        Dim strSQL As String
        Dim dtTable As DataTable

        Try

            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' The DataTable is created inside the Using blocks but outlives them,
                        ' because only the adapter, command and connection are disposed.
                        dtTable = New DataTable("KPIReasonList")
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Retrieves a <see cref="clsDbPCSKPIReasonList"></see> table into a <see cref="DataTable"></see>.
    ''' </summary>
    ''' <param name="strOrderBy">Specifies the expression and direction—ascending or descending—used to sort rows.</param>
    ''' <returns>A <see cref="clsDbPCSKPIReasonList"></see> table.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As DataTable

        Dim strSQL As String
        Dim dtTable As DataTable

        Try

            ' strOrderBy is appended to the SQL text as is, so it must be a valid ORDER BY list,
            ' for example "[ReasonDescription] DESC". An empty or Nothing value leaves "ORDER BY "
            ' with nothing after it, and SQL Server rejects it.
            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        dtTable = New DataTable("KPIReasonList")
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Retrieves a <see cref="clsDbPCSKPIReasonList"></see> table into a data table.
    ''' </summary>
    ''' <param name="aspParams">Specifies the filter expression that restricts the rows returned by the SQL statement. 
    ''' Only columns should be specified as parameters names, and the parameter names should start with the @ prefix (e.g. @MyCol for [MyCol] = @MyCol).</param>
    ''' <returns>A <see cref="clsDbPCSKPIReasonList"></see> table.</returns>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As DataTable

        ' Each parameter adds "[Column] = @Column", joined with AND. With no parameters every row
        ' is returned.
        Dim strSQL As String
        Dim strWhereParts As New List(Of String)
        Dim dtTable As DataTable

        Try

            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                Else
                    ' Trim drops "@" at both ends of the name when it builds the column name.
                    strWhereParts.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                End If
            Next

            If strWhereParts.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhereParts.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' These parameter objects stay attached to this command and cannot be added to
                    ' another one.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        dtTable = New DataTable("KPIReasonList")
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Retrieves a <see cref="clsDbPCSKPIReasonList"></see> table into a data table.
    ''' </summary>
    ''' <param name="strOrderBy">Specifies the expression and direction—ascending or descending—used to sort rows.</param>
    ''' <param name="aspParams">Specifies the filter expression that restricts the rows returned by the SQL statement. 
    ''' Only columns should be specified as parameters names, and the parameter names should start with the @ prefix (e.g. @MyCol for [MyCol] = @MyCol).</param>
    ''' <returns>A <see cref="clsDbPCSKPIReasonList"></see> table.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As DataTable

        ' The WHERE clause is built from aspParams first, and ORDER BY is appended after it. That
        ' order is required by the SQL grammar.
        Dim strSQL As String
        Dim strWhereParts As New List(Of String)
        Dim dtTable As DataTable

        Try

            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                Else
                    strWhereParts.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                End If
            Next

            If strWhereParts.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhereParts.ToArray, " AND ")
            End If

            ' strOrderBy is inserted as SQL text, not as a parameter, so it must name columns of
            ' KPIReasonList.
            strSQL &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        dtTable = New DataTable("KPIReasonList")
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Retrieves a <see cref="clsDbPCSKPIReasonList"></see> table into a data table.
    ''' </summary>
    ''' <param name="aspParams">Specifies the filter expression that restricts the rows returned by the SQL statement. 
    ''' Only columns should be specified as parameters names, and the parameter names should start with the @ prefix (e.g. @MyCol for [MyCol] LIKE @MyCol).</param>
    ''' <returns>A <see cref="clsDbPCSKPIReasonList"></see> table.</returns>
    ''' <remarks>Values provided for String parameters must include wildcard characters.</remarks>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As DataTable

        ' A string Value uses LIKE with caller-supplied wildcards. Any other type uses "=". All
        ' tests are joined with AND.
        Dim strSQL As String
        Dim strWhereParts As New List(Of String)
        Dim dtTable As DataTable

        Try

            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                Else
                    ' The type test looks at the Value, so a VarChar parameter holding DBNull is
                    ' compared with "=" and matches no rows.
                    If TypeOf oParam.Value Is String Then
                        strWhereParts.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
                    Else
                        strWhereParts.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                    End If
                End If
            Next

            If strWhereParts.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhereParts.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        dtTable = New DataTable("KPIReasonList")
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Retrieves a <see cref="clsDbPCSKPIReasonList"></see> table into a data table.
    ''' </summary>
    ''' <param name="strOrderBy">Specifies the expression and direction—ascending or descending—used to sort rows.</param>
    ''' <param name="aspParams">Specifies the filter expression that restricts the rows returned by the SQL statement. 
    ''' Only columns should be specified as parameters names, and the parameter names should start with the @ prefix (e.g. @MyCol for [MyCol] LIKE @MyCol).</param>
    ''' <returns>A <see cref="clsDbPCSKPIReasonList"></see> table.</returns>
    ''' <remarks>Values provided for String parameters must include wildcard characters.</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As DataTable

        ' This is the same as GetDataTableLike with strOrderBy appended after the WHERE clause.
        ' strOrderBy must be a valid ORDER BY list.
        Dim strSQL As String
        Dim strWhereParts As New List(Of String)
        Dim dtTable As DataTable

        Try

            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                Else
                    ' Only string values get LIKE, so "%"-patterns in a non-string Value are not
                    ' treated as wildcards.
                    If TypeOf oParam.Value Is String Then
                        strWhereParts.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
                    Else
                        strWhereParts.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                    End If
                End If
            Next

            If strWhereParts.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhereParts.ToArray, " AND ")
            End If

            ' An empty strOrderBy leaves "ORDER BY " incomplete, and the query fails with a
            ' wrapped ApplicationException.
            strSQL &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        dtTable = New DataTable("KPIReasonList")
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Retrieves a record into a data table.
    ''' </summary>
    ''' <param name="intReasonID">Specifies the value of the key column of the record to retrieve.</param>
    ''' <returns>A <see cref="clsDbPCSKPIReasonList"></see> table with the record that has the specified value as key.</returns>
    Friend Shared Function GetDataTable(ByVal intReasonID As Integer) As DataTable

        ' The result is an empty table, not Nothing, when no record has this ID.
        Dim strSQL As String
        Dim dtTable As DataTable

        Try

            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The key is passed as a parameter and inferred as SqlDbType.Int from the
                    ' Integer argument.
                    scCommand.Parameters.AddWithValue("@ReasonID", intReasonID)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        dtTable = New DataTable("KPIReasonList")
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Retrieves a record into a <see cref="DataTable"></see>.
    ''' </summary>
    ''' <param name="strOrderBy">Specifies the expression and direction—ascending or descending—used to sort rows.</param>
    ''' <param name="intReasonID">Specifies the value of the key column of the record to retrieve.</param>
    ''' <returns>A <see cref="clsDbPCSKPIReasonList"></see> table with the record that has the specified value as key.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intReasonID As Integer) As DataTable

        ' The WHERE filter on ReasonID comes before the appended ORDER BY text, which must still
        ' be a valid ORDER BY list.
        Dim strSQL As String
        Dim dtTable As DataTable

        Try

            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddWithValue("@ReasonID", intReasonID)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        dtTable = New DataTable("KPIReasonList")
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Retrieves a <see cref="clsDbPCSKPIReasonList"></see> table.
    ''' </summary>
    ''' <returns>A <see cref="clsDbPCSKPIReasonList"></see> table.</returns>
    Friend Shared Function GetDataSet() As DataSet

        ' The data set holds a single table named "KPIReasonList", filled with all rows and no
        ' filter or sort.
        Dim strSQL As String
        Dim dsDataSet As DataSet

        Try

            strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        dsDataSet = New DataSet
                        ' The table name passed to Fill is the name callers use to find the table
                        ' in dsDataSet.Tables.
                        sdaAdapter.Fill(dsDataSet, "KPIReasonList")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & Ex.Message, Ex)
        End Try

        Return dsDataSet

    End Function

End Class
