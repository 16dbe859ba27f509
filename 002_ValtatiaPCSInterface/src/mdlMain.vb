' Holds the application's shared state and its product, expiry, transaction and export helpers,
' with queries run through SqlHelper against g_strConnectionString. Public globals carry the
' selected product, prices, weights, package, operator and settings, and the routines read them
' rather than take parameters, so callers must fill them first. InsertTransaction can resolve a
' daily batch ID, works out two expiry values, records a boning-room transaction and can then
' write label data and print. The two download routines turn active PRODUCT rows into three CSV
' files, write each to C:, copy it to an Import\Slave share built from an IP address, and the bulk
' routine then polls that share until it is gone.
Imports System.Configuration
Imports System.Text.RegularExpressions
Imports Valtatia.Logging
Imports Microsoft.ApplicationBlocks.Data

Partial Module mdlMain

    Public g_blnKeyboardPassword As Boolean
    Public g_strKeyboard As String
    Public g_strCurrentSpecie As String
    Public g_lngCurrentProductID As Long

    Public g_strCurrentProductDescription As String
    Public g_strCurrentProductRetailReadyDescription As String
    Public g_intCurrentProductTypeID As Integer
    Public g_sngCurrentProductPrice As Single
    Public g_sngCurrentProductPriceRetailCost As Single
    Public g_sngCurrentProductPriceRetailReady As Single
    Public g_sngCurrentProductFixedWeightRetailReady As Single
    Public g_sngCurrentProductFixedWeight As Single
    Public g_sngCurrentProductMinWeight As Single
    Public g_strCurrentGrade As String
    Public g_lngCurrentCustomerSMSID As Long
    Public g_intCurrentItemsPerPacks As Integer
    Public g_strCurrentCustomerSMS As String
    Public g_blnAbort As Boolean
    Public g_dteGridNextUpdate As DateTime

    Public g_blnSyncSchedule As Boolean = False
    ''' <summary>
    ''' Time of day stored as text, not as a Date.
    ''' </summary>
    Public g_strScheduleTime As String = "11:00 PM"

    Public g_blnPickByProductEnable As Boolean = False
    Public g_blnPickByCustomerEnable As Boolean = False

    Public g_blnBoningRoomUseTareWeightWithPiecesWeight As Boolean = True
    ''' <summary>
    ''' Numeric format string; "0.000" renders a tare of 1.5 as "1.500".
    ''' </summary>
    Public g_strBoningRoomTareFormat As String = "0.000"

    Public g_blnDBCLabelMode As Boolean
    Public g_strTableData As String

    Public g_blnDefaultOrdersBackOrderNoProduct As Boolean = True

    Public g_dteSelectedDate As Date
    Public g_blnDefaultOrdersBackOrderSaturdayWork As Boolean = True

    Public g_strSMTPServer As String = ""
    Public g_strSMTPUser As String = ""
    Public g_strSMTPPassword As String = ""

    Public g_lstAVBCompanyIDs As New List(Of String)()
    Public g_strAVBBatchNoPrefix As String = ""
    Public g_strAVBLabelFormatID As String = "0"
    Public g_strAVBCodeConfigID As String = "0"

    Public g_intOrderNoProductStatus As Integer


#Region "Private Variables"
    Private m_myLog As New clsWriteLog2()
#End Region

#Region "Login API"

    ''' <summary>
    ''' Win32 logon; a handle returned through Token should be released with CloseHandle below.
    ''' </summary>
    Public Declare Auto Function LogonUser Lib "advapi32.dll" (ByVal un As String, ByVal domain As String, ByVal pw As String, ByVal LogonType As Integer, ByVal LogonProvider As Integer, ByRef Token As IntPtr) As Boolean

    Public Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal handle As IntPtr) As Boolean

#End Region

    ''' <summary>
    ''' Scales a per-100 g figure to a serving: 12.5 per 100 g with a 40 g serve gives 0.125 * 40 =
    ''' 5, all in Decimal.
    ''' </summary>
    Private Function CalculateServeNutrition(decNutritionValuePer100g As Decimal, decNutrionPerServe As Decimal) As Decimal
        Return (decNutritionValuePer100g / 100) * decNutrionPerServe
    End Function

#Region "Global Functions"

    ''' <summary>
    ''' Adds sngWeight and sngCount to the stored running totals, so negative arguments subtract.
    ''' Only the product code is a parameter; the numbers are joined into the SQL text. A code that
    ''' matches no row updates nothing and raises no error, and a Nothing code is sent as "".
    ''' </summary>
    Public Sub UpdateProductLevelCount(strProductCode As String, sngWeight As Single, sngCount As Single)

        Dim strSql As String

        Try

            strSql = "UPDATE PRODUCT SET fldProductLevelWeight = fldProductLevelWeight + " & CStr(sngWeight) & ", fldProductLevel = fldProductLevel + " & CStr(sngCount) & " WHERE (fldProductCode = @ProductCode)"
            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSql, New SqlClient.SqlParameter("@ProductCode", If(strProductCode, "")))

        Catch ex As Exception

            ' Failures are shown to the operator rather than passed up to the caller.
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the description from the first matching PRODUCT row, or "" when there is none. If
    ''' the query fails, the helper returns Nothing and reading Tables raises; the catch shows a
    ''' message and the "" set above is returned.
    ''' </summary>
    Public Function GetProductDescription(strProductCode As String) As String

        Dim dstProductDescription As DataSet = Nothing
        Dim strProductDescription As String = ""

        Try

            strProductDescription = ""

            Dim strSQL As String = "SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = @ProductCode)"
            dstProductDescription = ReturnSQLDatabaseTableDataset(strSQL, New SqlClient.SqlParameter("@ProductCode", If(strProductCode, "")))

            If dstProductDescription.Tables(0).Rows.Count > 0 Then

                strProductDescription = dstProductDescription.Tables(0).Rows(0).Item("fldProductDescription")

            Else
                strProductDescription = ""
            End If

            dstProductDescription.Dispose()

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return strProductDescription

    End Function

    ''' <summary>
    ''' Returns the best-before offset in days for a product and package in its fresh or non-fresh
    ''' form, or 0 when either code is empty or no PRODUCTEXPIRY row matches.
    ''' </summary>
    Public Function CheckBBD(strProductCode As String, blnFresh As Boolean, strPackage As String) As Integer

        Dim dstProduct As DataSet = Nothing
        Dim intDays As Integer
        Dim strSQL As String

        Try
            intDays = 0

            ' In VB a Nothing string equals "", so a missing code also takes this early exit.
            If strProductCode = "" Or strPackage = "" Then
                intDays = 0
                Exit Try
            End If

            If blnFresh = True Then
                strSQL = "SELECT fldProductCode, fldProductFresh, fldPackageCode, fldProductBestBeforeOffset FROM dbo.PRODUCTEXPIRY WHERE (fldProductCode = @ProductCode) AND (fldProductFresh = 1) AND (fldPackageCode = @PackageCode)"
            Else
                strSQL = "SELECT fldProductCode, fldProductFresh, fldPackageCode, fldProductBestBeforeOffset FROM dbo.PRODUCTEXPIRY WHERE (fldProductCode = @ProductCode) AND (fldProductFresh = 0) AND (fldPackageCode = @PackageCode)"
            End If

            dstProduct = ReturnSQLDatabaseTableDataset(strSQL, New SqlClient.SqlParameter("@ProductCode", strProductCode), New SqlClient.SqlParameter("@PackageCode", strPackage))
            If dstProduct.Tables(0).Rows.Count > 0 Then

                ' Column 3 is fldProductBestBeforeOffset, the fourth column of the SELECT;
                ' reordering the column list changes what is read here.
                intDays = dstProduct.Tables(0).Rows(0).Item(3)

                Dim StartTime As Date = Convert.ToDateTime("12:00 AM")
                Dim EndTime As Date = Convert.ToDateTime("05:00 AM")
                Dim TimeStart As New TimeSpan(StartTime.Hour, StartTime.Minute, 0)
                Dim TimeEnd As New TimeSpan(EndTime.Hour, EndTime.Minute, 0)
                Dim TimeNow As TimeSpan = DateTime.Now.TimeOfDay

                ' Between midnight and 05:00, both bounds excluded, one day is taken off: an
                ' offset of 5 returns 4 at 02:30 but 5 at exactly 00:00 or 05:00.
                If TimeNow > TimeStart AndAlso TimeNow < TimeEnd Then
                    intDays = intDays - 1
                End If
            Else
                intDays = 0
            End If

            dstProduct.Dispose()

        Catch ex As NullReferenceException

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
        Return intDays

    End Function

    ''' <summary>
    ''' On any query error it returns Nothing instead of throwing, so callers must allow for a
    ''' Nothing DataSet.
    ''' </summary>
    Public Function ReturnSQLDatabaseTableDataset(strSQL As String) As DataSet

        Dim dstData As DataSet = Nothing

        Try

            dstData = SqlHelper.ExecuteDataset(g_strConnectionString, CommandType.Text, strSQL)

        Catch ex As Exception

        End Try

        Return dstData

    End Function

    ''' <summary>
    ''' Parameterised form of the helper above; a call with only the SQL text binds to the public
    ''' overload.
    ''' </summary>
    Private Function ReturnSQLDatabaseTableDataset(strSQL As String, ParamArray prmParameters() As SqlClient.SqlParameter) As DataSet

        Dim dstData As DataSet = Nothing

        Try

            dstData = SqlHelper.ExecuteDataset(g_strConnectionString, CommandType.Text, strSQL, prmParameters)

        Catch ex As Exception

        End Try

        Return dstData

    End Function

    ''' <summary>
    ''' Records one boning-room transaction for the current global product and returns its ID as
    ''' Integer. Any exception outside the batch step leaves the function at its default of 0, so 0
    ''' means nothing was recorded.
    ''' </summary>
    Public Function InsertTransaction(sngCurrentWeight As Single, intQTY As Integer) As Integer

        Dim lngTransactionID As Long
        Dim strBatchNo As String = "0"

        Dim strBatchNoComplete As String = ""

        Dim dteExpiryDate As Date
        Dim lngBoningRoomTransactionID As Long
        Dim dtbAVBBatchNo As DataTable

        Try

            lngTransactionID = 0

            dteExpiryDate = Date.Now


            Log.LogInfo("Batch No for AVB...")
            ' Only for one configured client name, compared trimmed and case-insensitively. Other
            ' clients pass 0 as the batch ID.
            If g_strClientName.Trim().ToUpper() = "AVB" Then

                Try
                    ' The batch text is prefix + two-digit year + day of year padded to three
                    ' digits, and the key keeps only its digits: prefix "B7", year "30", day 9
                    ' give "B730009" and key "730009".
                    strBatchNoComplete = g_strAVBBatchNoPrefix & Date.Now().ToString("yy") & Date.Now().DayOfYear().ToString().PadLeft(3, "0"c)
                    strBatchNo = Regex.Replace(strBatchNoComplete, "[^\d]", "")

                    Log.LogInfo("Get Batch No for AVB...")
                    dtbAVBBatchNo = clsDbBatch.GetDataTable(New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@fldBatchNo", strBatchNo)})
                    ' An existing batch for today's key is reused; otherwise one is inserted, so
                    ' each key gets one batch row.
                    If dtbAVBBatchNo.Rows.Count > 0 Then
                        lngTransactionID = dtbAVBBatchNo.Rows(0)("fldBatchID")
                    Else
                        Log.LogInfo("Insert Batch No for AVB...")
                        lngTransactionID = clsDbBatch.Insert(strBatchNo, Date.Now, strBatchNoComplete, "", False, 0, 0, 0, False, 0, 0, 0, True, g_strCurrentOperator, 0)
                    End If

                Catch ex As Exception

                End Try

            End If

            ' Pack-on expiry uses g_intCurrentPackOnDateOffset, while the formatted
            ' g_dteCurrentExpiry below uses g_intFinalOffset; both count from now.
            dteExpiryDate = dteExpiryDate.AddDays(g_intCurrentPackOnDateOffset)

            ' Runs before g_intFinalOffset and the current product globals are read below, so
            ' anything it loads is in place for the insert.
            clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, False)
            g_dteCurrentExpiry = Format(DateTime.Now.AddDays(g_intFinalOffset), "dd-MMM-yyyy")

            If g_blnRetailReadyMode Then
                ' Retail-ready mode uses its own package code and falls back to the normal package
                ' when that code is empty.
                Dim _package = If(g_strCurrentPackageRetailReady = "", g_strCurrentPackage, g_strCurrentPackageRetailReady)

                Log.LogInfo("InsertBoningRoomTransaction Retail Ready")
                lngBoningRoomTransactionID = InsertBoningRoomTransaction(g_strCurrentProductCode, g_lngCurrentEAN, g_strCurrentGrade, True, _package, dteExpiryDate, g_intFinalOffset, g_dteCurrentExpiry, intQTY, sngCurrentWeight, g_sngCurrentTareWeight, False, True, g_intCurrentOperatorID, System.Environment.MachineName.ToString, lngTransactionID, g_strCurrentCustomerSMS, g_sngCurrentProductPriceRetailReady)
                ' Labels are written and printed only when the EsperaItemMode setting is "true" in
                ' any letter case; a missing setting skips them.
                If UCase(ConfigurationManager.AppSettings("EsperaItemMode")) = "TRUE" Then
                    Log.LogInfo("SaveBoninglRoomLabelsDataTxt Retail Ready")
                    SaveBoninglRoomLabelsDataTxt(lngBoningRoomTransactionID, g_strCurrentProductCode, g_strCurrentGrade, True, _package, dteExpiryDate, g_intFinalOffset, g_dteCurrentExpiry, intQTY, sngCurrentWeight, False, True, g_intCurrentOperatorID, 0)
                    Log.LogInfo("OpenBoningRoomLabelAndPrint Retail Ready")
                    OpenBoningRoomLabelAndPrint(True, False)
                End If

            Else
                Log.LogInfo("InsertBoningRoomTransaction NON Retail Ready")
                ' Same call as the retail-ready branch but with the normal package and price.
                lngBoningRoomTransactionID = InsertBoningRoomTransaction(g_strCurrentProductCode, g_lngCurrentEAN, g_strCurrentGrade, True, g_strCurrentPackage, dteExpiryDate, g_intFinalOffset, g_dteCurrentExpiry, intQTY, sngCurrentWeight, g_sngCurrentTareWeight, False, True, g_intCurrentOperatorID, System.Environment.MachineName.ToString, lngTransactionID, g_strCurrentCustomerSMS, g_sngCurrentProductPrice)
                If UCase(ConfigurationManager.AppSettings("EsperaItemMode")) = "TRUE" Then
                    Log.LogInfo("SaveBoninglRoomLabelsDataTxt NON Retail Ready")
                    SaveBoninglRoomLabelsDataTxt(lngBoningRoomTransactionID, g_strCurrentProductCode, g_strCurrentGrade, True, g_strCurrentPackage, dteExpiryDate, g_intFinalOffset, g_dteCurrentExpiry, intQTY, sngCurrentWeight, False, True, g_intCurrentOperatorID, 0)
                    Log.LogInfo("OpenBoningRoomLabelAndPrint NON Retail Ready")
                    OpenBoningRoomLabelAndPrint(True, False)
                End If

            End If

            InsertTransaction = CInt(lngBoningRoomTransactionID)

        Catch ex As Exception

        End Try

    End Function


    ''' <summary>
    ''' Builds the three CSV files from every active product, copies them to the share at
    ''' g_strEsperaIPAddress, then waits until the share folder is reported gone, showing progress
    ''' throughout. Setting g_blnAbort stops either the row loop or the wait.
    ''' </summary>
    Public Sub DownloadProductToEspera()

        Dim strFileNameAufrufdaten As String
        Dim strFileNameWerbetext As String
        Dim strFileNameZutaten As String
        Dim strLocalFileNameAufrufdaten As String
        Dim strLocalFileNameWerbetext As String
        Dim strLocalFileNameZutaten As String
        Dim objProgress As frmProgress = Nothing

        Try


            strFileNameAufrufdaten = ""
            strFileNameWerbetext = ""
            strFileNameZutaten = ""
            strLocalFileNameAufrufdaten = ""
            strLocalFileNameWerbetext = ""
            strLocalFileNameZutaten = ""

            ' Each file starts with its header line, and each product's lines are appended to it
            ' below.
            Dim strStartLineAufrufdaten As String = CreateEsperaProductHeaderCSVLine()
            Dim strStartLineZutaten As String = CreateEsperaIngredientsHeaderCSVLine()
            Dim strStartLineWerbetext As String = CreateEsperaNutritionHeaderCSVLine()


            Dim intProgress As Integer
            Dim dstAllProduct As DataSet = Nothing
            intProgress = 0
            dstAllProduct = ReturnSQLDatabaseTableDataset("SELECT * FROM PRODUCT WHERE (fldProductActive = 1)")

            objProgress = New frmProgress()
            objProgress.Show()
            objProgress.lblPrompt.Text = "Please wait downloading products to Espera Machine ..."
            objProgress.pbrMain.Minimum = 0
            objProgress.pbrMain.Maximum = dstAllProduct.Tables(0).Rows.Count
            objProgress.pbrMain.Value = intProgress

            For Each row As DataRow In dstAllProduct.Tables(0).Rows

                ' The five rightmost barcode characters become a number: "9312345678905" gives
                ' 78905. If they are not numeric, CLng throws outside the inner handlers and the
                ' whole download stops in the outer catch.
                Dim EanLastDigits = CLng(Right(row.Item("fldProductEANBarcode").ToString(), 5))

                ' A row whose line builder fails is left out of that file only; the other two
                ' files still get the row.
                Try
                    strStartLineAufrufdaten = CStr(strStartLineAufrufdaten & CreateEsperaProductValueCSVLines(EanLastDigits, row))
                Catch : End Try

                Try
                    strStartLineZutaten = strStartLineZutaten & CreateEsperaIngredientsValueCSVLines(EanLastDigits, row)
                Catch : End Try

                Try
                    strStartLineWerbetext = CStr(strStartLineWerbetext & CreateEsperaNutritionValueCSVLines(EanLastDigits, row))
                Catch : End Try

                If g_blnAbort = True Then

                    Exit For

                Else

                    ' The bar is set before the counter increments, so it shows rows finished
                    ' before this one; the final block sets it to 100.
                    objProgress.pbrMain.Value = intProgress
                    ' Lets the form process events mid-loop, so a change to g_blnAbort is seen on
                    ' the next row.
                    System.Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(1)

                End If

                intProgress = intProgress + 1

            Next

            Dim strDLFolder As String
            ' After an abort no files are written, but execution still falls through to the
            ' "Completed!" block below.
            If g_blnAbort = True Then
                objProgress.lblPrompt.Text = "Download Aborted !!!"
                System.Windows.Forms.Application.DoEvents()
                DelaymSeconds(3000)

            Else

                Try
                    ' Failures in this check are ignored, and the writes go ahead anyway.
                    DoesEsperaFileExist("\\" & g_strEsperaIPAddress & "\Espera\Import\Slave")

                Catch : End Try

                ' Files go out as ingredients, nutrition, then product data, each written to C:
                ' and then copied, with pauses between steps; the product file gets the longest
                ' pause before it is copied.
                strFileNameZutaten = "\\" & g_strEsperaIPAddress & "\Espera\Import\Slave\SD_Zutatentext.CSV"
                strLocalFileNameZutaten = "C:\SD_Zutatentext.CSV"
                WriteToFile(strStartLineZutaten, strLocalFileNameZutaten)
                DelaymSeconds(1000)
                CopyFileToEspera(strLocalFileNameZutaten, strFileNameZutaten)
                DelaymSeconds(1000)

                strFileNameWerbetext = "\\" & g_strEsperaIPAddress & "\Espera\Import\Slave\SD_Werbetext.CSV"
                strLocalFileNameWerbetext = "C:\SD_Werbetext.CSV"
                WriteToFile(strStartLineWerbetext, strLocalFileNameWerbetext)
                DelaymSeconds(1000)
                CopyFileToEspera(strLocalFileNameWerbetext, strFileNameWerbetext)
                DelaymSeconds(1000)

                strFileNameAufrufdaten = "\\" & g_strEsperaIPAddress & "\Espera\Import\Slave\SD_AufrufDaten.CSV"
                strLocalFileNameAufrufdaten = "C:\SD_AufrufDaten.CSV"
                WriteToFile(strStartLineAufrufdaten, strLocalFileNameAufrufdaten)
                DelaymSeconds(3000)
                CopyFileToEspera(strLocalFileNameAufrufdaten, strFileNameAufrufdaten)

                objProgress.lblPrompt.Text = "Download Completed. Please wait up to 10 minutes to let Espara machine updates data itself. This form will automatically close when Espara finishes updating data."
                DelaymSeconds(1000)

                strDLFolder = "\\" & g_strEsperaIPAddress & "\Espera\Import\Slave"
                objProgress.pbrMain.Value = 0
                objProgress.pbrMain.Minimum = 0
                objProgress.pbrMain.Maximum = 100

                ' Checks the share every 10 seconds and stops when the check returns False or
                ' g_blnAbort is set.
                Do
                    Try

                        System.Windows.Forms.Application.DoEvents()
                        DelaymSeconds(10000)

                        If g_blnAbort = False Then
                            Dim emptyfolder As Boolean
                            emptyfolder = DoesEsperaFileExist(strDLFolder)
                            If emptyfolder = True Then
                                Dim intFileCount As Integer = System.IO.Directory.GetFiles(strDLFolder).Length
                                ' Progress counts how many of the three files are gone: 2 left
                                ' gives 33, 1 left gives (2 * 100) / 3 = 66.67, stored as 67. More
                                ' than three files gives a negative value, which the progress bar
                                ' rejects; the catch then shows the message and leaves the loop.
                                objProgress.pbrMain.Value = (((3 - intFileCount) * 100) / 3)
                            Else
                                Exit Do
                            End If
                        Else
                            Exit Do
                        End If

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error")
                        Exit Do
                    End Try

                Loop

            End If

            ' Reached after completion or abort; sets the bar full, waits two seconds and closes
            ' the form.
            objProgress.pbrMain.Maximum = 100
            objProgress.pbrMain.Value = 100
            objProgress.lblPrompt.Text = "Completed!"
            System.Windows.Forms.Application.DoEvents()
            DelaymSeconds(2000)

            System.Windows.Forms.Application.DoEvents()
            objProgress.Close()


        Catch ex As Exception

            ' The form is closed before the message so it does not stay open behind the error.
            If objProgress IsNot Nothing Then objProgress.Close()
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Exports a single active product with the same three-file layout and write order as the bulk
    ''' routine, but takes the share address from the clnIPAddress app setting. It shows no
    ''' progress, does not wait for the share, and has no outer handler, so a failed query surfaces
    ''' to the caller as an exception.
    ''' </summary>
    Public Sub DownloadProductSingleToEspera(strProductCode As String)

        Dim strFileNameAufrufdaten As String = ""
        Dim strFileNameWerbetext As String = ""
        Dim strFileNameZutaten As String = ""
        Dim strLocalFileNameAufrufdaten As String = ""
        Dim strLocalFileNameWerbetext As String = ""
        Dim strLocalFileNameZutaten As String = ""
        Dim dstOneProduct As DataSet = Nothing
        Dim strStartLineAufrufdaten As String = CreateEsperaProductHeaderCSVLine()
        Dim strStartLineZutaten As String = CreateEsperaIngredientsHeaderCSVLine()
        Dim strStartLineWerbetext As String = CreateEsperaNutritionHeaderCSVLine()

        ' TOP 1 means only the first row is exported if several rows share the code.
        dstOneProduct = ReturnSQLDatabaseTableDataset("SELECT TOP 1 * FROM PRODUCT WHERE (fldProductCode = @ProductCode)  AND (fldProductActive = 1)", New SqlClient.SqlParameter("@ProductCode", If(strProductCode, "")))
        If dstOneProduct.Tables(0).Rows.Count > 0 Then

            Dim row = dstOneProduct.Tables(0).Rows(0)
            Dim EanLastDigits = CLng(Right(row.Item("fldProductEANBarcode").ToString(), 5))

            Try
                strStartLineZutaten = strStartLineZutaten & CreateEsperaIngredientsValueCSVLines(EanLastDigits, row)
            Catch : End Try

            Try
                strStartLineWerbetext = CStr(strStartLineWerbetext & CreateEsperaNutritionValueCSVLines(EanLastDigits, row))
            Catch : End Try

            Try
                strStartLineAufrufdaten = CStr(strStartLineAufrufdaten & CreateEsperaProductValueCSVLines(EanLastDigits, row))
            Catch : End Try

            ' The local paths are the same as the bulk routine's, so each run overwrites those
            ' files on C:.
            strFileNameZutaten = "\\" & ConfigurationManager.AppSettings("clnIPAddress") & "\Espera\Import\Slave\SD_Zutatentext.CSV"
            strLocalFileNameZutaten = "C:\SD_Zutatentext.CSV"
            WriteToFile(strStartLineZutaten, strLocalFileNameZutaten)
            DelaymSeconds(1000)
            CopyFileToEspera(strLocalFileNameZutaten, strFileNameZutaten)

            strFileNameWerbetext = "\\" & ConfigurationManager.AppSettings("clnIPAddress") & "\Espera\Import\Slave\SD_Werbetext.CSV"
            strLocalFileNameWerbetext = "C:\SD_Werbetext.CSV"
            WriteToFile(strStartLineWerbetext, strLocalFileNameWerbetext)
            DelaymSeconds(1000)
            CopyFileToEspera(strLocalFileNameWerbetext, strFileNameWerbetext)

            strFileNameAufrufdaten = "\\" & ConfigurationManager.AppSettings("clnIPAddress") & "\Espera\Import\Slave\SD_AufrufDaten.CSV"
            strLocalFileNameAufrufdaten = "C:\SD_AufrufDaten.CSV"
            WriteToFile(strStartLineAufrufdaten, strLocalFileNameAufrufdaten)
            DelaymSeconds(1000)
            CopyFileToEspera(strLocalFileNameAufrufdaten, strFileNameAufrufdaten)

        Else

            ' Shown for an unknown code and for an inactive product, since both give an empty
            ' result.
            MessageBox.Show("There is not record for this product code or it is inactive", "Error")

        End If

    End Sub

#End Region
End Module
