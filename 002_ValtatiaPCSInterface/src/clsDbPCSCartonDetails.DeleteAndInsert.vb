Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Data.SqlClient

Imports Valtatia.Logging
Partial Friend NotInheritable Class clsDbPCSCartonDetails
    ' ** Fill Methods

    ' --------------------------------------------------------------------------------
    ' Fill a dataset table with rows from the database, where columns in the database match the value of a given parameter.
    ' The first parameter should be the DataSet to contain the data.
    ' The second parameter should be a SqlConnection.
    ' The third parameter should be a SqlTransaction.
    ' The remaining parameters for this function specify the table columns and values
    '    for the SQL WHERE clause.  Specify the parameter name, including a leading '@'.
    ' All parameters are interpreted as AND'ed equality comparisons.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection,
                ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter())
        ' declare local variables
        Dim strSQL As String
        Dim spParam As SqlParameter

        ' declare collection object declare and initialization statement on 1 line
        Dim istrClauses As New Collections.Generic.List(Of String)

        ' If scConnection has a pending transaction, stTransaction must be that transaction. If
        ' there is none, pass Nothing.
        Try

            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            ' Generate the WHERE clause for the parameters
            For Each spParam In aspParams
                ' Each parameter name doubles as the column name. Trim("@") strips the leading '@'
                ' (and any trailing '@') to build "[Column] = @Column", so "@ProductCode" filters
                ' on [ProductCode]. A name that is not a CartonDetails column only fails when the
                ' server runs the query. A parameter whose Value is DBNull.Value gives "= NULL",
                ' which matches no row under the default ANSI_NULLS setting.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' use square brackets for columns names, in case column names contain weird characters
                istrClauses.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next

            ' With no parameters there is no WHERE clause, and every row in CartonDetails is read.
            If istrClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(istrClauses.ToArray, " AND ")
            End If

            ' only dispose of the command, not the connection
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The caller's SqlParameter instances are moved into this command's collection.
                ' ADO.NET lets a parameter belong to only one collection, so the same instances
                ' cannot be passed to a second call.
                cmCommand.Parameters.AddRange(aspParams)
                ' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards. A
                ' connection that is already open is left open.
                Using daAdapter As New SqlDataAdapter(cmCommand)
                    ' Rows are added to the DataSet table named "CartonDetails", which is created
                    ' if it is missing. Rows already in that table are not cleared first, so
                    ' repeated calls accumulate results.
                    daAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is caught before the general handler and rethrown unchanged, so
            ' an aborting thread is not wrapped in ApplicationException. Every method below except
            ' the insert methods follows the same catch order.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ' --------------------------------------------------------------------------------
    ' Fill a dataset table with rows from the database, where columns in the database match the value of a given parameter.
    '  Uses OrderBy clause for the SQL statement
    ' The first parameter should be the DataSet to contain the data.
    ' The second parameter specifies the Order By clause.
    ' The third parameter should be a SqlConnection.
    ' The fourth parameter should be a SqlTransaction.
    ' The remaining parameters for this function specify the table columns and values
    '    for the SQL WHERE clause.  Specify the parameter name, including a leading '@'.
    ' All parameters are interpreted as AND'ed equality comparisons.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection,
                ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter())
        ' declare local variables
        Dim strSQL As String
        Dim spParam As SqlParameter

        ' declare collection object declare and initialization statement on 1 line
        Dim istrClauses As New Collections.Generic.List(Of String)

        Try

            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            ' Generate the WHERE clause for the parameters
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' use square brackets for columns names, in case column names contain weird characters
                istrClauses.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next

            ' After the WHERE clause, strOrderBy is appended as raw SQL text, not as a parameter.
            ' It must be a valid ORDER BY list such as "[CartonDate] DESC". An empty string leaves
            ' a bare ORDER BY, which the server rejects.
            If istrClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(istrClauses.ToArray, " AND ")
            End If

            ' Add ORDER BY clause
            strSQL &= " ORDER BY " & strOrderBy

            ' only dispose of the command, not the connection
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmCommand)
                    daAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ' --------------------------------------------------------------------------------
    ' Fill a dataset table with rows from the database using the "Like" string comparer,
    ' where columns in the database match the value of a given parameter.
    ' The first parameter should be the DataSet to contain the data.
    ' The second parameter should be a SqlConnection.
    ' The third parameter should be a SqlTransaction.
    ' The remaining parameters for this function specify the table columns and values
    '    for the SQL WHERE clause.  Specify the parameter name, including a leading '@'.
    ' All parameters are interpreted as AND'ed comparisons.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection,
                ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter())
        ' declare local variables
        Dim strSQL As String
        Dim spParam As SqlParameter

        ' declare collection object declare and initialization statement on 1 line
        Dim istrClauses As New Collections.Generic.List(Of String)

        Try

            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            ' Generate the WHERE clause for the parameters
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' if string then Like clause otherwise use = clause
                If TypeOf (spParam.Value) Is String Then
                    ' use square brackets for columns names, in case column names contain weird characters
                    istrClauses.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
                Else
                    ' Only String values get LIKE. The caller puts any % or _ wildcards inside the
                    ' value, so "ABC%" matches every code starting with ABC, while "ABC" acts much
                    ' like equality. Numbers, dates, Guids and DBNull fall back to "=" here.
                    istrClauses.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                End If
            Next

            If istrClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(istrClauses.ToArray, " AND ")
            End If

            ' only dispose of the command, not the connection
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmCommand)
                    daAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ' --------------------------------------------------------------------------------
    ' Fill a dataset table with rows from the database using the "Like" string comparer,
    ' where columns in the database match the value of a given parameter.
    ' Uses OrderBy clause for the SQL statement
    ' The first parameter should be the DataSet to contain the data.
    ' The second parameter specifies the Order By clause.
    ' The third parameter should be a SqlConnection.
    ' The fourth parameter should be a SqlTransaction.
    ' The remaining parameters for this function specify the table columns and values
    '    for the SQL WHERE clause.  Specify the parameter name, including a leading '@'.
    ' All parameters are interpreted as AND'ed comparisons.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String,
                ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter())
        ' declare local variables
        Dim strSQL As String
        Dim spParam As SqlParameter

        ' declare collection object declare and initialization statement on 1 line
        Dim istrClauses As New Collections.Generic.List(Of String)

        Try

            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            ' Generate the WHERE clause for the parameters
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' if string then Like clause otherwise use = clause
                If TypeOf (spParam.Value) Is String Then
                    ' use square brackets for columns names, in case column names contain weird characters
                    istrClauses.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
                Else
                    ' Only String values get LIKE. The caller puts any % or _ wildcards inside the
                    ' value, so "ABC%" matches every code starting with ABC, while "ABC" acts much
                    ' like equality. Numbers, dates, Guids and DBNull fall back to "=" here.
                    istrClauses.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                End If
            Next

            ' After the WHERE clause, strOrderBy is appended as raw SQL text, not as a parameter.
            ' It must be a valid ORDER BY list such as "[ProductCode], [CartonDate]". An empty
            ' string leaves a bare ORDER BY, which the server rejects.
            If istrClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(istrClauses.ToArray, " AND ")
            End If

            ' Add ORDER BY clause
            strSQL &= " ORDER BY " & strOrderBy

            ' only dispose of the command, not the connection
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmCommand)
                    daAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ' --------------------------------------------------------------------------------
    ' Fill the dataset with data from the table, only retrieving the record with the given primary key.
    ' The first parameter should be the DataSet to contain the data.
    ' The second parameter should be a SqlConnection.
    ' The third parameter should be a SqlTransaction.
    ' All other parameters are for the primary key column(s), in the order in which they are defined in the database.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection,
                ByVal stTransaction As SqlTransaction, ByVal guidCartonDetailsID As System.Guid)
        ' declare local variables
        Dim strSQL As String

        Try
            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"
            ' only dispose of the command, not the connection
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' A Guid that matches no record adds no rows to the DataSet table and raises no
                ' error.
                cmCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                Using daAdapter As New SqlDataAdapter(cmCommand)
                    daAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ' ** Delete Methods

    ' --------------------------------------------------------------------------------
    ' Delete a table record.
    ' The only parameters is the primary key.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub Delete(ByVal guidCartonDetailsID As System.Guid)
        Try
            ' declare local variables
            Dim strSQL As String

            strSQL = "DELETE FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"

            ' This delete opens its own connection, so it commits by itself and is not part of any
            ' transaction the caller holds.
            Using cnSqlConnection As New SqlConnection(g_strConnectionString)
                cnSqlConnection.Open()
                Using cmCommand As New SqlCommand(strSQL, cnSqlConnection)
                    cmCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                    cmCommand.ExecuteNonQuery()
                End Using
                cnSqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Delete: Error deleting data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ' --------------------------------------------------------------------------------
    ' Delete multiple records that match the parameters.
    ' The function accepts a variable set of parameters.
    ' The name must match a column in the database that should be used in the WHERE clause.
    ' No primary key is needed.
    ' All parameters are interpreted as AND'ed equality comparisons.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub Delete(ByVal ParamArray aspParams As SqlParameter())
        Try
            ' declare local variables
            Dim strSQL As String
            Dim spParam As SqlParameter

            ' declare collection object declare and initialization statement on 1 line
            Dim istrClauses As New Collections.Generic.List(Of String)

            strSQL = "DELETE FROM [CartonDetails]"

            ' This delete uses its own connection, outside any caller transaction. The connection
            ' is opened before parameter names are checked; a bad name still closes it through
            ' Using.
            Using cnSqlConnection As New SqlConnection(g_strConnectionString)
                cnSqlConnection.Open()

                ' Generate the WHERE clause for the parameters
                For Each spParam In aspParams
                    If Not spParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' use square brackets for columns names, in case column names contain weird characters
                    istrClauses.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                Next

                ' With no parameters no WHERE clause is added, so this statement deletes every row
                ' in CartonDetails.
                If istrClauses.Count > 0 Then
                    strSQL &= " WHERE " & Join(istrClauses.ToArray, " AND ")
                End If
                Using cmCommand As New SqlCommand(strSQL, cnSqlConnection)
                    cmCommand.Parameters.AddRange(aspParams)
                    cmCommand.ExecuteNonQuery()
                End Using
                cnSqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Delete: Error deleting data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ' --------------------------------------------------------------------------------
    ' Delete a table record.
    ' The first parameter should be a SqlConnection while the second one should be the primary key.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal guidCartonDetailsID As System.Guid)
        Try
            ' declare local variables
            Dim strSQL As String

            strSQL = "DELETE FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"
            ' scConnection must already be open, because ExecuteNonQuery does not open it. If the
            ' connection has a pending transaction, use the overload that takes stTransaction,
            ' because a command without it is rejected.
            Using cmCommand As New SqlCommand(strSQL, scConnection)
                cmCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Delete: Error deleting data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ' --------------------------------------------------------------------------------
    ' Delete multiple records that match the parameters.
    ' The first argument should be a SqlConnection and the remaining parameters are the ones to be matched.
    ' All parameters are assumed to be tested for equality and are AND'ed.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter())
        Try
            ' declare local variables
            Dim strSQL As String
            Dim spParam As SqlParameter

            ' declare collection object declare and initialization statement on 1 line
            Dim istrClauses As New Collections.Generic.List(Of String)

            strSQL = "DELETE FROM [CartonDetails]"

            ' Generate the WHERE clause for the parameters
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' use square brackets for columns names, in case column names contain weird characters
                istrClauses.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next

            ' With no parameters no WHERE clause is added, so this statement deletes every row in
            ' CartonDetails.
            If istrClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(istrClauses.ToArray, " AND ")
            End If
            ' scConnection must already be open, because ExecuteNonQuery does not open it. If the
            ' connection has a pending transaction, use the overload that takes stTransaction,
            ' because a command without it is rejected.
            Using cmCommand As New SqlCommand(strSQL, scConnection)
                cmCommand.Parameters.AddRange(aspParams)
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Delete: Error deleting data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ' --------------------------------------------------------------------------------
    ' Delete a table record.
    ' The first parameter should be a SqlConnection, the second a SqlTransaction and the third the primary key.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal guidCartonDetailsID As System.Guid)
        Try
            ' declare local variables
            Dim strSQL As String

            strSQL = "DELETE FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"
            ' stTransaction must belong to scConnection; the delete commits or rolls back with
            ' that transaction.
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Delete: Error deleting data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ' --------------------------------------------------------------------------------
    ' Delete multiple records that match the parameters.
    ' The first argument should be a SqlConnection, the second a SqlTransaction and the remaining parameters are the ones to be matched.
    ' All parameters are assumed to be tested for equality and are AND'ed.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter())
        Try
            ' declare local variables
            Dim strSQL As String
            Dim spParam As SqlParameter

            ' declare collection object declare and initialization statement on 1 line
            Dim istrClauses As New Collections.Generic.List(Of String)

            strSQL = "DELETE FROM [CartonDetails]"

            ' Generate the WHERE clause for the parameters
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' use square brackets for columns names, in case column names contain weird characters
                istrClauses.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next

            ' With no parameters no WHERE clause is added, so this statement deletes every row in
            ' CartonDetails.
            If istrClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(istrClauses.ToArray, " AND ")
            End If
            ' stTransaction must belong to scConnection; the delete commits or rolls back with
            ' that transaction.
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.Parameters.AddRange(aspParams)
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Delete: Error deleting data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Builds a new CartonDetails record from a product and the current operator and machine, and
    ''' returns the generated key.
    ''' </summary>
    Public Shared Function InsertCartonDetails(ByVal objProduct As clsProductEntity, ByVal decCurrentWeight As Decimal, ByVal intQTY As Integer, ByVal lngCartonID As Long?, ByVal lngPacketID As Long) As Guid
        Try
            ' Current and total quantity and weight all receive intQTY and decCurrentWeight, so a
            ' new record starts with current equal to total. For example, QTY 12 and weight 6.5
            ' store 12 and 6.5 in both pairs. Operator and machine come from
            ' g_intCurrentOperatorID and g_strComputerName, not from objProduct. A Nothing
            ' lngCartonID is stored as NULL.
            Return InsertCartonDetailsDB(objProduct.CurrentPackedOnDate, g_intCurrentOperatorID, g_strComputerName, objProduct.ProductCode, intQTY, decCurrentWeight, intQTY, decCurrentWeight, objProduct.CurrentExpiryDate, lngCartonID, lngPacketID)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ' ** Insert Methods

    ' --------------------------------------------------------------------------------
    ' Insert a single record into this table.
    ' Primary key value is NOT provided as an argument and will be automatically filled in for you in the insert statement.
    ' Column data that is not specified as an argument will be assumed to be null.
    ' --------------------------------------------------------------------------------
    Friend Shared Function InsertCartonDetailsDB(ByVal dtCartonDate As Date?, ByVal intOperator As Integer?, ByVal strMachine As String, ByVal strProductCode As String,
                ByVal intCartonCurrentQuantity As Integer?, ByVal decCartonCurrentWeight As Decimal?, ByVal intCartonTotalQuantity As Integer?, ByVal decCartonTotalWeight As Decimal?,
                ByVal dtCartonExpDate As Date?, ByVal lngCartonID As Long?, ByVal lngPaketID As Long?) As System.Guid
        ' declare local variables
        Dim strSQL As String
        Dim guidCartonDetailsID As System.Guid
        ' The key is generated here rather than by the server, so it can be returned without
        ' reading the row back. It is returned only after ExecuteNonQuery succeeds; a failed
        ' insert surfaces as an exception, never as a key.
        guidCartonDetailsID = System.Guid.NewGuid()

        Try
            ' The column list and the VALUES list must stay in the same order. Parameters are
            ' bound by name, so the order of the Add calls below does not matter.
            strSQL = "INSERT INTO [CartonDetails] " & _
            "([CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID]) " & _
            "VALUES (@CartonDetailsID, @CartonDate, @Operator, @Machine, @ProductCode, @CartonCurrentQuantity, @CartonCurrentWeight, @CartonTotalQuantity, @CartonTotalWeight, @CartonExpDate, @CartonID, @PaketID)"
            ' dispose of the connection and command
            Using cnSqlConnection As New SqlConnection(g_strConnectionString)
                cnSqlConnection.Open()
                Using cmCommand As New SqlCommand(strSQL, cnSqlConnection)
                    cmCommand.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = guidCartonDetailsID
                    ' Missing values are sent as DBNull.Value explicitly. SqlClient treats a
                    ' parameter whose Value is Nothing as not supplied, and the INSERT would fail.
                    If Not dtCartonDate.HasValue Then
                        cmCommand.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = dtCartonDate
                    End If
                    If Not intOperator.HasValue Then
                        cmCommand.Parameters.Add("@Operator", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@Operator", SqlDbType.Int).Value = intOperator
                    End If
                    If strMachine Is Nothing Then
                        cmCommand.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = strMachine
                    End If
                    If strProductCode Is Nothing Then
                        cmCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = strProductCode
                    End If
                    If Not intCartonCurrentQuantity.HasValue Then
                        cmCommand.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = intCartonCurrentQuantity
                    End If
                    If Not decCartonCurrentWeight.HasValue Then
                        cmCommand.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = decCartonCurrentWeight
                    End If
                    If Not intCartonTotalQuantity.HasValue Then
                        cmCommand.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = intCartonTotalQuantity
                    End If
                    If Not decCartonTotalWeight.HasValue Then
                        cmCommand.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = decCartonTotalWeight
                    End If
                    If Not dtCartonExpDate.HasValue Then
                        cmCommand.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = dtCartonExpDate
                    End If
                    If Not lngCartonID.HasValue Then
                        cmCommand.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = lngCartonID
                    End If
                    If Not lngPaketID.HasValue Then
                        cmCommand.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = lngPaketID
                    End If
                    cmCommand.ExecuteNonQuery()
                End Using
                cnSqlConnection.Close()
            End Using

            Return guidCartonDetailsID

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.InsertCartonDetail: Error inserting record to table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Function


    ' ** Update Methods

    ' --------------------------------------------------------------------------------
    ' Move all records that carry a temporary carton ID to the actual carton ID.
    ' --------------------------------------------------------------------------------
    Friend Shared Sub UpdateCartonIDForPackets(ByVal lngTempCartonID As Long, ByVal lngActualCartonID As Long)
        Try
            ' declare local variables
            Dim strSQL As String

            ' Every row that carries lngTempCartonID is moved; if none do, zero rows change and no
            ' error is raised. The update runs on its own connection and commits outside any
            ' caller transaction. Equal IDs leave the data unchanged.
            strSQL = "UPDATE [CartonDetails] SET " & _
            "[CartonID] = @ActualCartonID " & _
            " WHERE [CartonID] = @TempCartonID"
            Using cnSqlConnection As New SqlConnection(g_strConnectionString)
                cnSqlConnection.Open()
                Using cmCommand As New SqlCommand(strSQL, cnSqlConnection)
                    cmCommand.Parameters.Add("@ActualCartonID", SqlDbType.BigInt).Value = lngActualCartonID
                    cmCommand.Parameters.Add("@TempCartonID", SqlDbType.BigInt).Value = lngTempCartonID
                    cmCommand.ExecuteNonQuery()
                End Using
                cnSqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Update: Error updating record in table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

#Region "TypedDataTable"
    Partial Friend Class clsDtPCSCartonDetails
        Inherits TypedTableBase(Of clsDrPCSCartonDetails)

        Private m_dcCartonDetailsID As DataColumn
        Private m_dcCartonDate As DataColumn
        Private m_dcOperator As DataColumn
        Private m_dcMachine As DataColumn
        Private m_dcProductCode As DataColumn
        Private m_dcCartonCurrentQuantity As DataColumn
        Private m_dcCartonCurrentWeight As DataColumn
        Private m_dcCartonTotalQuantity As DataColumn
        Private m_dcCartonTotalWeight As DataColumn
        Private m_dcCartonExpDate As DataColumn
        Private m_dcCartonID As DataColumn
        Private m_dcPaketID As DataColumn

        ''' <summary>
        ''' The table name is set before initialization, so the typed table matches the name the
        ''' Fill methods use for the DataSet table.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            ' set table name
            TableName = "CartonDetails"

            ' call private init method
            BeginInit()
            InitClass()
            EndInit()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            MyBase.new()
            TableName = table.TableName
            ' Settings are copied only where they differ from the owning DataSet, so values that
            ' still follow the DataSet are not pinned on this table. The source table must belong
            ' to a DataSet, or table.DataSet is Nothing here and this line throws.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their names.
            If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Prefix = table.Prefix
            MinimumCapacity = table.MinimumCapacity
        End Sub


        ''' <summary>
        ''' The base constructor restores the table from serialized data first; InitVars runs only
        ''' after that restoration.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

        Public ReadOnly Property CartonDetailsIDColumn As DataColumn
            Get
                Return m_dcCartonDetailsID
            End Get
        End Property

        Public ReadOnly Property CartonDateColumn As DataColumn
            Get
                Return m_dcCartonDate
            End Get
        End Property

        Public ReadOnly Property OperatorColumn As DataColumn
            Get
                Return m_dcOperator
            End Get
        End Property

        Public ReadOnly Property MachineColumn As DataColumn
            Get
                Return m_dcMachine
            End Get
        End Property

        Public ReadOnly Property ProductCodeColumn As DataColumn
            Get
                Return m_dcProductCode
            End Get
        End Property

        Public ReadOnly Property CartonCurrentQuantityColumn As DataColumn
            Get
                Return m_dcCartonCurrentQuantity
            End Get
        End Property

        Public ReadOnly Property CartonCurrentWeightColumn As DataColumn
            Get
                Return m_dcCartonCurrentWeight
            End Get
        End Property

        Public ReadOnly Property CartonTotalQuantityColumn As DataColumn
            Get
                Return m_dcCartonTotalQuantity
            End Get
        End Property

        Public ReadOnly Property CartonTotalWeightColumn As DataColumn
            Get
                Return m_dcCartonTotalWeight
            End Get
        End Property

        Public ReadOnly Property CartonExpDateColumn As DataColumn
            Get
                Return m_dcCartonExpDate
            End Get
        End Property

        Public ReadOnly Property CartonIDColumn As DataColumn
            Get
                Return m_dcCartonID
            End Get
        End Property

        Public ReadOnly Property PaketIDColumn As DataColumn
            Get
                Return m_dcPaketID
            End Get
        End Property

        Public Event CartonDetailsRowChanging As CartonDetailsRowChangeEventHandler

        Public Event CartonDetailsRowChanged As CartonDetailsRowChangeEventHandler

        Public Event CartonDetailsRowDeleting As CartonDetailsRowChangeEventHandler

        Public Event CartonDetailsRowDeleted As CartonDetailsRowChangeEventHandler

    End Class
#End Region

End Class
