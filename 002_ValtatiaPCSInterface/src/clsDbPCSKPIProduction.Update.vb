' Writes one row of the KPIProduction table back to SQL Server, matched by its ProductionID key,
' through five Update overloads. Two overloads take typed values, with nullable types for columns
' that may be NULL, and two take a DataRow. In each of those pairs, one overload opens its own
' connection from g_strConnectionString and the other runs on a connection the caller supplies and
' keeps open. The typed and DataRow forms always overwrite all seventeen non-key columns, while
' the SqlParameter form builds its SET list from only the parameters it is given. Every overload
' lets ThreadAbortException through and rethrows any other failure as an ApplicationException that
' carries the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPCSKPIProduction

#Region " UPDATE "

    ' Updates one row in the table [KPIProduction].
    ' Requires the following parameters (18 required, 0 optional):
    ' Long lngProductionID [KEY]
    ' String strTransactionPC
    ' Int32? intOperatorCode
    ' Int32? intReasonID
    ' String strProductCode
    ' Int32? intProductPPMTarget
    ' Int32? intProductPPMActual
    ' Int32? intProductCartonHourTarget
    ' Int32? intProductCartonHourActual
    ' String strProductUpTimeTarget
    ' String strProductUpTimeActual
    ' String strDailyRejectTarget
    ' String strDailyRejectActual
    ' String strDailyDownTimeTarget
    ' String strDailyDownTimeActual
    ' String strDailyUpTimeActual
    ' Guid? guidProductSelectionGUID
    ' DateTime? dtCreatedDate

    ' Typed Update method (18 required parameters, 0 optional parameters)
    Friend Shared Sub Update(lngProductionID As Long, strTransactionPC As String, intOperatorCode As Int32?, intReasonID As Int32?, strProductCode As String, _
                             intProductPPMTarget As Int32?, intProductPPMActual As Int32?, intProductCartonHourTarget As Int32?, intProductCartonHourActual As Int32?, strProductUpTimeTarget As String, _
                             strProductUpTimeActual As String, strDailyRejectTarget As String, strDailyRejectActual As String, strDailyDownTimeTarget As String, strDailyDownTimeActual As String, _
                             strDailyUpTimeActual As String, guidProductSelectionGUID As Guid?, dtCreatedDate As DateTime?)

        ' Building the statement, opening the connection and executing all sit in one Try, so any
        ' failure from these steps reaches the same wrapping Catch below.
        Try
            ' The SET list names all seventeen non-key columns, so this overload replaces the
            ' whole row. A Nothing argument does not leave a column unchanged; it stores NULL in
            ' that column. Use the SqlParameter overload to change only some columns.
            Dim strSQL As String = "UPDATE" & _
                                   " [KPIProduction]" & _
                                   " SET" & _
                                   " [TransactionPC] = @TransactionPC," & _
                                   " [OperatorCode] = @OperatorCode," & _
                                   " [ReasonID] = @ReasonID," & _
                                   " [ProductCode] = @ProductCode," & _
                                   " [ProductPPMTarget] = @ProductPPMTarget," & _
                                   " [ProductPPMActual] = @ProductPPMActual," & _
                                   " [ProductCartonHourTarget] = @ProductCartonHourTarget," & _
                                   " [ProductCartonHourActual] = @ProductCartonHourActual," & _
                                   " [ProductUpTimeTarget] = @ProductUpTimeTarget," & _
                                   " [ProductUpTimeActual] = @ProductUpTimeActual," & _
                                   " [DailyRejectTarget] = @DailyRejectTarget," & _
                                   " [DailyRejectActual] = @DailyRejectActual," & _
                                   " [DailyDownTimeTarget] = @DailyDownTimeTarget," & _
                                   " [DailyDownTimeActual] = @DailyDownTimeActual," & _
                                   " [DailyUpTimeActual] = @DailyUpTimeActual," & _
                                   " [ProductSelectionGUID] = @ProductSelectionGUID," & _
                                   " [CreatedDate] = @CreatedDate" & _
                                   " WHERE" & _
                                   " [ProductionID] = @ProductionID"

            ' Each call opens and disposes its own connection from the shared
            ' g_strConnectionString, so separate calls share no connection or transaction. The
            ' overloads that take a SqlConnection let several writes run on one connection.
            Using cnDB As New SqlClient.SqlConnection(g_strConnectionString)
                ' The connection must be open before ExecuteNonQuery, because SqlCommand will not
                ' run on a closed connection.
                cnDB.Open()
                Using cmdDB As New SqlClient.SqlCommand(strSQL, cnDB)
                    ' The key parameter is always supplied and cannot be NULL because Long is not
                    ' nullable. SqlClient binds parameters by name, so adding @ProductionID first
                    ' works even though it appears last in the SQL text.
                    cmdDB.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = lngProductionID
                    ' Nothing must become DBNull.Value. SqlClient treats a parameter whose Value
                    ' is Nothing as not supplied, and the server then rejects the statement for a
                    ' missing parameter; DBNull.Value sends an explicit NULL instead. No size is
                    ' given for VarChar, so SqlClient sizes the parameter from the string's
                    ' length.
                    If strTransactionPC Is Nothing Then
                        cmdDB.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = strTransactionPC
                    End If

                    ' An Int32? with no value tests as Nothing here. With a value such as 42, it
                    ' is boxed and sent as an Int. The same Nothing-to-DBNull pattern repeats for
                    ' each nullable column below.
                    If intOperatorCode Is Nothing Then
                        cmdDB.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = intOperatorCode
                    End If

                    If intReasonID Is Nothing Then
                        cmdDB.Parameters.Add("@ReasonID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
                    End If

                    If strProductCode Is Nothing Then
                        cmdDB.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = strProductCode
                    End If

                    If intProductPPMTarget Is Nothing Then
                        cmdDB.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = intProductPPMTarget
                    End If

                    If intProductPPMActual Is Nothing Then
                        cmdDB.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = intProductPPMActual
                    End If

                    If intProductCartonHourTarget Is Nothing Then
                        cmdDB.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = intProductCartonHourTarget
                    End If

                    If intProductCartonHourActual Is Nothing Then
                        cmdDB.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = intProductCartonHourActual
                    End If

                    If strProductUpTimeTarget Is Nothing Then
                        cmdDB.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = strProductUpTimeTarget
                    End If

                    If strProductUpTimeActual Is Nothing Then
                        cmdDB.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = strProductUpTimeActual
                    End If

                    If strDailyRejectTarget Is Nothing Then
                        cmdDB.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = strDailyRejectTarget
                    End If

                    If strDailyRejectActual Is Nothing Then
                        cmdDB.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = strDailyRejectActual
                    End If

                    If strDailyDownTimeTarget Is Nothing Then
                        cmdDB.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = strDailyDownTimeTarget
                    End If

                    If strDailyDownTimeActual Is Nothing Then
                        cmdDB.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = strDailyDownTimeActual
                    End If

                    If strDailyUpTimeActual Is Nothing Then
                        cmdDB.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = strDailyUpTimeActual
                    End If

                    ' The Guid? is sent as UniqueIdentifier when it has a value, and as a NULL
                    ' column value when it is Nothing.
                    If guidProductSelectionGUID Is Nothing Then
                        cmdDB.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = guidProductSelectionGUID
                    End If

                    ' SqlDbType.DateTime has a narrower range than .NET DateTime. A value outside
                    ' it, such as DateTime.MinValue, fails only when the command executes and then
                    ' arrives as the wrapped ApplicationException.
                    If dtCreatedDate Is Nothing Then
                        cmdDB.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = dtCreatedDate
                    End If


                    ' The affected-row count from ExecuteNonQuery is discarded. If ProductionID
                    ' matches no row, nothing changes and the call still returns normally, so
                    ' callers cannot tell a missing row from a successful update.
                    cmdDB.ExecuteNonQuery()

                End Using ' cmdDB
                ' This Close runs only on the success path. If an exception is thrown, the Using
                ' block's Dispose closes the connection instead.
                cnDB.Close()
            End Using ' cnDB

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so the general Catch below does not wrap
            ' it, and its type stays visible to code that deals with thread aborts.
            Throw

        Catch ex As Exception
            ' Every other failure becomes an ApplicationException whose message starts with the
            ' method and table names. Its InnerException keeps the original, for example a
            ' SqlException from a constraint violation. Callers who need the SQL error number must
            ' read it from InnerException.
            Throw New ApplicationException("clsDbPCSKPIProduction.Update: Error updating record in table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Sub


    ' Updates one row in the table [KPIProduction].
    ' The data row must correspond to the table [KPIProduction] and include the following columns:
    '   ProductionID
    '   TransactionPC
    '   OperatorCode
    '   ReasonID
    '   ProductCode
    '   ProductPPMTarget
    '   ProductPPMActual
    '   ProductCartonHourTarget
    '   ProductCartonHourActual
    '   ProductUpTimeTarget
    '   ProductUpTimeActual
    '   DailyRejectTarget
    '   DailyRejectActual
    '   DailyDownTimeTarget
    '   DailyDownTimeActual
    '   DailyUpTimeActual
    '   ProductSelectionGUID
    '   CreatedDate

    ' DataRow Update method
    Friend Shared Sub Update(drRow As DataRow)

        ' The statement, connection handling and error wrapping match the typed overload above.
        ' The only difference is that the values come from a DataRow instead of arguments.
        Try
            ' The row's current value for every non-key column is written, so a DataRow overwrites
            ' the whole stored row just as the typed form does.
            Dim strSQL As String = "UPDATE" & _
                                   " [KPIProduction]" & _
                                   " SET" & _
                                   " [TransactionPC] = @TransactionPC," & _
                                   " [OperatorCode] = @OperatorCode," & _
                                   " [ReasonID] = @ReasonID," & _
                                   " [ProductCode] = @ProductCode," & _
                                   " [ProductPPMTarget] = @ProductPPMTarget," & _
                                   " [ProductPPMActual] = @ProductPPMActual," & _
                                   " [ProductCartonHourTarget] = @ProductCartonHourTarget," & _
                                   " [ProductCartonHourActual] = @ProductCartonHourActual," & _
                                   " [ProductUpTimeTarget] = @ProductUpTimeTarget," & _
                                   " [ProductUpTimeActual] = @ProductUpTimeActual," & _
                                   " [DailyRejectTarget] = @DailyRejectTarget," & _
                                   " [DailyRejectActual] = @DailyRejectActual," & _
                                   " [DailyDownTimeTarget] = @DailyDownTimeTarget," & _
                                   " [DailyDownTimeActual] = @DailyDownTimeActual," & _
                                   " [DailyUpTimeActual] = @DailyUpTimeActual," & _
                                   " [ProductSelectionGUID] = @ProductSelectionGUID," & _
                                   " [CreatedDate] = @CreatedDate" & _
                                   " WHERE" & _
                                   " [ProductionID] = @ProductionID"

            ' The connection is opened and disposed per call from g_strConnectionString. The row's
            ' DataTable and any DataAdapter play no part in the write.
            Using cnDB As New SqlClient.SqlConnection(g_strConnectionString)
                cnDB.Open()
                Using cmdDB As New SqlClient.SqlCommand(strSQL, cnDB)
                    ' DataRow.Item already returns DBNull.Value for null cells, so values pass
                    ' straight through with no Nothing check. For a modified row, Item yields the
                    ' current version rather than the original. A deleted row, a missing column
                    ' name or a drRow of Nothing throws here, and the Catch below wraps that
                    ' error.
                    cmdDB.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = drRow.Item("ProductionID")
                    cmdDB.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = drRow.Item("TransactionPC")
                    ' Each cell must convert to the declared SqlDbType. For example, a String cell
                    ' that is not numeric cannot convert to Int, and that mismatch surfaces only
                    ' when the command executes.
                    cmdDB.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = drRow.Item("OperatorCode")
                    cmdDB.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow.Item("ReasonID")
                    cmdDB.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = drRow.Item("ProductCode")
                    cmdDB.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = drRow.Item("ProductPPMTarget")
                    cmdDB.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = drRow.Item("ProductPPMActual")
                    cmdDB.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = drRow.Item("ProductCartonHourTarget")
                    cmdDB.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = drRow.Item("ProductCartonHourActual")
                    cmdDB.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = drRow.Item("ProductUpTimeTarget")
                    cmdDB.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = drRow.Item("ProductUpTimeActual")
                    cmdDB.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = drRow.Item("DailyRejectTarget")
                    cmdDB.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = drRow.Item("DailyRejectActual")
                    cmdDB.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = drRow.Item("DailyDownTimeTarget")
                    cmdDB.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = drRow.Item("DailyDownTimeActual")
                    cmdDB.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = drRow.Item("DailyUpTimeActual")
                    cmdDB.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = drRow.Item("ProductSelectionGUID")
                    cmdDB.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = drRow.Item("CreatedDate")

                    ' As with the typed form, a ProductionID that matches nothing updates zero
                    ' rows without error. The DataRow's RowState is not touched here, so calling
                    ' AcceptChanges is left to the caller.
                    cmdDB.ExecuteNonQuery()

                End Using ' cmdDB
                ' This Close runs on success only; on an exception, Dispose at End Using closes
                ' the connection.
                cnDB.Close()
            End Using ' cnDB

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException passes through unwrapped, as in the other overloads.
            Throw

        Catch ex As Exception
            ' Any other error is wrapped with the same message prefix, and the original is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbPCSKPIProduction.Update: Error updating record in table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Sub


    ' Updates one row in the table [KPIProduction].
    ' Requires the following parameters (1 required, 17 optional):
    ' Long tblKPIProduction.ProductionID [KEY]
    ' String tblKPIProduction.TransactionPC
    ' Int32 tblKPIProduction.OperatorCode
    ' Int32 tblKPIProduction.ReasonID
    ' String tblKPIProduction.ProductCode
    ' Int32 tblKPIProduction.ProductPPMTarget
    ' Int32 tblKPIProduction.ProductPPMActual
    ' Int32 tblKPIProduction.ProductCartonHourTarget
    ' Int32 tblKPIProduction.ProductCartonHourActual
    ' String tblKPIProduction.ProductUpTimeTarget
    ' String tblKPIProduction.ProductUpTimeActual
    ' String tblKPIProduction.DailyRejectTarget
    ' String tblKPIProduction.DailyRejectActual
    ' String tblKPIProduction.DailyDownTimeTarget
    ' String tblKPIProduction.DailyDownTimeActual
    ' String tblKPIProduction.DailyUpTimeActual
    ' Guid tblKPIProduction.ProductSelectionGUID
    ' DateTime tblKPIProduction.CreatedDate

    ' SqlParameter() Update method (17 optional parameters)
    Friend Shared Sub Update(lngProductionID As Long, _
                             ParamArray aspParams() As System.Data.SqlClient.SqlParameter)

        ' strSQL is assembled at run time from the caller's parameter names, unlike the fixed
        ' statements in the other overloads.
        Dim strSQL As String
        ' listFields collects one "[Column] = @Column" fragment for each supplied parameter, in
        ' the order the parameters were passed.
        Dim listFields As New List(Of String)

        ' The name check and the SQL build are inside the Try, so a rejected name comes out
        ' wrapped like a database error.
        Try
            ' Build SQL statement

            For Each param As SqlClient.SqlParameter In aspParams
                ' Only the leading '@' is checked. The rest of the name is copied into the SQL as
                ' a column name, so it must match a KPIProduction column exactly or the server
                ' rejects the statement. This Throw is caught by the general Catch below, so the
                ' caller receives it with the method-and-table prefix added.
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' For example, a parameter named "@ReasonID" yields the fragment "[ReasonID] =
                ' @ReasonID". The column name comes directly from ParameterName with the '@'
                ' removed.
                listFields.Add("[" & param.ParameterName.TrimStart("@"c) & "] = " & param.ParameterName)
            Next param

            ' For parameters "@ReasonID" and "@ProductCode", the statement reads "UPDATE
            ' [KPIProduction] SET [ReasonID] = @ReasonID, [ProductCode] = @ProductCode WHERE
            ' [ProductionID] = @ProductionID". With no parameters, the SET list is empty, the
            ' server rejects the statement, and the error comes back as the wrapped
            ' ApplicationException.
            strSQL = "UPDATE" & _
                     " [KPIProduction]" & _
                     " SET " & String.Join(", ", listFields.ToArray) & _
                     " WHERE" & _
                     " [ProductionID] = @ProductionID"

            ' This overload opens and disposes its own connection from g_strConnectionString, like
            ' the other overloads that take no SqlConnection.
            Using cnDB As New SqlClient.SqlConnection(g_strConnectionString)
                cnDB.Open()
                Using cmdDB As New SqlClient.SqlCommand(strSQL, cnDB)
                    ' The key is bound here, so aspParams must not also contain "@ProductionID".
                    ' That would add a "[ProductionID] = @ProductionID" item to the SET list and a
                    ' second parameter with the same name, and the statement would fail.
                    cmdDB.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = lngProductionID
                    ' AddRange adds the caller's own SqlParameter objects, so their SqlDbType,
                    ' Size and Value are whatever the caller set. To store NULL, the caller must
                    ' set Value to DBNull.Value, as the typed overloads do. A SqlParameter that
                    ' already belongs to another command's collection cannot be added and throws.
                    cmdDB.Parameters.AddRange(aspParams)

                    ' Only the named columns change, and every column not passed keeps its stored
                    ' value. That is the behavioural difference from the typed and DataRow
                    ' overloads. A ProductionID with no matching row still raises no error.
                    cmdDB.ExecuteNonQuery()

                End Using ' cmdDB
                ' This Close runs on success; Dispose at End Using closes the connection on
                ' failure.
                cnDB.Close()
            End Using ' cnDB

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown without wrapping.
            Throw

        Catch ex As Exception
            ' Other errors, including the missing-'@' check above, are wrapped here with the
            ' original as InnerException.
            Throw New ApplicationException("clsDbPCSKPIProduction.Update: Error updating record in table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Sub


    ' Updates one row in the table [KPIProduction].
    ' Requires the following parameters (19 required, 0 optional):
    ' SqlConnection scConnection
    ' Long lngProductionID [KEY]
    ' String strTransactionPC
    ' Int32? intOperatorCode
    ' Int32? intReasonID
    ' String strProductCode
    ' Int32? intProductPPMTarget
    ' Int32? intProductPPMActual
    ' Int32? intProductCartonHourTarget
    ' Int32? intProductCartonHourActual
    ' String strProductUpTimeTarget
    ' String strProductUpTimeActual
    ' String strDailyRejectTarget
    ' String strDailyRejectActual
    ' String strDailyDownTimeTarget
    ' String strDailyDownTimeActual
    ' String strDailyUpTimeActual
    ' Guid? guidProductSelectionGUID
    ' DateTime? dtCreatedDate

    ' Typed Update method (19 required parameters, 0 optional parameters)
    Friend Shared Sub Update(scConnection As SqlConnection, lngProductionID As Long, strTransactionPC As String, intOperatorCode As Int32?, intReasonID As Int32?, strProductCode As String, _
                             intProductPPMTarget As Int32?, intProductPPMActual As Int32?, intProductCartonHourTarget As Int32?, intProductCartonHourActual As Int32?, strProductUpTimeTarget As String, _
                             strProductUpTimeActual As String, strDailyRejectTarget As String, strDailyRejectActual As String, strDailyDownTimeTarget As String, strDailyDownTimeActual As String, _
                             strDailyUpTimeActual As String, guidProductSelectionGUID As Guid?, dtCreatedDate As DateTime?)

        ' This overload uses the caller's connection and neither opens nor closes it. The
        ' connection must already be open when the method is called, and it stays open afterwards,
        ' so several updates can share one connection.
        Try
            ' Like the first typed overload, this SET list overwrites all seventeen non-key
            ' columns, and a Nothing argument stores NULL.
            Dim strSQL As String = "UPDATE" & _
                                   " [KPIProduction]" & _
                                   " SET" & _
                                   " [TransactionPC] = @TransactionPC," & _
                                   " [OperatorCode] = @OperatorCode," & _
                                   " [ReasonID] = @ReasonID," & _
                                   " [ProductCode] = @ProductCode," & _
                                   " [ProductPPMTarget] = @ProductPPMTarget," & _
                                   " [ProductPPMActual] = @ProductPPMActual," & _
                                   " [ProductCartonHourTarget] = @ProductCartonHourTarget," & _
                                   " [ProductCartonHourActual] = @ProductCartonHourActual," & _
                                   " [ProductUpTimeTarget] = @ProductUpTimeTarget," & _
                                   " [ProductUpTimeActual] = @ProductUpTimeActual," & _
                                   " [DailyRejectTarget] = @DailyRejectTarget," & _
                                   " [DailyRejectActual] = @DailyRejectActual," & _
                                   " [DailyDownTimeTarget] = @DailyDownTimeTarget," & _
                                   " [DailyDownTimeActual] = @DailyDownTimeActual," & _
                                   " [DailyUpTimeActual] = @DailyUpTimeActual," & _
                                   " [ProductSelectionGUID] = @ProductSelectionGUID," & _
                                   " [CreatedDate] = @CreatedDate" & _
                                   " WHERE" & _
                                   " [ProductionID] = @ProductionID"

                ' The command is bound only to scConnection and has no SqlTransaction assigned. If
                ' the caller has begun a local transaction on that connection, SqlClient refuses
                ' to execute the command.
                Using cmdDB As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' Parameter binding matches the first typed overload: the key is always sent,
                    ' and each Nothing argument below becomes DBNull.Value so the server receives
                    ' NULL rather than a missing parameter.
                    cmdDB.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = lngProductionID
                    ' String arguments map Nothing to NULL. An empty string is not Nothing, so it
                    ' is stored as a zero-length value.
                    If strTransactionPC Is Nothing Then
                        cmdDB.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = strTransactionPC
                    End If

                    If intOperatorCode Is Nothing Then
                        cmdDB.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = intOperatorCode
                    End If

                    If intReasonID Is Nothing Then
                        cmdDB.Parameters.Add("@ReasonID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
                    End If

                    If strProductCode Is Nothing Then
                        cmdDB.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = strProductCode
                    End If

                    If intProductPPMTarget Is Nothing Then
                        cmdDB.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = intProductPPMTarget
                    End If

                    If intProductPPMActual Is Nothing Then
                        cmdDB.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = intProductPPMActual
                    End If

                    If intProductCartonHourTarget Is Nothing Then
                        cmdDB.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = intProductCartonHourTarget
                    End If

                    If intProductCartonHourActual Is Nothing Then
                        cmdDB.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = intProductCartonHourActual
                    End If

                    If strProductUpTimeTarget Is Nothing Then
                        cmdDB.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = strProductUpTimeTarget
                    End If

                    If strProductUpTimeActual Is Nothing Then
                        cmdDB.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = strProductUpTimeActual
                    End If

                    If strDailyRejectTarget Is Nothing Then
                        cmdDB.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = strDailyRejectTarget
                    End If

                    If strDailyRejectActual Is Nothing Then
                        cmdDB.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = strDailyRejectActual
                    End If

                    If strDailyDownTimeTarget Is Nothing Then
                        cmdDB.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = strDailyDownTimeTarget
                    End If

                    If strDailyDownTimeActual Is Nothing Then
                        cmdDB.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = strDailyDownTimeActual
                    End If

                    If strDailyUpTimeActual Is Nothing Then
                        cmdDB.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = strDailyUpTimeActual
                    End If

                    If guidProductSelectionGUID Is Nothing Then
                        cmdDB.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = guidProductSelectionGUID
                    End If

                    If dtCreatedDate Is Nothing Then
                        cmdDB.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDB.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = dtCreatedDate
                    End If


                    ' If scConnection is Nothing or closed, ExecuteNonQuery throws, and the Catch
                    ' wraps that like any other error. Zero matching rows is still not an error.
                    cmdDB.ExecuteNonQuery()

                End Using ' cmdDB

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException passes through unwrapped.
            Throw

        Catch ex As Exception
            ' Other failures are wrapped with the method-and-table prefix. The caller's connection
            ' is left as it was, open or not, because this method never closes it.
            Throw New ApplicationException("clsDbPCSKPIProduction.Update: Error updating record in table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Sub


    ' Updates one row in the table [KPIProduction].
    ' The data row must correspond to the table [KPIProduction] and include the following columns:
    '   ProductionID
    '   TransactionPC
    '   OperatorCode
    '   ReasonID
    '   ProductCode
    '   ProductPPMTarget
    '   ProductPPMActual
    '   ProductCartonHourTarget
    '   ProductCartonHourActual
    '   ProductUpTimeTarget
    '   ProductUpTimeActual
    '   DailyRejectTarget
    '   DailyRejectActual
    '   DailyDownTimeTarget
    '   DailyDownTimeActual
    '   DailyUpTimeActual
    '   ProductSelectionGUID
    '   CreatedDate

    ' DataRow Update method
    Friend Shared Sub Update(scConnection As SqlConnection, drRow As DataRow)

        ' This overload combines the DataRow value source with a connection supplied by the
        ' caller. As in the typed overload above, the connection must already be open and is not
        ' closed here.
        Try
            ' All seventeen non-key columns are overwritten from the row, so a cell left as DBNull
            ' becomes NULL in the table.
            Dim strSQL As String = "UPDATE" & _
                                   " [KPIProduction]" & _
                                   " SET" & _
                                   " [TransactionPC] = @TransactionPC," & _
                                   " [OperatorCode] = @OperatorCode," & _
                                   " [ReasonID] = @ReasonID," & _
                                   " [ProductCode] = @ProductCode," & _
                                   " [ProductPPMTarget] = @ProductPPMTarget," & _
                                   " [ProductPPMActual] = @ProductPPMActual," & _
                                   " [ProductCartonHourTarget] = @ProductCartonHourTarget," & _
                                   " [ProductCartonHourActual] = @ProductCartonHourActual," & _
                                   " [ProductUpTimeTarget] = @ProductUpTimeTarget," & _
                                   " [ProductUpTimeActual] = @ProductUpTimeActual," & _
                                   " [DailyRejectTarget] = @DailyRejectTarget," & _
                                   " [DailyRejectActual] = @DailyRejectActual," & _
                                   " [DailyDownTimeTarget] = @DailyDownTimeTarget," & _
                                   " [DailyDownTimeActual] = @DailyDownTimeActual," & _
                                   " [DailyUpTimeActual] = @DailyUpTimeActual," & _
                                   " [ProductSelectionGUID] = @ProductSelectionGUID," & _
                                   " [CreatedDate] = @CreatedDate" & _
                                   " WHERE" & _
                                   " [ProductionID] = @ProductionID"

                ' Disposing the command at End Using does not dispose or close scConnection, which
                ' the caller still owns. No transaction is set on the command, so the same
                ' precondition about pending local transactions applies.
                Using cmdDB As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' Values are copied from drRow's current version exactly as in the DataRow
                    ' overload that opens its own connection. A missing column or a deleted row
                    ' throws, and that error is wrapped below.
                    cmdDB.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = drRow.Item("ProductionID")
                    cmdDB.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = drRow.Item("TransactionPC")
                    cmdDB.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = drRow.Item("OperatorCode")
                    cmdDB.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow.Item("ReasonID")
                    cmdDB.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = drRow.Item("ProductCode")
                    cmdDB.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = drRow.Item("ProductPPMTarget")
                    cmdDB.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = drRow.Item("ProductPPMActual")
                    cmdDB.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = drRow.Item("ProductCartonHourTarget")
                    cmdDB.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = drRow.Item("ProductCartonHourActual")
                    cmdDB.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = drRow.Item("ProductUpTimeTarget")
                    cmdDB.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = drRow.Item("ProductUpTimeActual")
                    cmdDB.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = drRow.Item("DailyRejectTarget")
                    cmdDB.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = drRow.Item("DailyRejectActual")
                    cmdDB.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = drRow.Item("DailyDownTimeTarget")
                    cmdDB.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = drRow.Item("DailyDownTimeActual")
                    cmdDB.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = drRow.Item("DailyUpTimeActual")
                    cmdDB.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = drRow.Item("ProductSelectionGUID")
                    cmdDB.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = drRow.Item("CreatedDate")

                    ' The affected-row count is ignored here too, so an unmatched key leaves the
                    ' table unchanged and raises no error.
                    cmdDB.ExecuteNonQuery()

                End Using ' cmdDB

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as-is.
            Throw

        Catch ex As Exception
            ' Every other exception is wrapped with the method-and-table prefix, and the original
            ' is kept as InnerException for callers that need the underlying SQL error.
            Throw New ApplicationException("clsDbPCSKPIProduction.Update: Error updating record in table ""KPIProduction"": " & ex.Message, ex)

        End Try

    End Sub


#End Region


End Class
