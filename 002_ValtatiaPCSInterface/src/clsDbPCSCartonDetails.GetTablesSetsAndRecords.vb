' Reads rows of the CartonDetails table through a family of shared query methods that all select
' the same twelve columns and differ only in filter, sort and result type. Filters come either
' from a single CartonDetailsID Guid or from caller-supplied SqlParameters whose names, minus the
' leading @, become column names joined with AND; the Like variants compare string values with
' LIKE and every other value with equality. Sorted variants append an ORDER BY whose text must
' first pass CheckCartonDetailsOrderBy. Every method except Fill runs on the caller's connection
' and transaction and returns a new typed table or data set, while Fill opens its own connection
' and fills a DataSet it is handed. Errors other than thread aborts are rethrown as
' ApplicationException with the original kept as the inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbPCSCartonDetails

    'Allow only column names with an optional sort direction in the Order By clause
    Private Shared Function CheckCartonDetailsOrderBy(ByVal strOrderBy As String) As String
        ' The pattern accepts one or more comma-separated items, each an identifier starting with
        ' a letter or underscore, optionally in square brackets, optionally followed by ASC or
        ' DESC, with whitespace allowed around commas and at both ends. For example "CartonDate
        ' DESC, [Machine]" matches, while "CartonDate; x", "LEN(Operator)" and "1" do not, because
        ' semicolons, parentheses and a leading digit fall outside the allowed characters. Only
        ' the shape is checked: an unknown column name passes here and fails later when SQL Server
        ' runs the query.
        Dim strPattern As String = "^\s*\[?[A-Za-z_][A-Za-z0-9_]*\]?(\s+(ASC|DESC))?(\s*,\s*\[?[A-Za-z_][A-Za-z0-9_]*\]?(\s+(ASC|DESC))?)*\s*$"
        ' Nothing or an empty string throws before the pattern is tried; IgnoreCase lets asc, Desc
        ' and similar spellings through. The sorted methods call this inside their own Try blocks,
        ' so their callers receive this exception wrapped in a second ApplicationException.
        If String.IsNullOrEmpty(strOrderBy) OrElse Not Regex.IsMatch(strOrderBy, strPattern, RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
        End If
        ' The text is returned unchanged, surrounding whitespace included, and is spliced straight
        ' into the SQL after ORDER BY.
        Return strOrderBy
    End Function

    ''' <summary>
    ''' Builds a SELECT with one condition per parameter, joined with AND, and fills a new typed
    ''' table. With no parameters there is no WHERE clause and every row of CartonDetails is
    ''' returned. The command runs on the caller's connection and transaction; SqlDataAdapter.Fill
    ''' opens the connection itself when it is closed and closes it again afterwards.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtPCSCartonDetails
Try
' One condition string per parameter, kept in argument order.
Dim strWhere As New List(Of String)
' The column list is repeated verbatim in every method of this class part; changing the selected
' columns means editing each copy.
Dim strSQL As String = _
	"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails]"

'Create the Where clause with parameters
For Each spParam As SqlParameter In aspParams
	'Check SqlParameter has a leading "@"
	If Not spParam.ParameterName.StartsWith("@") Then
		' The name serves both as the placeholder and, stripped of @, as the bracketed column
		' name, so a name without @ could not bind; the check throws before any SQL runs and the
		' Catch below wraps it.
		Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
	End If
	'Check for string and therefore use "like"
	If TypeOf spParam.Value Is String Then
		' String values compare with LIKE, so % and _ inside the value act as wildcards: @Operator
		' with value "Jo%" gives [Operator] LIKE @Operator and matches every operator starting
		' with Jo. Trim removes @ from both ends of the name.
		strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
	Else
		' Any other value type, such as a Guid, date or number, is compared with plain equality.
		strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
	End If
Next

'Add the Where clause
If strWhere.Count > 0 Then
	' With two parameters the text becomes, for example, " WHERE [Machine] = @Machine AND
	' [ProductCode] LIKE @ProductCode"; only the names go into the SQL text, the values travel as
	' parameters.
	strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
End If

'Create command and add parameters
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	' The caller's SqlParameter objects are attached as they are. ADO.NET rejects a parameter that
	' already belongs to another command's collection, and nothing here removes them afterwards,
	' so handing the same instances to a second call can throw.
	cmdSelect.Parameters.AddRange(aspParams)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		' A fresh table is created on each call, so results are never merged into a table the
		' caller already holds.
		Dim dtDataTable As New clsDtPCSCartonDetails

		'Fill the DataTable
		adDataAdapter.Fill(dtDataTable)

		'Return the DataTable
		Return dtDataTable

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
' A ThreadAbortException is passed on without wrapping so the abort keeps its own type; every
' other error, including the validation exceptions thrown above, is wrapped with the table name
' and the original as inner exception.
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try

End Function

''' <summary>
''' Same filtering as GetDataTableLike, plus an ORDER BY taken from the caller after
''' CheckCartonDetailsOrderBy accepts it. The check runs after the parameter loop but before any
''' command is created, so a rejected clause never reaches the database. ORDER BY is always emitted,
''' so strOrderBy cannot be left empty here.
''' </summary>
Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtPCSCartonDetails
Try
Dim strWhere As New List(Of String)
Dim strSQL As String = _
	"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails]"

'Create the Where clause with parameters
For Each spParam As SqlParameter In aspParams
	'Check SqlParameter has a leading "@"
	If Not spParam.ParameterName.StartsWith("@") Then
		' Name validation happens before the order-by check, so a bad parameter name is reported
		' even when the sort text is also invalid.
		Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
	End If
	'Check for string and therefore use "like"
	If TypeOf spParam.Value Is String Then
		strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
	Else
		strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
	End If
Next

'Add the Where clause
If strWhere.Count > 0 Then
	strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
End If

'Add the Order By clause
strSQL &= " ORDER BY " & CheckCartonDetailsOrderBy(strOrderBy)

'Create command and add parameters
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	' By now the text reads, for example, "... FROM [CartonDetails] WHERE [Machine] = @Machine
	' ORDER BY CartonDate DESC".
	cmdSelect.Parameters.AddRange(aspParams)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dtDataTable As New clsDtPCSCartonDetails

		'Fill the DataTable
		adDataAdapter.Fill(dtDataTable)

		'Return the DataTable
		Return dtDataTable

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try

End Function

Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal guidCartonDetailsID As Guid) As clsDtPCSCartonDetails
Try
Dim strSQL As String = _
	"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails] " & _
	"WHERE [CartonDetailsID] = @CartonDetailsID"

'Create command
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	'Add parameters
	cmdSelect.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dtDataTable As New clsDtPCSCartonDetails

		'Fill the DataTable
		adDataAdapter.Fill(dtDataTable)

		'Return the DataTable
		Return dtDataTable

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function

''' <summary>
''' The same single-ID query as GetDataTable with the checked ORDER BY appended; the check runs
''' while the SQL string is being built, inside the Try, so a rejected clause is wrapped like any
''' other error.
''' </summary>
Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal guidCartonDetailsID As Guid) As clsDtPCSCartonDetails
Try
Dim strSQL As String = _
	"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails] " & _
	"WHERE [CartonDetailsID] = @CartonDetailsID " & _
	"ORDER BY " & CheckCartonDetailsOrderBy(strOrderBy)

'Create command
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	'Add parameters
	cmdSelect.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dtDataTable As New clsDtPCSCartonDetails

		'Fill the DataTable
		adDataAdapter.Fill(dtDataTable)

		'Return the DataTable
		Return dtDataTable

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function

''' <summary>
''' Loads every row of CartonDetails, unfiltered, into a new typed data set under the table name
''' CartonDetails. A call passing only the connection and transaction binds to this overload rather
''' than to the ParamArray one below.
''' </summary>
Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsPCSCartonDetails
Try
Dim strSQL As String = _
	"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails]"

'Create command
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
	'Execute command to DataAdapter
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dsDataSet As New clsDsPCSCartonDetails

		'Fill the DataSet and return it
		adDataAdapter.Fill(dsDataSet, "CartonDetails")

		'Return the DataSet
		Return dsDataSet

	End Using
End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function

''' <summary>
''' The whole table, sorted by the caller's checked clause, filled into a new data set.
''' </summary>
Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsPCSCartonDetails
Try
Dim strSQL As String = _
	"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails] " & _
	"ORDER BY " & CheckCartonDetailsOrderBy(strOrderBy)

'Create command
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
	'Execute command to DataAdapter
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dsDataSet As New clsDsPCSCartonDetails

		'Fill the DataSet and return it
		adDataAdapter.Fill(dsDataSet, "CartonDetails")

		'Return the DataSet
		Return dsDataSet

	End Using
End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function

Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsPCSCartonDetails
Try
Dim strWhere As New List(Of String)
Dim strSQL As String = _
	"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails]"

'Create the Where clause with parameters
For Each spParam As SqlParameter In aspParams
	'Check SqlParameter has a leading "@"
	If Not spParam.ParameterName.StartsWith("@") Then
		Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
	End If
	' Trim strips @ from both ends, so @CartonID produces "[CartonID] = @CartonID".
	strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
Next

'Add the Where clause
If strWhere.Count > 0 Then
	strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
End If

'Create command and add parameters
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	cmdSelect.Parameters.AddRange(aspParams)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dsDataSet As New clsDsPCSCartonDetails

		'Fill the DataSet and return it
		adDataAdapter.Fill(dsDataSet, "CartonDetails")

		'Return the DataSet
		Return dsDataSet

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function

''' <summary>
''' Equality filters as in the ParamArray GetDataSet, followed by the checked ORDER BY; with no
''' parameters the result is the whole table in the requested order.
''' </summary>
Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsPCSCartonDetails
Try
Dim strWhere As New List(Of String)
Dim strSQL As String = _
	"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails]"

'Create the Where clause with parameters
For Each spParam As SqlParameter In aspParams
	'Check SqlParameter has a leading "@"
	If Not spParam.ParameterName.StartsWith("@") Then
		Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
	End If
	strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
Next

'Add the Where clause
If strWhere.Count > 0 Then
	strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
End If

'Add the order by clause
strSQL &= " ORDER BY " & CheckCartonDetailsOrderBy(strOrderBy)

'Create command and add parameters
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	cmdSelect.Parameters.AddRange(aspParams)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dsDataSet As New clsDsPCSCartonDetails

		'Fill the DataSet and return it
		adDataAdapter.Fill(dsDataSet, "CartonDetails")

		'Return the DataSet
		Return dsDataSet

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function

''' <summary>
''' Same WHERE construction as GetDataTableLike, but the rows land in a new typed data set under the
''' CartonDetails table name instead of a standalone table.
''' </summary>
Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsPCSCartonDetails
Try
Dim strWhere As New List(Of String)
Dim strSQL As String =
	"SELECT [CartonDetailsID], " &
			"[CartonDate], " &
			"[Operator], " &
			"[Machine], " &
			"[ProductCode], " &
			"[CartonCurrentQuantity], " &
			"[CartonCurrentWeight], " &
			"[CartonTotalQuantity], " &
			"[CartonTotalWeight], " &
			"[CartonExpDate], " &
			"[CartonID], " &
			"[PaketID] " &
	"FROM [CartonDetails]"

'Create the Where clause with parameters
For Each spParam As SqlParameter In aspParams
	'Check SqlParameter has a leading "@"
	If Not spParam.ParameterName.StartsWith("@") Then
		Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
	End If
	'Check for string and therefore use "like"
	If TypeOf spParam.Value Is String Then
		strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
	Else
		strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
	End If
Next

'Add the Where clause
If strWhere.Count > 0 Then
	strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
End If

'Create command and add parameters
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	cmdSelect.Parameters.AddRange(aspParams)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dsDataSet As New clsDsPCSCartonDetails

		'Fill the DataSet and return it
		adDataAdapter.Fill(dsDataSet, "CartonDetails")

		'Return the DataSet
		Return dsDataSet

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function

''' <summary>
''' Combines the LIKE-for-strings filter with the checked ORDER BY and returns a data set; a filter
''' that matches nothing gives no rows rather than an error.
''' </summary>
Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsPCSCartonDetails
Try
Dim strWhere As New List(Of String)
Dim strSQL As String =
	"SELECT [CartonDetailsID], " &
			"[CartonDate], " &
			"[Operator], " &
			"[Machine], " &
			"[ProductCode], " &
			"[CartonCurrentQuantity], " &
			"[CartonCurrentWeight], " &
			"[CartonTotalQuantity], " &
			"[CartonTotalWeight], " &
			"[CartonExpDate], " &
			"[CartonID], " &
			"[PaketID] " &
	"FROM [CartonDetails]"

'Create the Where clause with parameters
For Each spParam As SqlParameter In aspParams
	'Check SqlParameter has a leading "@"
	If Not spParam.ParameterName.StartsWith("@") Then
		Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
	End If
	'Check for string and therefore use "like"
	If TypeOf spParam.Value Is String Then
		strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
	Else
		strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
	End If
Next

'Add the Where clause
If strWhere.Count > 0 Then
	strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
End If

'Add the Order by clause
strSQL &= " ORDER BY " & CheckCartonDetailsOrderBy(strOrderBy)

'Create command and add parameters
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	cmdSelect.Parameters.AddRange(aspParams)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dsDataSet As New clsDsPCSCartonDetails

		'Fill the DataSet and return it
		adDataAdapter.Fill(dsDataSet, "CartonDetails")

		'Return the DataSet
		Return dsDataSet

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function


''' <summary>
''' Data-set form of GetDataTable: the same single-ID query, filled into the CartonDetails table of
''' a new typed data set.
''' </summary>
Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal guidCartonDetailsID As Guid) As clsDsPCSCartonDetails
Try
Dim strSQL As String = _
	"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails] " & _
	"WHERE [CartonDetailsID] = @CartonDetailsID"

'Create command
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	'Add parameters
	cmdSelect.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dsDataSet As New clsDsPCSCartonDetails

		'Fill the DataSet and return it
		adDataAdapter.Fill(dsDataSet, "CartonDetails")

		'Return the DataSet
		Return dsDataSet

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function

''' <summary>
''' Runs the same query as the Guid overload of GetDataSet and likewise returns a data set, not a
''' single row; the caller reads the row, if there is one, from its CartonDetails table.
''' </summary>
Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal guidCartonDetailsID As Guid) As clsDsPCSCartonDetails
Try
Dim strSQL As String = _
	"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails] " & _
	"WHERE [CartonDetailsID] = @CartonDetailsID"

'Create command
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	'Add parameters
	cmdSelect.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dsDataSet As New clsDsPCSCartonDetails

		'Fill the DataSet and return it
		adDataAdapter.Fill(dsDataSet, "CartonDetails")

		'Return the DataSet
		Return dsDataSet

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetRecord: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function

''' <summary>
''' Equality filters on caller-named columns, joined with AND; nothing limits the result to one row,
''' so several matches all come back in the data set.
''' </summary>
Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsPCSCartonDetails
Try
Dim strWhere As New List(Of String)
Dim strSQL As String = _
	"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails]"

'Create the Where clause with parameters
For Each spParam As SqlParameter In aspParams
	'Check SqlParameter has a leading "@"
	If Not spParam.ParameterName.StartsWith("@") Then
		Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
	End If
	strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
Next

'Add the Where clause
If strWhere.Count > 0 Then
	strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
End If

'Create command and add parameters
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	cmdSelect.Parameters.AddRange(aspParams)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dsDataSet As New clsDsPCSCartonDetails

		'Fill the DataSet and return it
		adDataAdapter.Fill(dsDataSet, "CartonDetails")

		'Return the DataSet
		Return dsDataSet

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetRecord: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function

''' <summary>
''' LIKE-for-strings variant of GetRecord; a string value of "%" matches every row where that column
''' is not NULL, because LIKE against NULL is never true.
''' </summary>
Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsPCSCartonDetails
Try
Dim strWhere As New List(Of String)
Dim strSQL As String =
	"SELECT [CartonDetailsID], " &
			"[CartonDate], " &
			"[Operator], " &
			"[Machine], " &
			"[ProductCode], " &
			"[CartonCurrentQuantity], " &
			"[CartonCurrentWeight], " &
			"[CartonTotalQuantity], " &
			"[CartonTotalWeight], " &
			"[CartonExpDate], " &
			"[CartonID], " &
			"[PaketID] " &
	"FROM [CartonDetails]"

'Create the Where clause with parameters
For Each spParam As SqlParameter In aspParams
	'Check SqlParameter has a leading "@"
	If Not spParam.ParameterName.StartsWith("@") Then
		Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
	End If
	'Check for string and therefore use "like"
	If TypeOf spParam.Value Is String Then
		strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
	Else
		strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
	End If
Next

'Add the Where clause
If strWhere.Count > 0 Then
	strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
End If

'Create command and add parameters
Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

	cmdSelect.Parameters.AddRange(aspParams)

	'Execute the command
	Using adDataAdapter As New SqlDataAdapter(cmdSelect)

		Dim dsDataSet As New clsDsPCSCartonDetails

		'Fill the DataSet and return it
		adDataAdapter.Fill(dsDataSet, "CartonDetails")

		'Return the DataSet
		Return dsDataSet

	End Using

End Using

Catch Ex As System.Threading.ThreadAbortException
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.GetRecord: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Function

''' <summary>
''' Unlike the other methods, this one opens its own connection from g_strConnectionString, uses no
''' transaction and fills the caller's DataSet in place instead of returning a new one. Rows go into
''' the table named CartonDetails; calling it twice on the same set adds the rows again unless that
''' table has a primary key, in which case matching rows are refreshed instead.
''' </summary>
Friend Shared Sub Fill(ByVal dsDataSet As DataSet)
Try
Dim strSQL As String = _
			"SELECT [CartonDetailsID], " & _
			"[CartonDate], " & _
			"[Operator], " & _
			"[Machine], " & _
			"[ProductCode], " & _
			"[CartonCurrentQuantity], " & _
			"[CartonCurrentWeight], " & _
			"[CartonTotalQuantity], " & _
			"[CartonTotalWeight], " & _
			"[CartonExpDate], " & _
			"[CartonID], " & _
			"[PaketID] " & _
	"FROM [CartonDetails]"

'Create connection
Using cnConnection As New SqlConnection(g_strConnectionString)

	'Open connection
	cnConnection.Open()

	'Create command
	Using cmdSelect As New SqlCommand(strSQL, cnConnection)
		'Execute command to DataAdapter
		Using adDataAdapter As New SqlDataAdapter(cmdSelect)

			'Fill the DataSet
			adDataAdapter.Fill(dsDataSet, "CartonDetails")

		End Using
	End Using

	' The Using block would also release the connection; closing here ends it as soon as the fill
	' is done.
	cnConnection.Close()

End Using

Catch Ex As System.Threading.ThreadAbortException
' As elsewhere, an abort passes through unchanged, while connection, open and query failures are
' wrapped with the Fill name and the table name.
Throw
Catch Ex As Exception
Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Ex.Message, Ex)
End Try
End Sub

End Class
