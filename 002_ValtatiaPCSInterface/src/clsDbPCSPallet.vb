''' <summary>
''' Reads and writes rows of the Pallet table through shared methods that each build parameterised
''' SQL and return plain values, a DataTable or a pallet entity. Methods without a connection
''' argument open their own connection from g_strConnectionString and close it before returning.
''' Overloads that take an SqlConnection (and optionally an SqlTransaction) run on the caller's open
''' connection, so several writes can share one connection or transaction. Every failure, including
''' validation inside the method, is rethrown as an ApplicationException whose message starts with
''' the method name and keeps the original exception as InnerException.
''' </summary>
Friend NotInheritable Class clsDbPCSPallet
    ''' <summary>
    ''' Returns Nothing when no Pallet row has the given ID, so callers must test for Nothing before
    ''' using the entity.
    ''' </summary>
    Public Shared Function GetCurrentPalletEntity(lngPalletID As Long) As clsPalletEntity
        Dim oEntity As clsPalletEntity = Nothing
        Try
            ' The LEFT JOIN keeps the pallet row even when no active product matches its code; in
            ' that case fldProductEANBarcode comes back as DBNull. If several active products
            ' share the code, several rows come back and only the first is used.
            Dim strSQL As String = "SELECT [Pallet].*, [Product].[fldProductEANBarcode] " &
                " FROM [Pallet]" &
                " LEFT JOIN [Product] ON [Pallet].[fldPalletProductCode]=[Product].[fldProductCode] AND [Product].[fldProductActive]=1" &
                " WHERE fldPalletID = @fldPalletID"
            ' The connection exists only for this call; the filled DataTable is disconnected, so
            ' the data stays usable after the Using blocks dispose the adapter, command and
            ' connection.
            Using myConnection As New SqlClient.SqlConnection(g_strConnectionString)
                myConnection.Open()
                Using Cmd As New SqlClient.SqlCommand(strSQL, myConnection)
                    Cmd.Parameters.Add(New SqlClient.SqlParameter("@fldPalletID", lngPalletID))
                    Using Adp As New SqlClient.SqlDataAdapter(Cmd)
                        Dim Tbl As New DataTable("PALLET")
                        Adp.Fill(Tbl)
                        ' An empty result leaves oEntity as Nothing, which is what the method
                        ' returns.
                        If Tbl.Rows.Count > 0 Then
                            Dim r As DataRow = Tbl.Rows(0)
                            oEntity = New clsPalletEntity
                            ' The ID is taken from the argument rather than the row; the WHERE
                            ' clause makes the two equal.
                            oEntity.PalletID = lngPalletID
                            ' ToString on a DBNull column yields an empty string, so NULL columns
                            ' reach the entity as "" rather than raising; dates and numbers are
                            ' passed on as trimmed text.
                            oEntity.PalletDateTime = r("fldPalletDateTime").ToString.Trim
                            oEntity.PalletProductCode = r("fldPalletProductCode").ToString.Trim
                            ' Empty when the join found no active product, as noted at the query.
                            oEntity.PalletProductEANBarcode = r("fldProductEANBarcode").ToString.Trim
                            oEntity.PalletProductDescription = r("fldPalletProductDescription").ToString.Trim
                            oEntity.PalletQuantity = r("fldPalletQuantity").ToString.Trim
                            oEntity.PalletWeight = r("fldPalletWeight").ToString.Trim
                            oEntity.PalletUsedBy = r("fldPalletUsedBy").ToString.Trim
                        End If
                    End Using ' adp dispose
                End Using ' cmd dispose
                myConnection.Close()
            End Using ' connection dispose
            ' Returned inside the Try so that any exception raised while reading the row is also
            ' wrapped below.
            Return oEntity
        Catch ex As Exception
            ' The wrapper keeps ex as InnerException, so the original SqlException and its stack
            ' stay available to the caller.
            Throw New ApplicationException("clsDbPCSPallet.GetCurrentPalletEntity: " &
                "Error retrieving data from table ""PALLET"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works in one of two modes chosen by strPalletNo: blank or whitespace means filter by date
    ''' range, anything else means look up that one pallet ID and ignore both dates. A Nothing
    ''' strPalletNo fails on Trim and surfaces as the wrapped ApplicationException.
    ''' </summary>
    Public Shared Function GetPallets(strPalletNo As String, dtFrom As DateTime, dtTo As DateTime) As DataTable
        Try
            Dim Tbl As DataTable
            ' Starting the WHERE clause with 1=1 lets whichever branch runs append its condition
            ' with a leading AND.
            Dim strSQL As String = "SELECT fldPalletID, fldPalletDateTime, fldPalletProductCode, fldPalletProductDescription, fldPalletQuantity, fldPalletWeight" &
                " FROM [Pallet] WHERE 1=1"
            ' Example: "   " trims to length 0 and selects date mode; "1234" selects ID mode and
            ' matches fldPalletID = 1234.
            If strPalletNo.Trim.Length() = 0 Then
                ' BETWEEN includes both ends, so rows stamped exactly at dtFrom or dtTo are
                ' returned.
                strSQL &= " AND [fldPalletDateTime] BETWEEN @DateFrom AND @DateTo"
            Else
                strSQL &= " AND [fldPalletID]=@fldPalletID"
            End If
            ' Newest pallet IDs first; the later keys only order rows that share an ID.
            strSQL &= " Order By [fldPalletID] DESC, [fldPalletDateTime] DESC, [fldPalletProductCode]"
            Using myConnection As New SqlClient.SqlConnection(g_strConnectionString)
                myConnection.Open()
                Using Cmd As New SqlClient.SqlCommand(strSQL, myConnection)
                    ' This test must match the one used to build strSQL, otherwise the command
                    ' would carry parameters the SQL does not reference or lack ones it does.
                    If strPalletNo.Trim.Length() = 0 Then
                        Cmd.Parameters.Add(New SqlClient.SqlParameter("@DateFrom", dtFrom))
                        Cmd.Parameters.Add(New SqlClient.SqlParameter("@DateTo", dtTo))
                    Else
                        ' The pallet number is sent as a string parameter and compared with
                        ' fldPalletID on the server.
                        Cmd.Parameters.Add(New SqlClient.SqlParameter("@fldPalletID", strPalletNo))
                    End If
                    Using Adp As New SqlClient.SqlDataAdapter(Cmd)
                        ' An empty table, not Nothing, is returned when no rows match.
                        Tbl = New DataTable("Pallet")
                        Adp.Fill(Tbl)
                    End Using ' adp dispose
                End Using ' cmd dispose
                myConnection.Close()
            End Using ' connection dispose
            ' Tbl is declared outside the Using blocks so it can be returned after they dispose.
            Return Tbl
        Catch ex As Exception
            ' The message text is fixed whichever step failed; the InnerException holds the actual
            ' cause.
            Throw New ApplicationException("clsDbPCSPallet.GetPallets: " &
                "Error updating record in table ""Pallet"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Lists every pallet still marked not completed for one machine, newest ID first, with only
    ''' the columns needed to pick one.
    ''' </summary>
    Public Shared Function GetIncompletedPallet(strMachineName As String) As DataTable
        Try
            Dim Tbl As DataTable
            ' Only rows with fldPalletCompleted = 0 qualify; a NULL in that column does not equal
            ' 0, so such rows are not listed.
            Dim strSQL As String = "SELECT fldPalletID, [fldPalletProductCode], [fldPalletProductDescription], [fldPalletWeight]" &
                " FROM [Pallet]" &
                " WHERE [fldPalletCompleted]=0 AND [MachineName] = @MachineName" &
                " Order By [fldPalletID] DESC"
            Using myConnection As New SqlClient.SqlConnection(g_strConnectionString)
                myConnection.Open()
                Using Cmd As New SqlClient.SqlCommand(strSQL, myConnection)
                    Cmd.Parameters.Add(New SqlClient.SqlParameter("@MachineName", strMachineName))
                    Using Adp As New SqlClient.SqlDataAdapter(Cmd)
                        Tbl = New DataTable("Pallet")
                        Adp.Fill(Tbl)
                    End Using ' adp dispose
                End Using ' cmd dispose
                myConnection.Close()
            End Using ' connection dispose
            ' Returns an empty table when the machine has no open pallets.
            Return Tbl
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSPallet.GetIncompletedPalletByMachineName: " &
                "Error updating record in table ""Pallet"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Finds the single most recent open pallet for a machine and product code; the table has zero
    ''' or one row and carries every Pallet column.
    ''' </summary>
    Public Shared Function GetIncompletedPallet(strMachineName As String, strProductcode As String) As DataTable
        Try
            Dim Tbl As DataTable
            ' TOP 1 with ORDER BY fldPalletDateTime DESC picks the latest-dated open pallet; if
            ' two share the same date time, which one comes back is not fixed by the query.
            Dim strSQL As String = "SELECT Top 1 *" &
                " FROM [Pallet]" &
                " WHERE [fldPalletCompleted]=0 AND [MachineName]=@MachineName AND [fldPalletProductCode] = @ProductCode" &
                " Order By [fldPalletDateTime] DESC"
            Using myConnection As New SqlClient.SqlConnection(g_strConnectionString)
                myConnection.Open()
                Using Cmd As New SqlClient.SqlCommand(strSQL, myConnection)
                    Cmd.Parameters.Add(New SqlClient.SqlParameter("@MachineName", strMachineName))
                    Cmd.Parameters.Add(New SqlClient.SqlParameter("@ProductCode", strProductcode))
                    Using Adp As New SqlClient.SqlDataAdapter(Cmd)
                        Tbl = New DataTable("Pallet")
                        Adp.Fill(Tbl)
                    End Using ' adp dispose
                End Using ' cmd dispose
                myConnection.Close()
            End Using ' connection dispose
            ' Callers test Rows.Count to tell "no open pallet" (0) from a match (1).
            Return Tbl
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSPallet.GetIncompletedPalletByProductCode: " &
                "Error updating record in table ""Pallet"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts one pallet on its own connection and returns the new row's identity. Nullable and
    ''' reference arguments that are Nothing are stored as NULL; all others are stored as given.
    ''' </summary>
    Friend Shared Function Insert(ByVal decfldPalletQuantity As Decimal, ByVal decfldPalletWeight As Decimal, ByVal blnfldPalletState As Boolean, ByVal dtfldPalletDateTime As Date, ByVal shtfldOperatorCode As Short, ByVal strfldPalletProductCode As String, ByVal strfldPalletBatchNo As String, ByVal dtfldPalletUsedBy As Date?, ByVal strfldPalletBayCode As String, ByVal lngfldPalletLocationID As Long?, ByVal strfldPalletNote As String, ByVal strfldPalletProductDescription As String, ByVal blnfldPalletCompleted As Boolean?, ByVal intPalletTotalQty As Integer?, ByVal decPalletTotalWgt As Decimal?, ByVal guidBrandID As Guid?, ByVal blnPalletIsStocktake As Boolean?, ByVal dtPalletPackOnDate As Date?, ByVal strMachineName As String) As Long
        Try
            ' The column list and the VALUES list are in the same order, and each @name must have
            ' a matching Parameters.Add below or the server rejects the statement.
            Dim strSQL As String = "INSERT INTO [PALLET] ([fldPalletQuantity], [fldPalletWeight], [fldPalletState], [fldPalletDateTime], [fldOperatorCode], [fldPalletProductCode], [fldPalletBatchNo], [fldPalletUsedBy], [fldPalletBayCode], [fldPalletLocationID], [fldPalletNote], [fldPalletProductDescription], [fldPalletCompleted], [PalletTotalQty], [PalletTotalWgt], [BrandID], [PalletIsStocktake], [PalletPackOnDate], [MachineName]) VALUES (@fldPalletQuantity, @fldPalletWeight, @fldPalletState, @fldPalletDateTime, @fldOperatorCode, @fldPalletProductCode, @fldPalletBatchNo, @fldPalletUsedBy, @fldPalletBayCode, @fldPalletLocationID, @fldPalletNote, @fldPalletProductDescription, @fldPalletCompleted, @PalletTotalQty, @PalletTotalWgt, @BrandID, @PalletIsStocktake, @PalletPackOnDate, @MachineName)"
            Using myConnection As New SqlClient.SqlConnection(g_strConnectionString)
                myConnection.Open()
                Using myCommand As New SqlClient.SqlCommand(strSQL, myConnection)
                    ' Quantity and weight are sent as Money, which holds four decimal places;
                    ' values with more decimals are rounded by the server.
                    myCommand.Parameters.Add("@fldPalletQuantity", SqlDbType.Money).Value = decfldPalletQuantity
                    myCommand.Parameters.Add("@fldPalletWeight", SqlDbType.Money).Value = decfldPalletWeight
                    myCommand.Parameters.Add("@fldPalletState", SqlDbType.Bit).Value = blnfldPalletState
                    myCommand.Parameters.Add("@fldPalletDateTime", SqlDbType.DateTime).Value = dtfldPalletDateTime
                    myCommand.Parameters.Add("@fldOperatorCode", SqlDbType.SmallInt).Value = shtfldOperatorCode
                    ' Only Nothing becomes NULL; an empty string is stored as an empty string. The
                    ' same rule holds for every string argument below.
                    If strfldPalletProductCode Is Nothing Then
                        myCommand.Parameters.Add("@fldPalletProductCode", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@fldPalletProductCode", SqlDbType.VarChar).Value = strfldPalletProductCode
                    End If
                    If strfldPalletBatchNo Is Nothing Then
                        myCommand.Parameters.Add("@fldPalletBatchNo", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@fldPalletBatchNo", SqlDbType.VarChar).Value = strfldPalletBatchNo
                    End If
                    ' Nullable arguments are tested with HasValue so that an absent value is sent
                    ' as DBNull instead of a default such as a zero date.
                    If Not dtfldPalletUsedBy.HasValue Then
                        myCommand.Parameters.Add("@fldPalletUsedBy", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@fldPalletUsedBy", SqlDbType.DateTime).Value = dtfldPalletUsedBy
                    End If
                    If strfldPalletBayCode Is Nothing Then
                        myCommand.Parameters.Add("@fldPalletBayCode", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@fldPalletBayCode", SqlDbType.VarChar).Value = strfldPalletBayCode
                    End If
                    If Not lngfldPalletLocationID.HasValue Then
                        myCommand.Parameters.Add("@fldPalletLocationID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@fldPalletLocationID", SqlDbType.BigInt).Value = lngfldPalletLocationID
                    End If
                    If strfldPalletNote Is Nothing Then
                        myCommand.Parameters.Add("@fldPalletNote", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@fldPalletNote", SqlDbType.VarChar).Value = strfldPalletNote
                    End If
                    If strfldPalletProductDescription Is Nothing Then
                        myCommand.Parameters.Add("@fldPalletProductDescription", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@fldPalletProductDescription", SqlDbType.VarChar).Value = strfldPalletProductDescription
                    End If
                    ' fldPalletCompleted left NULL means the row is not matched by the open-pallet
                    ' queries, which test for 0.
                    If Not blnfldPalletCompleted.HasValue Then
                        myCommand.Parameters.Add("@fldPalletCompleted", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@fldPalletCompleted", SqlDbType.Bit).Value = blnfldPalletCompleted
                    End If
                    If Not intPalletTotalQty.HasValue Then
                        myCommand.Parameters.Add("@PalletTotalQty", SqlDbType.Int).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@PalletTotalQty", SqlDbType.Int).Value = intPalletTotalQty
                    End If
                    If Not decPalletTotalWgt.HasValue Then
                        myCommand.Parameters.Add("@PalletTotalWgt", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@PalletTotalWgt", SqlDbType.Decimal).Value = decPalletTotalWgt
                    End If
                    If Not guidBrandID.HasValue Then
                        myCommand.Parameters.Add("@BrandID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@BrandID", SqlDbType.UniqueIdentifier).Value = guidBrandID
                    End If
                    If Not blnPalletIsStocktake.HasValue Then
                        myCommand.Parameters.Add("@PalletIsStocktake", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@PalletIsStocktake", SqlDbType.Bit).Value = blnPalletIsStocktake
                    End If
                    If Not dtPalletPackOnDate.HasValue Then
                        myCommand.Parameters.Add("@PalletPackOnDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@PalletPackOnDate", SqlDbType.DateTime).Value = dtPalletPackOnDate
                    End If
                    If strMachineName Is Nothing Then
                        myCommand.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        myCommand.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = strMachineName
                    End If
                    ' The insert and the identity query below must run on this same open
                    ' connection, since @@Identity is scoped to the session that made the insert.
                    myCommand.ExecuteNonQuery()
                End Using ' command dispose
                ' @@Identity returns the last identity value produced in this session, which here
                ' is the row just inserted by the preceding command.
                Using cmdGetIdent As New SqlClient.SqlCommand("SELECT @@Identity", myConnection)
                    ' ExecuteScalar returns a numeric value that CType converts to Long; if no
                    ' identity is available the conversion fails and the error is wrapped below.
                    Insert = CType(cmdGetIdent.ExecuteScalar(), Long)
                End Using ' cmdGetIdent dispose
                myConnection.Close()
            End Using ' connection dispose
        Catch ex As Exception
            ' The result variable Insert is only set when both commands succeed; any failure
            ' leaves the method through this Throw.
            Throw New ApplicationException("clsDbPCSPALLET.Insert: " &
                "Error inserting record to table ""PALLET"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same insert as the overload above but on a connection the caller has already opened and
    ''' still owns; it is neither opened nor closed here, so several inserts and updates can share
    ''' one session.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal decfldPalletQuantity As Decimal, ByVal decfldPalletWeight As Decimal, ByVal blnfldPalletState As Boolean, ByVal dtfldPalletDateTime As Date, ByVal shtfldOperatorCode As Short, ByVal strfldPalletProductCode As String, ByVal strfldPalletBatchNo As String, ByVal dtfldPalletUsedBy As Date?, ByVal strfldPalletBayCode As String, ByVal lngfldPalletLocationID As Long?, ByVal strfldPalletNote As String, ByVal strfldPalletProductDescription As String, ByVal blnfldPalletCompleted As Boolean?, ByVal intPalletTotalQty As Integer?, ByVal decPalletTotalWgt As Decimal?, ByVal guidBrandID As Guid?, ByVal blnPalletIsStocktake As Boolean?, ByVal dtPalletPackOnDate As Date?, ByVal strMachineName As String) As Long
        Try
            Dim strSQL As String = "INSERT INTO [PALLET] ([fldPalletQuantity], [fldPalletWeight], [fldPalletState], [fldPalletDateTime], [fldOperatorCode], [fldPalletProductCode], [fldPalletBatchNo], [fldPalletUsedBy], [fldPalletBayCode], [fldPalletLocationID], [fldPalletNote], [fldPalletProductDescription], [fldPalletCompleted], [PalletTotalQty], [PalletTotalWgt], [BrandID], [PalletIsStocktake], [PalletPackOnDate], [MachineName]) VALUES (@fldPalletQuantity, @fldPalletWeight, @fldPalletState, @fldPalletDateTime, @fldOperatorCode, @fldPalletProductCode, @fldPalletBatchNo, @fldPalletUsedBy, @fldPalletBayCode, @fldPalletLocationID, @fldPalletNote, @fldPalletProductDescription, @fldPalletCompleted, @PalletTotalQty, @PalletTotalWgt, @BrandID, @PalletIsStocktake, @PalletPackOnDate, @MachineName)"
            ' No transaction is given to this command, so it runs under whatever the caller's
            ' connection allows without one.
            Using Cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                Cmd.Parameters.Add("@fldPalletQuantity", SqlDbType.Money).Value = decfldPalletQuantity
                Cmd.Parameters.Add("@fldPalletWeight", SqlDbType.Money).Value = decfldPalletWeight
                Cmd.Parameters.Add("@fldPalletState", SqlDbType.Bit).Value = blnfldPalletState
                Cmd.Parameters.Add("@fldPalletDateTime", SqlDbType.DateTime).Value = dtfldPalletDateTime
                Cmd.Parameters.Add("@fldOperatorCode", SqlDbType.SmallInt).Value = shtfldOperatorCode
                If strfldPalletProductCode Is Nothing Then
                    Cmd.Parameters.Add("@fldPalletProductCode", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@fldPalletProductCode", SqlDbType.VarChar).Value = strfldPalletProductCode
                End If
                If strfldPalletBatchNo Is Nothing Then
                    Cmd.Parameters.Add("@fldPalletBatchNo", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@fldPalletBatchNo", SqlDbType.VarChar).Value = strfldPalletBatchNo
                End If
                If Not dtfldPalletUsedBy.HasValue Then
                    Cmd.Parameters.Add("@fldPalletUsedBy", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@fldPalletUsedBy", SqlDbType.DateTime).Value = dtfldPalletUsedBy
                End If
                If strfldPalletBayCode Is Nothing Then
                    Cmd.Parameters.Add("@fldPalletBayCode", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@fldPalletBayCode", SqlDbType.VarChar).Value = strfldPalletBayCode
                End If
                If Not lngfldPalletLocationID.HasValue Then
                    Cmd.Parameters.Add("@fldPalletLocationID", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@fldPalletLocationID", SqlDbType.BigInt).Value = lngfldPalletLocationID
                End If
                If strfldPalletNote Is Nothing Then
                    Cmd.Parameters.Add("@fldPalletNote", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@fldPalletNote", SqlDbType.VarChar).Value = strfldPalletNote
                End If
                If strfldPalletProductDescription Is Nothing Then
                    Cmd.Parameters.Add("@fldPalletProductDescription", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@fldPalletProductDescription", SqlDbType.VarChar).Value = strfldPalletProductDescription
                End If
                If Not blnfldPalletCompleted.HasValue Then
                    Cmd.Parameters.Add("@fldPalletCompleted", SqlDbType.Bit).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@fldPalletCompleted", SqlDbType.Bit).Value = blnfldPalletCompleted
                End If
                If Not intPalletTotalQty.HasValue Then
                    Cmd.Parameters.Add("@PalletTotalQty", SqlDbType.Int).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@PalletTotalQty", SqlDbType.Int).Value = intPalletTotalQty
                End If
                If Not decPalletTotalWgt.HasValue Then
                    Cmd.Parameters.Add("@PalletTotalWgt", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@PalletTotalWgt", SqlDbType.Decimal).Value = decPalletTotalWgt
                End If
                If Not guidBrandID.HasValue Then
                    Cmd.Parameters.Add("@BrandID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@BrandID", SqlDbType.UniqueIdentifier).Value = guidBrandID
                End If
                If Not blnPalletIsStocktake.HasValue Then
                    Cmd.Parameters.Add("@PalletIsStocktake", SqlDbType.Bit).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@PalletIsStocktake", SqlDbType.Bit).Value = blnPalletIsStocktake
                End If
                If Not dtPalletPackOnDate.HasValue Then
                    Cmd.Parameters.Add("@PalletPackOnDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@PalletPackOnDate", SqlDbType.DateTime).Value = dtPalletPackOnDate
                End If
                If strMachineName Is Nothing Then
                    Cmd.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = strMachineName
                End If
                Cmd.ExecuteNonQuery()
            End Using ' cmd dispose
            ' Issued on the caller's connection so that @@Identity refers to the insert just made
            ' in that session.
            Using cmdGetIdent As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                Insert = CType(cmdGetIdent.ExecuteScalar(), Long)
            End Using ' cmdGetIdent dispose
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSPALLET.Insert: " &
                "Error inserting record to table ""PALLET"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Updates the chosen columns of one pallet on a fresh connection. Each parameter's name,
    ''' without its leading '@', is used as the column name, so callers name parameters exactly
    ''' after Pallet columns.
    ''' </summary>
    Friend Shared Sub Update(ByVal lngfldPalletID As Long, ByVal ParamArray aspParams As SqlClient.SqlParameter())
        Dim lstParams As New List(Of String)

        Try
            ' With no parameters the loop adds nothing and the SQL becomes "SET  WHERE", which the
            ' server rejects; the error surfaces wrapped as an ApplicationException.
            For Each p As SqlClient.SqlParameter In aspParams
                ' Names without '@' are refused before any SQL runs; this ApplicationException is
                ' itself wrapped again by the Catch below.
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' Example: a parameter named "@fldPalletWeight" yields the clause
                ' "[fldPalletWeight] = @fldPalletWeight", and two such parameters are joined with
                ' ", ".
                lstParams.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next
            ' The column names come from parameter names rather than user values, and every value
            ' still travels as a parameter.
            Dim strSQL As String = "UPDATE [Pallet] SET " &
                String.Join(", ", lstParams.ToArray()) &
                " WHERE [fldPalletID] = @fldPalletID"

            Using myConnection As New SqlClient.SqlConnection(g_strConnectionString)
                myConnection.Open()
                Using myCommand As New SqlClient.SqlCommand(strSQL, myConnection)
                    ' @fldPalletID is added first and the caller's parameters after it; a caller
                    ' parameter with this same name would clash with it.
                    myCommand.Parameters.Add("@fldPalletID", SqlDbType.BigInt).Value = lngfldPalletID
                    ' The caller's own SqlParameter objects are attached to this command, so their
                    ' types and sizes decide how the values are sent.
                    myCommand.Parameters.AddRange(aspParams)
                    myCommand.ExecuteNonQuery()
                End Using ' command dispose
                myConnection.Close()
            End Using ' connection dispose
        Catch ex As Exception
            ' The message names the method and table; the InnerException holds the actual cause.
            Throw New ApplicationException("clsDbPCSPallet.Update: " &
                "Error updating record in table ""Pallet"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same update built the same way, but run on the caller's open connection, which is left open
    ''' afterwards.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal lngfldPalletID As Long, ByVal ParamArray aspParams As SqlClient.SqlParameter())
        Dim lstParams As New List(Of String)

        Try
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                lstParams.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next
            Dim strSQL As String = "UPDATE [Pallet] SET " &
                String.Join(", ", lstParams.ToArray()) &
                " WHERE [fldPalletID] = @fldPalletID"
            ' The command gets no transaction, so it runs under whatever the caller's connection
            ' allows without one.
            Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                myCommand.Parameters.Add("@fldPalletID", SqlDbType.BigInt).Value = lngfldPalletID
                myCommand.Parameters.AddRange(aspParams)
                myCommand.ExecuteNonQuery()
            End Using ' command dispose
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSPallet.Update: " &
                "Error updating record in table ""Pallet"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same update run on the caller's connection inside the caller's transaction, so it commits or
    ''' rolls back together with the caller's other commands.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal lngfldPalletID As Long, ByVal ParamArray aspParams As SqlClient.SqlParameter())
        Dim lstParams As New List(Of String)

        Try
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                lstParams.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next
            Dim strSQL As String = "UPDATE [Pallet] SET " &
                String.Join(", ", lstParams.ToArray()) &
                " WHERE [fldPalletID] = @fldPalletID"
            ' Passing the transaction is required when the connection has a pending local
            ' transaction; ADO.NET refuses to run a command on such a connection without it.
            Using Cmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Cmd.Parameters.Add("@fldPalletID", SqlDbType.BigInt).Value = lngfldPalletID
                Cmd.Parameters.AddRange(aspParams)
                Cmd.ExecuteNonQuery()
            End Using ' command dispose
        Catch ex As Exception
            ' Committing or rolling back stays with the caller; this method only rethrows, so the
            ' caller's rollback logic sees the wrapped exception.
            Throw New ApplicationException("clsDbPCSPallet.Update: " &
                "Error updating record in table ""Pallet"": " & ex.Message, ex)
        End Try
    End Sub

End Class
