' Lets the operator pick the current product, from a list dialog or by typing its code, and asks
' for packs per carton when the machine has none stored. It also picks the tare, shows the
' product's details and refreshes two grids of per-machine production totals. It writes packed
' counts, packed weights and running production totals to the Product table and to per-machine
' production rows. The dialogs and this form pass values through shared globals, above all
' g_strKeyboard and the g_strCurrentProduct* fields. The expected order is: reset, dialog, load
' machine defaults, packs prompt, product data load, then screen and grid refresh.
' GetDomainComputer supplies the machine key used by every per-machine read, write and grid query.
Imports System.Threading
Imports System.Timers.Timer
Imports Valtatia.PCSInterface.clsDbPCSProduct
Imports System.Net.Mail
Imports SimpleIO
Imports System.Configuration.ConfigurationSettings
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declercations"

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Shows frmSelectProduct, which is expected to fill g_strCurrentProductCode and its
    ''' description, since both are cleared before the dialog and checked after it. If the dialog
    ''' returns OK but leaves the code empty, the code takes the invalid-code branch.
    ''' </summary>
    Private Sub SelectProductCode()
        Try

            ' The keypad text is cleared first so that text left by an earlier dialog is never
            ' read as this dialog's answer.
            g_strKeyboard = ""
            Call ResetProductSelection(False)
            g_strCurrentProductCode = ""
            g_strCurrentProductDescription = ""
            g_strCurrentProductRetailReadyDescription = ""
            ' Items per pack 1 and packs 0 are set before the dialog, and these are the values the
            ' screen shows again if the user cancels.
            txtItemsPerPack.Text = "1"
            g_intCurrentPacksCarton = 0
            g_intCurrentItemsPerPacks = 1
            Dim frmSelect As System.Windows.Forms.Form
            frmSelect = New frmSelectProduct
            ' Only an OK result goes on to load the product. Any other result blanks the code and
            ' description boxes.
            If frmSelect.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If g_strCurrentProductCode <> "" Then
                    txtProductCode.Text = g_strCurrentProductCode
                    lblProductDescription.Text = g_strCurrentProductDescription

                    lblProductCodeEspera.Text = "Espera Product Code " & g_lngCurrentEsperaCode.ToString

                    ' Loads machine-specific defaults keyed by product code and machine name. The
                    ' production-table calls below and the grid queries use the same key.
                    SetProductDefaultValuesForEsperaMachineProductPacking(g_strCurrentProductCode, GetDomainComputer)
                    g_intCurrentPacksCarton = GetFieldFromTable("fldProductPackets", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")

                    ' The zero check below uses the per-machine packets value. A zero value means
                    ' packs per carton has not been set for this product on this machine.
                    g_intCurrentPacksCarton = clsDbPCSProductProduction.GetProductProductionMachinePackets(g_strCurrentProductCode, GetDomainComputer)

                    If g_intCurrentPacksCarton = 0 Then ' Has the packets/unit been entered?
                        ' The numeric keypad returns its entry through g_strKeyboard. Clearing it
                        ' just before the dialog means that closing the keypad without typing
                        ' parses as empty.
                        g_strKeyboard = ""
                        Dim frmKeyboard As New frmKeyboardNumeric
                        frmKeyboard.lblPrompt.Text = "PACKS/CARTON: "
                        frmKeyboard.ShowDialog()
                        frmKeyboard.Dispose()
                        ' The keypad result is converted from text to Integer here. An empty or
                        ' non-numeric entry leaves the packs at 0, and neither table gets the
                        ' packs value.
                        Dim blnPacksEntered As Boolean = Integer.TryParse(g_strKeyboard, g_intCurrentPacksCarton)
                        txtPacksPerCarton.Text = g_intCurrentPacksCarton
                        If blnPacksEntered Then
                            ' If(..., "") passes an empty string instead of Nothing. A parameter
                            ' whose value is Nothing is treated by ADO.NET as not supplied, and
                            ' the command fails.
                            Dim strSQLString As String = "UPDATE Product SET fldProductPackets = @Packets" & _
                                                  " WHERE fldProductCode = @ProductCode"
                            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQLString, _
                                                      New SqlParameter("@Packets", g_intCurrentPacksCarton), _
                                                      New SqlParameter("@ProductCode", If(g_strCurrentProductCode, "")))
                            ' The same packs value goes to the per-machine row. The next selection
                            ' of this product on this machine therefore reads a non-zero value and
                            ' skips the prompt.
                            clsDbPCSProductProduction.UpdateProductProductionMachinePacket(g_strCurrentProductCode, GetDomainComputer, g_intCurrentPacksCarton)
                        End If
                    End If
                    ' This runs after the packs value is saved and before the screen and grid
                    ' refresh calls, which read the current-product globals.
                    clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, True)

                    UpdateScreenRetailReadyProductInfo()

                    ' FillGrid redraws at most once per second. FillGridProductionTarget redraws
                    ' on every call.
                    FillGrid()
                    FillGridProductionTarget()
                Else
                    ' The dialog returned OK with no code. The screen and the packing globals go
                    ' back to their empty defaults before the warning.
                    txtProductCode.Text = ""
                    lblProductDescription.Text = ""
                    lblProductCodeEspera.Text = ""
                    txtItemsPerPack.Text = "1"
                    g_strCurrentProductRetailReadyDescription = ""
                    MsgBox("Product code is invalid." & vbCrLf & "Please enter a new product code and try again.", MsgBoxStyle.Exclamation, "Data Entry Error")
                    g_intCurrentPacksCarton = 0
                    g_intCurrentItemsPerPacks = 1
                End If
            Else
                txtProductCode.Text = ""
                lblProductDescription.Text = ""
                g_strCurrentProductRetailReadyDescription = ""
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' after its globals have been read.
            frmSelect.Dispose()

            ' This runs on every path, cancel included. After a cancel the packs box shows 0 and
            ' the items box shows 1, from the resets above.
            txtPacksPerCarton.Text = g_intCurrentPacksCarton
            txtPackTare.Text = g_sngDefaultTareWeight
            txtPackage.Text = g_strCurrentPackage
            ' ShowProductDetails also refreshes both grids in its Finally. A FillGrid call that
            ' comes within a second of the one above does nothing, because of its timer.
            ShowProductDetails()
            UpdateScreenRetailReadyProductInfo()
            txtItemsPerPack.Text = "1"
        Catch ex As Exception
            ' Any failure in the selection goes to this message box. The Finally still clears the
            ' keypad text.
            Dim ex_code As Integer
            ex_code = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                     "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            g_strKeyboard = ""
        End Try
    End Sub

    ''' <summary>
    ''' Like SelectProductCode, but the code is typed on frmKeyboard and accepted only if
    ''' CheckProductCodeActive approves it. Unlike the list version, it does not clear the
    ''' current-product globals before the dialog, and it fills the screen fields itself after
    ''' loading the product data.
    ''' </summary>
    Private Sub SelectProductCodeByKeyboard()
        Try
            g_strKeyboard = ""
            Call ResetProductSelection(False)
            Dim frmSelect As System.Windows.Forms.Form
            frmSelect = New frmKeyboard
            If frmSelect.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' g_strKeyboard holds the typed text here. It becomes the current product code
                ' only when the active check passes.
                If mdlMain.CheckProductCodeActive(g_strKeyboard) Then
                    g_strCurrentProductCode = g_strKeyboard

                    SetProductDefaultValuesForEsperaMachineProductPacking(g_strCurrentProductCode, GetDomainComputer)
                    g_intCurrentPacksCarton = GetFieldFromTable("fldProductPackets", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")

                    ' As in the list path, the per-machine packets value decides below whether the
                    ' packs prompt appears.
                    g_intCurrentPacksCarton = clsDbPCSProductProduction.GetProductProductionMachinePackets(g_strCurrentProductCode, GetDomainComputer)

                    If g_intCurrentPacksCarton = 0 Then ' Has the packets/unit been entered?
                        g_strKeyboard = ""
                        Dim frmKeyboard As New frmKeyboardNumeric
                        frmKeyboard.lblPrompt.Text = "PACKS/CARTON: "
                        frmKeyboard.ShowDialog()
                        frmKeyboard.Dispose()
                        ' The keypad result is converted from text to Integer here. An empty or
                        ' non-numeric entry leaves the packs at 0, and neither table gets the
                        ' packs value.
                        Dim blnPacksEntered As Boolean = Integer.TryParse(g_strKeyboard, g_intCurrentPacksCarton)
                        txtPacksPerCarton.Text = g_intCurrentPacksCarton
                        If blnPacksEntered Then
                            Dim strSQLString As String = "UPDATE Product SET fldProductPackets = @Packets" & _
                                                  " WHERE fldProductCode = @ProductCode"
                            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQLString, _
                                                      New SqlParameter("@Packets", g_intCurrentPacksCarton), _
                                                      New SqlParameter("@ProductCode", If(g_strCurrentProductCode, "")))
                            clsDbPCSProductProduction.UpdateProductProductionMachinePacket(g_strCurrentProductCode, GetDomainComputer, g_intCurrentPacksCarton)
                        End If
                    End If
                    ' The screen fields below are filled after this call, from the globals as they
                    ' stand once it returns.
                    clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, True)

                    ' Only this path copies the package offset to its text box.
                    txtPackageOffset.Text = g_intCurrentOffset.ToString
                    txtProductCode.Text = g_strCurrentProductCode
                    lblProductDescription.Text = g_strCurrentProductDescription

                    lblProductCodeEspera.Text = "Espera Product Code " & g_lngCurrentEsperaCode.ToString

                    txtPacksPerCarton.Text = g_intCurrentPacksCarton
                    txtPackTare.Text = g_sngDefaultTareWeight
                    txtPackage.Text = g_strCurrentPackage

                Else
                    ' The code is unknown or inactive, so the screen and packing globals are reset
                    ' and the user is warned.
                    txtProductCode.Text = ""
                    lblProductDescription.Text = ""
                    lblProductCodeEspera.Text = ""
                    txtItemsPerPack.Text = "1"
                    g_strCurrentProductRetailReadyDescription = ""
                    MsgBox("Product code is invalid." & vbCrLf & "Please enter a new product code and try again.", MsgBoxStyle.Exclamation, "Data Entry Error")
                    g_intCurrentPacksCarton = 0
                    g_intCurrentItemsPerPacks = 1
                End If
            Else
                ' On cancel the code text box is cleared. ShowProductDetails then shows blank
                ' labels, because it blanks them when either the text box or the global code is
                ' empty.
                txtProductCode.Text = ""
                lblProductDescription.Text = ""
                g_strCurrentProductRetailReadyDescription = ""
            End If


            ' The keyboard form is disposed only after g_strKeyboard has been read. The Finally
            ' clears that text for the next dialog.
            frmSelect.Dispose()

            ' On every outcome the details labels and both grids are refreshed, and items per pack
            ' goes back to 1.
            ShowProductDetails()
            UpdateScreenRetailReadyProductInfo()
            txtItemsPerPack.Text = "1"
        Catch ex As Exception
            Dim ex_code As Integer
            ex_code = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                     "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            g_strKeyboard = ""
        End Try
    End Sub

    ''' <summary>
    ''' The tare is zeroed before the dialog. On cancel the previous tare is restored, so it matches
    ''' the tare box and description, which keep their old text.
    ''' </summary>
    Private Sub SelectTare()
        Try
            g_strKeyboard = ""
            Dim sngPreviousTare As Single = g_sngCurrentTareWeight
            ' frmSelectTareWeight is expected to set g_sngCurrentTareWeight and
            ' g_strCurrentTareDescription. If it returns OK without setting a weight, the tare box
            ' shows 0.
            g_sngCurrentTareWeight = 0
            Dim frmKeyboard As New frmSelectTareWeight
            If frmKeyboard.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                txtPackTare.Text = g_sngCurrentTareWeight
                lblTareDescription.Text = g_strCurrentTareDescription
            Else
                g_sngCurrentTareWeight = sngPreviousTare
            End If
            ' The tare dialog is disposed on both OK and cancel.
            frmKeyboard.Dispose()
        Catch ex As Exception
            Dim ex_code As Integer
            ex_code = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                     "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            g_strKeyboard = ""
        End Try
    End Sub

    Private Sub btnDownloadProducts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownloadProducts.Click
        Try
            ' Any answer other than OK returns before the download starts. Errors raised by
            ' DownloadProductToEspera surface in the message box below.
            If MsgBox("You are about to download all retail products to Espera Machine." & vbCrLf &
                      "It will take up to 10 minutes depends on your product list' size." & vbCrLf &
                      "You only need to do it when using Espera Offline. Otherwise, click Send button for downloading current selecting product instead." & vbCrLf & vbCrLf &
                      "Are you sure you want to proceed?", MsgBoxStyle.OkCancel, "Download Confirmation") <> MsgBoxResult.Ok Then Return

            DownloadProductToEspera()
        Catch ex As Exception
            Dim ex_code As Integer
            ex_code = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                     "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Blanks the detail labels when either the global code or the code text box is empty.
    ''' Otherwise it reads the product row and formats its level and weight.
    ''' </summary>
    Private Sub ShowProductDetails()
        Try
            If g_strCurrentProductCode = "" Or txtProductCode.Text = "" Then
                lblProductCode.Text = "Product Code: "
                lblProductDescTitle.Text = "Product Description:"
                lblProductDesc.Text = ""
                lblProductLevel.Text = "Product Level: "
                lblProductWeight.Text = "Product Weight: "
            Else
                Dim drData As DataRow
                ' A failure in the product row lookup or a missing column goes to the catch. The
                ' grids are still refreshed in Finally.
                drData = GetProductDataRow(g_strCurrentProductCode)
                lblProductCode.Text = "Product Code: " & g_strCurrentProductCode
                lblProductDescTitle.Text = "Product Description:"
                lblProductDesc.Text = g_strCurrentProductDescription
                ' Format "0" shows the level as a whole number, so 3 shows as "3". Format "0.00"
                ' shows the weight with two decimals, so 1.5 becomes "1.50".
                lblProductLevel.Text = "Product Level: " & Format(drData.Item("fldProductLevel"), "0")
                lblProductWeight.Text = "Product Weight: " & Format(drData.Item("fldProductLevelWeight"), "0.00")

            End If
        Catch ex As Exception
            Dim ex_code As Integer
            ex_code = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                     "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The grids are refreshed on both branches and after an error, so callers do not have
            ' to refresh them.
            FillGrid()
            FillGridProductionTarget()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the per-machine packed quantity and packed weight to 0. It does not write the Product
    ''' table's packed columns, which UpdateProductPacked and UpdateProductPackedWeight do.
    ''' </summary>
    Public Sub ResetProductPacked(ByVal strCurrentProductCode As String)
        Try
            UpdateProductProductionMachinePackedQTY(strCurrentProductCode, GetDomainComputer(), 0)
            UpdateProductProductionMachinePackedWeight(strCurrentProductCode, GetDomainComputer(), 0)

        Catch ex As Exception
            Dim ex_code As Integer
            ex_code = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                     "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Stores an absolute packed count, not an increment, in both Product.fldProductPacked and the
    ''' per-machine row. If the first write throws, the second is skipped and the error is shown.
    ''' </summary>
    Public Sub UpdateProductPacked(ByVal strCurrentProductCode As String, ByVal intQTY As Integer)
        Try
            Dim strSQLString As String = "UPDATE Product SET fldProductPacked = @Packed" & _
                                         " WHERE fldProductCode = @ProductCode"
            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQLString, _
                                      New SqlParameter("@Packed", intQTY), _
                                      New SqlParameter("@ProductCode", If(strCurrentProductCode, "")))
            UpdateProductProductionMachinePackedQTY(strCurrentProductCode, GetDomainComputer(), intQTY)

        Catch ex As Exception
            Dim ex_code As Integer
            ex_code = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                     "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as UpdateProductPacked, for packed weight. The product table is written first,
    ''' then the per-machine row.
    ''' </summary>
    Public Sub UpdateProductPackedWeight(ByVal strCurrentProductCode As String, ByVal sngWeight As Single)
        Try
            Dim strSQLString As String = "UPDATE Product SET fldProductPackedWeight = @PackedWeight" & _
                                         " WHERE fldProductCode = @ProductCode"
            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQLString, _
                                      New SqlParameter("@PackedWeight", sngWeight), _
                                      New SqlParameter("@ProductCode", If(strCurrentProductCode, "")))
            UpdateProductProductionMachinePackedWeight(strCurrentProductCode, GetDomainComputer(), sngWeight)
        Catch ex As Exception
            Dim ex_code As Integer
            ex_code = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                     "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds to the running totals by reading them, adding and writing them back. For example, a
    ''' stored target weight of 12.5 plus sngWeight 2.25 writes 14.75, and a picked count of 10 plus
    ''' intCount 3 writes 13.
    ''' </summary>
    Public Sub UpdateProductProduction(ByVal strCurrentProductCode As String, ByVal intCount As Integer, ByVal sngWeight As Single)
        Try
            Dim currentPicked As Single
            Dim currentTargetWGT As Single
            currentTargetWGT = clsDbPCSProductProduction.GetProductProductionMachineTargeWGT(strCurrentProductCode, GetDomainComputer())
            currentPicked = clsDbPCSProductProduction.GetProductProductionMachinePicked(strCurrentProductCode, GetDomainComputer())

            ' Both new totals are computed from values read before either write. Each total is
            ' updated independently.
            UpdateProductProductionMachineTargetWeight(strCurrentProductCode, GetDomainComputer(), currentTargetWGT + sngWeight)
            UpdateProductProductionMachinePicked(strCurrentProductCode, GetDomainComputer(), currentPicked + intCount)

        Catch ex As Exception
            Dim ex_code As Integer
            ex_code = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                     "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
#Region "Button Events"


    ''' <summary>
    ''' Restores the taskbar and mouse, then runs the disconnect handler with Nothing arguments
    ''' before the form closes.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            SetTaskBarEnabled(True)
            SetMouseEnabled(True)
            btnDisconnect_Click(Nothing, Nothing)

            ' The timer shutdown has its own Try, so a failure there does not stop Me.Close. The
            ' timer is stopped and disposed only while it is running.
            Try
                If m_checkSyncTimer.Enabled Then
                    m_checkSyncTimer.Enabled = False
                    m_checkSyncTimer.Dispose()
                End If
            Catch ex As Exception
                'do nothing
            End Try

            Me.Close()
        Catch ex As Exception
            Dim ex_code As Integer
            ex_code = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                     "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets g_blnGridRefreshOn for the whole refresh and clears it afterwards. That also happens
    ''' after a failed query, because the catch does not rethrow. Unlike the other methods, this
    ''' catch shows no message.
    ''' </summary>
    Private Sub FillGrid()
        g_blnGridRefreshOn = True
        Try
            ' Acts as a throttle. After a refresh at time T, any call before T plus 1 second does
            ' nothing, and the first call after that reloads the grid.
            If g_dteGridNextUpdate < Date.Now Then
                dgvProducts.Visible = False
                Dim dsProduct As System.Data.DataSet = Nothing
                ' Lists products with a packed quantity above 0 on this machine. Quotes in the
                ' machine name are doubled so it stays a valid SQL literal. The layout code below
                ' refers to columns by position 0 to 4, so the SELECT order must match.
                dsProduct = ReturnSQLDatabaseTableDataset("SELECT Product.fldProductCode AS Code, " & _
                                                                         "Product.fldProductDescription AS [Product Name], " & _
                                                                         "ProductProduction.fldProductProductionPackets AS Packets, " & _
                                                                         "ProductProduction.fldProductProductionPackedQTY AS Packed, " & _
                                                                         "ProductProduction.fldProductProductionPackedWeight AS Weight " & _
                                                                         "FROM Product LEFT OUTER JOIN ProductProduction ON Product.fldProductCode = ProductProduction.fldProductCode " & _
                                                                         "WHERE (ProductProduction.fldProductProductionPackedQTY > 0) AND (fldProductProductionMachine = '" & _
                                                                         Replace(GetDomainComputer(), "'", "''") & "')")
                ' The grid stays hidden while it is rebound and while the row height, scrollbars
                ' and column layout are applied. It becomes visible again at the end.
                dsProduct.Tables(0).TableName = "tbProducts"
                dgvProducts.DataSource = dsProduct.Tables(0)
                dgvProducts.Refresh()
                dgvProducts.DisplayLayout.Bands(0).Override.MinRowHeight = 48
                dgvProducts.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical

                ' Sets the column widths: code 150, name 400 and each number 70. Format "0" shows
                ' whole counts, and "0.000" shows weights with three decimals, so 2.5 becomes
                ' "2.500".
                dgvProducts.DisplayLayout.Bands(0).Columns(0).CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
                dgvProducts.DisplayLayout.Bands(0).Columns(0).Hidden = False
                dgvProducts.DisplayLayout.Bands(0).Columns(0).Width = 150
                dgvProducts.DisplayLayout.Bands(0).Columns(1).CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
                dgvProducts.DisplayLayout.Bands(0).Columns(1).Hidden = False
                dgvProducts.DisplayLayout.Bands(0).Columns(1).Width = 400
                dgvProducts.DisplayLayout.Bands(0).Columns(2).CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
                dgvProducts.DisplayLayout.Bands(0).Columns(2).Hidden = False
                dgvProducts.DisplayLayout.Bands(0).Columns(2).Width = 70
                dgvProducts.DisplayLayout.Bands(0).Columns(2).Format = "0"
                dgvProducts.DisplayLayout.Bands(0).Columns(3).CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
                dgvProducts.DisplayLayout.Bands(0).Columns(3).Hidden = False
                dgvProducts.DisplayLayout.Bands(0).Columns(3).Width = 70
                dgvProducts.DisplayLayout.Bands(0).Columns(3).Format = "0"
                dgvProducts.DisplayLayout.Bands(0).Columns(4).CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
                dgvProducts.DisplayLayout.Bands(0).Columns(4).Hidden = False
                dgvProducts.DisplayLayout.Bands(0).Columns(4).Width = 70
                dgvProducts.DisplayLayout.Bands(0).Columns(4).Format = "0.000"
                dgvProducts.Visible = True
                ' Starts the one-second wait before the next reload is allowed.
                g_dteGridNextUpdate = DateAdd(DateInterval.Second, 1, Date.Now)
            End If

        Catch ex As Exception
            Dim ex_code As Integer
            ex_code = Err.Number
        End Try
        g_blnGridRefreshOn = False
    End Sub
    ''' <summary>
    ''' Has no throttle, so it reloads on every call. It lists rows whose target quantity and picked
    ''' count are both above 0. It reuses the aliases Packets, Packed and Weight for target
    ''' quantity, picked count and target weight, so the same positional layout applies.
    ''' </summary>
    Private Sub FillGridProductionTarget()
        g_blnGridRefreshOn = True
        Try

            dgvProductionTarget.Visible = False
            Dim dsProduct As System.Data.DataSet = Nothing
            dsProduct = ReturnSQLDatabaseTableDataset("SELECT Product.fldProductCode AS Code, " & _
                                                                     "Product.fldProductDescription AS [Product Name], " & _
                                                                     "ProductProduction.fldProductProductionTargetQTY AS Packets, " & _
                                                                     "ProductProduction.fldProductProductionPicked AS Packed, " & _
                                                                     "ProductProduction.fldProductProductionTargetWGT AS Weight " & _
                                                                     "FROM Product LEFT OUTER JOIN ProductProduction ON Product.fldProductCode = ProductProduction.fldProductCode " & _
                                                                     "WHERE (ProductProduction.fldProductProductionTargetQTY > 0) AND (ProductProduction.fldProductProductionPicked > 0) AND (fldProductProductionMachine = '" & _
                                                                     Replace(GetDomainComputer(), "'", "''") & "')")
            dsProduct.Tables(0).TableName = "tbProducts"
            dgvProductionTarget.DataSource = dsProduct.Tables(0)
            dgvProductionTarget.Refresh()
            dgvProductionTarget.DisplayLayout.Bands(0).Override.MinRowHeight = 48
            dgvProductionTarget.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical

            ' Uses the same widths and formats as FillGrid. The target weight shows with three
            ' decimals.
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(0).CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(0).Hidden = False
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(0).Width = 150
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(1).CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(1).Hidden = False
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(1).Width = 400
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(2).CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(2).Hidden = False
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(2).Width = 70
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(2).Format = "0"
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(3).CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(3).Hidden = False
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(3).Width = 70
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(3).Format = "0"
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(4).CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(4).Hidden = False
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(4).Width = 70
            dgvProductionTarget.DisplayLayout.Bands(0).Columns(4).Format = "0.000"
            dgvProductionTarget.Visible = True

        Catch ex As Exception
            Dim ex_code As Integer
            ex_code = Err.Number
            ' Unlike FillGrid, a failure here is shown to the user. The refresh flag is still
            ' cleared afterwards.
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                     "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        g_blnGridRefreshOn = False
    End Sub
#End Region

End Class
