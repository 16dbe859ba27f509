Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPCSKPIProduction

#Region " SELECT Methods "

#Region " GetDataTable "

	''' <summary>
	'''     Retrieves a <c>DataTable</c> of the specified data in the [KPIProduction] 
	''' table in the database.
	''' </summary>
	''' <param name="aspParams">An array of <c>SqlParameter</c> objects each specifying
	''' a column name and value pair to use for the <c>SELECT</c> criteria.</param>
	''' <returns>A <c>DataTable</c> of the specified data in the [KPIProduction] table 
	''' that matches the specified criteria.</returns>
	Friend Shared Function GetDataTable( _
			ByVal ParamArray aspParams() As SqlParameter) As DataTable

		Dim dtResults As DataTable

		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter

			' This column list is repeated in every method of this class, and the columns arrive
			' in this order. Keep all copies in step if a column is added or renamed.
			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]"

			' Omitting the arguments gives an empty array. Passing Nothing explicitly makes this
			' loop throw, and that error is wrapped like any other.
			For Each spParam In aspParams
				' The name without its '@' becomes the column name, so "@ProductCode" yields
				' "[ProductCode] = @ProductCode". A name lacking '@' could not serve as the
				' placeholder, hence the throw. The general Catch below then wraps that exception
				' too.
				If Not (spParam.ParameterName.StartsWith("@")) Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' A DBNull value compares the column with NULL, which matches no rows under the
				' default ANSI_NULLS setting.
				lstWhere.Add( _
					"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			' With no parameters there is no WHERE clause and every row is returned. Two
			' parameters give, for example, "WHERE [ProductCode] = @ProductCode AND [ReasonID] =
			' @ReasonID", so all conditions must hold.
			If lstWhere.Count > 0 Then _
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					' AddRange attaches the caller's own SqlParameter objects to this command. A
					' SqlParameter can belong to only one parameter collection, so the same
					' objects cannot be passed to a later call.
					cmdSQL.Parameters.AddRange(aspParams)

					Using adtSQL As New SqlDataAdapter(cmdSQL)

						' The table is created before Fill, so a query with no matching rows
						' returns an empty table rather than Nothing.
						dtResults = New DataTable("KPIProduction")

						adtSQL.Fill(dtResults)

					End Using

				End Using

				' Using also closes the connection when Fill throws. This Close only runs on the
				' normal path.
				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			' Rethrown unchanged so that a thread abort keeps its own type instead of being
			' wrapped by the Catch below.
			Throw

		Catch ex As Exception

			' Every other failure, including a missing '@' or a SQL error, reaches the caller as
			' an ApplicationException with the original exception as InnerException.
			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		' dtResults is assigned only inside Try. Every failure path throws, so it is always set by
		' the time this line runs.
		Return dtResults

	End Function

	''' <summary>
	'''     Retrieves a <c>DataTable</c> of the specified data in the [KPIProduction] 
	''' table in the database.
	''' </summary>
	''' <param name="strOrderBy">String specifying the order of the returned records.</param>
	''' <param name="aspParams">An array of <c>SqlParameter</c> objects each specifying
	''' a column name and value pair to use for the <c>SELECT</c> criteria.</param>
	''' <returns>A <c>DataTable</c> of the specified data in the [KPIProduction] table 
	''' that matches the specified criteria.</returns>
	Friend Shared Function GetDataTableSort( _
			ByVal strOrderBy As String, _
			ByVal ParamArray aspParams() As SqlParameter) As DataTable

		Dim dtResults As DataTable

		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]"

			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The same name-to-column rule as GetDataTable applies: each parameter becomes one
				' "=" condition.
				lstWhere.Add( _
					"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			' The WHERE clause must be complete before ORDER BY is appended, because ORDER BY has
			' to come last in the statement.
			If lstWhere.Count > 0 Then _
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			' strOrderBy is appended verbatim after ORDER BY, for example "[CreatedDate] DESC,
			' [ProductCode]". An empty string leaves ORDER BY with nothing after it, and the
			' resulting SQL error comes back wrapped in an ApplicationException.
			strSQL &= " ORDER BY " & strOrderBy

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					cmdSQL.Parameters.AddRange(aspParams)

					Using adtSQL As New SqlDataAdapter(cmdSQL)

						dtResults = New DataTable("KPIProduction")

						adtSQL.Fill(dtResults)

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dtResults

	End Function

	''' <summary>
	'''     Retrieves a <c>DataTable</c> of the specified data in the [KPIProduction] 
	''' table in the database.
	''' </summary>
	''' <param name="aspParams">An array of <c>SqlParameter</c> objects each specifying
	''' a column name and value pair to use for the <c>SELECT</c> criteria.</param>
	''' <returns>A <c>DataTable</c> of the specified data in the [KPIProduction] table 
	''' that matches the specified criteria.</returns>
	Friend Shared Function GetDataTableLike( _
			ByVal ParamArray aspParams() As SqlParameter) As DataTable

		Dim dtResults As DataTable

		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]"

			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only String values are matched with LIKE, so any wildcard must be in the value
				' itself: "AB%" matches "AB12". Values of any other type, including DBNull, are
				' compared with "=".
				If TypeOf spParam.Value Is String Then
					lstWhere.Add( _
						"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add( _
						"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then _
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					cmdSQL.Parameters.AddRange(aspParams)

					Using adtSQL As New SqlDataAdapter(cmdSQL)

						dtResults = New DataTable("KPIProduction")

						adtSQL.Fill(dtResults)

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dtResults

	End Function

	''' <summary>
	'''     Retrieves a <c>DataTable</c> of the specified data in the [KPIProduction] 
	''' table in the database.
	''' </summary>
	''' <param name="strOrderBy">String specifying the order of the returned records.</param>
	''' <param name="aspParams">An array of <c>SqlParameter</c> objects each specifying
	''' a column name and value pair to use for the <c>SELECT</c> criteria.</param>
	''' <returns>A <c>DataTable</c> of the specified data in the [KPIProduction] table 
	''' that matches the specified criteria.</returns>
	Friend Shared Function GetDataTableLikeSort( _
			ByVal strOrderBy As String, _
			ByVal ParamArray aspParams() As SqlParameter) As DataTable

		Dim dtResults As DataTable

		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]"

			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The same LIKE rule as GetDataTableLike applies: only String values take
				' wildcards.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add( _
						"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add( _
						"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			' With no parameters this returns every row, sorted by strOrderBy.
			If lstWhere.Count > 0 Then _
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			' strOrderBy is appended as given; it must be a valid ORDER BY list for
			' [KPIProduction].
			strSQL &= " ORDER BY " & strOrderBy

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					cmdSQL.Parameters.AddRange(aspParams)

					Using adtSQL As New SqlDataAdapter(cmdSQL)

						dtResults = New DataTable("KPIProduction")

						adtSQL.Fill(dtResults)

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dtResults

	End Function

	''' <summary>
	'''     Retrieves a <c>DataTable</c> containing only the records in the 
	''' [KPIProduction] table with the specified <c>ProductionID</c> 
	''' value.
	''' </summary>
	''' <param name="lngProductionID">Long containing
	''' the value to use as <c>WHERE</c> criteria.</param>
	''' <returns>A <c>DataTable</c> containing for the specified
	''' <c>ProductionID</c> in the [KPIProduction] table.</returns>
	Friend Shared Function GetDataTable(ByVal _
			lngProductionID As Long _
			) As DataTable

		Dim dtResults As DataTable

		Try

			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]" &
				" WHERE [ProductionID] = @ProductionID"

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					' AddWithValue infers the SQL type from the Long, so the value is sent as
					' bigint. For example, 1042 selects the rows whose ProductionID is 1042.
					cmdSQL.Parameters.AddWithValue("@ProductionID", lngProductionID)

					Using adtSQL As New SqlDataAdapter(cmdSQL)

						dtResults = New DataTable("KPIProduction")

						adtSQL.Fill(dtResults)

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dtResults

	End Function

	''' <summary>
	'''     Retrieves a <c>DataTable</c> containing only the records 
	''' in the [KPIProduction] table with the specified <c>ProductionID</c> 
	''' value.
	''' </summary>
	''' <param name="strOrderBy">String specifying the order of the returned records.</param>
	''' <param name="lngProductionID">Long containing
	''' the value to use as <c>WHERE</c> criteria.</param>
	''' <returns>A <c>DataTable</c> containing for the specified
	''' <c>ProductionID</c> in the [KPIProduction] table.</returns>
	Friend Shared Function GetDataTableSort( _
			ByVal strOrderBy As String, _
			ByVal lngProductionID As Long _
			) As DataTable

		Dim dtResults As DataTable

		Try

			' Only strOrderBy is spliced into the text. The ProductionID value still travels as a
			' parameter.
			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]" &
				" WHERE [ProductionID] = @ProductionID" &
				" ORDER BY " & strOrderBy

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					cmdSQL.Parameters.AddWithValue("@ProductionID", lngProductionID)

					Using adtSQL As New SqlDataAdapter(cmdSQL)

						dtResults = New DataTable("KPIProduction")

						adtSQL.Fill(dtResults)

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dtResults

	End Function

#End Region

#Region " GetDataSet "

	''' <summary>
	'''     Retrieves a <c>DataSet</c> of all data in the [KPIProduction] 
	''' table in the database.
	''' </summary>
	''' <returns>A <c>DataSet</c> containing data in the [KPIProduction] table 
	''' in the database.</returns>
	Friend Shared Function GetDataSet() As DataSet

		Dim dsResults As DataSet

		Try

			' There is no WHERE clause here, so every row in the table is loaded in one call.
			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]"

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					Using adpSQL As New SqlDataAdapter(cmdSQL)

						dsResults = New DataSet

						' Inside the DataSet the table is named "KPIProduction", so callers read
						' it through Tables("KPIProduction").
						adpSQL.Fill(dsResults, "KPIProduction")

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dsResults

	End Function

	''' <summary>
	'''     Retrieves a <c>DataSet</c> of all data in the [KPIProduction]
	''' table in the database.
	''' </summary>
	''' <param name="strOrderBy">String specifying the order of the returned records.</param>
	''' <returns>A <c>DataSet</c> containing data in the [KPIProduction] table 
	''' in the database.</returns>
	Friend Shared Function GetDataSetSort( _
			ByVal strOrderBy As String) As DataSet

		Dim dsResults As DataSet

		Try

			' Same unfiltered query as GetDataSet(), with strOrderBy appended verbatim.
			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]" &
				" ORDER BY " & strOrderBy

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					Using adpSQL As New SqlDataAdapter(cmdSQL)

						dsResults = New DataSet

						adpSQL.Fill(dsResults, "KPIProduction")

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dsResults

	End Function

	''' <summary>
	'''     Retrieves a <c>DataSet</c> of the specified data in the [KPIProduction] 
	''' table in the database.
	''' </summary>
	''' <param name="aspParams">An array of <c>SqlParameter</c> objects each specifying
	''' a column name and value pair to use for the <c>SELECT</c> criteria.</param>
	''' <returns>A <c>DataSet</c> of the specified data in the [KPIProduction] table 
	''' in the database.</returns>
	Friend Shared Function GetDataSet( _
			ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim dsResults As DataSet

		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]"

			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The same name-to-column rule as GetDataTable applies, so "@ReasonID" filters on
				' [ReasonID].
				lstWhere.Add( _
					"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then _
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					' The caller's parameter objects become bound to this command and cannot be
					' reused for another call.
					cmdSQL.Parameters.AddRange(aspParams)

					Using adpSQL As New SqlDataAdapter(cmdSQL)

						dsResults = New DataSet

						adpSQL.Fill(dsResults, "KPIProduction")

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dsResults

	End Function

	''' <summary>
	'''     Retrieves a <c>DataSet</c> of the specified data in the [KPIProduction] 
	''' table in the database.
	''' </summary>
	''' <param name="strOrderBy">String specifying the order of the returned records.</param>
	''' <param name="aspParams">An array of <c>SqlParameter</c> objects each specifying
	''' a column name and value pair to use for the <c>SELECT</c> criteria.</param>
	''' <returns>A <c>DataSet</c> of the specified data in the [KPIProduction] table 
	''' in the database.</returns>
	Friend Shared Function GetDataSetSort( _
			ByVal strOrderBy As String, _
			ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim dsResults As DataSet

		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]"

			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add( _
					"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then _
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			' ORDER BY follows the WHERE clause; strOrderBy is appended as given.
			strSQL &= " ORDER BY " & strOrderBy

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					cmdSQL.Parameters.AddRange(aspParams)

					Using adpSQL As New SqlDataAdapter(cmdSQL)

						dsResults = New DataSet

						adpSQL.Fill(dsResults, "KPIProduction")

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dsResults

	End Function

	''' <summary>
	'''     Retrieves a <c>DataSet</c> of the specified data in the [KPIProduction] 
	''' table in the database.
	''' </summary>
	''' <param name="aspParams">An array of <c>SqlParameter</c> objects each specifying
	''' a column name and value pair to use for the <c>SELECT</c> criteria.</param>
	''' <returns>A <c>DataSet</c> of the specified data in the [KPIProduction] table 
	''' that matches the specified criteria.</returns>
	Friend Shared Function GetDataSetLike( _
			ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim dsResults As DataSet

		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]"

			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' String values use LIKE with wildcards taken from the value; all other types use
				' "=".
				If TypeOf spParam.Value Is String Then
					lstWhere.Add( _
						"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add( _
						"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then _
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					' The caller's parameter objects become bound to this command and cannot be
					' reused for another call.
					cmdSQL.Parameters.AddRange(aspParams)

					Using adpSQL As New SqlDataAdapter(cmdSQL)

						dsResults = New DataSet

						adpSQL.Fill(dsResults, "KPIProduction")

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dsResults

	End Function

	''' <summary>
	'''     Retrieves a <c>DataSet</c> of the specified data in the [KPIProduction] 
	''' table in the database.
	''' </summary>
	''' <param name="strOrderBy">String specifying the order of the returned records.</param>
	''' <param name="aspParams">An array of <c>SqlParameter</c> objects each specifying
	''' a column name and value pair to use for the <c>SELECT</c> criteria.</param>
	''' <returns>A <c>DataSet</c> of the specified data in the [KPIProduction] table 
	''' that matches the specified criteria.</returns>
	Friend Shared Function GetDataSetLikeSort( _
			ByVal strOrderBy As String, _
			ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim dsResults As DataSet

		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]"

			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstWhere.Add( _
						"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add( _
						"[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then _
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			' ORDER BY follows the LIKE and "=" conditions; strOrderBy is appended as given.
			strSQL &= " ORDER BY " & strOrderBy

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					cmdSQL.Parameters.AddRange(aspParams)

					Using adpSQL As New SqlDataAdapter(cmdSQL)

						dsResults = New DataSet

						' The table is named "KPIProduction" inside the returned DataSet.
						adpSQL.Fill(dsResults, "KPIProduction")

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dsResults

	End Function

	''' <summary>
	'''     Retrieves a <c>DataSet</c> containing only the records in the 
	''' [KPIProduction] table with the specified <c>ProductionID</c> 
	''' value.
	''' </summary>
	''' <param name="lngProductionID">Long 
	''' containing the value to use as <c>WHERE</c> criteria.</param>
	''' <returns>A <c>DataSet</c> containing the record or records with 
	''' the specified <c>ProductionID</c> in
	''' the [KPIProduction] table.</returns>
	Friend Shared Function GetDataSet(ByVal _
			lngProductionID As Long _
			) As DataSet

		Dim dsResults As DataSet

		Try

			Dim strSQL As String =
				"SELECT" &
				" [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate]" &
				" FROM [KPIProduction]" &
				" WHERE [ProductionID] = @ProductionID"

			Using cnnSQL As New SqlConnection(g_strConnectionString)

				cnnSQL.Open()

				Using cmdSQL As New SqlCommand(strSQL, cnnSQL)

					' The Long is sent as bigint. The result can hold zero rows when no record has
					' this ProductionID.
					cmdSQL.Parameters.AddWithValue("@ProductionID", lngProductionID)

					Using adpSQL As New SqlDataAdapter(cmdSQL)

						dsResults = New DataSet

						adpSQL.Fill(dsResults, "KPIProduction")

					End Using

				End Using

				cnnSQL.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)

		End Try

		Return dsResults

	End Function

#End Region

#End Region

End Class
