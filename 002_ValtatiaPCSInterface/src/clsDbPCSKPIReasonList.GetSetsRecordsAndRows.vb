' Runs read-only SELECT queries against the KPIReasonList table and returns the ReasonID,
' ReasonDescription and ReasonActive columns as a DataSet, a DataTable or a single DataRow.
' Filters come either from a ReasonID or from SqlParameters: the name of each parameter, with the
' "@" removed, becomes the column it is compared with, and the comparisons are joined by AND. The
' "Like" variants use LIKE for String values, and sort text must pass IsValidKPIReasonOrderBy
' before it is appended. The DataSet methods open their own connection from g_strConnectionString,
' while the DataRow and DataTable methods run on a connection that the caller supplies. Errors,
' including this class's own validation errors, are wrapped in an ApplicationException that keeps
' the inner exception, but a ThreadAbortException is rethrown unchanged.
Partial Friend NotInheritable Class clsDbPCSKPIReasonList

    ''' <summary>
    ''' Guards every ORDER BY clause in this class. Sort text is concatenated into the SQL because
    ''' ORDER BY cannot take a parameter, so only the three known column names are accepted. Returns
    ''' False for Nothing.
    ''' </summary>
    Private Shared Function IsValidKPIReasonOrderBy(strOrderBy As String) As Boolean
        ' Accepts one or more comma-separated column names, each optionally in brackets and
        ' optionally followed by ASC or DESC, with any case and surrounding whitespace. For
        ' example, "ReasonDescription desc, [ReasonID]" matches. An empty string, "ReasonID + 1"
        ' or an unknown column fails.
        Return strOrderBy IsNot Nothing AndAlso Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
            "^\s*\[?(ReasonID|ReasonDescription|ReasonActive)\]?(\s+(ASC|DESC))?\s*(,\s*\[?(ReasonID|ReasonDescription|ReasonActive)\]?(\s+(ASC|DESC))?\s*)*$", _
            Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
#Region "Statements for Gets with Sort"
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    Friend Shared Function GetDataSetSort(strOrderBy As String) As DataSet
        Try
            Dim strSQL As String

            ' This check sits inside the Try, so a rejected sort is caught by the general Catch
            ' below. The caller then sees "clsDbPCSKPIReasonList.GetDataSet: Error retrieving data
            ' ... Invalid sort order: x".
            If Not IsValidKPIReasonOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            ' Appending is acceptable here only because the validation above has already
            ' restricted the text to column names and directions.
            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] ORDER BY " & strOrderBy

            ' The connection is created and disposed per call, so with SqlClient's default pooling
            ' the caller never holds a connection from these DataSet methods.
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                    Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                        ' The result is filled into a fresh DataSet under the table name
                        ' "KPIReasonList", and callers read it back by that name.
                        GetDataSetSort = New DataSet
                        daTable.Fill(GetDataSetSort, "KPIReasonList")
                    End Using
                End Using
                ' Closes explicitly before the Using disposes the connection. Dispose would also
                ' close it if Fill throws.
                scConnection.Close()
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            ' ThreadAbortException is caught first and rethrown with Throw so that it is not
            ' wrapped. The general Exception clause below would otherwise swallow it into an
            ' ApplicationException.
            Throw
        Catch exCurrent As Exception
            ' The original exception is kept as InnerException, and its message is repeated in the
            ' new message, so the SqlClient error text reaches logs that show only the outer
            ' message.
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

    End Function

#End Region

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
#Region "Statements for Gets with Where"
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    Friend Shared Function GetDataSet(ParamArray aspParams() As SqlClient.SqlParameter) As DataSet
        Try
            Dim strSQL As String
            ' Holds one "[Column] = @Column" fragment per parameter, in the order the caller
            ' passed them.
            Dim alWhereSqlParams As New List(Of String)

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            ' With no parameters the loop does nothing and the query returns every row. An
            ' explicit Nothing array makes For Each throw, and the Catch below wraps that error.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The column name is taken from the parameter name, so a name without "@" could
                ' not serve as both the column and the placeholder. This ApplicationException is
                ' also wrapped by the Catch below.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim strips "@" from both ends of the name. For example, "@ReasonActive" gives
                ' "[ReasonActive] = @ReasonActive".
                alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            ' With two parameters the result is " WHERE [ReasonID] = @ReasonID AND [ReasonActive]
            ' = @ReasonActive". The parameters can only combine with AND.
            If alWhereSqlParams.Count > 0 Then strSQL += " WHERE " & Join(alWhereSqlParams.ToArray, " AND ")

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' The caller's parameter objects are added as they are, so their values and
                    ' any explicit SqlDbType settings go to the server unchanged.
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSet = New DataSet
                        daTable.Fill(GetDataSet, "KPIReasonList")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try
    End Function


    ''' <summary>
    ''' Combines the equality filter of GetDataSet with a validated sort. The WHERE clause is built
    ''' first because ORDER BY must follow it in the SQL.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, ParamArray aspParams() As SqlClient.SqlParameter) As DataSet
        Try
            Dim strSQL As String
            Dim alWhereSqlParams As New List(Of String)

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If alWhereSqlParams.Count > 0 Then strSQL += " WHERE " & Join(alWhereSqlParams.ToArray, " AND ")

            ' The sort is validated only after the parameter names have been checked, so a bad
            ' parameter name is reported before a bad sort order.
            If Not IsValidKPIReasonOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' Produces, for example, "... WHERE [ReasonActive] = @ReasonActive ORDER BY
            ' ReasonDescription ASC".
            strSQL += " ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New DataSet
                        daTable.Fill(GetDataSetSort, "KPIReasonList")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

    End Function


    ''' <summary>
    ''' Works like GetDataSet(ParamArray), except that String-valued parameters are matched with
    ''' LIKE. Callers supply any wildcards inside the value.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlClient.SqlParameter) As DataSet
        Try
            Dim strSQL As String
            Dim alWhereSqlParams As New List(Of String)

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The operator is chosen from the runtime type of Value, not from SqlDbType. A
                ' value of "%late%" matches any description containing "late", while a String
                ' without wildcards compares much like "=".
                If TypeOf spParam.Value Is String Then
                    alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Integer, Boolean, DBNull and other non-String values use plain equality. For
                    ' example, an Int32 5 gives "[ReasonID] = @ReasonID".
                    alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If alWhereSqlParams.Count > 0 Then strSQL += " WHERE " & Join(alWhereSqlParams.ToArray, " AND ")

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSetLike = New DataSet
                        daTable.Fill(GetDataSetLike, "KPIReasonList")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

    End Function


    ''' <summary>
    ''' Takes the LIKE-or-equals filter of GetDataSetLike and appends a validated ORDER BY after the
    ''' WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ParamArray aspParams() As SqlClient.SqlParameter) As DataSet
        Try
            Dim strSQL As String
            Dim alWhereSqlParams As New List(Of String)

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If alWhereSqlParams.Count > 0 Then strSQL += " WHERE " & Join(alWhereSqlParams.ToArray, " AND ")

            ' Follows the same order as GetDataSetSort: the parameter names are checked first,
            ' then the sort text, and both failures arrive wrapped by the Catch below.
            If Not IsValidKPIReasonOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            strSQL += " ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSetLikeSort = New DataSet
                        daTable.Fill(GetDataSetLikeSort, "KPIReasonList")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

    End Function

    ''' <summary>
    ''' Returns a DataSet whose KPIReasonList table holds the rows with this ReasonID. An ID with no
    ''' match, including zero or a negative number, gives an empty table rather than an error.
    ''' </summary>
    Friend Shared Function GetDataSet(intReasonID As Int32) As DataSet
        Try
            Dim strSQL As String

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' AddWithValue infers the SQL type from the Int32 argument, so the comparison
                    ' is made against an integer parameter.
                    cmdSelect.Parameters.AddWithValue("@ReasonID", intReasonID)
                    Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSet = New DataSet
                        daTable.Fill(GetDataSet, "KPIReasonList")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

    End Function


    ''' <summary>
    ''' Filters by ReasonID and sorts with validated text. The SQL is built in one string because
    ''' the WHERE clause here is fixed.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, intReasonID As Int32) As DataSet
        Try
            Dim strSQL As String

            ' The sort is validated before any SQL is built or any connection is opened, so an
            ' invalid sort never reaches the server.
            If Not IsValidKPIReasonOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                    cmdSelect.Parameters.AddWithValue("@ReasonID", intReasonID)
                    Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New DataSet
                        daTable.Fill(GetDataSetSort, "KPIReasonList")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

    End Function


    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
#End Region

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
#Region "Statements for Gets with Where and DataSets"
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    Friend Shared Function GetRecord(intReasonID As Int32) As DataSet
        Try
            Dim strSQL As String

            ' GetRecord runs the same ReasonID query as GetDataSet(Int32). Only the method name in
            ' the wrapped error message differs.
            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                    cmdSelect.Parameters.AddWithValue("@ReasonID", intReasonID)
                    Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetRecord = New DataSet
                        daTable.Fill(GetRecord, "KPIReasonList")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetRecord: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

    End Function

    ''' <summary>
    ''' Builds the same equality WHERE clause as GetDataSet(ParamArray) and reports errors under the
    ''' GetRecord name.
    ''' </summary>
    Friend Shared Function GetRecord(ParamArray aspParams() As SqlClient.SqlParameter) As DataSet
        Try
            Dim strSQL As String
            Dim alWhereSqlParams As New List(Of String)

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If alWhereSqlParams.Count > 0 Then strSQL += " WHERE " & Join(alWhereSqlParams.ToArray, " AND ")

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetRecord = New DataSet
                        daTable.Fill(GetRecord, "KPIReasonList")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetRecord: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try
    End Function

    ''' <summary>
    ''' The LIKE-for-String, equals-otherwise counterpart of GetRecord, with the same operator
    ''' choice as GetDataSetLike.
    ''' </summary>
    Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlClient.SqlParameter) As DataSet
        Try
            Dim strSQL As String
            Dim alWhereSqlParams As New List(Of String)

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If alWhereSqlParams.Count > 0 Then strSQL += " WHERE " & Join(alWhereSqlParams.ToArray, " AND ")

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetRecordLike = New DataSet
                        daTable.Fill(GetRecordLike, "KPIReasonList")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetRecord: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try
    End Function


    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
#End Region

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
#Region "Statements for Gets with DataTable Objects"
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------


    Friend Shared Function GetDataRow(scConnection As SqlClient.SqlConnection) As DataRow
        ' Starts as Nothing so that an empty table, or a table with no rows, returns Nothing
        ' instead of throwing.
        Dim drReturn As DataRow = Nothing

        Try
            Dim strSQL As String

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            ' Runs on the caller's connection, which this method neither opens nor disposes. The
            ' caller keeps ownership of its lifetime.
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtTable As New DataTable("KPIReasonList")
                        ' Fill opens a closed connection for the duration of the query and closes
                        ' it again, but leaves an already open connection open. The caller can
                        ' therefore pass either state.
                        daTable.Fill(dtTable)
                        ' With no WHERE and no ORDER BY the row order is not defined, so this is
                        ' whichever row the server returns first.
                        If dtTable.Rows.Count > 0 Then drReturn = dtTable.Rows(0)
                    End Using
                End Using
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataRow: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

        ' The return statement sits outside the Try, so the only possible results are a row,
        ' Nothing, or an exception from the Catch clauses.
        Return drReturn

    End Function

    ''' <summary>
    ''' Returns the first row that matches every equality filter, or Nothing if none match. With
    ''' several matches the row returned is not defined, because no ORDER BY is applied.
    ''' </summary>
    Friend Shared Function GetDataRow(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As DataRow
        Dim drReturn As DataRow = Nothing

        Try
            Dim strSQL As String
            Dim alWhereSqlParams As New List(Of String)

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If alWhereSqlParams.Count > 0 Then strSQL += " WHERE " & Join(alWhereSqlParams.ToArray, " AND ")

            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The parameter names were checked above, so every placeholder in the WHERE clause
                ' has a matching parameter here.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtTable As New DataTable("KPIReasonList")
                        daTable.Fill(dtTable)
                        ' Only the first row is kept, so a filter that matches many rows still
                        ' yields a single DataRow.
                        If dtTable.Rows.Count > 0 Then drReturn = dtTable.Rows(0)
                    End Using
                End Using
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataRow: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

        Return drReturn

    End Function


    ''' <summary>
    ''' Returns the first row that matches the LIKE-or-equals filters, or Nothing. This suits
    ''' lookups where a String pattern such as "Break%" may match several rows.
    ''' </summary>
    Friend Shared Function GetDataRowLike(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As DataRow
        Dim drReturn As DataRow = Nothing

        Try
            Dim strSQL As String
            Dim alWhereSqlParams As New List(Of String)

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The same runtime-type test as the other Like methods: String values get LIKE,
                ' and every other value gets "=".
                If TypeOf spParam.Value Is String Then
                    alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If alWhereSqlParams.Count > 0 Then strSQL += " WHERE " & Join(alWhereSqlParams.ToArray, " AND ")

            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtTable As New DataTable("KPIReasonList")
                        daTable.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then drReturn = dtTable.Rows(0)
                    End Using
                End Using
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataRow: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

        Return drReturn

    End Function


    ''' <summary>
    ''' Looks up a single row by ReasonID on the caller's connection. It returns Nothing when that
    ''' ID does not exist.
    ''' </summary>
    Friend Shared Function GetDataRow(scConnection As SqlClient.SqlConnection, intReasonID As Int32) As DataRow
        Dim drReturn As DataRow = Nothing

        Try
            Dim strSQL As String

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The placeholder name must match "@ReasonID" in the SQL text above, otherwise the
                ' server reports an undeclared variable.
                cmdSelect.Parameters.AddWithValue("@ReasonID", intReasonID)
                Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtTable As New DataTable("KPIReasonList")
                        daTable.Fill(dtTable)
                        ' ReasonID is the only filter, so at most the first matching row is
                        ' returned, and Nothing is returned when no row matches.
                        If dtTable.Rows.Count > 0 Then drReturn = dtTable.Rows(0)
                    End Using
                End Using
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataRow: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Returns every row of KPIReasonList in a table named "KPIReasonList", reading on the caller's
    ''' connection and leaving its state as it was.
    ''' </summary>
    Friend Shared Function GetDataTable(scConnection As SqlClient.SqlConnection) As DataTable
        Try
            Dim strSQL As String

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            ' No Using covers the connection here. Only the command and adapter are disposed, and
            ' the connection stays with the caller.
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                    ' The table is assigned to the function name before Fill, so the rows go
                    ' straight into the object that is returned.
                    GetDataTable = New DataTable("KPIReasonList")
                    daTable.Fill(GetDataTable)
                End Using
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try
    End Function

    ''' <summary>
    ''' The sort argument comes first here, before the connection, unlike GetDataTable(scConnection,
    ''' ParamArray), where the parameters follow the connection.
    ''' </summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlClient.SqlConnection) As DataTable
        Try
            Dim strSQL As String

            ' The check sits inside the Try, so an invalid sort arrives as an ApplicationException
            ' wrapping another ApplicationException, under the GetDataTable name.
            If Not IsValidKPIReasonOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] ORDER BY " & strOrderBy

            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                    GetDataTableSort = New DataTable("KPIReasonList")
                    daTable.Fill(GetDataTableSort)
                End Using
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try

    End Function

    ''' <summary>
    ''' Returns all rows that match every equality parameter, in an unspecified order, on the
    ''' caller's connection. An empty parameter list returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As DataTable
        Try
            Dim strSQL As String
            Dim alWhereSqlParams As New List(Of String)

            strSQL = _
                "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alWhereSqlParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If alWhereSqlParams.Count > 0 Then strSQL += " WHERE " & Join(alWhereSqlParams.ToArray, " AND ")

            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The command is attached to the caller's connection only. No transaction is
                ' assigned to it in this method.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
                    GetDataTable = New DataTable("KPIReasonList")
                    ' Unlike the GetDataRow methods, every row is kept. An empty result gives a
                    ' table with zero rows, not Nothing.
                    daTable.Fill(GetDataTable)
                End Using
            End Using

        Catch exThreadCurrent As Threading.ThreadAbortException
            Throw
        Catch exCurrent As Exception
            Throw New ApplicationException( _
                "clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & exCurrent.Message, exCurrent)
        End Try
    End Function

#End Region

End Class    'clsDbPCSKPIReasonList
