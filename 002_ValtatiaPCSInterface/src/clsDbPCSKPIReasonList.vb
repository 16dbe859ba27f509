Option Strict On
Option Explicit On

Partial Friend NotInheritable Class clsDbPCSKPIReasonList
#Region " Table Insertion "
	''' <summary>
	''' This method inserts record in [KPIReasonList] table in autokey field mode
	''' </summary>
	''' <param name="strReasonDescription">Parameter for field [ReasonDescription] of [KPIReasonList] table</param>
	''' <param name="blnReasonActive">Parameter for field [ReasonActive] of [KPIReasonList] table</param>
	''' <returns>Value of autokey field</returns>
	''' <remarks></remarks>
	Friend Shared Function Insert(ByVal strReasonDescription As String, ByVal blnReasonActive As [Boolean]?) As Int32

		' The overloads come in three groups. Without a connection argument each call opens and
		' closes its own connection. With a connection argument the caller's open connection is
		' used. With a transaction as well, the commands also join that transaction.
		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonDescription], [ReasonActive]) VALUES (@ReasonDescription, @ReasonActive)"

		Try
			' Each call opens its own connection from g_strConnectionString. Its statements
			' therefore commit on their own and cannot take part in a caller's transaction.
			Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()
				' insert new record
				Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection)
					' A parameter whose Value is Nothing counts as not supplied and the statement
					' fails, so a missing description is sent as DBNull.Value to store NULL.
					If strReasonDescription Is Nothing Then _
						scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = DBNull.Value _
					Else scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = strReasonDescription
					' An empty Boolean? likewise becomes DBNull.Value. HasValue is tested first so
					' an unset flag stores NULL instead of failing.
					If (blnReasonActive.HasValue = False) Then _
						scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = DBNull.Value _
					Else scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = blnReasonActive
					scCommand.ExecuteNonQuery()
				End Using
				' identity value must be loaded using separate statement
				Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
					' The SELECT must run on the same connection right after the insert, because
					' @@Identity holds the last identity value generated in that session. If none
					' was generated it returns NULL, and the conversion to Int32 throws.
					Insert = CType(scCommand.ExecuteScalar(), Int32)
				End Using
				' Close returns the connection to the pool. If an exception skips this line, the
				' Using block still disposes and closes it.
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so that they are not reported as database
			' errors.
			Throw
		Catch ex As Exception
			' Every other failure is wrapped with the method and table name, and the original
			' exception stays available as InnerException.
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Insert: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' This method inserts record in [KPIReasonList] table in manual key field mode
	''' </summary>
	''' <param name="intReasonID">Parameter for field [ReasonID] of [KPIReasonList] table</param>
	''' <param name="strReasonDescription">Parameter for field [ReasonDescription] of [KPIReasonList] table</param>
	''' <param name="blnReasonActive">Parameter for field [ReasonActive] of [KPIReasonList] table</param>
	''' <remarks></remarks>
	Friend Shared Sub Insert(ByVal intReasonID As Int32, ByVal strReasonDescription As String, ByVal blnReasonActive As [Boolean]?)

		' This variant writes ReasonID itself instead of taking a generated value, so no identity
		' is read back.
		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonID], [ReasonDescription], [ReasonActive]) VALUES (@ReasonID, @ReasonDescription, @ReasonActive)"

		Try
			Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()
				' insert new record
				Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection)
					scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
					If strReasonDescription Is Nothing Then _
						scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = DBNull.Value _
					Else scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = strReasonDescription
					If (blnReasonActive.HasValue = False) Then _
						scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = DBNull.Value _
					Else scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = blnReasonActive
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Insert: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method inserts record in [KPIReasonList] table using primary key value of the record
	''' </summary>
	''' <param name="drRow">This data row is updated with primary key after insert</param>
	''' <remarks></remarks>
	Friend Shared Sub InsertAutoKeys(ByVal drRow As System.Data.DataRow)

		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonDescription], [ReasonActive]) VALUES (@ReasonDescription, @ReasonActive)"

		Try
			Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()
				' insert new record
				Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection)
					' Values are taken from the row as they are, so a DBNull column stores NULL.
					' The row must have columns named "ReasonDescription" and "ReasonActive", or
					' the lookup throws and is wrapped.
					scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = drRow("ReasonDescription")
					scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = drRow("ReasonActive")
					scCommand.ExecuteNonQuery()
				End Using
				' identity value must be loaded using separate statement
				Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
					' The row's ReasonID is overwritten with the value read from @@Identity on
					' this connection. It is DBNull if the insert produced no identity value.
					drRow("ReasonID") = scCommand.ExecuteScalar()
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.InsertAutoKeys: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method inserts record in [KPIReasonList] table using primary key value of the record
	''' </summary>
	''' <param name="drRow">This data row is updated with primary key after insert</param>
	''' <remarks></remarks>
	Friend Shared Sub InsertManualKeys(ByVal drRow As System.Data.DataRow)

		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonID], [ReasonDescription], [ReasonActive]) VALUES (@ReasonID, @ReasonDescription, @ReasonActive)"

		Try
			Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()
				' insert new record
				Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection)
					' ReasonID is sent explicitly here, unlike InsertAutoKeys, so the row must
					' already hold the key to store. Nothing is read back into the row.
					scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow("ReasonID")
					scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = drRow("ReasonDescription")
					scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = drRow("ReasonActive")
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Insert: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method inserts record in [KPIReasonList] table in autokey field mode
	''' </summary>
	''' <param name="scConnection">An initiated SqlConnection object</param>
	''' <param name="strReasonDescription">Parameter for field [ReasonDescription] of [KPIReasonList] table</param>
	''' <param name="blnReasonActive">Parameter for field [ReasonActive] of [KPIReasonList] table</param>
	''' <returns>Value of autokey field</returns>
	''' <remarks></remarks>
	Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal strReasonDescription As String, ByVal blnReasonActive As [Boolean]?) As Int32

		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonDescription], [ReasonActive]) VALUES (@ReasonDescription, @ReasonActive)"

		' The caller owns scConnection. It must already be open, and it is left open after this
		' call, also when the call fails.
		Try
			' insert new record
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection)
				If strReasonDescription Is Nothing Then _
					scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = DBNull.Value _
				Else scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = strReasonDescription
				If (blnReasonActive.HasValue = False) Then _
					scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = DBNull.Value _
				Else scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = blnReasonActive
				scCommand.ExecuteNonQuery()
			End Using
			' identity value must be loaded using separate statement
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
				' @@Identity is read on the caller's connection straight after the insert. The
				' conversion throws if no identity value was generated.
				Insert = CType(scCommand.ExecuteScalar(), Int32)
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Insert: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' This method inserts record in [KPIReasonList] table in manual key field mode
	''' </summary>
	''' <param name="scConnection">An initiated SqlConnection object</param>
	''' <param name="intReasonID">Parameter for field [ReasonID] of [KPIReasonList] table</param>
	''' <param name="strReasonDescription">Parameter for field [ReasonDescription] of [KPIReasonList] table</param>
	''' <param name="blnReasonActive">Parameter for field [ReasonActive] of [KPIReasonList] table</param>
	''' <remarks></remarks>
	Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intReasonID As Int32, ByVal strReasonDescription As String, ByVal blnReasonActive As [Boolean]?)

		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonID], [ReasonDescription], [ReasonActive]) VALUES (@ReasonID, @ReasonDescription, @ReasonActive)"

		Try
			' insert new record
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection)
				scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
				If strReasonDescription Is Nothing Then _
					scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = DBNull.Value _
				Else scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = strReasonDescription
				If (blnReasonActive.HasValue = False) Then _
					scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = DBNull.Value _
				Else scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = blnReasonActive
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Insert: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method inserts record in [KPIReasonList] table using primary key value of the record
	''' </summary>
	''' <param name="scConnection">An initiated SqlConnection object</param>
	''' <param name="drRow">This data row is updated with primary key after insert</param>
	''' <remarks></remarks>
	Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlClient.SqlConnection, ByVal drRow As System.Data.DataRow)

		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonDescription], [ReasonActive]) VALUES (@ReasonDescription, @ReasonActive)"

		Try
			' insert new record
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection)
				scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = drRow("ReasonDescription")
				scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = drRow("ReasonActive")
				scCommand.ExecuteNonQuery()
			End Using
			' identity value must be loaded using separate statement
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
				drRow("ReasonID") = scCommand.ExecuteScalar()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.InsertAutoKeys: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method inserts record in [KPIReasonList] table using primary key value of the record
	''' </summary>
	''' <param name="scConnection">An initiated SqlConnection object</param>
	''' <param name="drRow">This data row is updated with primary key after insert</param>
	''' <remarks></remarks>
	Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlClient.SqlConnection, ByVal drRow As System.Data.DataRow)

		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonID], [ReasonDescription], [ReasonActive]) VALUES (@ReasonID, @ReasonDescription, @ReasonActive)"

		Try
			' insert new record
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection)
				scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow("ReasonID")
				scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = drRow("ReasonDescription")
				scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = drRow("ReasonActive")
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Insert: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method inserts record in [KPIReasonList] table in autokey field mode
	''' </summary>
	''' <param name="scConnection">An initiated SqlConnection object</param>
	''' <param name="stTransaction">A valid transaction object</param>
	''' <param name="strReasonDescription">Parameter for field [ReasonDescription] of [KPIReasonList] table</param>
	''' <param name="blnReasonActive">Parameter for field [ReasonActive] of [KPIReasonList] table</param>
	''' <returns>Value of autokey field</returns>
	''' <remarks></remarks>
	Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal strReasonDescription As String, ByVal blnReasonActive As [Boolean]?) As Int32

		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonDescription], [ReasonActive]) VALUES (@ReasonDescription, @ReasonActive)"

		' stTransaction must belong to scConnection. SqlClient rejects a command whose transaction
		' was started on a different connection.
		Try
			' insert new record
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection, stTransaction)
				If strReasonDescription Is Nothing Then _
					scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = DBNull.Value _
				Else scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = strReasonDescription
				If (blnReasonActive.HasValue = False) Then _
					scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = DBNull.Value _
				Else scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = blnReasonActive
				' The insert joins the caller's transaction, so commit or rollback is up to the
				' caller. A rollback does not give back the identity value: if this call returned
				' 42 and the caller rolls back, 42 is not handed out again.
				scCommand.ExecuteNonQuery()
			End Using
			' identity value must be loaded using separate statement
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				' This SELECT must carry the same transaction as the insert. SqlClient refuses
				' commands on a connection with a pending local transaction unless their
				' Transaction is set.
				Insert = CType(scCommand.ExecuteScalar(), Int32)
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Insert: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' This method inserts record in [KPIReasonList] table in manual key field mode
	''' </summary>
	''' <param name="scConnection">An initiated SqlConnection object</param>
	''' <param name="stTransaction">A valid transaction object</param>
	''' <param name="intReasonID">Parameter for field [ReasonID] of [KPIReasonList] table</param>
	''' <param name="strReasonDescription">Parameter for field [ReasonDescription] of [KPIReasonList] table</param>
	''' <param name="blnReasonActive">Parameter for field [ReasonActive] of [KPIReasonList] table</param>
	''' <remarks></remarks>
	Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intReasonID As Int32, ByVal strReasonDescription As String, ByVal blnReasonActive As [Boolean]?)

		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonID], [ReasonDescription], [ReasonActive]) VALUES (@ReasonID, @ReasonDescription, @ReasonActive)"

		Try
			' insert new record
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection, stTransaction)
				scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
				If strReasonDescription Is Nothing Then _
					scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = DBNull.Value _
				Else scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = strReasonDescription
				If (blnReasonActive.HasValue = False) Then _
					scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = DBNull.Value _
				Else scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = blnReasonActive
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Insert: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method inserts record in [KPIReasonList] table using primary key value of the record
	''' </summary>
	''' <param name="scConnection">An initiated SqlConnection object</param>
	''' <param name="stTransaction">A valid transaction object</param>
	''' <param name="drRow">This data row is updated with primary key after insert</param>
	''' <remarks></remarks>
	Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal drRow As System.Data.DataRow)

		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonDescription], [ReasonActive]) VALUES (@ReasonDescription, @ReasonActive)"

		Try
			' insert new record
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection, stTransaction)
				scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = drRow("ReasonDescription")
				scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = drRow("ReasonActive")
				scCommand.ExecuteNonQuery()
			End Using
			' identity value must be loaded using separate statement
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				' The row receives the identity read inside the transaction. If the caller later
				' rolls back, the row keeps a ReasonID that no record has.
				drRow("ReasonID") = scCommand.ExecuteScalar()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.InsertAutoKeys: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method inserts record in [KPIReasonList] table using primary key value of the record
	''' </summary>
	''' <param name="scConnection">An initiated SqlConnection object</param>
	''' <param name="stTransaction">A valid transaction object</param>
	''' <param name="drRow">This data row is updated with primary key after insert</param>
	''' <remarks></remarks>
	Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal drRow As System.Data.DataRow)

		Const SQL_INSERT As String = "INSERT INTO [KPIReasonList] ([ReasonID], [ReasonDescription], [ReasonActive]) VALUES (@ReasonID, @ReasonDescription, @ReasonActive)"

		Try
			' insert new record
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_INSERT, scConnection, stTransaction)
				scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow("ReasonID")
				scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = drRow("ReasonDescription")
				scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = drRow("ReasonActive")
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Insert: Error inserting record to table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

#Region " Table Update "
	''' <summary>
	''' This method updates record in [KPIReasonList] table
	''' </summary>
	''' <param name="intReasonID">Parameter for field [ReasonID] of [KPIReasonList] table</param>
	''' <param name="strReasonDescription">Parameter for field [ReasonDescription] of [KPIReasonList] table</param>
	''' <param name="blnReasonActive">Parameter for field [ReasonActive] of [KPIReasonList] table</param>
	''' <remarks></remarks>
	Friend Shared Sub Update(ByVal intReasonID As Int32, ByVal strReasonDescription As String, ByVal blnReasonActive As [Boolean]?)

		' Both fields are always written, so a Nothing description or an empty flag overwrites the
		' stored value with NULL.
		Const SQL_UPDATE As String = "UPDATE [KPIReasonList] SET [ReasonDescription] = @ReasonDescription, [ReasonActive] = @ReasonActive WHERE [ReasonID] = @ReasonID"

		Try
			Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()
				' update record
				Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_UPDATE, scConnection)
					scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
					If strReasonDescription Is Nothing Then _
						scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = DBNull.Value _
					Else scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = strReasonDescription
					If (blnReasonActive.HasValue = False) Then _
						scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = DBNull.Value _
					Else scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = blnReasonActive
					' The row count from ExecuteNonQuery is not checked, so a ReasonID that
					' matches no row changes nothing and raises no error.
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Update: Error updating record in table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method updates record in [KPIReasonList] table using values of the data row
	''' </summary>
	''' <param name="drRow">Data row holding the values of the record</param>
	''' <remarks></remarks>
	Friend Shared Sub Update(ByVal drRow As System.Data.DataRow)

		Const SQL_UPDATE As String = "UPDATE [KPIReasonList] SET [ReasonDescription] = @ReasonDescription, [ReasonActive] = @ReasonActive WHERE [ReasonID] = @ReasonID"

		Try
			Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()
				' update record
				Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_UPDATE, scConnection)
					' The row's current ReasonID selects the record to change. DBNull in the
					' description or flag column stores NULL.
					scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow("ReasonID")
					scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = drRow("ReasonDescription")
					scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = drRow("ReasonActive")
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Update: Error updating record in table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method updates the given fields of a record in [KPIReasonList] table
	''' </summary>
	''' <param name="intReasonID">Parameter for field [ReasonID] of [KPIReasonList] table</param>
	''' <param name="aspParams">Parameters named after the fields to update, with leading '@'</param>
	''' <remarks></remarks>
	Friend Shared Sub Update(ByVal intReasonID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		Dim strSQL As String
		Dim lstSetClauses As New List(Of String)

		Try
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					' This is thrown inside the Try, so the catch below wraps it a second time
					' before the caller sees it.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The column name is the parameter name with its leading '@' removed, so
				' "@ReasonActive" yields "[ReasonActive] = @ReasonActive".
				lstSetClauses.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			' With "@ReasonDescription" and "@ReasonActive" this builds "UPDATE [KPIReasonList]
			' SET [ReasonDescription] = @ReasonDescription, [ReasonActive] = @ReasonActive WHERE
			' [ReasonID] = @ReasonID". With no parameters the SET list is empty, the server
			' rejects the statement, and the caller gets the wrapped ApplicationException.
			strSQL = "UPDATE [KPIReasonList] SET " & String.Join(", ", lstSetClauses.ToArray()) & " WHERE [ReasonID] = @ReasonID"
			Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()
				' update record
				Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
					' The caller's SqlParameter objects are added to this command's collection, so
					' they must not already belong to another command. A parameter named
					' "@ReasonID" would clash with the one added above.
					scCommand.Parameters.AddRange(aspParams)
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Update: Error updating record in table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method updates record in [KPIReasonList] table
	''' </summary>
	''' <param name="scConnection">An initiated SqlConnection object</param>
	''' <param name="intReasonID">Parameter for field [ReasonID] of [KPIReasonList] table</param>
	''' <param name="strReasonDescription">Parameter for field [ReasonDescription] of [KPIReasonList] table</param>
	''' <param name="blnReasonActive">Parameter for field [ReasonActive] of [KPIReasonList] table</param>
	''' <remarks></remarks>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intReasonID As Int32, ByVal strReasonDescription As String, ByVal blnReasonActive As [Boolean]?)

		Const SQL_UPDATE As String = "UPDATE [KPIReasonList] SET [ReasonDescription] = @ReasonDescription, [ReasonActive] = @ReasonActive WHERE [ReasonID] = @ReasonID"

		Try
			' update record
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_UPDATE, scConnection)
				scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = intReasonID
				If strReasonDescription Is Nothing Then _
					scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = DBNull.Value _
				Else scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = strReasonDescription
				If (blnReasonActive.HasValue = False) Then _
					scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = DBNull.Value _
				Else scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = blnReasonActive
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Update: Error updating record in table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' This method updates record in [KPIReasonList] table using values of the data row
	''' </summary>
	''' <param name="scConnection">An initiated SqlConnection object</param>
	''' <param name="drRow">Data row holding the values of the record</param>
	''' <remarks></remarks>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal drRow As System.Data.DataRow)

		Const SQL_UPDATE As String = "UPDATE [KPIReasonList] SET [ReasonDescription] = @ReasonDescription, [ReasonActive] = @ReasonActive WHERE [ReasonID] = @ReasonID"

		Try
			' update record
			Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL_UPDATE, scConnection)
				scCommand.Parameters.Add("@ReasonID", SqlDbType.Int).Value = drRow("ReasonID")
				scCommand.Parameters.Add("@ReasonDescription", SqlDbType.VarChar).Value = drRow("ReasonDescription")
				scCommand.Parameters.Add("@ReasonActive", SqlDbType.Bit).Value = drRow("ReasonActive")
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPCSKPIReasonList.Update: Error updating record in table ""KPIReasonList"": " & ex.Message, ex)
		End Try

	End Sub

#End Region


End Class
