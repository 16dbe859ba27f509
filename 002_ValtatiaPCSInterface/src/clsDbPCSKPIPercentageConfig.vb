' Writes rows to the KPIPercentageConfig SQL Server table through ADO.NET, using three connection
' styles: methods that open their own connection from g_strConnectionString, methods that run on a
' connection the caller supplies, and methods that also enlist in the caller's transaction. Each
' style has typed-argument and DataRow forms of insert. Each form either lets the database assign
' KPIPercentageID and reads it back with SELECT @@Identity, or writes an ID the caller chooses.
' The identity read must run on the same connection right after the INSERT, because @@Identity is
' scoped to the session. Every method rethrows ThreadAbortException unchanged and wraps any other
' failure in an ApplicationException that keeps the original as InnerException.
Partial Friend NotInheritable Class clsDbPCSKPIPercentageConfig

#Region " Insert "

    Friend Shared Function Insert(decKPIPercentage As Decimal?, strKPIPercentageColorCode As String, blnKPIPercentageActive As Boolean?) As Integer
        Try
            ' The parameter names in the SQL text must match the names added to Parameters below,
            ' because SqlClient binds parameters by name, not by position.
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            ' The connection belongs to this call alone, so the identity read below sees only this
            ' insert's session.
            Using cDbConnection As New SqlClient.SqlConnection(g_strConnectionString)
                cDbConnection.Open()

                Using cDbCommand As New SqlClient.SqlCommand(strSQL, cDbConnection)
                    ' A nullable with no value is sent as DBNull.Value, because a parameter whose
                    ' Value is Nothing counts as not supplied rather than as SQL NULL; otherwise
                    ' the unwrapped value is sent.
                    If decKPIPercentage Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = decKPIPercentage
                    If strKPIPercentageColorCode Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = strKPIPercentageColorCode
                    If blnKPIPercentageActive Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = blnKPIPercentageActive

                    cDbCommand.ExecuteNonQuery()
                End Using

                ' @@Identity returns the last identity value created in this session, whichever
                ' table it came from, so this must follow the INSERT on the same open connection;
                ' on a fresh connection it would be NULL.
                Using cDbCommand As New SqlClient.SqlCommand("SELECT @@Identity", cDbConnection)
                    ' ExecuteScalar returns the value as a Decimal. CInt converts it and throws if
                    ' the result is DBNull (no identity generated in the session) or lies outside
                    ' the Integer range; the catch below wraps that error.
                    Insert = CInt(cDbCommand.ExecuteScalar())
                End Using

                ' Closes explicitly before the Using disposes the connection; if an exception
                ' occurs, the Using still releases it.
                cDbConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as it is, so a thread abort is not reported as a
            ' data error; the runtime would raise it again at the end of the catch block anyway.
            Throw

        Catch ex As Exception
            ' The wrapper adds the method and table to the message and keeps ex as InnerException,
            ' so callers see both the SQL error text and the original stack.
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Insert: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Inserts a row with a KPIPercentageID the caller chooses and returns nothing. If the database
    ''' rejects the explicit key, for example because the ID already exists under a unique
    ''' constraint, the error surfaces as ApplicationException.
    ''' </summary>
    Friend Shared Sub Insert(intKPIPercentageID As Integer, decKPIPercentage As Decimal?, strKPIPercentageColorCode As String, blnKPIPercentageActive As Boolean?)
        Try
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentageID, @KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            Using cDbConnection As New SqlClient.SqlConnection(g_strConnectionString)
                cDbConnection.Open()

                Using cDbCommand As New SqlClient.SqlCommand(strSQL, cDbConnection)
                    ' The key is a plain Integer, so unlike the other three columns it is never
                    ' sent as NULL.
                    cDbCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = intKPIPercentageID
                    If decKPIPercentage Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = decKPIPercentage
                    If strKPIPercentageColorCode Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = strKPIPercentageColorCode
                    If blnKPIPercentageActive Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = blnKPIPercentageActive

                    cDbCommand.ExecuteNonQuery()
                End Using

                cDbConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Insert: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' DataRow form of the auto-key insert: the column values are read from drRow and the generated
    ''' key is written back into drRow's KPIPercentageID column, so the caller's row ends up
    ''' matching the stored row.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(drRow As DataRow)
        Try
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            Using cDbConnection As New SqlClient.SqlConnection(g_strConnectionString)
                cDbConnection.Open()

                Using cDbCommand As New SqlClient.SqlCommand(strSQL, cDbConnection)
                    ' Row values go to the parameters unchanged, so a DBNull in the row becomes
                    ' SQL NULL. A column name missing from the row's table raises an
                    ' ArgumentException, which the catch wraps.
                    cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = drRow("KPIPercentage")
                    cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = drRow("KPIPercentageColorCode")
                    cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = drRow("KPIPercentageActive")

                    cDbCommand.ExecuteNonQuery()
                End Using

                Using cDbCommand As New SqlClient.SqlCommand("SELECT @@Identity", cDbConnection)
                    ' The Decimal from ExecuteScalar is stored in the row, and the column converts
                    ' it to its own DataType; a value that does not fit that type raises an error,
                    ' which the catch wraps.
                    drRow("KPIPercentageID") = cDbCommand.ExecuteScalar()
                End Using

                cDbConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.InsertAutoKeys: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' DataRow form of the explicit-key insert: KPIPercentageID is taken from the row, so it must
    ''' hold the intended key before the call, and nothing is written back.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(drRow As DataRow)
        Try
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentageID, @KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            Using cDbConnection As New SqlClient.SqlConnection(g_strConnectionString)
                cDbConnection.Open()

                Using cDbCommand As New SqlClient.SqlCommand(strSQL, cDbConnection)
                    ' Unlike the typed overload, this passes whatever the row holds, so a DBNull
                    ' here asks the database to store NULL in the key column.
                    cDbCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = drRow("KPIPercentageID")
                    cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = drRow("KPIPercentage")
                    cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = drRow("KPIPercentageColorCode")
                    cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = drRow("KPIPercentageActive")

                    cDbCommand.ExecuteNonQuery()
                End Using

                cDbConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Insert: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Same as the first Insert, but runs on scConnection, which the caller must already have
    ''' opened and remains responsible for closing; this method neither opens nor disposes it.
    ''' </summary>
    Friend Shared Function Insert(scConnection As SqlClient.SqlConnection, decKPIPercentage As Decimal?, strKPIPercentageColorCode As String, blnKPIPercentageActive As Boolean?) As Integer
        Try
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            ' No transaction is attached, so this command fails with InvalidOperationException if
            ' scConnection has a pending local transaction; the transaction overloads cover that
            ' case.
            Using cDbCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                If decKPIPercentage Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = decKPIPercentage
                If strKPIPercentageColorCode Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = strKPIPercentageColorCode
                If blnKPIPercentageActive Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = blnKPIPercentageActive

                cDbCommand.ExecuteNonQuery()
            End Using

            ' Must run on scConnection, the same session as the INSERT, for @@Identity to return
            ' this row's key.
            Using cDbCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                Insert = CInt(cDbCommand.ExecuteScalar())
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Insert: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Explicit-key insert on the caller's open connection; it returns no value and leaves the
    ''' connection open.
    ''' </summary>
    Friend Shared Sub Insert(scConnection As SqlClient.SqlConnection, intKPIPercentageID As Integer, decKPIPercentage As Decimal?, strKPIPercentageColorCode As String, blnKPIPercentageActive As Boolean?)
        Try
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentageID, @KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            Using cDbCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                cDbCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = intKPIPercentageID
                If decKPIPercentage Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = decKPIPercentage
                If strKPIPercentageColorCode Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = strKPIPercentageColorCode
                If blnKPIPercentageActive Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = blnKPIPercentageActive

                cDbCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Insert: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Auto-key DataRow insert on the caller's open connection; the row's values are sent as they
    ''' are and the generated key is copied back into the row.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(scConnection As SqlClient.SqlConnection, drRow As DataRow)
        Try
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            Using cDbCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = drRow("KPIPercentage")
                cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = drRow("KPIPercentageColorCode")
                cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = drRow("KPIPercentageActive")

                cDbCommand.ExecuteNonQuery()
            End Using

            Using cDbCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                ' The row is updated only after both commands succeed. If the INSERT succeeds but
                ' this read fails, the database row exists while drRow keeps its previous
                ' KPIPercentageID.
                drRow("KPIPercentageID") = cDbCommand.ExecuteScalar()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.InsertAutoKeys: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Explicit-key DataRow insert on the caller's open connection; the key comes from the row and
    ''' nothing is read back.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(scConnection As SqlClient.SqlConnection, drRow As DataRow)
        Try
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentageID, @KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            Using cDbCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                cDbCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = drRow("KPIPercentageID")
                cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = drRow("KPIPercentage")
                cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = drRow("KPIPercentageColorCode")
                cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = drRow("KPIPercentageActive")

                cDbCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Insert: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Auto-key insert inside stTransaction on scConnection. The returned key belongs to a row that
    ''' disappears if the caller rolls the transaction back.
    ''' </summary>
    Friend Shared Function Insert(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, decKPIPercentage As Decimal?, strKPIPercentageColorCode As String, blnKPIPercentageActive As Boolean?) As Integer
        Try
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            ' stTransaction must be passed: SqlClient rejects a command on a connection with a
            ' pending local transaction unless the command carries that same transaction.
            Using cDbCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                If decKPIPercentage Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = decKPIPercentage
                If strKPIPercentageColorCode Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = strKPIPercentageColorCode
                If blnKPIPercentageActive Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = blnKPIPercentageActive

                cDbCommand.ExecuteNonQuery()
            End Using

            ' The identity read carries the same transaction for the same reason; without it the
            ' command would be rejected before it reached the server.
            Using cDbCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                Insert = CInt(cDbCommand.ExecuteScalar())
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Insert: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Explicit-key insert inside the caller's transaction; committing or rolling back is left to
    ''' the caller.
    ''' </summary>
    Friend Shared Sub Insert(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, intKPIPercentageID As Integer, decKPIPercentage As Decimal?, strKPIPercentageColorCode As String, blnKPIPercentageActive As Boolean?)
        Try
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentageID, @KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            Using cDbCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cDbCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = intKPIPercentageID
                If decKPIPercentage Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = decKPIPercentage
                If strKPIPercentageColorCode Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = strKPIPercentageColorCode
                If blnKPIPercentageActive Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = blnKPIPercentageActive

                cDbCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Insert: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' DataRow auto-key insert inside the caller's transaction. After a rollback, drRow still holds
    ''' the key read here, although no stored row has it.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, drRow As DataRow)
        Try
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            Using cDbCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = drRow("KPIPercentage")
                cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = drRow("KPIPercentageColorCode")
                cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = drRow("KPIPercentageActive")

                cDbCommand.ExecuteNonQuery()
            End Using

            Using cDbCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                drRow("KPIPercentageID") = cDbCommand.ExecuteScalar()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.InsertAutoKeys: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' DataRow explicit-key insert inside the caller's transaction; the key comes from the row and
    ''' nothing is read back.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, drRow As DataRow)
        Try
            Dim strSQL As String = "INSERT INTO [KPIPercentageConfig] ([KPIPercentageID], [KPIPercentage], [KPIPercentageColorCode], [KPIPercentageActive]) VALUES (@KPIPercentageID, @KPIPercentage, @KPIPercentageColorCode, @KPIPercentageActive)"

            Using cDbCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cDbCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = drRow("KPIPercentageID")
                cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = drRow("KPIPercentage")
                cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = drRow("KPIPercentageColorCode")
                cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = drRow("KPIPercentageActive")

                cDbCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Insert: Error inserting record to table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region " Update "

    ''' <summary>
    ''' Overwrites all three data columns of the row whose KPIPercentageID matches, using a
    ''' connection it opens itself. A Nothing argument writes NULL rather than keeping the stored
    ''' value, so callers must pass every current value. If no row has that ID, nothing changes and
    ''' no error is raised, because the affected-row count from ExecuteNonQuery is ignored.
    ''' </summary>
    Friend Shared Sub Update(intKPIPercentageID As Integer, decKPIPercentage As Decimal?, strKPIPercentageColorCode As String, blnKPIPercentageActive As Boolean?)
        Try
            Dim strSQL As String = "UPDATE [KPIPercentageConfig] SET [KPIPercentage] = @KPIPercentage, [KPIPercentageColorCode] = @KPIPercentageColorCode, [KPIPercentageActive] = @KPIPercentageActive WHERE [KPIPercentageID] = @KPIPercentageID"

            Using cDbConnection As New SqlClient.SqlConnection(g_strConnectionString)
                cDbConnection.Open()

                Using cDbCommand As New SqlClient.SqlCommand(strSQL, cDbConnection)
                    ' @KPIPercentageID appears only in the WHERE clause, so an update never
                    ' changes the key itself.
                    cDbCommand.Parameters.Add("@KPIPercentageID", SqlDbType.Int).Value = intKPIPercentageID
                    If decKPIPercentage Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentage", SqlDbType.Decimal).Value = decKPIPercentage
                    If strKPIPercentageColorCode Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageColorCode", SqlDbType.VarChar).Value = strKPIPercentageColorCode
                    If blnKPIPercentageActive Is Nothing Then cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = DBNull.Value Else cDbCommand.Parameters.Add("@KPIPercentageActive", SqlDbType.Bit).Value = blnKPIPercentageActive

                    cDbCommand.ExecuteNonQuery()
                End Using

                cDbConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrapped like the insert errors, with an update-specific message, and the original
            ' exception kept as InnerException.
            Throw New ApplicationException("clsDbPCSKPIPercentageConfig.Update: Error updating record in table ""KPIPercentageConfig"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

End Class
