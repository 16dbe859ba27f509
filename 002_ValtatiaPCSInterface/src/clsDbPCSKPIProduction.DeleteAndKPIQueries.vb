' Deletes rows from the KPIProduction table and runs read-only queries over it that return KPI
' figures as DataTables. Delete comes in six overloads: each takes either a ProductionID key or a
' list of SqlParameters that become column = value filters. Each form either opens its own
' connection from g_strConnectionString, runs on a caller's open connection, or runs on that
' connection inside the caller's transaction. Each query function opens its own connection, binds
' parameters by name and fills a new DataTable named "KPIProduction" through a SqlDataAdapter.
' Queries that filter on a list of TransactionPC values write the placeholders with
' TransactionPCParamList and bind the values with AddTransactionPCParams, so both must receive the
' same list. Failures are rethrown as ApplicationException with the original error as
' InnerException; only the Delete overloads let ThreadAbortException through unchanged.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPCSKPIProduction
#Region " Delete methods "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This overloaded method deletes a record from the "KPIProduction" table by its primary key.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Friend Shared Sub Delete(ByVal lngProductionID As Long)
        ' The connection lives only for this call and is opened fresh from g_strConnectionString,
        ' so the delete commits on its own and cannot join any caller transaction.
        Try
            ' The key is bound as a parameter, so the statement text never varies; a key that
            ' matches no row deletes nothing and raises no error, because the affected-row count
            ' from ExecuteNonQuery is discarded.
            Dim sSQL As String = "DELETE FROM [KPIProduction] WHERE [ProductionID] = @ProductionID"
            Using scnSQL As New SqlConnection(g_strConnectionString)
                scnSQL.Open()
                Using cmdSQL As New SqlCommand(sSQL, scnSQL)
                    cmdSQL.Parameters.AddWithValue("@ProductionID", lngProductionID)
                    cmdSQL.ExecuteNonQuery()
                End Using
                ' Close is reached only on success; on an exception the enclosing Using still
                ' disposes the connection, which closes it.
                scnSQL.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Catch clauses are tried in order, so thread aborts are caught here first and passed
            ' on unchanged instead of being wrapped by the general handler below.
            Throw
        Catch ex As Exception
            ' Every other failure becomes an ApplicationException whose message names the method
            ' and table and whose InnerException keeps the original error.
            Throw New ApplicationException("clsDbPCSKPIProduction.Delete: Error deleting data " & _
                                           "from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <overloads>Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)</overloads>
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Overloaded signature that lets the caller specify a number of SqlParameter 
    ''' objects, each of which will be a key value for the Delete.  Builds a WHERE
    ''' clause, in the order the parameters are specified, connected with 
    ''' an AND operator.
    ''' </summary>
    ''' <param name="aspParams">A set of SqlParameter objects.  These names must 
    ''' start with "@", and the names must match columns in this table.</param>
    ''' -----------------------------------------------------------------------------
    Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)
        ' Each SqlParameter becomes one equality test, and its name without the '@' is used as the
        ' column name, so the caller's names double as column names: @ProductionID yields
        ' [ProductionID] = @ProductionID.
        Try
            Dim sbCmd As New List(Of String)
            Dim sSQL As String = "DELETE FROM [KPIProduction]"
            Using scn As New SqlConnection(g_strConnectionString)
                ' The connection is opened before any name is checked, so a rejected name still
                ' opens one; the Using block disposes it when the exception leaves.
                scn.Open()
                For Each prm As SqlParameter In aspParams
                    If Not prm.ParameterName.StartsWith("@") Then
                        ' This exception is raised inside the Try, so the general Catch below
                        ' wraps it again, and callers see this text embedded in the outer message
                        ' and as InnerException.
                        Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                       "Parameter: " & prm.ParameterName)
                    End If
                    ' Trim with '@' strips that character from both ends, so only the bracketed
                    ' column name reaches the statement text and the values stay in the
                    ' parameters. A DBNull value compared with = matches no row under SQL NULL
                    ' rules.
                    sbCmd.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                Next

                ' With no parameters the WHERE clause is left off and the statement deletes every
                ' row in KPIProduction. With two parameters, such as @A and @B, the text becomes
                ' WHERE [A] = @A AND [B] = @B.
                If sbCmd.Count > 0 Then
                    sSQL &= " WHERE " & Join(sbCmd.ToArray, " AND ")
                End If
                Using cmd As New SqlCommand(sSQL, scn)
                    ' The caller's own SqlParameter objects are attached to this command and
                    ' supply the values for the placeholders built above.
                    cmd.Parameters.AddRange(aspParams)
                    cmd.ExecuteNonQuery()
                End Using
                scn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Delete: Error deleting data " & _
                                           "from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <overloads>Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal lngProductionID As Long)</overloads>
    ''' <remarks>
    ''' NOTE:
    ''' This variation of "Delete" accepts an externally-supplied SqlConnection object, and
    ''' therefore will neither open nor close it.  Additionally, there is no Transaction
    ''' object.  If the application calls this version, it is the responsibility of the
    ''' application to explicitly commit or rollback its transaction.  If "Delete" throws
    ''' an exception, the application MUST rollback the transaction to prevent an orphan
    ''' transaction.
    ''' </remarks>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal lngProductionID As Long)
        ' Works on the caller's connection, which must already be open. Nothing here opens, closes
        ' or disposes it, and the statement runs in whatever transaction state that connection is
        ' in.
        Try
            Dim sSQL As String = "DELETE FROM [KPIProduction] WHERE [ProductionID] = @ProductionID"
            ' No Transaction is set on the command. SqlClient refuses to run a command that omits
            ' the transaction while its connection has a pending local SqlTransaction, so callers
            ' holding one need the overload that takes it.
            Using cmdSQL As New SqlCommand(sSQL, scConnection)
                cmdSQL.Parameters.AddWithValue("@ProductionID", lngProductionID)
                cmdSQL.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Delete: Error deleting data " & _
                                           "from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <overloads>Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)</overloads>
    ''' <remarks>
    ''' NOTE:
    ''' This variation of "Delete" accepts an externally-supplied SqlConnection object, and
    ''' therefore will neither open nor close it.  Additionally, there is no Transaction
    ''' object.  If the application calls this version, it is the responsibility of the
    ''' application to explicitly commit or rollback its transaction.  If "Delete" throws
    ''' an exception, the application MUST rollback the transaction to prevent an orphan
    ''' transaction.
    ''' </remarks>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        ' Builds the WHERE clause the same way as the parameter-list overload that owns its
        ' connection, including the rule that an empty list deletes every row, but runs on the
        ' caller's open connection without a transaction object.
        Try
            Dim sbCmd As New List(Of String)
            Dim sSQL As String = "DELETE FROM [KPIProduction]"
            For Each prm As SqlParameter In aspParams
                ' A name without '@' aborts before any command is built, so nothing is deleted on
                ' that path.
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & prm.ParameterName)
                End If
                sbCmd.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            If sbCmd.Count > 0 Then
                sSQL &= " WHERE " & Join(sbCmd.ToArray, " AND ")
            End If

            ' Only the command is disposed here; the caller's connection stays open for later
            ' work.
            Using cmd As New SqlCommand(sSQL, scConnection)
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Delete: Error deleting data " & _
                                           "from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <overloads>Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal lngProductionID As Long)</overloads>
    ''' <remarks>
    ''' NOTE:
    ''' This variation of "Delete" accepts not only an externally-supplied SqlConnection
    ''' object, but also an externally-supplied SqlTransaction object.  The object will
    ''' neither open nor close the connection, nor will it commit or rollback the 
    ''' transaction.  If the application calls this version, it is the responsibility 
    ''' of the application to explicitly commit or rollback its transaction.  If "Delete" 
    ''' throws an exception, the application MUST rollback the transaction to prevent an 
    ''' orphan transaction.
    ''' </remarks>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal lngProductionID As Long)
        ' Runs on the caller's connection and inside the caller's transaction, so the deletion
        ' stays uncommitted until the caller commits, and the row is restored if the caller rolls
        ' back.
        Try
            Dim sSQL As String = "DELETE FROM [KPIProduction] WHERE [ProductionID] = @ProductionID"
            ' The transaction must belong to scConnection; SqlClient rejects a command whose
            ' transaction was started on another connection.
            Using cmdSQL As New SqlCommand(sSQL, scConnection, stTransaction)
                cmdSQL.Parameters.AddWithValue("@ProductionID", lngProductionID)
                cmdSQL.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Delete: Error deleting data " & _
                                           "from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <overloads>Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)</overloads>
    ''' <remarks>
    ''' NOTE:
    ''' This variation of "Delete" accepts not only an externally-supplied SqlConnection
    ''' object, but also an externally-supplied SqlTransaction object.  The object will
    ''' neither open nor close the connection, nor will it commit or rollback the 
    ''' transaction.  If the application calls this version, it is the responsibility 
    ''' of the application to explicitly commit or rollback its transaction.  If "Delete" 
    ''' throws an exception, the application MUST rollback the transaction to prevent an 
    ''' orphan transaction.
    ''' </remarks>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        ' Combines the parameter-list WHERE building with the caller's connection and transaction;
        ' an empty parameter list removes all rows of the table within that transaction.
        Try
            Dim sbCmd As New List(Of String)
            Dim sSQL As String = "DELETE FROM [KPIProduction]"
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & prm.ParameterName)
                End If
                sbCmd.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            If sbCmd.Count > 0 Then
                sSQL &= " WHERE " & Join(sbCmd.ToArray, " AND ")
            End If

            ' Passing stTransaction to the constructor enlists the command in it, so the caller's
            ' commit or rollback decides whether the delete persists.
            Using cmd As New SqlCommand(sSQL, scConnection, stTransaction)
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Delete: Error deleting data " & _
                                           "from table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

    '   Builds the parameter placeholders for a list of TransactionPC values
    Private Shared Function TransactionPCParamList(ByVal lstTransactionPC As List(Of String)) As String
        ' An empty list yields a quoted empty literal so the generated IN (...) clause always
        ' holds at least one item; an IN () with nothing inside is a syntax error in SQL Server.
        If lstTransactionPC.Count = 0 Then
            Return "''"
        End If
        Dim lstNames As New List(Of String)
        ' Placeholders are numbered by list position: three values give
        ' @TransactionPC0,@TransactionPC1,@TransactionPC2. AddTransactionPCParams uses the same
        ' numbering, so both must receive the same list.
        For intIndex As Integer = 0 To lstTransactionPC.Count - 1
            lstNames.Add("@TransactionPC" & intIndex.ToString)
        Next
        Return Join(lstNames.ToArray, ",")
    End Function

    '   Adds the parameters that belong to TransactionPCParamList
    Private Shared Sub AddTransactionPCParams(ByVal comSQL As SqlCommand, ByVal lstTransactionPC As List(Of String))
        ' Binds each list entry to the placeholder with the same index from
        ' TransactionPCParamList. An empty list adds no parameter, which matches the literal used
        ' there.
        For intIndex As Integer = 0 To lstTransactionPC.Count - 1
            ' Nothing entries are bound as String.Empty because SqlClient treats a parameter whose
            ' Value is Nothing as not supplied, and the query would fail.
            comSQL.Parameters.Add(New SqlClient.SqlParameter("@TransactionPC" & intIndex.ToString, If(lstTransactionPC(intIndex), String.Empty)))
        Next
    End Sub

    '   Get 1st or latest (#1) record by TransactionPC and Date Time Range
    Friend Shared Function GetKPIProduction1stRecord(ByVal strTransactionPC As String, ByVal dtmStart As DateTime, ByVal dtmEnd As DateTime) As DataTable

        ' The result starts as Nothing, but every failure leaves through the Throw in the Catch,
        ' so a normal return always carries a filled table.
        GetKPIProduction1stRecord = Nothing

        Try
            Dim strSQL As String
            ' TOP 1 with ascending CreatedDate picks the earliest row in the range, and BETWEEN
            ' includes both ends. Only TransactionPC and CreatedDate are returned. When several
            ' rows share the earliest time, which one is returned is not fixed.
            strSQL = "Select TOP 1 TransactionPC, CreatedDate" &
                    " FROM [KPIProduction]" &
                    " WHERE [KPIProduction].TransactionPC = @TransactionPC " &
                    " AND  [KPIProduction].CreatedDate BETWEEN @DateStart AND @DateEnd" &
                    " ORDER BY [KPIProduction].CreatedDate ASC"

            Using conSQL As New SqlConnection(g_strConnectionString)
                conSQL.Open()
                Using comSQL As SqlCommand = New SqlCommand(strSQL, conSQL)
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@TransactionPC", strTransactionPC))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateStart", dtmStart))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateEnd", dtmEnd))
                    Using adpSQL As New SqlDataAdapter(comSQL)
                        ' When no row matches, Fill leaves the table empty, so callers get zero
                        ' rows rather than Nothing.
                        GetKPIProduction1stRecord = New DataTable("KPIProduction")
                        adpSQL.Fill(GetKPIProduction1stRecord)
                    End Using
                End Using
                conSQL.Close()
            End Using


        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetKPIProduction1stRecord: Error retrieving data " &
                                           "from table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Function

    '   Get 1st or latest (#1) record by TransactionPC and Date Time Range
    Friend Shared Function GetKPIProductionLatestRecord(ByVal strTransactionPC As String, ByVal dtmStart As DateTime, ByVal dtmEnd As DateTime) As DataTable

        ' Uses the same range filter as GetKPIProduction1stRecord, but with descending order and
        ' all columns, so the one row returned is the most recent record with its full content.
        GetKPIProductionLatestRecord = Nothing

        Try
            Dim strSQL As String
            strSQL = "Select TOP 1 * " &
                    " FROM [KPIProduction]" &
                    " WHERE [KPIProduction].TransactionPC = @TransactionPC " &
                    " AND  [KPIProduction].CreatedDate BETWEEN @DateStart AND @DateEnd" &
                    " ORDER BY [KPIProduction].CreatedDate DESC"

            Using conSQL As New SqlConnection(g_strConnectionString)
                conSQL.Open()
                Using comSQL As SqlCommand = New SqlCommand(strSQL, conSQL)
                    ' Parameters are bound by name, so the order of these Add calls does not have
                    ' to follow the placeholders in the text.
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@TransactionPC", strTransactionPC))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateStart", dtmStart))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateEnd", dtmEnd))
                    Using adpSQL As New SqlDataAdapter(comSQL)
                        GetKPIProductionLatestRecord = New DataTable("KPIProduction")
                        adpSQL.Fill(GetKPIProductionLatestRecord)
                    End Using
                End Using
                conSQL.Close()
            End Using


        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetKPIProduction1stRecord: Error retrieving data " &
                                           "from table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Function

    'Get total time have been spent on working of machines

    Friend Shared Function GetKPIProductionTotalSpentTime(ByVal lstTransactionPC As List(Of String), ByVal dtmStart As DateTime, ByVal dtmEnd As DateTime) As DataTable

        ' Returns, for each TransactionPC, the up and down times stored on its latest row in the
        ' range, converted to seconds for arithmetic.
        GetKPIProductionTotalSpentTime = Nothing

        Try
            Dim strSQL As String
            ' The inner query picks MAX(ProductionID) per TransactionPC within the range, and the
            ' outer query reads that single row for each one. Each time value is converted to
            ' datetime and split into parts: 02:15:30 gives 2*3600 + 15*60 + 30 = 8130 seconds. A
            ' stored value must be convertible to datetime, so it cannot go past one day's clock
            ' range.
            strSQL = "Select TransactionPC, (DatePart(HOUR, CONVERT(datetime,  DailyUpTimeActual)) * 3600) + (DatePart(MINUTE, CONVERT(datetime,  DailyUpTimeActual)) * 60) + DatePart(SECOND, CONVERT(datetime,  DailyUpTimeActual)) AS DailyUpTimeInSeconds, (DatePart(HOUR, CONVERT(datetime,  DailyDownTimeActual)) * 3600) + (DatePart(MINUTE, CONVERT(datetime,  DailyDownTimeActual)) * 60) + DatePart(SECOND, CONVERT(datetime,  DailyDownTimeActual)) AS DailyDownTimeInSeconds" &
                " FROM [KPIProduction]" &
                " WHERE [KPIProduction].ProductionID IN ( Select MAX(ProductionID) FROM [KPIProduction]" &
                " WHERE [KPIProduction].TransactionPC IN (" & TransactionPCParamList(lstTransactionPC) & ")" &
                " AND  [KPIProduction].CreatedDate BETWEEN @DateStart AND @DateEnd GROUP BY  TransactionPC )"

            Using conSQL As New SqlConnection(g_strConnectionString)
                conSQL.Open()
                Using comSQL As SqlCommand = New SqlCommand(strSQL, conSQL)
                    ' The list placeholders and both date parameters appear only inside the
                    ' subquery; the outer query uses none of them.
                    AddTransactionPCParams(comSQL, lstTransactionPC)
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateStart", dtmStart))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateEnd", dtmEnd))
                    Using adpSQL As New SqlDataAdapter(comSQL)
                        GetKPIProductionTotalSpentTime = New DataTable("KPIProduction")
                        adpSQL.Fill(GetKPIProductionTotalSpentTime)
                    End Using
                End Using
                conSQL.Close()
            End Using


        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetKPIProductionTotalSpentTime: Error retrieving data " &
                                           "from table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns one row per matching KPIProduction record, not an aggregate, with the product's
    ''' code, description and pieces joined from Product beside the record's ProductPPMActual.
    ''' Records with a PPM of zero or less are left out, as are records whose ProductCode has no
    ''' Product row.
    ''' </summary>
    Friend Shared Function GetKPIProduction(ByVal lstTransactionPC As List(Of String), ByVal strProductCode As String, ByVal dtmStart As DateTime, ByVal dtmEnd As DateTime) As DataTable

        GetKPIProduction = Nothing

        Try
            Dim strSQL As String
            strSQL = "Select [Product].fldProductCode, [Product].[fldProductDescription], [Product].fldProductPieces, [KPIProduction].ProductPPMActual" &
                    " FROM [KPIProduction]" &
                    " INNER JOIN [Product] ON [KPIProduction].ProductCode=[Product].fldProductCode" &
                    " WHERE [KPIProduction].TransactionPC IN (" & TransactionPCParamList(lstTransactionPC) & ")" &
                    " AND [KPIProduction].ProductPPMActual > 0" &
                    " AND  [KPIProduction].CreatedDate BETWEEN @DateStart AND @DateEnd"
            ' A blank or whitespace-only product code means no product filter. strProductCode must
            ' not be Nothing, because calling Trim on it throws and the Catch turns that into an
            ' ApplicationException.
            If strProductCode.Trim.Length > 0 Then
                strSQL = strSQL & " AND [KPIProduction].ProductCode=@ProductCode"
            End If

            Using conSQL As New SqlConnection(g_strConnectionString)
                conSQL.Open()
                Using comSQL As SqlCommand = New SqlCommand(strSQL, conSQL)
                    AddTransactionPCParams(comSQL, lstTransactionPC)
                    ' This test must stay identical to the one that appended @ProductCode to the
                    ' text; if the text names the placeholder but no parameter is added, execution
                    ' fails.
                    If strProductCode.Trim.Length > 0 Then
                        comSQL.Parameters.Add(New SqlClient.SqlParameter("@ProductCode", strProductCode))
                    End If
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateStart", dtmStart))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateEnd", dtmEnd))
                    Using adpSQL As New SqlDataAdapter(comSQL)
                        GetKPIProduction = New DataTable("KPIProduction")
                        adpSQL.Fill(GetKPIProduction)
                    End Using
                End Using
                conSQL.Close()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetAveragePPMAllProducts: Error retrieving data " &
                                           "from table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Gives a timeline of the products run in the range: one row per product with the first and
    ''' last CreatedDate of its records, ordered by first appearance.
    ''' </summary>
    Friend Shared Function GetProductChanged(ByVal lstTransactionPC As List(Of String), ByVal dtmStart As DateTime, ByVal dtmEnd As DateTime) As DataTable

        GetProductChanged = Nothing

        Try
            Dim strSQL As String
            ' Grouping spans the whole range, so a product that runs, stops and runs again shows
            ' once, from its first to its last record. For example, code A at 08:00 and 14:00 with
            ' B at 10:00 gives A from 08:00 to 14:00, then B from 10:00 to 10:00. Only records
            ' with a positive ProductPPMActual count toward these times.
            strSQL = "Select DISTINCT [Product].fldProductCode, [Product].[fldProductDescription], MIN([KPIProduction].CreatedDate) AS [FirstPackageDate], MAX([KPIProduction].CreatedDate) AS [LastPackageDate] " &
                    " FROM [KPIProduction]" &
                    " INNER JOIN [Product] ON [KPIProduction].ProductCode=[Product].fldProductCode" &
                    " WHERE [KPIProduction].TransactionPC IN (" & TransactionPCParamList(lstTransactionPC) & ")" &
                    " AND [KPIProduction].ProductPPMActual > 0" &
                    " AND  [KPIProduction].CreatedDate BETWEEN @DateStart AND @DateEnd" &
                    " GROUP BY [Product].fldProductCode, [Product].[fldProductDescription]" &
                    " ORDER BY MIN([KPIProduction].CreatedDate)"

            Using conSQL As New SqlConnection(g_strConnectionString)
                conSQL.Open()
                Using comSQL As SqlCommand = New SqlCommand(strSQL, conSQL)
                    AddTransactionPCParams(comSQL, lstTransactionPC)
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateStart", dtmStart))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateEnd", dtmEnd))
                    Using adpSQL As New SqlDataAdapter(comSQL)
                        GetProductChanged = New DataTable("KPIProduction")
                        adpSQL.Fill(GetProductChanged)
                    End Using
                End Using
                conSQL.Close()
            End Using


        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetProductChanged: Error retrieving data " &
                                           "from table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Averages ProductPPMActual per product over the range, across all requested TransactionPC
    ''' values together.
    ''' </summary>
    Friend Shared Function GetAveragePPMAllProducts(ByVal lstTransactionPC As List(Of String), ByVal dtmStart As DateTime, ByVal dtmEnd As DateTime) As DataTable

        GetAveragePPMAllProducts = Nothing

        Try
            Dim strSQL As String

            ' Rows with a PPM of zero or less are excluded before averaging: readings 0, 100 and
            ' 120 give 110, not the 73.3 a plain average would give. fldProductPieces is in the
            ' GROUP BY so it can be returned beside the code.
            strSQL = "Select [Product].fldProductCode, [Product].fldProductPieces, AVG([KPIProduction].ProductPPMActual) AS [AveragePPM]" &
                 " FROM [KPIProduction]" &
                 " INNER JOIN [Product] ON [KPIProduction].ProductCode=[Product].fldProductCode" &
                 " WHERE [KPIProduction].TransactionPC IN (" & TransactionPCParamList(lstTransactionPC) & ")" &
                 " AND [KPIProduction].ProductPPMActual > 0" &
                 " AND  [KPIProduction].CreatedDate BETWEEN @DateStart AND @DateEnd" &
                 " GROUP BY [Product].fldProductCode, [Product].fldProductPieces"

            Using conSQL As New SqlConnection(g_strConnectionString)
                conSQL.Open()
                Using comSQL As SqlCommand = New SqlCommand(strSQL, conSQL)
                    AddTransactionPCParams(comSQL, lstTransactionPC)
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateStart", dtmStart))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateEnd", dtmEnd))
                    Using adpSQL As New SqlDataAdapter(comSQL)
                        GetAveragePPMAllProducts = New DataTable("KPIProduction")
                        adpSQL.Fill(GetAveragePPMAllProducts)
                    End Using
                End Using
                conSQL.Close()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetAveragePPMAllProducts: Error retrieving data " &
                                           "from table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Function

    'Get Cartons/hour by Product ONLY for Current Shift
    Friend Shared Function GetCartonPerHourCurrent(ByVal lstTransactionPC As List(Of String), ByVal strProductCode As String, ByVal intPackPerCarton As Integer, ByVal dtmStart As DateTime, ByVal dtmEnd As DateTime) As DataTable

        ' Returns a single row holding SUMProductCPH, either for the requested product or, with a
        ' blank code, combined across every product found.
        GetCartonPerHourCurrent = Nothing

        Try
            Dim strSQL As String

            ' The outer query sums hours and cartons over the per-product rows of the inner query.
            ' When total hours are under one, the carton total is returned as is instead of a
            ' rate: 0.5 hours and 40 cartons give 40, while 2 hours and 300 cartons give 150. With
            ' no matching rows both sums are NULL and the result is one row holding DBNull.
            strSQL = "SELECT Case WHEN SUM(t.HourSpent)<1 THEN SUM(t.[SUMTotalCartons]) ELSE SUM(t.[SUMTotalCartons]) / SUM(t.HourSpent) END AS [SUMProductCPH] FROM ("

            ' HourSpent turns each product's largest ProductUpTimeActual into hours. The same
            ' fixed date is put before that value and before midnight, so datediff in seconds
            ' equals the clock value: 01:30:00 gives 5400 / 3600.0 = 1.5. MAX compares the stored
            ' values before conversion. Rows with ReasonID 8 are excluded, and so are rows with a
            ' NULL ReasonID, because the <> test is not true for them.
            strSQL = strSQL & " SELECT datediff(SECOND, CONVERT(DATETIME, '2023-01-01 ' + '00:00:00'), CONVERT(DATETIME, '2023-01-01 ' + MAX([ProductUpTimeActual]))) /3600.0 AS HourSpent, SUM([KPIProduction].ProductPPMActual) / @PackPerCarton AS [SUMTotalCartons], [Product].fldProductCode " &
                " FROM [KPIProduction]" &
                " INNER JOIN [Product] ON [KPIProduction].ProductCode=[Product].fldProductCode" &
                " WHERE [KPIProduction].TransactionPC IN (" & TransactionPCParamList(lstTransactionPC) & ")" &
                " AND [KPIProduction].ReasonID <> 8" &
                " AND  [KPIProduction].CreatedDate BETWEEN @DateStart AND @DateEnd" &
                If(strProductCode.Trim.Length > 0, " AND [KPIProduction].ProductCode=@ProductCode", "") &
                " GROUP BY [Product].fldProductCode"

            ' SQL Server requires an alias on a derived table, which is why the text ends with AS
            ' t.
            strSQL = strSQL & " ) AS t"

            Using conSQL As New SqlConnection(g_strConnectionString)
                conSQL.Open()
                Using comSQL As SqlCommand = New SqlCommand(strSQL, conSQL)
                    AddTransactionPCParams(comSQL, lstTransactionPC)
                    If strProductCode.Trim.Length > 0 Then
                        comSQL.Parameters.Add(New SqlClient.SqlParameter("@ProductCode", strProductCode))
                    End If
                    ' intPackPerCarton must not be zero: it divides every product's summed PPM,
                    ' and SQL Server would raise a divide-by-zero error that the Catch rewraps.
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@PackPerCarton", intPackPerCarton))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateStart", dtmStart))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateEnd", dtmEnd))
                    Using adpSQL As New SqlDataAdapter(comSQL)
                        GetCartonPerHourCurrent = New DataTable("KPIProduction")
                        adpSQL.Fill(GetCartonPerHourCurrent)
                    End Using
                End Using
                conSQL.Close()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetAveragePPMAllProducts: Error retrieving data " &
                                           "from table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Function

    'Get Cartons/hour by Product
    Friend Shared Function GetCartonPerHour(ByVal lstTransactionPC As List(Of String), ByVal strProductCode As String, ByVal intPackPerCarton As Integer, ByVal dtmStart As DateTime, ByVal dtmEnd As DateTime) As DataTable

        GetCartonPerHour = Nothing

        Try
            Dim strSQL As String
            ' Applies the same outer rule as GetCartonPerHourCurrent, returning cartons rather
            ' than a rate when total hours are under one, but HourSpent here is measured from
            ' record timestamps instead of the uptime column.
            strSQL = "SELECT Case WHEN SUM(t.HourSpent)<1 THEN SUM(t.[SUMTotalCartons]) ELSE SUM(t.[SUMTotalCartons]) / SUM(t.HourSpent) END AS [SUMProductCPH] FROM ("
            ' With a product code, the inner query filters to that product and groups by it.
            ' Without one, it aggregates all matching rows into a single group with no GROUP BY,
            ' so no fldProductCode column is produced in that case.
            If strProductCode.Trim.Length > 0 Then

                ' Hours are the span between the earliest and latest CreatedDate of the product's
                ' records: rows at 08:00 and 10:30 give 9000 / 3600.0 = 2.5. A single record gives
                ' 0 hours, so the outer query returns its carton count. Records with ReasonID 8 or
                ' a NULL ReasonID count toward neither the span nor the cartons.
                strSQL = strSQL & " SELECT datediff(SECOND, MIN(CreatedDate), MAX(CreatedDate)) /3600.0 AS HourSpent, SUM([KPIProduction].ProductPPMActual) / @PackPerCarton AS [SUMTotalCartons], [Product].fldProductCode " &
                    " FROM [KPIProduction]" &
                    " INNER JOIN [Product] ON [KPIProduction].ProductCode=[Product].fldProductCode" &
                    " WHERE [KPIProduction].TransactionPC IN (" & TransactionPCParamList(lstTransactionPC) & ")" &
                    " AND [KPIProduction].ReasonID <> 8" &
                    " AND  [KPIProduction].CreatedDate BETWEEN @DateStart AND @DateEnd" &
                    " AND [KPIProduction].ProductCode=@ProductCode" &
                    " GROUP BY [Product].fldProductCode"
            Else
                ' Aggregating without GROUP BY always yields one row, even when nothing matches;
                ' its NULL sums then make the outer result DBNull.
                strSQL = strSQL & " SELECT datediff(SECOND, MIN(CreatedDate), MAX(CreatedDate)) /3600.0 AS HourSpent, SUM([KPIProduction].ProductPPMActual) / @PackPerCarton AS [SUMTotalCartons]" &
                   " FROM [KPIProduction]" &
                   " INNER JOIN [Product] ON [KPIProduction].ProductCode=[Product].fldProductCode" &
                   " WHERE [KPIProduction].TransactionPC IN (" & TransactionPCParamList(lstTransactionPC) & ")" &
                   " AND [KPIProduction].ReasonID <> 8" &
                   " AND  [KPIProduction].CreatedDate BETWEEN @DateStart AND @DateEnd"
            End If

            strSQL = strSQL & " ) AS t"

            Using conSQL As New SqlConnection(g_strConnectionString)
                conSQL.Open()
                Using comSQL As SqlCommand = New SqlCommand(strSQL, conSQL)
                    AddTransactionPCParams(comSQL, lstTransactionPC)
                    If strProductCode.Trim.Length > 0 Then
                        comSQL.Parameters.Add(New SqlClient.SqlParameter("@ProductCode", strProductCode))
                    End If
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@PackPerCarton", intPackPerCarton))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateStart", dtmStart))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateEnd", dtmEnd))
                    Using adpSQL As New SqlDataAdapter(comSQL)
                        GetCartonPerHour = New DataTable("KPIProduction")
                        adpSQL.Fill(GetCartonPerHour)
                    End Using
                End Using
                conSQL.Close()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetAveragePPMAllProducts: Error retrieving data " &
                                           "from table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Lists records with a positive ReasonID in the range, each paired with the creation time of
    ''' the record that follows it, giving start and finish times per reason entry.
    ''' </summary>
    Friend Shared Function GetDowntimeChanged(ByVal lstTransactionPC As List(Of String), ByVal dtmStart As DateTime, ByVal dtmEnd As DateTime) As DataTable

        GetDowntimeChanged = Nothing

        Try
            Dim strSQL As String
            ' LEAD runs in the inner query over every record in range, ordered by ProductionID,
            ' before the outer ReasonID > 0 filter, so an interval ends at the next record
            ' whatever its reason: id 10 with reason 3 at 08:00, followed by id 11 with reason 0
            ' at 08:12, gives 08:00 to 08:12. The last record has a NULL FinishedDate. With
            ' several TransactionPC values, the next record may belong to a different one. The
            ' LEFT JOIN keeps reasons missing from KPIReasonList, with a NULL description.
            strSQL = "SELECT ProductionID, p.ReasonID, KPIReasonList.ReasonDescription , p.[StartedDate], p.[FinishedDate] " &
                     " FROM (" &
                      "       SELECT [KPIProduction].ProductionID, [KPIProduction].ReasonID, [KPIProduction].CreatedDate AS [StartedDate], LEAD([KPIProduction].CreatedDate) Over (Order By [KPIProduction].ProductionID) AS [FinishedDate]" &
                      "       FROM [KPIProduction]" &
                      "       WHERE [KPIProduction].TransactionPC IN (" & TransactionPCParamList(lstTransactionPC) & ")" &
                     " AND  [KPIProduction].CreatedDate BETWEEN @DateStart AND @DateEnd" &
                      "       ) As p" &
                      " LEFT JOIN KPIReasonList ON p.ReasonID = KPIReasonList.ReasonID " &
                      " WHERE p.ReasonID >0 " &
                      " ORDER BY p.[StartedDate] "


            Using conSQL As New SqlConnection(g_strConnectionString)
                conSQL.Open()
                Using comSQL As SqlCommand = New SqlCommand(strSQL, conSQL)
                    ' Only the subquery refers to these parameters; the outer query has none of
                    ' its own.
                    AddTransactionPCParams(comSQL, lstTransactionPC)
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateStart", dtmStart))
                    comSQL.Parameters.Add(New SqlClient.SqlParameter("@DateEnd", dtmEnd))
                    Using adpSQL As New SqlDataAdapter(comSQL)
                        GetDowntimeChanged = New DataTable("KPIProduction")
                        adpSQL.Fill(GetDowntimeChanged)
                    End Using
                End Using
                conSQL.Close()
            End Using


        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDowntimeChanged: Error retrieving data " &
                                           "from table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Function

End Class
