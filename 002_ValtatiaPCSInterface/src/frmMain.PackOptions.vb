' Handles the operator controls on the main form for retail-ready packing, fresh/frozen/off
' best-before mode, package and tare selection, production targets, label format, first-printer
' bypass and the offset fields. Most state lives in shared g_ variables, and the button captions
' double as state flags. Each toggle reads its caption to choose the next state and then sets the
' matching global. Changing the mode, customer, package or freshness ends in UpdatePackageOffset,
' which writes the chosen package and best-before offset into the package and offset boxes.
' Production counts are written both to the Product table and to per-machine records keyed by
' GetDomainComputer.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Net.Sockets
Imports System.Text
Imports System.Windows.Forms
Imports Valtatia.ExLabel.SDK
Imports Valtatia.BarcodeScanning
Imports Infragistics.Win.UltraWinGrid
Imports Valtatia.Logging
Imports Wedderburn.SamPlus.Model.DTO
Imports Microsoft.ApplicationBlocks.Data

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "RETAIL READY"

    ''' <summary>
    ''' The caption "DISABLED"/"ENABLED" is the only record of the toggle's state, so changing the
    ''' caption text elsewhere would change which branch runs.
    ''' </summary>
    Private Sub btnRetailReady_Click(sender As Object, e As EventArgs) Handles btnRetailReady.Click
        ''updated to remove package and product mixture for retail ready

        If btnRetailReady.Text = "DISABLED" Then

            btnRetailReady.Text = "ENABLED"
            btnRetailReady.BackColor = Color.Beige
            g_blnRetailReadyMode = True
            gbxRetailReady.Visible = True
            lblRetailReadyProductDescription.Text = g_strCurrentProductRetailReadyDescription
            ' Looks up the product's retail-ready package, escaping single quotes in the code so a
            ' code such as O'Neil stays inside the SQL literal.
            g_strCurrentPackageRetailReady = ConvertNullToEmptyString(GetFieldFromTable("fldProductRetailReadyPackage", "Product", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"))
            ' A stored "0" means no retail-ready package, so it is blanked and UpdatePackageOffset
            ' falls back to the normal package.
            If g_strCurrentPackageRetailReady = "0" Then g_strCurrentPackageRetailReady = "" 'used from p.p.p.machinePackage
            If g_strCurrentPackageRetailReady <> "" Then
                txtPackage.Text = g_strCurrentPackageRetailReady
            End If
            ' Sending stays off until a customer is chosen and UpdateScreenRetailReadyProductInfo
            ' finds a non-zero price and turns it back on.
            btnSend.Enabled = False
            btnSendUpdate.Enabled = False
        Else

            btnRetailReady.Text = "DISABLED"
            g_blnRetailReadyMode = False
            ' Leaving retail-ready mode clears the customer, price level and both prices, so
            ' re-enabling needs a fresh customer selection.
            ClearRetailReadyVariables()
            btnRetailReady.BackColor = BackColor
            gbxRetailReady.Visible = False
            lblRetailReadyProductDescription.Text = ""
            btnSend.Enabled = True
            btnSendUpdate.Enabled = True
            lblPrompt.Text = ""
            lblPrompt.Visible = False
            ' Reloads the current product's data through clsDbPCSProduct before the normal package
            ' is put back into the package box.
            clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, True)
            txtPackage.Text = g_strCurrentPackage
        End If
        ' Runs on both branches so the package and offset boxes match the mode just chosen.
        Call UpdatePackageOffset()

    End Sub

    Private Sub btnSelectCustomer_Click(sender As Object, e As EventArgs) Handles btnSelectCustomer.Click

        SelectCustomer()

    End Sub

    ''' <summary>
    ''' Clears the customer labels first, shows the modal customer picker, then reads the shared
    ''' customer globals once the dialog has closed. Any outcome other than OK with an ID above zero
    ''' resets the ID and price level to 0 and leaves the labels blank.
    ''' </summary>
    Private Sub SelectCustomer()
        Try

            lblCustomer.Text = ""
            lblPriceLevel.Text = ""
            Dim fSelectCustomerSMSRetail As New frmSelectCustomerSMSRetail
            Dim dialogResult As DialogResult = fSelectCustomerSMSRetail.ShowDialog(Me)
            ' The dialog is disposed before its result is used; only the DialogResult and the
            ' globals are read afterwards.
            fSelectCustomerSMSRetail.Dispose()

            If dialogResult = DialogResult.OK Then
                If g_lngCurrentCustomerSMSID > 0 Then
                    lblCustomer.Text = g_strCurrentCustomerSMS
                    lblPriceLevel.Text = g_intCurrentCustomerPriceLevel.ToString
                    ' Only a real customer ID triggers the price recalculation, because the price
                    ' level and special-price lookup depend on it.
                    Call UpdateScreenRetailReadyProductInfo() 'now updated with correct costs and descriptions and prices
                Else
                    g_lngCurrentCustomerSMSID = 0
                    g_intCurrentCustomerPriceLevel = 0
                    lblCustomer.Text = ""
                    lblPriceLevel.Text = ""
                End If
            Else
                g_lngCurrentCustomerSMSID = 0
                g_intCurrentCustomerPriceLevel = 0
                lblCustomer.Text = ""
                lblPriceLevel.Text = ""
            End If

        Catch ex As Exception
            Dim ErrNumber As Integer

            ErrNumber = Err.Number
        End Try

    End Sub

    ''' <summary>
    ''' Works out the retail-ready pack price in this order: default price for the customer's price
    ''' level, then a customer/product special price if one applies, then multiplication by items
    ''' per pack for non-weight products. Outside retail-ready mode it only clears the retail-ready
    ''' price and labels.
    ''' </summary>
    Private Sub UpdateScreenRetailReadyProductInfo()

        Dim strSQL As String
        Dim dsTemp As DataSet = Nothing

        Try
            If g_blnRetailReadyMode Then

                g_sngCurrentProductPriceRetailReady = Convert.ToSingle(clsDbPCSProduct.GetProductRetailReadyDefaultPrice(g_strCurrentProductCode, g_intCurrentCustomerPriceLevel))
                lblPrice.Text = ""

                ' Nulls in the date-dependent flag are set to 0 across the whole table first, so
                ' the flag read below converts to a Boolean instead of meeting DBNull.
                strSQL = "UPDATE ProductRetailSpecial " &
                    "SET fldProductRetailSpecialDateDependent=0 " &
                    "WHERE fldProductRetailSpecialDateDependent IS NULL"
                SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

                ' The customer ID is numeric and concatenated directly, while the product code has
                ' its quotes doubled.
                strSQL = "SELECT * FROM ProductRetailSpecial " &
                    "WHERE (fldProductRetailSpecialCompanyID = " & g_lngCurrentCustomerSMSID &
                    ") AND (fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "')"
                dsTemp = ReturnSQLDatabaseTableDataset(strSQL)
                ' Only the first matching special row is used, and only when its first column is
                ' not null.
                If dsTemp.Tables(0).Rows.Count > 0 Then
                    If Not IsDBNull(dsTemp.Tables(0).Rows(0).Item(0)) Then
                        If dsTemp.Tables(0).Rows(0).Item("fldProductRetailSpecialDateDependent") Then

                            Dim dtmStartDate As DateTime
                            Dim dtmEndDate As DateTime
                            dtmStartDate = dsTemp.Tables(0).Rows(0).Item("fldProductRetailSpecialStartDate")
                            dtmEndDate = dsTemp.Tables(0).Rows(0).Item("fldProductRetailSpecialEndDate")

                            If Date.Now >= dtmStartDate And Date.Now <= dtmEndDate Then
                                g_sngCurrentProductPriceRetailReady = dsTemp.Tables(0).Rows(0).Item("fldProductRetailSpecialPrice")
                                lblPrice.Text = Format(g_sngCurrentProductPriceRetailReady, "$0.00")
                            End If
                        Else
                            g_sngCurrentProductPriceRetailReady = dsTemp.Tables(0).Rows(0).Item("fldProductRetailSpecialPrice")
                            lblPrice.Text = Format(g_sngCurrentProductPriceRetailReady, "$0.00")
                        End If
                    End If
                End If

                ' Per-unit prices become pack prices for count-based products, for example 2.50
                ' with "4" items per pack gives 10.00, shown as "$10.00". Weight-based products
                ' keep the price unchanged. Items-per-pack text that is not numeric throws here
                ' and ends in the message box below.
                If Not CheckProductCodeWeightBase(g_strCurrentProductCode) Then
                    g_sngCurrentProductPriceRetailReady = g_sngCurrentProductPriceRetailReady * CSng(txtItemsPerPack.Text)
                End If
                lblPrice.Text = Format(g_sngCurrentProductPriceRetailReady, "$0.00")

                lblRetailReadyProductDescription.Text = GetProductRetailReadyDescription(g_strCurrentProductCode)

                lblUnitPrice.Text = Format(g_sngCurrentProductPrice, "$0.00")    '' FResh / Frozen Prce

                ' A zero in g_sngCurrentProductPrice is treated as missing pricing. Sending is
                ' disabled with a prompt, otherwise both send buttons are enabled again.
                If g_sngCurrentProductPrice = 0 Then 'checks that the price has been found and not thrown back a 0 as not in variables
                    lblPrompt.Text = "Product Does Not Have Retail Ready Pricing, Contact Supervisor! Send To Espera Disabled!"
                    lblPrompt.Visible = True
                    btnSend.Enabled = False
                    btnSendUpdate.Enabled = False
                Else
                    lblPrompt.Text = ""
                    lblPrompt.Visible = False
                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
                End If
            Else
                g_sngCurrentProductPriceRetailReady = 0
                lblUnitPrice.Text = Format(g_sngCurrentProductPrice, "$0.00")
                lblRetailReadyProductDescription.Text = ""
                lblPrice.Text = ""
            End If

            Call UpdatePackageOffset()

        Catch ex As Exception
            Dim ErrNumber As Integer
            ErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf &
                            "Exception Information :" & ex.ToString, "Exception",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' In retail-ready mode it prefers the retail-ready package and its offset, falling back to the
    ''' normal package and offset when there is none. In normal mode an empty package gives an empty
    ''' package box and an offset of 0.
    ''' </summary>
    Private Sub UpdatePackageOffset()

        Try

            If g_blnRetailReadyMode Then
                If g_strCurrentPackageRetailReady <> "" Then
                    txtPackage.Text = g_strCurrentPackageRetailReady
                    txtPackageOffset.Text = g_intCurrentOffsetRetailReady.ToString
                Else
                    txtPackage.Text = g_strCurrentPackage
                    txtPackageOffset.Text = g_intCurrentOffset.ToString
                End If
            Else
                If g_strCurrentPackage <> "" Then
                    txtPackageOffset.Text = g_intCurrentOffset.ToString
                    txtPackage.Text = g_strCurrentPackage
                Else
                    txtPackage.Text = ""
                    txtPackageOffset.Text = 0
                End If
            End If

        Catch ex As Exception
            Dim ErrNumber As Integer
            ErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf &
                            "Exception Information :" & ex.ToString, "Exception",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub txtProductCode_TextChanged(sender As Object, e As EventArgs) Handles txtProductCode.TextChanged, txtCustomerCode.Click

    End Sub

    Private Sub txtPackTare_Click(sender As Object, e As EventArgs) Handles txtPackTare.Click

        SelectTare()

    End Sub

    Private Sub btnSelectProduct_Click(sender As Object, e As EventArgs) Handles btnSelectProduct.Click

        SelectProductCode()

    End Sub

    Sub ClearRetailReadyVariables()

        Try
            g_strCurrentCustomerSMS = ""
            g_intCurrentCustomerPriceLevel = 0
            g_sngCurrentProductPrice = 0
            g_sngCurrentProductPriceRetailReady = 0
            lblCustomer.Text = ""
            lblPriceLevel.Text = ""
            lblPrice.Text = ""

        Catch ex As Exception
            Dim ErrNumber As Integer
            ErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf &
                            "Exception Information :" & ex.ToString, "Exception",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

#Region "FRESH / FROZEN"

    ''' <summary>
    ''' Cycles the caption FRESH → FROZEN → OFF → FRESH. The OFF state is skipped (FROZEN goes
    ''' straight back to FRESH) unless g_blnAllowBestBeforeOFF is set. Any unexpected caption resets
    ''' to FRESH.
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
                ' OFF counts as not fresh and also disables the offset, which forces the offset
                ' box to "0" and makes it read-only below.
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

        ' Freshness changes the best-before result, so the offsets for both the normal and the
        ' retail-ready package are recalculated before the display is refreshed.
        g_intCurrentOffset = clsDbPCSProductExpiry.CheckBBD(g_strCurrentProductCode, g_blnCurrentFresh, g_strCurrentPackage)
        g_strCurrentPackageRetailReady = ConvertNullToEmptyString(GetFieldFromTable("fldProductRetailReadyPackage", "Product", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"))
        If g_strCurrentPackageRetailReady = "0" Then g_strCurrentPackageRetailReady = "" 'used from p.p.p.machinePackage
        g_intCurrentOffsetRetailReady = clsDbPCSProductExpiry.CheckBBD(g_strCurrentProductCode, g_blnCurrentFresh, g_strCurrentPackageRetailReady)
        Call UpdatePackageOffset()
        ' This runs after UpdatePackageOffset so the forced "0" overwrites the offset it has just
        ' written.
        If g_blnOffsetDisable Then
            txtPackageOffset.Text = "0"
        End If
        txtPackageOffset.Enabled = Not g_blnOffsetDisable

    End Sub

#End Region

#Region "TARES / PACKAGES"

    ''' <summary>
    ''' Opens the shared selection dialog on the "Packing" table and reads the choice from
    ''' g_strTableDataSelected after OK. Cancel keeps the current package, but the boxes are still
    ''' refreshed.
    ''' </summary>
    Private Sub txtPackage_Click(sender As Object, e As EventArgs) Handles txtPackage.Click

        Try

            Dim fSelectData As New frmSelectData

            g_strTableData = "Packing"

            Dim dialogResult As DialogResult = fSelectData.ShowDialog(Me)

            If dialogResult = DialogResult.OK Then

                g_strCurrentPackage = g_strTableDataSelected
                txtPackage.Text = g_strTableDataSelected
                ' The normal-package offset depends on the new package. The retail-ready package
                ' and its offset are reloaded too, so both offsets stay consistent with the
                ' current product and freshness.
                g_intCurrentOffset = clsDbPCSProductExpiry.CheckBBD(g_strCurrentProductCode, g_blnCurrentFresh, g_strCurrentPackage)

                g_strCurrentPackageRetailReady = ConvertNullToEmptyString(GetFieldFromTable("fldProductRetailReadyPackage", "Product", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"))
                If g_strCurrentPackageRetailReady = "0" Then g_strCurrentPackageRetailReady = "" 'used from p.p.p.machinePackage
                g_intCurrentOffsetRetailReady = clsDbPCSProductExpiry.CheckBBD(g_strCurrentProductCode, g_blnCurrentFresh, g_strCurrentPackageRetailReady)

            End If

            fSelectData.Dispose()
            Call UpdatePackageOffset()

        Catch ex As Exception
            Dim ErrNumber As Integer
            ErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf &
                                                "Exception Information :" & ex.ToString, "Exception",
                                                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region


#Region "Prodcution Target"

    ''' <summary>
    ''' Resets the production target for the product in the target grid's active row. The Product
    ''' columns are set to NULL, and the per-machine packed, target and picked values for this
    ''' computer are zeroed. With no active row the ActiveRow access throws and the message box is
    ''' shown.
    ''' </summary>
    Private Sub btnClearProductionCount_Click(sender As Object, e As EventArgs) Handles btnClearProductionCount.Click

        Dim strSQL As String

        Try

            strSQL = "UPDATE Product SET fldProductPickedTarget = NULL, fldProductPickedTargetWeight = NULL, fldProductPicked = NULL " &
                "WHERE fldProductCode = @ProductCode "
            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL,
                New SqlParameter("@ProductCode", Convert.ToString(dgvProductionTarget.ActiveRow.Cells(0).Value)))

            UpdateProductProductionMachinePackedQTY(dgvProductionTarget.ActiveRow.Cells(0).Value, GetDomainComputer, 0)
            UpdateProductProductionMachinePackedWeight(dgvProductionTarget.ActiveRow.Cells(0).Value, GetDomainComputer, 0)
            UpdateProductProductionMachineTargetQTY(dgvProductionTarget.ActiveRow.Cells(0).Value, GetDomainComputer, 0)
            UpdateProductProductionMachineTargetWeight(dgvProductionTarget.ActiveRow.Cells(0).Value, GetDomainComputer, 0)
            UpdateProductProductionMachinePicked(dgvProductionTarget.ActiveRow.Cells(0).Value, GetDomainComputer, 0)

            FillGridProductionTarget()

        Catch ex As Exception
            Dim ErrNumber As Integer
            ErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf &
                            "Exception Information :" & ex.ToString, "Exception",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Asks for a target count on the numeric keypad, then stores it for the product in the
    ''' products grid's active row. Picked and target weight are taken from cells 3 and 4 of that
    ''' row. They are written to Product and to this machine's production record, and the target
    ''' grid is then refreshed.
    ''' </summary>
    Private Sub btnSetProductionCount_Click(sender As Object, e As EventArgs) Handles btnSetProductionCount.Click

        Dim fKeyboardNumeric As frmKeyboardNumeric
        Dim intTargetPicked As Integer
        Dim strSQL As String
        Dim strCurrentProductCode As String


        Try
            'Production Picked Target
            g_strKeyboard = ""
            fKeyboardNumeric = New frmKeyboardNumeric()
            fKeyboardNumeric.lblPrompt.Text = "Target Count:"
            fKeyboardNumeric.ShowDialog()
            fKeyboardNumeric.Dispose()
            ' CInt throws on an empty or non-numeric entry, such as a cancelled keypad, so nothing
            ' is written and the error box appears.
            intTargetPicked = CInt(g_strKeyboard)
            strCurrentProductCode = dgvProducts.ActiveRow.Cells(0).Value
            ' The target is concatenated into the SQL after CInt has made it an integer, and the
            ' other values are passed as parameters.
            strSQL = "UPDATE Product SET fldProductPickedTarget = " & intTargetPicked &
                ", fldProductPicked = @Picked" &
                ", fldProductPickedTargetWeight = @TargetWeight" &
                " WHERE fldProductCode = @ProductCode "
            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL,
                New SqlParameter("@Picked", dgvProducts.ActiveRow.Cells(3).Value),
                New SqlParameter("@TargetWeight", dgvProducts.ActiveRow.Cells(4).Value),
                New SqlParameter("@ProductCode", strCurrentProductCode))

            UpdateProductProductionMachinePicked(strCurrentProductCode, GetDomainComputer, dgvProducts.ActiveRow.Cells(3).Value)
            UpdateProductProductionMachineTargetWeight(strCurrentProductCode, GetDomainComputer, dgvProducts.ActiveRow.Cells(4).Value)
            UpdateProductProductionMachineTargetQTY(strCurrentProductCode, GetDomainComputer, intTargetPicked)

            FillGridProductionTarget()

        Catch ex As Exception
            Dim ErrNumber As Integer
            ErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf &
                            "Exception Information :" & ex.ToString, "Exception",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Compares this machine's picked count with its target quantity. It acts only when both are
    ''' above zero and picked has reached the target: target 100 and picked 100 triggers, while
    ''' target 0 never does.
    ''' </summary>
    Private Sub CheckProductionReached(strCurrentProductCode As String)
        Dim strCmd As String
        Dim sngProductionPicked As Single = 0
        Dim sngProductionTarget As Single = 0

        Try

            sngProductionPicked = clsDbPCSProductProduction.GetProductProductionMachinePicked(strCurrentProductCode, GetDomainComputer)
            sngProductionTarget = clsDbPCSProductProduction.GetProductProductionMachineTargetQTY(strCurrentProductCode, GetDomainComputer)
            If sngProductionPicked >= sngProductionTarget And sngProductionTarget > 0 And sngProductionPicked > 0 Then

                ' Sends a command framed by control characters 2 and 3 to the machine over the
                ' open network stream. Encoding.Unicode writes two bytes per character.
                strCmd = Chr(2) & "826[0]1|S\" & Chr(3)
                Dim TextByte As Byte() = Encoding.Unicode.GetBytes(strCmd)
                m_myNetworkStream.Write(TextByte, 0, TextByte.Length)
                ' The 1000 ms delay passes before the blocking message box is shown.
                DelaymSeconds(1000)
                MsgBox("Production Reached for " & vbCrLf & strCurrentProductCode & " - " & g_strCurrentProductDescription &
                                vbCrLf & "Espera Machine stopped, and Target was reset for this product", MsgBoxStyle.Exclamation, "Production Target Reached")
                ' Zeroing the target quantity and weight stops the check from firing again for
                ' this product until a new target is set.
                UpdateProductProductionMachineTargetQTY(strCurrentProductCode, GetDomainComputer, 0)
                UpdateProductProductionMachineTargetWeight(strCurrentProductCode, GetDomainComputer, 0)

            End If

        Catch ex As Exception

        End Try


    End Sub

#End Region

#Region "Label Formats"

    ''' <summary>
    ''' Opens the shared selection dialog on the "Label" table. After OK the button shows
    ''' g_strLabelFormatName and is highlighted for any choice except "GENERIC LABEL", which is
    ''' compared without regard to case.
    ''' </summary>
    Private Sub btnLabelFormat_Click(sender As Object, e As EventArgs) Handles btnLabelFormat.Click

        Dim fSelectData As frmSelectData

        Try

            fSelectData = New frmSelectData

            g_strTableData = "Label"

            Dim dialogResult As DialogResult = fSelectData.ShowDialog(Me)

            If dialogResult = DialogResult.OK Then

                btnLabelFormat.Text = g_strLabelFormatName
                If g_strTableDataSelected.ToUpper = "GENERIC LABEL" Then
                    btnLabelFormat.BackColor = BackColor
                Else
                    btnLabelFormat.BackColor = Color.Beige
                End If

            End If
            fSelectData.Dispose()

        Catch ex As Exception
            Dim ErrNumber As Integer
            ErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf &
                            "Exception Information :" & ex.ToString, "Exception",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


#End Region

#Region "BYPASS FIRST PRINTER"

    ''' <summary>
    ''' The caption is the state: "BYPASS PRINTER OFF" switches the bypass on and shows red. Any
    ''' other caption switches it off and restores the default colour.
    ''' </summary>
    Private Sub btnBypassFirstPRinter_Click(sender As Object, e As EventArgs) Handles btnBypassFirstPrinter.Click

        If btnBypassFirstPrinter.Text = "BYPASS PRINTER OFF" Then

            btnBypassFirstPrinter.Text = "BYPASS PRINTER ON"
            g_blnBypass1stPrinter = True
            btnBypassFirstPrinter.BackColor = Color.Red

        Else

            btnBypassFirstPrinter.Text = "BYPASS PRINTER OFF"
            g_blnBypass1stPrinter = False
            btnBypassFirstPrinter.BackColor = Control.DefaultBackColor

        End If

    End Sub

#End Region

#Region "OFFSET  - RETAIL READY"


    ''' <summary>
    ''' Requires a product before prompting. The keypad text goes into the offset box unparsed, so a
    ''' cancelled entry leaves it empty.
    ''' </summary>
    Private Sub txtPackageOffset_Click(sender As Object, e As EventArgs) Handles txtPackageOffset.Click

        Dim fKeyboardNumeric As frmKeyboardNumeric

        Try

            g_strKeyboard = ""

            If txtProductCode.Text <> "" Then
                g_strKeyboard = ""

                fKeyboardNumeric = New frmKeyboardNumeric()
                fKeyboardNumeric.lblPrompt.Text = "OFFSET: "
                fKeyboardNumeric.ShowDialog()
                fKeyboardNumeric.Dispose()

                txtPackageOffset.Text = g_strKeyboard
            Else
                MsgBox("PLease Select Product First.", MsgBoxStyle.Exclamation, "Product Selection Error")
            End If

        Catch ex As Exception
            Dim ErrNumber As Integer
            ErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf &
                            "Exception Information :" & ex.ToString, "Exception",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Clearing the shared keypad buffer in Finally stops this entry from being read by the
            ' next keypad prompt.
            g_strKeyboard = ""
        End Try

    End Sub

    ''' <summary>
    ''' Like the package offset, but the keypad entry is parsed as an integer, and an empty or
    ''' non-numeric entry becomes 0, so the box always shows a whole number.
    ''' </summary>
    Private Sub txtPackOnDateOffSet_Click(sender As Object, e As EventArgs) Handles txtPackOnDateOffSet.Click

        Dim fKeyboardNumeric As frmKeyboardNumeric
        Dim intOffSet As Integer

        Try

            g_strKeyboard = ""
            intOffSet = 0
            If txtProductCode.Text <> "" Then
                g_strKeyboard = ""

                fKeyboardNumeric = New frmKeyboardNumeric()
                fKeyboardNumeric.lblPrompt.Text = "PACK ON DATE OFFSET: "
                fKeyboardNumeric.ShowDialog()
                Try
                    intOffSet = Int32.Parse(g_strKeyboard)
                Catch ex As Exception
                    intOffSet = 0
                End Try


                txtPackOnDateOffSet.Text = intOffSet
            Else
                MsgBox("PLease Select Product First.", MsgBoxStyle.Exclamation, "Product Selection Error")
            End If

        Catch ex As Exception
            Dim ErrNumber As Integer
            ErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf &
                            "Exception Information :" & ex.ToString, "Exception",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            g_strKeyboard = ""
        End Try

    End Sub

#End Region

End Class
