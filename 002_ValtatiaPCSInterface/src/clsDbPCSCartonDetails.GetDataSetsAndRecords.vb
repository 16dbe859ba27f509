' Reads rows of the CartonDetails table from SQL Server into the typed clsDsPCSCartonDetails data
' set, the clsDtPCSCartonDetails table or a single clsDrPCSCartonDetails row. Every method selects
' the same twelve columns and differs only in how it narrows and orders the result: by a
' CartonDetailsID Guid, by equality or LIKE conditions built from the names of caller-supplied
' SqlParameters, or by an ORDER BY text that must first pass IsValidOrderBy. The DataSet and
' DataTable methods open and dispose their own connection from g_strConnectionString, while both
' GetDataRow overloads run on a connection the caller supplies and keeps. Failures other than a
' thread abort reach the caller as an ApplicationException whose message starts with a class and
' method name and whose InnerException holds the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPCSCartonDetails

#Region " Methods "

#Region " SelectSort "

    ''' <summary>
    ''' Returns the rows whose CartonDetailsID equals guidCartonDetailsID, ordered by strOrderBy, as
    ''' a bare clsDtPCSCartonDetails rather than inside a data set; no match gives an empty table,
    ''' not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal guidCartonDetailsID As Guid _
        ) As clsDtPCSCartonDetails

        ' Stays Nothing only when an exception occurs, and the Catch then throws, so any value
        ' this method returns is a table.
        Dim dt As clsDtPCSCartonDetails = Nothing

        Try
            ' The sort text is spliced into the SQL because a parameter can only supply a value,
            ' not a column name, so its shape is checked first. The check sits inside Try, so a
            ' rejected value such as "Name)" reaches the caller wrapped, with "Invalid sort order:
            ' Name)" at the end of the message and as the InnerException.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Only the Guid is bound as a parameter; strOrderBy is appended as given, so
            ' "CartonDate DESC" ends the query with ORDER BY CartonDate DESC.
            Dim strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID ORDER BY " & strOrderBy
            ' The connection is disposed at End Using even when Fill throws, so none outlives the
            ' call.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' AddWithValue infers the UniqueIdentifier SQL type from the Guid value.
                    scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dt = New clsDtPCSCartonDetails
                        ' Fill(DataTable) loads the result straight into the typed table; because
                        ' the connection is already open, the adapter leaves it open.
                        sdaAdapter.Fill(dt)
                    End Using ' sdaAdapter
                End Using	' scCommand
                ' Reached only on success; on the error path the Dispose at End Using closes the
                ' connection instead.
                scConnection.Close()
            End Using	' scConnection

        Catch exp As System.Threading.ThreadAbortException
            ' Catching ThreadAbortException first lets a thread abort pass through unchanged
            ' instead of being wrapped by the general handler below.
            Throw

        Catch exp As Exception
            ' Wraps every other exception, including the ApplicationException thrown above for a
            ' bad sort order, and keeps the original as InnerException.
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetDataTable: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)

        End Try

        Return dt

    End Function

#End Region

#Region " Select "

    ''' <summary>
    ''' Loads every row of CartonDetails, with no filter and no ORDER BY, into a new typed data set;
    ''' an empty table gives a data set whose CartonDetails table has no rows.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsPCSCartonDetails

        Dim ds As clsDsPCSCartonDetails = Nothing

        Try
            Dim strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsPCSCartonDetails
                        ' Naming the source table "CartonDetails" makes Fill put the rows into the
                        ' data set's table of that name, creating one if the data set lacks it.
                        sdaAdapter.Fill(ds, "CartonDetails")
                    End Using ' sdaAdapter
                End Using	' scCommand
                scConnection.Close()
            End Using	' scConnection
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)
        End Try

        Return ds

    End Function

#End Region

#Region " SelectSort "

    ''' <summary>
    ''' Performs the same unfiltered read as GetDataSet() but ordered by strOrderBy, which is
    ''' validated before any connection is opened.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String _
        ) As clsDsPCSCartonDetails

        Dim ds As clsDsPCSCartonDetails = Nothing

        Try
            ' Rejects Nothing, an empty string and anything other than a comma-separated list of
            ' column names with optional ASC or DESC; the throw lands in the Catch below and comes
            ' back wrapped.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Example: strOrderBy "ProductCode, CartonDate DESC" ends the query with ORDER BY
            ' ProductCode, CartonDate DESC.
            Dim strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsPCSCartonDetails
                        sdaAdapter.Fill(ds, "CartonDetails")
                    End Using ' sdaAdapter
                End Using	' scCommand
                scConnection.Close()
            End Using	' scConnection

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)

        End Try

        Return ds

    End Function

#End Region

#Region " SelectWhere "

    ''' <summary>
    ''' Reads the rows that match every supplied parameter by equality, one condition per parameter
    ''' joined with AND; called with no parameters, it returns the whole table just like
    ''' GetDataSet().
    ''' </summary>
    Friend Shared Function GetDataSet( _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsPCSCartonDetails

        Dim ds As clsDsPCSCartonDetails = Nothing

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strWhere As New Generic.List(Of String)

            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            ' Each parameter name doubles as the column name, so callers must name parameters
            ' after CartonDetails columns, such as "@Machine"; a name that matches no column makes
            ' the server reject the query, and that error comes back wrapped.
            For Each aspParam In aspParams
                ' A name without the leading @ could not serve as a placeholder in the generated
                ' text, so it is refused before any SQL runs.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' Trim strips every leading and trailing '@' to get the column name, so
                ' "@ProductCode" gives "[ProductCode] = @ProductCode".
                strWhere.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
            Next aspParam
            ' Without this test an empty parameter list would leave a bare WHERE; skipping it
            ' makes zero parameters mean no filter.
            If strWhere.Count > 0 Then
                ' Example: parameters @ProductCode and @Machine give " WHERE [ProductCode] =
                ' @ProductCode AND [Machine] = @Machine".
                strSQL += " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The same SqlParameter objects whose names built the WHERE text now supply
                    ' its values, so each placeholder has a matching parameter.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsPCSCartonDetails
                        sdaAdapter.Fill(ds, "CartonDetails")
                    End Using ' sdaAdapter
                End Using	' scCommand
                scConnection.Close()
            End Using	' scConnection

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)

        End Try

        Return ds

    End Function

#End Region

#Region " SelectWhere Sort "

    ''' <summary>
    ''' Combines the equality filter of GetDataSet(ParamArray) with a validated ORDER BY; strOrderBy
    ''' comes first because a ParamArray must be the last parameter.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsPCSCartonDetails

        Dim ds As clsDsPCSCartonDetails = Nothing

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strWhere As New Generic.List(Of String)

            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                strWhere.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
            Next aspParam
            If strWhere.Count > 0 Then
                strSQL += " WHERE " & Join(strWhere.ToArray, " AND ")
            End If
            ' The sort text is checked only after the WHERE text is built, so when both inputs are
            ' bad, a parameter missing its @ is reported rather than the sort order.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' ORDER BY must follow the WHERE clause, so it is appended last; one parameter
            ' @Machine with "CartonDate" yields "... WHERE [Machine] = @Machine ORDER BY
            ' CartonDate".
            strSQL += " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsPCSCartonDetails
                        sdaAdapter.Fill(ds, "CartonDetails")
                    End Using ' sdaAdapter
                End Using	' scCommand
                scConnection.Close()
            End Using	' scConnection

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)

        End Try

        Return ds

    End Function

#End Region

#Region " SelectWhere Like "

    ''' <summary>
    ''' Works like GetDataSet(ParamArray), except that string-valued parameters are matched with
    ''' LIKE, so callers can put SQL wildcards such as % and _ in the value.
    ''' </summary>
    Friend Shared Function GetDataSetLike( _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsPCSCartonDetails

        Dim ds As clsDsPCSCartonDetails = Nothing

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strWhere As New Generic.List(Of String)

            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' The choice follows the runtime type of Value: a String gives LIKE, and anything
                ' else, such as a Guid, Date, number or DBNull, gives =. No wildcards are added,
                ' so "AB%" matches values starting with AB, while "AB" has no wildcard to widen
                ' the match.
                If TypeOf aspParam.Value Is String Then
                    strWhere.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                Else
                    strWhere.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next aspParam
            If strWhere.Count > 0 Then
                strSQL += " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsPCSCartonDetails
                        sdaAdapter.Fill(ds, "CartonDetails")
                    End Using ' sdaAdapter
                End Using	' scCommand
                scConnection.Close()
            End Using	' scConnection

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)

        End Try

        Return ds

    End Function

#End Region

#Region " SelectWhere Like Sort "

    ''' <summary>
    ''' Applies the LIKE-or-equality filter of GetDataSetLike and then a validated ORDER BY appended
    ''' after the WHERE text.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsPCSCartonDetails

        Dim ds As clsDsPCSCartonDetails = Nothing

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strWhere As New Generic.List(Of String)

            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' Mixed conditions are allowed: @ProductCode holding "A%" and @Machine holding 3
                ' give "[ProductCode] LIKE @ProductCode AND [Machine] = @Machine".
                If TypeOf aspParam.Value Is String Then
                    strWhere.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                Else
                    strWhere.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next aspParam
            If strWhere.Count > 0 Then
                strSQL += " WHERE " & Join(strWhere.ToArray, " AND ")
            End If
            ' As in GetDataSetSort, validation follows the WHERE building, so a parameter-name
            ' error is reported first when both inputs are bad.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strSQL += " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsPCSCartonDetails
                        sdaAdapter.Fill(ds, "CartonDetails")
                    End Using ' sdaAdapter
                End Using	' scCommand
                scConnection.Close()
            End Using	' scConnection

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)

        End Try

        Return ds

    End Function

#End Region

#Region " SelectSort by PK "

    ''' <summary>
    ''' Reads the rows whose CartonDetailsID equals the Guid into a data set; no match gives an
    ''' empty CartonDetails table, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet( _
            ByVal guidCartonDetailsID As Guid _
        ) As clsDsPCSCartonDetails

        Dim ds As clsDsPCSCartonDetails = Nothing

        Try
            Dim strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsPCSCartonDetails
                        sdaAdapter.Fill(ds, "CartonDetails")
                    End Using ' sdaAdapter
                End Using	' scCommand
                scConnection.Close()
            End Using	' scConnection
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)
        End Try

        Return ds

    End Function

#End Region

#Region " SelectSort By PK With OrderBy "

    ''' <summary>
    ''' Applies the Guid filter of GetDataSet(Guid) plus a validated ORDER BY; it matches
    ''' GetDataTableSort except that the rows go into a data set instead of a bare table.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal guidCartonDetailsID As Guid _
        ) As clsDsPCSCartonDetails

        Dim ds As clsDsPCSCartonDetails = Nothing

        Try
            ' The validation runs before the connection opens, so a rejected sort order costs no
            ' round trip to the server.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            Dim strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsPCSCartonDetails
                        sdaAdapter.Fill(ds, "CartonDetails")
                    End Using ' sdaAdapter
                End Using	' scCommand
                scConnection.Close()
            End Using	' scConnection

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetDataSet: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)

        End Try

        Return ds

    End Function

#End Region

#Region " SelectWhere By PK "

    ''' <summary>
    ''' Runs the same query as GetDataSet(Guid); the code differs only in the method name used in
    ''' its error message.
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal guidCartonDetailsID As Guid _
        ) As clsDsPCSCartonDetails

        Dim ds As clsDsPCSCartonDetails = Nothing

        Try
            Dim strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsPCSCartonDetails
                        sdaAdapter.Fill(ds, "CartonDetails")
                    End Using ' sdaAdapter
                End Using	' scCommand
                scConnection.Close()
            End Using	' scConnection
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetRecord: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)
        End Try

        Return ds

    End Function

#End Region

#Region " SelectWhere "

    ''' <summary>
    ''' Applies the same equality filter as GetDataSet(ParamArray), with GetRecord in the error
    ''' message; with no parameters it also returns every row.
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsPCSCartonDetails

        Dim ds As clsDsPCSCartonDetails = Nothing

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strWhere As New Generic.List(Of String)

            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                strWhere.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
            Next aspParam
            If strWhere.Count > 0 Then
                strSQL += " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsPCSCartonDetails
                        sdaAdapter.Fill(ds, "CartonDetails")
                    End Using ' sdaAdapter
                End Using	' scCommand
                scConnection.Close()
            End Using	' scConnection
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetRecord: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)
        End Try

        Return ds

    End Function

#End Region

#Region " SelectWhere Like "

    ''' <summary>
    ''' Applies the same LIKE-for-strings, equals-otherwise filter as GetDataSetLike, with GetRecord
    ''' in the error message.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsPCSCartonDetails

        Dim ds As clsDsPCSCartonDetails = Nothing

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strWhere As New Generic.List(Of String)

            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                If TypeOf aspParam.Value Is String Then
                    strWhere.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                Else
                    strWhere.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next aspParam
            If strWhere.Count > 0 Then
                strSQL += " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsPCSCartonDetails
                        sdaAdapter.Fill(ds, "CartonDetails")
                    End Using ' sdaAdapter
                End Using	' scCommand
                scConnection.Close()
            End Using	' scConnection
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetRecord: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)
        End Try

        Return ds

    End Function

#End Region

#Region " SelectSingleRow "

    ''' <summary>
    ''' Returns the first row of an unfiltered read of CartonDetails, or Nothing if the table is
    ''' empty; the query has no ORDER BY, so which row comes first is up to the server. The
    ''' connection belongs to the caller and is neither created nor disposed here.
    ''' </summary>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection _
        ) As clsDrPCSCartonDetails

        Dim drRow As clsDrPCSCartonDetails = Nothing

        Try
            Dim strSQL As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            ' If the caller's connection is closed, Fill opens it and closes it again; if it is
            ' open, Fill leaves it open, so the caller decides how long it lives.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' The whole result is read into a temporary typed table just to take its first
                    ' row.
                    Using clsDt As New clsDtPCSCartonDetails
                        sdaAdapter.Fill(clsDt)
                        ' Zero rows leave drRow as Nothing, so callers must test for Nothing
                        ' before using the result.
                        If clsDt.Rows.Count > 0 Then
                            ' The cast relies on the typed table creating clsDrPCSCartonDetails
                            ' rows during Fill.
                            drRow = CType(clsDt.Rows(0), clsDrPCSCartonDetails)
                        End If
                    End Using
                End Using 'sdaAdapter
            End Using 'scCommand

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetDataRow: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)
        End Try

        Return drRow

    End Function

#End Region

#Region " SelectWhere "

    ''' <summary>
    ''' Builds the equality filter as in GetDataSet(ParamArray), but runs it on the caller's
    ''' connection and returns only the first matching row, or Nothing when none match.
    ''' </summary>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDrPCSCartonDetails

        Dim drRow As clsDrPCSCartonDetails = Nothing

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strWhere As New Generic.List(Of String)

            strSQL = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                strWhere.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
            Next aspParam
            If strWhere.Count > 0 Then
                strSQL += " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            ' No connection is opened or disposed here; the command runs on the caller's
            ' connection as passed in.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using clsDt As New clsDtPCSCartonDetails
                        sdaAdapter.Fill(clsDt)
                        ' When several rows match, only the first one returned is kept, and with
                        ' no ORDER BY, which one that is depends on the server.
                        If clsDt.Rows.Count > 0 Then
                            drRow = CType(clsDt.Rows(0), clsDrPCSCartonDetails)
                        End If
                    End Using
                End Using 'sdaAdapter
            End Using 'scCommand

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbPCSCartonDetails.GetDataRow: Error retrieving data from table ""CartonDetails"": " & exp.Message, exp)
        End Try

        Return drRow

    End Function

#End Region

#Region " Helpers "

    ' Accepts only a list of column names, optionally bracketed or qualified, each with an optional ASC or DESC.
    Private Shared Function IsValidOrderBy(ByVal strOrderBy As String) As Boolean
        ' Regex.IsMatch throws on a Nothing input, so Nothing is turned away here and the callers
        ' report it as an invalid sort order.
        If strOrderBy Is Nothing Then
            Return False
        End If

        ' One sort term consists of zero or more qualifiers, each a [bracketed] name or a run of
        ' word characters followed by a dot, then the column in the same two forms, then optional
        ' whitespace with ASC or DESC. Brackets may hold any character except ']', spaces and
        ' commas included, so "[Carton Date]" counts as one name.
        Dim strColumn As String = "((\[[^\]]+\]|\w+)\.)*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?"
        ' The pattern is anchored at both ends, allows surrounding whitespace and requires one or
        ' more terms separated by commas, and IgnoreCase admits "desc".
        ' "dbo.CartonDetails.CartonDate DESC, [ProductCode]" and "2 asc" pass, while "" and
        ' "LEN(ProductCode)" fail. Only the shape is checked; whether a named column exists is
        ' left to the server.
        Return Regex.IsMatch(strOrderBy, "^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$", RegexOptions.IgnoreCase)
    End Function

#End Region

#End Region

End Class
