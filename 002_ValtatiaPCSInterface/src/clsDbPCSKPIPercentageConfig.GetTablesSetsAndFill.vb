Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Partial Friend NotInheritable Class clsDbPCSKPIPercentageConfig
#Region " Get Data Table Methods "
    ''' <summary>
    ''' This method uses an existing SqlConnection and SqlTransaction to get a data table, 
    ''' the select can optionally contain a where condition on params, 
    ''' if no aspParams are provided then the returned DataTable will contain all records in the table
    ''' </summary>
    ''' <param name="strOrderBy">the column name(s) you want to sort on</param>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="stTransaction">Sql Transaction</param>
    ''' <param name="aspParams">a sequential sequence of SqlParameter</param>
    ''' <returns>DataTable</returns>
    ''' <remarks>SqlParameter names must equal the column name in order to be treated as a parameter 
    ''' ex. aspParams = { New SqlParameter("@ColumnName", ValueHere), 
    ''' New SqlParameter("@Column2Name", ValueHere)}</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As System.Data.DataTable
        Try
            Dim aspParam As SqlParameter
            Dim lstWhereParams As New List(Of String)
            Dim strSelect As String
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            ' Each parameter name, minus its "@", becomes the bracketed column name in the WHERE
            ' clause, so "@KPIPercentage" filters on [KPIPercentage]. The value itself only ever
            ' travels as a parameter.
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    ' A name without "@" stops the query before anything is sent. The catch below
                    ' wraps this exception like any other failure.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    ' A String value becomes a LIKE pattern, so % and _ in it act as wildcards;
                    ' for example, "R%" matches every value starting with R. Every other type,
                    ' including a null, is compared with =, and = against NULL matches no row
                    ' under the default ANSI_NULLS setting.
                    If TypeOf (aspParam.Value) Is String Then
                        lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                    Else
                        lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                    End If
                End If
            Next
            ' With no parameters, no WHERE is added and every row is returned. Several parameters
            ' are joined with AND, so a row must satisfy all of them.
            If lstWhereParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")
            End If
            ' The sort is validated before any command is created, so an invalid sort fails
            ' without touching the database.
            strSelect &= " ORDER BY " & ValidatedOrderBy(strOrderBy)
            ' If scConnection has a pending transaction, stTransaction must be that transaction,
            ' because SqlCommand refuses to run on such a connection without it.
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                ' The caller's own SqlParameter objects are attached to this command. A
                ' SqlParameter can belong to only one parameter collection, so each call needs
                ' fresh parameter instances.
                scCommand.Parameters.AddRange(aspParams)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New DataTable("KPIPercentageConfig")
                    ' Fill opens the connection if it is closed and closes it again afterwards. A
                    ' connection that was already open is left open.
                    sdrDataAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as is rather than wrapped, so an abort keeps its
            ' own type. The runtime re-raises it at the end of any catch anyway.
            Throw
        Catch ex As Exception
            ' Every other failure, including the checks above, surfaces as one
            ' ApplicationException. Its message names the class and table, and the original is
            ' kept as InnerException.
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' This method uses an existing SqlConnection and SqlTransaction to get a data table based on the PK field(s)
    ''' </summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="stTransaction">Sql Transaction</param>
    ''' <param name="intKPIPercentageID">An Integer containing the KPIPercentageID</param>
    ''' <returns>DataTable</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intKPIPercentageID As Integer) As System.Data.DataTable
        Try
            Dim strSelect As String
            ' An id with no matching row yields an empty table rather than an error.
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID"
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                ' AddWithValue with an Integer sends the id as a SQL int.
                scCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New DataTable("KPIPercentageConfig")
                    sdrDataAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' This method uses an existing SqlConnection and SqlTransaction to get a data table based on the PK field(s)
    ''' </summary>
    ''' <param name="strOrderBy">the column name(s) you want to sort on</param>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="stTransaction">Sql Transaction</param>
    ''' <param name="intKPIPercentageID">An Integer containing the KPIPercentageID</param>
    ''' <returns>DataTable</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intKPIPercentageID As Integer) As System.Data.DataTable
        Try
            Dim strSelect As String
            ' The sort is checked while the text is built, so a bad or empty sort throws before
            ' any command exists.
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID ORDER BY " & ValidatedOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                scCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New DataTable("KPIPercentageConfig")
                    sdrDataAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' This method uses an existing SqlConnection and SqlTransaction to get a DataSet 
    ''' </summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="stTransaction">Sql Transaction</param>
    ''' <returns>DataSet</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As System.Data.DataSet
        Try
            Dim strSelect As String
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New DataSet
                    ' The rows land in a table named "KPIPercentageConfig" inside a new DataSet,
                    ' so callers can look it up by that name.
                    sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")

                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' This method uses an existing SqlConnection and SqlTransaction to get a DataSet 
    ''' </summary>
    ''' <param name="strOrderBy">the column name(s) you want to sort on</param>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="stTransaction">Sql Transaction</param>
    ''' <returns>DataSet</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As System.Data.DataSet
        Try
            Dim strSelect As String
            ' A bad or empty sort throws here, before the command is created.
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] ORDER BY " & ValidatedOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New DataSet
                    sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")

                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' This method uses an existing SqlConnection and SqlTransaction to get a DataSet, 
    ''' the select can optionally contain a where condition on params, 
    ''' if no aspParams are provided then the returned DataSet will contain all records in the table
    ''' </summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="stTransaction">Sql Transaction</param>
    ''' <param name="aspParams">a sequential sequence of SqlParameter</param>
    ''' <returns>DataSet</returns>
    ''' <remarks>SqlParameter names must equal the column name in order to be treated as a parameter 
    ''' ex. aspParams = { New SqlParameter("@ColumnName", ValueHere), 
    ''' New SqlParameter("@Column2Name", ValueHere)}</remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As System.Data.DataSet
        Try
            Dim aspParam As SqlParameter
            Dim lstWhereParams As New List(Of String)
            Dim strSelect As String
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            ' Unlike the Like methods, this overload always uses =. A String value must therefore
            ' match exactly, and % or _ in it are taken literally.
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            If lstWhereParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")
            End If
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                ' These parameters join this command's collection, so they cannot be passed again
                ' to another call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New DataSet
                    sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' This method uses an existing SqlConnection and SqlTransaction to get a DataSet, 
    ''' the select can optionally contain a where condition on params, 
    ''' if no aspParams are provided then the returned DataSet will contain all records in the table
    ''' </summary>
    ''' <param name="strOrderBy">the column name(s) you want to sort on</param>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="stTransaction">Sql Transaction</param>
    ''' <param name="aspParams">a sequential sequence of SqlParameter</param>
    ''' <returns>DataSet</returns>
    ''' <remarks>SqlParameter names must equal the column name in order to be treated as a parameter 
    ''' ex. aspParams = { New SqlParameter("@ColumnName", ValueHere), 
    ''' New SqlParameter("@Column2Name", ValueHere)}</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As System.Data.DataSet
        Try
            Dim aspParam As SqlParameter
            Dim lstWhereParams As New List(Of String)
            Dim strSelect As String
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    ' Exact matching applies here as well. Strings are compared with =, not LIKE.
                    lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            If lstWhereParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")
            End If
            ' The sort is validated after the WHERE is built but before the command exists.
            strSelect &= " ORDER BY " & ValidatedOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New DataSet
                    sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns a DataSet of the rows matched by aspParams. String values are treated as LIKE
    ''' patterns and all other values as exact matches. With no parameters, every row is returned.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As System.Data.DataSet
        Try
            Dim aspParam As SqlParameter
            Dim lstWhereParams As New List(Of String)
            Dim strSelect As String
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    ' The choice of LIKE or = follows the runtime type of the value, not the
                    ' column's type, so a number passed as a String is also matched with LIKE.
                    If TypeOf aspParam.Value Is String Then
                        lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                    Else
                        lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                    End If
                End If
            Next
            If lstWhereParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")
            End If
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New DataSet
                    sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Works like GetDataSetLike, with the rows ordered by strOrderBy. The sort must pass
    ''' ValidatedOrderBy, so an empty or null sort throws.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As System.Data.DataSet
        Try
            Dim aspParam As SqlParameter
            Dim lstWhereParams As New List(Of String)
            Dim strSelect As String
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    If TypeOf aspParam.Value Is String Then
                        lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                    Else
                        lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                    End If
                End If
            Next
            If lstWhereParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")
            End If
            ' The sort is checked only after the filter has been built and validated.
            strSelect &= " ORDER BY " & ValidatedOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New DataSet
                    sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' This method uses an existing SqlConnection and SqlTransaction to get a DataSet 
    ''' </summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="stTransaction">Sql Transaction</param>
    ''' <param name="intKPIPercentageID">An Integer containing the KPIPercentageID</param>
    ''' <returns>DataSet</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intKPIPercentageID As Integer) As System.Data.DataSet
        Try
            Dim strSelect As String
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID"
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                ' An unknown id gives a DataSet holding an empty "KPIPercentageConfig" table.
                scCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New DataSet
                    sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#Region " Get Record Methods "
    ''' <summary>
    ''' This method uses an existing SqlConnection and SqlTransaction to get a DataSet  
    ''' </summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="stTransaction">Sql Transaction</param>
    ''' <param name="intKPIPercentageID">An Integer containing the KPIPercentageID</param>
    ''' <returns>DataSet</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intKPIPercentageID As Integer) As System.Data.DataSet
        Try
            Dim strSelect As String
            ' This runs the same query as GetDataSet by id; only the method name in error messages
            ' differs.
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID"
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                scCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New DataSet
                    sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetRecord: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' This method uses an existing SqlConnection and SqlTransaction to get a DataSet, 
    ''' the select can optionally contain a where condition on params, 
    ''' if no aspParams are provided then the returned DataSet will contain all records in the table
    ''' </summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="stTransaction">Sql Transaction</param>
    ''' <param name="aspParams">a sequential sequence of SqlParameter</param>
    ''' <returns>DataSet</returns>
    ''' <remarks>SqlParameter names must equal the column name in order to be treated as a parameter 
    ''' ex. aspParams = { New SqlParameter("@ColumnName", ValueHere), 
    ''' New SqlParameter("@Column2Name", ValueHere)}</remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As System.Data.DataSet
        Try
            Dim aspParam As SqlParameter
            Dim lstWhereParams As New List(Of String)
            Dim strSelect As String
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    ' The matching is exact here; GetRecordLike is the variant that treats String
                    ' values as patterns.
                    lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            If lstWhereParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")
            End If
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New DataSet
                    sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetRecord: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Applies the same filtering as GetDataSetLike: String values become LIKE patterns, others are
    ''' matched with =, and failures are reported under GetRecord.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As System.Data.DataSet
        Try
            Dim aspParam As SqlParameter
            Dim lstWhereParams As New List(Of String)
            Dim strSelect As String
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    ' Because the test is on the runtime type of the value, a null value falls to
                    ' the = branch.
                    If TypeOf aspParam.Value Is String Then
                        lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                    Else
                        lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                    End If
                End If
            Next
            If lstWhereParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")
            End If
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New DataSet
                    sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetRecord: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#Region " Fill Methods "
    ''' <summary>
    ''' This method opens its own connection to fill the DataSet's KPIPercentageConfig table 
    ''' </summary>
    ''' <param name="dsDataSet">A DataSet to fill</param>
    Friend Shared Sub Fill(ByVal dsDataSet As System.Data.DataSet)
        Try
            Dim strSelect As String
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            ' Unlike the methods above, this opens its own connection from g_strConnectionString,
            ' so it cannot take part in a caller's transaction.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                        ' Fill adds rows to an existing "KPIPercentageConfig" table in dsDataSet
                        ' if one is there. Without a primary key on that table, calling this twice
                        ' appends the same rows again.
                        sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' This method opens its own connection to fill the DataSet's KPIPercentageConfig table 
    ''' </summary>
    ''' <param name="dsDataSet">A DataSet to fill</param>
    ''' <param name="strOrderBy">the column name(s) you want to sort on</param>
    Friend Shared Sub FillSort(ByVal dsDataSet As System.Data.DataSet, ByVal strOrderBy As String)
        Try
            Dim strSelect As String
            ' The sort is checked before the connection is opened, so an invalid sort never
            ' reaches the server.
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] ORDER BY " & ValidatedOrderBy(strOrderBy)
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                        ' Rows are appended to any existing "KPIPercentageConfig" table, in the
                        ' order given by the sort.
                        sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' This method opens its own connection to fill the DataSet's KPIPercentageConfig table 
    ''' </summary>
    ''' <param name="dsDataSet">A DataSet to fill</param>
    ''' <param name="aspParams">a sequential sequence of SqlParameter</param>
    ''' <remarks>SqlParameter names must equal the column name in order to be treated as a parameter 
    ''' ex. aspParams = { New SqlParameter("@ColumnName", ValueHere), 
    ''' New SqlParameter("@Column2Name", ValueHere)}</remarks>
    Friend Shared Sub Fill(ByVal dsDataSet As System.Data.DataSet, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim aspParam As SqlParameter
            Dim lstWhereParams As New List(Of String)
            Dim strSelect As String
            strSelect = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    ' These are exact = matches. A null value matches no row, and a String value
                    ' is not treated as a pattern.
                    lstWhereParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            If lstWhereParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")
            End If
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    ' The caller's parameters are bound to this command, so each call to Fill
                    ' needs new SqlParameter objects.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdrDataAdapter As New SqlDataAdapter(scCommand)
                        ' As in the unfiltered Fill, rows are added to any existing table of this
                        ' name instead of replacing its contents.
                        sdrDataAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try
    End Sub
#End Region
#Region " Sort Validation "
    ''' <summary>
    ''' Checks that a sort expression only names columns of the KPIPercentageConfig table, 
    ''' each optionally followed by ASC or DESC
    ''' </summary>
    ''' <param name="strOrderBy">the column name(s) you want to sort on</param>
    ''' <returns>the unchanged sort expression</returns>
    Private Shared Function ValidatedOrderBy(ByVal strOrderBy As String) As String
        ' This list must stay in step with the SELECT lists of this class. A column added there
        ' cannot be sorted on until it is added here.
        Dim astrAllowed() As String = {"KPIPercentageID", "KPIPercentage", "KPIPercentageColorCode", "KPIPercentageActive"}
        ' A null sort is read as empty. An empty or blank expression, or one with an empty term
        ' such as a trailing comma, yields no words, fails the check below and throws, so every
        ' Sort method needs a real column name.
        For Each strTerm As String In If(strOrderBy, "").Split(","c)
            ' Words are split on spaces only. Each comma-separated term must be a column name,
            ' optionally followed by one direction word. "KPIPercentage DESC" gives two words,
            ' while three or more words reject the whole sort.
            Dim astrWords() As String = strTerm.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' The direction word is compared without regard to case, so "desc" and "Asc" both
            ' pass.
            Dim blnValid As Boolean = astrWords.Length = 1 OrElse (astrWords.Length = 2 AndAlso (String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)))
            If blnValid Then
                ' Brackets are stripped only for this comparison. The expression returned keeps
                ' them, so "[KPIPercentage] DESC" is accepted and sent to the server as written.
                Dim strColumn As String = astrWords(0).Replace("[", "").Replace("]", "")
                ' A table-qualified name is accepted too. "KPIPercentageConfig.KPIPercentageID"
                ' and "[KPIPercentageConfig].[KPIPercentageID]" both reduce to "KPIPercentageID"
                ' here.
                If strColumn.StartsWith("KPIPercentageConfig.", StringComparison.OrdinalIgnoreCase) Then
                    strColumn = strColumn.Substring("KPIPercentageConfig.".Length)
                End If
                ' Column names also match without regard to case, but only against the four
                ' selected columns. Anything else, such as an expression or a column of another
                ' table, makes the whole sort invalid.
                blnValid = Array.Exists(astrAllowed, Function(strAllowed) String.Equals(strAllowed, strColumn, StringComparison.OrdinalIgnoreCase))
            End If
            If Not blnValid Then
                ' The message repeats the whole expression, not just the failing term. The calling
                ' method then wraps it again in its own ApplicationException.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
        Next
        ' The caller's text is returned unchanged and appended straight after ORDER BY. For
        ' example, "KPIPercentage DESC, KPIPercentageID" gives "... ORDER BY KPIPercentage DESC,
        ' KPIPercentageID".
        Return strOrderBy
    End Function
#End Region

End Class
