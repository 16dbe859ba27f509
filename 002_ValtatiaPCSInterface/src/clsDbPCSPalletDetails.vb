' Reads, adds and removes rows of the PalletDetails table, where each row links one pallet to one
' transaction. The two read methods join PalletDetails to Pallet and to TRANSACTION and return an
' in-memory DataTable with the newest link first. The two Insert overloads write the same row; one
' opens its own connection from g_strConnectionString and the other runs on an open connection
' that the caller supplies. DeletePalletDetails runs inside a SqlTransaction that the caller owns.
' Each method rethrows a failure as an ApplicationException that names the method and keeps the
' original error as InnerException.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Friend NotInheritable Class clsDbPCSPalletDetails
    ''' <summary>
    ''' Returns one row for each pallet linked to the transaction: the pallet's quantity and weight,
    ''' and the transaction's net weight repeated on every row. Because both joins are inner joins,
    ''' a link whose Pallet or TRANSACTION row is missing is left out. When nothing matches, the
    ''' result is an empty table, not Nothing.
    ''' </summary>
    Public Shared Function GetPalletDetailByTransactionID(ByVal lngTransactionID As Long) As DataTable
        Try

            Dim dtDataTable As DataTable
            Dim strSQLStatment As String = "SELECT PalletDetails.[fldPalletID], [Pallet].[fldPalletQuantity], [Pallet].[fldPalletWeight], [TRANSACTION].[fldTransactionNetWeight]"
            strSQLStatment += " FROM [PalletDetails]"
            strSQLStatment += " INNER JOIN [Pallet] ON [PalletDetails].[fldPalletID]=[Pallet].[fldPalletID]"
            strSQLStatment += " INNER JOIN [TRANSACTION] ON [PalletDetails].[fldTransactionID]=[TRANSACTION].[fldTransactionID]"
            strSQLStatment += " WHERE [PalletDetails].[fldTransactionID]=@fldTransactionID"
            ' DESC puts the most recently linked pallet first. Rows whose PalletDetailDatetime is
            ' NULL sort last, because SQL Server treats NULL as the lowest value.
            strSQLStatment += " Order By [PalletDetails].[PalletDetailDatetime] DESC"

            Using cnDatabase As New SqlConnection(g_strConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQLStatment, cnDatabase)

                    ' SqlParameter works out the SQL type from the value, so a Long is sent as
                    ' BigInt.
                    cmCommand.Parameters.Add(New SqlParameter("@fldTransactionID", lngTransactionID))

                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        ' Fill copies the rows into memory, so the table can still be returned
                        ' after the connection and the adapter are disposed.
                        dtDataTable = New DataTable("PalletDetails")
                        daAdapter.Fill(dtDataTable)
                    End Using
                End Using
                cnDatabase.Close()
            End Using
            Return dtDataTable

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSPalletDetails.GetPalletDetailByTransactionID: Error getting record in table ""PalletDetails"": " + ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Gives the reverse view to GetPalletDetailByTransactionID: every transaction that one pallet
    ''' appears on, with each transaction's net weight. For example, if a pallet was linked to
    ''' transaction 10 and later to transaction 12, the result has two rows in the order 12, 10.
    ''' </summary>
    Public Shared Function GetPalletDetailList(ByVal lngPalletID As Long) As DataTable
        Try

            Dim dtDataTable As DataTable
            Dim strSQLStatment As String = "SELECT [PalletDetails].[fldPalletID], [PalletDetails].fldTransactionID, [TRANSACTION].[fldTransactionNetWeight]"
            strSQLStatment += " FROM [PalletDetails]"
            strSQLStatment += " INNER JOIN [TRANSACTION] ON [PalletDetails].[fldTransactionID]=[TRANSACTION].[fldTransactionID]"
            strSQLStatment += " WHERE [PalletDetails].[fldPalletID]=@fldPalletID"
            strSQLStatment += " Order By [PalletDetails].[PalletDetailDatetime] DESC"

            Using cnDatabase As New SqlConnection(g_strConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQLStatment, cnDatabase)

                    cmCommand.Parameters.Add(New SqlParameter("@fldPalletID", lngPalletID))

                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtDataTable = New DataTable("PalletDetails")
                        daAdapter.Fill(dtDataTable)
                    End Using
                End Using
                cnDatabase.Close()
            End Using
            Return dtDataTable

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSPalletDetails.GetPalletDetailList: Error getting record in table ""PalletDetails"": " + ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Opens and closes its own connection, so the insert commits on its own and cannot be rolled
    ''' back together with other work. A nullable argument with no value is stored as NULL, and a
    ''' row with a NULL PalletDetailDatetime sorts last in both read methods.
    ''' </summary>
    Friend Shared Sub Insert(ByVal lngfldPalletID As Long, ByVal lngfldTransactionID As Long, ByVal blnfldPalletCartonSold As Boolean?, ByVal dtPalletDetailDatetime As Date?)
        Try
            Dim strInsertSql As String = "INSERT INTO [PalletDetails] ([fldPalletID], [fldTransactionID], [fldPalletCartonSold], [PalletDetailDatetime]) VALUES (@fldPalletID, @fldTransactionID, @fldPalletCartonSold, @PalletDetailDatetime)"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strInsertSql, scConnection)
                    scCommand.Parameters.Add("@fldPalletID", SqlDbType.BigInt).Value = lngfldPalletID
                    scCommand.Parameters.Add("@fldTransactionID", SqlDbType.BigInt).Value = lngfldTransactionID
                    ' The HasValue check is needed. An empty nullable boxes to Nothing, and
                    ' SqlClient treats a parameter whose Value is Nothing as not supplied, so the
                    ' command would fail.
                    If Not blnfldPalletCartonSold.HasValue Then
                        scCommand.Parameters.Add("@fldPalletCartonSold", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@fldPalletCartonSold", SqlDbType.Bit).Value = blnfldPalletCartonSold
                    End If
                    If Not dtPalletDetailDatetime.HasValue Then
                        scCommand.Parameters.Add("@PalletDetailDatetime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@PalletDetailDatetime", SqlDbType.DateTime).Value = dtPalletDetailDatetime
                    End If

                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSPalletDetails.Insert: Error inserting record to table ""PalletDetails"": " + ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same insert on scConnection, which must already be open; it is neither opened
    ''' nor closed here. No SqlTransaction is attached to the command. SqlClient requires a command
    ''' on a connection with a pending local transaction to carry that transaction, so this overload
    ''' works only on a connection that has none.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal lngfldPalletID As Long, ByVal lngfldTransactionID As Long, ByVal blnfldPalletCartonSold As Boolean?, ByVal dtPalletDetailDatetime As Date?)
        Try
            Dim strInsertSql As String = "INSERT INTO [PalletDetails] ([fldPalletID], [fldTransactionID], [fldPalletCartonSold], [PalletDetailDatetime]) VALUES (@fldPalletID, @fldTransactionID, @fldPalletCartonSold, @PalletDetailDatetime)"

            Using scCommand As New SqlCommand(strInsertSql, scConnection)
                scCommand.Parameters.Add("@fldPalletID", SqlDbType.BigInt).Value = lngfldPalletID
                scCommand.Parameters.Add("@fldTransactionID", SqlDbType.BigInt).Value = lngfldTransactionID
                If Not blnfldPalletCartonSold.HasValue Then
                    scCommand.Parameters.Add("@fldPalletCartonSold", SqlDbType.Bit).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@fldPalletCartonSold", SqlDbType.Bit).Value = blnfldPalletCartonSold
                End If
                If Not dtPalletDetailDatetime.HasValue Then
                    scCommand.Parameters.Add("@PalletDetailDatetime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@PalletDetailDatetime", SqlDbType.DateTime).Value = dtPalletDetailDatetime
                End If

                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSPalletDetails.Insert: Error inserting record to table ""PalletDetails"": " + ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the link for exactly this pallet and transaction pair. The delete is enlisted in
    ''' stTransaction, so it commits or rolls back with the caller's other work. Matching zero rows
    ''' is not an error, and if the same pair is stored more than once, every copy is deleted.
    ''' </summary>
    Friend Shared Sub DeletePalletDetails(scConnection As SqlConnection, stTransaction As SqlTransaction, lngfldPalletID As Long, lngfldTransactionID As Long)
        Dim alstParms As New List(Of String)
        Try

            Dim strSql As String

            ' Both keys are needed in the WHERE clause. Filtering on fldPalletID alone would
            ' unlink the pallet from every transaction it appears on.
            strSql = "DELETE [PalletDetails] WHERE [fldPalletID] = @fldPalletID AND fldTransactionID=@fldTransactionID"

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                'none_system generated primary key (which takes a value)
                scCommand.Parameters.Add("@fldPalletID", SqlDbType.BigInt).Value = lngfldPalletID
                scCommand.Parameters.Add("@fldTransactionID", SqlDbType.BigInt).Value = lngfldTransactionID
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            ' Rolling back stTransaction is left to the caller; nothing here touches the
            ' transaction when the delete fails.
            Throw New ApplicationException("clsDbPCSPalletDetails.DeletePalletDetails: Error updating record in table ""PalletDetails"": " + ex.Message, ex)
        End Try
    End Sub
End Class
