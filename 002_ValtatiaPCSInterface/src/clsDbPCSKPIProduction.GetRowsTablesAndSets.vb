Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPCSKPIProduction
#Region " Get Table Data Row Functions "

    ''' <summary>
    ''' Advanced retrieving data row from table 'KPIProduction' which 
    ''' matches the specified parameters using LIKE comparison for
    ''' strings and equals for all other data types. This function
    ''' builds a dynamic SQL statement according to which
    ''' paramaters have been passed to this function. Only the parameters
    ''' supplied will be used to query the table, so all column fields
    ''' do not have to be supplied. Column values that are of the string
    ''' data type must include the wild card character '%' within the
    ''' Value property of the SqlParameter object.
    ''' </summary>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <param name="aspParams">One or more parameters passed containing the
    ''' field names and values to search the table by. Parameter values
    ''' for string data type fields must contain the wild card character
    ''' '%' within the Value property of the SqlParameter object. There
    ''' must be a leading '@' prepended to the name of the SqlParameter 
    ''' object, to indicate that the value is a parameter in the SQL statement.
    ''' </param>
    ''' <returns>Returns a data row from the table.</returns>
    ''' <remarks>
    ''' This method returns a data row from the table, instead of a data 
    ''' table, since the search criteria should be selecting only one row.
    ''' </remarks>
    Friend Shared Function GetDataRowLike _
            (ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction, _
             ByVal ParamArray aspParams As SqlParameter() _
             ) As DataRow

        Dim drData As DataRow = Nothing
        Try
            ' Build a dynamic SQL statement according to
            ' which parameters were passed to this sub.
            Dim strSQL As String
            Dim sprmParameter As SqlParameter
            Dim aryWhere As New List(Of String)

            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            For Each sprmParameter In aspParams
                ' Every name must start with '@' because the same name serves twice: as the
                ' placeholder in the SQL text and, with the '@' removed, as the column name.
                If Not sprmParameter.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException _
                                ("Parameter name missing leading '@'. " _
                                    & "Parameter: " & sprmParameter.ParameterName)

                ' We are only using LIKE comparison for string values:
                ' String data types for comparison in Sql must contain
                ' a wild card character (%).
                If TypeOf (sprmParameter.Value) Is String Then
                    ' The column name is the parameter name with '@' trimmed from both ends, so
                    ' '@ProductCode' with the value 'AB%' becomes [ProductCode] LIKE @ProductCode.
                    ' A string value holding no '%' or '_' behaves like an exact match.
                    aryWhere.Add("[" & sprmParameter.ParameterName.Trim(New Char() {"@"c}) _
                        & "] LIKE " & sprmParameter.ParameterName)
                Else
                    ' Only a value whose runtime type is String gets LIKE. Numbers, dates, GUIDs,
                    ' Nothing and DBNull all get '=' here.
                    aryWhere.Add("[" & sprmParameter.ParameterName.Trim(New Char() {"@"c}) _
                        & "] = " & sprmParameter.ParameterName)
                End If
            Next
            ' With no parameters no WHERE clause is added, and the query reads the whole table.
            ' Several parameters are joined with AND, e.g. [ProductCode] LIKE @ProductCode AND
            ' [ReasonID] = @ReasonID.
            If aryWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            ' When the connection has a local transaction open, ADO.NET requires that transaction
            ' to be set on the command or the command fails. stTransaction may be Nothing when no
            ' transaction is open.
            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The parameters are added only after the SQL text is built, and their names must
                ' match the placeholders written into that text.
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Using dtData As New DataTable("KPIProduction")
                        ' Fill opens a closed connection and closes it again afterwards. An
                        ' already open connection is left open.
                        sdaAdapter.Fill(dtData)
                        ' There is no ORDER BY, so when several rows match, the server decides
                        ' which comes first, and only that row is returned.
                        If dtData.Rows.Count > 0 Then _
                            drData = dtData.Rows(0)
                    End Using
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as is, so it is not wrapped in the ApplicationException
            ' below.
            Throw
        Catch Ex As Exception
            ' Any other failure, including the missing '@' thrown above, reaches the caller as an
            ' ApplicationException with the original error as InnerException.
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        ' Nothing is returned when no row matches.
        Return drData
    End Function

    ''' <summary>
    ''' Retrieving data row from table 'KPIProduction' which 
    ''' matches the specified primary key value.
    ''' </summary>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <param name="lngProductionID">Primary key field column to be used within the 
    ''' where condition.
    ''' </param>
    ''' <returns>Returns a data row from the table.</returns>
    ''' <remarks>
    ''' This method returns a data row from the table, instead of a data 
    ''' table, since the search criteria should be selecting only one row.
    ''' </remarks>
    Friend Shared Function GetDataRow _
            (ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction, _
             ByVal lngProductionID As Long _
             ) As DataRow

        Dim drData As DataRow = Nothing
        Try
            Dim strSQL As String

            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] WHERE [ProductionID] = @ProductionID"

            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' A Long value makes this a bigint parameter.
                scmdCommand.Parameters.AddWithValue("@ProductionID", lngProductionID)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Using dtData As New DataTable("KPIProduction")
                        sdaAdapter.Fill(dtData)
                        ' Nothing is returned when no row has this key.
                        If dtData.Rows.Count > 0 Then _
                            drData = dtData.Rows(0)
                    End Using
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return drData
    End Function


#End Region

#Region " Get Table Data Table Functions "


    ''' <summary>
    ''' Simple procedure for retrieving all data from the table 'KPIProduction'. This
    ''' function should be used to provide a datasource for a user interface list control
    ''' bound to a DataTable, or for populating a DataTable in a DataSet. For
    ''' larger tables with thousands of records which are queried by the user via 
    ''' an interface search form, use the GetDataTable(Parameter) Function:
    ''' GetDataTable(ByVal scConnection as SqlConnection, ByVal stTransaction as 
    ''' SqlTransaction, ByVal ParamArray aspParams as SqlParameter()) which 
    ''' only returns a DataTable with the matching records, to
    ''' prevent Out Of Memory Exceptions.
    ''' </summary>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <returns>Returns a DataTable object from the resultant records 
    ''' using a SqlDataAdapter's Fill function.</returns>
    ''' <remarks>
    ''' This function contains no parameters, and will return all data within the
    ''' table into a DataTable container. Instead use the GetDataTable(Parameter)
    ''' function if the data may not be needed everytime, since this would 
    ''' lead to a possible Out Of Memory Exception if the table contains thousands 
    ''' of records.
    ''' </remarks>
    Friend Shared Function GetDataTable _
            (ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction _
             ) As DataTable

        Dim dtData As DataTable
        Try
            Dim strSQL As String

            ' There is no WHERE clause, so every row of the table is loaded into memory.
            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    ' The table is created inside the Try. Every catch branch throws, so dtData is
                    ' always set whenever the Return is reached.
                    dtData = New DataTable("KPIProduction")
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Simple procedure for retrieving all data from the table 'KPIProduction' using 
    ''' a parameter for the 'ORDER BY' clause as a text field. Uses the database connection
    ''' that exists within the transaction. The ORDER BY clause does not accept
    ''' SqlParameter objects, so the sort order is checked against the table's
    ''' column names before it is used.
    ''' </summary>
    ''' <param name="strOrderBy">Column names to sort by, each optionally followed by ASC or DESC.</param>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <returns>Returns a DataTable object from the resultant records 
    ''' using a SqlDataAdapter's Fill function.</returns>
    ''' <remarks>
    ''' This function contains no filter parameters, and will return all data within the
    ''' table into a DataTable container. Instead use the GetDataTable(Parameter)
    ''' function if the data may not be needed everytime, since this would 
    ''' lead to a possible Out Of Memory Exception if the table contains thousands 
    ''' of records.
    ''' </remarks>
    Friend Shared Function GetDataTableSort _
            (ByVal strOrderBy As String, _
             ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction _
             ) As DataTable

        Dim dtData As DataTable
        Try
            Dim strSQL As String

            ' ORDER BY cannot take a SqlParameter, so the caller's text is checked against the
            ' column list and then appended verbatim. An invalid order throws inside this Try and
            ' is wrapped like a database error.
            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] ORDER BY " & CheckKPIProductionOrderBy(strOrderBy)
            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtData = New DataTable("KPIProduction")
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Retrieving data from the table 'KPIProduction' which is used to fill a DataTable container. This
    ''' function should be used to provide a datasource for a user interface list control
    ''' bound to a DataTable, or for populating a DataTable in a DataSet, where the 
    ''' amount of records from the table to be displayed are limited to a few hundred records.
    ''' This function matches the specified parameters using the equal comparison
    ''' for all data types. This function
    ''' builds a dynamic SQL statement according to which
    ''' paramaters have been passed to this function. Only the parameters
    ''' supplied will be used to query the table, so all column fields
    ''' do not have to be supplied.
    ''' </summary>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <param name="aspParams">One or more parameters passed containing the
    ''' field names and values to search the table by. There
    ''' must be a leading '@' prepended to the name of the SqlParameter 
    ''' object, to indicate that the value is a parameter in the SQL statement.
    ''' </param>
    ''' <returns>Returns a DataTable object from the resultant records 
    ''' only containing the records that match the parameters 
    ''' using a SqlDataAdapter's Fill function.</returns>
    Friend Shared Function GetDataTable _
            (ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction, _
             ByVal ParamArray aspParams As SqlParameter() _
             ) As DataTable

        Dim dtData As DataTable
        Try
            ' Build a dynamic SQL statement according to
            ' which parameters were passed to this function.
            Dim strSQL As String
            Dim sprmParameter As SqlParameter
            Dim aryWhere As New List(Of String)

            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            For Each sprmParameter In aspParams
                ' The same '@' rule applies here, because the name again supplies both the
                ' placeholder and the column name.
                If Not sprmParameter.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException _
                                ("Parameter name missing leading '@'. " _
                                    & "Parameter: " & sprmParameter.ParameterName)

                ' Use an exact match for all values
                aryWhere.Add("[" & sprmParameter.ParameterName.Trim(New Char() {"@"c}) _
                    & "] = " & sprmParameter.ParameterName)
            Next
            ' With no parameters this returns every row. Each parameter adds one "[Column] =
            ' @Column" term joined with AND.
            If aryWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The placeholders written above must match these parameter names exactly.
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtData = New DataTable("KPIProduction")
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Retrieving data from the table 'KPIProduction' which is used to fill a DataTable container. This
    ''' function should be used to provide a datasource for a user interface list control
    ''' bound to a DataTable, or for populating a DataTable in a DataSet, where the 
    ''' amount of records from the table to be displayed are limited to a few hundred records.
    ''' This function matches the specified parameters using the equal comparison
    ''' for all data types. This function
    ''' builds a dynamic SQL statement according to which
    ''' paramaters have been passed to this function. Only the parameters
    ''' supplied will be used to query the table, so all column fields
    ''' do not have to be supplied. The sort order is checked against the
    ''' table's column names, since the ORDER BY clause does not accept parameters.
    ''' </summary>
    ''' <param name="strOrderBy">Column names to sort by, each optionally followed by ASC or DESC.</param>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <param name="aspParams">One or more parameters passed containing the
    ''' field names and values to search the table by. There
    ''' must be a leading '@' prepended to the name of the SqlParameter 
    ''' object, to indicate that the value is a parameter in the SQL statement.
    ''' </param>
    ''' <returns>Returns a DataTable object from the resultant records 
    ''' only containing the records that match the parameters 
    ''' using a SqlDataAdapter's Fill function.</returns>
    Friend Shared Function GetDataTableSort _
            (ByVal strOrderBy As String, _
             ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction, _
             ByVal ParamArray aspParams As SqlParameter() _
             ) As DataTable

        Dim dtData As DataTable
        Try
            ' Build a dynamic SQL statement according to
            ' which parameters were passed to this function.
            Dim strSQL As String
            Dim sprmParameter As SqlParameter
            Dim aryWhere As New List(Of String)

            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            For Each sprmParameter In aspParams
                If Not sprmParameter.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException _
                                ("Parameter name missing leading '@'. " _
                                    & "Parameter: " & sprmParameter.ParameterName)

                ' Use an exact match for all values
                aryWhere.Add("[" & sprmParameter.ParameterName.Trim(New Char() {"@"c}) _
                    & "] = " & sprmParameter.ParameterName)
            Next
            ' The WHERE clause must come before the ORDER BY appended below, as SQL requires that
            ' order.
            If aryWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            ' Add the sort order to the dynamic SQL
            strSQL &= " ORDER BY " & CheckKPIProductionOrderBy(strOrderBy)

            ' The command text now ends with the checked sort order. The parameters are bound only
            ' to the WHERE placeholders.
            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtData = New DataTable("KPIProduction")
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Retrieving data from the table 'KPIProduction' which is used to fill a DataTable container. This
    ''' function should be used to provide a datasource for a user interface list control
    ''' bound to a DataTable, or for populating a DataTable in a DataSet, where the 
    ''' amount of records from the table to be displayed are limited to a few hundred records.
    ''' This function matches the specified parameters using LIKE comparison for
    ''' strings and equals for all other data types. This function
    ''' builds a dynamic SQL statement according to which
    ''' paramaters have been passed to this function. Only the parameters
    ''' supplied will be used to query the table, so all column fields
    ''' do not have to be supplied. Column values that are of the string
    ''' data type must include the wild card character '%' within the
    ''' Value property of the SqlParameter object.
    ''' </summary>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <param name="aspParams">One or more parameters passed containing the
    ''' field names and values to search the table by. Parameter values
    ''' for string data type fields must contain the wild card character
    ''' '%' within the Value property of the SqlParameter object. There
    ''' must be a leading '@' prepended to the name of the SqlParameter 
    ''' object, to indicate that the value is a parameter in the SQL statement.
    ''' </param>
    ''' <returns>Returns a DataTable object from the resultant records 
    ''' only containing the records that match the parameters 
    ''' using a SqlDataAdapter's Fill function.</returns>
    Friend Shared Function GetDataTableLike _
            (ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction, _
             ByVal ParamArray aspParams As SqlParameter() _
             ) As DataTable

        Dim dtData As DataTable
        Try
            ' Build a dynamic SQL statement according to
            ' which parameters were passed to this function.
            Dim strSQL As String
            Dim sprmParameter As SqlParameter
            Dim aryWhere As New List(Of String)

            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            For Each sprmParameter In aspParams
                If Not sprmParameter.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException _
                                ("Parameter name missing leading '@'. " _
                                    & "Parameter: " & sprmParameter.ParameterName)

                ' We are only using LIKE comparison for string values:
                ' String data types for comparison in Sql must contain
                ' a wild card character (%).
                If TypeOf (sprmParameter.Value) Is String Then
                    ' A string value gets LIKE, so '%' and '_' inside it act as wildcards. Without
                    ' them the test matches like '='.
                    aryWhere.Add("[" & sprmParameter.ParameterName.Trim(New Char() {"@"c}) _
                        & "] LIKE " & sprmParameter.ParameterName)
                Else
                    ' Nothing, DBNull and every non-string value are compared with '='.
                    aryWhere.Add("[" & sprmParameter.ParameterName.Trim(New Char() {"@"c}) _
                        & "] = " & sprmParameter.ParameterName)
                End If
            Next
            ' With no parameters the whole table is returned.
            If aryWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtData = New DataTable("KPIProduction")
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Retrieving data from the table 'KPIProduction' which is used to fill a DataTable container. This
    ''' function should be used to provide a datasource for a user interface list control
    ''' bound to a DataTable, or for populating a DataTable in a DataSet, where the 
    ''' amount of records from the table to be displayed are limited to a few hundred records.
    ''' This function matches the specified parameters using LIKE comparison for
    ''' strings and equals for all other data types. This function
    ''' builds a dynamic SQL statement according to which
    ''' paramaters have been passed to this function. Only the parameters
    ''' supplied will be used to query the table, so all column fields
    ''' do not have to be supplied. Column values that are of the string
    ''' data type must include the wild card character '%' within the
    ''' Value property of the SqlParameter object.
    ''' </summary>
    ''' <param name="strOrderBy">Column names to sort by, each optionally followed by ASC or DESC.</param>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <param name="aspParams">One or more parameters passed containing the
    ''' field names and values to search the table by. Parameter values
    ''' for string data type fields must contain the wild card character
    ''' '%' within the Value property of the SqlParameter object. There
    ''' must be a leading '@' prepended to the name of the SqlParameter 
    ''' object, to indicate that the value is a parameter in the SQL statement.
    ''' </param>
    ''' <returns>Returns a DataTable object from the resultant records 
    ''' only containing the records that match the parameters 
    ''' using a SqlDataAdapter's Fill function.</returns>
    Friend Shared Function GetDataTableLikeSort _
            (ByVal strOrderBy As String, _
             ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction, _
             ByVal ParamArray aspParams As SqlParameter() _
             ) As DataTable

        Dim dtData As DataTable
        Try
            ' Build a dynamic SQL statement according to
            ' which parameters were passed to this function.
            Dim strSQL As String
            Dim sprmParameter As SqlParameter
            Dim aryWhere As New List(Of String)

            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            For Each sprmParameter In aspParams
                If Not sprmParameter.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException _
                                ("Parameter name missing leading '@'. " _
                                    & "Parameter: " & sprmParameter.ParameterName)

                ' We are only using LIKE comparison for string values:
                ' String data types for comparison in Sql must contain
                ' a wild card character (%).
                If TypeOf (sprmParameter.Value) Is String Then
                    ' Same rule as the unsorted version: only String values get LIKE, and the
                    ' wildcards must already be in the value.
                    aryWhere.Add("[" & sprmParameter.ParameterName.Trim(New Char() {"@"c}) _
                        & "] LIKE " & sprmParameter.ParameterName)
                Else
                    aryWhere.Add("[" & sprmParameter.ParameterName.Trim(New Char() {"@"c}) _
                        & "] = " & sprmParameter.ParameterName)
                End If
            Next
            ' The WHERE clause is completed here, before the ORDER BY is appended.
            If aryWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            ' Add the sort order to the dynamic SQL
            strSQL &= " ORDER BY " & CheckKPIProductionOrderBy(strOrderBy)

            ' A sort order that fails the check throws before this command is created.
            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtData = New DataTable("KPIProduction")
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Retrieving data from the table 'KPIProduction' which is used to fill a DataTable container. This
    ''' function should be used to provide a datasource for a user interface list control
    ''' bound to a DataTable, or for populating a DataTable in a DataSet, where the 
    ''' amount of records from the table to be displayed are limited to a few hundred records.
    ''' This function matches the specified parameters using the equal comparison only.
    ''' </summary>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <param name="lngProductionID">Primary key field column to be used within the 
    ''' where condition.
    ''' </param>
    ''' <returns>Returns a DataTable object from the resultant records 
    ''' only containing the records that match the key 
    ''' using a SqlDataAdapter's Fill function.</returns>
    Friend Shared Function GetDataTable _
            (ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction, _
             ByVal lngProductionID As Long _
             ) As DataTable

        Dim dtData As DataTable
        Try
            Dim strSQL As String

            ' ProductionID is the primary key, so the table holds zero or one row.
            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] WHERE [ProductionID] = @ProductionID"

            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' A Long value makes this a bigint parameter.
                scmdCommand.Parameters.AddWithValue("@ProductionID", lngProductionID)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtData = New DataTable("KPIProduction")
                    ' When no row matches, the table is returned empty rather than Nothing.
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Retrieving data from the table 'KPIProduction' which is used to fill a DataTable container. This
    ''' function should be used to provide a datasource for a user interface list control
    ''' bound to a DataTable, or for populating a DataTable in a DataSet, where the 
    ''' amount of records from the table to be displayed are limited to a few hundred records.
    ''' This function matches the specified parameters using the equal comparison only.
    ''' </summary>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <param name="lngProductionID">Primary key field column to be used within the 
    ''' where condition.
    ''' </param>
    ''' <param name="strOrderBy">Column names to sort by, each optionally followed by ASC or DESC.
    ''' </param>
    ''' <returns>Returns a DataTable object from the resultant records 
    ''' only containing the records that match the key 
    ''' using a SqlDataAdapter's Fill function.</returns>
    Friend Shared Function GetDataTableSort _
            (ByVal strOrderBy As String, _
             ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction, _
             ByVal lngProductionID As Long _
             ) As DataTable

        Dim dtData As DataTable
        Try
            Dim strSQL As String

            ' The sort order is still checked and applied, even though at most one row comes back.
            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] WHERE [ProductionID] = @ProductionID ORDER BY " & CheckKPIProductionOrderBy(strOrderBy)
            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdCommand.Parameters.AddWithValue("@ProductionID", lngProductionID)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtData = New DataTable("KPIProduction")
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dtData
    End Function
#End Region

#Region " Get Table Data Set Functions "

    ''' <summary>
    ''' Simple procedure for retrieving all data from the table 'KPIProduction' which
    ''' returns a DataSet. This function should be used
    ''' to provide a datasource for a user interface list control bound to 
    ''' a DataTable, or for populating a DataSet.
    ''' </summary>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <returns>Returns a DataSet object from the resultant records 
    ''' using a SqlDataAdapter's Fill function.</returns>
    Friend Shared Function GetDataSet _
            (ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction _
             ) As DataSet

        Dim dsData As DataSet
        Try
            Dim strSQL As String

            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dsData = New DataSet()
                    ' The rows go into a table named 'KPIProduction' inside the new DataSet.
                    ' Callers look the table up by that name.
                    sdaAdapter.Fill(dsData, "KPIProduction")
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Simple procedure for retrieving all data from the table 'KPIProduction' sorted
    ''' by the given order, which returns a DataSet. This function should be used
    ''' to provide a datasource for a user interface list control bound to 
    ''' a DataTable, or for populating a DataSet.
    ''' </summary>
    ''' <param name="strOrderBy">Column names to sort by, each optionally followed by ASC or DESC.</param>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <returns>Returns a DataSet object from the resultant records 
    ''' using a SqlDataAdapter's Fill function.</returns>
    Friend Shared Function GetDataSetSort _
            (ByVal strOrderBy As String, _
             ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction _
             ) As DataSet

        Dim dsData As DataSet
        Try
            Dim strSQL As String

            ' The sort text is checked against the column list before it is appended, because
            ' ORDER BY cannot take a parameter.
            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] ORDER BY " & CheckKPIProductionOrderBy(strOrderBy)
            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dsData = New DataSet()
                    ' The DataSet holds a single table named 'KPIProduction'.
                    sdaAdapter.Fill(dsData, "KPIProduction")
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dsData
    End Function


    ''' <summary>
    ''' Simple procedure for retrieving all data from the table 'KPIProduction' which
    ''' returns a DataSet based on the criteria. This function should be
    ''' used to provide a datasource for a user interface list control bound to 
    ''' a DataTable, or for populating a DataSet.
    ''' </summary>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <param name="aspParams">One or more parameters passed containing the
    ''' field names and values to search the table by, compared by exact
    ''' match. There
    ''' must be a leading '@' prepended to the name of the SqlParameter 
    ''' object, to indicate that the value is a parameter in the SQL statement.
    ''' </param>
    ''' <returns>Returns a DataSet object from the resultant records 
    ''' using a SqlDataAdapter's Fill function.</returns>
    Friend Shared Function GetDataSet _
            (ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction, _
             ByVal ParamArray aspParams As SqlParameter() _
             ) As DataSet

        Dim dsData As DataSet
        Try
            ' Build a dynamic SQL statement according to
            ' which parameters were passed to this sub.
            Dim strSQL As String
            Dim sprmParameter As SqlParameter
            Dim aryWhere As New List(Of String)

            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            For Each sprmParameter In aspParams
                ' The '@' rule applies here too: the name gives both the placeholder and, trimmed,
                ' the column.
                If Not sprmParameter.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException _
                                ("Parameter name missing leading '@'. " _
                                    & "Parameter: " & sprmParameter.ParameterName)

                ' Again use an exact match 
                aryWhere.Add("[" & sprmParameter.ParameterName.Trim(New Char() {"@"c}) _
                    & "] = " & sprmParameter.ParameterName)
            Next
            ' With no parameters the DataSet holds every row of the table.
            If aryWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dsData = New DataSet()
                    ' Matching rows fill a table named 'KPIProduction'.
                    sdaAdapter.Fill(dsData, "KPIProduction")
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dsData
    End Function


    ''' <summary>
    ''' Simple procedure for retrieving all data from the table 'KPIProduction' which
    ''' returns a sorted DataSet based on the criteria. This function should be
    ''' used to provide a datasource for a user interface list control bound to 
    ''' a DataTable, or for populating a DataSet.
    ''' </summary>
    ''' <param name="strOrderBy">Column names to sort by, each optionally followed by ASC or DESC.</param>
    ''' <param name="scConnection">Sql connection class.</param>
    ''' <param name="stTransaction">Sql transaction class.</param>
    ''' <param name="aspParams">One or more parameters passed containing the
    ''' field names and values to search the table by, compared by exact
    ''' match. There
    ''' must be a leading '@' prepended to the name of the SqlParameter 
    ''' object, to indicate that the value is a parameter in the SQL statement.
    ''' </param>
    ''' <returns>Returns a DataSet object from the resultant records 
    ''' using a SqlDataAdapter's Fill function.</returns>
    Friend Shared Function GetDataSetSort _
            (ByVal strOrderBy As String, _
             ByVal scConnection As SqlConnection, _
             ByVal stTransaction As SqlTransaction, _
             ByVal ParamArray aspParams As SqlParameter() _
             ) As DataSet

        Dim dsData As DataSet
        Try
            ' Build a dynamic SQL statement according to
            ' which parameters were passed to this sub.
            Dim strSQL As String
            Dim sprmParameter As SqlParameter
            Dim aryWhere As New List(Of String)

            strSQL = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            For Each sprmParameter In aspParams
                If Not sprmParameter.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException _
                                ("Parameter name missing leading '@'. " _
                                    & "Parameter: " & sprmParameter.ParameterName)

                ' Again use an exact match 
                aryWhere.Add("[" & sprmParameter.ParameterName.Trim(New Char() {"@"c}) _
                    & "] = " & sprmParameter.ParameterName)
            Next
            ' The WHERE clause must be complete before the ORDER BY is appended below.
            If aryWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            ' Add the order
            strSQL &= " ORDER BY " & CheckKPIProductionOrderBy(strOrderBy)

            Using scmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dsData = New DataSet()
                    ' The rows arrive already sorted by the checked order, in a table named
                    ' 'KPIProduction'.
                    sdaAdapter.Fill(dsData, "KPIProduction")
                End Using
            End Using

        Catch eThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException _
                    ("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table " _
                        & """KPIProduction"": " & Ex.Message, Ex)

        End Try
        Return dsData
    End Function


#End Region

#Region " Sort Order Check "

    ''' <summary>
    ''' This list must name every column in the SELECT statements above. A column missing from it
    ''' cannot be used for sorting, and a name not in it is rejected.
    ''' </summary>
    Private Shared ReadOnly astrKPIProductionSortColumns As String() = { _
        "ProductionID", "TransactionPC", "OperatorCode", "ReasonID", "ProductCode", _
        "ProductPPMTarget", "ProductPPMActual", "ProductCartonHourTarget", "ProductCartonHourActual", _
        "ProductUpTimeTarget", "ProductUpTimeActual", "DailyRejectTarget", "DailyRejectActual", _
        "DailyDownTimeTarget", "DailyDownTimeActual", "DailyUpTimeActual", "ProductSelectionGUID", "CreatedDate"}

    ''' <summary>
    ''' Checks that the ORDER BY text only holds column names of the table
    ''' 'KPIProduction', each optionally followed by ASC or DESC.
    ''' </summary>
    ''' <param name="strOrderBy">Sort order to check.</param>
    ''' <returns>Returns the sort order unchanged when it is valid.</returns>
    Private Shared Function CheckKPIProductionOrderBy(ByVal strOrderBy As String) As String
        ' A null order is returned without being checked.
        If strOrderBy Is Nothing Then Return strOrderBy

        ' Each comma-separated term is checked on its own. An empty string or a trailing comma
        ' produces an empty term, which fails the pattern and throws.
        For Each strTerm As String In strOrderBy.Split(","c)
            ' A term is one word of letters, digits or underscores, optionally in brackets, then
            ' optionally ASC or DESC, with spaces allowed around it. For example ' [CreatedDate]
            ' desc' passes, while 'LEN(ProductCode)' or 'CreatedDate DESC, ' does not.
            Dim mtTerm As Match = Regex.Match(strTerm, "^\s*\[?(\w+)\]?(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase)
            ' The captured name must equal one of the listed columns, ignoring case.
            If Not mtTerm.Success OrElse _
                    Not Array.Exists(astrKPIProductionSortColumns, _
                        Function(strColumn) String.Equals(strColumn, mtTerm.Groups(1).Value, StringComparison.OrdinalIgnoreCase)) Then
                ' The whole order text goes into the message. The calling method's catch wraps
                ' this exception once more.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next
        ' The text is returned unchanged, so its case, brackets and spacing reach the SQL as the
        ' caller wrote them.
        Return strOrderBy
    End Function

#End Region

End Class
