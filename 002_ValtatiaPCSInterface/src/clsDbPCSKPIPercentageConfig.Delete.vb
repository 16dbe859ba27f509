' Reads and deletes rows of the KPIPercentageConfig table through shared ADO.NET helpers on a
' partial class. The Fill methods load rows into the "KPIPercentageConfig" table of a caller's
' DataSet. The Delete overloads run a DELETE in one of three ways: on their own connection, on the
' caller's open connection, or on the caller's connection and transaction. The overloads that take
' a ParamArray build their WHERE clause from each SqlParameter's name, using the name without '@'
' as the column and the parameter itself as the value. Every method rethrows ThreadAbortException
' as it is and wraps any other error in an ApplicationException that keeps the original as
' InnerException.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPCSKPIPercentageConfig

#Region "Select Methods"

    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQLCmd As String
            Dim Param As SqlParameter
            Dim strWhere As New List(Of String)

            strSQLCmd = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            For Each Param In aspParams
                ' The '@' prefix is required because the same name serves as the SQL placeholder
                ' and, once trimmed, as the bracketed column name.
                If Param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + Param.ParameterName)
                End If

                ' TypeName returns "String" only for actual strings. Values such as DBNull,
                ' numbers and Booleans fall through to an equality test.
                If TypeName(Param.Value) = "String" Then
                    strWhere.Add("[" + Param.ParameterName.Trim(CChar("@")) + "] LIKE " + Param.ParameterName)
                Else
                    strWhere.Add("[" + Param.ParameterName.Trim(CChar("@")) + "] = " + Param.ParameterName)
                End If
            Next

            If strWhere.Count > 0 Then
                strSQLCmd += " WHERE " + Join(strWhere.ToArray, " AND ")
            End If

            Using sqlCommand As New SqlCommand(strSQLCmd, scConnection, stTransaction)
                ' The parameter objects are attached as they are, so their names match the
                ' placeholders written into the WHERE clause above.
                sqlCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlDataAdapter(sqlCommand)
                    ' Fill adds rows to the named DataTable and creates that table if the DataSet
                    ' lacks it. Rows already there are kept, and if the table has a primary key,
                    ' rows with a matching key are refreshed.
                    adpAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' Rethrown as it is so that a thread abort is not disguised as a data error by the
            ' general handler below.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same LIKE or "=" filter as FillLike, then appends a caller-supplied ORDER BY. The
    ''' sort text is checked against a pattern before it is put into the SQL, because the sort text
    ''' is joined into the query as text rather than bound as a parameter.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQLCmd As String
            Dim Param As SqlParameter
            Dim strWhere As New List(Of String)

            strSQLCmd = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig]"

            For Each Param In aspParams
                If Param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + Param.ParameterName)
                End If

                If TypeName(Param.Value) = "String" Then
                    strWhere.Add("[" + Param.ParameterName.Trim(CChar("@")) + "] LIKE " + Param.ParameterName)
                Else
                    strWhere.Add("[" + Param.ParameterName.Trim(CChar("@")) + "] = " + Param.ParameterName)
                End If
            Next

            If strWhere.Count > 0 Then
                strSQLCmd += " WHERE " + Join(strWhere.ToArray, " AND ")
            End If

            ' Only column names with an optional sort direction are accepted
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?\s*(,\s*\[?\w+\]?(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then
                ' "KPIPercentage DESC, [KPIPercentageID]" passes the check. Text containing ';',
                ' quotes or parentheses fails it. An empty string fails because at least one word
                ' character is required, and Nothing fails as well.
                Throw New ApplicationException("Invalid sort order: " + strOrderBy)
            End If

            ' ORDER BY is added after any WHERE clause, which is the order SQL requires.
            strSQLCmd += " ORDER BY " + strOrderBy

            Using sqlCommand As New SqlCommand(strSQLCmd, scConnection, stTransaction)
                sqlCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlDataAdapter(sqlCommand)
                    adpAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the rows whose KPIPercentageID equals the given value, using the caller's connection
    ''' and transaction. The adapter opens a closed connection and closes it again afterwards, but a
    ''' transaction that is passed in needs its connection already open.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intKPIPercentageID As Integer)

        Try
            Dim strSQLCmd As String

            strSQLCmd = "SELECT [KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive] FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID"

            Using sqlCommand As New SqlCommand(strSQLCmd, scConnection, stTransaction)
                sqlCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)

                Using adpAdapter As New SqlDataAdapter(sqlCommand)
                    adpAdapter.Fill(dsDataSet, "KPIPercentageConfig")
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Fill: Error retrieving data from table ""KPIPercentageConfig"": " + ex.Message, ex)
        End Try

    End Sub


#End Region


#Region "Delete Methods"

    ''' <summary>
    ''' Opens its own connection from g_strConnectionString and deletes by ID outside any
    ''' transaction. The connection is disposed even if the command throws.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intKPIPercentageID As Integer)

        Try
            Dim strSQLCmd As String

            strSQLCmd = "DELETE FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using sqlCommand As New SqlCommand(strSQLCmd, scConnection)
                    sqlCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
                    sqlCommand.ExecuteNonQuery()
                End Using

                ' Closing here is redundant with the Using block's dispose, but it releases the
                ' connection to the pool as soon as the work succeeds.
                scConnection.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Delete: Error deleting data from table ""KPIPercentageConfig"": " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Every term here is an equality test, including for string values, unlike FillLike. With no
    ''' parameters there is no WHERE clause, so every row in the table is deleted.
    ''' </summary>
    Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQLCmd As String
            Dim Param As SqlParameter
            Dim strWhere As New List(Of String)

            strSQLCmd = "DELETE FROM [KPIPercentageConfig]"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                ' Validation happens after the connection is opened. A bad name therefore throws
                ' inside the Using block, which still disposes the connection.
                For Each Param In aspParams
                    If Param.ParameterName.StartsWith("@") = False Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + Param.ParameterName)
                    End If

                    strWhere.Add("[" + Param.ParameterName.Trim(CChar("@")) + "] = " + Param.ParameterName)
                Next

                If strWhere.Count > 0 Then
                    strSQLCmd += " WHERE " + Join(strWhere.ToArray, " AND ")
                End If

                Using sqlCommand As New SqlCommand(strSQLCmd, scConnection)
                    sqlCommand.Parameters.AddRange(aspParams)
                    sqlCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Delete: Error deleting data from table ""KPIPercentageConfig"": " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the caller's connection, which must already be open because ExecuteNonQuery does not
    ''' open it, and this method leaves it open. If that connection has a pending local transaction,
    ''' SqlClient rejects this command because it has no transaction set; use the transaction
    ''' overload in that case.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intKPIPercentageID As Integer)

        Try
            Dim strSQLCmd As String

            strSQLCmd = "DELETE FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID"

            Using sqlCommand As New SqlCommand(strSQLCmd, scConnection)
                sqlCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
                sqlCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Delete: Error deleting data from table ""KPIPercentageConfig"": " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same equality-only WHERE construction as the parameter Delete above, but on the
    ''' caller's open connection, which is neither opened nor closed here.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQLCmd As String
            Dim Param As SqlParameter
            Dim strWhere As New List(Of String)

            strSQLCmd = "DELETE FROM [KPIPercentageConfig]"

            For Each Param In aspParams
                If Param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + Param.ParameterName)
                End If

                strWhere.Add("[" + Param.ParameterName.Trim(CChar("@")) + "] = " + Param.ParameterName)
            Next

            ' No parameters means no WHERE clause, so the DELETE removes all rows.
            If strWhere.Count > 0 Then
                strSQLCmd += " WHERE " + Join(strWhere.ToArray, " AND ")
            End If

            Using sqlCommand As New SqlCommand(strSQLCmd, scConnection)
                sqlCommand.Parameters.AddRange(aspParams)
                sqlCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Delete: Error deleting data from table ""KPIPercentageConfig"": " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The delete joins the caller's transaction. Commit or rollback is left entirely to the
    ''' caller, so the row is only removed for good once that transaction commits.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intKPIPercentageID As Integer)

        Try
            Dim strSQLCmd As String

            strSQLCmd = "DELETE FROM [KPIPercentageConfig] WHERE [KPIPercentageID] = @KPIPercentageID"

            Using sqlCommand As New SqlCommand(strSQLCmd, scConnection, stTransaction)
                sqlCommand.Parameters.AddWithValue("@KPIPercentageID", intKPIPercentageID)
                sqlCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Delete: Error deleting data from table ""KPIPercentageConfig"": " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the equality filter on the caller's connection and transaction. This makes it
    ''' possible to delete several matching rows within a larger unit of work that the caller
    ''' commits or rolls back.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQLCmd As String
            Dim Param As SqlParameter
            Dim strWhere As New List(Of String)

            strSQLCmd = "DELETE FROM [KPIPercentageConfig]"

            For Each Param In aspParams
                If Param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + Param.ParameterName)
                End If

                strWhere.Add("[" + Param.ParameterName.Trim(CChar("@")) + "] = " + Param.ParameterName)
            Next

            If strWhere.Count > 0 Then
                strSQLCmd += " WHERE " + Join(strWhere.ToArray, " AND ")
            End If

            ' The transaction must belong to scConnection, or SqlClient throws when the command
            ' executes.
            Using sqlCommand As New SqlCommand(strSQLCmd, scConnection, stTransaction)
                sqlCommand.Parameters.AddRange(aspParams)
                sqlCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Delete: Error deleting data from table ""KPIPercentageConfig"": " + ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
