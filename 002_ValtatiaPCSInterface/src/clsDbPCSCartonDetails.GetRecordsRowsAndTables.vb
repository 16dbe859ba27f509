Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPCSCartonDetails

#Region " GetDataSet Methods "

    ''' <summary>
    ''' Fills a  data set from single or multiple records in the CartonDetails table.
    ''' Wildcards are allowed for all parameters. The results returned will be sorted 
    ''' by the fields specified. The datasets returned by this method support two-way 
    ''' data binding in locations where the Filter property is supported.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''  The field, or comma delimited fields, the data will be sorted by. May be 
    '''  an empty string or null to leave the data unsorted.
    ''' </param>
    ''' <param name="scConnection">The ADO.NET connection object.</param>
    ''' <param name="aspParams">Array of Sql parameters.</param>
    ''' <returns>clsDsPCSCartonDetails object filled with the record data.</returns>
    ''' <remarks>The datasets returned by this method support two-way data binding in 
    '''  locations where the Filter property is supported.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams As SqlParameter()) As clsDsPCSCartonDetails
        Try
            Dim strSql As String        ' Holds the SQL query.
            Dim aDsPCSCartonDetails As clsDsPCSCartonDetails
            Dim alstrWhere As New List(Of String)

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam As SqlParameter In aspParams
                ' The column name is taken from the parameter name, so each parameter must be
                ' named after a CartonDetails column with a leading '@'. For example,
                ' "@ProductCode" filters on [ProductCode]. A name without the '@' is rejected
                ' here, before any SQL is built or sent.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                      spParam.ParameterName)
                End If
                ' A String value selects LIKE, so '%' and '_' inside it act as wildcards even
                ' when an exact value was meant. Any other type, including DBNull.Value, is
                ' compared with '='. For example, "@ProductCode" = "AB%" together with
                ' "@Machine" = 3 gives "[ProductCode] LIKE @ProductCode AND [Machine] =
                ' @Machine".
                If TypeOf spParam.Value Is String Then
                    ' Trim strips '@' from both ends of the name, and the bracketed result
                    ' must match a column of CartonDetails. Otherwise the server rejects the
                    ' query when Fill runs, and that error is wrapped below.
                    alstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & _
                      spParam.ParameterName)
                Else
                    alstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                      spParam.ParameterName)
                End If
            Next
            ' With an empty parameter array the WHERE clause is left out and every row of the
            ' table is returned.
            If alstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray(), " AND ")
            End If
            ' ORDER BY has to follow WHERE. The text goes into the query as given, so the
            ' fields must name columns of CartonDetails, optionally with ASC or DESC.
            If Not String.IsNullOrEmpty(strOrderBy) Then
                strSql &= " ORDER BY " & strOrderBy
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                ' These are the caller's own SqlParameter objects. A SqlParameter can belong
                ' to only one parameter collection at a time, so objects already added to
                ' another command cannot be passed in.
                scCommand.Parameters.AddRange(aspParams)
                Using Dad As New SqlDataAdapter(scCommand)
                    aDsPCSCartonDetails = New clsDsPCSCartonDetails()
                    ' Naming the source table fills the dataset's "CartonDetails" table
                    ' instead of a default "Table". Fill opens a closed connection and closes
                    ' it again afterwards, but leaves an already open connection open.
                    Dad.Fill(aDsPCSCartonDetails, "CartonDetails")
                End Using
            End Using

            Return aDsPCSCartonDetails

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Any other failure, including the missing '@' check above, is wrapped with the
            ' method name and table name. The original exception is kept as InnerException.
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataSet: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills a  data set from a single record in the CartonDetails table.
    ''' </summary>
    ''' <param name="scConnection">The ADO.NET connection object.</param>
    ''' <param name="guidCartonDetailsID">Identifier name: CartonDetailsID. All string comparisons are case insensitive and allow wildcards.</param>
    ''' <returns>clsDsPCSCartonDetails object filled with the record data.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
       ByVal guidCartonDetailsID As Guid) As clsDsPCSCartonDetails
        Try
            Dim strSql As String        ' Holds the SQL query.
            Dim aDsPCSCartonDetails As clsDsPCSCartonDetails

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]" & _
              " WHERE [CartonDetailsID] = @CartonDetailsID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                ' AddWithValue infers the uniqueidentifier type from the Guid. An id that
                ' matches no row leaves the dataset table empty instead of raising an error.
                scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                Using Dad As New SqlDataAdapter(scCommand)
                    aDsPCSCartonDetails = New clsDsPCSCartonDetails()
                    Dad.Fill(aDsPCSCartonDetails, "CartonDetails")
                End Using
            End Using

            Return aDsPCSCartonDetails

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataSet: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills a  data set from a single record in the CartonDetails table.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''  The field, or comma delimited fields, the data will be sorted by. May be 
    '''  an empty string or null to leave the data unsorted.
    ''' </param>
    ''' <param name="scConnection">The ADO.NET connection object.</param>
    ''' <param name="guidCartonDetailsID">Identifier name: CartonDetailsID. All string comparisons are case insensitive and allow wildcards.</param>
    ''' <returns>clsDsPCSCartonDetails object filled with the record data.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal guidCartonDetailsID As Guid) As clsDsPCSCartonDetails
        Try
            Dim strSql As String        ' Holds the SQL query.
            Dim aDsPCSCartonDetails As clsDsPCSCartonDetails

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]" & _
              " WHERE [CartonDetailsID] = @CartonDetailsID"
            ' Sorting is applied only when strOrderBy has text. Null and empty both skip the
            ' clause.
            If Not String.IsNullOrEmpty(strOrderBy) Then
                strSql &= " ORDER BY " & strOrderBy
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                ' The id is the only filter. Sorting applies to whatever rows share that id.
                Using Dad As New SqlDataAdapter(scCommand)
                    aDsPCSCartonDetails = New clsDsPCSCartonDetails()
                    Dad.Fill(aDsPCSCartonDetails, "CartonDetails")
                End Using
            End Using

            Return aDsPCSCartonDetails

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataSet: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills a  data set from a single record in the CartonDetails table.
    ''' </summary>
    ''' <param name="scConnection">The ADO.NET connection object.</param>
    ''' <param name="guidCartonDetailsID">Identifier name: CartonDetailsID. All string comparisons are case insensitive and allow wildcards.</param>
    ''' <returns>clsDsPCSCartonDetails object filled with the record data.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
      ByVal guidCartonDetailsID As Guid) As clsDsPCSCartonDetails
        Try
            Dim strSql As String        ' Holds the SQL query.
            Dim aDsPCSCartonDetails As clsDsPCSCartonDetails

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]" & _
              " WHERE [CartonDetailsID] = @CartonDetailsID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                Using Dad As New SqlDataAdapter(scCommand)
                    aDsPCSCartonDetails = New clsDsPCSCartonDetails()
                    Dad.Fill(aDsPCSCartonDetails, "CartonDetails")
                End Using
            End Using

            Return aDsPCSCartonDetails

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetRecord: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills a  data set from a single record in the CartonDetails table.
    ''' </summary>
    ''' <param name="scConnection">The ADO.NET connection object.</param>
    ''' <param name="aspParams">Array of Sql parameters.</param>
    ''' <returns>clsDsPCSCartonDetails object filled with the record data.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams As SqlParameter()) As clsDsPCSCartonDetails

        Try
            Dim strSql As String        ' Holds the SQL query.
            Dim aDsPCSCartonDetails As clsDsPCSCartonDetails
            Dim alstrWhere As New List(Of String)

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                      spParam.ParameterName)
                End If
                ' This overload always compares with '=', so '%' and '_' in a string value are
                ' matched literally rather than as wildcards.
                alstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                  spParam.ParameterName)
            Next
            ' With no parameters there is no WHERE clause, so the whole table is loaded into
            ' the dataset.
            If alstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray(), " AND ")
            End If

            ' The parameters are attached to the command under the same names used in the
            ' WHERE text, which is what links each placeholder to its value.
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using Dad As New SqlDataAdapter(scCommand)
                    aDsPCSCartonDetails = New clsDsPCSCartonDetails()
                    Dad.Fill(aDsPCSCartonDetails, "CartonDetails")
                End Using
            End Using

            Return aDsPCSCartonDetails

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetRecord: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills a  data set from single or multiple records in the CartonDetails table.
    ''' Wildcards are allowed for all parameters.
    ''' </summary>
    ''' <param name="scConnection">The ADO.NET connection object.</param>
    ''' <param name="aspParams">Array of Sql parameters.</param>
    ''' <returns>clsDsPCSCartonDetails object filled with the record data.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams As SqlParameter()) As clsDsPCSCartonDetails

        Try
            Dim strSql As String        ' Holds the SQL query.
            Dim aDsPCSCartonDetails As clsDsPCSCartonDetails
            Dim alstrWhere As New List(Of String)

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                      spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    alstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & _
                      spParam.ParameterName)
                Else
                    alstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                      spParam.ParameterName)
                End If
            Next
            If alstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                ' The same parameter objects that shaped the WHERE clause are attached here,
                ' so their names and the placeholders always agree.
                scCommand.Parameters.AddRange(aspParams)
                Using Dad As New SqlDataAdapter(scCommand)
                    aDsPCSCartonDetails = New clsDsPCSCartonDetails()
                    Dad.Fill(aDsPCSCartonDetails, "CartonDetails")
                End Using
            End Using

            Return aDsPCSCartonDetails

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetRecord: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region " GetDataRow Methods "

    ''' <summary>
    ''' Fills a Ado.Net DataRow from a single record in the CartonDetails table.
    ''' </summary>
    ''' <param name="scConnection">The Ado.Net connection object.</param>
    ''' <param name="stTransaction">The Ado.Net transaction object or Nothing</param>
    ''' <returns>clsDrPCSCartonDetails object filled with the record data or Nothing if not found.</returns>
    ''' <remarks>
    ''' The DataRow is a strongly typed clsDrPCSCartonDetails object that exposes each field 
    ''' as a fully typed property. clsDbPCSCartonDetails.clsDrPCSCartonDetails derives from the 
    ''' System.Data.DataRow object.
    ''' </remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction) As clsDrPCSCartonDetails
        ' Declared outside the Try so that the Return after it can see the variable. It stays
        ' Nothing when no row is found.
        Dim aDrPCSCartonDetails As clsDrPCSCartonDetails = Nothing
        Try
            Dim strSql As String        ' Holds the SQL query.

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            ' When the connection has a pending local transaction, it must be passed here or
            ' the command throws on execution. Nothing is accepted when there is no
            ' transaction.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                Using Dad As New SqlDataAdapter(scCommand)
                    Using dataTable As New clsDtPCSCartonDetails
                        Dad.Fill(dataTable)
                        ' Only the first row is kept. This query has no WHERE or ORDER BY, so
                        ' which row comes first is not fixed by SQL Server, and repeated calls
                        ' can return different rows.
                        If dataTable.Rows.Count > 0 Then
                            aDrPCSCartonDetails = dataTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataRow: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
        Return aDrPCSCartonDetails
    End Function

    ''' <summary>
    ''' Fills a Ado.Net DataRow from a single record in the CartonDetails table.
    ''' </summary>
    ''' <param name="scConnection">The Ado.Net connection object.</param>
    ''' <param name="stTransaction">The Ado.Net transaction object or Nothing</param>
    ''' <param name="aspParams">Array of Sql parameters.</param>
    ''' <returns>clsDrPCSCartonDetails object filled with the record data or Nothing if not found.</returns>
    ''' <remarks>
    ''' The DataRow is a strongly typed clsDrPCSCartonDetails object that exposes each field 
    ''' as a fully typed property. clsDbPCSCartonDetails.clsDrPCSCartonDetails derives from the 
    ''' System.Data.DataRow object.
    ''' </remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams As SqlParameter()) As clsDrPCSCartonDetails
        Dim aDrPCSCartonDetails As clsDrPCSCartonDetails = Nothing
        Try
            Dim strSql As String        ' Holds the SQL query.
            Dim alstrWhere As New List(Of String)

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                      spParam.ParameterName)
                End If
                ' Every parameter is compared with '='. The parameter name, without its '@',
                ' must match a column name.
                alstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                  spParam.ParameterName)
            Next
            ' With no parameters the first row of the whole table is returned, as in the
            ' overload without filters.
            If alstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using Dad As New SqlDataAdapter(scCommand)
                    Using dataTable As New clsDtPCSCartonDetails
                        Dad.Fill(dataTable)
                        If dataTable.Rows.Count > 0 Then
                            ' When several rows match the parameters, only the first is
                            ' returned and the others are dropped. There is no ORDER BY here,
                            ' so which row that is can vary.
                            aDrPCSCartonDetails = dataTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataRow: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
        Return aDrPCSCartonDetails
    End Function

    ''' <summary>
    ''' Fills a Ado.Net DataRow from single or multiple records in the CartonDetails table.
    ''' Wildcards are allowed for all parameters.
    ''' </summary>
    ''' <param name="scConnection">The Ado.Net connection object.</param>
    ''' <param name="stTransaction">The Ado.Net transaction object or Nothing</param>
    ''' <param name="aspParams">Array of Sql parameters.</param>
    ''' <returns>clsDrPCSCartonDetails object filled with the record data or Nothing if not found.</returns>
    ''' <remarks>
    ''' The DataRow is a strongly typed clsDrPCSCartonDetails object that exposes each field 
    ''' as a fully typed property. clsDbPCSCartonDetails.clsDrPCSCartonDetails derives from the 
    ''' System.Data.DataRow object.
    ''' </remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams As SqlParameter()) As clsDrPCSCartonDetails
        Dim aDrPCSCartonDetails As clsDrPCSCartonDetails = Nothing
        Try
            Dim strSql As String        ' Holds the SQL query.
            Dim alstrWhere As New List(Of String)

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                      spParam.ParameterName)
                End If
                ' String values are matched with LIKE and all other values with '='. For
                ' example, "@Operator" = "J%" returns the first row whose operator begins with
                ' J.
                If TypeOf spParam.Value Is String Then
                    alstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & _
                      spParam.ParameterName)
                Else
                    alstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                      spParam.ParameterName)
                End If
            Next
            If alstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using Dad As New SqlDataAdapter(scCommand)
                    Using dataTable As New clsDtPCSCartonDetails
                        Dad.Fill(dataTable)
                        If dataTable.Rows.Count > 0 Then
                            ' LIKE filters make several matches likely. Only the first row is
                            ' returned, and without an ORDER BY its choice is up to the
                            ' server.
                            aDrPCSCartonDetails = dataTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataRow: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
        Return aDrPCSCartonDetails
    End Function

    ''' <summary>
    ''' Fills a Ado.Net DataRow from a single record in the CartonDetails table.
    ''' </summary>
    ''' <param name="scConnection">The Ado.Net connection object.</param>
    ''' <param name="stTransaction">The Ado.Net transaction object or Nothing</param>
    ''' <param name="guidCartonDetailsID">Identifier name: CartonDetailsID. All string comparisons are case insensitive and allow wildcards.</param>
    ''' <returns>clsDrPCSCartonDetails object filled with the record data or Nothing if not found.</returns>
    ''' <remarks>
    ''' The DataRow is a strongly typed clsDrPCSCartonDetails object that exposes each field 
    ''' as a fully typed property. clsDbPCSCartonDetails.clsDrPCSCartonDetails derives from the 
    ''' System.Data.DataRow object.
    ''' </remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal guidCartonDetailsID As Guid) As clsDrPCSCartonDetails
        Dim aDrPCSCartonDetails As clsDrPCSCartonDetails = Nothing
        Try
            Dim strSql As String        ' Holds the SQL query.

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]" & _
              " WHERE [CartonDetailsID] = @CartonDetailsID"

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                ' An id with no match leaves the table empty, so the function returns Nothing.
                scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                Using Dad As New SqlDataAdapter(scCommand)
                    Using dataTable As New clsDtPCSCartonDetails
                        Dad.Fill(dataTable)
                        If dataTable.Rows.Count > 0 Then
                            aDrPCSCartonDetails = dataTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataRow: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
        Return aDrPCSCartonDetails
    End Function

#End Region

#Region " GetDataTable Methods "


    ''' <summary>
    ''' Fills a Ado.Net DataTable from the CartonDetails table.
    ''' </summary>
    ''' <param name="scConnection">The Ado.Net connection object.</param>
    ''' <param name="stTransaction">The Ado.Net transaction object or Nothing</param>
    ''' <returns>clsDtPCSCartonDetails object filled with 0 or more records.</returns>
    ''' <remarks>
    ''' The DataTable is a strongly typed clsDtPCSCartonDetails object that contains 
    ''' one or more clsDrPCSCartonDetails objects within its Rows property.
    ''' </remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction) As clsDtPCSCartonDetails
        Try
            Dim strSql As String        ' Holds the SQL query.

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            ' Passing the transaction lets this read take part in the caller's transaction on
            ' the same connection.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                Using dad As New SqlDataAdapter(scCommand)
                    Dim aDtPCSCartonDetails As New clsDtPCSCartonDetails
                    dad.Fill(aDtPCSCartonDetails)
                    ' Returning inside the Using blocks disposes the command and adapter
                    ' before the table reaches the caller. The table itself is not disposed.
                    Return aDtPCSCartonDetails
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills a Ado.Net DataTable from the CartonDetails table.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''  The field, or comma delimited fields, the data will be sorted by. May be 
    '''  an empty string or null to leave the data unsorted.
    ''' </param>
    ''' <param name="scConnection">The Ado.Net connection object.</param>
    ''' <param name="stTransaction">The Ado.Net transaction object or Nothing</param>
    ''' <returns>clsDtPCSCartonDetails object filled with 0 or more records.</returns>
    ''' <remarks>
    ''' The DataTable is a strongly typed clsDtPCSCartonDetails object that contains 
    ''' one or more clsDrPCSCartonDetails objects within its Rows property.
    ''' </remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction) As clsDtPCSCartonDetails
        Try
            Dim strSql As String        ' Holds the SQL query.

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            ' Without a WHERE clause, this sorts the whole table.
            If Not String.IsNullOrEmpty(strOrderBy) Then
                strSql &= " ORDER BY " & strOrderBy
            End If

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                Using dad As New SqlDataAdapter(scCommand)
                    Dim aDtPCSCartonDetails As New clsDtPCSCartonDetails
                    dad.Fill(aDtPCSCartonDetails)
                    ' The table is handed to the caller, and the command and adapter are
                    ' disposed on the way out.
                    Return aDtPCSCartonDetails
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills a Ado.Net DataTable from single or multiple records in the CartonDetails table.
    ''' </summary>
    ''' <param name="scConnection">The Ado.Net connection object.</param>
    ''' <param name="stTransaction">The Ado.Net transaction object or Nothing</param>
    ''' <param name="aspParams">Array of Sql parameters.</param>
    ''' <returns>clsDtPCSCartonDetails object filled with 0 or more records.</returns>
    ''' <remarks>
    ''' The DataTable is a strongly typed clsDtPCSCartonDetails object that contains 
    ''' one or more clsDrPCSCartonDetails objects within its Rows property.
    ''' </remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams As SqlParameter()) As clsDtPCSCartonDetails
        Try
            Dim strSql As String        ' Holds the SQL query.
            Dim alstrWhere As New List(Of String)

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                      spParam.ParameterName)
                End If
                ' Exact-match filter only. Callers who need wildcards use a Like overload
                ' instead.
                alstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                  spParam.ParameterName)
            Next
            If alstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray(), " AND ")
            End If

            ' The caller's parameters are attached to this command, so each must be named
            ' exactly as it appears in the WHERE text.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using dad As New SqlDataAdapter(scCommand)
                    Dim aDtPCSCartonDetails As New clsDtPCSCartonDetails
                    dad.Fill(aDtPCSCartonDetails)
                    Return aDtPCSCartonDetails
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills a Ado.Net DataTable from single or multiple records in the CartonDetails table.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''  The field, or comma delimited fields, the data will be sorted by. May be 
    '''  an empty string or null to leave the data unsorted.
    ''' </param>
    ''' <param name="scConnection">The Ado.Net connection object.</param>
    ''' <param name="stTransaction">The Ado.Net transaction object or Nothing</param>
    ''' <param name="aspParams">Array of Sql parameters.</param>
    ''' <returns>clsDtPCSCartonDetails object filled with 0 or more records.</returns>
    ''' <remarks>
    ''' The DataTable is a strongly typed clsDtPCSCartonDetails object that contains 
    ''' one or more clsDrPCSCartonDetails objects within its Rows property.
    ''' </remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams As SqlParameter()) As clsDtPCSCartonDetails
        Try
            Dim strSql As String        ' Holds the SQL query.
            Dim alstrWhere As New List(Of String)

            strSql = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], " & _
                "[CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], " & _
                "[CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                      spParam.ParameterName)
                End If
                ' Exact-match filter, built the same way as in the other parameter overloads.
                alstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                  spParam.ParameterName)
            Next
            If alstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray(), " AND ")
            End If
            ' ORDER BY is added after the WHERE clause, as SQL requires. Null or empty text
            ' leaves the row order to the server.
            If Not String.IsNullOrEmpty(strOrderBy) Then
                strSql &= " ORDER BY " & strOrderBy
            End If

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using dad As New SqlDataAdapter(scCommand)
                    Dim aDtPCSCartonDetails As New clsDtPCSCartonDetails
                    dad.Fill(aDtPCSCartonDetails)
                    Return aDtPCSCartonDetails
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: " & _
              "Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Function

#End Region
End Class ' clsDbPCSCartonDetails
