' Reads, inserts and deletes rows of the TRANSACTION table through ADO.NET, plus one query that
' returns the newest open Pallet row for a product code. Most methods open their own connection
' from g_strConnectionString; one GetTransactionRecord overload runs on a connection the caller
' supplies. InsertTransaction is the main path: it settles batch, state, label and order values
' from global settings and the product entity, writes the row through InsertTransactionDB, stores
' the new ID on the product, optionally records a location, and then prints a carton label. The
' tray methods list and delete transactions recorded by one machine name.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Imports Valtatia.Logging

Public Class clsDbPCSTransaction

    ''' <summary>
    ''' Returns a <see cref="DataTable"/> of <see cref="SqlParameter">Sql Parameters</see>
    ''' that match the specified list of parameters, or all <see cref="SqlParameter">Sql Parameters</see>.
    ''' </summary>
    ''' <param name="aspParams">Optionally specified <see cref="SqlParameter">Sql Parameters</see></param>
    ''' <returns><see cref="DataTable"/> of <see cref="SqlParameter">SqlParameters</see></returns>
    ''' <remarks>
    ''' GetTransactionRecord() opens an <see cref="SqlConnection"/> and calls the overload
    ''' with the connection object as the first parameter.
    ''' </remarks>
    Friend Shared Function GetTransactionRecord(ByVal ParamArray aspParams() As SqlParameter) As DataTable
        Try
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                ' Assigning to the function name stores the result as the return value. The
                ' overload below builds the filtered query and runs it on this open connection.
                GetTransactionRecord = GetTransactionRecord(cn, aspParams)
                cn.Close()
                ' The Using block disposes the connection even when the overload throws before
                ' Close is reached.
                Return GetTransactionRecord
            End Using
        Catch ex As Exception
            ' An error from the overload arrives already wrapped, so the message carries the
            ' method prefix twice and the original exception sits two InnerException levels down.
            Throw New ApplicationException("clsDbPCSTransaction.GetTransactionRecord: Error retrieving data from table ""TRANSACTION"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a <see cref="DataTable"/> of <see cref="SqlParameter">Sql Parameters</see>
    ''' that match the specified list of parameters, or all <see cref="SqlParameter">Sql Parameters</see>.
    ''' </summary>
    ''' <param name="scConnection"><see cref="SqlConnection"/> on which to make the query</param>
    ''' <param name="aspParams">Optionally specified <see cref="SqlParameter">Sql Parameters</see></param>
    ''' <returns><see cref="DataTable"/> of <see cref="SqlParameter">SqlParameters</see></returns>
    ''' <remarks>Called by the overload, also callable directly.</remarks>
    Friend Shared Function GetTransactionRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataTable
        Try
            Dim dt As DataTable
            Dim asSql As New List(Of String)

            Dim strSql As String = "SELECT * FROM [TRANSACTION]"

            ' For each parameter, append criteria to SQL statement
            For Each sp As SqlParameter In aspParams
                ' The column name is derived from the parameter name, so a name without '@' would
                ' produce a filter that does not match the placeholder.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Trim removes '@' from both ends. For example, "@fldBatchID" becomes the
                ' criterion "[fldBatchID] = @fldBatchID", so parameter names must match
                ' TRANSACTION column names exactly.
                asSql.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            ' Add the criteria.
            If asSql.Count > 0 Then
                ' Criteria are joined with AND. Two parameters yield "SELECT * FROM [TRANSACTION]
                ' WHERE [fldProductCode] = @fldProductCode AND [fldBatchID] = @fldBatchID". With
                ' no parameters there is no WHERE clause, and every row is returned.
                strSql = strSql & " WHERE " & Join(asSql.ToArray(), " AND ")
            End If

            ' open the data connection, execute the SQL, and close the connection
            Using cmdSelect As New SqlCommand(strSql, scConnection)
                ' The caller's SqlParameter objects themselves are added to this command's
                ' collection, so their names and values must be the ones used as placeholders
                ' above.
                cmdSelect.Parameters.AddRange(aspParams)

                Using sdaTRANSACTION As New SqlDataAdapter(cmdSelect)
                    dt = New DataTable
                    ' A DataAdapter opens a closed connection for the fill and closes it again, so
                    ' this works whether or not scConnection is already open.
                    sdaTRANSACTION.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSTransaction.GetTransactionRecord: Error retrieving data from table ""TRANSACTION"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' A single String argument selects this overload rather than the ParamArray one. It queries
    ''' the Pallet table, not TRANSACTION, for rows not yet completed with the given product code.
    ''' </summary>
    Public Shared Function GetTransactionRecord(ByVal strProductcode As String) As DataTable
        Try
            Dim strSQL As String
            strSQL = "SELECT Top 1 *"

            ' TOP 1 with descending fldPalletDateTime keeps only the most recent open pallet. When
            ' none exists, the returned table has the columns but zero rows.
            strSQL = strSQL & " FROM [Pallet]" & _
                    " WHERE [fldPalletCompleted]=0 AND [fldPalletProductCode] = @fldProductCode" & _
                    " Order By [fldPalletDateTime] DESC"

            Dim dtPallet As DataTable
            ' open the data connection, execute the SQL, and close the connection
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)


                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSQL, cn)
                    cmd.Parameters.Add(New SqlParameter("@fldProductCode", strProductcode))
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        ' The table is named "Pallet", so callers that look tables up by name must
                        ' use that name.
                        dtPallet = New DataTable("Pallet")
                        da.Fill(dtPallet)
                    End Using
                End Using
                cn.Close()
            End Using

            Return dtPallet
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSPallet.GetIncompletedPalletByProductCode: Error updating record in table ""Pallet"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds and stores one transaction for the product, then optionally prints its label. Besides
    ''' the row, it mutates objProduct (batch ID, packed-on and expiry dates, TransactionID) and the
    ''' global g_strLabelCarton. It returns the new TransactionID.
    ''' </summary>
    Public Shared Function InsertTransaction(ByVal objProduct As clsProductEntity, ByVal decCurrentWeight As Decimal, ByVal decActualWeight As Decimal, ByVal intQTY As Integer, Optional ByVal objExternalSerial As Object = Nothing, Optional ByVal blnPrintLabel As Boolean = True, Optional ByVal blnIsCarton As Boolean? = Nothing) As Long
        Try
            Dim lngNewBatchID As Long = 0
            Dim strNewBatchNo As String = "0"
            Dim strExistingDBBatchNo As String = ""
            Dim lngNewTransactionID As Long = 0
            Dim decPrice As Decimal = 0D
            Dim blnIsSoldTransaction As Boolean = False
            ' The state defaults to the global state and is replaced only when the transaction is
            ' marked sold below.
            Dim lngTransactionStateID As Long? = g_lngTransactionStateID
            Dim blnCarton As Boolean = g_blnEsperaItemMode
            Dim strSOId As String = ""
            Dim lngSOID As Long? = Nothing

            ' An explicit blnIsCarton overrides the global item mode. When it is Nothing,
            ' g_blnEsperaItemMode decides whether the row is flagged as a carton.
            If blnIsCarton.HasValue Then
                blnCarton = blnIsCarton.Value
            Else
                blnCarton = g_blnEsperaItemMode
            End If

            ' With batch selection enabled, the batch number and ID the product already carries
            ' are used as they are, and no batch lookup happens.
            If g_blnEnableBatchSelection Then
                strNewBatchNo = objProduct.CurrentBatchNo
                lngNewBatchID = objProduct.CurrentBatchID

            ElseIf g_blnEnableBatchTransaction Then
                Try
                    ' In batch-transaction mode only the digits of the product's batch text form
                    ' the batch number; for example, "B 12-3" becomes "123". That number finds an
                    ' existing batch row, or a new one is inserted with the original text kept
                    ' alongside it.
                    strExistingDBBatchNo = objProduct.CurrentBatchNo

                    'Remove any non-numeric characters which include spaces.
                    strNewBatchNo = Regex.Replace(strExistingDBBatchNo, "[^\d]", "")

                    Dim dtBatch As DataTable = clsDbBatch.GetDataTable(New SqlParameter("@fldBatchNo", strNewBatchNo))
                    If dtBatch.Rows.Count > 0 Then
                        lngNewBatchID = CType(dtBatch.Rows(0)("fldBatchID"), Long)
                    Else
                        ' CLng of the digit string supplies the numeric batch number. A batch text
                        ' with no digits leaves an empty string, whose conversion throws and is
                        ' handled by the Catch below.
                        lngNewBatchID = clsDbBatch.Insert(CLng(strNewBatchNo), Date.Now, strExistingDBBatchNo, "", False, 0, 0, 0D, False, 0D, 0L, _
                                        0, True, g_strCurrentOperator, 0D)
                    End If
                    ' Storing the resolved ID on the product lets later transactions for the same
                    ' product reuse it.
                    objProduct.CurrentBatchID = lngNewBatchID

                Catch ex As Exception
                    ' Failures in the batch step are logged and not rethrown, so the transaction
                    ' is still inserted. lngNewBatchID then keeps the value it had reached, which
                    ' is 0 if the lookup or insert failed.
                    Log.LogError("Batch No Exception: ", ex)

                End Try
            End If

            ' Either flag marks the row as sold and looks up the sold state by its description. A
            ' lookup result of 0 falls back to the global default state.
            If g_blnSubOpTransacionToWaste Or g_blnMarkTransacionAsSold Then
                blnIsSoldTransaction = True
                lngTransactionStateID = clsDbPCSTransactionState.GetID(g_strTransactionStateSoldDesc)
                If lngTransactionStateID = 0 Then
                    lngTransactionStateID = g_lngTransactionStateID
                End If
            End If

            ' The packed-on time is the moment of insertion. The expiry is that time plus
            ' CurrentOffset days, formatted as "dd-MMM-yyyy", so an offset of 7 gives the date
            ' seven days later with the time of day dropped.
            objProduct.CurrentPackedOnDate = Date.Now
            objProduct.CurrentExpiryDate = Format(objProduct.CurrentPackedOnDate.AddDays(CDbl(objProduct.CurrentOffset)), "dd-MMM-yyyy")

            'change the currentpackedondate so that it can be updated to database

            g_strLabelCarton = g_strLabelCartonDefault

            ' Label choice has a fixed priority: the default label first, then the product's own
            ' carton label when that option is on and the label is not blank, and finally the
            ' carton-button path, which overrides both.
            If g_blnUseLabelCartonFromProductTable AndAlso objProduct.ProductCartonLabel.Trim <> "" Then g_strLabelCarton = objProduct.ProductCartonLabel.Trim
            If g_blnEnableLabelCartonButton Then g_strLabelCarton = g_strLabelFormatFilePathCarton

            'Use the list price
            decPrice = objProduct.CurrentPrice

            ' -1 means no order. lngSOID then stays Nothing, which becomes NULL in
            ' fldTransactionOrderID.
            If objProduct.CurrentOrderID <> -1 Then
                lngSOID = objProduct.CurrentOrderID
            End If

            ' The order/customer note is written only when marking sold and an order exists;
            ' otherwise the note is an empty string.
            If g_blnMarkTransacionAsSold And lngSOID IsNot Nothing Then
                strSOId = "Order No: " & lngSOID.ToString & " / Customer: " & objProduct.CurrentCustomerName
            End If

            ' The fresh column receives the negation of ProductFrozen. The mark argument is
            ' Nothing and becomes NULL, while the supplier is "", which is stored as an empty
            ' string rather than NULL.
            lngNewTransactionID = clsDbPCSTransaction.InsertTransactionDB(objProduct.ProductCode,
                                                             objProduct.ProductGrade,
                                                             Not objProduct.ProductFrozen,
                                                             objProduct.CurrentPackage,
                                                             objProduct.CurrentPackedOnDate,
                                                             objProduct.CurrentOffset,
                                                             objProduct.CurrentExpiryDate,
                                                             intQTY,
                                                             decCurrentWeight,
                                                             decActualWeight,
                                                             objProduct.CurrentProductExport,
                                                             CShort(g_intCurrentOperatorID),
                                                             blnCarton,
                                                             CLng(objProduct.ProductEANBarcode),
                                                             lngTransactionStateID,
                                                             blnIsSoldTransaction,
                                                             g_strComputerName,
                                                             lngNewBatchID,
                                                             Nothing,
                                                             strSOId, "", objProduct.CurrentTareWeight, decPrice, objProduct.CurrentCustomerName, CStr(objExternalSerial), lngSOID)

            ' The new ID is set on the product before the label data is exported from it.
            objProduct.TransactionID = lngNewTransactionID

            ' The location starts from the global pallet location and is replaced by the product's
            ' default location when that is positive. Both dates given for the additional row are
            ' the packed-on time.
            If g_blnEnableTransactionAdditionalLocation Then
                'save additional location to TransactionAdditional
                Dim intLocationID As Integer = ParseInteger(g_lngPalletLocationID, 0)

                If objProduct.ProductDefaultLocationID > 0 Then
                    intLocationID = ParseInteger(objProduct.ProductDefaultLocationID, 0)
                End If
                clsDbPCSTransactionAdditional.InsertTransactionAdditionalDB(lngNewTransactionID, intLocationID, objProduct.CurrentPackedOnDate, objProduct.CurrentPackedOnDate)
            End If

            ' The label is printed only after the row and any additional-location row are written,
            ' so a printing error reaches the caller with the transaction already stored.
            If blnPrintLabel Then
                Dim strTransactionLabel As String = clsLabels.ExportCartonLabelData(g_strLabelCartonDataTXT, objProduct, ParseDecimal(decCurrentWeight, 0D, -1), objProduct.ProductProduction.ProductionPalletID)
                LabelProgramPrintLabel(g_strLabelCarton, g_strLabelTemplateFolderPath, strTransactionLabel, 1, "")
            End If

            Return lngNewTransactionID

        Catch ex As Exception
            ' Exceptions reach the caller unwrapped here, unlike the other methods in this class,
            ' which add an ApplicationException naming the method.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Inserts one TRANSACTION row and returns its identity. Each nullable or string argument that
    ''' is Nothing is sent as DBNull, and every parameter is given an explicit SqlDbType.
    ''' </summary>
    Private Shared Function InsertTransactionDB(ByVal strfldProductCode As String, _
                                       ByVal strfldGradeCode As String, _
                                       ByVal blnfldTransactionFresh As Boolean, _
                                       ByVal strfldPackageCode As String, _
                                       ByVal dtfldTransactionDateTime As Date, _
                                       ByVal intfldTransactionExpiryOffset As Integer, _
                                       ByVal dtfldTransactionExpiryDate As Date, _
                                       ByVal intfldTransactionPieces As Integer?, _
                                       ByVal decfldTransactionNetWeight As Decimal, _
                                       ByVal decfldTransactionActualWeight As Decimal?, _
                                       ByVal blnfldTransactionExport As Boolean, _
                                       ByVal shtfldOperatorCode As Short, _
                                       ByVal blnfldTransactionCarton As Boolean, _
                                       ByVal lngfldProductEAN As Long?, _
                                       ByVal lngfldTransactionStateID As Long?, _
                                       ByVal blnfldTransactionSold As Boolean?, _
                                       ByVal strfldTransactionPC As String, _
                                       ByVal lngfldBatchID As Long?, _
                                       ByVal blnfldTrasnactionMark As Boolean?, _
                                       ByVal strfldTrasnactionNote As String, _
                                       ByVal strfldTransactionSupplier As String, _
                                       ByVal decfldTransactionTareWeight As Decimal?, _
                                       ByVal decfldTransactionPrice As Decimal?, _
                                       ByVal strfldTransactionCustomer As String, _
                                       ByVal strfldExternalSerial As String, _
                                       ByVal intfldTransactionOrderID As Integer?) As Long
        Try
            Dim lngNewTransactionID As Long
            Dim strSQL As String = "INSERT INTO [TRANSACTION] " & _
                    "([fldProductCode], [fldGradeCode], [fldTransactionFresh], [fldPackageCode], " & _
                    "[fldTransactionDateTime], [fldTransactionExpiryOffset], [fldTransactionExpiryDate], " & _
                    "[fldTransactionPieces], [fldTransactionNetWeight], [fldTransactionActualWeight], " & _
                    "[fldTransactionExport], [fldOperatorCode], [fldTransactionCarton], [fldProductEAN], " & _
                    "[fldTransactionStateID], [fldTransactionSold], [fldTransactionPC], [fldBatchID], " & _
                    "[fldTrasnactionMark], [fldTrasnactionNote], [fldTransactionSupplier], " & _
                    "[fldTransactionTareWeight], [fldTransactionPrice], [fldTransactionCustomer], [fldExternalSerial], [fldTransactionOrderID]) " & _
                    "VALUES (@fldProductCode, @fldGradeCode, @fldTransactionFresh, @fldPackageCode, " & _
                    "@fldTransactionDateTime, @fldTransactionExpiryOffset, @fldTransactionExpiryDate, " & _
                    "@fldTransactionPieces, @fldTransactionNetWeight, @fldTransactionActualWeight, " & _
                    "@fldTransactionExport, @fldOperatorCode, @fldTransactionCarton, @fldProductEAN, " & _
                    "@fldTransactionStateID, @fldTransactionSold, @fldTransactionPC, @fldBatchID, " & _
                    "@fldTrasnactionMark, @fldTrasnactionNote, @fldTransactionSupplier, " & _
                    "@fldTransactionTareWeight, @fldTransactionPrice, @fldTransactionCustomer, @fldExternalSerial, @fldTransactionOrderID)"

            ' open the data connection, execute the SQL, and close the connection
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSQL, cn)
                    ' Parameter names must match the placeholders in strSQL one for one; an
                    ' unmatched placeholder makes the INSERT fail.
                    cmd.Parameters.Add("@fldProductCode", SqlDbType.VarChar).Value = strfldProductCode
                    cmd.Parameters.Add("@fldGradeCode", SqlDbType.VarChar).Value = strfldGradeCode
                    cmd.Parameters.Add("@fldTransactionFresh", SqlDbType.Bit).Value = blnfldTransactionFresh
                    cmd.Parameters.Add("@fldPackageCode", SqlDbType.VarChar).Value = strfldPackageCode
                    cmd.Parameters.Add("@fldTransactionDateTime", SqlDbType.DateTime).Value = dtfldTransactionDateTime
                    cmd.Parameters.Add("@fldTransactionExpiryOffset", SqlDbType.Int).Value = intfldTransactionExpiryOffset
                    cmd.Parameters.Add("@fldTransactionExpiryDate", SqlDbType.DateTime).Value = dtfldTransactionExpiryDate
                    ' DBNull.Value is used because a parameter whose Value is Nothing is treated
                    ' as not supplied, and the command would fail instead of storing NULL.
                    If Not intfldTransactionPieces.HasValue Then
                        cmd.Parameters.Add("@fldTransactionPieces", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTransactionPieces", SqlDbType.Int).Value = intfldTransactionPieces
                    End If
                    ' Net weight is sent as Money, which keeps four decimal places, so finer
                    ' weights are rounded on the way in.
                    cmd.Parameters.Add("@fldTransactionNetWeight", SqlDbType.Money).Value = decfldTransactionNetWeight
                    If Not decfldTransactionActualWeight.HasValue Then
                        cmd.Parameters.Add("@fldTransactionActualWeight", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTransactionActualWeight", SqlDbType.Decimal).Value = decfldTransactionActualWeight
                    End If
                    cmd.Parameters.Add("@fldTransactionExport", SqlDbType.Bit).Value = blnfldTransactionExport
                    cmd.Parameters.Add("@fldOperatorCode", SqlDbType.SmallInt).Value = shtfldOperatorCode
                    cmd.Parameters.Add("@fldTransactionCarton", SqlDbType.Bit).Value = blnfldTransactionCarton
                    If Not lngfldProductEAN.HasValue Then
                        cmd.Parameters.Add("@fldProductEAN", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldProductEAN", SqlDbType.BigInt).Value = lngfldProductEAN
                    End If
                    If Not lngfldTransactionStateID.HasValue Then
                        cmd.Parameters.Add("@fldTransactionStateID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTransactionStateID", SqlDbType.BigInt).Value = lngfldTransactionStateID
                    End If
                    If Not blnfldTransactionSold.HasValue Then
                        cmd.Parameters.Add("@fldTransactionSold", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTransactionSold", SqlDbType.Bit).Value = blnfldTransactionSold
                    End If
                    ' String arguments are checked only for Nothing; an empty string is stored as
                    ' an empty value, not NULL.
                    If strfldTransactionPC Is Nothing Then
                        cmd.Parameters.Add("@fldTransactionPC", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTransactionPC", SqlDbType.VarChar).Value = strfldTransactionPC
                    End If
                    If Not lngfldBatchID.HasValue Then
                        cmd.Parameters.Add("@fldBatchID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldBatchID", SqlDbType.BigInt).Value = lngfldBatchID
                    End If
                    If Not blnfldTrasnactionMark.HasValue Then
                        cmd.Parameters.Add("@fldTrasnactionMark", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTrasnactionMark", SqlDbType.Bit).Value = blnfldTrasnactionMark
                    End If
                    If strfldTrasnactionNote Is Nothing Then
                        cmd.Parameters.Add("@fldTrasnactionNote", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTrasnactionNote", SqlDbType.VarChar).Value = strfldTrasnactionNote
                    End If
                    If strfldTransactionSupplier Is Nothing Then
                        cmd.Parameters.Add("@fldTransactionSupplier", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTransactionSupplier", SqlDbType.VarChar).Value = strfldTransactionSupplier
                    End If
                    If Not decfldTransactionTareWeight.HasValue Then
                        cmd.Parameters.Add("@fldTransactionTareWeight", SqlDbType.Money).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTransactionTareWeight", SqlDbType.Money).Value = decfldTransactionTareWeight
                    End If
                    If Not decfldTransactionPrice.HasValue Then
                        cmd.Parameters.Add("@fldTransactionPrice", SqlDbType.Money).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTransactionPrice", SqlDbType.Money).Value = decfldTransactionPrice
                    End If
                    If strfldTransactionCustomer Is Nothing Then
                        cmd.Parameters.Add("@fldTransactionCustomer", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTransactionCustomer", SqlDbType.VarChar).Value = strfldTransactionCustomer
                    End If
                    If strfldExternalSerial Is Nothing Then
                        ' The external serial is sent as NVarChar, while the other text columns
                        ' use VarChar.
                        cmd.Parameters.Add("@fldExternalSerial", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldExternalSerial", SqlDbType.NVarChar).Value = strfldExternalSerial
                    End If
                    If Not intfldTransactionOrderID.HasValue Then
                        cmd.Parameters.Add("@fldTransactionOrderID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@fldTransactionOrderID", SqlDbType.Int).Value = intfldTransactionOrderID
                    End If
                    cmd.ExecuteNonQuery()
                End Using
                ' @@Identity must run on the same open connection, because it reports the last
                ' identity generated in that session. A new connection would not see the insert
                ' above.
                Using cmd As New SqlClient.SqlCommand("SELECT @@Identity", cn)
                    ' The identity comes back as a numeric value and CType converts it to Long.
                    lngNewTransactionID = CType(cmd.ExecuteScalar, Long)
                End Using
                cn.Close()
            End Using
            Return lngNewTransactionID

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSTRANSACTION.Insert: Error inserting record to table ""TRANSACTION"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Lists transactions recorded under one machine name, joined to product description and to the
    ''' order's company across the PCS and SMS databases. The inner joins drop transactions whose
    ''' order ID is NULL or has no Orders row, so unordered transactions never appear here.
    ''' </summary>
    Public Shared Function GetTransactionTrayDB(ByVal strMachineName As String, ByVal dtmFrom As Date, ByVal dtmTo As Date, ByVal lngCompanyID As Long, ByVal strProductCode As String, Optional ByVal lngSerialNo As Long = -1) As DataTable
        Try
            Dim strSQL As String = "SELECT [Transaction].fldTransactionID AS [TransactionTrayID], [Transaction].fldTransactionDateTime AS [TransactionTrayDate], [Transaction].fldProductCode, " & _
                "PCSProduct.[fldProductDescription], [Transaction].fldTransactionOrderID AS [TransactionTrayOrderID], SMSCompany.CompanyID, SMSCompany.CompanyName, [Transaction].fldExternalSerial AS [TransactionTraySerial], [Transaction].fldTransactionNetWeight AS [TransactionTrayWeight] " & _
                " FROM " & g_strDatabaseNamePCS & ".dbo.[Transaction] INNER JOIN " & g_strDatabaseNamePCS & ".dbo.Product AS PCSProduct ON [Transaction].fldProductCode=PCSProduct.fldProductCode" & _
                " INNER JOIN " & g_strDatabaseNameSMS & ".dbo.Orders AS SMSOrders ON [Transaction].fldTransactionOrderID=SMSOrders.OrderID" & _
                " INNER JOIN " & g_strDatabaseNameSMS & ".dbo.Company AS SMSCompany ON SMSOrders.CompanyID=SMSCompany.CompanyID" & _
                " WHERE [Transaction].fldTransactionPC=@fldTransactionPC"

            ' A company ID of -1 means no company filter.
            If lngCompanyID <> -1 Then strSQL += " AND SMSOrders.CompanyID=@CompanyID"

            'FILTER BY PRODUCT CODE 
            If strProductCode.Length > 0 Then strSQL += " AND [Transaction].fldProductCode=@fldProductCode"

            ' A positive serial number searches by serial and ignores the date range. Otherwise
            ' BETWEEN includes both dtmFrom and dtmTo.
            If lngSerialNo > 0 Then
                strSQL += " AND [Transaction].fldExternalSerial=@TransactionTraySerial"
            Else
                strSQL += " AND [Transaction].fldTransactionDateTime BETWEEN @DateFrom AND @DateTo"
            End If
            strSQL += " ORDER BY [Transaction].fldTransactionDateTime DESC"
            Dim dtPallet As DataTable

            ' open the data connection, execute the SQL, and close the connection
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using comm As New SqlClient.SqlCommand(strSQL, cn)
                    comm.Parameters.Add(New SqlParameter("@fldTransactionPC", strMachineName))
                    ' Parameters are added under exactly the same conditions as their SQL clauses
                    ' above; the two blocks must change together, or a placeholder will lack its
                    ' value.
                    If lngCompanyID <> -1 Then comm.Parameters.Add(New SqlParameter("@CompanyID", lngCompanyID))
                    If strProductCode.Length > 0 Then comm.Parameters.Add(New SqlParameter("@fldProductCode", strProductCode))

                    If lngSerialNo > 0 Then
                        comm.Parameters.Add(New SqlParameter("@TransactionTraySerial", lngSerialNo))
                    Else
                        comm.Parameters.Add(New SqlParameter("@DateFrom", dtmFrom))
                        comm.Parameters.Add(New SqlParameter("@DateTo", dtmTo))
                    End If
                    Using sda As New SqlClient.SqlDataAdapter(comm)
                        ' Column aliases and the table name use the "TransactionTray" names that
                        ' callers read from the result.
                        dtPallet = New DataTable("TransactionTray")
                        sda.Fill(dtPallet)
                    End Using
                End Using
                cn.Close()
            End Using

            Return dtPallet

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSTransaction.GetTransactionTrayDB: Error retrieving data from table ""TransactionTray"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Deletes the single transaction with this ID and returns the number of rows removed, which is
    ''' 0 when the ID does not exist.
    ''' </summary>
    Public Shared Function DeleteTransactionTray(ByVal lngTransactionTrayID As Long) As Integer
        Dim strSQL As String = ""
        Dim intNoAffected As Integer = 0
        Try
            strSQL = "DELETE [Transaction] WHERE fldTransactionID=@TransactionTrayID"

            ' open the data connection, execute the SQL, and close the connection
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using comm As New SqlCommand(strSQL, cn)
                    comm.Parameters.Add(New SqlParameter("@TransactionTrayID", lngTransactionTrayID))
                    intNoAffected = comm.ExecuteNonQuery()
                End Using
            End Using

            Return intNoAffected


        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSTransaction.DeleteTransactionTray: Error deleting data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Deletes every transaction with this order, product and machine name together, so one call
    ''' can remove many rows; the returned count says how many.
    ''' </summary>
    Public Shared Function DeleteTransactionTray(ByVal lngOrderID As Long, ByVal strProductCode As String, ByVal strMachineName As String) As Integer
        Dim strSQL As String = ""
        Dim intNoAffected As Integer = 0
        Try
            strSQL = "DELETE [Transaction] WHERE fldTransactionOrderID=@TransactionTrayOrderID AND fldProductCode=@fldProductCode AND fldTransactionPC=@fldTransactionPC"

            ' open the data connection, execute the SQL, and close the connection
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using comm As New SqlCommand(strSQL, cn)
                    comm.Parameters.Add(New SqlParameter("@TransactionTrayOrderID", lngOrderID))
                    comm.Parameters.Add(New SqlParameter("@fldProductCode", strProductCode))
                    comm.Parameters.Add(New SqlParameter("@fldTransactionPC", strMachineName))
                    intNoAffected = comm.ExecuteNonQuery()
                End Using
            End Using

            Return intNoAffected


        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSTransaction.DeleteTransactionTray: Error deleting data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function

End Class
