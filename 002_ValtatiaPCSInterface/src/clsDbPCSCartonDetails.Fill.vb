' Loads rows of the CartonDetails table into a caller's DataSet, always into a DataTable named
' "CartonDetails", through overloads that differ in three ways. They either open their own
' connection from g_strConnectionString or use a supplied connection, with or without a
' transaction. They either read all rows, filter by one CartonDetailsID, or filter by caller
' SqlParameters whose names double as column names. They may also append caller-supplied ORDER BY
' text. Every overload selects the same twelve columns, builds the SQL text, runs it through a
' SqlDataAdapter, and rewraps any failure other than a thread abort in an ApplicationException
' that keeps the original as InnerException.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Partial Friend NotInheritable Class clsDbPCSCartonDetails

#Region " Fill "

    ''' <summary>
    ''' Returns every row of the table in the order given by strOrderBy, using a connection that
    ''' this method opens and disposes itself.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)
        Try
            ' strOrderBy is joined into the statement text unchanged, so it must be a complete
            ' ORDER BY list such as "[CartonDate] DESC, [Machine]". An empty string leaves a bare
            ' ORDER BY, which the server rejects, and the caller then sees the wrapped
            ' ApplicationException below.
            Dim strSELECT As String = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] ORDER BY " & strOrderBy
            ' A new connection is built from the global connection string on each call. The Using
            ' block disposes it even when Open or Fill throws, so no connection outlives the call.
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' If the DataSet has no "CartonDetails" table, Fill creates one with
                        ' columns taken from the result. If the table exists, rows are added to
                        ' it, and when that table has a primary key, rows with matching keys are
                        ' updated rather than duplicated. Calling twice without clearing the table
                        ' therefore accumulates rows.
                        sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                    End Using
                End Using
                ' Reached only on success. When an exception occurs, this line is skipped and the
                ' Using block's disposal closes the connection instead.
                scConnection.Close()
            End Using
        Catch Exp As Threading.ThreadAbortException
            ' Rethrown as is, so that an aborting thread is not turned into an
            ' ApplicationException by the general handler below.
            Throw
        Catch Exp As Exception
            ' Every other failure, SQL errors included, is rewrapped with the table name in the
            ' message. The prefix reads ".Fill" in every overload, so the InnerException is where
            ' the original exception type and stack trace are kept.
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Fill DataSet 
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        ' Filters by equality on each supplied parameter, with the conditions joined by AND. The
        ' parameter name without its '@' must equal a column name, because the same name serves as
        ' both the column and the placeholder. With an empty parameter list no WHERE clause is
        ' added, and every row is returned.
        Try
            Dim strSELECT As String
            Dim lstWHERE As New List(Of String)

            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each scParameter As SqlClient.SqlParameter In aspParams
                If (scParameter.ParameterName.StartsWith("@")) = False Then
                    ' This exception is raised inside the Try, so the general handler wraps it
                    ' again. For a parameter named "Machine", the caller sees:
                    ' clsDbPCSCartonDetails.Fill: Error retrieving data from table
                    ' "CartonDetails": Parameter name missing leading '@'. Parameter: Machine.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name, so "@Operator" becomes the
                ' condition "[Operator] = @Operator". The value itself never enters the text and
                ' travels only as a parameter.
                lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParameter.ParameterName)
            Next scParameter

            If lstWHERE.Count > 0 Then
                ' Example: parameters @Machine and @ProductCode give " WHERE [Machine] = @Machine
                ' AND [ProductCode] = @ProductCode", with the conditions in the order the
                ' parameters were passed.
                strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                    ' The same SqlParameter objects that named the placeholders are attached here,
                    ' so every placeholder in the text has a matching entry. A parameter whose
                    ' Value is DBNull produces a comparison with NULL, which matches no row under
                    ' the server's default null handling.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same equality filter as the parameter overload of Fill, then appends strOrderBy
    ''' after the optional WHERE clause, so the ordering applies only to the filtered rows.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSELECT As String
            Dim lstWHERE As New List(Of String)

            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each scParameter As SqlClient.SqlParameter In aspParams
                If (scParameter.ParameterName.StartsWith("@")) = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
                End If
                lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParameter.ParameterName)
            Next scParameter

            If lstWHERE.Count > 0 Then
                strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If
            ' ORDER BY is added after WHERE because SQL requires it to come last. With no
            ' parameters, the text is the plain SELECT followed directly by ORDER BY and the
            ' caller's text.
            strSELECT &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the parameter overload of Fill, except that string-valued parameters are compared
    ''' with LIKE. The caller controls the matching through wildcards placed in the value itself.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSELECT As String
            Dim lstWHERE As New List(Of String)

            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each scParameter As SqlClient.SqlParameter In aspParams
                If (scParameter.ParameterName.StartsWith("@")) = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's DbType.
                ' A String goes to LIKE, while a Guid, number, date, DBNull or Nothing goes to
                ' '='. Example: @ProductCode with value "AB%" gives "[ProductCode] LIKE
                ' @ProductCode" and matches every code that starts with AB. A value containing no
                ' % or _ behaves like an equality test.
                If TypeOf (scParameter.Value) Is String Then
                    lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & scParameter.ParameterName)
                Else
                    lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParameter.ParameterName)
                End If
            Next scParameter

            ' As in the equality overloads, an empty parameter list leaves out the WHERE clause
            ' entirely, so the whole table is read.
            If lstWHERE.Count > 0 Then
                strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Combines FillLike's choice between LIKE and '=' with the ORDER BY suffix used by FillSort.
    ''' The ordering applies to the filtered rows.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSELECT As String
            Dim lstWHERE As New List(Of String)

            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each scParameter As SqlClient.SqlParameter In aspParams
                If (scParameter.ParameterName.StartsWith("@")) = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
                End If
                If TypeOf (scParameter.Value) Is String Then
                    lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & scParameter.ParameterName)
                Else
                    lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParameter.ParameterName)
                End If
            Next scParameter

            If lstWHERE.Count > 0 Then
                strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If
            ' strOrderBy follows the same rule as in the other sorted overloads: it is inserted
            ' verbatim and must be valid ORDER BY text, or the statement fails on the server.
            strSELECT &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_FillLike


    ''' <summary>
    ''' Fill DataSet
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal guidCartonDetailsID As Guid)
        ' Fetches the rows whose CartonDetailsID equals the given Guid. If none match, Fill adds
        ' no rows, but it still creates the table with its columns when the DataSet does not have
        ' it yet.
        Try
            Dim strSELECT As String
            '
            ' Combine SELECT Command
            ' 
            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                    ' AddWithValue infers the SQL type from the .NET value, so a Guid is sent as
                    ' uniqueidentifier and compared against the key column without any text
                    ' conversion.
                    scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_Fill

    ''' <summary>
    ''' Performs the same single-ID lookup with strOrderBy appended after the WHERE clause. The
    ''' ordering only has an effect when more than one row carries that ID.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal guidCartonDetailsID As Guid)
        Try
            Dim strSELECT As String
            '
            ' Combine SELECT Command
            ' 
            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                    scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_Fill

    ''' <summary>
    ''' Fill DataSet using supplied SqlConnection
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection)
        ' Uses the caller's connection and never opens, closes or disposes it; only the command
        ' and the adapter belong to this method. SqlDataAdapter.Fill opens a closed connection for
        ' the duration of the call and closes it afterwards, while an already open connection is
        ' left open. The caller therefore decides how long the connection lives.
        Try
            Dim strSELECT As String
            '
            ' Combine SELECT Command
            ' 
            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            ' The command is created without a transaction. If the caller has begun a transaction
            ' on this connection, SqlClient refuses to execute the command, and the transaction
            ' overloads at the end of this region must be used instead.
            Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_Fill

    ''' <summary>
    ''' Reads all rows, ordered, over the caller's connection. It combines the ORDER BY rule of the
    ''' first FillSort with the connection handling described for the overload above.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection)
        Try
            Dim strSELECT As String
            '
            ' Combine SELECT Command
            ' 
            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_Fill

    ''' <summary>
    ''' Equality-filtered read over a supplied connection. It builds the same WHERE text as the
    ''' self-connecting parameter overload, so the same column-naming rule and the same all-rows
    ''' result for an empty list apply.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSELECT As String
            Dim lstWHERE As New List(Of String)

            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each scParameter As SqlClient.SqlParameter In aspParams
                If (scParameter.ParameterName.StartsWith("@")) = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
                End If
                lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParameter.ParameterName)
            Next scParameter

            If lstWHERE.Count > 0 Then
                strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If

            ' No Open or Close appears here, so the connection keeps whatever state the caller
            ' gave it once the adapter has finished.
            Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_Fill

    ''' <summary>
    ''' Equality filter plus ordering over a supplied connection. The ORDER BY text follows the
    ''' optional WHERE clause exactly as in the self-connecting version.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSELECT As String
            Dim lstWHERE As New List(Of String)

            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each scParameter As SqlClient.SqlParameter In aspParams
                If (scParameter.ParameterName.StartsWith("@")) = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
                End If
                lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParameter.ParameterName)
            Next scParameter

            If lstWHERE.Count > 0 Then
                strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If
            strSELECT &= " ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_Fill

    ''' <summary>
    ''' The LIKE-capable filter over a supplied connection. String values become LIKE conditions and
    ''' everything else becomes '=', decided per parameter at the moment the text is built.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSELECT As String
            Dim lstWHERE As New List(Of String)

            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each scParameter As SqlClient.SqlParameter In aspParams
                If (scParameter.ParameterName.StartsWith("@")) = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
                End If
                ' Because the type test reads Value, a parameter should have its value assigned
                ' before this call. Otherwise a string column is compared with '=' and wildcards
                ' in a value set later would not act as patterns.
                If TypeOf (scParameter.Value) Is String Then
                    lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & scParameter.ParameterName)
                Else
                    lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParameter.ParameterName)
                End If
            Next scParameter

            If lstWHERE.Count > 0 Then
                strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_FillLike

    ''' <summary>
    ''' LIKE-capable filter with ordering, using a supplied connection that it neither opens nor
    ''' closes.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSELECT As String
            Dim lstWHERE As New List(Of String)

            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            For Each scParameter As SqlClient.SqlParameter In aspParams
                If (scParameter.ParameterName.StartsWith("@")) = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
                End If
                If TypeOf (scParameter.Value) Is String Then
                    lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & scParameter.ParameterName)
                Else
                    lstWHERE.Add("[" & scParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & scParameter.ParameterName)
                End If
            Next scParameter

            If lstWHERE.Count > 0 Then
                strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If
            ' Appended last so that the text stays valid SQL when the WHERE clause is present and
            ' when it is absent.
            strSELECT &= " ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_FillLike

    ''' <summary>
    ''' Fill DataSet using supplied SqlConnection
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal guidCartonDetailsID As Guid)
        ' Single-ID lookup over the caller's connection, with the same Guid parameter typing as
        ' the self-connecting version.
        Try
            Dim strSELECT As String
            '
            ' Combine SELECT Command
            ' 
            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID"
            Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_Fill

    ''' <summary>
    ''' Single-ID lookup with ordering over the caller's connection. strOrderBy follows the WHERE
    ''' clause verbatim.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal guidCartonDetailsID As Guid)
        Try
            Dim strSELECT As String
            '
            ' Combine SELECT Command
            ' 
            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] WHERE [CartonDetailsID] = @CartonDetailsID ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
                scCommand.Parameters.AddWithValue("@CartonDetailsID", guidCartonDetailsID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_Fill

    ''' <summary>
    ''' Fill DataSet using supplied SqlConnection and SqlTransaction
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction)
        ' Passes the transaction to the command, so the read runs inside the caller's open
        ' transaction and sees rows that the transaction has written but not yet committed. The
        ' connection must be the one the transaction was started on, or SqlClient rejects the
        ' command.
        Try
            Dim strSELECT As String
            '
            ' Combine SELECT Command
            ' 
            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails]"
            ' Supplying the transaction here is required whenever one is pending on the
            ' connection, because SqlClient will not run a command without it in that state.
            Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection, stTransaction)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_Fill

    ''' <summary>
    ''' Ordered variant of the transactional read. It reads the whole table inside the caller's
    ''' transaction and sorts it with the verbatim strOrderBy text.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction)
        Try
            Dim strSELECT As String
            '
            ' Combine SELECT Command
            ' 
            strSELECT = "SELECT [CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID] FROM [CartonDetails] ORDER BY " & strOrderBy
            ' Command, connection and transaction must belong together. Only the command and the
            ' adapter are disposed here, so committing or rolling back remains the caller's task.
            Using scCommand As New SqlClient.SqlCommand(strSELECT, scConnection, stTransaction)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaDataAdapter.Fill(dsDataSet, "CartonDetails")
                End Using
            End Using
        Catch Exp As Threading.ThreadAbortException
            Throw
        Catch Exp As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Fill: Error retrieving data from table ""CartonDetails"": " & Exp.Message, Exp)
        End Try
    End Sub '_Fill

#End Region 'Fill

End Class
