' Provides read-only queries against the KPIPercentageConfig table, each selecting the same four
' columns and returning the result as a DataSet, a DataTable or a single DataRow. The variants
' differ in how they filter and order the rows. They can filter by a fixed KPIPercentageID, or by
' SqlParameters whose names double as column names, where the Like variants turn string values
' into LIKE tests. The Sort variants append a caller-supplied ORDER BY list. GetRecordLike opens
' and closes its own connection from g_strConnectionString, while every other method runs on the
' SqlConnection the caller passes in. Any failure other than a thread abort comes back as an
' ApplicationException carrying the original exception as InnerException.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPCSKPIPercentageConfig

    ' @group Retrieve records from the KPIPercentageConfig table

    ' @function Retrieves records satisfying parameterized search
    Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As DataSet
        ' Set only after the Fill inside the Using succeeds; every failure path throws, so the
        ' Return below never sees an unassigned DataSet.
        Dim dsData As DataSet

        Try

            Dim strSQL As String
            Dim lstWhere As New List(Of String)
            Dim scParam As SqlParameter

            ' The same four-column list appears in every query here, so results from all methods
            ' share one schema and callers can read columns by name interchangeably.
            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' make sure parameters start with @
            For Each scParam In aspParams
                ' This check runs before any SQL reaches the server, but it sits inside the Try,
                ' so the general Catch below rewraps this exception with the method prefix rather
                ' than letting it pass through unchanged.
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & scParam.ParameterName)
                End If

                ' String values get LIKE so the caller can put % or _ wildcards in the value
                ' itself; every other type gets '='. Example: @KPIPercentageActive = True and
                ' @KPIPercentageColorCode = "A%" give "[KPIPercentageActive] =
                ' @KPIPercentageActive AND [KPIPercentageColorCode] LIKE @KPIPercentageColorCode".
                If TypeOf scParam.Value Is String Then
                    ' Stripping the @ characters from the parameter name yields the bracketed
                    ' column name, so each parameter must be named exactly after a column of
                    ' KPIPercentageConfig, or the server rejects the query as an invalid column.
                    lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & scParam.ParameterName)
                Else
                    ' Int32, Boolean and DBNull values all land here; a DBNull value produces "=
                    ' NULL", which under the server's default null handling matches no row instead
                    ' of selecting nulls.
                    lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParam.ParameterName)
                End If
            Next

            ' With no parameters the list stays empty and no WHERE is added, so the call returns
            ' the whole table.
            If lstWhere.Count > 0 Then
                ' Conditions are joined with AND, so a row must satisfy every parameter; three
                ' parameters give "WHERE a AND b AND c".
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            ' This method alone builds its own connection; the Using disposes it even when Fill
            ' throws, so no connection is left open on error.
            Using conData As New SqlConnection(g_strConnectionString)
                conData.Open()
                Using cmdData As New SqlCommand(strSQL, conData)
                    ' The caller's parameter objects are attached directly; an SqlParameter can
                    ' belong to only one parameter collection at a time, so each call needs
                    ' parameter objects not already attached to another command.
                    cmdData.Parameters.AddRange(aspParams)
                    Using daData As New SqlDataAdapter(cmdData)
                        dsData = New DataSet()
                        ' The result table is named KPIPercentageConfig inside the DataSet, so
                        ' callers can find it as Tables("KPIPercentageConfig") as well as
                        ' Tables(0).
                        daData.Fill(dsData, "KPIPercentageConfig")
                    End Using
                End Using
                conData.Close()
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' A thread abort is rethrown as is rather than wrapped, so callers see the abort
            ' itself and not an ApplicationException.
            Throw
        Catch exSQL As Exception
            ' Every other failure, including the '@' check above and a null parameter array, is
            ' wrapped with the table name and the original message, keeping the original as
            ' InnerException.
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetRecord: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dsData
    End Function


    ' @group Retrieve a single row from the KPIPercentageConfig table
    ' @group Uses an already opened connection.

    ' @function Retrieves single DataRow (passing already open connection)
    ' @returns Single DataRow, or null if no records found
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection _
        ) As DataRow

        ' Stays Nothing when the table has no rows, which is how callers tell "no record" from a
        ' failure that throws.
        Dim drData As DataRow = Nothing

        Try

            Dim strSQL As String

            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' Runs on the caller's connection and neither opens nor closes it here;
            ' SqlDataAdapter.Fill opens a closed connection itself and closes it again afterwards,
            ' while an open one stays open.
            Using cmdData As New SqlCommand(strSQL, scConnection)
                Using daData As New SqlDataAdapter(cmdData)
                    Using dtData As New DataTable("KPIPercentageConfig")
                        daData.Fill(dtData)

                        ' Only the first row is kept; with no WHERE or ORDER BY the server decides
                        ' which row comes first, so on a table with several rows the returned row
                        ' is not fixed.
                        If dtData.Rows.Count <> 0 Then
                            drData = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataRow: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        ' The returned row still belongs to its DataTable, so Table and column lookups on it keep
        ' working after the method ends.
        Return drData

    End Function

    ' @function Retrieves DataRow (passing already open connection)
    ' @returns Single DataRow, or null if no records found
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As DataRow

        ' Nothing is returned when no row matches the parameters.
        Dim drData As DataRow = Nothing

        Try

            Dim strSQL As String
            Dim lstWhere As New List(Of String)
            Dim scParam As SqlParameter

            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' make sure parameters start with @
            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & scParam.ParameterName)
                End If

                ' Unlike the Like variants, this overload always uses '=', so a string such as
                ' "A%" is compared literally and its % is not treated as a wildcard.
                lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParam.ParameterName)
            Next

            ' An empty parameter array leaves the query unfiltered, so the first row of the whole
            ' table is returned.
            If lstWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using cmdData As New SqlCommand(strSQL, scConnection)
                ' Parameters are attached after the SQL text is final; their names must match the
                ' placeholders built above, which holds because each placeholder is the
                ' parameter's own name.
                cmdData.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmdData)
                    Using dtData As New DataTable("KPIPercentageConfig")
                        daData.Fill(dtData)

                        ' When several rows match, only the first one the server returns is kept
                        ' and the rest are dropped.
                        If dtData.Rows.Count <> 0 Then
                            drData = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataRow: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return drData

    End Function

    ' @function Retrieves single DataRow (passing already open connection)
    ' @returns Single DataRow, or null if no records found
    Friend Shared Function GetDataRowLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As DataRow

        ' Nothing is returned when no row matches the LIKE and '=' conditions.
        Dim drData As DataRow = Nothing

        Try

            Dim strSQL As String
            Dim lstWhere As New List(Of String)
            Dim scParam As SqlParameter

            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' make sure parameters start with @
            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & scParam.ParameterName)
                End If

                ' String values use LIKE, so a value without wildcards such as "Red" still only
                ' matches that exact text, while "R%" matches any value starting with R.
                If TypeOf scParam.Value Is String Then
                    lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & scParam.ParameterName)
                Else
                    lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using cmdData As New SqlCommand(strSQL, scConnection)
                cmdData.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmdData)
                    Using dtData As New DataTable("KPIPercentageConfig")
                        daData.Fill(dtData)

                        If dtData.Rows.Count <> 0 Then
                            ' LIKE patterns often match several rows; only the first row returned
                            ' is kept, in server order since no ORDER BY is given.
                            drData = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataRow: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return drData

    End Function

    ' @function Retrieves single DataRow
    ' @returns Single DataRow, or null if no records found
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal intKPIPercentageID As Int32 _
        ) As DataRow

        ' Stays Nothing when no row has the given KPIPercentageID.
        Dim drData As DataRow = Nothing

        Try

            Dim strSQL As String

            ' The id filter is fixed in the SQL text, so this overload needs no parameter-name
            ' check.
            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
                "WHERE [KPIPercentageID] = @KPIPercentageID"

            Using cmdData As New SqlCommand(strSQL, scConnection)
                ' AddWithValue infers the parameter type from the Int32 argument, so the
                ' comparison is made as an integer.
                cmdData.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
                Using daData As New SqlDataAdapter(cmdData)
                    Using dtData As New DataTable("KPIPercentageConfig")
                        daData.Fill(dtData)

                        ' If more than one row shares the id, only the first returned row is kept.
                        If dtData.Rows.Count <> 0 Then
                            drData = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataRow: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return drData

    End Function


    ' @group Retrieve entire table from the KPIPercentageConfig table
    ' @group Uses an already opened connection.

    ' @function Retrieves entire table (passing already open connection)
    ' @returns Single DataTable
    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection _
        ) As DataTable

        ' Assigned only after a successful query; failures throw instead of returning Nothing.
        Dim dtData As DataTable

        Try

            Dim strSQL As String

            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            Using cmdData As New SqlCommand(strSQL, scConnection)
                Using daData As New SqlDataAdapter(cmdData)
                    ' Created just before Fill so an empty table still comes back as a DataTable
                    ' with zero rows rather than as Nothing.
                    dtData = New DataTable("KPIPercentageConfig")
                    ' Fill creates the four columns from the result schema and adds all rows in
                    ' server order.
                    daData.Fill(dtData)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dtData
    End Function

    ' @function Retrieves entire table, sorted (passing already open connection)
    ' @returns Single DataTable
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection _
        ) As DataTable

        Dim dtData As DataTable

        Try

            Dim strSQL As String

            ' strOrderBy is appended verbatim as SQL text, not as a parameter, so it must be a
            ' valid ORDER BY list such as "[KPIPercentage] DESC"; an empty string leaves a bare
            ' "ORDER BY", which the server rejects and which comes back wrapped.
            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
                "ORDER BY " & strOrderBy

            Using cmdData As New SqlCommand(strSQL, scConnection)
                Using daData As New SqlDataAdapter(cmdData)
                    dtData = New DataTable("KPIPercentageConfig")
                    ' Rows arrive already sorted by the server, and the DataTable keeps that
                    ' order.
                    daData.Fill(dtData)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dtData
    End Function

    ' @function Retrieves entire table (passing already open connection)
    ' @returns Single DataTable
    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As DataTable

        Dim dtData As DataTable

        Try

            Dim strSQL As String
            Dim lstWhere As New List(Of String)
            Dim scParam As SqlParameter

            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' make sure parameters start with @
            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & scParam.ParameterName)
                End If

                ' Equality only, matching the GetDataRow overload that takes parameters, but all
                ' matching rows are kept instead of just the first.
                lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                ' No parameters means no WHERE, so this returns the same rows as the overload
                ' without parameters.
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using cmdData As New SqlCommand(strSQL, scConnection)
                ' Each parameter becomes a placeholder value here, so values never enter the SQL
                ' text; only their names do, as column names.
                cmdData.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmdData)
                    dtData = New DataTable("KPIPercentageConfig")
                    daData.Fill(dtData)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dtData
    End Function

    ' @function Retrieves entire table, sorted (passing already open connection)
    ' @returns Single DataTable
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As DataTable

        Dim dtData As DataTable

        Try

            Dim strSQL As String
            Dim lstWhere As New List(Of String)
            Dim scParam As SqlParameter

            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' make sure parameters start with @
            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & scParam.ParameterName)
                End If

                ' Equality conditions built the same way as in GetDataTable, with every value
                ' compared by '='.
                lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            ' ORDER BY is appended after the WHERE clause because SQL requires that order; with no
            ' parameters the query becomes "SELECT ... FROM [KPIPercentageConfig] ORDER BY " plus
            ' strOrderBy.
            strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdData As New SqlCommand(strSQL, scConnection)
                ' Parameters are attached after both clauses are built; they only fill the WHERE
                ' placeholders, and ORDER BY takes no parameters.
                cmdData.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmdData)
                    dtData = New DataTable("KPIPercentageConfig")
                    daData.Fill(dtData)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dtData
    End Function

    ' @function Retrieves entire table (passing already open connection)
    ' @returns Single DataTable
    Friend Shared Function GetDataTableLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As DataTable

        Dim dtData As DataTable

        Try

            Dim strSQL As String
            Dim lstWhere As New List(Of String)
            Dim scParam As SqlParameter

            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' make sure parameters start with @
            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & scParam.ParameterName)
                End If

                ' String values use LIKE and other types use '=', the same rule as GetRecordLike
                ' and GetDataRowLike, so one parameter list gives the same filter in all three.
                If TypeOf scParam.Value Is String Then
                    lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & scParam.ParameterName)
                Else
                    lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                ' Joined with AND, so a row must match every pattern and value given.
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using cmdData As New SqlCommand(strSQL, scConnection)
                cmdData.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmdData)
                    dtData = New DataTable("KPIPercentageConfig")
                    ' All matching rows are returned, unlike GetDataRowLike, which keeps only the
                    ' first.
                    daData.Fill(dtData)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dtData
    End Function

    ' @function Retrieves entire table, sorted (passing already open connection)
    ' @returns Single DataTable
    Friend Shared Function GetDataTableLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As DataTable

        Dim dtData As DataTable

        Try

            Dim strSQL As String
            Dim lstWhere As New List(Of String)
            Dim scParam As SqlParameter

            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' make sure parameters start with @
            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & scParam.ParameterName)
                End If

                ' The same LIKE-or-equals rule as GetDataTableLike; only the ORDER BY below
                ' differs.
                If TypeOf scParam.Value Is String Then
                    lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & scParam.ParameterName)
                Else
                    lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            ' The sort is applied to the filtered rows; for example, "[KPIPercentage]" orders all
            ' rows matching the LIKE patterns by percentage ascending.
            strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdData As New SqlCommand(strSQL, scConnection)
                cmdData.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmdData)
                    dtData = New DataTable("KPIPercentageConfig")
                    ' Fill keeps the server's sorted order in the returned table.
                    daData.Fill(dtData)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dtData
    End Function

    ' @function Retrieves qualifying columns for any one row (passing already open connection)
    ' @returns Single DataTable
    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection, _
            ByVal intKPIPercentageID As Int32 _
        ) As DataTable

        Dim dtData As DataTable

        Try

            Dim strSQL As String

            ' A DataTable of the rows with this id; an unknown id gives an empty table rather than
            ' Nothing, unlike the GetDataRow overload that takes an id.
            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
                "WHERE [KPIPercentageID] = @KPIPercentageID"

            Using cmdData As New SqlCommand(strSQL, scConnection)
                ' The Int32 argument fixes the parameter type as integer, the same as in the
                ' GetDataRow overload that takes an id.
                cmdData.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
                Using daData As New SqlDataAdapter(cmdData)
                    dtData = New DataTable("KPIPercentageConfig")
                    daData.Fill(dtData)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dtData
    End Function

    ' @function Retrieves qualifying columns for any one row, sorted (passing already open connection)
    ' @returns Single DataTable
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal intKPIPercentageID As Int32 _
        ) As DataTable

        Dim dtData As DataTable

        Try

            Dim strSQL As String

            ' The ORDER BY list goes after the fixed id filter, and its order only shows when
            ' several rows share the same KPIPercentageID.
            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
                "WHERE [KPIPercentageID] = @KPIPercentageID ORDER BY " & strOrderBy

            Using cmdData As New SqlCommand(strSQL, scConnection)
                ' Only the id value is parameterized; strOrderBy is part of the SQL text and must
                ' be a valid column list.
                cmdData.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
                Using daData As New SqlDataAdapter(cmdData)
                    dtData = New DataTable("KPIPercentageConfig")
                    daData.Fill(dtData)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dtData
    End Function


    ' @group Retrieve entire table from the KPIPercentageConfig table in a DataSet
    ' @group Uses an already opened connection.

    ' @function Retrieves entire table (passing already open connection)
    ' @returns DataSet
    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlConnection _
        ) As DataSet

        Dim dsData As DataSet

        Try

            Dim strSQL As String

            ' Same query as GetDataTable; only the container differs, since callers get a DataSet
            ' holding one table.
            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            Using cmdData As New SqlCommand(strSQL, scConnection)
                Using daData As New SqlDataAdapter(cmdData)
                    dsData = New DataSet()
                    ' Naming the table in Fill lets callers reach it as
                    ' Tables("KPIPercentageConfig") as well as Tables(0).
                    daData.Fill(dsData, "KPIPercentageConfig")
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dsData
    End Function

    ' @function Retrieves entire table, sorted (passing already open connection)
    ' @returns DataSet
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection _
        ) As DataSet

        Dim dsData As DataSet

        Try

            Dim strSQL As String

            ' strOrderBy is inserted as raw SQL text after "ORDER BY", so it must name columns
            ' from the selected list or other valid sort expressions.
            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
                "ORDER BY " & strOrderBy

            Using cmdData As New SqlCommand(strSQL, scConnection)
                Using daData As New SqlDataAdapter(cmdData)
                    dsData = New DataSet()
                    ' The DataSet gets one table whose rows keep the server's sorted order.
                    daData.Fill(dsData, "KPIPercentageConfig")
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dsData
    End Function

    ' @function Retrieves entire table (passing already open connection)
    ' @returns DataSet
    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As DataSet

        Dim dsData As DataSet

        Try

            Dim strSQL As String
            Dim lstWhere As New List(Of String)
            Dim scParam As SqlParameter

            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' make sure parameters start with @
            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & scParam.ParameterName)
                End If

                ' Equality only; there is no LIKE variant that returns a DataSet on a passed
                ' connection, so callers needing patterns in a DataSet use GetRecordLike.
                lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                ' An empty parameter array returns the whole table inside the DataSet.
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using cmdData As New SqlCommand(strSQL, scConnection)
                cmdData.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmdData)
                    dsData = New DataSet()
                    ' The single result table is named KPIPercentageConfig, the same as in every
                    ' DataSet variant here.
                    daData.Fill(dsData, "KPIPercentageConfig")
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        Return dsData
    End Function

    ' @function Retrieves entire table, sorted (passing already open connection)
    ' @returns DataSet
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As DataSet

        Dim dsData As DataSet

        Try

            Dim strSQL As String
            Dim lstWhere As New List(Of String)
            Dim scParam As SqlParameter

            strSQL = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' make sure parameters start with @
            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & scParam.ParameterName)
                End If

                ' Each parameter becomes "[Column] = @Column", so values are compared exactly,
                ' whatever their type.
                lstWhere.Add("[" & scParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            ' The sort clause comes after the optional WHERE; for example, @KPIPercentageActive =
            ' True with "[KPIPercentage] DESC" lists active rows from the highest percentage down.
            strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdData As New SqlCommand(strSQL, scConnection)
                cmdData.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmdData)
                    dsData = New DataSet()
                    ' All matching rows are loaded in sorted order into the DataSet's single
                    ' KPIPercentageConfig table.
                    daData.Fill(dsData, "KPIPercentageConfig")
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: " & _
                "Error retrieving data from table ""KPIPercentageConfig"": " & exSQL.Message, exSQL)
        End Try

        ' Reached only after a successful Fill; an empty result still returns a DataSet holding an
        ' empty table.
        Return dsData
    End Function

End Class
