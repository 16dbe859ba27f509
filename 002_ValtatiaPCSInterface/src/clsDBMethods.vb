''' <summary>
''' Shared helpers for SQL Server statements. Each method has one overload that opens its own
''' connection from a connection string and one that uses a connection the caller opened.
''' </summary>
Public Class clsDBMethods
    ''' <summary>
    ''' ExecuteNonQuery
    ''' </summary>
    ''' <param name="strConnectionString">Database Connection String</param>
    ''' <param name="strSql">SQL to be executed.</param>
    ''' <param name="aspParams">A parameter list.</param>
    ''' <returns>True or False</returns>
    Friend Shared Function ExecuteNonQuery(ByVal strConnectionString As String, ByVal strSql As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As Boolean
        Try
            Dim sqlParam As SqlClient.SqlParameter
            Dim aModifiers As New List(Of String)
            For Each sqlParam In aspParams
                ' The leading '@' check runs inside the Try, so this exception reaches the caller
                ' wrapped in the outer ApplicationException.
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                ' Each parameter becomes an equality test on the column of the same name. For
                ' example, "@StoreID" gives "[StoreID] = @StoreID", and two parameters are joined
                ' with AND. The SQL passed in must therefore end where a WHERE clause can follow
                ' and must not already have one.
                aModifiers.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"}) & "] = " & sqlParam.ParameterName)
            Next
            ' With no parameters no WHERE is added, so the statement runs against every row.
            If aModifiers.Count > 0 Then strSql &= " WHERE " & Join(aModifiers.ToArray, " AND ")

            'Create and open connection to the database
            Using sqlConn As New SqlClient.SqlConnection(strConnectionString)
                sqlConn.Open()
                'Create SqlCommand for the statement
                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    'Add parameters to command
                    sqlCmd.Parameters.AddRange(aspParams)
                    'Execute the command
                    If sqlCmd.ExecuteNonQuery > 0 Then Return True
                End Using
                ' The early Return skips this Close, but the Using block still disposes the
                ' connection.
                sqlConn.Close()
            End Using

        Catch ex As Exception
            ' Any failure, including a failure to connect, is rethrown as an ApplicationException
            ' with the original as InnerException.
            Throw New ApplicationException("clsDBGenerals.ExecuteNonQuery Error: " & ex.Message, ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' ExecuteNonQuery
    ''' </summary>
    ''' <param name="scConnection">A sql connection.</param>
    ''' <param name="strSql">SQL to be executed.</param>
    ''' <param name="aspParams">A parameter list.</param>
    ''' <returns>True or False</returns>
    Friend Shared Function ExecuteNonQuery(ByVal scConnection As SqlClient.SqlConnection, ByVal strSql As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As Boolean
        ' The caller owns this connection. It must already be open, and it is neither closed nor
        ' disposed here.
        Try
            Dim sqlParam As SqlClient.SqlParameter
            Dim aModifiers As New List(Of String)
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                aModifiers.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"}) & "] = " & sqlParam.ParameterName)
            Next
            If aModifiers.Count > 0 Then strSql &= " WHERE " & Join(aModifiers.ToArray, " AND ")

            'Create SqlCommand for the statement
            Using sqlCmd As New SqlClient.SqlCommand(strSql, scConnection)
                'Add parameters to command
                sqlCmd.Parameters.AddRange(aspParams)
                'Execute the command
                If sqlCmd.ExecuteNonQuery > 0 Then Return True
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDBGenerals.ExecuteNonQuery SqlConnection Error: " & ex.Message, ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' ExecuteScalar
    ''' </summary>
    ''' <param name="strConnectionString">Database Connection String</param>
    ''' <param name="strSql">SQL to be executed.</param>
    ''' <param name="aspParams">A parameter list.</param>
    ''' <returns>A value.</returns>
    Friend Shared Function ExecuteScalar(ByVal strConnectionString As String, ByVal strSql As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As Object
        Try
            Dim objResult As Object
            Dim sqlParam As SqlClient.SqlParameter
            Dim aModifiers As New List(Of String)
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                aModifiers.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"}) & "] = " & sqlParam.ParameterName)
            Next
            If aModifiers.Count > 0 Then strSql &= " WHERE " & Join(aModifiers.ToArray, " AND ")

            'Create and open connection to the database
            Using sqlConn As New SqlClient.SqlConnection(strConnectionString)
                sqlConn.Open()
                'Create SqlCommand for the statement
                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    'Add parameters to command
                    sqlCmd.Parameters.AddRange(aspParams)
                    'Execute the command
                    objResult = sqlCmd.ExecuteScalar
                End Using
                sqlConn.Close()

                ' This is Nothing when the query returns no rows and DBNull.Value when the first
                ' column of the first row is null.
                ExecuteScalar = objResult
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDBGenerals.ExecuteScalar Error: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' ExecuteScalar
    ''' </summary>
    ''' <param name="scConnection">A sql connection.</param>
    ''' <param name="strSql">SQL to be executed.</param>
    ''' <param name="aspParams">A parameter list.</param>
    ''' <returns>A value.</returns>
    Friend Shared Function ExecuteScalar(ByVal scConnection As SqlClient.SqlConnection, ByVal strSql As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As Object
        Try
            Dim objResult As Object
            Dim sqlParam As SqlClient.SqlParameter
            Dim aModifiers As New List(Of String)
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                aModifiers.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"}) & "] = " & sqlParam.ParameterName)
            Next
            If aModifiers.Count > 0 Then strSql &= " WHERE " & Join(aModifiers.ToArray, " AND ")

            'Create SqlCommand for the statement
            Using sqlCmd As New SqlClient.SqlCommand(strSql, scConnection)
                'Add parameters to command
                sqlCmd.Parameters.AddRange(aspParams)
                'Execute the command
                objResult = sqlCmd.ExecuteScalar
            End Using
            ExecuteScalar = objResult
        Catch ex As Exception
            Throw New ApplicationException("clsDBGenerals.ExecuteScalar SqlConnection Error: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' GetDataTable
    ''' </summary>
    ''' <param name="strConnectionString">Database Connection String</param>
    ''' <param name="strSql">SQL to be executed.</param>
    ''' <param name="strTableName">The name to be given to the new table.</param>
    ''' <param name="aspParams">A parameter list.</param>
    ''' <returns>A DataTable.</returns>
    Friend Shared Function GetDataTable(ByVal strConnectionString As String, ByVal strSql As String, ByVal strTableName As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As DataTable
        Try
            Dim sqlParam As SqlClient.SqlParameter
            Dim aModifiers As New List(Of String)
            ' Names are only checked here. Unlike the other methods, no WHERE is added, so strSql
            ' must refer to its parameters itself.
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                aModifiers.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"}) & "] = " & sqlParam.ParameterName)
            Next

            'Create and open connection to the database
            Using sqlConn As New SqlClient.SqlConnection(strConnectionString)
                sqlConn.Open()
                'Create SqlCommand for the statement
                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    'Add parameters to command
                    sqlCmd.Parameters.AddRange(aspParams)

                    'Create new data adapter based on the specified query
                    Using sqlDA As New SqlClient.SqlDataAdapter(sqlCmd)
                        'Create in-memory table
                        GetDataTable = New DataTable(strTableName)

                        'Fill in-memory table with records from data adapter
                        sqlDA.Fill(GetDataTable)
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDBGenerals.GetDataTable: Error retrieving data from table " & strTableName & ": " & ex.Message, ex)
        End Try
    End Function

End Class
