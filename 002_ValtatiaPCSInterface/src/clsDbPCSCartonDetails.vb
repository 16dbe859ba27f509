' Writes one row into the CartonDetails table through SqlClient, using a fixed parameterized
' INSERT that names all twelve columns. There are two families of shared methods. Insert takes
' each column as a separate argument and turns Nothing into DBNull. InsertManualKeys copies the
' values from a clsDrPCSCartonDetails row by column name. Each family comes in three forms: one
' that opens and closes its own connection from g_strConnectionString, one that runs on a
' connection the caller supplies, and one that also enlists the command in the caller's
' transaction. No state is kept between calls, and every failure except a thread abort reaches the
' caller as an ApplicationException wrapping the original error.
Option Explicit On
Option Infer Off
Option Strict On

Partial Friend NotInheritable Class clsDbPCSCartonDetails

    ''' <summary>
    ''' Inserts one CartonDetails row on a connection of its own, so the insert runs outside any
    ''' transaction a caller may hold on another connection. Every argument except the Guid key is
    ''' optional, and Nothing is stored as SQL NULL: intOperator = Nothing writes NULL into
    ''' [Operator], while strMachine = "" writes an empty string, not NULL.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal guidCartonDetailsID As Guid, _
     ByVal dtCartonDate As Date?, _
     ByVal intOperator As Integer?, _
     ByVal strMachine As String, _
     ByVal strProductCode As String, _
     ByVal intCartonCurrentQuantity As Integer?, _
     ByVal decCartonCurrentWeight As Decimal?, _
     ByVal intCartonTotalQuantity As Integer?, _
     ByVal decCartonTotalWeight As Decimal?, _
     ByVal dtCartonExpDate As Date?, _
     ByVal lngCartonID As Long?, _
     ByVal lngPaketID As Long? _
    )
        ' The column list and the VALUES list must stay in the same order, and each @name must
        ' match a parameter added below, or SQL Server rejects the command.
        Dim strQuery As String

        ' The Try covers opening the connection as well as running the command, so a bad
        ' connection string or an unreachable server is also reported through the
        ' ApplicationException below.
        Try
            ' Compose query
            strQuery = "INSERT INTO [CartonDetails] " & _
             "([CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID]) " & _
             "VALUES (@CartonDetailsID, @CartonDate, @Operator, @Machine, @ProductCode, @CartonCurrentQuantity, @CartonCurrentWeight, @CartonTotalQuantity, @CartonTotalWeight, @CartonExpDate, @CartonID, @PaketID)"

            ' Initialize connection and command object
            Using objConnection As New SqlClient.SqlConnection(g_strConnectionString)
                ' The connection is opened only after the Using has taken ownership of it, so if
                ' Open or the insert throws, leaving the block still disposes and closes it.
                objConnection.Open()
                ' No transaction is given to this command, which fits because the connection was
                ' created a moment ago and has none.
                Using objCommand As New SqlClient.SqlCommand(strQuery, objConnection)

                    'Populate parameters
                    objCommand.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = guidCartonDetailsID
                    ' Each nullable argument is checked before it is added: Nothing becomes
                    ' DBNull.Value, which SqlClient sends as SQL NULL, while a value is boxed as
                    ' its underlying type. Both branches add the parameter exactly once, so all
                    ' twelve placeholders in the query are always supplied.
                    If dtCartonDate Is Nothing Then
                        objCommand.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = dtCartonDate
                    End If
                    If intOperator Is Nothing Then
                        objCommand.Parameters.Add("@Operator", SqlDbType.Int).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@Operator", SqlDbType.Int).Value = intOperator
                    End If
                    ' Strings get the same Nothing check. NVarChar is added with no explicit size,
                    ' so SqlClient takes the length from the value, and the column definition
                    ' decides whether a long string fits.
                    If strMachine Is Nothing Then
                        objCommand.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = strMachine
                    End If
                    If strProductCode Is Nothing Then
                        objCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = strProductCode
                    End If
                    If intCartonCurrentQuantity Is Nothing Then
                        objCommand.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = intCartonCurrentQuantity
                    End If
                    ' Decimal is added without precision or scale, so both come from the value
                    ' itself. The server then converts to the column's declared type, and a value
                    ' that doesn't fit makes ExecuteNonQuery fail.
                    If decCartonCurrentWeight Is Nothing Then
                        objCommand.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = decCartonCurrentWeight
                    End If
                    If intCartonTotalQuantity Is Nothing Then
                        objCommand.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = intCartonTotalQuantity
                    End If
                    If decCartonTotalWeight Is Nothing Then
                        objCommand.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = decCartonTotalWeight
                    End If
                    ' DateTime maps to SQL Server datetime, whose range starts in the year 1753. A
                    ' Date earlier than that, such as Date.MinValue, makes the command fail and
                    ' ends up wrapped in the ApplicationException.
                    If dtCartonExpDate Is Nothing Then
                        objCommand.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = dtCartonExpDate
                    End If
                    ' The two Long? keys are sent as BigInt; the database, not this code, decides
                    ' whether a given value must match a row elsewhere.
                    If lngCartonID Is Nothing Then
                        objCommand.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = lngCartonID
                    End If
                    If lngPaketID Is Nothing Then
                        objCommand.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = lngPaketID
                    End If

                    ' Execute query
                    objCommand.ExecuteNonQuery()
                End Using
                ' Close is reached only when the insert succeeded. If anything above throws,
                ' control skips this line and the Using block's disposal closes the connection
                ' instead.
                objConnection.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown unchanged so it is not turned into an
            ' ApplicationException; the runtime would raise it again at the end of the Catch
            ' anyway.
            Throw
        Catch ex As Exception
            ' Every other failure, from opening the connection to a constraint violation on the
            ' insert, is wrapped with the table name in the message. The original exception is
            ' kept as InnerException, so callers can catch one type and still inspect the SQL
            ' error.
            Throw New ApplicationException("clsDbPCSCartonDetails.Insert: Error inserting record to table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the values held in a clsDrPCSCartonDetails row on a connection of its own. The row
    ''' is read by column name, and the INSERT text and parameter types are the same as in Insert.
    ''' </summary>
    Friend Shared Sub InsertManualKeys( _
     ByVal drRow As clsDrPCSCartonDetails _
    )
        Dim strQuery As String

        Try
            ' Compose query
            strQuery = "INSERT INTO [CartonDetails] " & _
             "([CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID]) " & _
             "VALUES (@CartonDetailsID, @CartonDate, @Operator, @Machine, @ProductCode, @CartonCurrentQuantity, @CartonCurrentWeight, @CartonTotalQuantity, @CartonTotalWeight, @CartonExpDate, @CartonID, @PaketID)"

            ' Initialize connection and command object
            Using objConnection As New SqlClient.SqlConnection(g_strConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strQuery, objConnection)

                    'Populate parameters
                    objCommand.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = drRow("CartonDetailsID")
                    ' Unlike Insert, this method does no Nothing-to-DBNull check: whatever the row
                    ' returns for each column name is sent as is. A column meant to be NULL must
                    ' therefore come back from the row as DBNull.Value, because SqlClient treats a
                    ' parameter whose Value is Nothing as not supplied.
                    objCommand.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = drRow("CartonDate")
                    objCommand.Parameters.Add("@Operator", SqlDbType.Int).Value = drRow("Operator")
                    objCommand.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = drRow("Machine")
                    objCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = drRow("ProductCode")
                    ' The parameter types are fixed here, so a row value that can't convert to
                    ' them, such as text for the Int @CartonCurrentQuantity, fails only when
                    ' ExecuteNonQuery runs and is wrapped below.
                    objCommand.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = drRow("CartonCurrentQuantity")
                    objCommand.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = drRow("CartonCurrentWeight")
                    objCommand.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = drRow("CartonTotalQuantity")
                    objCommand.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = drRow("CartonTotalWeight")
                    objCommand.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = drRow("CartonExpDate")
                    objCommand.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = drRow("CartonID")
                    ' The twelve parameter names match the placeholders one for one. A column
                    ' added to the table has to be added to the column list, the VALUES list and
                    ' the parameter block in all six methods of this class.
                    objCommand.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = drRow("PaketID")

                    ' Execute query
                    objCommand.ExecuteNonQuery()
                End Using
                ' As in Insert, this Close is reached only on success; on an exception the Using
                ' block closes the connection.
                objConnection.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures are wrapped the same way as in Insert, with the original exception as
            ' InnerException.
            Throw New ApplicationException("clsDbPCSCartonDetails.Insert: Error inserting record to table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    '************************************************************************************************************
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal guidCartonDetailsID As Guid, _
     ByVal dtCartonDate As Date?, _
     ByVal intOperator As Integer?, _
     ByVal strMachine As String, _
     ByVal strProductCode As String, _
     ByVal intCartonCurrentQuantity As Integer?, _
     ByVal decCartonCurrentWeight As Decimal?, _
     ByVal intCartonTotalQuantity As Integer?, _
     ByVal decCartonTotalWeight As Decimal?, _
     ByVal dtCartonExpDate As Date?, _
     ByVal lngCartonID As Long?, _
     ByVal lngPaketID As Long? _
    )
        ' Inserts one CartonDetails row on a connection the caller owns. The method neither opens,
        ' closes nor disposes scConnection, so it must already be open, and the caller can run
        ' several inserts over one connection without reopening it. The Using below disposes only
        ' the command, so the connection stays usable after the call, whether it succeeded or
        ' threw.
        Dim strQuery As String

        ' The command is created without a transaction, so it fails with InvalidOperationException
        ' if scConnection has an active SqlTransaction. Calls made inside a transaction have to
        ' use the overload that takes stTransaction.
        Try
            ' Compose query
            strQuery = "INSERT INTO [CartonDetails] " & _
             "([CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID]) " & _
             "VALUES (@CartonDetailsID, @CartonDate, @Operator, @Machine, @ProductCode, @CartonCurrentQuantity, @CartonCurrentWeight, @CartonTotalQuantity, @CartonTotalWeight, @CartonExpDate, @CartonID, @PaketID)"

            ' Initialize command object
            Using objCommand As New SqlClient.SqlCommand(strQuery, scConnection)

                'Populate parameters
                objCommand.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = guidCartonDetailsID
                ' The NULL mapping is the same as in the first Insert: each Nothing becomes
                ' DBNull.Value, so every placeholder is always filled.
                If dtCartonDate Is Nothing Then
                    objCommand.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = dtCartonDate
                End If
                If intOperator Is Nothing Then
                    objCommand.Parameters.Add("@Operator", SqlDbType.Int).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@Operator", SqlDbType.Int).Value = intOperator
                End If
                ' Strings are checked for Nothing only; an empty string is stored as an empty
                ' string.
                If strMachine Is Nothing Then
                    objCommand.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = strMachine
                End If
                If strProductCode Is Nothing Then
                    objCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = strProductCode
                End If
                If intCartonCurrentQuantity Is Nothing Then
                    objCommand.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = intCartonCurrentQuantity
                End If
                If decCartonCurrentWeight Is Nothing Then
                    objCommand.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = decCartonCurrentWeight
                End If
                If intCartonTotalQuantity Is Nothing Then
                    objCommand.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = intCartonTotalQuantity
                End If
                If decCartonTotalWeight Is Nothing Then
                    objCommand.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = decCartonTotalWeight
                End If
                If dtCartonExpDate Is Nothing Then
                    objCommand.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = dtCartonExpDate
                End If
                If lngCartonID Is Nothing Then
                    objCommand.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = lngCartonID
                End If
                If lngPaketID Is Nothing Then
                    objCommand.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = lngPaketID
                End If

                ' Execute query
                objCommand.ExecuteNonQuery()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' ThreadAbortException passes through unwrapped, as in the other methods.
            Throw
        Catch ex As Exception
            ' Any other error is wrapped in an ApplicationException, including the one raised when
            ' scConnection is closed or busy with a transaction. The connection is left for the
            ' caller to reuse or clean up.
            Throw New ApplicationException("clsDbPCSCartonDetails.Insert: Error inserting record to table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Row-based insert on a connection the caller owns. The connection must already be open and is
    ''' not closed here. Column values are read from drRow by name and passed through without NULL
    ''' conversion.
    ''' </summary>
    Friend Shared Sub InsertManualKeys( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal drRow As clsDrPCSCartonDetails _
    )
        Dim strQuery As String

        Try
            ' Compose query
            strQuery = "INSERT INTO [CartonDetails] " & _
             "([CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID]) " & _
             "VALUES (@CartonDetailsID, @CartonDate, @Operator, @Machine, @ProductCode, @CartonCurrentQuantity, @CartonCurrentWeight, @CartonTotalQuantity, @CartonTotalWeight, @CartonExpDate, @CartonID, @PaketID)"

            ' Initialize command object
            Using objCommand As New SqlClient.SqlCommand(strQuery, scConnection)

                'Populate parameters
                objCommand.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = drRow("CartonDetailsID")
                ' Each value is whatever the row returns for that column name. A DBNull from the
                ' row becomes SQL NULL, while a value of the wrong kind for the fixed SqlDbType
                ' fails at ExecuteNonQuery.
                objCommand.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = drRow("CartonDate")
                objCommand.Parameters.Add("@Operator", SqlDbType.Int).Value = drRow("Operator")
                objCommand.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = drRow("Machine")
                objCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = drRow("ProductCode")
                objCommand.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = drRow("CartonCurrentQuantity")
                objCommand.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = drRow("CartonCurrentWeight")
                objCommand.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = drRow("CartonTotalQuantity")
                objCommand.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = drRow("CartonTotalWeight")
                objCommand.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = drRow("CartonExpDate")
                objCommand.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = drRow("CartonID")
                objCommand.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = drRow("PaketID")

                ' Execute query
                objCommand.ExecuteNonQuery()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' As elsewhere, a thread abort is rethrown untouched rather than wrapped.
            Throw
        Catch ex As Exception
            ' Wrapping keeps the SQL error as InnerException; the caller's connection is neither
            ' closed nor disposed on failure.
            Throw New ApplicationException("clsDbPCSCartonDetails.Insert: Error inserting record to table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    '************************************************************************************************************
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal guidCartonDetailsID As Guid, _
     ByVal dtCartonDate As Date?, _
     ByVal intOperator As Integer?, _
     ByVal strMachine As String, _
     ByVal strProductCode As String, _
     ByVal intCartonCurrentQuantity As Integer?, _
     ByVal decCartonCurrentWeight As Decimal?, _
     ByVal intCartonTotalQuantity As Integer?, _
     ByVal decCartonTotalWeight As Decimal?, _
     ByVal dtCartonExpDate As Date?, _
     ByVal lngCartonID As Long?, _
     ByVal lngPaketID As Long? _
    )
        ' Works like the connection-only Insert, but the command is enlisted in stTransaction. The
        ' row becomes permanent only when the caller commits that transaction and is undone if the
        ' caller rolls it back. stTransaction has to belong to scConnection, and the connection
        ' must be open.
        Dim strQuery As String

        ' Passing the transaction to the SqlCommand constructor is what lets this command run on a
        ' connection that has an active transaction; without it SqlClient refuses to execute.
        Try
            ' Compose query
            strQuery = "INSERT INTO [CartonDetails] " & _
             "([CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID]) " & _
             "VALUES (@CartonDetailsID, @CartonDate, @Operator, @Machine, @ProductCode, @CartonCurrentQuantity, @CartonCurrentWeight, @CartonTotalQuantity, @CartonTotalWeight, @CartonExpDate, @CartonID, @PaketID)"

            ' Initialize command object
            Using objCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)

                'Populate parameters
                objCommand.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = guidCartonDetailsID
                ' The NULL mapping is the same in all three Insert overloads, and they must stay
                ' in step because they write the same table with the same column list.
                If dtCartonDate Is Nothing Then
                    objCommand.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = dtCartonDate
                End If
                If intOperator Is Nothing Then
                    objCommand.Parameters.Add("@Operator", SqlDbType.Int).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@Operator", SqlDbType.Int).Value = intOperator
                End If
                If strMachine Is Nothing Then
                    objCommand.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = strMachine
                End If
                If strProductCode Is Nothing Then
                    objCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = strProductCode
                End If
                If intCartonCurrentQuantity Is Nothing Then
                    objCommand.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = intCartonCurrentQuantity
                End If
                If decCartonCurrentWeight Is Nothing Then
                    objCommand.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = decCartonCurrentWeight
                End If
                If intCartonTotalQuantity Is Nothing Then
                    objCommand.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = intCartonTotalQuantity
                End If
                If decCartonTotalWeight Is Nothing Then
                    objCommand.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = decCartonTotalWeight
                End If
                If dtCartonExpDate Is Nothing Then
                    objCommand.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = dtCartonExpDate
                End If
                If lngCartonID Is Nothing Then
                    objCommand.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = lngCartonID
                End If
                If lngPaketID Is Nothing Then
                    objCommand.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    objCommand.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = lngPaketID
                End If

                ' Execute query
                objCommand.ExecuteNonQuery()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' A thread abort propagates unchanged, leaving the caller's transaction as it was.
            Throw
        Catch ex As Exception
            ' This method itself does not roll back stTransaction. The caller receives the
            ' ApplicationException and decides whether to roll back or carry on.
            Throw New ApplicationException("clsDbPCSCartonDetails.Insert: Error inserting record to table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Row-based insert inside the caller's transaction. It combines the by-name copy from drRow
    ''' with enlistment in stTransaction, so the row is committed or rolled back together with the
    ''' rest of the caller's work.
    ''' </summary>
    Friend Shared Sub InsertManualKeys( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal drRow As clsDrPCSCartonDetails _
    )
        Dim strQuery As String

        Try
            ' Compose query
            strQuery = "INSERT INTO [CartonDetails] " & _
             "([CartonDetailsID], [CartonDate], [Operator], [Machine], [ProductCode], [CartonCurrentQuantity], [CartonCurrentWeight], [CartonTotalQuantity], [CartonTotalWeight], [CartonExpDate], [CartonID], [PaketID]) " & _
             "VALUES (@CartonDetailsID, @CartonDate, @Operator, @Machine, @ProductCode, @CartonCurrentQuantity, @CartonCurrentWeight, @CartonTotalQuantity, @CartonTotalWeight, @CartonExpDate, @CartonID, @PaketID)"

            ' Initialize command object
            Using objCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)

                'Populate parameters
                objCommand.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = drRow("CartonDetailsID")
                ' Values pass through without Nothing-to-DBNull conversion, as in the other
                ' InsertManualKeys methods, so NULL columns must arrive from the row as
                ' DBNull.Value.
                objCommand.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = drRow("CartonDate")
                objCommand.Parameters.Add("@Operator", SqlDbType.Int).Value = drRow("Operator")
                objCommand.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = drRow("Machine")
                objCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = drRow("ProductCode")
                objCommand.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = drRow("CartonCurrentQuantity")
                objCommand.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = drRow("CartonCurrentWeight")
                objCommand.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = drRow("CartonTotalQuantity")
                objCommand.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = drRow("CartonTotalWeight")
                objCommand.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = drRow("CartonExpDate")
                objCommand.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = drRow("CartonID")
                objCommand.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = drRow("PaketID")

                ' Execute query
                objCommand.ExecuteNonQuery()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' Thread aborts are rethrown as they are, as in every method here.
            Throw
        Catch ex As Exception
            ' As in the transactional Insert, nothing is rolled back here. The wrapped exception
            ' goes to the caller, who owns both the connection and the transaction.
            Throw New ApplicationException("clsDbPCSCartonDetails.Insert: Error inserting record to table ""CartonDetails"": " & ex.Message, ex)
        End Try
    End Sub

End Class
