Imports System
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Microsoft.ApplicationBlocks.Data
Imports System.Threading
Imports System.Text.RegularExpressions

''' -----------------------------------------------------------------------------
''' Class	 : clsDbPCSKPIPercentageConfig
''' -----------------------------------------------------------------------------
''' <summary>
'''     Database interface for the KPIPercentageConfig table.
''' </summary>
''' -----------------------------------------------------------------------------
Partial Friend NotInheritable Class clsDbPCSKPIPercentageConfig

    '----------------------------------------------------------------------------
#Region " Public methods "

#Region " GetDataSet "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''      Retrieve records. Return a DataSet. Strings are matched with LIKE.
    ''' </summary>
    ''' <param name="scConnection">The name of the SQLConnection</param>
    ''' <param name="aspParams">Parameters named after the columns to filter on.</param>
    ''' <returns>Returns a DataSet holding the retrieved records.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataSet

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            ' Trim removes every leading and trailing '@', so a parameter named
            ' "@KPIPercentage" filters column [KPIPercentage]. The parameter keeps its full
            ' name for the placeholder, so the WHERE text and the parameters collection stay
            ' paired.
            Dim aspParam As SqlParameter
            ' Format: [<column>] LIKE <param> AND [<column>] = <param>
            Dim strParamNames As New List(Of String)

            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                   "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' Run through the array of param objects and extract the names and match them back to columns.
            For Each aspParam In aspParams
                ' The parameter name must start with '@'.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    ' The column name is taken from the parameter name, so each parameter must
                    ' be named "@" plus a KPIPercentageConfig column. This is thrown inside
                    ' the Try, so the caller sees it wrapped, for example
                    ' "clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from
                    ' table "KPIPercentageConfig": Parameter name missing leading '@'.
                    ' Parameter: KPIPercentage".
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            aspParam.ParameterName)
                End If
                ' Add a list of param - then at the end we create the WHERE clause.
                ' Automatically assume that strings need the 'LIKE' comparison operator.
                If TypeOf (aspParam.Value) Is String Then
                    ' Only a String value selects LIKE, so % and _ inside the value act as
                    ' wildcards. For example, a value of "R%" for @KPIPercentageColorCode
                    ' matches every colour code starting with R. A string with no wildcard
                    ' characters matches like an exact comparison.
                    strParamNames.Add( _
                            "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                "] LIKE " & aspParam.ParameterName)
                Else
                    ' Every non-String value uses "=", and that includes Nothing and
                    ' DBNull.Value. Under SQL Server's default ANSI_NULLS setting "= NULL"
                    ' matches no row, so a DBNull filter returns no rows rather than the rows
                    ' holding NULL.
                    strParamNames.Add( _
                            "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                "] = " & aspParam.ParameterName)
                End If
            Next

            ' Extend the SQL with the WHERE clause, if required.
            If strParamNames.Count > 0 Then
                ' All filters are joined with AND. With no parameters there is no WHERE and
                ' every row is returned. Two parameters give, for example, " WHERE
                ' [KPIPercentageActive] = @KPIPercentageActive AND [KPIPercentageColorCode]
                ' LIKE @KPIPercentageColorCode".
                strSQL += " WHERE " & Join(strParamNames.ToArray, " AND ")
            End If

            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection)

                ' Fill the parameters collection.
                cmdSelect.Parameters.AddRange(aspParams)

                ' Create a data adapter and dataset object and fill the dataset
                Using adpData As New SqlDataAdapter(cmdSelect)
                    ' The parameters in aspParams now belong to cmdSelect. A SqlParameter can
                    ' sit in only one command's collection at a time, so callers must pass new
                    ' parameter objects, not ones already added to another command.
                    Dim dsData As New DataSet()
                    ' Fill opens the connection if it is closed and closes it again
                    ' afterwards; a connection that was already open is left open. The table
                    ' is named KPIPercentageConfig, so callers look it up by that name. A
                    ' filter that matches nothing raises no error; the table simply has no
                    ' rows.
                    adpData.Fill(dsData, "KPIPercentageConfig")
                    Return dsData
                End Using
            End Using

        Catch ex As ThreadAbortException
            ' ThreadAbortException is rethrown unchanged, so an abort is not reported as a
            ' data error wrapped in ApplicationException.
            Throw

        Catch ex As Exception
            ' Every other failure is wrapped, with the original kept as InnerException. That
            ' covers the '@' check, server errors such as an unknown column name, and
            ' connection errors. Every DataSet variant uses this same GetDataSet prefix, so
            ' the inner stack trace is what shows which overload failed.
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataSet: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''      Retrieve records. Return a DataSet. Strings are matched with LIKE. With a sort.
    ''' </summary>
    ''' <param name="strOrderBy">Field name or names to sort by.</param>
    ''' <param name="scConnection">The name of the SQLConnection</param>
    ''' <param name="aspParams">Parameters named after the columns to filter on.</param>
    ''' <returns>Returns a DataSet holding the retrieved records.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataSet

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            Dim aspParam As SqlParameter
            ' Format: [<column>] LIKE <param> AND [<column>] = <param>
            Dim strParamNames As New List(Of String)

            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                   "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' Run through the array of param objects and extract the names and match them back to columns.
            For Each aspParam In aspParams
                ' The parameter name must start with '@'.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            aspParam.ParameterName)
                End If
                ' Add a list of param - then at the end we create the WHERE clause.
                ' Automatically assume that strings need the 'LIKE' comparison operator.
                If TypeOf (aspParam.Value) Is String Then
                    strParamNames.Add( _
                            "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                "] LIKE " & aspParam.ParameterName)
                Else
                    strParamNames.Add( _
                            "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                "] = " & aspParam.ParameterName)
                End If
            Next

            ' Extend the SQL with the WHERE clause, if required.
            If strParamNames.Count > 0 Then
                ' The WHERE must be added before the ORDER BY below, because SQL requires that
                ' order. CheckOrderBy runs before the command is created, so a bad sort fails
                ' without sending any query.
                strSQL += " WHERE " & Join(strParamNames.ToArray, " AND ")
            End If
            ' Extend the SQL with the ORDER BY clause.
            strSQL += " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection)

                ' Fill the parameters collection.
                cmdSelect.Parameters.AddRange(aspParams)

                ' Create a data adapter and dataset object and fill the dataset
                Using adpData As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New DataSet()
                    adpData.Fill(dsData, "KPIPercentageConfig")
                    Return dsData
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            ' A rejected sort expression also arrives here and is wrapped, carrying the same
            ' GetDataSet prefix as the unsorted variant.
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataSet: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

    ' PK Indexed.
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''      Retrieve a record. Return a DataSet. Search by primary key.
    ''' </summary>
    ''' <param name="scConnection">The name of the SQLConnection</param>
    ''' <param name="intKPIPercentageID">The field's DBValue.</param>
    ''' <returns>Returns a DataSet holding the retrieved record.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intKPIPercentageID As Integer) As DataSet

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                   "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
                   "WHERE [KPIPercentageID] = @KPIPercentageID"
            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection)

                ' Add any parameters.
                cmdSelect.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)

                ' Create a data adapter and dataset object and fill the dataset
                Using adpData As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New DataSet()
                    ' AddWithValue with an Integer sends the id as an int. An id that is not
                    ' in the table gives an empty table, not an error.
                    adpData.Fill(dsData, "KPIPercentageConfig")
                    Return dsData
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataSet: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

    ' PK Indexed.
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''      Retrieve a record. Return a DataSet. Search by primary key. With a sort.
    ''' </summary>
    ''' <param name="strOrderBy">Field name or names to sort by.</param>
    ''' <param name="scConnection">The name of the SQLConnection</param>
    ''' <param name="intKPIPercentageID">The field's DBValue.</param>
    ''' <returns>Returns a DataSet holding the retrieved record.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intKPIPercentageID As Integer) As DataSet

        ' CheckOrderBy is called while the SQL string is built, inside the Try, so a bad sort
        ' is wrapped just like a query failure.
        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            ' Get the base SELECT statement and add the sort.
            strSQL = "SELECT " & _
                   "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
                   "WHERE [KPIPercentageID] = @KPIPercentageID " & _
                    "ORDER BY " & CheckOrderBy(strOrderBy)
            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection)

                ' Add any parameters.
                cmdSelect.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)

                ' Create a data adapter and dataset object and fill the dataset
                Using adpData As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New DataSet()
                    adpData.Fill(dsData, "KPIPercentageConfig")
                    Return dsData
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataSet: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

#End Region     ' End of GetDataSet Methods.

#Region " GetRecord Method "

    ' PK Indexed.
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''      Retrieve a record. Return a DataSet. Search by primary key.
    ''' </summary>
    ''' <param name="scConnection">The name of the SQLConnection</param>
    ''' <param name="intKPIPercentageID">The field's DBValue.</param>
    ''' <returns>Returns a DataSet holding the retrieved record.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intKPIPercentageID As Integer) As DataSet

        ' This runs the same query and returns the same DataSet as GetDataSet with an id; only
        ' the error prefix differs.
        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                   "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
                   "WHERE [KPIPercentageID] = @KPIPercentageID"
            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection)

                ' Add any parameters.
                cmdSelect.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)

                ' Create a data adapter and record object and fill the dataset
                Using adpData As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New DataSet()
                    adpData.Fill(dsData, "KPIPercentageConfig")
                    Return dsData
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetRecord: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' This is an exact-match filter. Every parameter uses "=", strings included, so % and _
    ''' are plain characters here, unlike in GetRecordLike. With no parameters the whole table
    ''' is returned.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataSet

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            Dim aspParam As SqlParameter

            Dim strParamNames As New List(Of String)

            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                   "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' Run through the array of param objects and extract the names and match them back to columns.
            For Each aspParam In aspParams
                ' The parameter name must start with '@'.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            aspParam.ParameterName)
                End If
                ' Add a list of param - then at the end we create the WHERE clause.
                strParamNames.Add( _
                        "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                            "] = " & aspParam.ParameterName)
            Next

            ' Extend the SQL with the WHERE clause.
            If strParamNames.Count > 0 Then
                strSQL += " WHERE " & Join(strParamNames.ToArray, " AND ")
            End If

            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection)

                ' Fill the parameters collection.
                cmdSelect.Parameters.AddRange(aspParams)

                ' Create a data adapter and dataset object and fill the dataset
                Using adpData As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New DataSet()
                    adpData.Fill(dsData, "KPIPercentageConfig")
                    Return dsData
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetRecord: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same as GetRecord with parameters, except that String values are compared with LIKE and
    ''' may carry wildcards.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataSet

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            Dim aspParam As SqlParameter
            ' Format: [<column>] LIKE <param> AND [<column>] = <param>
            Dim strParamNames As New List(Of String)

            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                   "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' Run through the array of param objects and extract the names and match them back to columns.
            For Each aspParam In aspParams
                ' The parameter name must start with '@'.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            aspParam.ParameterName)
                End If
                ' Add a list of param - then at the end we create the WHERE clause.
                ' Automatically assume that strings need the 'LIKE' comparison operator.
                If TypeOf (aspParam.Value) Is String Then
                    strParamNames.Add( _
                            "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                "] LIKE " & aspParam.ParameterName)
                Else
                    strParamNames.Add( _
                            "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                "] = " & aspParam.ParameterName)
                End If
            Next

            ' Extend the SQL with the WHERE clause.
            If strParamNames.Count > 0 Then
                strSQL += " WHERE " & Join(strParamNames.ToArray, " AND ")
            End If

            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection)

                ' Fill the parameters collection.
                cmdSelect.Parameters.AddRange(aspParams)

                ' Create a data adapter and dataset object and fill the dataset
                Using adpData As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New DataSet()
                    adpData.Fill(dsData, "KPIPercentageConfig")
                    Return dsData
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetRecord: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

#End Region     ' End of GetRecord Methods.

#Region " GetDataRow Method "

    ''' <summary>
    ''' Returns only the first row of the unfiltered table, or Nothing when the table is empty.
    ''' There is no ORDER BY, so SQL Server does not guarantee which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As DataRow

        ' The function returns this Nothing when no row is found, because the Try then ends
        ' without reaching a Return.
        GetDataRow = Nothing

        ' stTransaction may be Nothing when no transaction is open. When the connection has a
        ' pending local transaction, SqlClient requires the command to carry that transaction,
        ' or the read fails.
        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                   "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            ' Create the command object
            Using cmdRow As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Get the record into a Table.
                Using adpData As New SqlDataAdapter(cmdRow)

                    Using tblRecord As New DataTable("KPIPercentageConfig")

                        adpData.Fill(tblRecord)
                        If tblRecord.Rows.Count > 0 Then
                            ' The Using disposes tblRecord as this Return runs; the returned
                            ' row still refers to that table through its Table property.
                            Return tblRecord.Rows(0)
                        End If

                    End Using
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataRow: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' This is an exact-match filter that returns one row only. Several matches return one row
    ''' in unspecified order; no match returns Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataRow

        GetDataRow = Nothing

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            Dim aspParam As SqlParameter

            Dim strParamNames As New List(Of String)

            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                   "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' Run through the array of param objects and extract the names and match them back to columns.
            For Each aspParam In aspParams
                ' The parameter name must start with '@'.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            aspParam.ParameterName)
                End If
                ' Add a list of param - then at the end we create the WHERE clause.
                strParamNames.Add( _
                        "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                            "] = " & aspParam.ParameterName)
            Next

            ' Extend the SQL with the WHERE clause.
            If strParamNames.Count > 0 Then
                strSQL += " WHERE " & Join(strParamNames.ToArray, " AND ")
            End If


            ' Create the command object
            Using cmdRow As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Get the parameters collection.
                cmdRow.Parameters.AddRange(aspParams)

                ' Get the record into a Table.
                Using adpData As New SqlDataAdapter(cmdRow)

                    Using tblRecord As New DataTable("KPIPercentageConfig")

                        adpData.Fill(tblRecord)
                        If tblRecord.Rows.Count > 0 Then
                            Return tblRecord.Rows(0)
                        End If

                    End Using
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataRow: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Same as the filtered GetDataRow, but String values use LIKE, so a wildcard that matches
    ''' several rows still returns just one of them.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataRow

        GetDataRowLike = Nothing

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            Dim aspParam As SqlParameter
            ' Format: [<column>] LIKE <param> AND [<column>] = <param>
            Dim strParamNames As New List(Of String)

            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                   "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' Run through the array of param objects and extract the names and match them back to columns.
            For Each aspParam In aspParams
                ' The parameter name must start with '@'.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            aspParam.ParameterName)
                End If
                ' Add a list of param - then at the end we create the WHERE clause.
                ' Automatically assume that strings need the 'LIKE' comparison operator.
                If TypeOf (aspParam.Value) Is String Then
                    strParamNames.Add( _
                            "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                "] LIKE " & aspParam.ParameterName)
                Else
                    strParamNames.Add( _
                            "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                "] = " & aspParam.ParameterName)
                End If
            Next

            ' Extend the SQL with the WHERE clause.
            If strParamNames.Count > 0 Then
                strSQL += " WHERE " & Join(strParamNames.ToArray, " AND ")
            End If


            ' Create the command object
            Using cmdRow As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Get the parameters collection.
                cmdRow.Parameters.AddRange(aspParams)

                ' Get the record into a Table.
                Using adpData As New SqlDataAdapter(cmdRow)

                    Using tblRecord As New DataTable("KPIPercentageConfig")

                        adpData.Fill(tblRecord)
                        If tblRecord.Rows.Count > 0 Then
                            Return tblRecord.Rows(0)
                        End If

                    End Using
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            ' This LIKE variant reports the GetDataRow prefix on failure.
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataRow: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' This lookup by id runs in the caller's transaction, so it sees rows that transaction has
    ''' written but not yet committed.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intKPIPercentageID As Integer) As DataRow

        GetDataRow = Nothing

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                   "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
                   "WHERE [KPIPercentageID] = @KPIPercentageID"
            ' Create the command object
            Using cmdRow As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Add any parameters.
                cmdRow.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)

                ' Get the record into a Table.
                Using adpData As New SqlDataAdapter(cmdRow)

                    Using tblRecord As New DataTable("KPIPercentageConfig")

                        adpData.Fill(tblRecord)
                        If tblRecord.Rows.Count > 0 Then
                            Return tblRecord.Rows(0)
                        End If

                    End Using
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataRow: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

#End Region     ' End of GetDataRow Methods.

#Region " GetDataTable Methods "

    ''' <summary>
    ''' Returns the whole table in the server's own order, with no filter and no sort.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As DataTable

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                    "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Create a data adapter and datatable object and fill the datatable
                Using adpData As New SqlDataAdapter(cmdSelect)
                    ' Create a Data Table object.
                    Dim Result As New DataTable("KPIPercentageConfig")

                    ' Fill returns a table even when nothing matched, so callers get zero rows
                    ' rather than Nothing, unlike GetDataRow.
                    adpData.Fill(Result)
                    Return Result
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' strOrderBy is required: Nothing or an empty string fails CheckOrderBy and comes back as
    ''' an ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As DataTable

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                    "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
                            "ORDER BY " & CheckOrderBy(strOrderBy)
            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Create a data adapter and datatable object and fill the datatable
                Using adpData As New SqlDataAdapter(cmdSelect)
                    ' Create a Data Table object.
                    Dim Result As New DataTable("KPIPercentageConfig")

                    adpData.Fill(Result)
                    Return Result
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Filters by exact equality on every parameter, strings included. With no parameters it
    ''' returns the whole table, the same as the unfiltered overload.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataTable

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            Dim aspParam As SqlParameter

            Dim strParamNames As New List(Of String)

            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                    "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' Run through the array of param objects and extract the names and match them back to columns.
            For Each aspParam In aspParams
                ' The parameter name must start with '@'.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            aspParam.ParameterName)
                End If
                ' Add a list of param - then at the end we create the WHERE clause.
                strParamNames.Add( _
                        "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                            "] = " & aspParam.ParameterName)
            Next

            ' Extend the SQL with the WHERE clause.
            If strParamNames.Count > 0 Then
                strSQL += " WHERE " & Join(strParamNames.ToArray, " AND ")
            End If

            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Fill the parameters collection.
                cmdSelect.Parameters.AddRange(aspParams)

                ' Create a data adapter and datatable object and fill the datatable
                Using adpData As New SqlDataAdapter(cmdSelect)
                    ' Create a Data Table object.
                    Dim Result As New DataTable("KPIPercentageConfig")

                    adpData.Fill(Result)
                    Return Result
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' The WHERE is built first, then the checked ORDER BY is added. With no parameters this is
    ''' the unfiltered sorted query.
    ''' </summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataTable

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            Dim aspParam As SqlParameter

            Dim strParamNames As New List(Of String)

            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                    "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' Run through the array of param objects and extract the names and match them back to columns.
            For Each aspParam In aspParams
                ' The parameter name must start with '@'.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            aspParam.ParameterName)
                End If
                ' Add a list of param - then at the end we create the WHERE clause.
                strParamNames.Add( _
                        "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                            "] = " & aspParam.ParameterName)
            Next

            ' Extend the SQL with the WHERE clause.
            If strParamNames.Count > 0 Then
                strSQL += " WHERE " & Join(strParamNames.ToArray, " AND ")
            End If

            ' Extend with a sort.
            strSQL += " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Fill the parameters collection.
                cmdSelect.Parameters.AddRange(aspParams)

                ' Create a data adapter and datatable object and fill the datatable
                Using adpData As New SqlDataAdapter(cmdSelect)
                    ' Create a Data Table object.
                    Dim Result As New DataTable("KPIPercentageConfig")

                    adpData.Fill(Result)
                    Return Result
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' String values use LIKE and other values use "="; a result with no rows is still returned
    ''' as an empty table.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataTable

        Try
            ' Create an SqlCommand for getting a record.
            Dim strSQL As String
            Dim aspParam As SqlParameter
            ' Format: [<column>] LIKE <param> AND [<column>] = <param>
            Dim strParamNames As New List(Of String)

            ' Get the base SELECT statement
            strSQL = "SELECT " & _
                    "[KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' Run through the array of param objects and extract the names and match them back to columns.
            For Each aspParam In aspParams
                ' The parameter name must start with '@'.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            aspParam.ParameterName)
                End If
                ' Add a list of param - then at the end we create the WHERE clause.
                ' Automatically assume that strings need the 'LIKE' comparison operator.
                If TypeOf (aspParam.Value) Is String Then
                    strParamNames.Add( _
                            "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                "] LIKE " & aspParam.ParameterName)
                Else
                    strParamNames.Add( _
                            "[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                "] = " & aspParam.ParameterName)
                End If
            Next

            ' Extend the SQL with the WHERE clause.
            If strParamNames.Count > 0 Then
                strSQL += " WHERE " & Join(strParamNames.ToArray, " AND ")
            End If

            ' Create the command object
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Fill the parameters collection.
                cmdSelect.Parameters.AddRange(aspParams)

                ' Create a data adapter and datatable object and fill the datatable
                Using adpData As New SqlDataAdapter(cmdSelect)
                    ' Create a Data Table object.
                    Dim Result As New DataTable("KPIPercentageConfig")

                    adpData.Fill(Result)
                    Return Result
                End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            ' Every DataTable variant shares this GetDataTable prefix, including this LIKE
            ' overload.
            Throw New ApplicationException( _
                    "clsDbPCSKPIPercentageConfig.GetDataTable: " & _
                    "Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Function

#End Region     ' End of GetDataTable Methods.

#End Region     ' End of Public Methods

#Region " Private methods "

    ' Accept only column names, optionally qualified, with ASC or DESC, separated by commas.

#End Region     ' End of Private Methods

End Class    ' End of Class clsDbPCSKPIPercentageConfig
