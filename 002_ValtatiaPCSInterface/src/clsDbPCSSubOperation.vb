' Inserts one SubOperation row and returns the identity key the database generated for it. Both
' overloads send the same twelve-column INSERT, with the same rule that a missing optional value
' becomes NULL. Right after the insert they read the new key back with SELECT @@Identity on the
' same connection. The overloads differ only in who owns the connection: the first opens and
' closes its own from g_strConnectionString, and the second uses an open connection that the
' caller supplies and keeps. Any failure, including a failed key read, is rethrown as an
' ApplicationException with the original error as InnerException.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Friend NotInheritable Class clsDbPCSSubOperation

    ''' <summary>
    ''' The first four values are always written. Each nullable argument without a value, and each
    ''' string that is Nothing, is stored as NULL. shtfldOperatorCode is declared as Integer but
    ''' sent as SmallInt, so only values from -32768 to 32767 fit. For example, 40000 fails when the
    ''' command runs and reaches the caller as an ApplicationException.
    ''' </summary>
    Friend Shared Function Insert(ByVal dtfldSubOperationDate As Date, ByVal decfldSubOperationWeight As Decimal, ByVal shtfldOperatorCode As Integer, ByVal intfldProductTypeID As Integer, ByVal lngfldSubOperationTransactionID As Long?, ByVal lngfldSubOperationKillNumber As Long?, ByVal lngfldSubOperationProductEAN As Long?, ByVal blnfldSubOperationProcessed As Boolean?, ByVal intfldSubOperationCount As Integer?, ByVal blnfldSubOperationExported As Boolean?, strfldSubOperationProductCode As String, strSubOperationMachineName As String) As Long
        Try
            Dim strInsertSql As String = "INSERT INTO [SubOperation] ([fldSubOperationDate], [fldSubOperationWeight], [fldOperatorCode], [fldProductTypeID], [fldSubOperationTransactionID], [fldSubOperationKillNumber], [fldSubOperationProductEAN], [fldSubOperationProcessed], [fldSubOperationCount], [fldSubOperationExported], [fldSubOperationProductCode], [SubOperationMachineName]) VALUES (@fldSubOperationDate, @fldSubOperationWeight, @fldOperatorCode, @fldProductTypeID, @fldSubOperationTransactionID, @fldSubOperationKillNumber, @fldSubOperationProductEAN, @fldSubOperationProcessed, @fldSubOperationCount, @fldSubOperationExported, @fldSubOperationProductCode, @SubOperationMachineName)"
            Dim lngfldSubOperationID As Long

            ' One connection is used for both the INSERT and the identity read. @@Identity is
            ' tracked per session, so reading it on a different connection would not return this
            ' row's key.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strInsertSql, scConnection)
                    scCommand.Parameters.Add("@fldSubOperationDate", SqlDbType.DateTime).Value = dtfldSubOperationDate
                    ' Money keeps four decimal places, so a weight with more decimals than that is
                    ' not stored exactly.
                    scCommand.Parameters.Add("@fldSubOperationWeight", SqlDbType.Money).Value = decfldSubOperationWeight
                    scCommand.Parameters.Add("@fldOperatorCode", SqlDbType.SmallInt).Value = shtfldOperatorCode
                    scCommand.Parameters.Add("@fldProductTypeID", SqlDbType.Int).Value = intfldProductTypeID
                    ' Each nullable parameter is set to DBNull.Value when it has no value.
                    ' Assigning the empty nullable directly would leave Value as Nothing, and
                    ' SqlClient would then treat the parameter as not supplied and fail.
                    If Not lngfldSubOperationTransactionID.HasValue Then
                        scCommand.Parameters.Add("@fldSubOperationTransactionID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@fldSubOperationTransactionID", SqlDbType.BigInt).Value = lngfldSubOperationTransactionID
                    End If
                    If Not lngfldSubOperationKillNumber.HasValue Then
                        scCommand.Parameters.Add("@fldSubOperationKillNumber", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@fldSubOperationKillNumber", SqlDbType.BigInt).Value = lngfldSubOperationKillNumber
                    End If
                    If Not lngfldSubOperationProductEAN.HasValue Then
                        scCommand.Parameters.Add("@fldSubOperationProductEAN", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@fldSubOperationProductEAN", SqlDbType.BigInt).Value = lngfldSubOperationProductEAN
                    End If
                    If Not blnfldSubOperationProcessed.HasValue Then
                        scCommand.Parameters.Add("@fldSubOperationProcessed", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@fldSubOperationProcessed", SqlDbType.Bit).Value = blnfldSubOperationProcessed
                    End If
                    If Not intfldSubOperationCount.HasValue Then
                        scCommand.Parameters.Add("@fldSubOperationCount", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@fldSubOperationCount", SqlDbType.Int).Value = intfldSubOperationCount
                    End If
                    If Not blnfldSubOperationExported.HasValue Then
                        scCommand.Parameters.Add("@fldSubOperationExported", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@fldSubOperationExported", SqlDbType.Bit).Value = blnfldSubOperationExported
                    End If
                    ' The strings are checked only for Nothing, so an empty string is stored as an
                    ' empty string, not as NULL. The product code is sent as non-Unicode VarChar;
                    ' the machine name is sent as Unicode NVarChar.
                    If strfldSubOperationProductCode Is Nothing Then
                        scCommand.Parameters.Add("@fldSubOperationProductCode", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@fldSubOperationProductCode", SqlDbType.VarChar).Value = strfldSubOperationProductCode
                    End If

                    If strSubOperationMachineName Is Nothing Then
                        scCommand.Parameters.Add("@SubOperationMachineName", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@SubOperationMachineName", SqlDbType.NVarChar).Value = strSubOperationMachineName
                    End If


                    ' No transaction is attached, so the row commits as soon as this call returns,
                    ' before the key is read back.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Get value of primary key column (if any) for the inserted record (#2549)
                Using scIdentity As New SqlCommand("SELECT @@Identity", scConnection)
                    ' @@Identity is the last identity value created on this session in any table,
                    ' which includes values created by a trigger that runs on the insert. If
                    ' nothing on the session has generated an identity, the scalar is NULL. CLng
                    ' then throws, and the catch below rethrows that as an ApplicationException.
                    lngfldSubOperationID = CLng(scIdentity.ExecuteScalar)
                End Using
                scConnection.Close()
            End Using
            Return lngfldSubOperationID
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSSubOperation.Insert: Error inserting record to table ""SubOperation"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same insert and key read-back on scConnection, which must already be open; it is neither
    ''' opened nor closed here. No SqlTransaction is attached to either command, so this overload
    ''' works only on a connection with no pending local transaction. The key is read on the
    ''' caller's session, so identity values the caller generated earlier on that connection do not
    ''' affect it; only the insert just run here does.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal dtfldSubOperationDate As Date, ByVal decfldSubOperationWeight As Decimal, ByVal shtfldOperatorCode As Integer, ByVal intfldProductTypeID As Integer, ByVal lngfldSubOperationTransactionID As Long?, ByVal lngfldSubOperationKillNumber As Long?, ByVal lngfldSubOperationProductEAN As Long?, ByVal blnfldSubOperationProcessed As Boolean?, ByVal intfldSubOperationCount As Integer?, ByVal blnfldSubOperationExported As Boolean?, strfldSubOperationProductCode As String, strSubOperationMachineName As String) As Long
        Try
            Dim strInsertSql As String = "INSERT INTO [SubOperation] ([fldSubOperationDate], [fldSubOperationWeight], [fldOperatorCode], [fldProductTypeID], [fldSubOperationTransactionID], [fldSubOperationKillNumber], [fldSubOperationProductEAN], [fldSubOperationProcessed], [fldSubOperationCount], [fldSubOperationExported], [fldSubOperationProductCode], [SubOperationMachineName]) VALUES (@fldSubOperationDate, @fldSubOperationWeight, @fldOperatorCode, @fldProductTypeID, @fldSubOperationTransactionID, @fldSubOperationKillNumber, @fldSubOperationProductEAN, @fldSubOperationProcessed, @fldSubOperationCount, @fldSubOperationExported, @fldSubOperationProductCode, @SubOperationMachineName)"
            Dim lngfldSubOperationID As Long

            Using scCommand As New SqlCommand(strInsertSql, scConnection)
                scCommand.Parameters.Add("@fldSubOperationDate", SqlDbType.DateTime).Value = dtfldSubOperationDate
                scCommand.Parameters.Add("@fldSubOperationWeight", SqlDbType.Money).Value = decfldSubOperationWeight
                scCommand.Parameters.Add("@fldOperatorCode", SqlDbType.SmallInt).Value = shtfldOperatorCode
                scCommand.Parameters.Add("@fldProductTypeID", SqlDbType.Int).Value = intfldProductTypeID
                If Not lngfldSubOperationTransactionID.HasValue Then
                    scCommand.Parameters.Add("@fldSubOperationTransactionID", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@fldSubOperationTransactionID", SqlDbType.BigInt).Value = lngfldSubOperationTransactionID
                End If
                If Not lngfldSubOperationKillNumber.HasValue Then
                    scCommand.Parameters.Add("@fldSubOperationKillNumber", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@fldSubOperationKillNumber", SqlDbType.BigInt).Value = lngfldSubOperationKillNumber
                End If
                If Not lngfldSubOperationProductEAN.HasValue Then
                    scCommand.Parameters.Add("@fldSubOperationProductEAN", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@fldSubOperationProductEAN", SqlDbType.BigInt).Value = lngfldSubOperationProductEAN
                End If
                If Not blnfldSubOperationProcessed.HasValue Then
                    scCommand.Parameters.Add("@fldSubOperationProcessed", SqlDbType.Bit).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@fldSubOperationProcessed", SqlDbType.Bit).Value = blnfldSubOperationProcessed
                End If
                If Not intfldSubOperationCount.HasValue Then
                    scCommand.Parameters.Add("@fldSubOperationCount", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@fldSubOperationCount", SqlDbType.Int).Value = intfldSubOperationCount
                End If
                If Not blnfldSubOperationExported.HasValue Then
                    scCommand.Parameters.Add("@fldSubOperationExported", SqlDbType.Bit).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@fldSubOperationExported", SqlDbType.Bit).Value = blnfldSubOperationExported
                End If
                If strfldSubOperationProductCode Is Nothing Then
                    scCommand.Parameters.Add("@fldSubOperationProductCode", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@fldSubOperationProductCode", SqlDbType.VarChar).Value = strfldSubOperationProductCode
                End If
                If strSubOperationMachineName Is Nothing Then
                    scCommand.Parameters.Add("@SubOperationMachineName", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SubOperationMachineName", SqlDbType.NVarChar).Value = strSubOperationMachineName
                End If
                ' The command is disposed when this block ends, but the connection stays open for
                ' the identity read that follows.
                scCommand.ExecuteNonQuery()
            End Using

            ' Get value of primary key column (if any) for the inserted record (#2549)
            Using scIdentity As New SqlCommand("SELECT @@Identity", scConnection)
                ' Runs directly after the insert on the same caller connection, so it picks up
                ' this insert's identity, subject to the same trigger and NULL rules as in the
                ' first overload.
                lngfldSubOperationID = CLng(scIdentity.ExecuteScalar)
            End Using
            Return lngfldSubOperationID
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSSubOperation.Insert: Error inserting record to table ""SubOperation"": " + ex.Message, ex)
        End Try
    End Function
End Class
