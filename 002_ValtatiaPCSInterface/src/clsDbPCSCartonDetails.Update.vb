' Pushes changed values for one existing CartonDetails row to SQL Server, matched by its
' CartonDetailsID, as a parameterised UPDATE. There are three families of overloads: one takes
' every column as a nullable argument, one copies the columns out of a clsDrPCSCartonDetails row,
' and one builds the SET list from whatever SqlParameter objects the caller passes. Each family
' comes in a form that opens its own connection from g_strConnectionString, a form that runs on a
' connection the caller supplies, and, for the typed-argument family only, a form that also
' enlists in a caller's transaction. Every overload converts failures into an ApplicationException
' carrying the original as InnerException, except for ThreadAbortException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPCSCartonDetails

    ''' <summary>
    ''' Self-contained typed overload: it opens a fresh connection, writes all eleven data columns
    ''' of the row whose key is guidCartonDetailsID, then closes. Any argument passed as Nothing
    ''' clears that column to NULL rather than leaving it unchanged, so a caller that wants to keep
    ''' a value must pass the current one back in.
    ''' </summary>
    Friend Shared Sub Update( _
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
            ByVal lngPaketID As Long?)


        ' All eleven non-key columns are always assigned, so the statement fully replaces the
        ' row's data. If no row has this key, nothing is updated and no error is raised.
        Const cstrSQL As String = "UPDATE [CartonDetails] SET [CartonDate] = @CartonDate, [Operator] = @Operator, [Machine] = @Machine, [ProductCode] = @ProductCode, [CartonCurrentQuantity] = @CartonCurrentQuantity, [CartonCurrentWeight] = @CartonCurrentWeight, [CartonTotalQuantity] = @CartonTotalQuantity, [CartonTotalWeight] = @CartonTotalWeight, [CartonExpDate] = @CartonExpDate, [CartonID] = @CartonID, [PaketID] = @PaketID WHERE [CartonDetailsID] = @CartonDetailsID"

        Try

            ' The connection is pooled by connection string, and the Using block disposes it on
            ' every exit path, including when ExecuteNonQuery throws.
            Using cnDatabase As New SqlConnection(g_strConnectionString)
                cnDatabase.Open()
                Using cmUpdate As New SqlCommand(cstrSQL, cnDatabase)

                    ' The key is bound as UniqueIdentifier. A Guid argument cannot be Nothing, so
                    ' there is no null branch; Guid.Empty simply matches whatever row has that
                    ' key, if any.
                    cmUpdate.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = guidCartonDetailsID
                    ' A parameter whose Value is Nothing is not sent at all, and SQL Server then
                    ' reports a missing parameter. Mapping Nothing to DBNull.Value is what makes
                    ' NULL reach the column; the same pattern repeats for every nullable argument
                    ' below.
                    If dtCartonDate Is Nothing Then
                        cmUpdate.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' The Nothing case is already handled, so CDate only unwraps the
                        ' Nullable(Of Date). The DateTime type limits the value to the SQL
                        ' datetime range, so a Date before the year 1753 fails at execution.
                        cmUpdate.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = CDate(dtCartonDate)
                    End If
                    If intOperator Is Nothing Then
                        cmUpdate.Parameters.Add("@Operator", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmUpdate.Parameters.Add("@Operator", SqlDbType.Int).Value = CInt(intOperator)
                    End If
                    ' Strings are tested with Is Nothing only, so an empty string is stored as an
                    ' empty string, not as NULL. NVarChar with no declared size lets ADO.NET infer
                    ' the size from the value's length.
                    If strMachine Is Nothing Then
                        cmUpdate.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmUpdate.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = CStr(strMachine)
                    End If
                    If strProductCode Is Nothing Then
                        cmUpdate.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmUpdate.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = CStr(strProductCode)
                    End If
                    If intCartonCurrentQuantity Is Nothing Then
                        cmUpdate.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmUpdate.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = CInt(intCartonCurrentQuantity)
                    End If
                    ' Decimal parameters are added without precision or scale, so ADO.NET infers
                    ' them from the value. The column's own definition then decides any rounding
                    ' or overflow.
                    If decCartonCurrentWeight Is Nothing Then
                        cmUpdate.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        cmUpdate.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = CDec(decCartonCurrentWeight)
                    End If
                    If intCartonTotalQuantity Is Nothing Then
                        cmUpdate.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmUpdate.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = CInt(intCartonTotalQuantity)
                    End If
                    If decCartonTotalWeight Is Nothing Then
                        cmUpdate.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        cmUpdate.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = CDec(decCartonTotalWeight)
                    End If
                    If dtCartonExpDate Is Nothing Then
                        cmUpdate.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmUpdate.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = CDate(dtCartonExpDate)
                    End If
                    If lngCartonID Is Nothing Then
                        cmUpdate.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        cmUpdate.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = CLng(lngCartonID)
                    End If
                    If lngPaketID Is Nothing Then
                        cmUpdate.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        cmUpdate.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = CLng(lngPaketID)
                    End If

                    ' The affected-row count is discarded, so callers cannot tell an update that
                    ' hit one row from one that hit none.
                    cmUpdate.ExecuteNonQuery()

                End Using
                ' Explicit close before the Using disposes the connection; if an exception occurs
                ' earlier, disposal alone closes it.
                cnDatabase.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            ' Rethrowing a thread abort untouched keeps it from being wrapped in the
            ' ApplicationException below, so the caller still sees a thread abort.
            Throw
        Catch exErr As Exception
            ' Every other failure, from opening the connection to executing the statement, is
            ' rewrapped with the table name and the original message. The original exception is
            ' kept as InnerException for diagnosis.
            Throw New ApplicationException("clsDbPCSCartonDetails.Update: Error updating record in table ""CartonDetails"": " & exErr.Message, exErr)
        End Try

    End Sub

    ''' <summary>
    ''' Row-based overload on its own connection: it copies each column of drRow, by column name,
    ''' into the same full UPDATE as the typed overload.
    ''' </summary>
    Friend Shared Sub Update(ByVal drRow As clsDbPCSCartonDetails.clsDrPCSCartonDetails)

        ' Same statement as the typed overload, so both forms always write every column.
        Const cstrSQL As String = "UPDATE [CartonDetails] SET [CartonDate] = @CartonDate, [Operator] = @Operator, [Machine] = @Machine, [ProductCode] = @ProductCode, [CartonCurrentQuantity] = @CartonCurrentQuantity, [CartonCurrentWeight] = @CartonCurrentWeight, [CartonTotalQuantity] = @CartonTotalQuantity, [CartonTotalWeight] = @CartonTotalWeight, [CartonExpDate] = @CartonExpDate, [CartonID] = @CartonID, [PaketID] = @PaketID WHERE [CartonDetailsID] = @CartonDetailsID"

        Try
            Using cnDatabase As New SqlConnection(g_strConnectionString)
                cnDatabase.Open()
                Using cmUpdate As New SqlCommand(cstrSQL, cnDatabase)

                    ' Values from the row's indexer are bound exactly as returned, with no
                    ' Nothing-to-DBNull mapping, unlike the typed overloads. The row must
                    ' therefore already hold DBNull.Value for any column meant to become NULL.
                    cmUpdate.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = drRow("CartonDetailsID")
                    ' Each parameter's SqlDbType is fixed here, so the row's value must be
                    ' convertible to it. Any conversion error surfaces at ExecuteNonQuery and is
                    ' wrapped like every other failure.
                    cmUpdate.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = drRow("CartonDate")
                    cmUpdate.Parameters.Add("@Operator", SqlDbType.Int).Value = drRow("Operator")
                    cmUpdate.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = drRow("Machine")
                    cmUpdate.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = drRow("ProductCode")
                    cmUpdate.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = drRow("CartonCurrentQuantity")
                    cmUpdate.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = drRow("CartonCurrentWeight")
                    cmUpdate.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = drRow("CartonTotalQuantity")
                    cmUpdate.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = drRow("CartonTotalWeight")
                    cmUpdate.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = drRow("CartonExpDate")
                    cmUpdate.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = drRow("CartonID")
                    cmUpdate.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = drRow("PaketID")

                    ' As in the typed form, the row count is ignored, and a key that matches
                    ' nothing passes silently.
                    cmUpdate.ExecuteNonQuery()

                End Using
                cnDatabase.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch exErr As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Update: Error updating record in table ""CartonDetails"": " & exErr.Message, exErr)
        End Try

    End Sub

    ''' <summary>
    ''' Partial update on its own connection: only the columns named by the given parameters are
    ''' written, and all other columns keep their values. Each parameter name, minus its '@', is
    ''' taken as the column name.
    ''' </summary>
    Friend Shared Sub Update(ByVal guidCartonDetailsID As Guid, ByVal ParamArray aspParams() As SqlParameter)

        Dim strSQL As String
        Dim asFields As New List(Of String)

        Try
            'Build field container list
            For Each spParam As SqlParameter In aspParams
                ' The name check runs before any connection is opened. A name without '@' would
                ' not match its own placeholder in the SQL, so it is rejected early with an
                ' ApplicationException, which the outer Catch then wraps a second time.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Builds one assignment per parameter. For example, "@Machine" gives "[Machine] =
                ' @Machine". TrimStart removes every leading '@', so "@@Machine" would give
                ' "[Machine] = @@Machine". Column names are not checked against the table; a wrong
                ' name fails on the server.
                asFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' For parameters @Machine and @Operator, the result is "[Machine] = @Machine,
            ' [Operator] = @Operator". With no parameters the list is empty, the SET clause is
            ' left blank, and the server rejects the statement, which surfaces as the wrapped
            ' ApplicationException.
            Dim strInner As String = String.Join(", ", asFields.ToArray)

            'Build SQL Text
            strSQL = "UPDATE [CartonDetails] SET " & strInner & " WHERE [CartonDetailsID] = @CartonDetailsID"

            ' The dynamic SQL is fully built before the connection opens, so a naming error costs
            ' no round trip.
            Using cnDatabase As New SqlConnection(g_strConnectionString)
                cnDatabase.Open()
                Using cmUpdate As New SqlCommand(strSQL, cnDatabase)

                    ' The key parameter is added by this method, while the WHERE clause always
                    ' refers to @CartonDetailsID.
                    cmUpdate.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = guidCartonDetailsID
                    ' AddRange attaches the caller's own SqlParameter objects, with their value,
                    ' type and size settings as given. ADO.NET refuses a parameter already held by
                    ' another command's collection. A parameter holding Nothing rather than
                    ' DBNull.Value is not sent, which causes a missing-parameter error.
                    cmUpdate.Parameters.AddRange(aspParams)
                    ' Executes the partial update; the affected-row count is discarded as in the
                    ' other overloads.
                    cmUpdate.ExecuteNonQuery()

                End Using
                cnDatabase.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch exErr As Exception
            Throw New ApplicationException("clsDbPCSCartonDetails.Update: Error updating record in table ""CartonDetails"": " & exErr.Message, exErr)
        End Try

    End Sub
	''' <summary>
	''' Typed overload on a caller-owned connection. The connection must already be open, and this
	''' method neither opens nor closes it, so several calls can share one connection.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal scConnection As SqlConnection, _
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
			ByVal lngPaketID As Long?)

		' Identical full-row statement to the self-contained typed overload; only connection
		' handling differs.
		Const cstrSQL As String = "UPDATE [CartonDetails] SET [CartonDate] = @CartonDate, [Operator] = @Operator, [Machine] = @Machine, [ProductCode] = @ProductCode, [CartonCurrentQuantity] = @CartonCurrentQuantity, [CartonCurrentWeight] = @CartonCurrentWeight, [CartonTotalQuantity] = @CartonTotalQuantity, [CartonTotalWeight] = @CartonTotalWeight, [CartonExpDate] = @CartonExpDate, [CartonID] = @CartonID, [PaketID] = @PaketID WHERE [CartonDetailsID] = @CartonDetailsID"

		Try
			
			' The command is created without a transaction. If the caller has begun one on this
			' connection, SqlClient refuses to execute such a command, and the overload that takes
			' a SqlTransaction must be used instead.
			Using cmUpdate As New SqlCommand(cstrSQL, scConnection)

				' Parameter binding below follows the same Nothing-to-DBNull rules as the
				' self-contained typed overload.
				cmUpdate.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = guidCartonDetailsID
				If dtCartonDate Is Nothing Then
					cmUpdate.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = CDate(dtCartonDate)
				End If
				If intOperator Is Nothing Then
					cmUpdate.Parameters.Add("@Operator", SqlDbType.Int).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@Operator", SqlDbType.Int).Value = CInt(intOperator)
				End If
				If strMachine Is Nothing Then
					cmUpdate.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = CStr(strMachine)
				End If
				If strProductCode Is Nothing Then
					cmUpdate.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = CStr(strProductCode)
				End If
				If intCartonCurrentQuantity Is Nothing Then
					cmUpdate.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = CInt(intCartonCurrentQuantity)
				End If
				If decCartonCurrentWeight Is Nothing Then
					cmUpdate.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = CDec(decCartonCurrentWeight)
				End If
				If intCartonTotalQuantity Is Nothing Then
					cmUpdate.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = CInt(intCartonTotalQuantity)
				End If
				If decCartonTotalWeight Is Nothing Then
					cmUpdate.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = CDec(decCartonTotalWeight)
				End If
				If dtCartonExpDate Is Nothing Then
					cmUpdate.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = CDate(dtCartonExpDate)
				End If
				If lngCartonID Is Nothing Then
					cmUpdate.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = CLng(lngCartonID)
				End If
				If lngPaketID Is Nothing Then
					cmUpdate.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = CLng(lngPaketID)
				End If

				' On failure the connection stays open and remains the caller's to close.
				cmUpdate.ExecuteNonQuery()

			End Using
		Catch exThread As System.Threading.ThreadAbortException
			' Same pass-through of thread aborts as in the other overloads.
			Throw
		Catch exErr As Exception
			' Wrapping here does not affect the caller's connection, which stays in whatever state
			' the failed command left it.
			Throw New ApplicationException("clsDbPCSCartonDetails.Update: Error updating record in table ""CartonDetails"": " & exErr.Message, exErr)
		End Try

	End Sub

	''' <summary>
	''' Row-based overload on a caller-owned, already open connection. Values are taken from drRow
	''' unchanged, so null columns must already be DBNull.Value.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal drRow As clsDbPCSCartonDetails.clsDrPCSCartonDetails)

		Const cstrSQL As String = "UPDATE [CartonDetails] SET [CartonDate] = @CartonDate, [Operator] = @Operator, [Machine] = @Machine, [ProductCode] = @ProductCode, [CartonCurrentQuantity] = @CartonCurrentQuantity, [CartonCurrentWeight] = @CartonCurrentWeight, [CartonTotalQuantity] = @CartonTotalQuantity, [CartonTotalWeight] = @CartonTotalWeight, [CartonExpDate] = @CartonExpDate, [CartonID] = @CartonID, [PaketID] = @PaketID WHERE [CartonDetailsID] = @CartonDetailsID"

		Try
			
			' No transaction is attached, so this overload cannot be used on a connection that has
			' an open SqlTransaction.
			Using cmUpdate As New SqlCommand(cstrSQL, scConnection)

				' Column values are read by name; every column listed in the statement must be
				' readable from the row for the call to succeed.
				cmUpdate.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = drRow("CartonDetailsID")
				cmUpdate.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = drRow("CartonDate")
				cmUpdate.Parameters.Add("@Operator", SqlDbType.Int).Value = drRow("Operator")
				cmUpdate.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = drRow("Machine")
				cmUpdate.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = drRow("ProductCode")
				cmUpdate.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = drRow("CartonCurrentQuantity")
				cmUpdate.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = drRow("CartonCurrentWeight")
				cmUpdate.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = drRow("CartonTotalQuantity")
				cmUpdate.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = drRow("CartonTotalWeight")
				cmUpdate.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = drRow("CartonExpDate")
				cmUpdate.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = drRow("CartonID")
				cmUpdate.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = drRow("PaketID")

				' The connection stays open after the update, so the caller decides when to close
				' it.
				cmUpdate.ExecuteNonQuery()

			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exErr As Exception
			Throw New ApplicationException("clsDbPCSCartonDetails.Update: Error updating record in table ""CartonDetails"": " & exErr.Message, exErr)
		End Try

	End Sub

	''' <summary>
	''' Partial update on a caller-owned, already open connection. The SET list is built from the
	''' parameter names exactly as in the self-contained partial overload.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal guidCartonDetailsID As Guid, ByVal ParamArray aspParams() As SqlParameter)

		Dim strSQL As String
		Dim asFields As New List(Of String)

		Try
			'Build field container list
			For Each spParam As SqlParameter In aspParams
				' Each name is checked before the command is created, so a malformed name fails
				' without touching the connection.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				asFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			' An empty parameter array again yields an empty SET clause and a server-side error
			' that is wrapped below.
			Dim strInner As String = String.Join(", ", asFields.ToArray)

			'Build SQL Text
			strSQL = "UPDATE [CartonDetails] SET " & strInner & " WHERE [CartonDetailsID] = @CartonDetailsID"

			' No transaction is attached here either, so a connection with a pending transaction
			' needs another route.
			Using cmUpdate As New SqlCommand(strSQL, scConnection)

				cmUpdate.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = guidCartonDetailsID
				' The caller's parameter objects are added after the key, and their order does not
				' matter because SqlClient matches them by name.
				cmUpdate.Parameters.AddRange(aspParams)
				' Runs on the caller's connection, which stays open afterwards.
				cmUpdate.ExecuteNonQuery()

			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exErr As Exception
			Throw New ApplicationException("clsDbPCSCartonDetails.Update: Error updating record in table ""CartonDetails"": " & exErr.Message, exErr)
		End Try

	End Sub
	''' <summary>
	''' Typed overload that runs inside the caller's transaction. stTransaction must have been
	''' started on scConnection, and committing or rolling back remains the caller's job.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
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
			ByVal lngPaketID As Long?)

		Const cstrSQL As String = "UPDATE [CartonDetails] SET [CartonDate] = @CartonDate, [Operator] = @Operator, [Machine] = @Machine, [ProductCode] = @ProductCode, [CartonCurrentQuantity] = @CartonCurrentQuantity, [CartonCurrentWeight] = @CartonCurrentWeight, [CartonTotalQuantity] = @CartonTotalQuantity, [CartonTotalWeight] = @CartonTotalWeight, [CartonExpDate] = @CartonExpDate, [CartonID] = @CartonID, [PaketID] = @PaketID WHERE [CartonDetailsID] = @CartonDetailsID"

		Try

			' Passing the transaction to the command enlists the UPDATE in it, so the change
			' becomes permanent only when the caller commits. On failure this method does not roll
			' back.
			Using cmUpdate As New SqlCommand(cstrSQL, scConnection, stTransaction)

				' Binding follows the same Nothing-to-DBNull rules as the other typed overloads,
				' so Nothing clears a column.
				cmUpdate.Parameters.Add("@CartonDetailsID", SqlDbType.UniqueIdentifier).Value = guidCartonDetailsID
				If dtCartonDate Is Nothing Then
					cmUpdate.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonDate", SqlDbType.DateTime).Value = CDate(dtCartonDate)
				End If
				If intOperator Is Nothing Then
					cmUpdate.Parameters.Add("@Operator", SqlDbType.Int).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@Operator", SqlDbType.Int).Value = CInt(intOperator)
				End If
				If strMachine Is Nothing Then
					cmUpdate.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@Machine", SqlDbType.NVarChar).Value = CStr(strMachine)
				End If
				If strProductCode Is Nothing Then
					cmUpdate.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = CStr(strProductCode)
				End If
				If intCartonCurrentQuantity Is Nothing Then
					cmUpdate.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonCurrentQuantity", SqlDbType.Int).Value = CInt(intCartonCurrentQuantity)
				End If
				If decCartonCurrentWeight Is Nothing Then
					cmUpdate.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonCurrentWeight", SqlDbType.Decimal).Value = CDec(decCartonCurrentWeight)
				End If
				If intCartonTotalQuantity Is Nothing Then
					cmUpdate.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonTotalQuantity", SqlDbType.Int).Value = CInt(intCartonTotalQuantity)
				End If
				If decCartonTotalWeight Is Nothing Then
					cmUpdate.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonTotalWeight", SqlDbType.Decimal).Value = CDec(decCartonTotalWeight)
				End If
				If dtCartonExpDate Is Nothing Then
					cmUpdate.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonExpDate", SqlDbType.DateTime).Value = CDate(dtCartonExpDate)
				End If
				If lngCartonID Is Nothing Then
					cmUpdate.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@CartonID", SqlDbType.BigInt).Value = CLng(lngCartonID)
				End If
				If lngPaketID Is Nothing Then
					cmUpdate.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@PaketID", SqlDbType.BigInt).Value = CLng(lngPaketID)
				End If

				' Inside a transaction, the row changed here stays locked until the caller commits
				' or rolls back.
				cmUpdate.ExecuteNonQuery()

			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exErr As Exception
			' The wrapped exception leaves the transaction open, and the caller must still end it.
			Throw New ApplicationException("clsDbPCSCartonDetails.Update: Error updating record in table ""CartonDetails"": " & exErr.Message, exErr)
		End Try

	End Sub


End Class
