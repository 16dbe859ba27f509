' Adds one TransactionAdditional row that links a transaction to a pallet location, on a
' connection it opens itself. It returns the GUID key it generated, so the caller has the new
' row's key without a read-back query.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Public Class clsDbPCSTransactionAdditional
    Friend Shared Function InsertTransactionAdditionalDB(ByVal fldTransactionID As Long, ByVal fldPalletLocationID As Integer, ByVal dtCreatedDateTime As Date, ByVal dtModifiedDateTime As Date) As Guid
        ' The key is created on the client before the insert runs. If the insert fails, the
        ' exception is rethrown and this GUID is never returned.
        Dim guidTransactionAdditionalID As Guid = Guid.NewGuid
        Try
            Dim strInsertSql As String
            strInsertSql = "INSERT INTO [TransactionAdditional] ([TransactionAdditionalID], [fldTransactionID], [fldPalletLocationID], [CreatedDateTime], [ModifiedDateTime]) VALUES (@TransactionAdditionalID, @fldTransactionID, @fldPalletLocationID, @CreatedDateTime, @ModifiedDateTime)"

            Using cnDatabase As New SqlClient.SqlConnection(g_strConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strInsertSql, cnDatabase)
                    ' The SQL types come from the values: Guid becomes UniqueIdentifier, Long
                    ' becomes BigInt, Integer becomes Int and Date becomes DateTime. Both
                    ' timestamps are stored exactly as the caller passes them; nothing here fills
                    ' them in.
                    cmCommand.Parameters.Add(New SqlParameter("@TransactionAdditionalID", guidTransactionAdditionalID))
                    cmCommand.Parameters.Add(New SqlParameter("@fldTransactionID", fldTransactionID))
                    cmCommand.Parameters.Add(New SqlParameter("@fldPalletLocationID", fldPalletLocationID))
                    cmCommand.Parameters.Add(New SqlParameter("@CreatedDateTime", dtCreatedDateTime))
                    cmCommand.Parameters.Add(New SqlParameter("@ModifiedDateTime", dtModifiedDateTime))
                    cmCommand.ExecuteNonQuery()
                End Using
                cnDatabase.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSTransactionAdditional.InsertTransactionAdditionalDB: Error inserting record to table ""TransactionAdditional"": " + ex.Message, ex)
        End Try
        Return guidTransactionAdditionalID
    End Function
End Class
