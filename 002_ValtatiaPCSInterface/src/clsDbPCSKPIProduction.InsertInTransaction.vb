' Writes one production KPI row into the KPIProduction table through four shared routines, all of
' which run on a connection and transaction supplied and owned by the caller. Two of them leave
' ProductionID out of the insert, then read the generated key back with SELECT @@Identity on the
' same connection and transaction. The other two write an explicit ProductionID and read nothing
' back. The parameter-list overloads turn each Nothing argument into a database NULL. The DataRow
' variants pass column values through unchanged, because a DataRow already holds DBNull.Value for
' missing data. Every failure except a thread abort is rethrown as an ApplicationException that
' wraps the original. Commit and rollback stay with the caller.
Partial Friend NotInheritable Class clsDbPCSKPIProduction

    ''' <summary>
    ''' Returns the key the database assigned to the new row. Each nullable or string argument that
    ''' is Nothing is stored as NULL, while an empty string is stored as an empty string, not as
    ''' NULL.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal strTransactionPC As String, ByVal intOperatorCode As Integer?, ByVal intReasonID As Integer?, ByVal strProductCode As String, ByVal intProductPPMTarget As Integer?, ByVal intProductPPMActual As Integer?, ByVal intProductCartonHourTarget As Integer?, ByVal intProductCartonHourActual As Integer?, ByVal strProductUpTimeTarget As String, ByVal strProductUpTimeActual As String, ByVal strDailyRejectTarget As String, ByVal strDailyRejectActual As String, ByVal strDailyDownTimeTarget As String, ByVal strDailyDownTimeActual As String, ByVal strDailyUpTimeActual As String, ByVal guidProductSelectionGUID As Guid?, ByVal dtCreatedDate As Date?) As Long

        Try

            ' ProductionID is left out of both lists so that the server supplies it. The column
            ' list and the VALUES list must stay in the same order, because the pairing is by
            ' position and not by name.
            Dim sSql As String =
                "INSERT INTO [KPIProduction] " &
                "([TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " &
                "VALUES " &
                "(@TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"

            ' The command has to carry the caller's transaction, because SqlClient refuses to
            ' execute a command on a connection that has a pending local transaction unless the
            ' command is enlisted in that transaction.
            Using scCommand As New SqlClient.SqlCommand(sSql, scConnection, stTransaction)

                ' The explicit Nothing test is needed because SqlClient treats a parameter whose
                ' Value is Nothing as not supplied and fails the query, whereas DBNull.Value sends
                ' NULL.
                If strTransactionPC Is Nothing Then scCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = strTransactionPC

                ' For a nullable Integer, Is Nothing is true when it has no value. For example,
                ' intOperatorCode = 7 stores 7, while an empty Integer? stores NULL.
                If intOperatorCode Is Nothing Then scCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = intOperatorCode
                If intReasonID Is Nothing Then scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID

                If strProductCode Is Nothing Then scCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = strProductCode
                If intProductPPMTarget Is Nothing Then scCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = intProductPPMTarget
                If intProductPPMActual Is Nothing Then scCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = intProductPPMActual
                If intProductCartonHourTarget Is Nothing Then scCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = intProductCartonHourTarget
                If intProductCartonHourActual Is Nothing Then scCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = intProductCartonHourActual
                ' The up-time, reject and down-time figures travel as text. No parsing or format
                ' check happens here, so a value such as "95.5" reaches the column exactly as the
                ' caller passed it.
                If strProductUpTimeTarget Is Nothing Then scCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = strProductUpTimeTarget
                If strProductUpTimeActual Is Nothing Then scCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = strProductUpTimeActual
                If strDailyRejectTarget Is Nothing Then scCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = strDailyRejectTarget
                If strDailyRejectActual Is Nothing Then scCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = strDailyRejectActual
                If strDailyDownTimeTarget Is Nothing Then scCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = strDailyDownTimeTarget
                If strDailyDownTimeActual Is Nothing Then scCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = strDailyDownTimeActual
                If strDailyUpTimeActual Is Nothing Then scCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = strDailyUpTimeActual
                If guidProductSelectionGUID Is Nothing Then scCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = guidProductSelectionGUID
                ' SqlDbType.DateTime accepts only dates from the year 1753 onward, so a value such
                ' as Date.MinValue makes the insert fail and ends in the wrapped exception below.
                ' A missing date should be passed as Nothing.
                If dtCreatedDate Is Nothing Then scCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = dtCreatedDate

                ' A failure here, such as a constraint violation, skips the identity read and goes
                ' straight to the Catch blocks, so no key is returned.
                scCommand.ExecuteNonQuery()

            End Using

            ' @@Identity gives the last identity value generated in this session. That is why this
            ' read runs on the same connection and transaction, directly after the insert and
            ' before any other insert on that connection.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                ' @@Identity comes back as a numeric value, which CLng narrows to Long, so 1234
                ' becomes 1234L. If no identity was generated, the scalar is DBNull and CLng
                ' throws, and that error is wrapped below.
                Insert = CLng(scCommand.ExecuteScalar)

            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so that it keeps its own type instead of being
            ' wrapped as an ordinary insert error.
            Throw

        Catch ex As Exception
            ' The original exception becomes the inner exception, and its message is appended
            ' after the method and table name. The caller's transaction is left open, so rolling
            ' back is up to the caller.
            Throw New ApplicationException(String.Concat("clsDbPCSKPIProduction.Insert: Error inserting record to table ""KPIProduction"": ", ex.Message), ex)

        End Try

    End Function

    ''' <summary>
    ''' The caller chooses the key, so nothing is read back. If the database rejects the supplied
    ''' ProductionID value, that rejection surfaces as the wrapped ApplicationException. The other
    ''' arguments follow the same Nothing-to-NULL rules as the identity-returning overload.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal lngProductionID As Long, ByVal strTransactionPC As String, ByVal intOperatorCode As Integer?, ByVal intReasonID As Integer?, ByVal strProductCode As String, ByVal intProductPPMTarget As Integer?, ByVal intProductPPMActual As Integer?, ByVal intProductCartonHourTarget As Integer?, ByVal intProductCartonHourActual As Integer?, ByVal strProductUpTimeTarget As String, ByVal strProductUpTimeActual As String, ByVal strDailyRejectTarget As String, ByVal strDailyRejectActual As String, ByVal strDailyDownTimeTarget As String, ByVal strDailyDownTimeActual As String, ByVal strDailyUpTimeActual As String, ByVal guidProductSelectionGUID As Guid?, ByVal dtCreatedDate As Date?)

        Try

            ' This matches the first overload's statement with ProductionID added in front.
            ' Changes to the column set have to be made in all four statements in this file.
            Dim sSql As String =
                "INSERT INTO [KPIProduction] " &
                "([ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " &
                "VALUES " &
                "(@ProductionID, @TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"

            Using scCommand As New SqlClient.SqlCommand(sSql, scConnection, stTransaction)

                ' ProductionID is a non-nullable Long, so it has no DBNull branch, and BigInt is
                ' the 64-bit type that matches Long.
                scCommand.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = lngProductionID

                ' This null mapping repeats the identity-returning overload line for line, and the
                ' two must be kept in step when a column is added or retyped.
                If strTransactionPC Is Nothing Then scCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = strTransactionPC

                If intOperatorCode Is Nothing Then scCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = intOperatorCode
                If intReasonID Is Nothing Then scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID

                If strProductCode Is Nothing Then scCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = strProductCode
                If intProductPPMTarget Is Nothing Then scCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = intProductPPMTarget
                If intProductPPMActual Is Nothing Then scCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = intProductPPMActual
                If intProductCartonHourTarget Is Nothing Then scCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = intProductCartonHourTarget
                If intProductCartonHourActual Is Nothing Then scCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = intProductCartonHourActual
                If strProductUpTimeTarget Is Nothing Then scCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = strProductUpTimeTarget
                If strProductUpTimeActual Is Nothing Then scCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = strProductUpTimeActual
                If strDailyRejectTarget Is Nothing Then scCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = strDailyRejectTarget
                If strDailyRejectActual Is Nothing Then scCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = strDailyRejectActual
                If strDailyDownTimeTarget Is Nothing Then scCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = strDailyDownTimeTarget
                If strDailyDownTimeActual Is Nothing Then scCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = strDailyDownTimeActual
                If strDailyUpTimeActual Is Nothing Then scCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = strDailyUpTimeActual
                If guidProductSelectionGUID Is Nothing Then scCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = DBNull.Value Else scCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = guidProductSelectionGUID
                If dtCreatedDate Is Nothing Then scCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = dtCreatedDate

                ' No identity read follows, because the key was supplied by the caller.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbPCSKPIProduction.Insert: Error inserting record to table ""KPIProduction"": ", ex.Message), ex)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a row built from a DataRow and writes the generated key into the row's ProductionID
    ''' column. The row must contain every column named below. A missing column raises an error from
    ''' the DataRow indexer, which ends up wrapped like any other failure.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal drRow As DataRow)

        Try

            Dim sSql As String =
                "INSERT INTO [KPIProduction] " &
                "([TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " &
                "VALUES " &
                "(@TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"

            Using scCommand As New SqlClient.SqlCommand(sSql, scConnection, stTransaction)

                ' Values are assigned with no Nothing test, because a DataRow returns DBNull.Value
                ' for an empty field and SqlClient sends that as NULL. Any other value is
                ' converted to the declared SqlDbType when the command runs, so a text column
                ' holding "12" for an Int parameter converts, while "abc" fails.
                scCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = drRow("TransactionPC")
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
                ' The row's value is used directly, so this column must hold a Guid or DBNull for
                ' the UniqueIdentifier parameter to accept it.
                scCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = drRow("ProductSelectionGUID")
                ' The DateTime range rule of the parameter-list overload applies here too, so a
                ' row date earlier than 1753 makes the insert fail.
                scCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = drRow("CreatedDate")

                scCommand.ExecuteNonQuery()

            End Using

            ' This is the same identity read as in the function overload. It has to stay right
            ' after the insert, on the same connection and transaction.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                ' The raw scalar is stored without a cast, and the DataRow converts it to the
                ' ProductionID column's data type. Assigning the value counts as an edit, so the
                ' row's RowState and column-change events react just as they would to any other
                ' change.
                drRow("ProductionID") = scCommand.ExecuteScalar

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The message names InsertAutoKeys so that failures from the DataRow path can be told
            ' apart from those of the overloaded Insert.
            Throw New ApplicationException(String.Concat("clsDbPCSKPIProduction.InsertAutoKeys: Error inserting record to table ""KPIProduction"": ", ex.Message), ex)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a DataRow with its own ProductionID, taken as it stands, and reads nothing back
    ''' afterwards. The row must contain all eighteen columns used below.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal drRow As DataRow)

        Try

            Dim sSql As String =
                "INSERT INTO [KPIProduction] " &
                "([ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " &
                "VALUES " &
                "(@ProductionID, @TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"

            Using scCommand As New SqlClient.SqlCommand(sSql, scConnection, stTransaction)

                ' If the row's ProductionID is DBNull, NULL is sent, and the table's own rules
                ' decide whether that is accepted.
                scCommand.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = drRow("ProductionID")
                scCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = drRow("TransactionPC")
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

                ' No key is read back, so the row is left unchanged by this routine.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbPCSKPIProduction.Insert: Error inserting record to table ""KPIProduction"": ", ex.Message), ex)

        End Try

    End Sub

End Class
