Option Compare Binary
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPCSKPIPercentageConfig


#Region "Methods - Fill"

#Region "Fill dataset using command text with no connection and no transaction"

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>".
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="strOrderBy">Required string containing the order by clause (eg. "<c>column1, column2 ASC</c>").  Do not include ORDER BY.</param>
    ''' <param name="aspParams">Required set of <c>SqlParameter</c> specifying field(s) to filter on.</param>
    ''' <remarks>Parameter names must match column names to filter on (eg. new SqlParameter("@column1", column1Value), new SqlParameter("@column2", column2Value), ...).  Only AND will be used as operator.  Do NOT supply WHERE.</remarks>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)

        ' Parameter names and the order by clause are both checked before the connection is
        ' opened, so bad input fails without a round trip to the server.
        Try
            Dim strCmdText    As String
            Dim spParam       As SqlParameter

            ' No connection is passed, so create and open one
            Dim alParts As New List(Of String)

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]"

            For Each spParam In aspParams
                ' Parameters are checked one at a time, and the first name without '@' stops the
                ' whole call. That exception is raised inside the Try, so the catch below wraps it
                ' like any database error.
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' The column name is the parameter name without its '@'. For example
                    ' "@KPIPercentageActive" gives "[KPIPercentageActive] = @KPIPercentageActive",
                    ' so names must match the table's column names.
                    alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            ' With no parameters the WHERE clause is left out and every row of the table is
            ' returned.
            If (alParts.Count > 0) Then
                ' Conditions are only ever joined with AND. For example, two parameters give
                ' "WHERE [KPIPercentageActive] = @KPIPercentageActive AND [KPIPercentageID] =
                ' @KPIPercentageID".
                strCmdText = strCmdText & " WHERE " & Join(alParts.ToArray, " AND ")
            End If

            ' ORDER BY must follow the WHERE clause, so it is appended last.
            strCmdText = strCmdText & " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cnConn As New SqlConnection(g_strConnectionString)
                cnConn.Open()

                Using cmdCmd As New SqlCommand(strCmdText, cnConn)
                    ' The values reach the server only as parameters. The command text holds just
                    ' their names.
                    cmdCmd.Parameters.AddRange(aspParams)
                    Using adAdapter As New SqlDataAdapter(cmdCmd)
                        ' Rows are added to the DataSet's "KPIPercentageConfig" table, and Fill
                        ' creates that table if it is absent. Rows already in the table stay; if
                        ' the table has a primary key, matching rows are updated rather than added
                        ' twice.
                        adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    End Using ' adAdapter
                End Using ' cmdCmd

                ' The Using block disposes the connection even when Fill throws, so this Close
                ' only matters on success.
                cnConn.Close()
            End Using ' cnConn

        Catch threadEx As System.Threading.ThreadAbortException
            ' It is rethrown unchanged so the general handler below doesn't wrap it. An abort is
            ' raised again at the end of any catch block anyway.
            Throw
        Catch ex As Exception
            ' Every overload uses this same "Fill" prefix, so the message alone doesn't say which
            ' overload failed. The original exception is kept as InnerException, and this also
            ' wraps the name and order by checks above.
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' FillSort

#End Region
#Region "Fill dataset using command text match with no connection and no transaction"

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>", matching on text fields using LIKE.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="aspParams">Required set of <c>SqlParameter</c> specifying field(s) to filter on.</param>
    ''' <remarks>Parameter names must match column names to filter on (eg. new SqlParameter("@column1", column1Value), new SqlParameter("@column2", column2Value), ...).  Text (string) values use LIKE and allow wildcards (%) to be used in comparison (eg. "A%" matches text beginning with 'A').  All other values use the equals (=) operator.  Only AND will be used as operator.  Do NOT supply WHERE.</remarks>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)

        ' No ORDER BY is added here, so the row order is whatever the server returns.
        Try
            Dim strCmdText As String
            Dim spParam    As SqlParameter

            ' No connection is passed, so create and open one
            Dim alParts As New List(Of String)

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]"

            For Each spParam In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' Only values that are .NET String objects get LIKE. Numbers, booleans, DBNull
                    ' and Nothing get "=" instead. Under SQL Server's default ANSI_NULLS setting,
                    ' "= NULL" matches no rows.
                    If (TypeOf (spParam.Value) Is String) Then
                        ' In T-SQL LIKE, "_" and "[ ]" are wildcards as well as "%". So "KPI_1"
                        ' also matches "KPIX1", and a value with no wildcard acts as an exact
                        ' match.
                        alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                    Else
                        alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            ' As in the equality overloads, an empty parameter list means no WHERE clause and the
            ' whole table.
            If (alParts.Count > 0) Then
                strCmdText = strCmdText & " WHERE " & Join(alParts.ToArray, " AND ")
            End If

            Using cnConn As New SqlConnection(g_strConnectionString)
                cnConn.Open()

                Using cmdCmd As New SqlCommand(strCmdText, cnConn)
                    cmdCmd.Parameters.AddRange(aspParams)
                    Using adAdapter As New SqlDataAdapter(cmdCmd)
                        adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    End Using ' adAdapter
                End Using ' cmdCmd

                cnConn.Close()
            End Using ' cnConn

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' FillLike

#End Region
#Region "Fill dataset using command text match and order by with no connection and no transaction"

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>", matching on text fields using LIKE.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="aspParams">Required set of <c>SqlParameter</c> specifying field(s) to filter on.</param>
    ''' <remarks>Parameter names must match column names to filter on (eg. new SqlParameter("@column1", column1Value), new SqlParameter("@column2", column2Value), ...).  Text (string) values use LIKE and allow wildcards (%) to be used in comparison (eg. "A%" matches text beginning with 'A').  All other values use the equals (=) operator.  Only AND will be used as operator.  Do NOT supply WHERE.</remarks>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)

        ' This works like FillLike, and additionally orders the rows by the checked clause.
        Try
            Dim strCmdText As String
            Dim spParam    As SqlParameter

            ' No connection is passed, so create and open one
            Dim alParts As New List(Of String)

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]"

            For Each spParam In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' The choice between LIKE and "=" depends on the runtime type of each Value,
                    ' not on the column's type in the table.
                    If (TypeOf (spParam.Value) Is String) Then
                        alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                    Else
                        alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If (alParts.Count > 0) Then
                strCmdText = strCmdText & " WHERE " & Join(alParts.ToArray, " AND ")
            End If

            ' CheckOrderBy runs before the connection opens, so an invalid clause costs no round
            ' trip.
            strCmdText = strCmdText & " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cnConn As New SqlConnection(g_strConnectionString)
                cnConn.Open()

                Using cmdCmd As New SqlCommand(strCmdText, cnConn)
                    cmdCmd.Parameters.AddRange(aspParams)
                    Using adAdapter As New SqlDataAdapter(cmdCmd)
                        adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    End Using ' adAdapter
                End Using ' cmdCmd

                cnConn.Close()
            End Using ' cnConn

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' FillLikeSort

#End Region
#Region "Fill dataset using stored procedure (optionally overwritable) with no connection and no transaction"

    ''' <summary>
    ''' Fills the table "<c>KPIPercentageConfig</c>" with data retrieved from the database.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="intKPIPercentageID">Required <c>Integer</c> containing the unique value for <c>KPIPercentageID</c>.</param>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intKPIPercentageID As Integer)

        ' This looks up one KPIPercentageID. An ID with no row adds nothing to the DataSet and
        ' raises no error.
        Try
            Dim strCmdText As String

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID"

            Using cnConn As New SqlConnection(g_strConnectionString)
                cnConn.Open()

                Using cmdCmd As New SqlCommand(strCmdText, cnConn)
                    ' AddWithValue infers an int parameter from the Integer argument, matching the
                    ' placeholder in the text above.
                    cmdCmd.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)

                    Using adAdapter As New SqlDataAdapter(cmdCmd)
                        adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    End Using ' adAdapter
                End Using ' cmdCmd

                cnConn.Close()
            End Using ' cnConn

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' Fill

    ''' <summary>
    ''' Fills the table "<c>KPIPercentageConfig</c>", ordered by <paramref name="strOrderBy"/>,with data retrieved from the database.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="strOrderBy">Required string containing the order by clause (eg. "<c>column1, column2 ASC</c>").  Do not include ORDER BY.</param>
    ''' <param name="intKPIPercentageID">Required <c>Integer</c> containing the unique value for <c>KPIPercentageID</c>.</param>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intKPIPercentageID As Integer)

        ' The order by clause is still required and checked here, although the filter is on
        ' KPIPercentageID.
        Try
            Dim strCmdText As String

            ' CheckOrderBy runs while the text is built, before any connection is opened.
            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID" & _
                                " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cnConn As New SqlConnection(g_strConnectionString)
                cnConn.Open()

                Using cmdCmd As New SqlCommand(strCmdText, cnConn)
                    cmdCmd.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)

                    Using adAdapter As New SqlDataAdapter(cmdCmd)
                        adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                    End Using ' adAdapter
                End Using ' cmdCmd

                cnConn.Close()
            End Using ' cnConn

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' FillSort

#End Region
#Region "Fill dataset using command text with connection and no transaction"

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>".
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> to use.</param>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)

        ' The caller owns scConnection, and this method never opens, closes or disposes it itself.
        ' If it is closed, Fill opens it and closes it again afterwards; if it is already open, it
        ' stays open.
        Try
            Dim strCmdText As String

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' If scConnection has a local transaction pending, SqlCommand refuses to run without
            ' that transaction assigned. Use the transaction overloads in that case.
            Using cmdCmd As New SqlCommand(strCmdText, scConnection)
                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' Fill

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data, ordered by <paramref name="strOrderBy"/>,  from table "<c>KPIPercentageConfig</c>".
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="strOrderBy">Required string containing the order by clause (eg. "<c>column1, column2 ASC</c>").  Do not include ORDER BY.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> to use.</param>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection)

        ' This is the same as the unfiltered connection overload, with the rows ordered by the
        ' checked clause.
        Try
            Dim strCmdText As String

            ' A rejected clause throws before the command is created, so scConnection is not
            ' touched.
            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]" & _
                                " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdCmd As New SqlCommand(strCmdText, scConnection)
                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' FillSort

#End Region
#Region "Fill dataset using command text match with connection and no transaction"

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>", matching on fields using the equals (=) operator.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> to use.</param>
    ''' <param name="aspParams">Required set of <c>SqlParameter</c> specifying field(s) to filter on.</param>
    ''' <remarks>Parameter names must match column names to filter on (eg. new SqlParameter("@column1", column1Value), new SqlParameter("@column2", column2Value), ...).  Do NOT supply WHERE.</remarks>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' These are equality-only filters on the caller's connection. String values here use "=",
        ' not LIKE.
        Try
            Dim strCmdText As String
            Dim spParam    As SqlParameter

            Dim alParts As New List(Of String)

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' Names are checked before the command exists, so a bad name leaves scConnection
            ' unused.
            For Each spParam In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            If (alParts.Count > 0) Then
                strCmdText = strCmdText & " WHERE " & Join(alParts.ToArray, " AND ")
            End If

            Using cmdCmd As New SqlCommand(strCmdText, scConnection)
                ' The parameter names added here must be the same ones written as placeholders in
                ' the text above.
                cmdCmd.Parameters.AddRange(aspParams)
                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' Fill

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>", matching on fields using the equals (=) operator, ordered by <paramref name="strOrderBy"/>.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="strOrderBy">Required string containing the order by clause (eg. "<c>column1, column2 ASC</c>").  Do not include ORDER BY.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> to use.</param>
    ''' <param name="aspParams">Required set of <c>SqlParameter</c> specifying field(s) to filter on.</param>
    ''' <remarks>Parameter names must match column names to filter on (eg. new SqlParameter("@column1", column1Value), new SqlParameter("@column2", column2Value), ...).  Do NOT supply WHERE.</remarks>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' Equality filters and ordering on the caller's connection. The WHERE clause is built
        ' first and the ORDER BY appended after it.
        Try
            Dim strCmdText As String
            Dim spParam    As SqlParameter

            Dim alParts As New List(Of String)

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]"

            For Each spParam In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            If (alParts.Count > 0) Then
                strCmdText = strCmdText & " WHERE " & Join(alParts.ToArray, " AND ")
            End If

            ' The order by check comes after the parameter checks, so a bad parameter name is
            ' reported first.
            strCmdText = strCmdText & " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdCmd As New SqlCommand(strCmdText, scConnection)
                cmdCmd.Parameters.AddRange(aspParams)
                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' FillSort

#End Region
#Region "Fill dataset using command text match and order by with connection and no transaction"

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>", matching on text fields using LIKE.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> to use.</param>
    ''' <param name="aspParams">Required set of <c>SqlParameter</c> specifying field(s) to filter on.</param>
    ''' <remarks>Parameter names must match column names to filter on (eg. new SqlParameter("@column1", column1Value), new SqlParameter("@column2", column2Value), ...).  Text (string) values use LIKE and allow wildcards (%) to be used in comparison (eg. "A%" matches text beginning with 'A').  All other values use the equals (=) operator.  Only AND will be used as operator.  Do NOT supply WHERE.</remarks>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' This is the LIKE variant on the caller's connection. No ORDER BY is added, so the row
        ' order is not fixed.
        Try
            Dim strCmdText As String
            Dim spParam    As SqlParameter

            Dim alParts As New List(Of String)

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]"

            For Each spParam In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' String values get LIKE with "%", "_" and "[ ]" as wildcards. All other
                    ' values, including DBNull, get "=".
                    If (TypeOf (spParam.Value) Is String) Then
                        alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                    Else
                        alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If (alParts.Count > 0) Then
                strCmdText = strCmdText & " WHERE " & Join(alParts.ToArray, " AND ")
            End If

            Using cmdCmd As New SqlCommand(strCmdText, scConnection)
                cmdCmd.Parameters.AddRange(aspParams)
                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' FillLike

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>", matching on text fields using LIKE, ordered by <paramref name="strOrderBy"/>.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="strOrderBy">Required string containing the order by clause (eg. "<c>column1, column2 ASC</c>").  Do not include ORDER BY.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> to use.</param>
    ''' <param name="aspParams">Required set of <c>SqlParameter</c> specifying field(s) to filter on.</param>
    ''' <remarks>Parameter names must match column names to filter on (eg. new SqlParameter("@column1", column1Value), new SqlParameter("@column2", column2Value), ...).  Text (string) values use LIKE and allow wildcards (%) to be used in comparison (eg. "A%" matches text beginning with 'A').  All other values use the equals (=) operator.  Only AND will be used as operator.  Do NOT supply WHERE.</remarks>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' This is the LIKE variant on the caller's connection, ordered by the checked clause.
        Try
            Dim strCmdText As String
            Dim spParam    As SqlParameter

            Dim alParts As New List(Of String)

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]"

            For Each spParam In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    If (TypeOf (spParam.Value) Is String) Then
                        alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                    Else
                        alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If (alParts.Count > 0) Then
                strCmdText = strCmdText & " WHERE " & Join(alParts.ToArray, " AND ")
            End If

            ' The clause is appended after the WHERE clause and only once every parameter has
            ' passed the name check.
            strCmdText = strCmdText & " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdCmd As New SqlCommand(strCmdText, scConnection)
                cmdCmd.Parameters.AddRange(aspParams)
                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' FillLikeSort

#End Region
#Region "Fill dataset using stored procedure (optionally overwritable) with connection and no transaction"

    ''' <summary>
    ''' Fills the table "<c>KPIPercentageConfig</c>" with data retrieved from the database.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> containing connection data.</param>
    ''' <param name="intKPIPercentageID">Required <c>Integer</c> containing the unique value for <c>KPIPercentageID</c>.</param>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal intKPIPercentageID As Integer)

        ' This is the single-ID lookup on the caller's connection. An unknown ID adds no rows and
        ' raises no error.
        Try
            Dim strCmdText As String

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID"

            Using cmdCmd As New SqlCommand(strCmdText, scConnection)
                ' The placeholder name in the text and this parameter name must stay identical.
                cmdCmd.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)

                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' Fill

    ''' <summary>
    ''' Fills the table "<c>KPIPercentageConfig</c>", ordered by <paramref name="strOrderBy"/>,with data retrieved from the database.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="strOrderBy">Required string containing the order by clause (eg. "<c>column1, column2 ASC</c>").  Do not include ORDER BY.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> containing connection data.</param>
    ''' <param name="intKPIPercentageID">Required <c>Integer</c> containing the unique value for <c>KPIPercentageID</c>.</param>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intKPIPercentageID As Integer)

        ' This is the single-ID lookup on the caller's connection, with a required and checked
        ' order by clause.
        Try
            Dim strCmdText As String

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID" & _
                                " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdCmd As New SqlCommand(strCmdText, scConnection)
                cmdCmd.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)

                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' FillSort

#End Region
#Region "Fill dataset using command text with connection and transaction"

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>".
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> to use.</param>
    ''' <param name="stTransaction">Required <see cref="SqlTransaction">SqlTransaction</see> to use.</param>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

        ' stTransaction must belong to scConnection, because SqlCommand refuses a transaction from
        ' another connection. The read runs inside that transaction, so it sees the transaction's
        ' own uncommitted changes.
        Try
            Dim strCmdText As String

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' The transaction is assigned at construction, so the command runs inside it even
            ' while it is pending on scConnection.
            Using cmdCmd As New SqlCommand(strCmdText, scConnection, stTransaction)
                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' Fill

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>".
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="strOrderBy">Required string containing the order by clause (eg. "<c>column1, column2 ASC</c>").  Do not include ORDER BY.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> to use.</param>
    ''' <param name="stTransaction">Required <see cref="SqlTransaction">SqlTransaction</see> to use.</param>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

        ' This is the same as the unfiltered transaction overload, with the rows ordered by the
        ' checked clause.
        Try
            Dim strCmdText As String

            ' A rejected clause throws before the command is created, and it is wrapped by the
            ' catch below.
            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]" & _
                                " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdCmd As New SqlCommand(strCmdText, scConnection, stTransaction)
                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' FillSort

#End Region
#Region "Fill dataset using command text match with connection and transaction"

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>", matching on fields using the equals (=) operator.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> to use.</param>
    ''' <param name="stTransaction">Required <see cref="SqlTransaction">SqlTransaction</see> to use.</param>
    ''' <param name="aspParams">Required set of <c>SqlParameter</c> specifying field(s) to filter on.</param>
    ''' <remarks>Parameter names must match column names to filter on (eg. new SqlParameter("@column1", column1Value), new SqlParameter("@column2", column2Value), ...).  Do NOT supply WHERE.</remarks>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        ' These are equality-only filters inside the caller's transaction. String values use "=",
        ' not LIKE.
        Try
            Dim strCmdText As String
            Dim spParam    As SqlParameter

            Dim alParts As New List(Of String)

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]"

            ' A name without '@' fails here before any command runs inside the transaction.
            For Each spParam In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            If (alParts.Count > 0) Then
                strCmdText = strCmdText & " WHERE " & Join(alParts.ToArray, " AND ")
            End If

            ' The command gets both the connection and the transaction, so the filtered read takes
            ' part in the caller's transaction.
            Using cmdCmd As New SqlCommand(strCmdText, scConnection, stTransaction)
                cmdCmd.Parameters.AddRange(aspParams)

                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' Fill

    ''' <summary>
    ''' Retrieves <see cref="DataSet">DataSet</see> containing data from table "<c>KPIPercentageConfig</c>", matching on fields using the equals (=) operator, ordered by <paramref name="strOrderBy"/>.
    ''' </summary>
    ''' <param name="dsDataSet">Required <see cref="DataSet">DataSet</see>.</param>
    ''' <param name="strOrderBy">Required string containing the order by clause (eg. "<c>column1, column2 ASC</c>").  Do not include ORDER BY.</param>
    ''' <param name="scConnection">Required <see cref="SqlConnection">SqlConnection</see> to use.</param>
    ''' <param name="stTransaction">Required <see cref="SqlTransaction">SqlTransaction</see> to use.</param>
    ''' <param name="aspParams">Required set of <c>SqlParameter</c> specifying field(s) to filter on.</param>
    ''' <remarks>Parameter names must match column names to filter on (eg. new SqlParameter("@column1", column1Value), new SqlParameter("@column2", column2Value), ...).  Do NOT supply WHERE.</remarks>
    ''' <exception cref="ThreadAbortException">Possibly thrown during execution.</exception>
    ''' <exception cref="Exception">Thrown when error occurs while retrieving data.</exception>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        ' Equality filters and ordering inside the caller's transaction. The WHERE clause is built
        ' first and the ORDER BY appended after it.
        Try
            Dim strCmdText As String
            Dim spParam    As SqlParameter

            Dim alParts As New List(Of String)

            strCmdText = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], " & _
                                "[KPIPercentageActive] FROM [KPIPercentageConfig]"

            For Each spParam In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    alParts.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            If (alParts.Count > 0) Then
                strCmdText = strCmdText & " WHERE " & Join(alParts.ToArray, " AND ")
            End If

            ' The order by check comes after the parameter checks, so a bad parameter name is
            ' reported first.
            strCmdText = strCmdText & " ORDER BY " & CheckOrderBy(strOrderBy)

            ' The command runs inside stTransaction on scConnection. Neither is committed, rolled
            ' back or closed here.
            Using cmdCmd As New SqlCommand(strCmdText, scConnection, stTransaction)
                cmdCmd.Parameters.AddRange(aspParams)

                Using adAdapter As New SqlDataAdapter(cmdCmd)
                    adAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using ' adAdapter
            End Using ' cmdCmd

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " & ex.Message, ex)
        End Try

    End Sub ' FillSort

#End Region
#End Region

    ''' <summary>
    ''' Checks that an order by clause only holds column names, each optionally followed by ASC or DESC.
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause to check.</param>
    ''' <returns>The unchanged order by clause.</returns>
    ''' <exception cref="ApplicationException">Thrown when the clause holds anything else.</exception>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

        Dim strPart As String

        ' Nothing, "" and all-blank clauses are refused, so every Sort overload must always be
        ' given at least one column.
        If (strOrderBy Is Nothing) OrElse (strOrderBy.Trim().Length = 0) Then
            Throw New ApplicationException("Order by clause missing.")
        End If

        ' Splitting on commas turns "a,,b" into an empty middle part, and an empty or blank part
        ' never matches the pattern below.
        For Each strPart In strOrderBy.Split(","c)
            ' Each comma-separated part must be a single column name with optional square
            ' brackets. It may have one qualifier and a dot in front of it, and may be followed by
            ' ASC or DESC in any letter case. For example "KPIPercentage DESC, [KPIPercentageID]"
            ' passes, while "LEN(KPIPercentage)", "KPIPercentage COLLATE x" and a trailing comma
            ' all fail. Names with spaces or other symbols are rejected even inside brackets.
            If (Not Regex.IsMatch(strPart, "^\s*(\[?[A-Za-z_][A-Za-z0-9_]*\]?\.)?\[?[A-Za-z_][A-Za-z0-9_]*\]?(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase)) Then
                Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
            End If
        Next

        ' The clause comes back exactly as it was given, with its own spacing and letter case, and
        ' goes straight into the command text.
        Return strOrderBy

    End Function ' CheckOrderBy

End Class ' clsDbPCSKPIPercentageConfig
