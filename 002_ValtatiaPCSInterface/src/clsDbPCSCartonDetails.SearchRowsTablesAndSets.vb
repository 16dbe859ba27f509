Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Imports Microsoft.ApplicationBlocks.Data

Partial Friend NotInheritable Class clsDbPCSCartonDetails

#Region "Retrieval & Search"

#Region "Get Single Row Data"

    ''' <summary>
    ''' Returns a single data row for the specified selection criteria
    ''' </summary>
    ''' <param name="aspParams">The selection criteria as Sql parameters</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Parameter tags (e.g. ...WHERE [Tag1]=@Param1 AND [Tag2] = @Param2...) 
    ''' created from names of passed parameters following @ symbol 
    ''' </remarks>
    Friend Shared Function GetDataRowLike(
            ByVal scConnection As SqlConnection,
            ParamArray aspParams() As SqlParameter) _
                    As clsDbPCSCartonDetails.clsDrPCSCartonDetails

        Dim drData As clsDrPCSCartonDetails = Nothing

        Try
            ' Create where clauses and ensure correct parameter name notation
            Dim lstWhereClauses = New List(Of String)
            ' Fill maps these result columns to clsDtPCSCartonDetails by name. The same column
            ' list is repeated in every query of this class, so a column change has to be made
            ' in each copy.
            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam In aspParams

                ' The text after "@" becomes the column name, so "@ProductCode" yields
                ' "[ProductCode] ... @ProductCode". A name that matches no column of
                ' CartonDetails only fails when the query runs.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This is thrown inside the Try, so callers receive it wrapped as the
                    ' inner exception of the ApplicationException raised by the general catch
                    ' below.
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        spParam.ParameterName)

                End If

                ' Use "LIKE" for string values.
                If TypeOf (spParam.Value) Is String Then
                    ' A String value is compared with LIKE, so "%" and "_" inside it act as
                    ' wildcards: "ABC%" matches every value starting with ABC. A value of
                    ' Nothing or DBNull is not a String and takes the "=" branch.
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " &
                        spParam.ParameterName)
                Else
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " &
                        spParam.ParameterName)
                End If

            Next

            ' With no parameters no WHERE clause is added, so the query spans the whole table.
            If lstWhereClauses.Count > 0 Then
                ' Criteria are joined with AND, so a row must satisfy every supplied
                ' parameter.
                strSql &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' Setup and run the query
            Using cmdCommand = New SqlCommand(strSql, scConnection)

                ' The caller's parameter objects are attached to this command, not copied.
                ' ADO.NET rejects a parameter that is already held by another command's
                ' collection, so each call needs its own parameter instances.
                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    Using tblTable = New clsDtPCSCartonDetails()

                        ' Fill opens a closed connection for the query and closes it again
                        ' afterwards. A connection that is already open is left open.
                        daAdapter.Fill(tblTable)

                        ' When several rows match, only the first is kept. No ORDER BY is
                        ' applied, so which match comes first is not fixed. When nothing
                        ' matches, drData stays Nothing.
                        If tblTable.Rows.Count > 0 Then
                            drData = tblTable.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            ' The runtime raises ThreadAbortException again at the end of any catch block, so
            ' it is rethrown as it is instead of being wrapped.
            Throw

        Catch ex As Exception

            ' Every other failure is wrapped with a fixed prefix and the table name, and the
            ' original exception is kept as InnerException.
            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataRow: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        ' Nothing here means no row matched, not an error. Errors always leave through the
        ' catch blocks above.
        Return drData

    End Function


    ''' <summary>
    ''' Returns a single data row for the specified primary key values 
    ''' </summary>
    ''' <param name="guidCartonDetailsID">Primary key value(s)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(
            ByVal scConnection As SqlConnection,
            ByVal guidCartonDetailsID As System.Guid) _
                    As clsDbPCSCartonDetails.clsDrPCSCartonDetails

        Dim drData As clsDrPCSCartonDetails = Nothing

        Try

            ' This is an exact match on CartonDetailsID through a fixed parameter name, so no
            ' caller-supplied names reach the query text.
            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"

            Using cmdCommand = New SqlCommand(strSql, scConnection)

                ' AddWithValue infers the SQL type from the Guid argument, giving a
                ' uniqueidentifier parameter.
                cmdCommand.Parameters.AddWithValue(
                                "@CartonDetailsID", guidCartonDetailsID)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    Using tblTable = New clsDtPCSCartonDetails()

                        daAdapter.Fill(tblTable)

                        ' A key that is not present returns Nothing rather than throwing.
                        If tblTable.Rows.Count > 0 Then
                            drData = tblTable.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataRow: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return drData

    End Function

#End Region

#Region "Get Entire Table Data"

    ''' <summary>
    ''' Returns the entire table
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(
                    ByVal scConnection As SqlConnection) As clsDbPCSCartonDetails.clsDtPCSCartonDetails

        ' dtTable is assigned only inside the Try, and every failure path throws. The Return
        ' below is therefore reached only after Fill has completed.
        Dim dtTable As clsDtPCSCartonDetails

        Try

            ' There is no filter and no sort, so the row order is whatever the server returns.
            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            Using cmdCommand = New SqlCommand(strSql, scConnection)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    ' A new table is created on every call and handed to the caller, who owns
                    ' it from then on.
                    dtTable = New clsDtPCSCartonDetails()
                    daAdapter.Fill(dtTable)

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataTable: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dtTable

    End Function


    ''' <summary>
    ''' Returns the entire table, sorted by supplied field name(s)
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(
        ByVal strOrderBy As String,
        ByVal scConnection As SqlConnection) As clsDbPCSCartonDetails.clsDtPCSCartonDetails

        ' This is the same as the unsorted whole-table read, except that the caller's sort
        ' clause controls the row order.
        Dim dtTable As clsDtPCSCartonDetails

        Try

            ' CheckOrderByClause runs while the SQL string is being built inside the Try, so
            ' its ArgumentException is caught below and reaches the caller as the inner
            ' exception of an ApplicationException.
            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] ORDER BY " & CheckOrderByClause(strOrderBy)

            Using cmdCommand = New SqlCommand(strSql, scConnection)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dtTable = New clsDtPCSCartonDetails()
                    daAdapter.Fill(dtTable)

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataTable: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dtTable

    End Function

#End Region

#Region "Get Record Set (for selection criteria)"

    ''' <summary>
    ''' Returns a data table for the specified selection criteria
    ''' </summary>
    ''' <param name="aspParams">The selection criteria as Sql parameters</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Parameter tags (e.g. ...WHERE [Tag1]=@Param1 AND [Tag2] = @Param2...) 
    ''' created from names of passed parameters following @ symbol 
    ''' </remarks>
    Friend Shared Function GetDataTable(
            ByVal scConnection As SqlConnection,
            ParamArray aspParams() As SqlParameter) _
                    As clsDbPCSCartonDetails.clsDtPCSCartonDetails

        Dim dtTable As clsDtPCSCartonDetails

        Try
            ' Create where clauses and ensure correct parameter name notation
            Dim lstWhereClauses = New List(Of String)
            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        spParam.ParameterName)

                End If

                ' Here every criterion uses "=", even for strings, so "%" and "_" in a value
                ' are compared literally and do not act as wildcards.
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " &
                    spParam.ParameterName)

            Next

            ' With no parameters this returns the entire table, just as the parameterless
            ' overload does.
            If lstWhereClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' Setup and run the query
            Using cmdCommand = New SqlCommand(strSql, scConnection)

                ' The caller's parameter instances are attached here, so the same objects
                ' cannot be passed again to another command in the same state.
                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dtTable = New clsDtPCSCartonDetails()
                    daAdapter.Fill(dtTable)

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataTable: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dtTable

    End Function


    ''' <summary>
    ''' Returns a data table for the specified selection criteria and sort order
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by</param>
    ''' <param name="aspParams">The selection criteria as Sql parameters</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Parameter tags (e.g. ...WHERE [Tag1]=@Param1 AND [Tag2] = @Param2...) 
    ''' created from names of passed parameters following @ symbol 
    ''' </remarks>
    Friend Shared Function GetDataTableSort(
            ByVal strOrderBy As String,
            ByVal scConnection As SqlConnection,
            ParamArray aspParams() As SqlParameter) _
                    As clsDbPCSCartonDetails.clsDtPCSCartonDetails

        Dim dtTable As clsDtPCSCartonDetails

        Try
            ' Create where clauses and ensure correct parameter name notation
            Dim lstWhereClauses = New List(Of String)
            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        spParam.ParameterName)

                End If

                ' As in GetDataTable, every criterion uses "=", so string values must match
                ' exactly.
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " &
                    spParam.ParameterName)

            Next

            If lstWhereClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If
            ' ORDER BY has to follow the WHERE clause, so it is appended only after all
            ' criteria have been added.
            strSql &= " ORDER BY " & CheckOrderByClause(strOrderBy)

            ' Setup and run the query
            Using cmdCommand = New SqlCommand(strSql, scConnection)

                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dtTable = New clsDtPCSCartonDetails()
                    daAdapter.Fill(dtTable)

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataTable: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dtTable

    End Function


    ''' <summary>
    ''' Returns a data table for the specified selection criteria, 
    ''' using LIKE for string selection values
    ''' </summary>
    ''' <param name="aspParams">The selection criteria as Sql parameters</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Parameter tags (e.g. ...WHERE [Tag1]=@Param1 AND [Tag2] LIKE @Param2...) 
    ''' created from names of passed parameters following @ symbol 
    ''' </remarks>
    Friend Shared Function GetDataTableLike(
            ByVal scConnection As SqlConnection,
            ParamArray aspParams() As SqlParameter) _
                    As clsDbPCSCartonDetails.clsDtPCSCartonDetails

        Dim dtTable As clsDtPCSCartonDetails

        Try
            ' Create where clauses and ensure correct parameter name notation
            Dim lstWhereClauses = New List(Of String)
            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        spParam.ParameterName)

                End If

                ' Use "LIKE" for string values.
                If TypeOf (spParam.Value) Is String Then
                    ' String values use LIKE here, so callers supply their own "%" or "_" for
                    ' partial matches. Without wildcards, the value is matched like an exact
                    ' comparison.
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " &
                        spParam.ParameterName)
                Else
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " &
                        spParam.ParameterName)
                End If

            Next

            ' An empty parameter list still returns every row, with no filtering at all.
            If lstWhereClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' Setup and run the query
            Using cmdCommand = New SqlCommand(strSql, scConnection)

                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dtTable = New clsDtPCSCartonDetails()
                    daAdapter.Fill(dtTable)

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataTable: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dtTable

    End Function


    ''' <summary>
    ''' Returns a data table for the specified selection criteria
    ''' and sort order, using LIKE for string selection values
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by</param>
    ''' <param name="aspParams">The selection criteria as Sql parameters</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Parameter tags (e.g. ...WHERE [Tag1]=@Param1 AND [Tag2] LIKE @Param2...) 
    ''' created from names of passed parameters following @ symbol 
    ''' </remarks>
    Friend Shared Function GetDataTableLikeSort(
            ByVal strOrderBy As String,
            ByVal scConnection As SqlConnection,
            ParamArray aspParams() As SqlParameter) _
                    As clsDbPCSCartonDetails.clsDtPCSCartonDetails

        Dim dtTable As clsDtPCSCartonDetails

        Try
            ' Create where clauses and ensure correct parameter name notation
            Dim lstWhereClauses = New List(Of String)
            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        spParam.ParameterName)

                End If

                ' Use "LIKE" for string values.
                If TypeOf (spParam.Value) Is String Then
                    ' Wildcard matching is applied first, and the sort clause is appended
                    ' after the WHERE clause below.
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " &
                        spParam.ParameterName)
                Else
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " &
                        spParam.ParameterName)
                End If

            Next

            If lstWhereClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If
            ' The sort clause is validated only after the criteria have been built, so a bad
            ' "@" name is reported before a bad sort clause.
            strSql &= " ORDER BY " & CheckOrderByClause(strOrderBy)

            ' Setup and run the query
            Using cmdCommand = New SqlCommand(strSql, scConnection)

                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dtTable = New clsDtPCSCartonDetails()
                    daAdapter.Fill(dtTable)

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataTable: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dtTable

    End Function

#End Region

#Region "Get Record Set (for selected Keys)"

    ''' <summary>
    ''' Returns a data table for records matching the specified ID values
    ''' </summary>
    ''' <param name="guidCartonDetailsID">Primary key value(s)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(
        ByVal scConnection As SqlConnection,
        ByVal guidCartonDetailsID As System.Guid) _
                As clsDbPCSCartonDetails.clsDtPCSCartonDetails

        Dim dtTable As clsDtPCSCartonDetails

        Try

            ' This applies the same key filter as GetDataRow but returns a table. The table is
            ' empty when the key is not present.
            Dim strSql =
                "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"

            Using cmdCommand = New SqlCommand(strSql, scConnection)

                cmdCommand.Parameters.AddWithValue(
                    "@CartonDetailsID", guidCartonDetailsID)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dtTable = New clsDtPCSCartonDetails()
                    daAdapter.Fill(dtTable)

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataTable: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Returns a data table for records matching the specified ID values, 
    ''' sorted by supplied field name(s)
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by</param>
    ''' <param name="guidCartonDetailsID">Primary key value(s)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(
        ByVal strOrderBy As String,
        ByVal scConnection As SqlConnection,
        ByVal guidCartonDetailsID As System.Guid) _
                As clsDbPCSCartonDetails.clsDtPCSCartonDetails

        Dim dtTable As clsDtPCSCartonDetails

        Try

            ' The ORDER BY applies to the rows matching the key, and the sort clause is
            ' checked before the command is created.
            Dim strSql =
            "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID ORDER BY " & CheckOrderByClause(strOrderBy)

            Using cmdCommand = New SqlCommand(strSql, scConnection)

                cmdCommand.Parameters.AddWithValue(
                        "@CartonDetailsID", guidCartonDetailsID)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dtTable = New clsDtPCSCartonDetails()
                    daAdapter.Fill(dtTable)

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
            "clsDbPCSCartonDetails.GetDataTable: " &
            "Error retrieving data from table ""CartonDetails"": " &
            ex.Message, ex)

        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Returns a data set of the entire table
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSet(
                    ByVal scConnection As SqlConnection) As clsDsPCSCartonDetails

        ' dsData is assigned only inside the Try, so a failure never returns a partly built
        ' data set.
        Dim dsData As clsDsPCSCartonDetails

        Try

            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            Using cmdCommand = New SqlCommand(strSql, scConnection)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dsData = New clsDsPCSCartonDetails()
                    ' Fill with a table name loads into the data set table called
                    ' "CartonDetails", and creates that table if the data set has none by that
                    ' name.
                    daAdapter.Fill(dsData, "CartonDetails")

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataSet: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dsData

    End Function


    ''' <summary>
    ''' Returns a data set of the entire table, sorted by fields specified
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSetSort(
        ByVal strOrderBy As String,
        ByVal scConnection As SqlConnection) As clsDsPCSCartonDetails

        Dim dsData As clsDsPCSCartonDetails

        Try

            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] ORDER BY " & CheckOrderByClause(strOrderBy)

            Using cmdCommand = New SqlCommand(strSql, scConnection)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dsData = New clsDsPCSCartonDetails()
                    ' The sorted rows are loaded into the "CartonDetails" table of a new data
                    ' set, so the order follows the caller's clause.
                    daAdapter.Fill(dsData, "CartonDetails")

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataSet: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dsData

    End Function

#End Region

#Region "Get Record Set (general)"

    ''' <summary>
    ''' Returns a data set for the specified selection criteria
    ''' </summary>
    ''' <param name="aspParams">The selection criteria as Sql parameters</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Parameter tags (e.g. ...WHERE [Tag1]=@Param1 AND [Tag2] = @Param2...) 
    ''' created from names of passed parameters following @ symbol 
    ''' </remarks>
    Friend Shared Function GetDataSet(
            ByVal scConnection As SqlConnection,
            ParamArray aspParams() As SqlParameter) _
                    As clsDsPCSCartonDetails

        Dim dsData As clsDsPCSCartonDetails

        Try
            ' Create where clauses and ensure correct parameter name notation
            Dim lstWhereClauses = New List(Of String)
            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        spParam.ParameterName)

                End If

                ' Every criterion in this overload uses "=". Use GetDataSetLike for wildcard
                ' matching on strings.
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " &
                    spParam.ParameterName)

            Next

            If lstWhereClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' Setup and run the query
            Using cmdCommand = New SqlCommand(strSql, scConnection)

                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dsData = New clsDsPCSCartonDetails()
                    ' The table name passed here must match the one the other data set methods
                    ' use, so that callers always find the rows under "CartonDetails".
                    daAdapter.Fill(dsData, "CartonDetails")

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataSet: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dsData

    End Function


    ''' <summary>
    ''' Returns a data set for the specified selection criteria and sort order
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by</param>
    ''' <param name="aspParams">The selection criteria as Sql parameters</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Parameter tags (e.g. ...WHERE [Tag1]=@Param1 AND [Tag2] = @Param2...) 
    ''' created from names of passed parameters following @ symbol 
    ''' </remarks>
    Friend Shared Function GetDataSetSort(
            ByVal strOrderBy As String,
            ByVal scConnection As SqlConnection,
            ParamArray aspParams() As SqlParameter) _
                    As clsDsPCSCartonDetails

        Dim dsData As clsDsPCSCartonDetails

        Try
            ' Create where clauses and ensure correct parameter name notation
            Dim lstWhereClauses = New List(Of String)
            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        spParam.ParameterName)

                End If

                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " &
                    spParam.ParameterName)

            Next

            If lstWhereClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If
            ' The sort clause goes last, after the WHERE clause, and an invalid clause is
            ' wrapped by the general catch below.
            strSql &= " ORDER BY " & CheckOrderByClause(strOrderBy)

            ' Setup and run the query
            Using cmdCommand = New SqlCommand(strSql, scConnection)

                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dsData = New clsDsPCSCartonDetails()
                    daAdapter.Fill(dsData, "CartonDetails")

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataSet: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dsData

    End Function


    ''' <summary>
    ''' Returns a data set for the specified selection criteria, 
    ''' using LIKE for string selection values
    ''' </summary>
    ''' <param name="aspParams">The selection criteria as Sql parameters</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Parameter tags (e.g. ...WHERE [Tag1]=@Param1 AND [Tag2] LIKE @Param2...) 
    ''' created from names of passed parameters following @ symbol 
    ''' </remarks>
    Friend Shared Function GetDataSetLike(
            ByVal scConnection As SqlConnection,
            ParamArray aspParams() As SqlParameter) _
                    As clsDsPCSCartonDetails

        Dim dsData As clsDsPCSCartonDetails

        Try
            ' Create where clauses and ensure correct parameter name notation
            Dim lstWhereClauses = New List(Of String)
            Dim strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        spParam.ParameterName)

                End If

                ' Use "LIKE" for string values.
                If TypeOf (spParam.Value) Is String Then
                    ' String values use LIKE, so "%" and "_" act as wildcards. Values that are
                    ' not strings, including Nothing and DBNull, use "=".
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " &
                        spParam.ParameterName)
                Else
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " &
                        spParam.ParameterName)
                End If

            Next

            If lstWhereClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' Setup and run the query
            Using cmdCommand = New SqlCommand(strSql, scConnection)

                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter = New SqlDataAdapter(cmdCommand)

                    dsData = New clsDsPCSCartonDetails()
                    ' A new data set is returned on each call, and the caller owns it.
                    daAdapter.Fill(dsData, "CartonDetails")

                End Using

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException(
                "clsDbPCSCartonDetails.GetDataSet: " &
                "Error retrieving data from table ""CartonDetails"": " &
                ex.Message, ex)

        End Try

        Return dsData

    End Function

#End Region

    ''' <summary>
    ''' Ensures a sort clause holds only field names, brackets, commas and sort keywords
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by</param>
    ''' <returns>The unchanged sort clause</returns>
    ''' <remarks></remarks>
    Private Shared Function CheckOrderByClause(ByVal strOrderBy As String) As String

        ' A null or empty clause skips the pattern check and is handed back exactly as it
        ' came.
        If String.IsNullOrEmpty(strOrderBy) Then
            Return strOrderBy
        End If

        ' Only column names, each optionally followed by ASC or DESC, separated by commas pass, so
        ' "[CartonDate] DESC, ProductCode" or "CartonDetails.CartonDate ASC" is accepted,
        ' while any quote, semicolon, hyphen or parenthesis rejects the whole clause.
        If Not IsOrderByColumnList(strOrderBy) Then
            Throw New ArgumentException(
                "Invalid characters in sort clause.", "strOrderBy")
        End If

        ' The clause is returned unchanged, with no trimming, quoting or bracketing, and
        ' callers concatenate it straight into the query text after ORDER BY.
        Return strOrderBy

    End Function

#End Region

End Class
