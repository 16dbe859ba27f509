' Turns an active transaction state description into its fldTransactionStateID with a single
' scalar query on its own connection.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Friend NotInheritable Class clsDbPCSTransactionState

    ''' <summary>
    ''' strTranStateDesc has no declared type, so SqlParameter works out the SQL type from the
    ''' runtime value. An unknown or inactive description returns no row, and the resulting Nothing
    ''' goes to clsMethods.ParseLong with 0L.
    ''' </summary>
    Friend Shared Function GetID(ByVal strTranStateDesc) As Long
        Try

            Dim strSQL As String
            ' local variables to store values retrieved from the DB
            Dim lngID As Long
            strSQL = "SELECT [fldTransactionStateID] " _
                & " FROM [TRANSACTIONSTATE] " _
                & "WHERE [fldTransactionStateDescription] = @fldTransactionStateDescription " _
                & "AND [fldTransactionStateActive]=1"

            Using cnDatabase As New SqlConnection(g_strConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)

                    cmCommand.Parameters.Add(New SqlParameter("@fldTransactionStateDescription", strTranStateDesc))

                    lngID = clsMethods.ParseLong(cmCommand.ExecuteScalar, 0L)

                End Using
                cnDatabase.Close()
            End Using

            Return lngID

        Catch ex As Exception

            Throw New ApplicationException("clsDbPCSTransactionState.GetID: Error retrieving data from table ""TRANSACTIONSTATE"": " + ex.Message, ex)

        End Try
    End Function
End Class
