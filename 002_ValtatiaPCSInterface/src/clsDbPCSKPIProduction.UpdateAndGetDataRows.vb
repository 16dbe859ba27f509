Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPCSKPIProduction

#Region " clsDbPCSKPIProduction.Update: Update Method for table ""KPIProduction"" by ProductionID and aspParams. "
    ' *******************************************************************************************
    ' * clsDbPCSKPIProduction.Update: Update method for table "KPIProduction" by ProductionID and aspParams.
    ' *
    ' * Inputs:  Connection, ProductionID and a list of column parameters.
    ' * Returns: Nothing.
    ' *
    ' *******************************************************************************************
    ''' <summary>
    ''' Updates a record in table "KPIProduction" using given parameters.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database.</param>
    ''' <param name="lngProductionID">The unique key to match against for the row to update in the table.</param>
    ''' <param name="aspParams">The columns to update.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal lngProductionID As Long, ByVal ParamArray aspParams() As SqlParameter)
        ' Runs on the caller's connection, which must already be open; this method never opens or
        ' closes it. No transaction is set on the command, so this overload cannot run while the
        ' connection has a pending local transaction; the overload taking stTransaction covers
        ' that case. A key with no matching row changes nothing and raises no error, because the
        ' affected row count is discarded.
        Try
            ' Build update SQL statement.
            Dim aCols As New List(Of String)
            Dim strSql As String
            ' With no parameters the SET list is empty and the server rejects the statement; the
            ' caller then receives the ApplicationException below. Two parameters with the same
            ' name put the same column twice in SET, which the server also rejects.
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' The column name is the parameter name with its leading '@' removed. For example,
                ' "@ReasonID" becomes "[ReasonID] = @ReasonID". Parameter names must therefore
                ' match column names exactly. None may be "@ProductionID", because that name is
                ' added below as the key parameter.
                aCols.Add("[" & prm.ParameterName.TrimStart("@"c) & "] = " & prm.ParameterName)
            Next
            ' The caller's parameter objects are attached to this command after the key. A
            ' SqlParameter can belong to only one parameter collection, so each call needs fresh
            ' parameter objects, not ones already added to an earlier command.
            strSql = "UPDATE [KPIProduction]" & _
                     " SET " & String.Join(", ", aCols.ToArray) & _
                     " WHERE [ProductionID] = @ProductionID"

            ' Execute SQL against connection.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Add Key parameter
                scCommand.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = lngProductionID

                ' Add row values
                scCommand.Parameters.AddRange(aspParams)

                ' Execute query.
                scCommand.ExecuteNonQuery()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so an abort keeps its own type instead of
            ' being wrapped by the handler below.
            Throw
        Catch ex As Exception
            ' Every other failure, including the missing '@' check above, reaches the caller as an
            ' ApplicationException with the original exception as InnerException.
            Throw New ApplicationException("clsDbPCSKPIProduction.Update: Error updating record in table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region " clsDbPCSKPIProduction.Update: Update Method for table ""KPIProduction"" by ProductionID and all values. "
    ' *******************************************************************************************
    ' * clsDbPCSKPIProduction.Update: Update method for table "KPIProduction" by ProductionID and all values.
    ' *
    ' * Inputs:  Connection and a Transaction and ProductionID,  TransactionPC,  OperatorCode,  ReasonID,  ProductCode,  ProductPPMTarget,  ProductPPMActual,  ProductCartonHourTarget,  ProductCartonHourActual,  ProductUpTimeTarget,  ProductUpTimeActual,  DailyRejectTarget,  DailyRejectActual,  DailyDownTimeTarget,  DailyDownTimeActual,  DailyUpTimeActual,  ProductSelectionGUID,  CreatedDate.
    ' * Returns: Nothing.
    ' *
    ' *******************************************************************************************
    ''' <summary>
    ''' Updates a record in table "KPIProduction" using given values.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database.</param>
    ''' <param name="stTransaction">A transaction object you are involved in.</param>
    ''' <param name="lngProductionID">The unique key to match against for the row to update in the table.</param>
    ''' <param name="strTransactionPC">The value to set for the column "TransactionPC".</param>
    ''' <param name="intOperatorCode">The value to set for the column "OperatorCode".</param>
    ''' <param name="intReasonID">The value to set for the column "ReasonID".</param>
    ''' <param name="strProductCode">The value to set for the column "ProductCode".</param>
    ''' <param name="intProductPPMTarget">The value to set for the column "ProductPPMTarget".</param>
    ''' <param name="intProductPPMActual">The value to set for the column "ProductPPMActual".</param>
    ''' <param name="intProductCartonHourTarget">The value to set for the column "ProductCartonHourTarget".</param>
    ''' <param name="intProductCartonHourActual">The value to set for the column "ProductCartonHourActual".</param>
    ''' <param name="strProductUpTimeTarget">The value to set for the column "ProductUpTimeTarget".</param>
    ''' <param name="strProductUpTimeActual">The value to set for the column "ProductUpTimeActual".</param>
    ''' <param name="strDailyRejectTarget">The value to set for the column "DailyRejectTarget".</param>
    ''' <param name="strDailyRejectActual">The value to set for the column "DailyRejectActual".</param>
    ''' <param name="strDailyDownTimeTarget">The value to set for the column "DailyDownTimeTarget".</param>
    ''' <param name="strDailyDownTimeActual">The value to set for the column "DailyDownTimeActual".</param>
    ''' <param name="strDailyUpTimeActual">The value to set for the column "DailyUpTimeActual".</param>
    ''' <param name="guidProductSelectionGUID">The value to set for the column "ProductSelectionGUID".</param>
    ''' <param name="dtCreatedDate">The value to set for the column "CreatedDate".</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                                       ByVal stTransaction As SqlTransaction, _
                                       ByVal lngProductionID As Long, _
                                       ByVal strTransactionPC As String, _
                                       ByVal intOperatorCode As Nullable(Of Integer), _
                                       ByVal intReasonID As Nullable(Of Integer), _
                                       ByVal strProductCode As String, _
                                       ByVal intProductPPMTarget As Nullable(Of Integer), _
                                       ByVal intProductPPMActual As Nullable(Of Integer), _
                                       ByVal intProductCartonHourTarget As Nullable(Of Integer), _
                                       ByVal intProductCartonHourActual As Nullable(Of Integer), _
                                       ByVal strProductUpTimeTarget As String, _
                                       ByVal strProductUpTimeActual As String, _
                                       ByVal strDailyRejectTarget As String, _
                                       ByVal strDailyRejectActual As String, _
                                       ByVal strDailyDownTimeTarget As String, _
                                       ByVal strDailyDownTimeActual As String, _
                                       ByVal strDailyUpTimeActual As String, _
                                       ByVal guidProductSelectionGUID As Nullable(Of Guid), _
                                       ByVal dtCreatedDate As Nullable(Of DateTime))
        ' Every column in the SET list is written on each call, so any argument passed as Nothing
        ' clears that column to NULL. Use a parameter overload to change only chosen columns. The
        ' command is bound to stTransaction, which must belong to scConnection, and the caller
        ' commits or rolls it back.
        Try
            ' Build update SQL statement.
            Dim strSql As String
            strSql = "UPDATE [KPIProduction]" & _
                     " SET [TransactionPC] = @TransactionPC, [OperatorCode] = @OperatorCode, [ReasonID] = @ReasonID, [ProductCode] = @ProductCode, [ProductPPMTarget] = @ProductPPMTarget, [ProductPPMActual] = @ProductPPMActual, [ProductCartonHourTarget] = @ProductCartonHourTarget, [ProductCartonHourActual] = @ProductCartonHourActual, [ProductUpTimeTarget] = @ProductUpTimeTarget, [ProductUpTimeActual] = @ProductUpTimeActual, [DailyRejectTarget] = @DailyRejectTarget, [DailyRejectActual] = @DailyRejectActual, [DailyDownTimeTarget] = @DailyDownTimeTarget, [DailyDownTimeActual] = @DailyDownTimeActual, [DailyUpTimeActual] = @DailyUpTimeActual, [ProductSelectionGUID] = @ProductSelectionGUID, [CreatedDate] = @CreatedDate" & _
                     " WHERE [ProductionID] = @ProductionID"

            ' Execute SQL against connection.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                ' Add key parameter
                scCommand.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = lngProductionID

                ' Add row values
                If strTransactionPC Is Nothing Then
                    ' Nothing becomes DBNull.Value here because ADO.NET treats a parameter whose
                    ' Value is Nothing as not supplied. The command would then fail instead of
                    ' writing NULL. Every string argument below follows the same rule.
                    scCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = strTransactionPC
                End If
                ' A Nullable with no value boxes to Nothing, so HasValue must be tested first.
                ' Assigning the Nullable directly would cause the same not-supplied failure
                ' instead of storing NULL.
                If Not intOperatorCode.HasValue Then
                    scCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = intOperatorCode
                End If
                If Not intReasonID.HasValue Then
                    scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
                End If
                If strProductCode Is Nothing Then
                    scCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = strProductCode
                End If
                If Not intProductPPMTarget.HasValue Then
                    scCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = intProductPPMTarget
                End If
                If Not intProductPPMActual.HasValue Then
                    scCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = intProductPPMActual
                End If
                If Not intProductCartonHourTarget.HasValue Then
                    scCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = intProductCartonHourTarget
                End If
                If Not intProductCartonHourActual.HasValue Then
                    scCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = intProductCartonHourActual
                End If
                If strProductUpTimeTarget Is Nothing Then
                    scCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = strProductUpTimeTarget
                End If
                If strProductUpTimeActual Is Nothing Then
                    scCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = strProductUpTimeActual
                End If
                If strDailyRejectTarget Is Nothing Then
                    scCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = strDailyRejectTarget
                End If
                If strDailyRejectActual Is Nothing Then
                    scCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = strDailyRejectActual
                End If
                If strDailyDownTimeTarget Is Nothing Then
                    scCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = strDailyDownTimeTarget
                End If
                If strDailyDownTimeActual Is Nothing Then
                    scCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = strDailyDownTimeActual
                End If
                If strDailyUpTimeActual Is Nothing Then
                    scCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = strDailyUpTimeActual
                End If
                If Not guidProductSelectionGUID.HasValue Then
                    scCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = guidProductSelectionGUID
                End If
                If Not dtCreatedDate.HasValue Then
                    scCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' CreatedDate is sent as SQL datetime, so a DateTime outside that type's range
                    ' fails at execution and is wrapped by the handler below.
                    scCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = dtCreatedDate
                End If

                ' Execute query.
                scCommand.ExecuteNonQuery()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            ' An abort is passed on unchanged rather than wrapped.
            Throw
        Catch ex As Exception
            ' Parameter and execution errors are wrapped with the method name and the inner
            ' exception kept.
            Throw New ApplicationException("clsDbPCSKPIProduction.Update: Error updating record in table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region " clsDbPCSKPIProduction.Update: Update Method for table ""KPIProduction"" by row. "
    ' *******************************************************************************************
    ' * clsDbPCSKPIProduction.Update: Update method for table "KPIProduction" by row.
    ' *
    ' * Inputs:  Connection and a Transaction and a DataRow.
    ' * Returns: Nothing.
    ' *
    ' *******************************************************************************************
    ''' <summary>
    ''' Updates a record in table "KPIProduction" using given values.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database.</param>
    ''' <param name="stTransaction">A transaction object you are involved in.</param>
    ''' <param name="drRow">The data row containing the original data and the values to update.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                                       ByVal stTransaction As SqlTransaction, _
                                       ByVal drRow As DataRow)
        ' Every value, including the key, is read from drRow by column name. The row must
        ' therefore contain all eighteen columns, and a missing one makes the indexer throw, which
        ' is wrapped below. The ProductionID held in the row decides which record is overwritten.
        Try
            ' Build update SQL statement.
            Dim strSql As String
            strSql = "UPDATE [KPIProduction]" & _
                     " SET [TransactionPC] = @TransactionPC, [OperatorCode] = @OperatorCode, [ReasonID] = @ReasonID, [ProductCode] = @ProductCode, [ProductPPMTarget] = @ProductPPMTarget, [ProductPPMActual] = @ProductPPMActual, [ProductCartonHourTarget] = @ProductCartonHourTarget, [ProductCartonHourActual] = @ProductCartonHourActual, [ProductUpTimeTarget] = @ProductUpTimeTarget, [ProductUpTimeActual] = @ProductUpTimeActual, [DailyRejectTarget] = @DailyRejectTarget, [DailyRejectActual] = @DailyRejectActual, [DailyDownTimeTarget] = @DailyDownTimeTarget, [DailyDownTimeActual] = @DailyDownTimeActual, [DailyUpTimeActual] = @DailyUpTimeActual, [ProductSelectionGUID] = @ProductSelectionGUID, [CreatedDate] = @CreatedDate" & _
                     " WHERE [ProductionID] = @ProductionID"

            ' Execute SQL against connection.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                ' Add key parameter
                scCommand.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = drRow("ProductionID")

                ' Add row values
                scCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = drRow("TransactionPC")
                ' A NULL column in a DataRow already holds DBNull.Value and passes straight
                ' through as NULL, so no Nothing check is needed here, unlike the value overload.
                scCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = drRow("OperatorCode")
                scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow("ReasonID")
                scCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = drRow("ProductCode")
                scCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = drRow("ProductPPMTarget")
                scCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = drRow("ProductPPMActual")
                scCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = drRow("ProductCartonHourTarget")
                scCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = drRow("ProductCartonHourActual")
                scCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = drRow("ProductUpTimeTarget")
                scCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = drRow("ProductUpTimeActual")
                scCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = drRow("DailyRejectTarget")
                scCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = drRow("DailyRejectActual")
                scCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = drRow("DailyDownTimeTarget")
                scCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = drRow("DailyDownTimeActual")
                scCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = drRow("DailyUpTimeActual")
                scCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = drRow("ProductSelectionGUID")
                scCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = drRow("CreatedDate")

                ' Execute query.
                scCommand.ExecuteNonQuery()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Update: Error updating record in table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region " clsDbPCSKPIProduction.Update: Update Method for table ""KPIProduction"" by ProductionID and aspParams within a transaction. "
    ' *******************************************************************************************
    ' * clsDbPCSKPIProduction.Update: Update method for table "KPIProduction" by ProductionID and aspParams.
    ' *
    ' * Inputs:  Connection and a Transaction, ProductionID and a list of column parameters.
    ' * Returns: Nothing.
    ' *
    ' *******************************************************************************************
    ''' <summary>
    ''' Updates a record in table "KPIProduction" using given parameters.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database.</param>
    ''' <param name="stTransaction">A transaction object you are involved in.</param>
    ''' <param name="lngProductionID">The unique key to match against for the row to update in the table.</param>
    ''' <param name="aspParams">The columns to update.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                                       ByVal stTransaction As SqlTransaction, _
                                       ByVal lngProductionID As Long, _
                                       ByVal ParamArray aspParams() As SqlParameter)
        ' Same column rules as the overload without a transaction, but the command is enlisted in
        ' stTransaction. The change commits or rolls back with it, and the connection must be open
        ' and own that transaction.
        Try
            ' Build update SQL statement.
            Dim aCols As New List(Of String)
            Dim strSql As String
            ' An empty aspParams leaves the SET list empty, and the server rejects the statement.
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' Only leading '@' characters are stripped, so "@CreatedDate" updates
                ' [CreatedDate]. Duplicate names or a parameter named "@ProductionID" are rejected
                ' by the server as in the other parameter overload.
                aCols.Add("[" & prm.ParameterName.TrimStart("@"c) & "] = " & prm.ParameterName)
            Next
            ' The caller's parameters are added after the key, so they must be new objects not
            ' already attached to another command.
            strSql = "UPDATE [KPIProduction]" & _
                     " SET " & String.Join(", ", aCols.ToArray) & _
                     " WHERE [ProductionID] = @ProductionID"

            ' Execute SQL against connection.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                ' Add Key parameter
                scCommand.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = lngProductionID

                ' Add row values
                scCommand.Parameters.AddRange(aspParams)

                ' Execute query.
                scCommand.ExecuteNonQuery()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.Update: Error updating record in table ""KPIProduction"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region " clsDbPCSKPIProduction.GetDataRow: Retrieval Methods for a single row of table ""KPIProduction"". "
    ''' <summary>
    ''' Returns the first row of table "KPIProduction", or Nothing if the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow() As DataRow
        ' No ORDER BY is given, so the server returns rows in no fixed order and which row comes
        ' first is not guaranteed. The whole table is read just to take one row.
        Dim drRow As DataRow = Nothing
        Try
            ' Build select SQL statement.
            Dim strSql As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            ' Execute SQL against a new connection.
            Using scConnection As New SqlConnection(mdlDecleration.g_strConnectionString)
                ' Each read opens its own connection from the shared connection string, so it runs
                ' outside any transaction the caller holds for an Update.
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New DataTable("KPIProduction")
                            sdaAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                drRow = dtTable.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    ''' <summary>
    ''' Returns the first row of table "KPIProduction" matching all given column parameters exactly.
    ''' </summary>
    ''' <param name="aspParams">The columns to match.</param>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As DataRow
        Dim drRow As DataRow = Nothing
        Try
            ' Build select SQL statement.
            Dim strSql As String
            Dim prm As SqlParameter
            Dim aWhere As New List(Of String)
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            For Each prm In aspParams
                If Not prm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' Trim removes '@' from both ends, so "@OperatorCode" gives "[OperatorCode] =
                ' @OperatorCode". Conditions are joined with AND, so a row must match every given
                ' column. Under the server's default ANSI_NULLS setting, a DBNull value compared
                ' with = matches no row.
                aWhere.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            ' With no parameters no WHERE clause is added, and the result equals the overload
            ' without arguments.
            If aWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' Execute SQL against a new connection.
            Using scConnection As New SqlConnection(mdlDecleration.g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' The caller's parameter objects join this command's collection, so the same
                    ' objects cannot be passed to another call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New DataTable("KPIProduction")
                            sdaAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                drRow = dtTable.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    ''' <summary>
    ''' Returns the first row of table "KPIProduction" matching all given column parameters, using LIKE for string values.
    ''' </summary>
    ''' <param name="aspParams">The columns to match.</param>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As DataRow
        Dim drRow As DataRow = Nothing
        Try
            ' Build select SQL statement.
            Dim strSql As String
            Dim prm As SqlParameter
            Dim aWhere As New List(Of String)
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"
            For Each prm In aspParams
                If Not prm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' Only parameters whose Value is a String use LIKE, and the caller supplies any
                ' wildcards. For example, "@ProductCode" with value "AB%" matches every code
                ' starting with AB. A string with no '%' or '_' acts as an exact match, and any
                ' '%' or '_' inside a value acts as a wildcard.
                If TypeOf prm.Value Is String Then
                    aWhere.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    ' DBNull, numbers, GUIDs and dates use =, so only string columns get pattern
                    ' matching.
                    aWhere.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If
            Next
            ' With no parameters the whole table is read and the first row in server order is
            ' returned.
            If aWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' Execute SQL against a new connection.
            Using scConnection As New SqlConnection(mdlDecleration.g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New DataTable("KPIProduction")
                            sdaAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                drRow = dtTable.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    ''' <summary>
    ''' Returns the row of table "KPIProduction" with the given ProductionID, or Nothing if not found.
    ''' </summary>
    ''' <param name="lngProductionID">The unique key of the row.</param>
    Friend Shared Function GetDataRow(ByVal lngProductionID As Long) As DataRow
        Dim drRow As DataRow = Nothing
        Try
            ' Build select SQL statement.
            Dim strSql As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] WHERE [ProductionID] = @ProductionID"

            ' Execute SQL against a new connection.
            Using scConnection As New SqlConnection(mdlDecleration.g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' AddWithValue infers BigInt from the Long, which matches the key type the
                    ' Update overloads send.
                    scCommand.Parameters.AddWithValue("@ProductionID", lngProductionID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New DataTable("KPIProduction")
                            sdaAdapter.Fill(dtTable)
                            ' Returns Nothing when no row has this key.
                            If dtTable.Rows.Count > 0 Then
                                drRow = dtTable.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function
#End Region

#Region " clsDbPCSKPIProduction.GetDataTable: Retrieval Methods for table ""KPIProduction"". "
    ''' <summary>
    ''' Returns all rows of table "KPIProduction".
    ''' </summary>
    Friend Shared Function GetDataTable() As DataTable
        Dim dtTable As DataTable
        Try
            ' Build select SQL statement.
            Dim strSql As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction]"

            ' Execute SQL against a new connection.
            Using scConnection As New SqlConnection(mdlDecleration.g_strConnectionString)
                ' The table is created new on each call and handed to the caller; an empty table,
                ' not Nothing, is returned when KPIProduction has no rows.
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dtTable = New DataTable("KPIProduction")
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
        ' This is reached only after dtTable has been assigned, because every failure above ends
        ' in a throw.
        Return dtTable
    End Function

    ''' <summary>
    ''' Returns all rows of table "KPIProduction" in the given order.
    ''' </summary>
    ''' <param name="strOrderBy">The columns to sort by, each optionally followed by ASC or DESC.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As DataTable
        Dim dtTable As DataTable
        Try
            ' Validate sort clause against the table's columns.
            Dim astrColumns() As String = {"ProductionID", "TransactionPC", "OperatorCode", "ReasonID", "ProductCode", "ProductPPMTarget", "ProductPPMActual", "ProductCartonHourTarget", "ProductCartonHourActual", "ProductUpTimeTarget", "ProductUpTimeActual", "DailyRejectTarget", "DailyRejectActual", "DailyDownTimeTarget", "DailyDownTimeActual", "DailyUpTimeActual", "ProductSelectionGUID", "CreatedDate"}
            ' strOrderBy is appended to the ORDER BY text exactly as given, so every
            ' comma-separated part is checked first. Each part must be one name from astrColumns,
            ' in any case and optionally in square brackets, optionally followed by ASC or DESC.
            ' For example, "CreatedDate DESC, [ProductionID]" passes. "CreatedDate DESC NULLS"
            ' (three tokens) and "CreatedDate," (empty last part) are rejected.
            For Each strPart As String In strOrderBy.Split(","c)
                ' Only spaces separate tokens, so a tab between a column name and its direction
                ' leaves one token that matches no column and is rejected.
                Dim astrTokens() As String = strPart.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If astrTokens.Length = 0 OrElse astrTokens.Length > 2 _
                   OrElse Not astrColumns.Contains(astrTokens(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) _
                   OrElse (astrTokens.Length = 2 AndAlso Not (String.Equals(astrTokens(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrTokens(1), "DESC", StringComparison.OrdinalIgnoreCase))) Then
                    ' An empty strOrderBy yields one empty part and ends here as well. Because
                    ' this throw sits inside the Try, the caller receives it wrapped again by the
                    ' handler below, with this exception as InnerException.
                    Throw New ApplicationException("Invalid sort order: " & strOrderBy)
                End If
            Next

            ' Build select SQL statement.
            Dim strSql As String = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] FROM [KPIProduction] ORDER BY " & strOrderBy

            ' Execute SQL against a new connection.
            Using scConnection As New SqlConnection(mdlDecleration.g_strConnectionString)
                ' The sort is applied by the server, so ties on the given columns come back in no
                ' fixed order.
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dtTable = New DataTable("KPIProduction")
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function
#End Region

End Class
