Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.ApplicationBlocks.Data
Partial Friend NotInheritable Class clsDbPCSKPIReasonList

    ''' <summary>
    ''' The sort clause is pasted into the SQL text, so it is checked here. Only a comma-separated
    ''' list of column names, each optionally followed by ASC or DESC, passes. For example, "[ReasonDescription] DESC,
    ''' ReasonID" is accepted, while anything with a quote, semicolon, dash or parenthesis throws.
    ''' Nothing or an empty string skips the check and is returned unchanged.
    ''' </summary>
    Private Shared Function CheckOrderBy(strOrderBy As String) As String
        'Allow only column names, brackets, dots, commas and spaces in the sort clause
        If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not IsOrderByColumnList(strOrderBy) Then
            ' This is thrown inside the callers' Try blocks, so it reaches the caller wrapped in a
            ' further ApplicationException.
            Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
        End If
        Return strOrderBy
    End Function

    ''' <summary>
    ''' Loads filtered, sorted rows into the KPIReasonList table of the data set. A String value is
    ''' compared with LIKE, so "%" and "_" in it act as wildcards. Any other value type, DBNull
    ''' included, is compared with "=". With no parameters every row is returned.
    ''' </summary>
    Friend Shared Sub FillLikeSort(dsDataSet As DataSet, strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            'Create query statement
            Dim qsQuery As String
            'Create parameter object to store current paramter
            Dim spCurrent As SqlClient.SqlParameter
            'Create list to store parameters
            Dim lsQueryParameters As New List(Of String)

            'Define initial query
            qsQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            'Define parameter by looping through each parameter provided
            For Each spCurrent In aspParams
                ' The parameter name doubles as the column name: "@ReasonActive" filters on
                ' [ReasonActive]. So every name must start with "@" and, once the "@" is trimmed,
                ' match a column of KPIReasonList.
                If spCurrent.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                Else
                    'Check if value is of type string then user LIKE, else use =
                    If TypeOf spCurrent.Value Is String Then
                        'Append parameter to list of query parameters
                        lsQueryParameters.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
                    Else
                        'Append parameter to list of query parameters
                        lsQueryParameters.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
                    End If
                End If
            Next

            'Add parameters into query statement
            If lsQueryParameters.Count > 0 Then
                ' Conditions are joined with AND in parameter order. For example,
                ' @ReasonDescription = "Stop%" and @ReasonActive = True give "WHERE
                ' [ReasonDescription] LIKE @ReasonDescription AND [ReasonActive] = @ReasonActive".
                qsQuery &= " WHERE " & Join(lsQueryParameters.ToArray(), " AND ")
            End If

            'Add Order By clause
            If Not String.IsNullOrEmpty(strOrderBy) Then
                qsQuery &= " ORDER BY " & CheckOrderBy(strOrderBy)
            End If

            'Fill table
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection)
                ' The same parameter objects whose names built the WHERE text are attached here,
                ' so text and values line up by name.
                cmCommand.Parameters.AddRange(aspParams)
                Using daDataAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    ' DataAdapter.Fill opens a closed connection itself and closes it again, and
                    ' it leaves an already open connection open. If the data set already holds a
                    ' KPIReasonList table, the rows are added to it rather than replacing it.
                    daDataAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' ThreadAbortException is caught first so it is rethrown as is instead of being
            ' wrapped. The runtime would raise it again at the end of any catch block anyway.
            Throw
        Catch exp As Exception
            ' Every other failure, including the "@" check and the sort check, is wrapped with the
            ' table name, and the original exception stays in InnerException.
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the single reason with this ID, if any. An unknown ID adds no rows and raises no
    ''' error.
    ''' </summary>
    Friend Shared Sub Fill(dsDataSet As DataSet, scConnection As SqlConnection, intReasonID As Integer)
        Try
            'Create query statement
            Dim qsQuery As String

            'Define initial query
            qsQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

            'Fill table
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection)
                ' AddWithValue infers SqlDbType.Int from the Integer argument.
                cmCommand.Parameters.AddWithValue("@ReasonID", intReasonID)
                Using daDataAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    daDataAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' ID lookup plus a checked ORDER BY clause. The sort check runs before the command is built,
    ''' so a bad clause never reaches the server.
    ''' </summary>
    Friend Shared Sub FillSort(dsDataSet As DataSet, strOrderBy As String, scConnection As SqlConnection, intReasonID As Integer)
        Try
            'Create query statement
            Dim qsQuery As String

            'Define initial query
            qsQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID ORDER BY " & CheckOrderBy(strOrderBy)

            'Fill table
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection)
                cmCommand.Parameters.AddWithValue("@ReasonID", intReasonID)
                Using daDataAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    daDataAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every reason row. The command is given the transaction, which SqlClient requires while
    ''' the connection has a pending local transaction, so the connection is already open here.
    ''' </summary>
    Friend Shared Sub Fill(dsDataSet As DataSet, scConnection As SqlConnection, stTransaction As SqlTransaction)
        Try
            'Create query statement
            Dim qsQuery As String

            'Define initial query
            qsQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            'Fill table
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection, stTransaction)
                ' Fill leaves the open connection open, so the caller still owns it and the
                ' transaction after this returns.
                Using daDataAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    daDataAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' All rows, sorted by the checked clause, read inside the caller's transaction.
    ''' </summary>
    Friend Shared Sub FillSort(dsDataSet As DataSet, strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction)
        Try
            'Create query statement
            Dim qsQuery As String

            'Define initial query
            qsQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] ORDER BY " & CheckOrderBy(strOrderBy)

            'Fill table
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection, stTransaction)
                Using daDataAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    daDataAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Exact match on every parameter, String values included, so a "%" in a value is compared
    ''' literally rather than as a wildcard. An empty parameter list loads all rows.
    ''' </summary>
    Friend Shared Sub Fill(dsDataSet As DataSet, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            'Create query statement
            Dim qsQuery As String
            'Create parameter object to store current paramter
            Dim spCurrent As SqlClient.SqlParameter
            'Create list to store parameters
            Dim lsQueryParameters As New List(Of String)

            'Define initial query
            qsQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            'Define parameter by looping through each parameter provided
            For Each spCurrent In aspParams
                If spCurrent.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                Else
                    'Append parameter to list of query parameters
                    lsQueryParameters.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
                End If
            Next

            'Add parameters into query statement
            If lsQueryParameters.Count > 0 Then
                qsQuery &= " WHERE " & Join(lsQueryParameters.ToArray(), " AND ")
            End If

            'Fill table
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection, stTransaction)
                cmCommand.Parameters.AddRange(aspParams)
                Using daDataAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    daDataAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Exact-match filter plus a checked ORDER BY clause, run inside the caller's transaction.
    ''' </summary>
    Friend Shared Sub FillSort(dsDataSet As DataSet, strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            'Create query statement
            Dim qsQuery As String
            'Create parameter object to store current paramter
            Dim spCurrent As SqlClient.SqlParameter
            'Create list to store parameters
            Dim lsQueryParameters As New List(Of String)

            'Define initial query
            qsQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            'Define parameter by looping through each parameter provided
            For Each spCurrent In aspParams
                If spCurrent.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                Else
                    'Append parameter to list of query parameters
                    lsQueryParameters.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
                End If
            Next

            'Add parameters into query statement
            If lsQueryParameters.Count > 0 Then
                qsQuery &= " WHERE " & Join(lsQueryParameters.ToArray(), " AND ")
            End If

            'Add Order By clause
            qsQuery &= " ORDER BY " & CheckOrderBy(strOrderBy)

            'Fill table
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection, stTransaction)
                cmCommand.Parameters.AddRange(aspParams)
                Using daDataAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    daDataAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Same LIKE or "=" rule as FillLikeSort, inside the transaction and without ORDER BY, so row
    ''' order is whatever the server returns.
    ''' </summary>
    Friend Shared Sub FillLike(dsDataSet As DataSet, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            'Create query statement
            Dim qsQuery As String
            'Create parameter object to store current paramter
            Dim spCurrent As SqlClient.SqlParameter
            'Create list to store parameters
            Dim lsQueryParameters As New List(Of String)

            'Define initial query
            qsQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            'Define parameter by looping through each parameter provided
            For Each spCurrent In aspParams
                If spCurrent.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                Else
                    'Check if value is of type string then user LIKE, else use =
                    If TypeOf spCurrent.Value Is String Then
                        'Append parameter to list of query parameters
                        lsQueryParameters.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
                    Else
                        'Append parameter to list of query parameters
                        lsQueryParameters.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
                    End If
                End If
            Next

            'Add parameters into query statement
            If lsQueryParameters.Count > 0 Then
                qsQuery &= " WHERE " & Join(lsQueryParameters.ToArray(), " AND ")
            End If

            'Fill table
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection, stTransaction)
                cmCommand.Parameters.AddRange(aspParams)
                Using daDataAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    daDataAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional form of FillLikeSort, with the same LIKE or "=" rule and the same sort-clause
    ''' check.
    ''' </summary>
    Friend Shared Sub FillLikeSort(dsDataSet As DataSet, strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            'Create query statement
            Dim qsQuery As String
            'Create parameter object to store current paramter
            Dim spCurrent As SqlClient.SqlParameter
            'Create list to store parameters
            Dim lsQueryParameters As New List(Of String)

            'Define initial query
            qsQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            'Define parameter by looping through each parameter provided
            For Each spCurrent In aspParams
                If spCurrent.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                Else
                    'Check if value is of type string then user LIKE, else use =
                    If TypeOf spCurrent.Value Is String Then
                        'Append parameter to list of query parameters
                        lsQueryParameters.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
                    Else
                        'Append parameter to list of query parameters
                        lsQueryParameters.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
                    End If
                End If
            Next

            'Add parameters into query statement
            If lsQueryParameters.Count > 0 Then
                qsQuery &= " WHERE " & Join(lsQueryParameters.ToArray(), " AND ")
            End If

            'Add Order By clause
            qsQuery &= " ORDER BY " & CheckOrderBy(strOrderBy)

            'Fill table
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection, stTransaction)
                cmCommand.Parameters.AddRange(aspParams)
                Using daDataAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    daDataAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' ID lookup run inside the caller's transaction, so it sees rows the transaction has changed
    ''' but not yet committed.
    ''' </summary>
    Friend Shared Sub Fill(dsDataSet As DataSet, scConnection As SqlConnection, stTransaction As SqlTransaction, intReasonID As Integer)
        Try
            'Create query statement
            Dim qsQuery As String

            'Define initial query
            qsQuery = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

            'Fill table
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection, stTransaction)
                cmCommand.Parameters.AddWithValue("@ReasonID", intReasonID)
                Using daDataAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    daDataAdapter.Fill(dsDataSet, "KPIReasonList")
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Fill: Error retrieving data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Opens its own connection from g_strConnectionString, so the delete commits on its own and is
    ''' not part of any caller transaction.
    ''' </summary>
    Friend Shared Sub Delete(intReasonID As Integer)
        Try
            'Create query statement
            Dim qsQuery As String

            'Define initial query
            qsQuery = "DELETE FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

            'Open database connection
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()

                'Delete record
                Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection)
                    cmCommand.Parameters.AddWithValue("@ReasonID", intReasonID)
                    ' The affected-row count is discarded, so deleting an ID that does not exist
                    ' raises no error and callers cannot tell whether a row was removed.
                    cmCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Delete: Error deleting data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' With no parameters the WHERE clause is omitted and every row in KPIReasonList is deleted.
    ''' Each parameter adds an exact "=" condition, joined by AND.
    ''' </summary>
    Friend Shared Sub Delete(ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            'Create query statement
            Dim qsQuery As String
            'Create parameter object to store current paramter
            Dim spCurrent As SqlClient.SqlParameter
            'Create list to store parameters
            Dim lsQueryParameters As New List(Of String)

            'Define initial query
            qsQuery = "DELETE FROM [KPIReasonList]"

            'Open database connection
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                ' The connection is opened before the names are checked. A bad name throws inside
                ' the Using, which still disposes the connection.
                scConnection.Open()

                'Define parameter by looping through each parameter provided
                For Each spCurrent In aspParams
                    If spCurrent.ParameterName.StartsWith("@") = False Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                    Else
                        'Append parameter to list of query parameters
                        lsQueryParameters.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
                    End If
                Next

                'Add parameters into query statement
                If lsQueryParameters.Count > 0 Then
                    qsQuery &= " WHERE " & Join(lsQueryParameters.ToArray(), " AND ")
                End If

                'Delete record
                Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection)
                    cmCommand.Parameters.AddRange(aspParams)
                    cmCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Delete: Error deleting data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' The caller owns the connection. It must already be open, since ExecuteNonQuery does not open
    ''' it, and it stays open afterwards.
    ''' </summary>
    Friend Shared Sub Delete(scConnection As SqlConnection, intReasonID As Integer)
        Try
            'Create query statement
            Dim qsQuery As String

            'Define initial query
            qsQuery = "DELETE FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

            'Delete record
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection)
                cmCommand.Parameters.AddWithValue("@ReasonID", intReasonID)
                cmCommand.ExecuteNonQuery()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Delete: Error deleting data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Same filter rules as the parameter-only Delete: an empty list deletes every row. The
    ''' caller's connection must already be open.
    ''' </summary>
    Friend Shared Sub Delete(scConnection As SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            'Create query statement
            Dim qsQuery As String
            'Create parameter object to store current paramter
            Dim spCurrent As SqlClient.SqlParameter
            'Create list to store parameters
            Dim lsQueryParameters As New List(Of String)

            'Define initial query
            qsQuery = "DELETE FROM [KPIReasonList]"

            'Define parameter by looping through each parameter provided
            For Each spCurrent In aspParams
                If spCurrent.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                Else
                    'Append parameter to list of query parameters
                    lsQueryParameters.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
                End If
            Next

            'Add parameters into query statement
            If lsQueryParameters.Count > 0 Then
                qsQuery &= " WHERE " & Join(lsQueryParameters.ToArray(), " AND ")
            End If

            'Delete record
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection)
                cmCommand.Parameters.AddRange(aspParams)
                cmCommand.ExecuteNonQuery()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Delete: Error deleting data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Runs in the caller's transaction, so the delete becomes permanent only when the caller
    ''' commits.
    ''' </summary>
    Friend Shared Sub Delete(scConnection As SqlConnection, stTransaction As SqlTransaction, intReasonID As Integer)
        Try
            'Create query statement
            Dim qsQuery As String

            'Define initial query
            qsQuery = "DELETE FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

            'Delete record
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection, stTransaction)
                cmCommand.Parameters.AddWithValue("@ReasonID", intReasonID)
                cmCommand.ExecuteNonQuery()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Delete: Error deleting data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Filtered delete inside the caller's transaction. An empty parameter list still removes every
    ''' row, which only a rollback can undo.
    ''' </summary>
    Friend Shared Sub Delete(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            'Create query statement
            Dim qsQuery As String
            'Create parameter object to store current paramter
            Dim spCurrent As SqlClient.SqlParameter
            'Create list to store parameters
            Dim lsQueryParameters As New List(Of String)

            'Define initial query
            qsQuery = "DELETE FROM [KPIReasonList]"

            'Define parameter by looping through each parameter provided
            For Each spCurrent In aspParams
                If spCurrent.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                Else
                    'Append parameter to list of query parameters
                    lsQueryParameters.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
                End If
            Next

            'Add parameters into query statement
            If lsQueryParameters.Count > 0 Then
                qsQuery &= " WHERE " & Join(lsQueryParameters.ToArray(), " AND ")
            End If

            'Delete record
            Using cmCommand As New SqlClient.SqlCommand(qsQuery, scConnection, stTransaction)
                cmCommand.Parameters.AddRange(aspParams)
                cmCommand.ExecuteNonQuery()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSKPIReasonList.Delete: Error deleting data from table ""KPIReasonList"": " & exp.Message, exp)
        End Try
    End Sub

End Class
