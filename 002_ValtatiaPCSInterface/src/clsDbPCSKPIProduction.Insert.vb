' Writes one row into the KPIProduction table over a caller-supplied SqlConnection, in four
' variants that share the same column list and error handling. Two Insert overloads take each
' column as a separate argument and turn Nothing or an empty nullable into NULL. InsertAutoKeys
' and InsertManualKeys take the values from a DataRow and pass them through unchanged. The
' variants without ProductionID let the server assign the key and read it back with SELECT
' @@Identity on the same connection, while the other two send the key explicitly. Every failure
' except a thread abort is rethrown as an ApplicationException that names the method and table and
' keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPCSKPIProduction

	''' <summary>
	''' Inserts a row with a server-generated ProductionID and returns that key. The connection must
	''' already be open and stays owned by the caller, who opens, closes and disposes it. Because
	''' the key is read back in a second command, nothing else may run an insert on this connection
	''' between the two commands.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
							ByVal strTransactionPC As String, _
							ByVal intOperatorCode As Integer?, _
							ByVal intReasonID As Integer?, _
							ByVal strProductCode As String, _
							ByVal intProductPPMTarget As Integer?, _
							ByVal intProductPPMActual As Integer?, _
							ByVal intProductCartonHourTarget As Integer?, _
							ByVal intProductCartonHourActual As Integer?, _
							ByVal strProductUpTimeTarget As String, _
							ByVal strProductUpTimeActual As String, _
							ByVal strDailyRejectTarget As String, _
							ByVal strDailyRejectActual As String, _
							ByVal strDailyDownTimeTarget As String, _
							ByVal strDailyDownTimeActual As String, _
							ByVal strDailyUpTimeActual As String, _
							ByVal guidProductSelectionGUID As Guid?, _
							ByVal dtCreatedDate As Date? _
							) As Long
		Try
			Dim strQuery As String

			' The column list and the VALUES list must stay aligned position by position, so
			' adding or removing a column means editing both. ProductionID is left out here so the
			' server supplies it.
			strQuery = "INSERT INTO [KPIProduction] " & _
						"([TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " & _
					"VALUES " & _
						"(@TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"
			' The Using block disposes only the command, never the connection. No SqlTransaction
			' is attached to the command, so the connection must not have a pending local
			' transaction, because SqlClient refuses to run a command that lacks one.
			Using cmdCommand As New SqlCommand(strQuery, scConnection)
				' Each argument follows the same rule: Nothing for a string, or a nullable with no
				' value, is sent as DBNull.Value so the column stores NULL. Any other value is
				' sent as given.
				If strTransactionPC Is Nothing Then
					cmdCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = strTransactionPC
				End If
				' For example, intOperatorCode = Nothing makes HasValue False and stores NULL,
				' while intOperatorCode = 7 stores 7. Assigning the nullable boxes its underlying
				' Integer.
				If Not intOperatorCode.HasValue Then
					cmdCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = intOperatorCode
				End If
				If Not intReasonID.HasValue Then
					cmdCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
				End If
				If strProductCode Is Nothing Then
					cmdCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = strProductCode
				End If
				If Not intProductPPMTarget.HasValue Then
					cmdCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = intProductPPMTarget
				End If
				If Not intProductPPMActual.HasValue Then
					cmdCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = intProductPPMActual
				End If
				If Not intProductCartonHourTarget.HasValue Then
					cmdCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = intProductCartonHourTarget
				End If
				If Not intProductCartonHourActual.HasValue Then
					cmdCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = intProductCartonHourActual
				End If
				If strProductUpTimeTarget Is Nothing Then
					cmdCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = strProductUpTimeTarget
				End If
				If strProductUpTimeActual Is Nothing Then
					cmdCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = strProductUpTimeActual
				End If
				If strDailyRejectTarget Is Nothing Then
					cmdCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = strDailyRejectTarget
				End If
				If strDailyRejectActual Is Nothing Then
					cmdCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = strDailyRejectActual
				End If
				If strDailyDownTimeTarget Is Nothing Then
					cmdCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = strDailyDownTimeTarget
				End If
				If strDailyDownTimeActual Is Nothing Then
					cmdCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = strDailyDownTimeActual
				End If
				If strDailyUpTimeActual Is Nothing Then
					cmdCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = strDailyUpTimeActual
				End If
				' A Guid? with no value becomes NULL. Otherwise the GUID is sent as a
				' uniqueidentifier.
				If Not guidProductSelectionGUID.HasValue Then
					cmdCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = guidProductSelectionGUID
				End If
				' The value is sent as SQL DateTime, whose range is narrower than .NET Date. A
				' value outside that range, such as Date.MinValue, fails when the command runs and
				' ends up wrapped in the ApplicationException below.
				If Not dtCreatedDate.HasValue Then
					cmdCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = dtCreatedDate
				End If

				' The affected-row count is discarded. A constraint violation or type mismatch
				' raises a SqlException here, and the second command below never runs.
				cmdCommand.ExecuteNonQuery()
			End Using

			' @@Identity returns the last identity value produced on this connection in any scope.
			' This is why the query must share the connection with the insert above and follow it
			' directly.
			Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection)
				' The scalar comes back as a Decimal. For example, if the insert generated key 42,
				' CLng turns it into 42L. If no identity value was produced, the scalar is DBNull,
				' CLng throws InvalidCastException, and that exception is wrapped below.
				Insert = CLng(cmdIdentity.ExecuteScalar)
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so the caller sees it as a ThreadAbortException
			' rather than wrapped in an ApplicationException.
			Throw
		Catch exException As Exception
			' Every other failure becomes an ApplicationException whose message carries the method
			' name, the table and the original message, with the original exception kept as
			' InnerException for the full stack.
			Throw New ApplicationException("clsDbPCSKPIProduction.Insert: Error inserting record to table ""KPIProduction"": " & exException.Message, exException)
		End Try
	End Function

	''' <summary>
	''' Inserts a row whose ProductionID the caller chooses and returns nothing, because the key is
	''' already known. The null rules, connection rules and error wrapping match the Insert function
	''' above.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
							ByVal lngProductionID As Long, _
							ByVal strTransactionPC As String, _
							ByVal intOperatorCode As Integer?, _
							ByVal intReasonID As Integer?, _
							ByVal strProductCode As String, _
							ByVal intProductPPMTarget As Integer?, _
							ByVal intProductPPMActual As Integer?, _
							ByVal intProductCartonHourTarget As Integer?, _
							ByVal intProductCartonHourActual As Integer?, _
							ByVal strProductUpTimeTarget As String, _
							ByVal strProductUpTimeActual As String, _
							ByVal strDailyRejectTarget As String, _
							ByVal strDailyRejectActual As String, _
							ByVal strDailyDownTimeTarget As String, _
							ByVal strDailyDownTimeActual As String, _
							ByVal strDailyUpTimeActual As String, _
							ByVal guidProductSelectionGUID As Guid?, _
							ByVal dtCreatedDate As Date? _
							)
		Try
			Dim strQuery As String

			' Unlike the auto-key query, this one lists ProductionID first. If ProductionID is an
			' identity column, SQL Server rejects an explicit value unless IDENTITY_INSERT is on
			' for the table on this connection.
			strQuery = "INSERT INTO [KPIProduction] " & _
						"([ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " & _
					"VALUES " & _
						"(@ProductionID, @TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"
			Using cmdCommand As New SqlCommand(strQuery, scConnection)
				' The key is a non-nullable Long, so it is always sent as a BigInt and never as
				' NULL.
				cmdCommand.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = lngProductionID
				If strTransactionPC Is Nothing Then
					cmdCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = strTransactionPC
				End If
				If Not intOperatorCode.HasValue Then
					cmdCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = intOperatorCode
				End If
				If Not intReasonID.HasValue Then
					cmdCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
				End If
				If strProductCode Is Nothing Then
					cmdCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = strProductCode
				End If
				If Not intProductPPMTarget.HasValue Then
					cmdCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = intProductPPMTarget
				End If
				If Not intProductPPMActual.HasValue Then
					cmdCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = intProductPPMActual
				End If
				If Not intProductCartonHourTarget.HasValue Then
					cmdCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = intProductCartonHourTarget
				End If
				If Not intProductCartonHourActual.HasValue Then
					cmdCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = intProductCartonHourActual
				End If
				If strProductUpTimeTarget Is Nothing Then
					cmdCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = strProductUpTimeTarget
				End If
				If strProductUpTimeActual Is Nothing Then
					cmdCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = strProductUpTimeActual
				End If
				If strDailyRejectTarget Is Nothing Then
					cmdCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = strDailyRejectTarget
				End If
				If strDailyRejectActual Is Nothing Then
					cmdCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = strDailyRejectActual
				End If
				If strDailyDownTimeTarget Is Nothing Then
					cmdCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = strDailyDownTimeTarget
				End If
				If strDailyDownTimeActual Is Nothing Then
					cmdCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = strDailyDownTimeActual
				End If
				If strDailyUpTimeActual Is Nothing Then
					cmdCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = strDailyUpTimeActual
				End If
				If Not guidProductSelectionGUID.HasValue Then
					cmdCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = guidProductSelectionGUID
				End If

				If Not dtCreatedDate.HasValue Then
					cmdCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = dtCreatedDate
				End If

				' A key that clashes with an existing row, or any other server-side rejection,
				' surfaces here as a SqlException and is wrapped below.
				cmdCommand.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exException As Exception
			' Wraps the failure in the same way as the Insert function, keeping the original
			' exception as InnerException.
			Throw New ApplicationException("clsDbPCSKPIProduction.Insert: Error inserting record to table ""KPIProduction"": " & exException.Message, exException)
		End Try
	End Sub

	''' <summary>
	''' Inserts the values of a DataRow, lets the server generate ProductionID, and writes the new
	''' key back into the row, so after a successful call the caller's row holds the stored key.
	''' </summary>
	Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As DataRow)
		Try
			Dim strQuery As String

			strQuery = "INSERT INTO [KPIProduction] " & _
						"([TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " & _
					"VALUES " & _
						"(@TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"
			Using cmdCommand As New SqlCommand(strQuery, scConnection)
				' Row values are passed straight through, so a DBNull in the row stores NULL with
				' no conversion. The row must contain every named column, otherwise the DataRow
				' indexer throws ArgumentException, which is wrapped below.
				cmdCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = drRow("TransactionPC")
				cmdCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = drRow("OperatorCode")
				cmdCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow("ReasonID")
				cmdCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = drRow("ProductCode")
				cmdCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = drRow("ProductPPMTarget")
				cmdCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = drRow("ProductPPMActual")
				cmdCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = drRow("ProductCartonHourTarget")
				cmdCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = drRow("ProductCartonHourActual")
				cmdCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = drRow("ProductUpTimeTarget")
				cmdCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = drRow("ProductUpTimeActual")
				cmdCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = drRow("DailyRejectTarget")
				cmdCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = drRow("DailyRejectActual")
				cmdCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = drRow("DailyDownTimeTarget")
				cmdCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = drRow("DailyDownTimeActual")
				cmdCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = drRow("DailyUpTimeActual")
				' The column value must be a Guid or DBNull. A value that cannot convert to
				' uniqueidentifier fails when the command executes, not when it is assigned here.
				cmdCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = drRow("ProductSelectionGUID")
				cmdCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = drRow("CreatedDate")

				cmdCommand.ExecuteNonQuery()
			End Using

			' Runs on the same connection directly after the insert, so @@Identity reports the key
			' that this insert generated.
			Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection)
				' The raw scalar, a Decimal or DBNull, goes straight into the row, and the DataRow
				' converts it to the ProductionID column's type. If that conversion fails, the row
				' is already inserted in the database but the key is not recorded in the row.
				drRow("ProductionID") = cmdIdentity.ExecuteScalar
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException("clsDbPCSKPIProduction.InsertAutoKeys: Error inserting record to table ""KPIProduction"": " & exException.Message, exException)
		End Try
	End Sub

	''' <summary>
	''' Inserts a DataRow including its own ProductionID value, so the caller supplies the key and
	''' nothing is read back or written to the row.
	''' </summary>
	Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal drRow As DataRow)
		Try
			Dim strQuery As String

			strQuery = "INSERT INTO [KPIProduction] " & _
						"([ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]) " & _
					"VALUES " & _
						"(@ProductionID, @TransactionPC, @OperatorCode, @ReasonID, @ProductCode, @ProductPPMTarget, @ProductPPMActual, @ProductCartonHourTarget, @ProductCartonHourActual, @ProductUpTimeTarget, @ProductUpTimeActual, @DailyRejectTarget, @DailyRejectActual, @DailyDownTimeTarget, @DailyDownTimeActual, @DailyUpTimeActual, @ProductSelectionGUID, @CreatedDate)"
			Using cmdCommand As New SqlCommand(strQuery, scConnection)
				' The key is taken from the row as it is. A DBNull here would try to store a NULL
				' key, and the server decides whether that is accepted.
				cmdCommand.Parameters.Add("@ProductionID", SqlDbType.BigInt).Value = drRow("ProductionID")
				cmdCommand.Parameters.Add("@TransactionPC", SqlDbType.VarChar).Value = drRow("TransactionPC")
				cmdCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = drRow("OperatorCode")
				cmdCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow("ReasonID")
				cmdCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar).Value = drRow("ProductCode")
				cmdCommand.Parameters.Add("@ProductPPMTarget", SqlDbType.Int).Value = drRow("ProductPPMTarget")
				cmdCommand.Parameters.Add("@ProductPPMActual", SqlDbType.Int).Value = drRow("ProductPPMActual")
				cmdCommand.Parameters.Add("@ProductCartonHourTarget", SqlDbType.Int).Value = drRow("ProductCartonHourTarget")
				cmdCommand.Parameters.Add("@ProductCartonHourActual", SqlDbType.Int).Value = drRow("ProductCartonHourActual")
				cmdCommand.Parameters.Add("@ProductUpTimeTarget", SqlDbType.VarChar).Value = drRow("ProductUpTimeTarget")
				cmdCommand.Parameters.Add("@ProductUpTimeActual", SqlDbType.VarChar).Value = drRow("ProductUpTimeActual")
				cmdCommand.Parameters.Add("@DailyRejectTarget", SqlDbType.VarChar).Value = drRow("DailyRejectTarget")
				cmdCommand.Parameters.Add("@DailyRejectActual", SqlDbType.VarChar).Value = drRow("DailyRejectActual")
				cmdCommand.Parameters.Add("@DailyDownTimeTarget", SqlDbType.VarChar).Value = drRow("DailyDownTimeTarget")
				cmdCommand.Parameters.Add("@DailyDownTimeActual", SqlDbType.VarChar).Value = drRow("DailyDownTimeActual")
				cmdCommand.Parameters.Add("@DailyUpTimeActual", SqlDbType.VarChar).Value = drRow("DailyUpTimeActual")
				cmdCommand.Parameters.Add("@ProductSelectionGUID", SqlDbType.UniqueIdentifier).Value = drRow("ProductSelectionGUID")
				cmdCommand.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = drRow("CreatedDate")

				' As in the other variants, the affected-row count is ignored and any server error
				' propagates to the catch blocks below.
				cmdCommand.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exException As Exception
			' Wraps every non-abort failure in an ApplicationException that carries the table name
			' and keeps the original exception as InnerException.
			Throw New ApplicationException("clsDbPCSKPIProduction.Insert: Error inserting record to table ""KPIProduction"": " & exException.Message, exException)
		End Try
	End Sub


End Class
