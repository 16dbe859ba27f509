' Reads the KPIReasonList table's three columns through a caller-supplied connection and optional
' transaction. Each method returns either the first matching row, a DataTable or a DataSet.
' Filtered overloads turn each SqlParameter into a condition on the column named by that parameter
' without its '@', and join the conditions with AND. The Like variants use LIKE for string values,
' and the Sort variants append an ORDER BY that CheckedOrderBy validates against a fixed column
' list. Every method rethrows a thread abort unchanged and wraps any other failure, including its
' own validation errors, in an ApplicationException that keeps the original as its inner
' exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPCSKPIReasonList

#Region "Internal Methods"

#Region "GetDataRow()"

	''' <summary>
	''' Returns the first row that matches every parameter, or Nothing when none match; with no
	''' parameters it takes the first row of the whole table. The query has no ORDER BY, so when
	''' several rows match, which one comes first is left to the server.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataRow

		Dim dr As DataRow = Nothing

		Try ' to build and execute the query.

			Dim strQuery As String
			Dim lstConditions As New List(Of String)
			Dim spParam As SqlParameter

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			' Now we add any clauses required...
			For Each spParam In aspParams

				' The parameter name doubles as the SQL placeholder, so it must start with '@'.
				' This exception is caught by the general handler below and wrapped again, so the
				' caller sees it inside a second ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim strips '@' from both ends of the name to get the column, so "@ReasonActive"
				' yields "[ReasonActive] = @ReasonActive". A name that is not a column of the
				' table makes the server reject the query, and that failure surfaces through the
				' wrapped error below.
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			' Two parameters @ReasonActive and @ReasonID give " WHERE [ReasonActive] =
			' @ReasonActive AND [ReasonID] = @ReasonID". An empty parameter array leaves the query
			' unfiltered.
			If lstConditions.Count > 0 Then strQuery &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				' The caller's own SqlParameter objects are attached, so their names must match
				' the placeholders written into the text above.
				cmdQuery.Parameters.AddRange(aspParams)

				Using adpData As New SqlDataAdapter(cmdQuery)

					' The table is disposed when this block ends; only the reference to its first
					' row is kept in dr and returned.
					Using dt As New DataTable("KPIReasonList")

						' Fill opens the connection itself if it is closed and closes it again
						' afterwards; an already open connection is left open.
						adpData.Fill(dt)

						If dt.Rows.Count > 0 Then dr = dt.Rows(0)

					End Using

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			' A thread abort is passed on as is rather than being wrapped by the general handler
			' below.
			Throw

		Catch ex As Exception

			' Any other failure, whether from the connection, the SQL text or the '@' check above,
			' becomes an ApplicationException naming the method and table, with the original kept
			' as InnerException.
			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataRow: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return dr

	End Function

#Region "GetDataRowLike()"

	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataRow

		Dim dr As DataRow = Nothing

		Try ' to build and execute the query.

			Dim strQuery As String
			Dim lstConditions As New List(Of String)

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			' Now we add any clauses required...
			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice rests on the runtime type of Value, so a parameter whose Value is a
				' number, DBNull or Nothing gets "=" instead of LIKE.
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If lstConditions.Count > 0 Then strQuery &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				cmdQuery.Parameters.AddRange(aspParams)

				Using adpData As New SqlDataAdapter(cmdQuery)

					Using dt As New DataTable("KPIReasonList")

						adpData.Fill(dt)

						If dt.Rows.Count > 0 Then dr = dt.Rows(0)

					End Using

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataRow: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return dr

	End Function

#End Region

#End Region

#Region "Primary Key"

	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intReasonID As Integer) As DataRow

		Dim dr As DataRow = Nothing

		Try ' to build and execute the query.

			Dim strQuery As String

			' The query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				' AddWithValue infers an int parameter type from the Integer argument.
				cmdQuery.Parameters.AddWithValue("@ReasonID", intReasonID)

				Using adpData As New SqlDataAdapter(cmdQuery)

					Using dt As New DataTable("KPIReasonList")

						adpData.Fill(dt)

						If dt.Rows.Count > 0 Then dr = dt.Rows(0)

					End Using

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataRow: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return dr

	End Function

#End Region

#End Region

#Region "Friend Methods"

#Region "GetDataTable()"

#Region "No WHERE - No ORDER BY"

	''' <summary>
	''' Returns the whole table as a new DataTable named KPIReasonList. The caller takes ownership
	''' of it, which is why it is not created inside a Using block.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As DataTable

		Dim dt As DataTable

		Try ' to build and execute the query.

			Dim strQuery As String

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				Using adpData As New SqlDataAdapter(cmdQuery)

					dt = New DataTable("KPIReasonList")

					adpData.Fill(dt)

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

#End Region

#Region "No WHERE - With ORDER BY"

	''' <summary>
	''' Same as the unfiltered GetDataTable but sorted. The sort text is validated before the
	''' command is built, so an invalid clause never reaches the server. Because the check runs
	''' inside the Try, its error reaches the caller wrapped in the usual ApplicationException.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As DataTable

		Dim dt As DataTable

		Try ' to build and execute the query.

			Dim strQuery As String

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] ORDER BY " & CheckedOrderBy(strOrderBy)

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				Using adpData As New SqlDataAdapter(cmdQuery)

					dt = New DataTable("KPIReasonList")

					adpData.Fill(dt)

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

#End Region

#Region "With WHERE - No ORDER BY"

	''' <summary>
	''' Filters by equality on every parameter, exactly as GetDataRow does, but returns all matching
	''' rows; with no parameters the result is the full table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataTable

		Dim dt As DataTable

		Try ' to build and execute the query.

			Dim strQuery As String
			Dim lstConditions As New List(Of String)
			Dim spParam As SqlParameter

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			' Now we add any clauses required...
			For Each spParam In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			If lstConditions.Count > 0 Then strQuery &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				' The same parameter objects given by the caller are added here, so every name
				' built into the WHERE text has a value bound to it.
				cmdQuery.Parameters.AddRange(aspParams)

				Using adpData As New SqlDataAdapter(cmdQuery)

					dt = New DataTable("KPIReasonList")

					adpData.Fill(dt)

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

	''' <summary>
	''' Combines the equality filter of the overload above with a validated ORDER BY.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataTable

		Dim dt As DataTable

		Try ' to build and execute the query.

			Dim strQuery As String
			Dim lstConditions As New List(Of String)
			Dim spParam As SqlParameter

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			' Now we add any clauses required...
			For Each spParam In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			If lstConditions.Count > 0 Then strQuery &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			' ORDER BY has to follow the WHERE clause. For example, "ReasonDescription DESC" with
			' @ReasonActive gives "... WHERE [ReasonActive] = @ReasonActive ORDER BY
			' ReasonDescription DESC".
			strQuery &= " ORDER BY " & CheckedOrderBy(strOrderBy)

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				cmdQuery.Parameters.AddRange(aspParams)

				Using adpData As New SqlDataAdapter(cmdQuery)

					dt = New DataTable("KPIReasonList")

					adpData.Fill(dt)

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

#Region "GetDataTableLike()"

	''' <summary>
	''' All-rows counterpart of GetDataRowLike: string values are matched with LIKE and all other
	''' values with equality.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataTable

		Dim dt As DataTable

		Try ' to build and execute the query.

			Dim strQuery As String
			Dim lstConditions As New List(Of String)

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			' Now we add any clauses required...
			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If lstConditions.Count > 0 Then strQuery &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				cmdQuery.Parameters.AddRange(aspParams)

				Using adpData As New SqlDataAdapter(cmdQuery)

					dt = New DataTable("KPIReasonList")

					adpData.Fill(dt)

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

	''' <summary>
	''' LIKE filter plus a validated ORDER BY, assembled in the order SELECT, WHERE, ORDER BY, as in
	''' GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataTable

		Dim dt As DataTable

		Try ' to build and execute the query.

			Dim strQuery As String
			Dim lstConditions As New List(Of String)
			Dim spParam As SqlParameter

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			' Now we add any clauses required...
			For Each spParam In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If lstConditions.Count > 0 Then strQuery &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			' Appended only after the conditions are joined, so the sort never ends up inside the
			' WHERE text.
			strQuery &= " ORDER BY " & CheckedOrderBy(strOrderBy)

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				cmdQuery.Parameters.AddRange(aspParams)

				Using adpData As New SqlDataAdapter(cmdQuery)

					dt = New DataTable("KPIReasonList")

					adpData.Fill(dt)

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

#End Region

#End Region

#Region "Primary Key - No ORDER BY"

	''' <summary>
	''' Returns a table holding the row with this ReasonID. When there is no such row, the table is
	''' empty but still has the three result columns, whereas GetDataRow returns Nothing in that
	''' case.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intReasonID As Integer) As DataTable

		Dim dt As DataTable

		Try ' to build and execute the query.

			Dim strQuery As String

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				cmdQuery.Parameters.AddWithValue("@ReasonID", intReasonID)

				Using adpData As New SqlDataAdapter(cmdQuery)

					dt = New DataTable("KPIReasonList")

					adpData.Fill(dt)

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

#End Region

#Region "Primary Key - With ORDER BY"

	''' <summary>
	''' Filters by ReasonID first, then appends the validated ORDER BY to the fixed query text.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intReasonID As Integer) As DataTable

		Dim dt As DataTable

		Try ' to build and execute the query.

			Dim strQuery As String

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID ORDER BY " & CheckedOrderBy(strOrderBy)

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				cmdQuery.Parameters.AddWithValue("@ReasonID", intReasonID)

				Using adpData As New SqlDataAdapter(cmdQuery)

					dt = New DataTable("KPIReasonList")

					adpData.Fill(dt)

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

#End Region

#End Region

#Region "GetDataSet()"

#Region "No WHERE - No ORDER BY"

	''' <summary>
	''' Like the unfiltered GetDataTable, but the rows are returned inside a new DataSet that the
	''' caller owns.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As DataSet

		Dim ds As DataSet

		Try ' to build and execute the query.

			Dim strQuery As String

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				Using adpData As New SqlDataAdapter(cmdQuery)

					ds = New DataSet

					' The table-name argument makes Fill create a table called KPIReasonList
					' inside ds, so callers can reach it as ds.Tables("KPIReasonList").
					adpData.Fill(ds, "KPIReasonList")

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return ds

	End Function

#End Region

#Region "No WHERE - With ORDER BY"

	''' <summary>
	''' Unfiltered DataSet sorted by the validated ORDER BY.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As DataSet

		Dim ds As DataSet

		Try ' to build and execute the query.

			Dim strQuery As String

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] ORDER BY " & CheckedOrderBy(strOrderBy)

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				Using adpData As New SqlDataAdapter(cmdQuery)

					ds = New DataSet

					adpData.Fill(ds, "KPIReasonList")

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return ds

	End Function

#End Region

#Region "With WHERE - No ORDER BY"

	''' <summary>
	''' Equality-filtered DataSet, built the same way as the filtered GetDataTable.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim ds As DataSet

		Try ' to build and execute the query.

			Dim strQuery As String
			Dim lstConditions As New List(Of String)
			Dim spParam As SqlParameter

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			' Now we add any clauses required...
			For Each spParam In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			If lstConditions.Count > 0 Then strQuery &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				cmdQuery.Parameters.AddRange(aspParams)

				Using adpData As New SqlDataAdapter(cmdQuery)

					ds = New DataSet

					adpData.Fill(ds, "KPIReasonList")

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return ds

	End Function

	''' <summary>
	''' Equality filter plus validated ORDER BY, returned in a DataSet.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim ds As DataSet

		Try ' to build and execute the query.

			Dim strQuery As String
			Dim lstConditions As New List(Of String)
			Dim spParam As SqlParameter

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			' Now we add any clauses required...
			For Each spParam In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			If lstConditions.Count > 0 Then strQuery &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			strQuery &= " ORDER BY " & CheckedOrderBy(strOrderBy)

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				cmdQuery.Parameters.AddRange(aspParams)

				Using adpData As New SqlDataAdapter(cmdQuery)

					ds = New DataSet

					adpData.Fill(ds, "KPIReasonList")

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return ds

	End Function

#Region "GetDataSetLike()"

	''' <summary>
	''' DataSet counterpart of GetDataTableLike: strings are matched with LIKE and other values with
	''' equality.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim ds As DataSet

		Try ' to build and execute the query.

			Dim strQuery As String
			Dim lstConditions As New List(Of String)

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			' Now we add any clauses required...
			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If lstConditions.Count > 0 Then strQuery &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				cmdQuery.Parameters.AddRange(aspParams)

				Using adpData As New SqlDataAdapter(cmdQuery)

					ds = New DataSet

					adpData.Fill(ds, "KPIReasonList")

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return ds

	End Function

	''' <summary>
	''' LIKE filter and validated ORDER BY, returned in a DataSet with its single table named
	''' KPIReasonList.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim ds As DataSet

		Try ' to build and execute the query.

			Dim strQuery As String
			Dim lstConditions As New List(Of String)
			Dim spParam As SqlParameter

			' First we build the base query...
			strQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

			' Now we add any clauses required...
			For Each spParam In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If lstConditions.Count > 0 Then strQuery &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			strQuery &= " ORDER BY " & CheckedOrderBy(strOrderBy)

			Using cmdQuery As New SqlCommand(strQuery, scConnection, stTransaction)

				cmdQuery.Parameters.AddRange(aspParams)

				Using adpData As New SqlDataAdapter(cmdQuery)

					ds = New DataSet

					adpData.Fill(ds, "KPIReasonList")

				End Using

			End Using

		Catch thx As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & ex.Message, ex)

		End Try

		Return ds

	End Function

#End Region

#End Region

#End Region

#End Region

#Region "Private Methods"

	''' <summary>
	''' Column names allowed in an ORDER BY term. Matching against them ignores case and surrounding
	''' square brackets.
	''' </summary>
	Private Shared ReadOnly astrSortColumns() As String = {"ReasonID", "ReasonDescription", "ReasonActive"}

	' Only accepts a comma separated list of the table's columns, each with an optional ASC or DESC.
	Private Shared Function CheckedOrderBy(ByVal strOrderBy As String) As String

		' A trailing or doubled comma produces an empty term, which has zero words and is
		' rejected. A Nothing argument fails at Split with a NullReferenceException, which the
		' calling method wraps.
		For Each strTerm As String In strOrderBy.Split(","c)

			' Only spaces separate words, so a tab between a column and its direction leaves a
			' single word that matches no column.
			Dim astrWords() As String = strTerm.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

			' For example, "[ReasonDescription] desc, ReasonID" passes; "ReasonID DESC NULLS"
			' fails with three words, and "Name ASC" fails on the column.
			If astrWords.Length < 1 OrElse astrWords.Length > 2 _
				OrElse Not astrSortColumns.Contains(astrWords(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) _
				OrElse (astrWords.Length = 2 AndAlso Not (astrWords(1).ToUpperInvariant() = "ASC" OrElse astrWords(1).ToUpperInvariant() = "DESC")) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

		Next

		' The input is returned exactly as given, brackets and spacing included, because every
		' term has already been matched against the column list.
		Return strOrderBy

	End Function

#End Region

End Class
