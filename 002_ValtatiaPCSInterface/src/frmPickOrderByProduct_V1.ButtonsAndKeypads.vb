' Click handlers for the pick-order form's buttons and entry boxes. They adjust picked weight and
' quantity, connect to and disconnect from the machine, and set the product's customer, packing,
' tray, label, best-before and retail-ready options. Modal dialogs (numeric keyboard, data
' pickers, customer picker) hand their results back through shared globals such as g_strKeyboard,
' g_strTableDataSelected and g_lngCurrentCustomerOEMID, so each handler clears or sets the global
' before showing the dialog and reads it after the dialog closes. Connect starts the listener
' thread and timers, and disconnect or exit tears them down.
Imports System.Configuration
Imports System.Drawing.Printing
Imports System.Net.Sockets
Imports System.Threading
Imports Valtatia.Barcoding
Imports Valtatia.ExLabel.SDK
Imports Valtatia.Logging
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.PointOfService
Imports Neodynamic.SDK.ThermalLabel
Imports UnifiedAutomation.UaClient
Imports Wedderburn.SamPlus.Model.DTO
Imports System.Text.RegularExpressions
Imports System.Net.Http
Imports System.Net.Http.Formatting
Imports System.Data.SqlClient
Imports Valtatia.Barcoding.GS1
Imports UnifiedAutomation.UaBase
Imports UnifiedAutomation.UaBase.Windows
Imports Valtatia.Utilities

Partial Public Class frmPickOrderByProduct_V1
    Inherits System.Windows.Forms.Form

#Region "Module Variables And Objects"

#End Region

    ''' <summary>
    ''' Takes the order detail ID from column 0 of the details grid and the product code from column
    ''' 1 of the product grid, which are two separate grids. It resolves the product's EAN and then
    ''' its product ID. The operator is prompted for a weight only when that ID is positive.
    ''' </summary>
    Private Sub btnAdjustWGT_Click(sender As Object, e As EventArgs) Handles btnAdjustWGT.Click
        Try
            Dim lngOrderDetailID As Long
            Dim intQty As Integer

            lngOrderDetailID = grdPendingOrderDetails.ActiveRow.Cells(0).Value
            g_strCurrentProductCode = grdPendingProductOrders.ActiveRow.Cells(1).Value
            g_lngCurrentEAN = GetProductEAN13(g_strCurrentProductCode)
            g_lngCurrentProductID = GetProductID_SMS(g_strCurrentProductCode, g_lngCurrentEAN)
            m_sngCurrentWeight = 0

            If g_lngCurrentProductID > 0 Then
                Dim sngCurrentWeight As Single
                sngCurrentWeight = 0
                ' The keyboard form returns its entry through g_strKeyboard, so the global is
                ' emptied first; if it is still empty after the dialog closes, no weight is
                ' written.
                g_strKeyboard = ""
                Dim frmNumericKeyboard = New frmKeyboardNumeric()
                frmNumericKeyboard.lblPrompt.Text = "WGT PICKED:"
                frmNumericKeyboard.ShowDialog()
                frmNumericKeyboard.Dispose()
                If g_strKeyboard <> "" Then
                    ' The string is implicitly converted to Single, so "12.5" becomes 12.5; text
                    ' that is not a number throws and lands in the Catch below.
                    sngCurrentWeight = g_strKeyboard
                    UpdateOrderProductPickedWeight_SMS(lngOrderDetailID, g_lngCurrentProductID, sngCurrentWeight)
                    lblPrompt.Text = g_strCurrentProductDescription & " @ " & sngCurrentWeight & " Picked."
                    lblPrompt.BackColor = Control.DefaultBackColor
                    lblPrompt.ForeColor = Color.Green

                    ' Lets the green prompt repaint before the grid refresh runs.
                    Application.DoEvents()
                    RefreshOrdersDetailsGrid()
                End If
            Else
                ' Reached when GetProductID_SMS yields zero or less for this code and EAN pair.
                MsgBox("PCS and SMS Do not Match Product Information for Product" + vbNewLine _
                   + g_strCurrentProductCode & " " & g_strCurrentProductDescription + vbNewLine + "Please fix data and try again", vbExclamation, "Product Error")
            End If

        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                ' Error number 5 is swallowed silently; every other error is shown with its number
                ' and full exception text.
                Case 5
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the weight button, but it asks for a whole quantity and writes it through
    ''' UpdateOrderProductPicked_SMS.
    ''' </summary>
    Private Sub btnAdjustQty_Click(sender As Object, e As EventArgs) Handles btnAdjustQty.Click
        Try
            Dim lngOrderDetailID As Long
            Dim intQty As Integer

            lngOrderDetailID = grdPendingOrderDetails.ActiveRow.Cells(0).Value
            g_strCurrentProductCode = grdPendingProductOrders.ActiveRow.Cells(1).Value
            g_lngCurrentEAN = GetProductEAN13(g_strCurrentProductCode)
            g_lngCurrentProductID = GetProductID_SMS(g_strCurrentProductCode, g_lngCurrentEAN)
            m_sngCurrentWeight = 0

            If g_lngCurrentProductID > 0 Then
                Dim intCurrentQty As Int32
                intCurrentQty = 0
                g_strKeyboard = ""
                Dim frmNumericKeyboard = New frmKeyboardNumeric()
                frmNumericKeyboard.lblPrompt.Text = "QTY PICKED:"
                frmNumericKeyboard.ShowDialog()
                frmNumericKeyboard.Dispose()
                If g_strKeyboard <> "" Then
                    ' An empty entry skips the update below, as the weight button does.
                    intCurrentQty = g_strKeyboard
                    ' Implicit Integer conversion of the typed text rounds rather than truncates,
                    ' so an entry of "2.7" is stored as 3.
                    UpdateOrderProductPicked_SMS(lngOrderDetailID, g_lngCurrentProductID, intCurrentQty)
                    lblPrompt.Text = g_strCurrentProductDescription & " @ " & intCurrentQty & " Picked."
                    lblPrompt.BackColor = Control.DefaultBackColor
                    lblPrompt.ForeColor = Color.Green
                    Application.DoEvents()
                    RefreshOrdersDetailsGrid()
                End If

            Else
                MsgBox("PCS and SMS Do not Match Product Information for Product" + vbNewLine _
                       + g_strCurrentProductCode & " " & g_strCurrentProductDescription + vbNewLine + "Please fix data and try again", vbExclamation, "Product Error")
            End If

        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                Case 5
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Only the OK button of the confirmation starts DownloadProductToEspera; Cancel leaves
    ''' everything unchanged.
    ''' </summary>
    Private Sub btnDownloadProducts_Click(sender As Object, e As EventArgs) Handles btnDownloadProducts.Click
        Try
            Dim strMsgBox As String

            strMsgBox = "You are about to download all retail products to Espera Machine." & vbNewLine
            strMsgBox &= "It will take up to 10 minutes depends on your product list size." & vbNewLine
            strMsgBox &= "You only need to do it when using Espera Offline. Otherwise, click Send button for downloading current selecting product instead." & vbNewLine & vbNewLine
            strMsgBox &= "Are you sure you want to proceed?"
            If MsgBox(strMsgBox, MsgBoxStyle.OkCancel, "Download Confirmation") = MsgBoxResult.Ok Then
                DownloadProductToEspera()
            End If

        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Teardown order: stop the locking timer, release every order-detail lock, stop and dispose
    ''' the sync timer, send the stop frame, clear the weight flag, then reset the buttons and the
    ''' main timer.
    ''' </summary>
    Private Sub btnDisconnect_Click(sender As Object, e As EventArgs) Handles btnDisconnect.Click
        Try
            Dim strTemp As String
            Dim byteToSend() As Byte

            ' Wrapped in its own Try with an empty Catch so a failure here cannot stop the rest of
            ' the teardown; the unlock step below is guarded the same way.
            Try
                tmrLockingOrder.Enabled = False
            Catch ex As Exception

            End Try

            Try
                UnLockOrderDetailAll()
            Catch ex As Exception

            End Try

            ' Checked for Nothing because the sync timer may never have been created.
            If m_checkSyncTimer IsNot Nothing Then
                m_checkSyncTimer.Enabled = False
                m_checkSyncTimer.Dispose()
            End If

            If Not String.IsNullOrEmpty(txtProductCode.Text) Then
                ' The frame is STX, "z", ETX; Encoding.Unicode writes two bytes per character, so
                ' six bytes go to the stream. It is sent only while the product code box holds
                ' text.
                strTemp = ChrW(2) & "z" & ChrW(3)
                byteToSend = System.Text.Encoding.Unicode.GetBytes(strTemp)
                m_myNetworkStream.Write(byteToSend, 0, byteToSend.Length)
            End If
            ' The flag is cleared and the UI thread then blocks for two seconds before the
            ' controls change. The listener thread is not stopped or joined here; only its
            ' reference is dropped further down.
            m_blnStartGettingWeight = False
            System.Threading.Thread.Sleep(2000)

            btnConnect.Visible = True
            btnDisconnect.Visible = False
            btnSend.Visible = False
            btnSendUpdate.Visible = False
            tmrMain.Enabled = False
            ' The interval is reset while the timer is stopped; btnConnect_Click sets it to 2000
            ' again when it restarts the timer.
            tmrMain.Interval = 3000
            tmrMain.Stop()
            ' Clearing the reference lets the next connect create and start a fresh listener
            ' thread, since btnConnect_Click builds one only when this field is Nothing.
            m_ThreadGetWeight = Nothing
        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the connection and, unless DebugMode is true, waits for m_blnConnection before
    ''' enabling the locking timer, starting the listener thread, showing the connected buttons and
    ''' starting the main timer.
    ''' </summary>
    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click

        Try
            SetupConnection()
            If Not CBool(ConfigurationManager.AppSettings("DebugMode")) Then
                ' Pumps the message loop about every 10 ms (two 5 ms sleeps) until the connection
                ' flag turns True; this loop has no timeout.
                Do
                    System.Threading.Thread.Sleep(5)
                    Win32API.Sleep(5)
                    Application.DoEvents()
                Loop While m_blnConnection = False
            End If
            tmrLockingOrder.Enabled = True

            ' Guards against a second listener thread when Connect is pressed again without a
            ' disconnect in between.
            If m_ThreadGetWeight Is Nothing Then
                m_ThreadGetWeight = New Threading.Thread(AddressOf StartListen)
                m_ThreadGetWeight.Start()
            End If

            btnDisconnect.Visible = True
            btnSend.Visible = True
            btnSendUpdate.Visible = True
            btnConnect.Visible = False

            ' The timer is initialised before tmrMain starts at its 2000 ms interval.
            InitialiseTimer()
            tmrMain.Enabled = True
            tmrMain.Interval = 2000
            tmrMain.Start()

        Catch ex As Exception
            ' Any exception during connect is shown to the user.
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the taskbar and mouse first, so the shell is usable again even if a later step
    ''' fails. It then releases locks, runs the disconnect handler and closes the form.
    ''' </summary>
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Try
            SetTaskBarEnabled(True)
            SetMouseEnabled(True)


            Try
                UnLockOrderDetailAll()
            Catch ex As Exception

            End Try

            ' The disconnect handler is called directly with Nothing arguments. It catches and
            ' reports its own errors, so execution still reaches Close below.
            btnDisconnect_Click(Nothing, Nothing)
            Try
                ' The empty Catch also covers a sync timer that was never created, where reading
                ' Enabled would throw.
                If m_checkSyncTimer.Enabled Then
                    m_checkSyncTimer.Enabled = False
                    m_checkSyncTimer.Dispose()
                End If
            Catch ex As Exception

            End Try
            Close()

        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub
    ''' <summary>
    ''' Resets the customer code to 0, items per pack to 1 and the customer ID to 0 before the
    ''' picker opens, so a cancelled pick leaves these cleared defaults.
    ''' </summary>
    Private Sub txtCustomerCode_Click(sender As Object, e As EventArgs) Handles txtCustomerCode.Click
        Try
            g_strKeyboard = ""

            txtCustomerCode.Text = "0"
            txtItemsPerPack.Text = "1"
            lblCutomerDescription.Text = "No Customer Selected"
            g_lngCurrentCustomerOEMID = 0

            Dim frmSelectCustomerOEM As New frmSelectCustomerOEM

            frmSelectCustomerOEM.ShowDialog()
            ' The picker reports its choice through g_lngCurrentCustomerOEMID; any value above
            ' zero counts as a selection.
            If g_lngCurrentCustomerOEMID > 0 Then
                txtCustomerCode.Text = g_lngCurrentCustomerOEMID.ToString
                lblCutomerDescription.Text = g_strCurrentCustomerOEMDescription

                ' When the EsperaCodeFromEAN setting is "TRUE" in any letter case, the code is the
                ' EAN's last five digits followed by the customer ID. For example, EAN
                ' 9312345678905 with customer 12 gives "78905" & "12", which is 7890512. Otherwise
                ' the full EAN is used.
                If UCase(ConfigurationManager.AppSettings("EsperaCodeFromEAN")) = "TRUE" Then
                    g_lngCurrentEsperaCode = Microsoft.VisualBasic.Right(g_lngCurrentEAN.ToString, 5) & g_lngCurrentCustomerOEMID.ToString
                Else
                    g_lngCurrentEsperaCode = g_lngCurrentEAN.ToString
                End If
                txtProductCode.Text = g_strCurrentProductCode
                lblProductCodeEspera.Text = "Espera PID: " & g_lngCurrentEsperaCode.ToString
                ' The bypass-first-printer button is enabled only for customer IDs 5 and 10.
                If g_lngCurrentCustomerOEMID = 5 Or g_lngCurrentCustomerOEMID = 10 Then
                    btnBypassFirstPrinter.Enabled = True
                Else
                    btnBypassFirstPrinter.Enabled = False
                End If
            End If
        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        Finally
            ' The keyboard global is cleared on every exit path so the next dialog starts empty.
            g_strKeyboard = ""
        End Try
    End Sub

    ''' <summary>
    ''' The guard checks txtProductCode, but the database writes below are keyed by
    ''' g_strCurrentProductCode.
    ''' </summary>
    Private Sub txtPacksPerCarton_Click(sender As Object, e As EventArgs) Handles txtPacksPerCarton.Click
        Try
            g_strKeyboard = ""
            If txtProductCode.Text <> "" Then
                g_strKeyboard = ""
                Dim frmNumericKeyboard = New frmKeyboardNumeric()

                frmNumericKeyboard.lblPrompt.Text = "PACKS/CARTON: "
                frmNumericKeyboard.ShowDialog()
                frmNumericKeyboard.Dispose()
                ' The text box takes the raw entry before the integer conversion, so a non-numeric
                ' or empty entry is displayed but throws before any database update.
                txtPacksPerCarton.Text = g_strKeyboard

                'Update Packet Count into database
                g_intCurrentPacksCarton = txtPacksPerCarton.Text

                ' The packet count is written as a parameter to the Product row for this code,
                ' then to the production record for this computer, and both grids are reloaded.
                Dim strSQL As String = "UPDATE Product SET fldProductPackets = @fldProductPackets WHERE fldProductCode = @fldProductCode"

                Dim params As New List(Of SqlClient.SqlParameter)()

                params.Add(New SqlClient.SqlParameter("@fldProductPackets", g_intCurrentPacksCarton))
                params.Add(New SqlClient.SqlParameter("@fldProductCode", g_strCurrentProductCode))

                SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL, params.ToArray())

                'go into product production packet update as well
                clsDbPCSProductProduction.UpdateProductProductionMachinePacket(g_strCurrentProductCode, GetDomainComputer, g_intCurrentPacksCarton)
                FillGrid()
                FillGridProductionTarget()
            Else
                MsgBox("PLease Select Product First.", vbExclamation, "Product Selection Error")
            End If
        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        Finally
            g_strKeyboard = ""
        End Try
    End Sub

    ''' <summary>
    ''' The offset is only stored as the text box value; nothing is converted or saved to the
    ''' database here.
    ''' </summary>
    Private Sub txtPackageOffset_Click(sender As Object, e As EventArgs) Handles txtPackageOffset.Click
        Try
            g_strKeyboard = ""
            If txtProductCode.Text <> "" Then
                g_strKeyboard = ""
                Dim frmNumericKeyboard = New frmKeyboardNumeric()

                frmNumericKeyboard.lblPrompt.Text = "OFFSET: "
                frmNumericKeyboard.ShowDialog()
                frmNumericKeyboard.Dispose()
                txtPackageOffset.Text = g_strKeyboard
            Else
                MsgBox("PLease Select Product First.", vbExclamation, "Product Selection Error")
            End If
        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        Finally
            g_strKeyboard = ""
        End Try
    End Sub

    ''' <summary>
    ''' Cycles FRESH to FROZEN, then FROZEN to OFF when g_blnAllowBestBeforeOFF is set or back to
    ''' FRESH when it is not; any other caption resets to FRESH. Only FRESH sets g_blnCurrentFresh,
    ''' and only OFF disables the offset.
    ''' </summary>
    Private Sub btnFreshFrozen_Click(sender As Object, e As EventArgs) Handles btnFreshFrozen.Click
        If btnFreshFrozen.Text = "FRESH" Then
            btnFreshFrozen.Text = "FROZEN"
            btnFreshFrozen.BackColor = Color.Aqua
            g_blnCurrentFresh = False
            g_blnOffsetDisable = False
        ElseIf btnFreshFrozen.Text = "FROZEN" Then
            If g_blnAllowBestBeforeOFF Then
                btnFreshFrozen.Text = "OFF"
                g_blnCurrentFresh = False
                g_blnOffsetDisable = True
                btnFreshFrozen.BackColor = BackColor
            Else
                btnFreshFrozen.Text = "FRESH"
                g_blnCurrentFresh = True
                g_blnOffsetDisable = False
                btnFreshFrozen.BackColor = BackColor
            End If
        Else
            btnFreshFrozen.Text = "FRESH"
            g_blnCurrentFresh = True
            g_blnOffsetDisable = False
            btnFreshFrozen.BackColor = BackColor
        End If
        ' The best-before offset depends on the fresh flag, so it is recomputed after every
        ' toggle.
        g_intCurrentOffset = clsDbPCSProductExpiry.CheckBBD(g_strCurrentProductCode, g_blnCurrentFresh, g_strCurrentPackage)

        '#############################For Retail Ready Product
        g_strCurrentPackageRetailReady = ConvertNullToEmptyString(GetFieldFromTable("fldProductRetailReadyPackage", "Product", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"))
        ' A retail-ready package of "0" in the Product table counts as no package. Single quotes
        ' in the product code are doubled for the SQL literal, so O'Brien becomes O''Brien.
        If g_strCurrentPackageRetailReady = "0" Then
            g_strCurrentPackageRetailReady = ""
        End If
        g_intCurrentOffsetRetailReady = clsDbPCSProductExpiry.CheckBBD(g_strCurrentProductCode, g_blnCurrentFresh, g_strCurrentPackageRetailReady)
        '#############################

        UpdatePackageOffset()
        ' In OFF the offset box is forced to "0" and locked, after the offset update has already
        ' run.
        If g_blnOffsetDisable Then
            txtPackageOffset.Text = "0"
        End If
        txtPackageOffset.Enabled = Not g_blnOffsetDisable
    End Sub

    Private Sub txtPackTare_Click(sender As Object, e As EventArgs) Handles txtPackTare.Click
        SelectTare()
    End Sub

    ''' <summary>
    ''' The dialog reads g_strTableData to decide which list to show and returns its pick in
    ''' g_strTableDataSelected. UpdatePackageOffset runs even when the dialog is cancelled.
    ''' </summary>
    Private Sub btnTraySize_Click(sender As Object, e As EventArgs) Handles btnTraySize.Click
        Try
            Dim frmSelectData As New frmSelectData
            Dim intReturnValue As Int32

            frmSelectData.Size = New Size(500, 511)
            g_strTableData = "TraySize"
            intReturnValue = frmSelectData.ShowDialog(Me)
            ' ShowDialog returns a DialogResult, which is held as an Int32 and compared with OK.
            If intReturnValue = DialogResult.OK Then
                btnTraySize.Text = g_strTableDataSelected
            End If
            frmSelectData.Dispose()
            UpdatePackageOffset()
        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' No product check is made here. An empty or non-numeric entry fails the integer conversion
    ''' and is reported by the Catch before the retail-ready info is refreshed.
    ''' </summary>
    Private Sub txtItemsPerPack_Click(sender As Object, e As EventArgs) Handles txtItemsPerPack.Click
        Try
            g_strKeyboard = ""
            Dim frmNumericKeyboard = New frmKeyboardNumeric()
            frmNumericKeyboard.lblPrompt.Text = "ITEMS/PACK: "
            frmNumericKeyboard.ShowDialog()
            frmNumericKeyboard.Dispose()
            g_intCurrentItemsPerPacks = g_strKeyboard
            txtItemsPerPack.Text = g_intCurrentItemsPerPacks.ToString
            UpdateScreenRetailReadyProductInfo()

        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        Finally
            g_strKeyboard = ""
        End Try
    End Sub

    ''' <summary>
    ''' Choosing a package from the "Packing" list updates the current package and recomputes both
    ''' the normal and retail-ready best-before offsets, as the fresh/frozen toggle does.
    ''' </summary>
    Private Sub txtPackage_Click(sender As Object, e As EventArgs) Handles txtPackage.Click
        Try
            Dim frmSelectData As New frmSelectData
            Dim intReturnValue As Int32

            g_strTableData = "Packing"

            intReturnValue = frmSelectData.ShowDialog(Me)
            If intReturnValue = DialogResult.OK Then
                g_strCurrentPackage = g_strTableDataSelected
                txtPackage.Text = g_strTableDataSelected
                g_intCurrentOffset = clsDbPCSProductExpiry.CheckBBD(g_strCurrentProductCode, g_blnCurrentFresh, g_strCurrentPackage)

                '#############################For Retail Ready Product
                g_strCurrentPackageRetailReady = ConvertNullToEmptyString(GetFieldFromTable("fldProductRetailReadyPackage", "Product", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"))
                If g_strCurrentPackageRetailReady = "0" Then
                    g_strCurrentPackageRetailReady = ""
                End If
                g_intCurrentOffsetRetailReady = clsDbPCSProductExpiry.CheckBBD(g_strCurrentProductCode, g_blnCurrentFresh, g_strCurrentPackageRetailReady)
                '#############################
            End If
            frmSelectData.Dispose()
            UpdatePackageOffset()

        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' The caption comes from g_strLabelFormatName rather than g_strTableDataSelected, so it relies
    ''' on the picker setting that global. "GENERIC LABEL" in any letter case keeps the form colour;
    ''' every other format is shown in beige.
    ''' </summary>
    Private Sub btnLabelFormat_Click(sender As Object, e As EventArgs) Handles btnLabelFormat.Click
        Try
            Dim frmSelectData As New frmSelectData
            Dim intReturnValue As Int32

            g_strTableData = "Label"
            intReturnValue = frmSelectData.ShowDialog(Me)
            If intReturnValue = DialogResult.OK Then
                btnLabelFormat.Text = g_strLabelFormatName
                If g_strLabelFormatName.ToUpper = "GENERIC LABEL" Then
                    btnLabelFormat.BackColor = BackColor
                Else
                    btnLabelFormat.BackColor = Color.Beige
                End If
            End If
            frmSelectData.Dispose()
        Catch ex As Exception
            Dim lngErrorNumber As Long
            lngErrorNumber = Err.Number
            Select Case lngErrorNumber
                Case Else
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Enabling shows the product's retail-ready package in the package box when one exists, but it
    ''' leaves g_strCurrentPackage unchanged, and it disables both send buttons.
    ''' </summary>
    Private Sub btnRetailReady_Click(sender As Object, e As EventArgs) Handles btnRetailReady.Click
        If btnRetailReady.Text = "DISABLED" Then
            g_blnRetailReadyMode = True
            btnRetailReady.Text = "ENABLED"
            btnRetailReady.BackColor = Color.Beige

            '#############################For Retail Ready Product
            g_strCurrentPackageRetailReady = ConvertNullToEmptyString(GetFieldFromTable("fldProductRetailReadyPackage", "Product", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"))
            If g_strCurrentPackageRetailReady = "0" Then
                g_strCurrentPackageRetailReady = ""
            End If
            If g_strCurrentPackageRetailReady <> "" Then
                txtPackage.Text = g_strCurrentPackageRetailReady
            End If
            btnSend.Enabled = False
            btnSendUpdate.Enabled = False

        Else
            ' Disabling re-enables sending, hides the prompt and reloads the product data, then
            ' shows g_strCurrentPackage again in the package box.
            btnRetailReady.Text = "DISABLED"
            g_blnRetailReadyMode = False
            btnRetailReady.BackColor = BackColor
            btnSend.Enabled = True
            btnSendUpdate.Enabled = True
            lblPrompt.Text = ""
            lblPrompt.Visible = False

            clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, True)
            txtPackage.Text = g_strCurrentPackage
        End If
        ' Both branches end by recomputing the offset and refreshing the retail-ready screen info
        ' for the new mode.
        UpdatePackageOffset()
        UpdateScreenRetailReadyProductInfo()

    End Sub

End Class
