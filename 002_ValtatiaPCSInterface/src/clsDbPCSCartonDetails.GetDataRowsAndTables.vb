' Reads and writes the CartonDetails table through ADO.NET, using the typed row and table classes
' clsDrPCSCartonDetails and clsDtPCSCartonDetails. The two update methods run on a connection and
' transaction that the caller supplies. Each read opens its own connection from
' g_strConnectionString and closes it before returning. Filtered reads and the partial update turn
' each SqlParameter name into a column name by stripping the '@', so parameter names must match
' column names. Sort expressions pass through CheckOrderBy before they are appended to the SQL
' text, and each data-access method wraps failures other than ThreadAbortException in an
' ApplicationException.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbPCSCartonDetails

    ''' <summary>
    ''' Writes every non-key column of the row back to the record whose CartonDetailsID matches. It
    ''' runs inside the caller's transaction, so it commits or rolls back with the caller's other
    ''' work. The connection must already be open and the transaction must belong to it. The
    ''' ExecuteNonQuery count is not checked, so a missing record means zero rows change and no
    ''' error is raised.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As clsDrPCSCartonDetails)

        Try

            Const strSQL As String = "UPDATE [CartonDetails] SET [CartonDate] = @CartonDate, [Operator] = @Operator, [Machine] = @Machine, [ProductCode] = @ProductCode, [CartonCurrentQuantity] = @CartonCurrentQuantity, [CartonCurrentWeight] = @CartonCurrentWeight, [CartonTotalQuantity] = @CartonTotalQuantity, [CartonTotalWeight] = @CartonTotalWeight, [CartonExpDate] = @CartonExpDate, [CartonID] = @CartonID, [PaketID] = @PaketID WHERE [CartonDetailsID] = @CartonDetailsID"

            Using scUpdate As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Values are read from the row by column name, and a DBNull in the row is sent as
                ' SQL NULL. The explicit SqlDbType fixes the server type instead of inferring it
                ' from the value.
                scUpdate.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = drRow("CartonDetailsID")
                scUpdate.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = drRow("CartonDate")
                scUpdate.Parameters.Add("@Operator", SqlDbType.Int).Value = drRow("Operator")
                scUpdate.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = drRow("Machine")
                scUpdate.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = drRow("ProductCode")
                scUpdate.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = drRow("CartonCurrentQuantity")
                scUpdate.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = drRow("CartonCurrentWeight")
                scUpdate.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = drRow("CartonTotalQuantity")
                scUpdate.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = drRow("CartonTotalWeight")
                scUpdate.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = drRow("CartonExpDate")
                scUpdate.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = drRow("CartonID")
                scUpdate.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = drRow("PaketID")

                scUpdate.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException derives from Exception, so without this clause the general
            ' handler below would catch it and disguise the abort as a data error.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException and its message is appended, so
            ' callers see both the method and the table that failed.
            Throw New ApplicationException("clsDbPCSCartonDetails.Update: Error updating record in table ""CartonDetails"": " & ex.Message, ex)

        End Try

    End Sub

    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal guidCartonDetailsID As Guid, ByVal ParamArray aspParams() As SqlParameter)

        Dim strSQL As String

        Dim lstFields As New List(Of String)

        Try

            For Each spParam As SqlParameter In aspParams

                ' A name without '@' would not form a parameter reference on the right of the SET
                ' clause, so it is rejected before any SQL is built.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Add field to list with corresponding parameter
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

            Next

            ' With no parameters the SET list is empty and the statement text is malformed. The
            ' server rejects it, and the caller receives the wrapped ApplicationException below.
            strSQL = "UPDATE [CartonDetails] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [CartonDetailsID] = @CartonDetailsID"

            Using scUpdate As New SqlCommand(strSQL, scConnection, stTransaction)

                ' The key is added separately from the caller's list, so callers pass only the
                ' columns to change. Passing @CartonDetailsID again would declare that variable
                ' twice.
                scUpdate.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = guidCartonDetailsID

                ' The caller's SqlParameter objects are attached to this command. ADO.NET rejects
                ' a parameter that another command's collection already holds, so callers build
                ' new parameters for each call.
                scUpdate.Parameters.AddRange(aspParams)
                scUpdate.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Update: Error updating record in table ""CartonDetails"": " & ex.Message, ex)

        End Try

    End Sub
    ''' <summary>
    ''' Returns the first row of the unfiltered table, or Nothing when the table is empty. The query
    ''' has no ORDER BY, so the server chooses which row comes first and repeated calls need not
    ''' return the same record.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrPCSCartonDetails

        Dim drReturn As clsDrPCSCartonDetails = Nothing

        Try


            ' This column list matches the one in CheckOrderBy and in every other query in this
            ' class.
            Const strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            ' Retrieve data row
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scSelect As New SqlCommand(strSQL, scConnection)

                    Using daAdapter As New SqlDataAdapter(scSelect)
                        Using dtDataTable As New clsDtPCSCartonDetails
                            ' Fill loads every row of the table into memory, even though only the
                            ' first one is kept.
                            daAdapter.Fill(dtDataTable)

                            If dtDataTable.Rows.Count > 0 Then
                                ' The cast works only if clsDtPCSCartonDetails creates its rows as
                                ' clsDrPCSCartonDetails. Any other row type would throw, and the
                                ' error would be wrapped below.
                                drReturn = CType(dtDataTable.Rows(0), clsDrPCSCartonDetails)

                            End If

                        End Using
                    End Using
                End Using

                ' The explicit Close runs only on success. On an exception, the Using block still
                ' disposes the connection.
                scConnection.Close()
            End Using


        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataRow: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)

        End Try

        ' Nothing here means no row was found. Failures never reach this line because they are
        ' rethrown.
        Return drReturn

    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrPCSCartonDetails

        Dim drReturn As clsDrPCSCartonDetails = Nothing

        Try

            Dim lstParams As New List(Of String)

            Const strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            Dim strQuery As String
            strQuery = strSQL

            ' Parameterized query
            For Each spParam As SqlParameter In aspParams

                ' Each name is checked before any connection opens, and the first name without '@'
                ' aborts the whole call.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Trim removes '@' from both ends of the name, whereas the partial update uses
                ' TrimStart. A DBNull value produces "= @x", which matches no row under standard
                ' SQL comparison, so NULL columns cannot be selected this way.
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next


            ' Modify select statement
            If lstParams.Count > 0 Then
                ' Join is the Visual Basic Strings.Join. The WHERE keyword is added only when at
                ' least one condition exists.
                strQuery &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' Retrieve data row
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scSelect As New SqlCommand(strQuery, scConnection)

                    ' Add parameters to command object
                    scSelect.Parameters.AddRange(aspParams)

                    Using daAdapter As New SqlDataAdapter(scSelect)
                        Using dtDataTable As New clsDtPCSCartonDetails
                            daAdapter.Fill(dtDataTable)

                            If dtDataTable.Rows.Count > 0 Then
                                drReturn = CType(dtDataTable.Rows(0), clsDrPCSCartonDetails)

                            End If

                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using


        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataRow: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)

        End Try

        Return drReturn

    End Function

    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrPCSCartonDetails

        Dim drReturn As clsDrPCSCartonDetails = Nothing

        Try

            Dim lstParams As New List(Of String)

            Const strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            Dim strQuery As String
            strQuery = strSQL

            ' Parameterized query
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The choice depends on the runtime type of Value, not on the declared SqlDbType.
                ' A parameter with no value set, or with DBNull, takes the equality branch.
                If TypeOf spParam.Value Is String Then
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next


            ' Modify select statement
            If lstParams.Count > 0 Then
                strQuery &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' Retrieve data row
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scSelect As New SqlCommand(strQuery, scConnection)

                    ' Add parameters to command object
                    scSelect.Parameters.AddRange(aspParams)

                    Using daAdapter As New SqlDataAdapter(scSelect)
                        Using dtDataTable As New clsDtPCSCartonDetails
                            daAdapter.Fill(dtDataTable)

                            If dtDataTable.Rows.Count > 0 Then
                                drReturn = CType(dtDataTable.Rows(0), clsDrPCSCartonDetails)

                            End If

                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using


        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataRow: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)

        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Fetches the record with the given key, or Nothing when no record has it.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal guidCartonDetailsID As Guid) As clsDrPCSCartonDetails

        Dim drReturn As clsDrPCSCartonDetails = Nothing


        Try


            Const strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"

            ' Retrieve data row
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scSelect As New SqlCommand(strSQL, scConnection)

                    ' AddWithValue infers the UniqueIdentifier type from the Guid argument.
                    scSelect.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)

                    Using daAdapter As New SqlDataAdapter(scSelect)
                        Using dtDataTable As New clsDtPCSCartonDetails
                            daAdapter.Fill(dtDataTable)

                            If dtDataTable.Rows.Count > 0 Then
                                drReturn = CType(dtDataTable.Rows(0), clsDrPCSCartonDetails)

                            End If

                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using


        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataRow: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)

        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Loads the whole table into a new typed table. An empty table comes back as a table with no
    ''' rows, never as Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtPCSCartonDetails

        Dim dtReturn As clsDtPCSCartonDetails

        Try


            Const strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            ' Retrieve data table
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scSelect As New SqlCommand(strSQL, scConnection)

                    Using daAdapter As New SqlDataAdapter(scSelect)

                        ' A new table is created for each call and is not disposed here, so the
                        ' caller owns it.
                        dtReturn = New clsDtPCSCartonDetails
                        daAdapter.Fill(dtReturn)

                    End Using
                End Using

                scConnection.Close()
            End Using


        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function
    ''' <summary>
    ''' Loads the whole table sorted by the caller's expression. The expression is concatenated into
    ''' the SQL text, so it goes through CheckOrderBy first. An empty or Nothing expression fails
    ''' that check, so a sort is required.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtPCSCartonDetails

        Dim dtReturn As clsDtPCSCartonDetails

        Try


            ' CheckOrderBy throws inside this Try, so a rejected expression reaches the caller
            ' wrapped a second time with this method's prefix.
            Dim strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] ORDER BY " & CheckOrderBy(strOrderBy)

            ' Retrieve data table
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scSelect As New SqlCommand(strSQL, scConnection)

                    Using daAdapter As New SqlDataAdapter(scSelect)

                        dtReturn = New clsDtPCSCartonDetails
                        daAdapter.Fill(dtReturn)

                    End Using
                End Using

                scConnection.Close()
            End Using


        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Returns every row whose columns equal all the given parameter values, with the filter built
    ''' as in the parameterized GetDataRow. With no parameters it returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtPCSCartonDetails

        Dim dtReturn As clsDtPCSCartonDetails

        Try

            Dim lstParams As New List(Of String)
            Const strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            Dim strQuery As String
            strQuery = strSQL

            ' Parameterized query
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' Modify select statement
            If lstParams.Count > 0 Then
                strQuery &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' Retrieve data table
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scSelect As New SqlCommand(strQuery, scConnection)

                    ' Add parameters to command object
                    scSelect.Parameters.AddRange(aspParams)


                    Using daAdapter As New SqlDataAdapter(scSelect)
                        dtReturn = New clsDtPCSCartonDetails
                        daAdapter.Fill(dtReturn)
                    End Using
                End Using

                scConnection.Close()
            End Using


        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtPCSCartonDetails

        Dim dtReturn As clsDtPCSCartonDetails

        Try

            Dim lstParams As New List(Of String)
            Const strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            Dim strQuery As String
            strQuery = strSQL

            ' Parameterized query
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' Modify select statement
            If lstParams.Count > 0 Then
                strQuery &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' The sort is checked after the filter text is built but before any connection opens,
            ' so a bad expression costs no database round trip.
            strQuery &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Retrieve data table
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scSelect As New SqlCommand(strQuery, scConnection)

                    ' Add parameters to command object
                    scSelect.Parameters.AddRange(aspParams)


                    Using daAdapter As New SqlDataAdapter(scSelect)
                        dtReturn = New clsDtPCSCartonDetails
                        daAdapter.Fill(dtReturn)
                    End Using
                End Using

                scConnection.Close()
            End Using


        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function
    ''' <summary>
    ''' Returns all rows that match the mixed LIKE and equality filter described for GetDataRowLike.
    ''' With no parameters the whole table comes back.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtPCSCartonDetails

        Dim dtReturn As clsDtPCSCartonDetails

        Try

            Dim lstParams As New List(Of String)
            Const strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            Dim strQuery As String
            strQuery = strSQL

            ' Parameterized query
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            ' Modify select statement
            If lstParams.Count > 0 Then
                strQuery &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' Retrieve data table
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scSelect As New SqlCommand(strQuery, scConnection)

                    ' Add parameters to command object
                    scSelect.Parameters.AddRange(aspParams)


                    Using daAdapter As New SqlDataAdapter(scSelect)
                        dtReturn = New clsDtPCSCartonDetails
                        daAdapter.Fill(dtReturn)
                    End Using
                End Using

                scConnection.Close()
            End Using


        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Applies the same filter as GetDataTableLike, then a checked ORDER BY. An invalid or empty
    ''' sort expression fails before the query runs.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtPCSCartonDetails

        Dim dtReturn As clsDtPCSCartonDetails

        Try

            Dim lstParams As New List(Of String)
            Const strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            Dim strQuery As String
            strQuery = strSQL

            ' Parameterized query
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            ' Modify select statement
            If lstParams.Count > 0 Then
                strQuery &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' The order matters: ORDER BY must follow any WHERE clause, so the sort is appended
            ' last.
            strQuery &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Retrieve data table
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scSelect As New SqlCommand(strQuery, scConnection)

                    ' Add parameters to command object
                    scSelect.Parameters.AddRange(aspParams)


                    Using daAdapter As New SqlDataAdapter(scSelect)
                        dtReturn = New clsDtPCSCartonDetails
                        daAdapter.Fill(dtReturn)
                    End Using
                End Using

                scConnection.Close()
            End Using


        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function
    ''' <summary>
    ''' Returns a table holding the records whose key equals the given Guid, or an empty table when
    ''' none does. It suits callers that want a table instead of a single row.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal guidCartonDetailsID As Guid) As clsDtPCSCartonDetails

        Dim dtReturn As clsDtPCSCartonDetails

        Try


            Const strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"

            ' Retrieve data table
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scSelect As New SqlCommand(strSQL, scConnection)

                    scSelect.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)

                    Using daAdapter As New SqlDataAdapter(scSelect)

                        dtReturn = New clsDtPCSCartonDetails
                        daAdapter.Fill(dtReturn)

                    End Using
                End Using

                scConnection.Close()
            End Using


        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function

    ' Allows only table columns, optionally followed by ASC or DESC, in a sort expression
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

        ' Lists the columns a sort may name; they are the same columns as in the SELECT lists
        ' above. A column added to the table must be added here before anyone can sort on it.
        Dim astrColumns() As String = {"CartonDetailsID", "CartonDate", "Operator", "Machine", "ProductCode", "CartonCurrentQuantity", "CartonCurrentWeight", "CartonTotalQuantity", "CartonTotalWeight", "CartonExpDate", "CartonID", "PaketID"}

        ' Nothing is treated as an empty string, which splits into one empty term with no words
        ' and is rejected. A trailing or doubled comma, as in "CartonDate,", fails the same way.
        For Each strTerm As String In If(strOrderBy, String.Empty).Split(","c)

            ' Only spaces and tabs separate words, so each term must be a column, optionally
            ' followed by one direction word. "CartonDate DESC" gives two words and " [Machine]"
            ' gives one.
            Dim astrWords() As String = strTerm.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            Dim blnValid As Boolean = (astrWords.Length = 1 OrElse astrWords.Length = 2)

            If blnValid Then
                ' Brackets are stripped only for the lookup, so "[Machine]" and "machine" both
                ' match "Machine" case-insensitively. The text returned to the caller still
                ' contains its brackets.
                Dim strColumn As String = astrWords(0).TrimStart("["c).TrimEnd("]"c)
                blnValid = Array.Exists(astrColumns, Function(strName As String) String.Equals(strName, strColumn, StringComparison.OrdinalIgnoreCase))
            End If

            If blnValid AndAlso astrWords.Length = 2 Then
                ' Any other second word, such as "DESC;", makes the term invalid.
                blnValid = String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)
            End If

            If Not blnValid Then
                ' One bad term rejects the whole expression, and the message repeats the full
                ' input.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

        Next

        ' Once every term has passed, the input is returned unchanged. For example, "CartonDate
        ' DESC, [Machine]" is appended verbatim after ORDER BY.
        Return strOrderBy

    End Function

End Class
