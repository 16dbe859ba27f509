' Loads rows of the KPIProduction table into a caller's DataSet, always into a DataTable named
' "KPIProduction" and always with the same eighteen-column SELECT list. Each method builds its SQL
' text, wraps it in a SqlCommand on the caller's connection (and, in the overloads that take one,
' the caller's SqlTransaction), and lets a SqlDataAdapter run it and fill the table. The overloads
' differ only in how they narrow and order the rows: no filter, an equality match on ProductionID,
' a WHERE clause built from SqlParameter names, a LIKE variant for string values, and an ORDER BY
' clause taken from CheckOrderBy. Any failure other than a thread abort reaches the caller as an
' ApplicationException that names the table and keeps the original error as InnerException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPCSKPIProduction
    ''' <summary>
    ''' Shared ReadOnly, so the pattern is built once for the type. It accepts a comma-separated
    ''' sort list in which each item is a bare word or a bracketed name with no brackets inside,
    ''' optionally followed by one dot and a second such name, then optionally ASC or DESC in any
    ''' letter case, with whitespace allowed around items. For example "[CreatedDate] DESC,
    ''' ProductCode" and "k.ReasonID asc" match. "ProductCode DESC NULLS", "ProductCode;" and
    ''' "a.b.c" do not, because extra words, semicolons and a second dot fall outside the grammar.
    ''' </summary>
    Private Shared ReadOnly rxOrderBy As New Regex( _
        "^\s*(\[[^\[\]]+\]|\w+)(\.(\[[^\[\]]+\]|\w+))?(\s+(ASC|DESC))?(\s*,\s*(\[[^\[\]]+\]|\w+)(\.(\[[^\[\]]+\]|\w+))?(\s+(ASC|DESC))?)*\s*$", _
        RegexOptions.IgnoreCase)


    ''' <summary>
    ''' Populates a DataSet with table data.
    ''' </summary>
    ''' <param name="dsDataSet">
    ''' The System.Data.DataSet to be filled.
    ''' </param>
    ''' <param name="scConnection">
    ''' An existing System.Data.SqlClient.SqlConnection.
    ''' </param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection)
        ' Unfiltered read: with no WHERE clause, every row of the table is returned.
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            ' The Using blocks dispose the command and the adapter even when Fill throws. The
            ' connection itself is not disposed here and stays owned by the caller.
            Using cmdCommand As New SqlCommand(strCommand, scConnection)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    ' SqlDataAdapter.Fill opens a closed connection for the call and closes it
                    ' again afterwards, but leaves an already open connection open. Rows are added
                    ' to an existing "KPIProduction" table in the DataSet rather than replacing
                    ' it, so calling this twice on one DataSet accumulates rows.
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' This Catch must stay ahead of the general one. Otherwise a thread abort would be
            ' matched by Exception and wrapped, and the caller would no longer see the abort as a
            ' ThreadAbortException.
            Throw
        Catch ex As Exception
            ' Any other failure, such as a bad connection, a missing column or a SQL error, is
            ' rethrown with the table named in the message. The original exception is kept as
            ' InnerException so its details and stack survive.
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Populates a DataSet with table data.
    ''' </summary>
    ''' <param name="dsDataSet">
    ''' The System.Data.DataSet to be filled.
    ''' </param>
    ''' <param name="strOrderBy">
    ''' A literal String to append to the SELECT SQL statement.
    ''' </param>
    ''' <param name="scConnection">
    ''' An existing System.Data.SqlClient.SqlConnection.
    ''' </param>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection)
        Try
            ' The text returned by CheckOrderBy is concatenated straight into the SQL after ORDER
            ' BY. Column names cannot be passed as SQL parameters, so the sort list has to travel
            ' as literal text.
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmdCommand As New SqlCommand(strCommand, scConnection)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each supplied SqlParameter becomes one equality condition whose column name is the parameter
    ''' name without its '@'. All conditions are combined with AND, so every supplied value has to
    ''' match for a row to be returned. With no parameters, no WHERE clause is added and the whole
    ''' table is read.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter())
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            Dim alParams As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' A name without a leading '@' is rejected before any SQL runs. Because this Throw
                ' sits inside the Try, the caller receives it wrapped in the outer
                ' ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name, so "@OperatorCode" yields the
                ' condition "[OperatorCode] = @OperatorCode". The parameter name therefore has to
                ' equal a column name of the table.
                alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If (alParams.Count > 0) Then
                ' For example, parameters "@OperatorCode" and "@ReasonID" produce " WHERE
                ' [OperatorCode] = @OperatorCode AND [ReasonID] = @ReasonID".
                strCommand &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If
            Using cmdCommand As New SqlCommand(strCommand, scConnection)
                ' The caller's own SqlParameter objects are attached, not copies. A SqlParameter
                ' that already belongs to another command's parameter collection makes AddRange
                ' throw ArgumentException, which is then wrapped below.
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This combines the parameter filter with a sort. The WHERE clause is completed first and
    ''' ORDER BY is appended after it, because SQL requires that order.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter())
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            Dim alParams As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If (alParams.Count > 0) Then
                strCommand &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If
            ' This is appended after any WHERE text. With an empty parameter list, it directly
            ' follows FROM [KPIProduction].
            strCommand &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmdCommand As New SqlCommand(strCommand, scConnection)
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the parameter Fill, except that string-valued parameters are compared with LIKE
    ''' instead of "=". That lets the caller pass SQL wildcards such as % and _ inside the value.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter())
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            Dim alParams As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. For example, Value "AB%" on "@ProductCode" gives "[ProductCode] LIKE
                ' @ProductCode", matching codes that start with AB, while an Integer 5 on
                ' "@ReasonID" gives "[ReasonID] = @ReasonID". Nothing and DBNull are not String,
                ' so they also take the "=" branch.
                If TypeOf (spParam.Value) Is String Then
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Every non-string value, including numbers, dates and GUIDs, is compared for
                    ' exact equality.
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If (alParams.Count > 0) Then
                strCommand &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If
            Using cmdCommand As New SqlCommand(strCommand, scConnection)
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' LIKE filtering for string values followed by a sort. The ORDER BY text is added only after
    ''' the WHERE clause is complete.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter())
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            Dim alParams As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf (spParam.Value) Is String Then
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If (alParams.Count > 0) Then
                strCommand &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If
            ' The sort comes last, after the WHERE conditions.
            strCommand &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmdCommand As New SqlCommand(strCommand, scConnection)
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects a single row.
    ''' </summary>
    ''' <param name="scConnection">
    ''' A valid open System.Data.SqlClient.SqlConnection.
    ''' </param>
    ''' <param name="lngProductionID"></param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, _
            ByVal lngProductionID As Long)
        ' Reads by the ProductionID key. Unlike the ParamArray overloads, the caller passes a
        ' plain Long and the parameter is created here.
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] WHERE [ProductionID] = @ProductionID"
            Using cmdCommand As New SqlCommand(strCommand, scConnection)
                ' AddWithValue infers the SQL type from the Long argument, which gives a bigint
                ' parameter. If no row has that ID, nothing is added to the table, but no error is
                ' raised.
                cmdCommand.Parameters.AddWithValue("@ProductionID", lngProductionID)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This is the key lookup with a sort appended. The ORDER BY follows the fixed WHERE text, so
    ''' the statement stays in valid clause order.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal lngProductionID As Long)
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] WHERE [ProductionID] = @ProductionID"
            ' Appended after WHERE [ProductionID] = @ProductionID. The parameter is added to the
            ' command afterwards, and that is fine because the text only references the parameter
            ' by name.
            strCommand &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmdCommand As New SqlCommand(strCommand, scConnection)
                cmdCommand.Parameters.AddWithValue("@ProductionID", lngProductionID)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same unfiltered read as the first Fill, but the command is enlisted in the caller's
    ''' transaction. SqlClient refuses to run a command without its Transaction set while its
    ''' connection has a pending local transaction. Overloads like this one let a read run on that
    ''' connection and see the transaction's uncommitted work. The transaction must belong to
    ''' scConnection.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction)
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            ' The three-argument SqlCommand constructor sets both Connection and Transaction. This
            ' is the only difference from the overload without a transaction.
            Using cmdCommand As New SqlCommand(strCommand, scConnection, stTransaction)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This is the sorted whole-table read inside the caller's transaction. ORDER BY is added
    ''' directly after FROM because there is no WHERE clause.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction)
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] ORDER BY " & CheckOrderBy(strOrderBy)
            ' Enlisting in the transaction is required here as well, or the command would fail on
            ' a connection with an open transaction.
            Using cmdCommand As New SqlCommand(strCommand, scConnection, stTransaction)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter-based equality filter, run inside the caller's transaction. The '@' check and
    ''' the WHERE building are identical to the overload without a transaction.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams As SqlParameter())
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            Dim alParams As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The same "[Column] = @Column" mapping as above, so parameter names still have to
                ' match column names.
                alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If (alParams.Count > 0) Then
                strCommand &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If
            Using cmdCommand As New SqlCommand(strCommand, scConnection, stTransaction)
                ' The parameters are attached to a command that carries the transaction. They are
                ' therefore evaluated within it.
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Equality filter plus sort inside the caller's transaction. WHERE is built first, then ORDER
    ''' BY, then the command is created with the transaction.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams As SqlParameter())
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            Dim alParams As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If (alParams.Count > 0) Then
                strCommand &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If
            ' The sort clause follows the completed WHERE text.
            strCommand &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmdCommand As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The LIKE-for-strings filter, run inside the caller's transaction.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams As SqlParameter())
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            Dim alParams As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' As in the other LIKE overloads, only values whose runtime type is String use
                ' LIKE. Any other value, including Nothing or DBNull, uses "=".
                If TypeOf (spParam.Value) Is String Then
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If (alParams.Count > 0) Then
                strCommand &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If
            Using cmdCommand As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' LIKE filtering and sorting inside the caller's transaction. This combines every option in
    ''' the file except the key lookup.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams As SqlParameter())
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            Dim alParams As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf (spParam.Value) Is String Then
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If (alParams.Count > 0) Then
                strCommand &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If
            ' The sort goes last. Clause order here is SELECT, FROM, WHERE, ORDER BY.
            strCommand &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmdCommand As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects a single row.
    ''' </summary>
    ''' <param name="scConnection">
    ''' A valid open System.Data.SqlClient.SqlConnection.
    ''' </param>
    ''' <param name="lngProductionID"></param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal lngProductionID As Long)
        ' Key lookup inside the caller's transaction, so a row inserted or changed earlier in that
        ' uncommitted transaction is visible to this read.
        Try
            Dim strCommand As String = _
                "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] WHERE [ProductionID] = @ProductionID"
            Using cmdCommand As New SqlCommand(strCommand, scConnection, stTransaction)
                ' As in the overload without a transaction, the Long produces a bigint parameter.
                ' The text matches it by the exact name "@ProductionID".
                cmdCommand.Parameters.AddWithValue("@ProductionID", lngProductionID)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    ' Adds at most the rows whose ProductionID equals the key to the
                    ' "KPIProduction" table, alongside any rows already there.
                    daAdapter.Fill(dsDataSet, "KPIProduction")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbPCSKPIProduction.Fill: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

End Class
