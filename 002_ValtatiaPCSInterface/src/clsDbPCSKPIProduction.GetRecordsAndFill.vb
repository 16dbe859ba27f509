' Reads rows of the KPIProduction table into DataSets, and every query selects the same eighteen
' columns. The GetDataSet and GetRecord functions run on a connection and transaction that the
' caller supplies, and they return a new DataSet. The Fill subs open their own connection from
' g_strConnectionString and load rows into a DataSet that the caller owns. Filters come either as
' a ProductionID or as SqlParameters whose names, without the '@', become column names joined with
' AND. The Like variants compare string values with LIKE, and the Sort variants add an ORDER BY
' checked by CheckOrderBy. The SQL client imports are compiled only when the PocketPC symbol is
' not defined.
#If Not PocketPC Then
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
#End If

' Table: KPIProduction
Partial Friend NotInheritable Class clsDbPCSKPIProduction


#Region " Fill By Like Field "

    ''' <summary>
    ''' Runs on the caller's connection and optional transaction, and returns a new DataSet whose
    ''' table is named "KPIProduction". Each parameter filters one column, and the parameter's name
    ''' without its '@' must be that column's name. A parameter whose Value is a String uses LIKE,
    ''' so the caller adds any % or _ wildcards to the value. Any other value, including Nothing,
    ''' uses =.
    ''' </summary>
    Friend Shared Function GetDataSetLike( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As DataSet

        Try
            Dim strSql As String
            ' Holds one predicate per parameter, in parameter order. They are joined with AND
            ' below, so a row must satisfy every predicate to be returned.
            Dim aspWhere As New List(Of String)
            Dim spParam As SqlParameter

            ' Every query in this class selects this same column list. A column added here must be
            ' added to every other copy, or DataSets filled by different methods will have
            ' different shapes.
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction]"

            ' With no parameters, the ParamArray is an empty array. The loop then adds nothing, no
            ' WHERE clause is built, and every row in the table is returned.
            For Each spParam In aspParams
                ' The '@' prefix is required because the same name is used two ways: stripped of
                ' its '@' as the column name, and unchanged as the placeholder that binds the
                ' value. Without the check, a name such as "ProductCode" would produce
                ' "[ProductCode] = ProductCode", which compares the column to itself instead of to
                ' the value.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only the runtime type of Value decides the operator; the declared SqlDbType is
                ' not consulted. A DBNull or Nothing value is not a String, so it takes the =
                ' branch.
                If TypeOf spParam.Value Is String Then
                    ' Trim removes '@' from both ends of the name. For example, "@ProductCode"
                    ' with value "AB%" gives "[ProductCode] LIKE @ProductCode".
                    aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            ' For example, the parameters @ProductCode = "AB%" and @ReasonID = 3 give " WHERE
            ' [ProductCode] LIKE @ProductCode AND [ReasonID] = @ReasonID".
            If aspWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aspWhere.ToArray(), " AND ")
            End If

            ' The transaction may be Nothing. When one is given, SqlCommand requires it to belong
            ' to scConnection.
            Using scCmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                ' The caller's SqlParameter objects are added to this command as they are. Each
                ' placeholder built above therefore finds a parameter with the same name.
                scCmdSelect.Parameters.AddRange(aspParams)
                ' SqlDataAdapter.Fill opens a closed connection and closes it again when it
                ' finishes. An open connection, which a transaction needs, is left open.
                Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                    Dim ds As New DataSet
                    ' The table name given here is the one callers look up in ds.Tables. With no
                    ' matching rows, the table still exists and has zero rows.
                    sdaDataAdapter.Fill(ds, "KPIProduction")
                    GetDataSetLike = ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as itself, so it is not wrapped in the
            ' ApplicationException below and keeps its own type.
            Throw
        Catch ex As Exception
            ' Every other failure, including the missing-'@' exception thrown above, is wrapped.
            ' The original exception is kept as the inner exception, and its message is appended
            ' to the new one.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Works like GetDataSetLike on the caller's connection and transaction, and then sorts the
    ''' result. The sort text is checked by CheckOrderBy and then appended to the SQL as it is.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As DataSet

        Try
            Dim strSql As String
            Dim aspWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If aspWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aspWhere.ToArray(), " AND ")
            End If

            ' ORDER BY has to come after the WHERE clause in SQL, so it is appended only once
            ' every filter predicate has been joined.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scCmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                scCmdSelect.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                    Dim ds As New DataSet
                    sdaDataAdapter.Fill(ds, "KPIProduction")
                    GetDataSetLikeSort = ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

#End Region


#Region " Fill By Primary Key "

    ''' <summary>
    ''' Returns a new DataSet holding the row whose ProductionID equals lngProductionID, or an empty
    ''' "KPIProduction" table when no row has that ID. The query runs on the caller's connection and
    ''' transaction.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal lngProductionID As Long) As DataSet
        Try
            Dim strSql As String

            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction] " & _
                "WHERE [ProductionID] = @ProductionID"

            Using scCmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                ' The Long value is bound as a parameter and is not pasted into the SQL text.
                ' AddWithValue infers the SQL type from the .NET Long.
                scCmdSelect.Parameters.AddWithValue("@ProductionID", lngProductionID)
                Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                    Dim ds As New DataSet
                    sdaDataAdapter.Fill(ds, "KPIProduction")
                    GetDataSet = ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same query and DataSet as GetDataSet for a single ProductionID. Only the method
    ''' name in the error message is different.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal lngProductionID As Long) As DataSet
        Try
            Dim strSql As String

            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction] " & _
                "WHERE [ProductionID] = @ProductionID"

            Using scCmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                scCmdSelect.Parameters.AddWithValue("@ProductionID", lngProductionID)
                Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                    Dim ds As New DataSet
                    sdaDataAdapter.Fill(ds, "KPIProduction")
                    GetRecord = ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetRecord: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

#End Region


#Region " Fill By Other Field(s) "

    ''' <summary>
    ''' This overload has the same rules as GetDataSetLike, except that every parameter uses =,
    ''' string values included. A value of "AB%" here matches only the literal text "AB%".
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As DataSet

        Try
            Dim strSql As String
            Dim aspWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name. For example, "@OperatorCode" gives
                ' "[OperatorCode] = @OperatorCode". The AND join below requires every predicate to
                ' match.
                aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If aspWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aspWhere.ToArray(), " AND ")
            End If

            Using scCmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                scCmdSelect.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                    Dim ds As New DataSet
                    sdaDataAdapter.Fill(ds, "KPIProduction")
                    GetRecord = ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetRecord: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a recordset using one or more LIKE expressions.
    ''' </summary>
    ''' <param name="scConnection">A <c>SqlConnection</c> to use.</param>
    ''' <param name="stTransaction">A <c>SqlTransaction</c> to use, or a null reference.</param>
    ''' <param name="aspParams">Specifies the search key, parameter values, and optional string operators.</param>
    ''' <returns>A <c>DataSet</c> containing the selected data.</returns>
    Friend Shared Function GetRecordLike( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As DataSet

        Try
            Dim strSql As String
            Dim aspWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Here a string value chooses LIKE, which is where this function differs from the
                ' GetRecord overload above. For example, @ProductCode = "X%" matches every product
                ' code that starts with X.
                If TypeOf spParam.Value Is String Then
                    aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If aspWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aspWhere.ToArray(), " AND ")
            End If

            Using scCmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                ' The parameters are bound by name to the placeholders in the WHERE clause, so
                ' their order in the array does not matter.
                scCmdSelect.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                    Dim ds As New DataSet
                    sdaDataAdapter.Fill(ds, "KPIProduction")
                    GetRecordLike = ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetRecord: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Function

#End Region


#Region " Complete Table "

    ''' <summary>
    ''' Loads every row of KPIProduction into the "KPIProduction" table of dsDataSet, creating that
    ''' table if it is missing. Rows are appended to any rows already there. If that table has a
    ''' primary key, incoming rows with a matching key update the existing rows instead.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet)
        Try
            Dim strSql As String

            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction]"

            ' Unlike the GetDataSet and GetRecord functions, the Fill subs take no connection or
            ' transaction. Each call opens a new connection from g_strConnectionString, so it
            ' cannot see uncommitted changes made in a caller's transaction.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCmdSelect As New SqlCommand(strSql, scConnection)
                    Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                        ' The caller owns dsDataSet, and it is not cleared first. Calling Fill
                        ' twice on a keyless table therefore doubles the rows.
                        sdaDataAdapter.Fill(dsDataSet, "KPIProduction")
                    End Using
                End Using
                ' Closes the connection on success. If Fill throws, this line is skipped, and End
                ' Using closes the connection by disposing it.
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the whole table, sorted, into dsDataSet. The row order matters only for rows newly
    ''' added to the table, because rows that update existing keyed rows keep their position.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)
        Try
            Dim strSql As String

            ' The ORDER BY text is checked by CheckOrderBy while the string is being built, so an
            ' invalid sort text throws before any connection is opened.
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction] " & _
                "ORDER BY " & CheckOrderBy(strOrderBy)

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCmdSelect As New SqlCommand(strSql, scConnection)
                    Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                        sdaDataAdapter.Fill(dsDataSet, "KPIProduction")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub


#End Region


#Region " Fill By Other Field(s) "

    ''' <summary>
    ''' Appends rows matching every parameter to dsDataSet, using = for each one. Each parameter
    ''' name must start with '@', and the rest of the name must be a column name.
    ''' </summary>
    Friend Shared Sub Fill( _
            ByVal dsDataSet As DataSet, _
            ByVal ParamArray aspParams() As SqlParameter _
            )
        Try
            Dim strSql As String
            Dim aspWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name. For example, "@ReasonID" with value
                ' 7 gives "[ReasonID] = @ReasonID", and only rows whose ReasonID is 7 are loaded.
                aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If aspWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aspWhere.ToArray(), " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCmdSelect As New SqlCommand(strSql, scConnection)
                    ' The caller's parameter objects are added to this command as they are, so
                    ' their names must match the placeholders built above.
                    scCmdSelect.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                        sdaDataAdapter.Fill(dsDataSet, "KPIProduction")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Has the same equality filter as the Fill overload above, followed by the checked ORDER BY.
    ''' Each call opens its own connection from g_strConnectionString.
    ''' </summary>
    Friend Shared Sub FillSort( _
            ByVal dsDataSet As DataSet, _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter _
            )
        Try
            Dim strSql As String
            Dim aspWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If aspWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aspWhere.ToArray(), " AND ")
            End If

            ' ORDER BY is appended after the WHERE clause because SQL requires it to come last.
            ' With no parameters, the query sorts the whole table.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCmdSelect As New SqlCommand(strSql, scConnection)
                    scCmdSelect.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                        sdaDataAdapter.Fill(dsDataSet, "KPIProduction")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gets a recordset using one or more LIKE expressions.
    ''' </summary>
    ''' <param name="dsDataSet">The <c>DataSet</c> to be filled with the selected data.</param>
    ''' <param name="aspParams">Specifies the search key, parameter values, and optional string operators.</param>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSql As String
            Dim aspWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' String values use LIKE, so wildcards in the value take effect. For example,
                ' @ProductCode = "%10" loads the rows whose product code ends in 10. Values of any
                ' other type use =.
                If TypeOf spParam.Value Is String Then
                    aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If aspWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aspWhere.ToArray(), " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCmdSelect As New SqlCommand(strSql, scConnection)
                    scCmdSelect.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                        sdaDataAdapter.Fill(dsDataSet, "KPIProduction")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Has the same filter as FillLike, with string values using LIKE and other values using =. The
    ''' rows are then sorted by the checked ORDER BY text and appended to dsDataSet.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSql As String
            Dim aspWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    aspWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If aspWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aspWhere.ToArray(), " AND ")
            End If

            ' The ORDER BY is appended only after the LIKE and = predicates have been joined with
            ' AND. An invalid sort text throws before the connection opens.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCmdSelect As New SqlCommand(strSql, scConnection)
                    scCmdSelect.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                        sdaDataAdapter.Fill(dsDataSet, "KPIProduction")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

#End Region


#Region " Fill By Primary Key "

    ''' <summary>
    ''' Appends at most the one row whose ProductionID equals lngProductionID to dsDataSet. When no
    ''' row matches, the table is created if missing and no row is added.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal lngProductionID As Long)
        Try
            Dim strSql As String

            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction] " & _
                "WHERE [ProductionID] = @ProductionID"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCmdSelect As New SqlCommand(strSql, scConnection)
                    ' The Long ID is bound as a parameter, not formatted into the SQL text.
                    scCmdSelect.Parameters.AddWithValue("@ProductionID", lngProductionID)
                    Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                        sdaDataAdapter.Fill(dsDataSet, "KPIProduction")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The filter on the single ProductionID is the same as in the Fill overload above, with the
    ''' checked ORDER BY added after it.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal lngProductionID As Long)
        Try
            Dim strSql As String

            ' The WHERE clause comes before ORDER BY in this single string, because SQL requires
            ' that order.
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], " & _
                "[ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], " & _
                "[ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], " & _
                "[DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                "FROM [KPIProduction] " & _
                "WHERE [ProductionID] = @ProductionID " & _
                "ORDER BY " & CheckOrderBy(strOrderBy)

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCmdSelect As New SqlCommand(strSql, scConnection)
                    scCmdSelect.Parameters.AddWithValue("@ProductionID", lngProductionID)
                    Using sdaDataAdapter As New SqlDataAdapter(scCmdSelect)
                        sdaDataAdapter.Fill(dsDataSet, "KPIProduction")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from " & _
                "table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

#End Region


#Region " Helpers "

    ''' <summary>
    ''' Accepts an ORDER BY list made only of column names, brackets, commas, dots, spaces and sort keywords.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Nothing and an empty string both pass this check but leave a bare "ORDER BY", which the
        ' server rejects. The pattern allows only a comma-separated list of column names, each
        ' plain or bracketed, optionally dotted, and optionally followed by COLLATE and ASC or
        ' DESC. "[ProductCode] DESC, CreatedDate" passes; anything with quotes, semicolons,
        ' dashes or parentheses (e.g. "LEN(ProductCode)") throws.
        If Not String.IsNullOrWhiteSpace(strOrderBy) AndAlso Not IsOrderByColumnList(strOrderBy) Then
            ' An ArgumentException thrown here reaches the callers, whose catch blocks wrap it in
            ' an ApplicationException that keeps this message.
            Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        ' Text that passes the check is returned exactly as it was given, without trimming or
        ' rewriting, and the callers append it directly after "ORDER BY".
        Return strOrderBy
    End Function

#End Region


End Class
