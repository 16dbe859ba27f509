Imports System.Data.SqlClient

Public Class SQLAccess

    ''' <summary>
    ''' Runs strSQL as given and returns every row. A query with no rows returns an empty table.
    ''' </summary>
    Public Shared Function GetTable(ByVal strConnection As String, ByVal strSQL As String) As DataTable
        Dim dtaTable As New DataTable

        Try
            Using sqlConnection As SqlConnection = New SqlConnection(strConnection)
                sqlConnection.Open()
                Using sqlCommand As SqlCommand = New SqlCommand(strSQL, sqlConnection)
                    Using dataAdapter As SqlDataAdapter = New SqlDataAdapter(sqlCommand)
                        dataAdapter.Fill(dtaTable)
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSystem As Exception
            Throw exSystem
        End Try

        Return dtaTable

    End Function

    Public Shared Function TestConnection(ByVal strConnection As String, Optional ByVal blnReturnError As Boolean = True) As Boolean
        'Tests if connection is successful
        'If blnReturnError is True, it throws the error in case connection fails, otherwise it returns False
        'If connection is successful it returns True regardless of the value of blnReturnError

        Try
            Using sqlConnection As SqlConnection = New SqlConnection(strConnection)
                sqlConnection.Open()
                sqlConnection.Close()
                'If no Exceptions are thrown when opening and closing the connection, return True
                Return True
            End Using

        Catch exSystem As Exception
            If blnReturnError Then
                'Throws an error in case connection fails
                Throw exSystem
            Else
                'Notifies that a connection is not available and avoids exception being thrown
                Return False
            End If
        End Try

    End Function

    ''' <summary>
    ''' lstParams must not be Nothing. An empty list adds no parameters.
    ''' </summary>
    Public Shared Function GetTableFields(ByVal strConnection As String, ByVal strSQL As String, ByVal lstParams As List(Of String)) As List(Of String)

        Dim dtaTable As New DataTable
        Dim lstFields As List(Of String)

        Try
            Using sqlConnection As SqlConnection = New SqlConnection(strConnection)
                sqlConnection.Open()
                Using sqlCommand As SqlCommand = New SqlCommand(strSQL, sqlConnection)

                    ' Each name is bound as a NULL VarChar parameter so a query that uses
                    ' parameters can run. Entries that are Nothing are skipped.
                    For Each strField In lstParams
                        If strField IsNot Nothing Then
                            sqlCommand.Parameters.Add("@" & strField, SqlDbType.VarChar).Value = DBNull.Value
                        End If
                    Next

                    Using dataAdapter As SqlDataAdapter = New SqlDataAdapter(sqlCommand)
                        ' FillSchema reads column metadata only and loads no rows.
                        dataAdapter.FillSchema(dtaTable, SchemaType.Source)
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSystem As Exception
            Throw exSystem
        End Try

        ' Column names are returned in the order of the result set.
        lstFields = (From dcCol As DataColumn In dtaTable.Columns()).Select(Function(i) i.ColumnName).ToList

        Return lstFields

    End Function

End Class
