Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPCSKPIPercentageConfig
#Region " Methods - Concrete - Data Access "
	''' <summary>
	''' Updates an existing record in the KPIPercentageConfig table
	''' </summary>
	''' <param name="drRow">DataRow containing data to use in update; columns 'KPIPercentageID', 'KPIPercentage', 'KPIPercentageColorCode' and 'KPIPercentageActive' are used</param>
	''' <remarks>Throws an exception if the update fails</remarks>
	Friend Shared Sub Update(ByVal drRow As DataRow)
		' All three DataRow and typed overloads send the same fixed UPDATE statement. Keep their
		' column lists in step when the table changes.
		Try
			Dim strSql As String = "" _
			 & "UPDATE [KPIPercentageConfig] SET" _
			 & " [KPIPercentage] = @KPIPercentage" _
			 & ", [KPIPercentageColorCode] = @KPIPercentageColorCode" _
			 & ", [KPIPercentageActive] = @KPIPercentageActive" _
			 & " WHERE [KPIPercentageID] = @KPIPercentageID"
			' This overload opens and closes its own connection from the global connection string.
			' It therefore cannot take part in a caller's transaction.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					' Row values are passed through as they are. A DBNull in the row writes NULL,
					' and a missing column throws, which the Catch wraps. All four columns are
					' always written.
					scCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = drRow("KPIPercentageID")
					scCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = drRow("KPIPercentage")
					scCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = drRow("KPIPercentageColorCode")
					scCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = drRow("KPIPercentageActive")

					' The affected-row count is not checked. An unknown KPIPercentageID updates
					' nothing and raises no error.
					scCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			' A thread abort is passed on unwrapped, so callers see the abort itself rather than
			' an ApplicationException.
			Throw
		Catch ex As Exception
			' Every other failure is rethrown as an ApplicationException that names the method and
			' table. The original exception is kept as InnerException.
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Update: Error updating record in table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
	End Sub


	''' <summary>
	''' Updates an existing record in the KPIPercentageConfig table
	''' </summary>
	''' <param name="intKPIPercentageID">'primary key' KPIPercentageID</param>
	''' <param name="aspParams">array of SqlParam containing data to use in update</param>
	''' <remarks>Throws an exception if the update fails</remarks>
	Friend Shared Sub Update(ByVal intKPIPercentageID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim lstParamNames As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' A name without the leading "@" would not match its placeholder in the SQL text,
				' so it is rejected before any connection is opened. The thrown exception is
				' itself wrapped by the Catch below.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The parameter name doubles as the column name. "@KPIPercentage" yields
				' "[KPIPercentage] = @KPIPercentage", so each name must equal a column of the
				' table. Only the columns passed are changed.
				lstParamNames.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters the SET list is empty. The server then rejects the statement, and
			' the error surfaces here as an ApplicationException.
			Dim strSql As String = "" _
			 & "UPDATE [KPIPercentageConfig] SET " & String.Join(", ", lstParamNames.ToArray()) _
			 & " WHERE [KPIPercentageID] = @KPIPercentageID"
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = intKPIPercentageID
					' The key parameter is added first under the fixed name "@KPIPercentageID",
					' which the WHERE clause relies on.
					scCommand.Parameters.AddRange(aspParams)
					scCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Update: Error updating record in table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
	End Sub


	''' <summary>
	''' Updates an existing record in the KPIPercentageConfig table
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use in update</param>
	''' <param name="intKPIPercentageID">'primary key' KPIPercentageID</param>
	''' <param name="decKPIPercentage">param for column KPIPercentage, Nothing to set NULL</param>
	''' <param name="strKPIPercentageColorCode">param for column KPIPercentageColorCode, Nothing to set NULL</param>
	''' <param name="blnKPIPercentageActive">param for column KPIPercentageActive, Nothing to set NULL</param>
	''' <remarks>Throws an exception if the update fails</remarks>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intKPIPercentageID As Integer, ByVal decKPIPercentage As Decimal?, ByVal strKPIPercentageColorCode As String, ByVal blnKPIPercentageActive As Boolean?)
		Try
			Dim strSql As String = "" _
			 & "UPDATE [KPIPercentageConfig] SET" _
			 & " [KPIPercentage] = @KPIPercentage" _
			 & ", [KPIPercentageColorCode] = @KPIPercentageColorCode" _
			 & ", [KPIPercentageActive] = @KPIPercentageActive" _
			 & " WHERE [KPIPercentageID] = @KPIPercentageID"
			' This overload neither opens nor closes the connection. The caller must pass an open
			' connection and keeps ownership of it. If that connection has a pending local
			' transaction, ExecuteNonQuery fails because this command has no Transaction set. Use
			' the overload that takes the transaction instead.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = intKPIPercentageID
				' Nothing must become DBNull.Value. A SqlParameter whose Value is Nothing is
				' treated as not supplied, and the statement then fails instead of writing NULL.
				' All three columns are always written, so a Nothing argument clears that column.
				If (decKPIPercentage Is Nothing) Then
					scCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = decKPIPercentage
				End If
				If (strKPIPercentageColorCode Is Nothing) Then
					scCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = strKPIPercentageColorCode
				End If
				If (blnKPIPercentageActive Is Nothing) Then
					scCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = blnKPIPercentageActive
				End If
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Update: Error updating record in table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
	End Sub


	''' <summary>
	''' Updates an existing record in the KPIPercentageConfig table
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use in update</param>
	''' <param name="drRow">DataRow containing data to use in update; columns 'KPIPercentageID', 'KPIPercentage', 'KPIPercentageColorCode' and 'KPIPercentageActive' are used</param>
	''' <remarks>Throws an exception if the update fails</remarks>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal drRow As DataRow)
		Try
			Dim strSql As String = "" _
			 & "UPDATE [KPIPercentageConfig] SET" _
			 & " [KPIPercentage] = @KPIPercentage" _
			 & ", [KPIPercentageColorCode] = @KPIPercentageColorCode" _
			 & ", [KPIPercentageActive] = @KPIPercentageActive" _
			 & " WHERE [KPIPercentageID] = @KPIPercentageID"
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = drRow("KPIPercentageID")
				scCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = drRow("KPIPercentage")
				scCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = drRow("KPIPercentageColorCode")
				scCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = drRow("KPIPercentageActive")
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Update: Error updating record in table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
	End Sub


	''' <summary>
	''' Updates an existing record in the KPIPercentageConfig table
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use in update</param>
	''' <param name="intKPIPercentageID">'primary key' KPIPercentageID</param>
	''' <param name="aspParams">array of SqlParam containing data to use in update</param>
	''' <remarks>Throws an exception if the update fails</remarks>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intKPIPercentageID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim lstParamNames As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstParamNames.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSql As String = "" _
			 & "UPDATE [KPIPercentageConfig] SET " & String.Join(", ", lstParamNames.ToArray()) _
			 & " WHERE [KPIPercentageID] = @KPIPercentageID"
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = intKPIPercentageID
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Update: Error updating record in table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
	End Sub


	''' <summary>
	''' Updates an existing record in the KPIPercentageConfig table
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use in update</param>
	''' <param name="stTransaction">SqlTransaction object to use in update</param>
	''' <param name="intKPIPercentageID">'primary key' KPIPercentageID</param>
	''' <param name="decKPIPercentage">param for column KPIPercentage, Nothing to set NULL</param>
	''' <param name="strKPIPercentageColorCode">param for column KPIPercentageColorCode, Nothing to set NULL</param>
	''' <param name="blnKPIPercentageActive">param for column KPIPercentageActive, Nothing to set NULL</param>
	''' <remarks>Throws an exception if the update fails</remarks>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intKPIPercentageID As Integer, ByVal decKPIPercentage As Decimal?, ByVal strKPIPercentageColorCode As String, ByVal blnKPIPercentageActive As Boolean?)
		Try
			Dim strSql As String = "" _
			 & "UPDATE [KPIPercentageConfig] SET" _
			 & " [KPIPercentage] = @KPIPercentage" _
			 & ", [KPIPercentageColorCode] = @KPIPercentageColorCode" _
			 & ", [KPIPercentageActive] = @KPIPercentageActive" _
			 & " WHERE [KPIPercentageID] = @KPIPercentageID"
			' The command is enlisted in the caller's transaction. Commit or rollback, and the
			' connection's lifetime, stay with the caller.
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = intKPIPercentageID
				If (decKPIPercentage Is Nothing) Then
					scCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = decKPIPercentage
				End If
				If (strKPIPercentageColorCode Is Nothing) Then
					scCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = strKPIPercentageColorCode
				End If
				If (blnKPIPercentageActive Is Nothing) Then
					scCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = blnKPIPercentageActive
				End If
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Update: Error updating record in table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
	End Sub


	''' <summary>
	''' Updates an existing record in the KPIPercentageConfig table
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use in update</param>
	''' <param name="stTransaction">SqlTransaction object to use in update</param>
	''' <param name="drRow">DataRow containing data to use in update; columns 'KPIPercentageID', 'KPIPercentage', 'KPIPercentageColorCode' and 'KPIPercentageActive' are used</param>
	''' <remarks>Throws an exception if the update fails</remarks>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As DataRow)
		Try
			Dim strSql As String = "" _
			 & "UPDATE [KPIPercentageConfig] SET" _
			 & " [KPIPercentage] = @KPIPercentage" _
			 & ", [KPIPercentageColorCode] = @KPIPercentageColorCode" _
			 & ", [KPIPercentageActive] = @KPIPercentageActive" _
			 & " WHERE [KPIPercentageID] = @KPIPercentageID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = drRow("KPIPercentageID")
				scCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = drRow("KPIPercentage")
				scCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = drRow("KPIPercentageColorCode")
				scCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = drRow("KPIPercentageActive")
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Update: Error updating record in table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
	End Sub


	''' <summary>
	''' Updates an existing record in the KPIPercentageConfig table
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use in update</param>
	''' <param name="stTransaction">SqlTransaction object to use in update</param>
	''' <param name="intKPIPercentageID">'primary key' KPIPercentageID</param>
	''' <param name="aspParams">array of SqlParam containing data to use in update</param>
	''' <remarks>Throws an exception if the update fails</remarks>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intKPIPercentageID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim lstParamNames As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstParamNames.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSql As String = "" _
			 & "UPDATE [KPIPercentageConfig] SET " & String.Join(", ", lstParamNames.ToArray()) _
			 & " WHERE [KPIPercentageID] = @KPIPercentageID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = intKPIPercentageID
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Update: Error updating record in table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
	End Sub


	''' <summary>
	''' Retrieves dedicated DataRow from the KPIPercentageConfig table
	''' </summary>
	''' <returns>DataRow, Nothing if no DataRow is found</returns>
	''' <remarks>Throws an exception if the query fails</remarks>
	Friend Shared Function GetDataRow() As DataRow
		Dim dr As DataRow = Nothing
		Try
			Dim strSql As String = "" _
			 & "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Using dt As New DataTable("KPIPercentageConfig")
							sdaAdapter.Fill(dt)
							' The query has no ORDER BY. When several rows match, which row comes
							' first is not fixed. An empty result returns Nothing, not an
							' exception.
							If dt.Rows.Count > 0 Then
								dr = dt.Rows(0)
							End If
						End Using
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataRow: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
		Return dr
	End Function


	''' <summary>
	''' Retrieves dedicated DataRow from the KPIPercentageConfig table
	''' </summary>
	''' <param name="aspParams">array of SqlParam containing parameters to use in query</param>
	''' <returns>DataRow, Nothing if no DataRow is found</returns>
	''' <remarks>Throws an exception if the query fails</remarks>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As DataRow
		Dim dr As DataRow = Nothing
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "" _
			 & "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Each parameter adds one equality test, and the tests are joined with AND. The
				' parameter name without "@" is used as the column name.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters no WHERE clause is added, so the whole table is queried.
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
			End If
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Using dt As New DataTable("KPIPercentageConfig")
							sdaAdapter.Fill(dt)
							' Only the first matching row is returned. Further matches are dropped
							' without notice.
							If dt.Rows.Count > 0 Then
								dr = dt.Rows(0)
							End If
						End Using
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataRow: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
		Return dr
	End Function


	''' <summary>
	''' Retrieves dedicated DataRow from the KPIPercentageConfig table
	''' </summary>
	''' <param name="aspParams">array of SqlParam containing parameters to use in query; String parameters use "Like @Param", others use "= @Param"</param>
	''' <returns>DataRow, Nothing if no DataRow is found</returns>
	''' <remarks>Throws an exception if the query fails</remarks>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As DataRow
		Dim dr As DataRow = Nothing
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "" _
			 & "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice between LIKE and "=" follows the runtime type of Value, not
				' SqlDbType. A string value gets LIKE, so % and _ inside it act as wildcards, e.g.
				' "#FF%". A DBNull value falls to "=" and, under the default ANSI_NULLS setting,
				' matches no row.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
			End If
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Using dt As New DataTable("KPIPercentageConfig")
							sdaAdapter.Fill(dt)
							If dt.Rows.Count > 0 Then
								dr = dt.Rows(0)
							End If
						End Using
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataRow: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
		Return dr
	End Function


	''' <summary>
	''' Retrieves dedicated DataRow from the KPIPercentageConfig table
	''' </summary>
	''' <param name="intKPIPercentageID">'primary key' KPIPercentageID</param>
	''' <returns>DataRow, Nothing if no DataRow is found</returns>
	''' <remarks>Throws an exception if the query fails</remarks>
	Friend Shared Function GetDataRow(ByVal intKPIPercentageID As Integer) As DataRow
		Dim dr As DataRow = Nothing
		Try
			Dim strSql As String = "" _
			 & "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID"
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					' AddWithValue infers the SQL type from the Integer argument, which gives int,
					' matching the key column.
					scCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Using dt As New DataTable("KPIPercentageConfig")
							sdaAdapter.Fill(dt)
							If dt.Rows.Count > 0 Then
								dr = dt.Rows(0)
							End If
						End Using
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataRow: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
		Return dr
	End Function


	''' <summary>
	''' Retrieves all records from the KPIPercentageConfig table
	''' </summary>
	''' <returns>DataTable</returns>
	''' <remarks>Throws an exception if the query fails</remarks>
	Friend Shared Function GetDataTable() As DataTable
		Dim dt As DataTable
		Try
			Dim strSql As String = "" _
			 & "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' The table is created outside any Using because it is returned. The
						' caller owns it from here on.
						dt = New DataTable("KPIPercentageConfig")
						sdaAdapter.Fill(dt)
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
		Return dt
	End Function


	''' <summary>
	''' Retrieves all records from the KPIPercentageConfig table
	''' </summary>
	''' <param name="strOrderBy">field(s) for sort - used in the ORDER BY clause of the query</param>
	''' <returns>DataTable</returns>
	''' <remarks>Throws an exception if the query fails</remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As DataTable
		Dim dt As DataTable
		Try
			' The sort text is concatenated into the query, so it must match this pattern first.
			' It accepts a comma-separated list of column names, each bare or in brackets,
			' optionally dotted, each with an optional ASC or DESC. For example "[KPIPercentage]
			' DESC, KPIPercentageID" passes, while "KPIPercentage + 1" or an empty string fails.
			' The Nothing test comes first because Regex.IsMatch throws on a null input.
			If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				' This exception is raised inside the Try, so the outer Catch wraps it in a second
				' ApplicationException. Callers see it as the InnerException.
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			Dim strSql As String = "" _
			 & "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] ORDER BY " & strOrderBy
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						dt = New DataTable("KPIPercentageConfig")
						sdaAdapter.Fill(dt)
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
		Return dt
	End Function


	''' <summary>
	''' Retrieves dedicated DataTable from the KPIPercentageConfig table
	''' </summary>
	''' <param name="aspParams">array of SqlParam containing parameters to use in query</param>
	''' <returns>DataTable</returns>
	''' <remarks>Throws an exception if the query fails</remarks>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As DataTable
		Dim dt As DataTable
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "" _
			 & "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
			End If
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' An empty parameter list returns every row. A filter that matches nothing
						' returns an empty table, not Nothing.
						dt = New DataTable("KPIPercentageConfig")
						sdaAdapter.Fill(dt)
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
		End Try
		Return dt
	End Function
#End Region
End Class
