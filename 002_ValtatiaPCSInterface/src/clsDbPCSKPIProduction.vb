' Writes KPI production records into the KPIProduction table through four shared methods that
' differ in two ways: where the values come from (typed, nullable arguments or the columns of a
' DataRow) and who chooses ProductionID (the database's generated identity, read back afterwards,
' or the caller). Each call opens its own SqlConnection from the shared g_strConnectionString and
' sends one parameterised INSERT. For the generated-key variants it then runs SELECT @@Identity on
' that same connection before closing it. No method depends on another having run first, and no
' transaction spans more than one call. Failures other than thread aborts are rethrown as
' ApplicationException wrapping the original exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPCSKPIProduction

#Region " Insert Method "

    ''' <summary>
    ''' Insert record into table "KPIProduction".
    ''' </summary>
    ''' <returns>Newly generated ProductionID.</returns>
    Friend Shared Function Insert(ByVal strTransactionPC As String, ByVal intOperatorCode As Integer?, ByVal intReasonID As Integer?, ByVal strProductCode As String, ByVal intProductPPMTarget As Integer?, ByVal intProductPPMActual As Integer?, ByVal intProductCartonHourTarget As Integer?, ByVal intProductCartonHourActual As Integer?, ByVal strProductUpTimeTarget As String, ByVal strProductUpTimeActual As String, ByVal strDailyRejectTarget As String, ByVal strDailyRejectActual As String, ByVal strDailyDownTimeTarget As String, ByVal strDailyDownTimeActual As String, ByVal strDailyUpTimeActual As String, ByVal guidProductSelectionGUID As Guid?, ByVal dtCreatedDate As DateTime?) As Long

        '*** Get newly generated ProductionID.
        Dim lngProductionID As Long

        ' The Try covers building the SQL, opening the connection, both commands and the identity
        ' read, so any failure in those steps goes to the handlers below. The Return after End Try
        ' is reached only when every step succeeded, so a failure never yields the default 0 as a
        ' ProductionID.
        Try

            '*** Insert command.
            Dim strInsertCmd As String = "INSERT INTO [KPIProduction] " & _
                                         "([TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " & _
                                         "VALUES " & _
                                         "(@TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"

            '*** Insert record.
            Using Connection As New SqlConnection(g_strConnectionString)
                ' The connection is opened once for both commands because the identity query must
                ' run on this same open connection; @@Identity is scoped to the session, so a
                ' separate connection would not see the value generated by this insert.
                Connection.Open()

                '*** Insert.
                Using Command As New SqlCommand(strInsertCmd, Connection)

                    '*** Values to be inserted.
                    If (strTransactionPC Is Nothing) Then
                        ' A Nothing string is sent as SQL NULL through DBNull.Value, because
                        ' SqlClient does not send a parameter whose Value is Nothing as NULL. An
                        ' empty string is not Nothing, so it is stored as an empty varchar rather
                        ' than NULL.
                        Command.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        ' No size is given for VarChar parameters, so SqlClient takes the size
                        ' from the length of the string supplied.
                        Command.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = strTransactionPC
                    End If

                    ' Nullable integers follow the same rule: no value becomes DBNull. For
                    ' example, intOperatorCode = Nothing stores NULL in OperatorCode, while
                    ' intOperatorCode = 0 stores 0, so 0 cannot stand for an absent value.
                    If Not intOperatorCode.HasValue Then
                        Command.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = DBNull.Value
                    Else
                        ' Assigning the Integer? itself works because boxing a nullable that has a
                        ' value boxes the plain Integer, which the Int parameter accepts.
                        Command.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = intOperatorCode
                    End If

                    If Not intReasonID.HasValue Then
                        Command.Parameters.Add("@ReasonID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
                    End If

                    If (strProductCode Is Nothing) Then
                        Command.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = strProductCode
                    End If

                    If Not intProductPPMTarget.HasValue Then
                        Command.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = intProductPPMTarget
                    End If

                    If Not intProductPPMActual.HasValue Then
                        Command.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = intProductPPMActual
                    End If

                    If Not intProductCartonHourTarget.HasValue Then
                        Command.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = intProductCartonHourTarget
                    End If

                    If Not intProductCartonHourActual.HasValue Then
                        Command.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = intProductCartonHourActual
                    End If

                    ' The up-time, reject and down-time figures travel as VarChar strings, not
                    ' numbers, so the text is stored exactly as supplied, with no parsing or range
                    ' check in this method.
                    If (strProductUpTimeTarget Is Nothing) Then
                        Command.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = strProductUpTimeTarget
                    End If

                    If (strProductUpTimeActual Is Nothing) Then
                        Command.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = strProductUpTimeActual
                    End If

                    If (strDailyRejectTarget Is Nothing) Then
                        Command.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = strDailyRejectTarget
                    End If

                    If (strDailyRejectActual Is Nothing) Then
                        Command.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = strDailyRejectActual
                    End If

                    If (strDailyDownTimeTarget Is Nothing) Then
                        Command.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = strDailyDownTimeTarget
                    End If

                    If (strDailyDownTimeActual Is Nothing) Then
                        Command.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = strDailyDownTimeActual
                    End If

                    If (strDailyUpTimeActual Is Nothing) Then
                        Command.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = strDailyUpTimeActual
                    End If

                    ' A Guid? without a value becomes NULL in ProductSelectionGUID; with a value
                    ' it is sent as a native UniqueIdentifier, not as text.
                    If Not guidProductSelectionGUID.HasValue Then
                        Command.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = guidProductSelectionGUID
                    End If

                    ' Because CreatedDate is always in the column list, passing Nothing stores
                    ' NULL explicitly, and a column default, if the table has one, does not apply.
                    ' A DateTime below the range of the SQL datetime type, such as
                    ' DateTime.MinValue, fails when the command executes and surfaces as
                    ' ApplicationException.
                    If Not dtCreatedDate.HasValue Then
                        Command.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = dtCreatedDate
                    End If

                    ' The affected-row count from ExecuteNonQuery is ignored; success is taken
                    ' from the absence of an exception.
                    Command.ExecuteNonQuery()
                End Using

                '*** Get the newly generated ProductionID.
                Using Command As New SqlCommand("SELECT @@Identity", Connection)
                    ' ExecuteScalar returns the identity as a numeric (Decimal) value, which CLng
                    ' converts to Long. If no identity was generated in this session it returns
                    ' DBNull, CLng throws InvalidCastException, and the caller receives that
                    ' wrapped as ApplicationException.
                    lngProductionID = CLng(Command.ExecuteScalar)
                End Using

                ' Close runs only on the success path; when an exception escapes, disposing the
                ' connection at End Using closes it instead.
                Connection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' This handler must stay ahead of the general Exception handler, because VB takes the
            ' first matching Catch. That order keeps a thread abort from being relabelled as an
            ' insert failure.
            Throw 'Thread abort exception excluded.
        Catch ex As Exception
            ' Every other failure, whether from the connection, the SQL, a conversion or the
            ' identity read, is wrapped with the method and table in the message. The original is
            ' kept as InnerException, so callers can still inspect the underlying SqlException.
            Throw New ApplicationException("clsDbPCSKPIProduction.Insert: Error inserting record to table ""KPIProduction"": " & ex.Message, ex)
        End Try

        '*** Return the newly generated ProductionID.
        Return lngProductionID

    End Function

#End Region

#Region " Insert Method (For Maintain) "

    ''' <summary>
    ''' Insert record into table "KPIProduction" (For Maintain).
    ''' </summary>
    Friend Shared Sub Insert(ByVal lngProductionID As Long, ByVal strTransactionPC As String, ByVal intOperatorCode As Integer?, ByVal intReasonID As Integer?, ByVal strProductCode As String, ByVal intProductPPMTarget As Integer?, ByVal intProductPPMActual As Integer?, ByVal intProductCartonHourTarget As Integer?, ByVal intProductCartonHourActual As Integer?, ByVal strProductUpTimeTarget As String, ByVal strProductUpTimeActual As String, ByVal strDailyRejectTarget As String, ByVal strDailyRejectActual As String, ByVal strDailyDownTimeTarget As String, ByVal strDailyDownTimeActual As String, ByVal strDailyUpTimeActual As String, ByVal guidProductSelectionGUID As Guid?, ByVal dtCreatedDate As DateTime?)

        ' This overload matches the identity-generating Insert except that the caller supplies
        ' ProductionID. The column list therefore includes it, no identity read follows, and
        ' nothing is returned because the caller already holds the key.
        Try

            '*** Insert command.
            Dim strInsertCmd As String = "INSERT INTO [KPIProduction] " & _
                                         "([ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " & _
                                         "VALUES " & _
                                         "(@ProductionID, @TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"

            '*** Insert record.
            Using Connection As New SqlConnection(g_strConnectionString)
                ' Only one command runs on this connection, since no generated key has to be read
                ' back.
                Connection.Open()

                '*** Insert.
                Using Command As New SqlCommand(strInsertCmd, Connection)

                    '*** Values to be inserted.
                    Command.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = lngProductionID

                    ' The null-to-DBNull mapping below matches the identity-generating overload
                    ' column for column, so a change to one column's handling belongs in both
                    ' overloads and in the DataRow variants.
                    If (strTransactionPC Is Nothing) Then
                        Command.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = strTransactionPC
                    End If

                    ' As above, an Integer? with no value is stored as NULL and 0 is stored as 0.
                    If Not intOperatorCode.HasValue Then
                        Command.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = intOperatorCode
                    End If

                    If Not intReasonID.HasValue Then
                        Command.Parameters.Add("@ReasonID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
                    End If

                    If (strProductCode Is Nothing) Then
                        Command.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = strProductCode
                    End If

                    If Not intProductPPMTarget.HasValue Then
                        Command.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = intProductPPMTarget
                    End If

                    If Not intProductPPMActual.HasValue Then
                        Command.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = intProductPPMActual
                    End If

                    If Not intProductCartonHourTarget.HasValue Then
                        Command.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = intProductCartonHourTarget
                    End If

                    If Not intProductCartonHourActual.HasValue Then
                        Command.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = intProductCartonHourActual
                    End If

                    If (strProductUpTimeTarget Is Nothing) Then
                        Command.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = strProductUpTimeTarget
                    End If

                    If (strProductUpTimeActual Is Nothing) Then
                        Command.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = strProductUpTimeActual
                    End If

                    If (strDailyRejectTarget Is Nothing) Then
                        Command.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = strDailyRejectTarget
                    End If

                    If (strDailyRejectActual Is Nothing) Then
                        Command.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = strDailyRejectActual
                    End If

                    If (strDailyDownTimeTarget Is Nothing) Then
                        Command.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = strDailyDownTimeTarget
                    End If

                    If (strDailyDownTimeActual Is Nothing) Then
                        Command.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = strDailyDownTimeActual
                    End If

                    If (strDailyUpTimeActual Is Nothing) Then
                        Command.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = strDailyUpTimeActual
                    End If

                    If Not guidProductSelectionGUID.HasValue Then
                        Command.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = guidProductSelectionGUID
                    End If

                    ' Nothing stores an explicit NULL in CreatedDate, and a DateTime outside the
                    ' SQL datetime range fails at execution.
                    If Not dtCreatedDate.HasValue Then
                        Command.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        Command.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = dtCreatedDate
                    End If

                    ' A database rejection, for example a constraint violation on the supplied
                    ' ProductionID, surfaces here as SqlException and reaches the general handler
                    ' below.
                    Command.ExecuteNonQuery()
                End Using

                ' As in the other methods, the explicit Close covers only the success path; End
                ' Using disposes the connection either way.
                Connection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Kept before the general handler so thread aborts pass through unwrapped.
            Throw 'Thread abort exception excluded.
        Catch ex As Exception
            ' The original exception is kept as InnerException; the stack trace shows which
            ' overload raised it.
            Throw New ApplicationException("clsDbPCSKPIProduction.Insert: Error inserting record to table ""KPIProduction"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region " Insert Method (Auto Keys From DataRow) "

    ''' <summary>
    ''' Insert record into table "KPIProduction" (Auto Keys From DataRow).
    ''' </summary>
    ''' <param name="drRow"></param>
    ''' <remarks>The newly generated ProductionID will be assigned to the drRow row.</remarks>
    Friend Shared Sub InsertAutoKeys(ByVal drRow As DataRow)

        ' Reads the seventeen non-key columns by name from drRow and writes the generated
        ' ProductionID back into the same row. The row's table must therefore have all eighteen
        ' columns, and ProductionID must be writable, or the write-back throws after the database
        ' row already exists.
        Try

            '*** Insert command.
            Dim strInsertCmd As String = "INSERT INTO [KPIProduction] " & _
                                         "([TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " & _
                                         "VALUES " & _
                                         "(@TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"

            '*** Insert record.
            Using Connection As New SqlConnection(g_strConnectionString)
                ' As in the typed overload, one open connection serves both the insert and the
                ' session-scoped identity query.
                Connection.Open()

                '*** Insert.
                Using Command As New SqlCommand(strInsertCmd, Connection)

                    ' Row values are assigned without a Nothing check because a DataRow represents
                    ' missing data as DBNull.Value, which goes straight through as SQL NULL. A
                    ' column name missing from the row's table throws ArgumentException, which the
                    ' handler wraps. Values are converted to the declared SqlDbType only when the
                    ' command executes.
                    Command.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = drRow("TransactionPC")
                    Command.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = drRow("OperatorCode")
                    Command.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow("ReasonID")
                    Command.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = drRow("ProductCode")
                    Command.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = drRow("ProductPPMTarget")
                    Command.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = drRow("ProductPPMActual")
                    Command.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = drRow("ProductCartonHourTarget")
                    Command.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = drRow("ProductCartonHourActual")
                    Command.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = drRow("ProductUpTimeTarget")
                    Command.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = drRow("ProductUpTimeActual")
                    Command.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = drRow("DailyRejectTarget")
                    Command.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = drRow("DailyRejectActual")
                    Command.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = drRow("DailyDownTimeTarget")
                    Command.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = drRow("DailyDownTimeActual")
                    Command.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = drRow("DailyUpTimeActual")
                    Command.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = drRow("ProductSelectionGUID")
                    ' A row value for CreatedDate that cannot be converted to a SQL datetime fails
                    ' at ExecuteNonQuery, not at this assignment.
                    Command.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = drRow("CreatedDate")

                    ' The row is left unchanged if this insert fails, because the identity is
                    ' written back only after ExecuteNonQuery returns.
                    Command.ExecuteNonQuery()
                End Using

                '*** Get the newly generated ProductionID.
                Using Command As New SqlCommand("SELECT @@Identity", Connection)
                    ' The raw ExecuteScalar result is stored without CLng; the DataRow converts it
                    ' to the ProductionID column's type on assignment. If no identity was
                    ' produced, DBNull is stored, which throws if that column disallows nulls.
                    ' Assigning marks an Unchanged row as Modified, and an Added row stays Added;
                    ' the method does not call AcceptChanges.
                    drRow("ProductionID") = Command.ExecuteScalar
                End Using

                ' End Using closes the connection on the failure path as well.
                Connection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Rethrown first so the general handler below never wraps a thread abort.
            Throw 'Thread abort exception excluded.
        Catch ex As Exception
            ' The message names InsertAutoKeys, and the original exception stays available as
            ' InnerException.
            Throw New ApplicationException("clsDbPCSKPIProduction.InsertAutoKeys: Error inserting record to table ""KPIProduction"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region " Insert Method (Manual Keys From DataRow) "

    ''' <summary>
    ''' Insert record into table "KPIProduction" (Manual Keys From DataRow).
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal drRow As DataRow)

        ' Works like InsertAutoKeys except that ProductionID is also read from drRow and inserted,
        ' and nothing is written back to the row. The row's ProductionID must already hold the
        ' intended key; a DBNull there is sent as NULL.
        Try

            '*** Insert command.
            Dim strInsertCmd As String = "INSERT INTO [KPIProduction] " & _
                                         "([ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " & _
                                         "VALUES " & _
                                         "(@ProductionID, @TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"

            '*** Insert record.
            Using Connection As New SqlConnection(g_strConnectionString)
                ' A single command runs on this connection, so no session-scoped query follows.
                Connection.Open()

                '*** Insert.
                Using Command As New SqlCommand(strInsertCmd, Connection)

                    ' BigInt matches the Long key used by the other methods. The row value is
                    ' converted at execution, so a non-numeric value fails when the command runs
                    ' rather than here.
                    Command.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = drRow("ProductionID")
                    Command.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = drRow("TransactionPC")
                    Command.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = drRow("OperatorCode")
                    Command.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow("ReasonID")
                    Command.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = drRow("ProductCode")
                    Command.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = drRow("ProductPPMTarget")
                    Command.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = drRow("ProductPPMActual")
                    Command.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = drRow("ProductCartonHourTarget")
                    Command.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = drRow("ProductCartonHourActual")
                    Command.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = drRow("ProductUpTimeTarget")
                    Command.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = drRow("ProductUpTimeActual")
                    Command.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = drRow("DailyRejectTarget")
                    Command.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = drRow("DailyRejectActual")
                    Command.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = drRow("DailyDownTimeTarget")
                    Command.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = drRow("DailyDownTimeActual")
                    Command.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = drRow("DailyUpTimeActual")
                    Command.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = drRow("ProductSelectionGUID")
                    ' DBNull in the row's CreatedDate stores an explicit NULL, as in the typed
                    ' overloads.
                    Command.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = drRow("CreatedDate")

                    ' No identity is queried afterwards because the key came from the row.
                    Command.ExecuteNonQuery()
                End Using

                ' Close only runs when the insert succeeded; otherwise disposal at End Using
                ' closes the connection.
                Connection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Placed before the general handler, which would otherwise match it first.
            Throw 'Thread abort exception excluded.
        Catch ex As Exception
            ' Any other failure is wrapped with the original exception kept as InnerException.
            Throw New ApplicationException("clsDbPCSKPIProduction.Insert: Error inserting record to table ""KPIProduction"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
