' Reads rows of the KPIPercentageConfig table into a DataTable or DataSet. Each method builds a
' SELECT over the same four columns and runs it through a new SqlConnection, SqlCommand and
' SqlDataAdapter, all disposed before the method returns. Filters come either from a single ID
' bound as @KPIPercentageID or from caller-supplied SqlParameters whose names double as column
' names, and the Like variants turn string values into LIKE tests. Sort variants append ORDER BY
' with text that first passes through CheckOrderBy. Every method rethrows ThreadAbortException
' unchanged and wraps any other error, including its own parameter-name check, in an
' ApplicationException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbPCSKPIPercentageConfig

	'Allowed sort expressions: column names, optionally bracketed, each with an optional ASC/DESC
	Private Shared ReadOnly s_reOrderBy As New Regex("^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase)


#Region "Query Functions Returning DataTable"

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As DataTable

		Dim dtData As DataTable

		Try
			Dim asParameters As New List(Of String)
			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

			'Set parameters
			For Each spParam As SqlParameter In aspParams
				' The name check runs inside the Try, so this ApplicationException reaches the
				' caller wrapped by the outer catch, with this message as the inner exception's
				' text.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim strips "@" from both ends of the name, so "@KPIPercentage" gives the column
				' "[KPIPercentage]", while the untrimmed name stays as the placeholder bound to
				' the same parameter's value.
				asParameters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			' Conditions are joined with AND, so two parameters give "WHERE [A] = @A AND [B] = @B"
			' and a row must satisfy all of them.
			If asParameters.Count > 0 Then
				strQuery &= " WHERE " & Join(asParameters.ToArray(), " AND ")
			End If

			' ORDER BY is always appended, so the text CheckOrderBy returns must be usable after
			' it; the filter is built first because ORDER BY has to follow WHERE in the statement.
			strQuery &= " ORDER BY " & CheckOrderBy(strOrderBy)

			' The connection string comes from the shared g_strConnectionString; each call opens
			' and releases its own connection, so nothing is kept between calls.
			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					' The same SqlParameter objects whose names were written into the WHERE text
					' are attached here, which gives each placeholder its value.
					objCommand.Parameters.AddRange(aspParams)
					Using objAdapter As New SqlDataAdapter(objCommand)
						dtData = New DataTable("KPIPercentageConfig")
						' Fill creates the four columns from the result; when no rows match, the
						' table comes back with its columns and zero rows rather than Nothing.
						objAdapter.Fill(dtData)
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				' Dispose at End Using would also close the connection; closing here only releases
				' it slightly earlier.
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			' Every failure other than a thread abort surfaces as an ApplicationException with the
			' original kept as InnerException. The "GetDataTable" prefix is shared by all
			' DataTable overloads, so the message alone does not show which one failed.
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		' dtData is read here only after the Try completes normally; both catch paths throw, so it
		' is always assigned when returned.
		Return dtData

	End Function
	''' <summary>
	''' Filters like the equality overload, except that string-valued parameters are compared with
	''' LIKE; no ORDER BY is added, so row order is whatever the server returns.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As DataTable

		Dim dtData As DataTable

		Try
			Dim alParams As New List(Of String)

			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

			'Set parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' The choice depends on the runtime type of Value: a String such as "Gr%" gives
				' "[KPIPercentageColorCode] LIKE @KPIPercentageColorCode". The caller must put any
				' % or _ wildcards into the value itself, because none are added here.
				If TypeOf (spParam.Value) Is String Then
					alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					' Numbers, booleans and any other non-string value, such as an Integer for
					' @KPIPercentageID, fall through to exact equality.
					alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			' With no parameters the full table is returned unfiltered.
			If alParams.Count > 0 Then
				strQuery &= " WHERE " & Join(alParams.ToArray(), " AND ")
			End If

			'Retrieve record
			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					objCommand.Parameters.AddRange(aspParams)
					Using objAdapter As New SqlDataAdapter(objCommand)
						dtData = New DataTable("KPIPercentageConfig")
						objAdapter.Fill(dtData)
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return dtData

	End Function
	''' <summary>
	''' Combines the LIKE/equality filter of GetDataTableLike with the ORDER BY handling of
	''' GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As DataTable

		Dim dtData As DataTable

		Try
			Dim alParams As New List(Of String)

			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

			'Set parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				If TypeOf (spParam.Value) Is String Then
					alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If alParams.Count > 0 Then
				strQuery &= " WHERE " & Join(alParams.ToArray(), " AND ")
			End If

			' ORDER BY is appended after the WHERE clause, so the filter built above is kept and
			' the matching rows are then ordered.
			strQuery &= " ORDER BY " & CheckOrderBy(strOrderBy)

			'Retrieve record
			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					objCommand.Parameters.AddRange(aspParams)
					Using objAdapter As New SqlDataAdapter(objCommand)
						dtData = New DataTable("KPIPercentageConfig")
						objAdapter.Fill(dtData)
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return dtData

	End Function
	''' <summary>
	''' Fetches the rows whose KPIPercentageID equals the given value into a DataTable named
	''' "KPIPercentageConfig"; an ID with no row gives an empty table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intKPIPercentageID As Integer) As DataTable

		Dim dtData As DataTable

		Try
			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
																"WHERE [KPIPercentageID] = @KPIPercentageID"

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					' AddWithValue infers the SQL type from the Integer argument, so the ID
					' travels as an int parameter instead of being written into the query text.
					objCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
					Using objAdapter As New SqlDataAdapter(objCommand)
						dtData = New DataTable("KPIPercentageConfig")
						objAdapter.Fill(dtData)
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return dtData

	End Function
	''' <summary>
	''' Does the same single-ID lookup, with ORDER BY. Because the second argument is an Integer
	''' rather than a ParamArray, a call like GetDataTableSort("KPIPercentage", 5) resolves here and
	''' not to the SqlParameter overload.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intKPIPercentageID As Integer) As DataTable

		Dim dtData As DataTable

		Try
			' The trailing space after the placeholder keeps "ORDER BY" separate from the WHERE
			' clause in the joined text.
			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
																"WHERE [KPIPercentageID] = @KPIPercentageID " & _
																"ORDER BY " & CheckOrderBy(strOrderBy)

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					objCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
					Using objAdapter As New SqlDataAdapter(objCommand)
						dtData = New DataTable("KPIPercentageConfig")
						objAdapter.Fill(dtData)
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataTable: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return dtData

	End Function

#End Region

#Region "Query Functions Returning DataSet"

	''' <summary>
	''' Returns the whole table, unfiltered and unsorted, inside a new DataSet.
	''' </summary>
	Friend Shared Function GetDataSet() As DataSet

		Dim objDataSet As DataSet

		Try
			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					Using objAdapter As New SqlDataAdapter(objCommand)
						objDataSet = New DataSet()
						' Passing the table name makes the adapter create the DataTable as
						' "KPIPercentageConfig", so callers can read it as
						' Tables("KPIPercentageConfig") or Tables(0).
						objAdapter.Fill(objDataSet, "KPIPercentageConfig")
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return objDataSet

	End Function

	''' <summary>
	''' Returns the whole table in a DataSet, ordered by strOrderBy after it passes through
	''' CheckOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As DataSet

		Dim objDataSet As DataSet

		Try
			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

			strQuery &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					Using objAdapter As New SqlDataAdapter(objCommand)
						objDataSet = New DataSet()
						objAdapter.Fill(objDataSet, "KPIPercentageConfig")
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return objDataSet

	End Function

	''' <summary>
	''' DataSet counterpart of the equality filter. Calling GetDataSet with no arguments resolves to
	''' the parameterless overload instead, which returns the same full table.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim objDataSet As DataSet

		Try
			Dim asParameters As New List(Of String)
			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

			'Set parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Uses the same name-to-column mapping as the DataTable overloads: "@X" yields
				' "[X] = @X".
				asParameters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			If asParameters.Count > 0 Then
				strQuery &= " WHERE " & Join(asParameters.ToArray(), " AND ")
			End If

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					objCommand.Parameters.AddRange(aspParams)
					Using objAdapter As New SqlDataAdapter(objCommand)
						objDataSet = New DataSet()
						objAdapter.Fill(objDataSet, "KPIPercentageConfig")
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return objDataSet

	End Function
	''' <summary>
	''' Applies the equality filter plus ORDER BY and returns a DataSet; an Integer second argument
	''' selects the ID overload instead.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim objDataSet As DataSet

		Try
			Dim asParameters As New List(Of String)
			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

			'Set parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				asParameters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			If asParameters.Count > 0 Then
				strQuery &= " WHERE " & Join(asParameters.ToArray(), " AND ")
			End If

			' As in the other sort methods, ORDER BY goes after any WHERE clause and is added even
			' when no parameters were given.
			strQuery &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					objCommand.Parameters.AddRange(aspParams)
					Using objAdapter As New SqlDataAdapter(objCommand)
						objDataSet = New DataSet()
						objAdapter.Fill(objDataSet, "KPIPercentageConfig")
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return objDataSet

	End Function

	''' <summary>
	''' DataSet counterpart of GetDataTableLike: strings use LIKE, other values use equality, and no
	''' sort is applied.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim objDataSet As DataSet

		Try
			Dim alParams As New List(Of String)

			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

			'Set parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' The LIKE/equality choice is made per parameter, so one call can mix a LIKE test
				' on a text column with an equality test on a numeric column, all joined by AND.
				If TypeOf (spParam.Value) Is String Then
					alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If alParams.Count > 0 Then
				strQuery &= " WHERE " & Join(alParams.ToArray(), " AND ")
			End If

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					objCommand.Parameters.AddRange(aspParams)
					Using objAdapter As New SqlDataAdapter(objCommand)
						objDataSet = New DataSet()
						objAdapter.Fill(objDataSet, "KPIPercentageConfig")
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return objDataSet

	End Function
	''' <summary>
	''' DataSet counterpart of GetDataTableLikeSort, returning the filtered rows in ORDER BY order.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim objDataSet As DataSet

		Try
			Dim alParams As New List(Of String)

			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

			'Set parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				If TypeOf (spParam.Value) Is String Then
					alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If alParams.Count > 0 Then
				strQuery &= " WHERE " & Join(alParams.ToArray(), " AND ")
			End If

			' Sorting applies to the rows left after the mixed LIKE/equality filter.
			strQuery &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					objCommand.Parameters.AddRange(aspParams)
					Using objAdapter As New SqlDataAdapter(objCommand)
						objDataSet = New DataSet()
						objAdapter.Fill(objDataSet, "KPIPercentageConfig")
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return objDataSet

	End Function

	''' <summary>
	''' Looks up a single ID into a DataSet; the result table holds zero rows when no row has that
	''' ID.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intKPIPercentageID As Integer) As DataSet

		Dim objDataSet As DataSet

		Try
			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
																"WHERE [KPIPercentageID] = @KPIPercentageID"

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					objCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
					Using objAdapter As New SqlDataAdapter(objCommand)
						objDataSet = New DataSet()
						objAdapter.Fill(objDataSet, "KPIPercentageConfig")
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return objDataSet

	End Function
	''' <summary>
	''' Looks up a single ID with ordering; the ORDER BY only changes the output when several rows
	''' share the ID.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intKPIPercentageID As Integer) As DataSet

		Dim objDataSet As DataSet

		Try
			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
																"WHERE [KPIPercentageID] = @KPIPercentageID " & _
																"ORDER BY " & CheckOrderBy(strOrderBy)

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					objCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
					Using objAdapter As New SqlDataAdapter(objCommand)
						objDataSet = New DataSet()
						objAdapter.Fill(objDataSet, "KPIPercentageConfig")
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetDataSet: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return objDataSet

	End Function
	''' <summary>
	''' Runs the same query as GetDataSet(Integer); the two differ only in the method name placed in
	''' the error message.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intKPIPercentageID As Integer) As DataSet

		Dim objDataSet As DataSet

		Try
			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] " & _
																"WHERE [KPIPercentageID] = @KPIPercentageID"

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					objCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
					Using objAdapter As New SqlDataAdapter(objCommand)
						objDataSet = New DataSet()
						objAdapter.Fill(objDataSet, "KPIPercentageConfig")
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetRecord: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return objDataSet

	End Function
	''' <summary>
	''' Builds the query like GetDataSet(ParamArray) and returns every row that matches all
	''' parameters by equality. Despite the singular name, zero or several rows can come back, and
	''' with no parameters the whole table is returned.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As DataSet

		Dim objDataSet As DataSet

		Try
			Dim asParameters As New List(Of String)
			Dim strQuery As String = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

			'Set parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				asParameters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			If asParameters.Count > 0 Then
				strQuery &= " WHERE " & Join(asParameters.ToArray(), " AND ")
			End If

			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strQuery, objConnection)
					objCommand.Parameters.AddRange(aspParams)
					Using objAdapter As New SqlDataAdapter(objCommand)
						objDataSet = New DataSet()
						objAdapter.Fill(objDataSet, "KPIPercentageConfig")
					End Using ' SqlDataAdapter
				End Using ' SqlCommand
				objConnection.Close()
			End Using ' SqlConnection

		Catch ex As Threading.ThreadAbortException
			'do nothing, Thread.Abort called
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPCSKPIPercentageConfig.GetRecord: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)

		End Try

		Return objDataSet

	End Function

#End Region

End Class
