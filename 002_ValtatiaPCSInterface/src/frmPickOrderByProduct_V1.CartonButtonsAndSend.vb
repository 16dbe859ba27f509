' Handles the buttons and timers of the pick-order-by-product form. The handlers reset or manually
' set the packed quantity and weight of the selected product, make a product current, print a
' partial carton, reprint a label, refresh the grids and run the daily product sync. Selecting a
' product fills shared globals such as g_strCurrentProductCode, g_lngCurrentEsperaCode and
' g_intCurrentPacksCarton, which btnSend_Click and the partial-carton handler read later. Edits
' write both the PRODUCT row and a per-machine production record keyed by GetDomainComputer, then
' reload both grids. Send validates the form, writes command frames to m_myNetworkStream, waits
' for the device, then enables m_checkSyncTimer and tmrMain.
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Text
Imports System.Threading
Imports System.Timers
Imports Valtatia.BarcodeScanning
Imports Valtatia.Logging
Imports Valtatia.PCSInterface.mdlDecleration
Imports Valtatia.PCSInterface.mdlGeneralRoutines
Imports Valtatia.PCSInterface.mdlMain
Imports Valtatia.PCSInterface.MyAppSettingsModule
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.PointOfService
Imports SimpleIO

Partial Public Class frmPickOrderByProduct_V1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Zeroes the packed count and packed weight of the active row's product, both in PRODUCT and
    ''' in this computer's machine record, then reloads both grids. Nothing happens when no row is
    ''' active.
    ''' </summary>
    Private Sub btnClearProductItems_Click(sender As Object, e As EventArgs) Handles btnClearProductItems.Click

        Try

            If Not IsNothing(dgvProducts.ActiveRow) Then
                ' Column 0 of dgvProducts holds the product code used as the key for every update
                ' below.
                Dim strProductCode As String = dgvProducts.ActiveRow.Cells(0).Value

                Dim strSQL As String = "UPDATE PRODUCT SET fldProductPacked = 0, fldProductPackedWeight = 0 WHERE fldProductCode = @ProductCode"

                ' ExecuteDataset runs the UPDATE and its returned dataset is ignored. A Nothing
                ' code is sent as an empty string, so the parameter always has a value.
                SqlHelper.ExecuteDataset(g_strConnectionString, CommandType.Text, strSQL, New SqlParameter("@ProductCode", If(strProductCode, String.Empty)))

                ' The machine-level record is addressed by product code plus the domain computer
                ' name. Both quantity and weight are zeroed to match the PRODUCT row.
                mdlMain.UpdateProductProductionMachinePackedQTY(strProductCode, mdlGeneralRoutines.GetDomainComputer(), 0)
                mdlMain.UpdateProductProductionMachinePackedWeight(strProductCode, mdlGeneralRoutines.GetDomainComputer(), 0)

                FillGrid()
                FillGridProductionTarget()

            End If


        Catch ex As Exception
            ' Err.Number is the legacy VB error number that goes with the caught exception.
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the packed quantity from the on-screen numeric keyboard. g_strKeyboard is cleared
    ''' before the dialog, so a cancelled or empty entry leaves "" and skips the update.
    ''' </summary>
    Private Sub btnChangeProductItems_Click(sender As Object, e As EventArgs) Handles btnChangeProductItems.Click

        Try

            If Not IsNothing(dgvProducts.ActiveRow) Then

                Dim _frmKeyboard As New frmKeyboardNumeric
                g_strKeyboard = ""
                _frmKeyboard.ShowDialog()

                ' The non-short-circuit And still evaluates IsNumeric. An entry such as "12.5"
                ' passes, is stored via CDbl in PRODUCT and via CSng in the machine record.
                If g_strKeyboard <> "" And IsNumeric(g_strKeyboard) Then
                    ' The active row is read again after the modal dialog closes. tmrMain ticks
                    ' can run while the dialog pumps messages, and their FillGrid may change the
                    ' row.
                    If Not IsNothing(dgvProducts.ActiveRow) Then
                        Dim strProductCode As String = dgvProducts.ActiveRow.Cells(0).Value
                        Dim strSQL As String = "UPDATE PRODUCT SET fldProductPacked = @Packed WHERE fldProductCode = @ProductCode"

                        SqlHelper.ExecuteDataset(g_strConnectionString, CommandType.Text, strSQL, New SqlParameter("@Packed", CDbl(g_strKeyboard)), New SqlParameter("@ProductCode", If(strProductCode, String.Empty)))

                        mdlMain.UpdateProductProductionMachinePackedQTY(strProductCode, mdlGeneralRoutines.GetDomainComputer(), CSng(g_strKeyboard))

                        FillGrid()
                        FillGridProductionTarget()
                    End If

                End If

            Else
                MsgBox("Please Select a Row First. No Row Selected.", MsgBoxStyle.Exclamation, "Row Selection Error")
            End If


        Catch ex As Exception
            ' Any exception here, including a failed conversion or database error, shows the same
            ' no-row message.
            MsgBox("Please Select a Row First. No Row Selected.", MsgBoxStyle.Exclamation, "Row Selection Error")
        End Try

    End Sub

    ''' <summary>
    ''' Same keyboard flow as the quantity handler, but for packed weight. Unlike the quantity
    ''' handler, the grids are reloaded even when the entry is cancelled or not numeric.
    ''' </summary>
    Private Sub btnChangeProductItemsWeight_Click(sender As Object, e As System.EventArgs) Handles btnChangeProductItemsWeight.Click

        Try

            If Not IsNothing(dgvProducts.ActiveRow) Then

                Dim _frmKeyboard As New frmKeyboardNumeric
                g_strKeyboard = ""
                _frmKeyboard.ShowDialog()

                If g_strKeyboard <> "" And IsNumeric(g_strKeyboard) Then
                    If Not IsNothing(dgvProducts.ActiveRow) Then
                        Dim strProductCode As String = dgvProducts.ActiveRow.Cells(0).Value
                        Dim strSQL As String = "UPDATE PRODUCT SET fldProductPackedWeight = @PackedWeight WHERE fldProductCode = @ProductCode"

                        SqlHelper.ExecuteDataset(g_strConnectionString, CommandType.Text, strSQL, New SqlParameter("@PackedWeight", CDbl(g_strKeyboard)), New SqlParameter("@ProductCode", If(strProductCode, String.Empty)))

                        mdlMain.UpdateProductProductionMachinePackedWeight(strProductCode, mdlGeneralRoutines.GetDomainComputer(), CSng(g_strKeyboard))


                    End If

                End If

                FillGrid()
                FillGridProductionTarget()

            Else
                MsgBox("Please Select a Row First. No Row Selected.", MsgBoxStyle.Exclamation, "Row Selection Error")
            End If


        Catch ex As Exception
            MsgBox("Please Select a Row First. No Row Selected.", MsgBoxStyle.Exclamation, "Row Selection Error")
        End Try


    End Sub

    ''' <summary>
    ''' Makes the active product row the current product and fills the globals and text boxes that
    ''' btnSend_Click later validates and sends.
    ''' </summary>
    Private Sub btnUseCurrent_Click(sender As Object, e As EventArgs) Handles btnUseCurrent.Click

        Try

            ' The selection is reset first, so a lookup that throws further down does not leave
            ' values from the previous product mixed with the new one.
            ResetProductSelection(True)

            'Get the current row Product Code
            g_strCurrentProductCode = dgvProducts.ActiveRow.Cells(0).Value
            ' Column 1 of dgvProducts holds the description.
            g_strCurrentProductDescription = dgvProducts.ActiveRow.Cells(1).Value
            g_strCurrentProductRetailReadyDescription = GetProductRetailReadyDescription(g_strCurrentProductCode)

            g_lngCurrentEAN = GetProductEANCodeByCode(g_strCurrentProductCode)


            clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, False)

            'Update the Offset 
            UpdatePackageOffset()

            ' Builds the Espera PID. When the setting is TRUE, it is the last five digits of the
            ' EAN followed by the customer OEM ID, e.g. EAN 9312345678901 and OEM ID 12 give
            ' "78901" & "12" = 7890112. Otherwise it is the EAN itself.
            If UCase(ConfigurationManager.AppSettings("EsperaCodeFromEAN")) = "TRUE" Then
                g_lngCurrentEsperaCode = CLng(Strings.Right(g_lngCurrentEAN.ToString, 5) & g_lngCurrentCustomerOEMID.ToString)
            Else
                g_lngCurrentEsperaCode = CLng(g_lngCurrentEAN.ToString)
            End If


            txtProductCode.Text = g_strCurrentProductCode
            lblProductCodeEspera.Text = "Espera PID: " & g_lngCurrentEsperaCode.ToString

            ' The package value is looked up with a filter string built from the product code. A
            ' null field becomes an empty text box.
            txtPackage.Text = ConvertNullToEmptyString(GetFieldFromTable("fldProductPackage", "Product", "fldProductCode = '" & g_strCurrentProductCode & "'"))

            g_intCurrentPacksCarton = GetFieldFromTable("fldProductPackets", "PRODUCT", "fldProductCode = '" & g_strCurrentProductCode & "'")
            ' The packs per carton shown and later sent come from this computer's machine record,
            ' read through clsDbPCSProductProduction, replacing the PRODUCT value read on the line
            ' above.
            g_intCurrentPacksCarton = clsDbPCSProductProduction.GetProductProductionMachinePackets(g_strCurrentProductCode, mdlGeneralRoutines.GetDomainComputer())

            txtPacksPerCarton.Text = g_intCurrentPacksCarton.ToString

            UpdatePackageOffset()
            FillGrid()
            FillGridProductionTarget()

        Catch ex As Exception
            Dim intError As Integer
            intError = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub


    ''' <summary>
    ''' Records a partial carton for the active row. It reads this machine's packed quantity and
    ''' weight, updates the level count, inserts a transaction and clears the packed counters. It
    ''' then restores the current product from txtProductCode. The grids reload in Finally whether
    ''' or not this succeeds.
    ''' </summary>
    Private Sub btnPrintPartialCarton_Click(sender As Object, e As EventArgs) Handles btnPrintPartialCarton.Click

        Try

            If (Not IsNothing(dgvProducts.ActiveRow)) Then

                Dim strProductCode As String
                Dim intItemsPacked As Integer
                Dim sngWeightPacked As Single

                strProductCode = dgvProducts.ActiveRow.Cells(0).Value
                ' The row's product becomes current for the steps below, even if txtProductCode
                ' names another product. That product is restored further down.
                mdlDecleration.g_strCurrentProductCode = strProductCode

                clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, False)

                'Update the Offset 
                UpdatePackageOffset()

                intItemsPacked = GetFieldFromTable("fldProductPacked", "PRODUCT", "fldProductCode = '" & g_strCurrentProductCode & "'")
                sngWeightPacked = GetFieldFromTable("fldProductPackedWeight", "PRODUCT", "fldProductCode = '" & g_strCurrentProductCode & "'")


                'Get the quantity that was packed, sent and now already PACKED at least once
                intItemsPacked = CInt(clsDbPCSProductProduction.GetProductProductionMachinePackedQTY(g_strCurrentProductCode, mdlGeneralRoutines.GetDomainComputer()))
                ' The per-machine quantity and weight read here replace the PRODUCT values read
                ' just above, and they are what gets recorded.
                sngWeightPacked = clsDbPCSProductProduction.GetProductProductionMachinePackedWeight(g_strCurrentProductCode, mdlGeneralRoutines.GetDomainComputer())

                UpdateProductLevelCount(clsMethods.AddleadingZeros(g_strCurrentProductCode, 4), sngWeightPacked, 1)

                ' When a pack holds several items, the pack count becomes an item count, e.g. 6
                ' packs at 4 items per pack gives 24 passed to InsertTransaction.
                If g_intCurrentItemsPerPacks > 1 Then
                    intItemsPacked = intItemsPacked * g_intCurrentItemsPerPacks
                End If

                ' The transaction must be written before ResetProductPacked clears the counters.
                ' Reversing these steps would record zero.
                InsertTransaction(sngWeightPacked, intItemsPacked)

                'Reset Product Fields
                ResetProductPacked(g_strCurrentProductCode)

                ' If the text box still holds a valid code, that product is reloaded as current.
                ' Otherwise the selection is reset.
                If (CheckProductCodeValid(txtProductCode.Text) = True) Then
                    g_strCurrentProductCode = txtProductCode.Text

                    'Get the current data No update
                    clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, False)
                    'Update the Offset 
                    UpdatePackageOffset()
                Else
                    'Reset Product Fields - Condition - No refresh
                    ResetProductSelection(True)
                End If

            End If

        Catch ex As Exception
            Dim intError As Integer
            intError = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The grids reload even after an exception, so the screen reflects whatever was
            ' written before the failure.
            FillGrid()
            FillGridProductionTarget()
        End Try

    End Sub

    Private Sub btnReprintProductCarton_Click(sender As Object, e As EventArgs) Handles btnReprintProductCarton.Click

        Try

            ' Reprints the label through mdlGeneralLabel with the two flags as given.
            mdlGeneralLabel.OpenBoningRoomLabelAndPrint(True, False)

        Catch ex As Exception
            Dim intError As Integer
            intError = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    ''' <summary>
    ''' Periodic refresh, run every 2000 ms once btnSend_Click has started tmrMain. It is skipped
    ''' entirely while g_blnGridRefreshOn is True, including the night-shift best-before check.
    ''' </summary>
    Private Sub tmrMain_Tick(sender As Object, e As EventArgs) Handles tmrMain.Tick

        Try

            If g_blnGridRefreshOn = False Then

                FillGrid()
                FillGridProductionTarget()

                CheckNightShiftBestBeforeLogic()
            End If

        Catch ex As Exception
            Dim intError As Integer
            intError = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub tmrSchedule_Tick(sender As Object, e As EventArgs) Handles tmrSchedule.Tick
        Try
            ' The timer is stopped while the tick runs so a slow DownloadProductToEspera cannot
            ' start a second tick. The Finally block turns it back on even if parsing or the sync
            ' fails, and any exception here is written to the trace log.
            tmrSchedule.Enabled = False
            If g_blnSyncSchedule Then

                Dim strCurrentTime As String
                Dim datLastSynced As Date


                ' Current time is formatted as 12-hour "hh:mm tt", e.g. "02:30 PM".
                ' g_strScheduleTime must match that text exactly, including the culture's AM/PM
                ' designator, and a tick must land inside that minute.
                strCurrentTime = Date.Now.ToString("hh:mm tt")
                ' LastSynced must be in exactly this format. A malformed value throws on every
                ' tick, the error is traced, and no sync runs until the value is corrected.
                datLastSynced = DateTime.ParseExact(g_AppSettings.LastSynced, "dd/MM/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.CurrentCulture)


                ' The dates are compared as "dd/MM/yyyy" text, giving at most one sync per
                ' calendar day. A later tick in the same minute sees today's date in LastSynced
                ' and skips.
                If strCurrentTime = g_strScheduleTime And Date.Now.ToString("dd/MM/yyyy") <> datLastSynced.ToString("dd/MM/yyyy") Then

                    DownloadProductToEspera()

                    ' LastSynced is saved only after DownloadProductToEspera returns. If the
                    ' download throws, nothing is saved, so the next tick in the same minute tries
                    ' again.
                    g_AppSettings.LastSynced = Date.Now.ToString("dd/MM/yyyy hh:mm:ss tt")
                    g_AppSettings.SaveSettings()

                    Me.Text = "PCS - Espera Interface     Version: " & System.Windows.Forms.Application.ProductVersion & "       Last Synced: " & g_AppSettings.LastSynced
                End If

            End If
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("Scheduled sync failed: " & ex.ToString())
        Finally
            tmrSchedule.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Validates the config code, selected order row, packs per carton and offset, exiting early on
    ''' the first failure. It then writes product data to the machine, waits for it to apply, sends
    ''' the selection frame and starts the sync and refresh timers.
    ''' </summary>
    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click

        Try

            Dim intItemsSent As Integer

            intItemsSent = 0

            ' The non-short-circuit Or evaluates every test. The code is rejected when it is "0",
            ' empty or not numeric.
            If txtCustomerCode.Text = "0" Or Not IsNumeric(txtCustomerCode.Text) = True Or txtCustomerCode.Text = "" Then
                MsgBox("Config Code not Selected, Please Update Config Code and Try Again!", MsgBoxStyle.Exclamation, "Config Code Error")
                Exit Sub
            End If

            Try
                'Get Selected Company Details
                g_lngCurrentCustomerSMSID = Me.grdPendingOrderDetails.ActiveRow.Cells(1).Value
                g_strCurrentCustomerSMS = Me.grdPendingOrderDetails.ActiveRow.Cells(2).Value
                Dim intAllocatedTrays As Integer = Me.grdPendingOrderDetails.ActiveRow.Cells(3).Value
                Dim intPackedTrays As Integer = Me.grdPendingOrderDetails.ActiveRow.Cells(4).Value
                g_intNumOfRemainingTrays = intAllocatedTrays - intPackedTrays



            Catch ex As Exception
                MessageBox.Show("Invalid Company. Please select it.")
                Exit Sub
            End Try


            Try
                ' Integer.Parse throws on blank or non-integer text, which is caught here. Zero
                ' parses, so it is rejected separately.
                g_intCurrentPacksCarton = Integer.Parse(txtPacksPerCarton.Text.Trim)
                If g_intCurrentPacksCarton = 0 Then
                    MessageBox.Show("Please re-enter Pack per Carton.")
                    Exit Sub
                End If
            Catch ex As Exception
                MessageBox.Show("Invalid Pack per Carton. Please re-enter it.")
                Exit Sub
            End Try

            Try
                ' The pack-on-date offset is fixed at 0, so the final offset equals the typed
                ' package offset, e.g. "3" gives 3 + 0 = 3.
                g_intCurrentPackOnDateOffset = 0

            Catch ex As Exception
                MessageBox.Show("Invalid Package On Date Offset. Please re-enter it.")
                Exit Sub
            End Try


            Try
                g_intFinalOffset = Integer.Parse(txtPackageOffset.Text.Trim)
                g_intFinalOffset = g_intFinalOffset + g_intCurrentPackOnDateOffset

            Catch ex As Exception
                MessageBox.Show("Invalid Offset. Please re-enter it.")
                Exit Sub
            End Try

            If txtPackTare.Text = "" Then
                g_sngCurrentTareWeight = 0
            Else
                ' Implicit String-to-Single conversion. Non-numeric tare text throws into the
                ' outer handler.
                g_sngCurrentTareWeight = txtPackTare.Text
            End If


            lblPrompt.Text = "Please Wait Sending Data To Espera ... "
            lblPrompt.ForeColor = Color.Red
            lblPrompt.BackColor = SystemColors.Control
            lblPrompt.Visible = True

            ' Both send buttons are disabled and DoEvents paints the prompt before the long
            ' delays. The outer Finally re-enables them on every path.
            btnSend.Enabled = False
            btnSendUpdate.Enabled = False

            Application.DoEvents()

            If Not String.IsNullOrEmpty(txtProductCode.Text) Then
                SetProductDefaultValuesForEsperaMachineProductPacking(txtProductCode.Text, GetDomainComputer)
            End If

            'Update Company_Production Table
            UpdateCompanyProduction(mdlGeneralRoutines.GetDomainComputer, g_strCurrentProductCode, CInt(g_lngCurrentCustomerSMSID), CInt(txtCustomerCode.Text), g_intLabelFormatID)

            'Set the Machine to Print mode
            Dim strData As String = Chr(2) & "826[0]1|S" & Chr(92) & Chr(3)   '- Printing Mode : '
            ' The frame is wrapped in Chr(2) and Chr(3) and encoded with Encoding.Unicode, two
            ' bytes per character, before being written raw to the device stream.
            Dim arrByteData() As Byte = System.Text.Encoding.Unicode.GetBytes(strData)
            m_myNetworkStream.Write(arrByteData, 0, arrByteData.Length)

            mdlGeneralRoutines.DelaymSeconds(1000)

            ' Downloads the product with the Espera PID computed when the product was selected.
            DownloadProductToEsperaFieldsOverride(g_lngCurrentEsperaCode)

            lblPrompt.Text = "Please Wait Updating Data in Espera ... "
            Application.DoEvents()

            ' For one client name, the handler waits on the machine's import share, built from the
            ' clnIPAddress setting, and then pauses a fixed 3 s. Every other client waits a fixed
            ' 5 s.
            If g_strClientName.Trim.ToUpper = "MELTENEX" Then
                Dim strEsperaFilePath As String = "\\" & ConfigurationManager.AppSettings("clnIPAddress") & "\Espera\Import\Slave\"

                Try
                    ' The loop polls every 500 ms until the import file is gone, for at most the
                    ' device timeout. An exception from the check ends the wait, and a fixed 3 s
                    ' pause follows.
                    Dim dtmWaitUntil As DateTime = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
                    Do While DoesEsperaFileExist(strEsperaFilePath) AndAlso DateTime.Now < dtmWaitUntil
                        mdlGeneralRoutines.DelaymSeconds(500)
                    Loop
                Catch ex As Exception

                End Try

                mdlGeneralRoutines.DelaymSeconds(3000)

            Else
                mdlGeneralRoutines.DelaymSeconds(5000)

            End If


            btnSend.Enabled = True
            btnSendUpdate.Enabled = True

            lblPrompt.Visible = False

            ' m_checkSyncTimer is stopped while the selection frames go out, and is restarted
            ' below with an 8000 ms interval.
            m_checkSyncTimer.Enabled = False

            If g_intCurrentPacksCarton = 0 Then
                MsgBox("Cartons Per Pack Cannot Be Zero, Please Update Setup Data and Try Again!", MsgBoxStyle.Exclamation, "Cartons Per Pack Error")
            Else

                If Not String.IsNullOrEmpty(txtProductCode.Text) Then

                    'Set the Machine to Print mode
                    strData = Chr(2) & "824[0]1|" & "\" & "1[1]0|" & g_lngCurrentEsperaCode.ToString & "\1[1]1|0" & "\824[0]0|\" & Chr(3)   '- Printing Mode : '
                    ' This frame carries the Espera PID and is written twice, 1000 ms apart.
                    arrByteData = System.Text.Encoding.Unicode.GetBytes(strData)
                    m_myNetworkStream.Write(arrByteData, 0, arrByteData.Length)

                    mdlGeneralRoutines.DelaymSeconds(1000)
                    m_myNetworkStream.Write(arrByteData, 0, arrByteData.Length)

                    Try

                        ' The log is written on its own thread. Its inputs go through
                        ' clsWriteLog's shared fields, so they must be set before Start. A missing
                        ' LogFilePath setting throws here, after the frames have already been
                        ' sent.
                        m_ThreadLog = New Threading.Thread(AddressOf m_clsWriteLogThread.WriteLog)
                        clsWriteLog.strFilePath = ConfigurationManager.AppSettings("LogFilePath").ToString()
                        clsWriteLog.strLogDetails = "[" & Format(Now, "HH:mm:ss.ff") & "]" & "RX : " & strData
                        clsWriteLog.blnIsSender = True
                        m_ThreadLog.Start()

                    Catch ex As Exception

                        Dim intError As Integer

                        intError = Err.Number
                        MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)


                    End Try

                End If

                m_checkSyncTimer.Interval = 8000
                m_checkSyncTimer.Enabled = True

            End If

            btnSend.Enabled = True
            btnSendUpdate.Enabled = True
            m_strLastProductCode = g_strCurrentProductCode 'Used to clear the Items Packer quantity in the other method
            m_lngLastSelectedCompanyID = g_lngCurrentCustomerSMSID 'Used to clear the Items Packer quantity in the other method
            Me.m_intCurrentSelectedCompanyRowIndex = 0

            ' tmrMain is started only if it is not already running, with a 2000 ms interval.
            If Not tmrMain.Enabled Then

                tmrMain.Enabled = True
                tmrMain.Interval = 2000
                tmrMain.Start()

            End If

        Catch ex As Exception
            Dim intError As Integer
            intError = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Finally also runs after the early Exit Sub validation paths, so the buttons are
            ' re-enabled and the prompt hidden however the handler ends.
            btnSend.Enabled = True
            btnSendUpdate.Enabled = True
            lblPrompt.Visible = False
        End Try
    End Sub

End Class
