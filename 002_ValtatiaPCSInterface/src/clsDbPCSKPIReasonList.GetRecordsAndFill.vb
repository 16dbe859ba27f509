' Reads rows of the KPIReasonList table (ReasonID, ReasonDescription, ReasonActive) into a DataSet
' table named KPIReasonList, through overloads that differ in where the connection comes from, how
' rows are filtered and whether they are sorted. GetDataSet, GetRecord and GetRecordLike run on
' the caller's connection and transaction and return a new DataSet. The Fill family adds rows to a
' DataSet the caller already holds, either through a connection it opens from
' g_strConnectionString or through one passed in. Filters come from a fixed ReasonID or from
' SqlParameter objects whose names become column names in an AND-joined WHERE clause, and the Like
' variants compare string values with LIKE. Each Sort variant passes its ORDER BY text through
' CheckOrderByClause first, and each query method wraps failures other than a thread abort in an
' ApplicationException with the original kept as inner exception.
#Region "Imports"
Imports System.Data.SqlClient
#End Region

Partial Friend NotInheritable Class clsDbPCSKPIReasonList

#Region "Fill DataSet Functions"

    'Fill DataSet Overload Functions
    '-------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal _
                intReasonID As Integer) As DataSet
        ' Runs on the caller's connection and passes the caller's transaction to the command.
        ' SqlClient requires a command to carry the transaction whenever its connection has a
        ' local transaction pending, and carrying it also lets this read see rows written earlier
        ' in that transaction.
        Try
            'Declarations
            Dim strSelect As String
            ' A new DataSet is built on every call, so the result never shares rows with an
            ' earlier call.
            Dim dsDataSet As DataSet

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                        " FROM [KPIReasonList]" & _
                        " WHERE [ReasonID] = @ReasonID"


            'Create the DataAdapter & DataSet
            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                ' Add Parameters to SELECT command
                cmdSelect.Parameters.AddWithValue("@ReasonID", intReasonID)
                ' SqlDataAdapter opens a closed connection just for the fill and closes it again
                ' afterwards, but leaves an already open connection open, so the caller keeps
                ' ownership of its connection state.
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    ' Create and fill the DataSet
                    dsDataSet = New DataSet
                    ' Fill creates the KPIReasonList table in the new DataSet from the result
                    ' columns, so a ReasonID with no matching row gives an empty table, not
                    ' Nothing.
                    daAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
            Return dsDataSet

        Catch ex As Threading.ThreadAbortException
            ' Catching the thread abort first and rethrowing it unchanged keeps the general catch
            ' below from wrapping it in an ApplicationException.
            Throw
        Catch ex As Exception
            ' The method name and table go into the message, and the SqlException or other
            ' original error is kept as InnerException for the details.
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Uses the same query, parameter and table name as GetDataSet, so both return the same rows
    ''' for the same arguments.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal _
               intReasonID As Integer) As DataSet
        Try
            'Declarations
            Dim strSelect As String
            Dim dsDataSet As DataSet

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                        " FROM [KPIReasonList]" & _
                        " WHERE [ReasonID] = @ReasonID"


            'Create the DataAdapter & DataSet
            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                ' Add Parameters to SELECT command
                cmdSelect.Parameters.AddWithValue("@ReasonID", intReasonID)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    ' Create and fill the DataSet
                    dsDataSet = New DataSet
                    daAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
            Return dsDataSet

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetRecord: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Each parameter name, minus its '@', becomes a column name in the SQL text, and the value is
    ''' bound through that same parameter object. With no parameters there is no WHERE clause and
    ''' every row of the table comes back.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As DataSet
        Try
            'Declarations
            Dim strSelect As String
            Dim dsDataSet As DataSet
            Dim lstWhere As New List(Of String)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                        " FROM [KPIReasonList]"
            'Add WHERE clause
            For Each sp As SqlParameter In aspParams
                ' This throw sits inside the Try, so the caller sees it wrapped by the general
                ' catch, with the method prefix placed before this message.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' "@ReasonActive" gives "[ReasonActive] = @ReasonActive". Trim removes '@' from
                ' both ends of the name, so the rest must spell a KPIReasonList column exactly, or
                ' SQL Server rejects the query and the error comes back wrapped.
                lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next
            ' Parameters @ReasonActive and @ReasonID, in that order, give " WHERE [ReasonActive] =
            ' @ReasonActive AND [ReasonID] = @ReasonID". Conditions follow argument order and a
            ' row must meet all of them.
            If lstWhere.Count > 0 Then strSelect &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)


            'Create the DataAdapter & DataSet
            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                ' Add Parameters to SELECT command
                cmdSelect.Parameters.AddRange(aspParams)
                ' The parameters were added to this command's collection just above. ADO.NET
                ' refuses to add a SqlParameter that another command's collection already holds,
                ' so callers build new parameter objects for each call rather than reuse them.
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    ' Create and fill the DataSet
                    dsDataSet = New DataSet
                    daAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
            Return dsDataSet

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetRecord: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like the ParamArray GetRecord, except that a parameter whose Value is a String is
    ''' compared with LIKE, so the caller puts any % or _ wildcards into the value itself.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As DataSet
        Try
            'Declarations
            Dim strSelect As String
            Dim dsDataSet As DataSet
            Dim lstWhere As New List(Of String)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                        " FROM [KPIReasonList]"
            'Add WHERE clause
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' @ReasonDescription set to "Pump%" gives "[ReasonDescription] LIKE
                ' @ReasonDescription" and matches descriptions that begin with Pump. The test
                ' looks at the runtime type of Value, not at the parameter's SqlDbType.
                If TypeOf (sp.Value) Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sp.ParameterName)
                Else
                    ' Non-string values fall here, including Nothing and DBNull, because neither
                    ' is a String. @ReasonActive = True keeps "[ReasonActive] = @ReasonActive".
                    lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSelect &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)


            'Create the DataAdapter & DataSet
            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                ' Add Parameters to SELECT command
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    ' Create and fill the DataSet
                    dsDataSet = New DataSet
                    daAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
            Return dsDataSet

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetRecord: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads the whole table with no filter through a connection it creates and owns. Fill appends
    ''' to any KPIReasonList table the DataSet already holds, so two calls on a table without a
    ''' primary key give every row twice, while a primary key makes the second call refresh matching
    ''' rows.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet)
        Try
            'Declarations
            Dim strSelect As String
            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]"
            'Create & Open connection
            Using cnConnection As New SqlConnection(g_strConnectionString)
                ' The connection is opened here because this method created it. The Using block
                ' disposes it even when Open or Fill throws.
                cnConnection.Open()
                'Create the DataAdapter & DataSet
                Using cmdSelect As New SqlCommand(strSelect, cnConnection)
                    Using daAdapter As New SqlDataAdapter(cmdSelect)
                        'Fill the DataSet
                        daAdapter.Fill(dsDataSet, "KPIReasonList")
                    End Using
                End Using
                ' Close before End Using does the same work that Dispose would. On an exception
                ' only the Using disposal runs, and the connection is still released.
                cnConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
            ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The ORDER BY text is checked before any SQL is built or any connection opened, so a rejected
    ''' clause fails without a round trip to the database.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)
        Try

            'Declarations
            Dim strSelect As String

            ' CheckOrderByClause also throws on Nothing or empty text, so this overload cannot run
            ' unsorted. Callers wanting no order use Fill. Its exception is wrapped by the catch
            ' below like any other failure.
            CheckOrderByClause(strOrderBy)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList] ORDER BY " & strOrderBy


            'Create & Open connection
            Using cnConnection As New SqlConnection(g_strConnectionString)
                cnConnection.Open()

                'Create the DataAdapter & DataSet
                Using cmdSelect As New SqlCommand(strSelect, cnConnection)
                    Using daAdapter As New SqlDataAdapter(cmdSelect)
                        'Fill the DataSet
                        daAdapter.Fill(dsDataSet, "KPIReasonList")
                    End Using
                End Using
                'Close connection
                cnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same WHERE text as the ParamArray GetRecord, but on a connection of its own and
    ''' with no transaction. A call that passes only a DataSet binds to the unfiltered Fill instead,
    ''' which gives the same rows as an empty parameter list.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams As SqlParameter())
        Try

            'Declarations
            Dim strSelect As String
            Dim lstWhere As New List(Of String)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]"

            'Add WHERE clause
            For Each sp As SqlParameter In aspParams
                ' The '@' check runs once per parameter, and the first bad name stops the whole
                ' call before a connection opens.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' "@ReasonID" becomes "[ReasonID] = @ReasonID". The column name is taken from the
                ' parameter name alone, so the name must match a column, whatever value it
                ' carries.
                lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next

            If lstWhere.Count > 0 Then strSelect &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)


            'Create & Open connection
            Using cnConnection As New SqlConnection(g_strConnectionString)
                ' Opened only after the SQL text is complete, so a bad parameter name never opens
                ' a connection.
                cnConnection.Open()

                'Create the DataAdapter & DataSet
                Using cmdSelect As New SqlCommand(strSelect, cnConnection)
                    ' Add Parameters to SELECT command
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmdSelect)
                        'Fill the DataSet
                        daAdapter.Fill(dsDataSet, "KPIReasonList")
                    End Using
                End Using
                'Close connection
                cnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' WHERE is built first and ORDER BY appended after it, the order SQL requires. The clause is
    ''' checked after the WHERE text exists but before any connection opens, so a rejected clause
    ''' still fails without touching the database.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter())
        Try

            'Declarations
            Dim strSelect As String
            Dim lstWhere As New List(Of String)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]"

            'Add WHERE clause
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next

            If lstWhere.Count > 0 Then strSelect &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            ' Nothing or empty order text throws here even when the filter is valid, so this
            ' overload always sorts.
            CheckOrderByClause(strOrderBy)
            ' With @ReasonActive = True and order "[ReasonDescription] DESC", the text ends "
            ' WHERE [ReasonActive] = @ReasonActive ORDER BY [ReasonDescription] DESC".
            strSelect &= " ORDER BY " & strOrderBy

            'Create & Open connection
            Using cnConnection As New SqlConnection(g_strConnectionString)
                cnConnection.Open()

                'Create the DataAdapter & DataSet
                Using cmdSelect As New SqlCommand(strSelect, cnConnection)
                    ' Add Parameters to SELECT command
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmdSelect)
                        'Fill the DataSet
                        daAdapter.Fill(dsDataSet, "KPIReasonList")
                    End Using
                End Using
                'Close connection
                cnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the LIKE-or-equality filter of GetRecordLike to a connection this method opens and
    ''' closes itself. The rows go into the caller's DataSet.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams As SqlParameter())
        Try

            'Declarations
            Dim strSelect As String
            Dim lstWhere As New List(Of String)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]"

            'Add WHERE clause
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' String values such as "%valve%" match anywhere in the column through LIKE. Every
                ' other value type compares with equality.
                If TypeOf (sp.Value) Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
                End If
            Next

            ' An empty parameter list leaves the query unfiltered, so FillLike with no parameters
            ' loads the whole table as Fill does.
            If lstWhere.Count > 0 Then strSelect &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)


            'Create & Open connection
            Using cnConnection As New SqlConnection(g_strConnectionString)
                cnConnection.Open()

                'Create the DataAdapter & DataSet
                Using cmdSelect As New SqlCommand(strSelect, cnConnection)
                    ' Add Parameters to SELECT command
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmdSelect)
                        'Fill the DataSet
                        daAdapter.Fill(dsDataSet, "KPIReasonList")
                    End Using
                End Using
                'Close connection
                cnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Combines the LIKE-or-equality filter with a checked ORDER BY on a connection this method
    ''' owns. WHERE goes before ORDER BY.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter())
        Try

            'Declarations
            Dim strSelect As String
            Dim lstWhere As New List(Of String)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]"

            'Add WHERE clause
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Each parameter is classed on its own, so one call can mix LIKE on text columns
                ' with equality on ReasonID or ReasonActive.
                If TypeOf (sp.Value) Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then strSelect &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            ' The check runs before concatenation, so only text that matches the allowed pattern
            ' is appended.
            CheckOrderByClause(strOrderBy)
            ' @ReasonDescription = "A%" with order "ReasonID" gives " WHERE [ReasonDescription]
            ' LIKE @ReasonDescription ORDER BY ReasonID".
            strSelect &= " ORDER BY " & strOrderBy

            'Create & Open connection
            Using cnConnection As New SqlConnection(g_strConnectionString)
                cnConnection.Open()

                'Create the DataAdapter & DataSet
                Using cmdSelect As New SqlCommand(strSelect, cnConnection)
                    ' Add Parameters to SELECT command
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmdSelect)
                        'Fill the DataSet
                        daAdapter.Fill(dsDataSet, "KPIReasonList")
                    End Using
                End Using
                'Close connection
                cnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters on a fixed ReasonID through a connection of its own. It reads the same rows as
    ''' GetRecord but appends them to the caller's DataSet instead of returning a new one.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intReasonID As Integer)
        Try

            'Declarations
            Dim strSelect As String

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]" & _
                " WHERE [ReasonID] = @ReasonID"

            'Create & Open connection
            Using cnConnection As New SqlConnection(g_strConnectionString)
                cnConnection.Open()

                'Create the DataAdapter & DataSet
                Using cmdSelect As New SqlCommand(strSelect, cnConnection)
                    ' Add Parameter to SELECT command
                    cmdSelect.Parameters.AddWithValue("@ReasonID", intReasonID)
                    ' AddWithValue takes the SQL type from the Integer argument, so the parameter
                    ' goes to the server as an int.
                    Using daAdapter As New SqlDataAdapter(cmdSelect)
                        'Fill the DataSet
                        daAdapter.Fill(dsDataSet, "KPIReasonList")
                    End Using
                End Using
                'Close connection
                cnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The order text is checked first, before any connection opens. The sort only changes the
    ''' result when several rows share the given ReasonID.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intReasonID As Integer)
        Try

            'Declarations
            Dim strSelect As String

            ' A rejected clause throws here, before the select string or the connection exists.
            CheckOrderByClause(strOrderBy)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]" & _
                " WHERE [ReasonID] = @ReasonID" & _
                " ORDER BY " & strOrderBy

            'Create & Open connection
            Using cnConnection As New SqlConnection(g_strConnectionString)
                cnConnection.Open()

                'Create the DataAdapter & DataSet
                Using cmdSelect As New SqlCommand(strSelect, cnConnection)
                    ' Add Parameter to SELECT command
                    cmdSelect.Parameters.AddWithValue("@ReasonID", intReasonID)
                    Using daAdapter As New SqlDataAdapter(cmdSelect)
                        'Fill the DataSet
                        daAdapter.Fill(dsDataSet, "KPIReasonList")
                    End Using
                End Using
                'Close connection
                cnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the caller's connection but sets no transaction on the command. SqlClient throws when
    ''' that connection has a local transaction pending, so reads inside a transaction go through
    ''' GetRecord or GetDataSet instead.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)
        Try

            'Declarations
            Dim strSelect As String

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]"

            'Create the DataAdapter & DataSet
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' As in GetDataSet, the adapter opens a closed connection only for this fill and
                ' leaves an open one open, so this method never closes the caller's connection.
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    'Fill the DataSet
                    daAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sorted read of every row on the caller's connection, again with no transaction on the
    ''' command. The clause is checked before the command is built.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection)
        Try

            'Declarations
            Dim strSelect As String

            ' A rejected clause throws before any command is created on the caller's connection.
            CheckOrderByClause(strOrderBy)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]" & _
                " ORDER BY " & strOrderBy

            'Create the DataAdapter & DataSet
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    'Fill the DataSet
                    daAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Parameter filter on the caller's connection. The rule that each name must start with '@' and
    ''' name a column applies as in the other ParamArray overloads.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter())
        Try

            'Declarations
            Dim strSelect As String
            Dim lstWhere As New List(Of String)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]"

            'Add WHERE clause
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next

            ' No parameters means no WHERE, so the whole table is appended to the DataSet.
            If lstWhere.Count > 0 Then strSelect &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)


            'Create the DataAdapter & DataSet
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' Add Parameters to SELECT command
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    'Fill the DataSet
                    daAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filter, then checked ORDER BY, on the caller's connection. Neither this method nor the
    ''' adapter changes the connection's open state when it is already open.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter())
        Try

            'Declarations
            Dim strSelect As String
            Dim lstWhere As New List(Of String)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]"

            'Add WHERE clause
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next

            If lstWhere.Count > 0 Then strSelect &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            ' The checked clause is appended after the WHERE text, so the final statement is
            ' SELECT … FROM … WHERE … ORDER BY ….
            CheckOrderByClause(strOrderBy)
            strSelect &= " ORDER BY " & strOrderBy

            'Create the DataAdapter & DataSet
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' Add Parameters to SELECT command
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    'Fill the DataSet
                    daAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' LIKE-or-equality filter on the caller's connection with no transaction set. The table name
    ''' passed to Fill matches the other overloads, so rows from different calls land in the same
    ''' DataTable.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter())
        Try

            'Declarations
            Dim strSelect As String
            Dim lstWhere As New List(Of String)

            'Build Select string
            strSelect = "SELECT [ReasonID], [ReasonDescription], [ReasonActive]" & _
                " FROM [KPIReasonList]"

            'Add WHERE clause
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The same runtime-type test as the other Like methods decides LIKE versus
                ' equality for each parameter.
                If TypeOf (sp.Value) Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
                End If
            Next

            ' Conditions join with AND, so adding a parameter can only narrow the result.
            If lstWhere.Count > 0 Then strSelect &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)


            'Create the DataAdapter & DataSet
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' Add Parameters to SELECT command
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    'Fill the DataSet
                    daAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & _
                ex.Message, ex)
        End Try
    End Sub

    'Only column names, brackets, dots, commas and whitespace are allowed in an ORDER BY clause
    Private Shared Sub CheckOrderByClause(ByVal strOrderBy As String)
        ' A null or empty clause is rejected. Every other value must match the
        ' pattern below.
        If String.IsNullOrEmpty(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: clause is empty")
        ' The pattern allows only a comma-separated list of column names, each optionally
        ' followed by ASC or DESC. "[ReasonDescription] DESC, ReasonID" passes, but any clause with quotes, semicolons,
        ' parentheses or dashes throws. The text that passes is inserted into the SQL as written,
        ' so it must name real KPIReasonList columns.
        If Not IsOrderByColumnList(strOrderBy) Then
            ' The rejected text goes into the message so the caller can see which clause failed.
            ' Every caller runs this inside its Try, so the caller's general catch wraps it with
            ' its own method prefix.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub

#End Region

End Class
