Imports System.Configuration
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub btnClearProductItems_Click(sender As Object, e As EventArgs) Handles btnClearProductItems.Click

        'Purpose:   Clears the product produced between restarting the system or when clear number is pressed..
        '           This is for when you reset the product for the Espera system to allow for the next pallet 
        '           Going forward we are not going to allow user changes
        Try

            If Not IsNothing(dgvProducts.ActiveRow) Then

                Dim strProductCode As String = dgvProducts.ActiveRow.Cells(0).Value
                Dim strSQL = "UPDATE PRODUCT SET fldProductPacked = 0, fldProductPackedWeight = 0 WHERE fldProductCode = @ProductCode"
                ' The PRODUCT table and this station's per-machine production record are zeroed
                ' together. The PRODUCT figures are what is read back on restart, so clearing only
                ' one leaves them out of step. ExecuteDataset runs the UPDATE and its empty result
                ' is discarded.
                SqlHelper.ExecuteDataset(g_strConnectionString, CommandType.Text, strSQL, New SqlParameter("@ProductCode", strProductCode))
                UpdateProductProductionMachinePackedQTY(strProductCode, GetDomainComputer, 0)
                UpdateProductProductionMachinePackedWeight(strProductCode, GetDomainComputer, 0)
                FillGrid()
                FillGridProductionTarget()

            End If

        Catch ex As Exception
            ' Every exception in the block ends here, database failures included, and the actual
            ' error is shown.
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Private Sub btnChangeProductItems_Click(sender As Object, e As EventArgs) Handles btnChangeProductItems.Click

        'Purpose:   Changes the product produced
        '           This is for when you want to change the number of pack, perhaps your offset was out or something
        '           Going forward we are not going to allow user changes
        Try

            'If we have an active now checked in the grid
            If Not IsNothing(dgvProducts.ActiveRow) Then

                'Lets get the keyboard numeric now and allow the user to enter a value
                Dim tempForm As New frmKeyboardNumeric
                g_strKeyboard = ""
                tempForm.ShowDialog()
                tempForm.Dispose()
                ' An empty entry means the keyboard was closed without a value, and nothing is
                ' written. IsNumeric also accepts decimal and negative text, which CSng keeps as
                ' entered, so "12.5" is stored as 12.5.
                If g_strKeyboard <> "" And IsNumeric(g_strKeyboard) Then

                    ' The row is checked again because ShowDialog runs its own message loop.
                    ' tmrMain keeps ticking, and FillGrid can replace the grid rows while the
                    ' keyboard is open.
                    If Not IsNothing(dgvProducts.ActiveRow) Then

                        Dim strProductCode As String = dgvProducts.ActiveRow.Cells(0).Value
                        Dim strSQL = "UPDATE PRODUCT SET fldProductPacked = @Packed WHERE fldProductCode = @ProductCode"
                        SqlHelper.ExecuteDataset(g_strConnectionString, CommandType.Text, strSQL, New SqlParameter("@Packed", CSng(g_strKeyboard)), New SqlParameter("@ProductCode", strProductCode))
                        UpdateProductProductionMachinePackedQTY(strProductCode, GetDomainComputer, CSng(g_strKeyboard))

                        FillGrid()
                        FillGridProductionTarget()

                    End If

                End If

            Else

                'No row selected
                MsgBox("Please Select a Row First. No Row Selected.", MsgBoxStyle.Exclamation, "Row Selection Error")

            End If

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Private Sub PrintLastProductCarton(strProductCode As String)

    End Sub

    ''' <summary>
    ''' Returns 0 both when the product is missing and when the read fails, so callers cannot tell
    ''' an error from a zero level.
    ''' </summary>
    Function GetProductLevelByCode(strProductCode As String) As Single

        'Purpose:   Gets the product level from the database
        Dim dataset As DataSet = Nothing
        Dim sngReturn As Single
        Try

            'We will populate the form with data
            sngReturn = 0
            ' Single quotes in the code are doubled so the value stays inside the SQL literal.
            dataset = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "')")
            If dataset.Tables(0).Rows.Count > 0 Then
                ' A DBNull or non-numeric field throws here; the message box shows and 0 is still
                ' returned.
                sngReturn = dataset.Tables(0).Rows(0).Item("fldProductLevel")
            End If

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If dataset IsNot Nothing Then dataset.Dispose()
        End Try

        GetProductLevelByCode = sngReturn

    End Function

    Function GetProductLevelWeightByCode(strProductCode As String) As Single

        'Purpose:   Gets the product level Weight from the database
        Dim dataset As DataSet = Nothing
        Dim sngReturn As Single
        Try

            'We will populate the form with data
            sngReturn = 0
            dataset = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "')")
            If dataset.Tables(0).Rows.Count > 0 Then
                ' Same rule as the level: DBNull throws, and 0 comes back for a missing row or a
                ' failure.
                sngReturn = dataset.Tables(0).Rows(0).Item("fldProductLevelWeight")
            End If

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If dataset IsNot Nothing Then dataset.Dispose()
        End Try

        GetProductLevelWeightByCode = sngReturn

    End Function

    Private Sub txtCustomerCode_Click(sender As Object, e As EventArgs) Handles txtCustomerCode.Click

        'Purpose    :   Select the costumer which links to the selected product
        Try

            'First thing clear the keyboard
            g_strKeyboard = ""

            'Zero out the customer selection
            txtCustomerCode.Text = "0"
            txtItemsPerPack.Text = "1"
            lblcutomerDescription.Text = "No Customer Selected"
            ' The ID is zeroed before the dialog, so the check below only passes when the dialog
            ' sets a new customer. Closing it without a choice leaves "No Customer Selected".
            g_lngCurrentCustomerOEMID = 0

            'Get the user to select the customer here
            Dim tempForm As New frmSelectCustomerOEM
            tempForm.ShowDialog()

            If g_lngCurrentCustomerOEMID > 0 Then

                txtCustomerCode.Text = g_lngCurrentCustomerOEMID.ToString
                lblcutomerDescription.Text = g_strCurrentCustomerOEMDescription

                'Here we can decide if we want to use the Ean code for the ESPERA code
                If UCase(ConfigurationManager.AppSettings("EsperaCodeFromEAN")) = "TRUE" Then
                    'We want the code to be EAN code last 5 digits and customercode no need to add leading zero
                    g_lngCurrentEsperaCode = CLng(Microsoft.VisualBasic.Right(g_lngCurrentEAN.ToString, 5) & g_lngCurrentCustomerOEMID.ToString)
                Else
                    g_lngCurrentEsperaCode = CLng(g_lngCurrentEAN.ToString)
                End If

                txtProductCode.Text = g_strCurrentProductCode
                lblProductDescription.Text = g_strCurrentProductDescription
                lblProductCodeEspera.Text = "Espera Product Code " & g_lngCurrentEsperaCode.ToString

                'We want to enable the first printer bypass
                If g_lngCurrentCustomerOEMID = 5 Or g_lngCurrentCustomerOEMID = 10 Then
                    btnBypassFirstPrinter.Enabled = True
                Else
                    btnBypassFirstPrinter.Enabled = False
                End If

            End If

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            g_strKeyboard = ""
        End Try

    End Sub

    Private Sub txtPacksPerCarton_Click(sender As Object, e As EventArgs) Handles txtPacksPerCarton.Click

        'Purpose    :   This allows the user to update the number of packs per carton in the system
        '               This is only necessary when the customer wants teh loriers to fill in this criteria. otherwise 
        '               the system will count them as per the number inserted from the integration service
        '               'Going forward we are not going to allow user changes

        Try

            'Clearn the keyboard first
            g_strKeyboard = ""

            'Notify the user that the update is cleared
            If txtProductCode.Text <> "" Then

                g_strKeyboard = ""
                Dim tempForm As New frmKeyboardNumeric
                tempForm.lblPrompt.Text = "PACKS/CARTON: "
                tempForm.ShowDialog()
                tempForm.Dispose()
                ' The entry is converted before the box is filled. An empty or non-numeric entry
                ' makes CInt throw; the catch reports it, the box and neither table are updated,
                ' and g_intCurrentPacksCarton keeps its old value.

                'We have the value thats inserted. So now lets get it into the current product which is used to 
                'print the cartons. Using the variable and making sure that the database is also updated
                g_intCurrentPacksCarton = CInt(g_strKeyboard)
                txtPacksPerCarton.Text = g_intCurrentPacksCarton.ToString
                Dim strSQL As String

                'Now here we have a problem
                'We have defined teh Pack Cartons to insert the criteria into the Product Production table. This is
                'This is a historical set of data however, the issue is that we are always reading the weights from the 
                'the Product Table. We are also reading them from the Product Table when the system restarts. So in this 
                'scenario (where the user wants to change the packs/carton) we also update these records. So that when we
                'move back to the normal production stage the number is to incorect variables. 
                'to overcome this we could insert a temp varible. Lets now take a look at the code
                'but first we need to cater for when the packs/carton have been changed and then we swtich back to the normal
                'production. so we therfore have to update the weight and packs carton number. 

                'The issue here was that one program is inserting /taking the data from the product table and the other is purely
                'From the Produciton table. In this variable update it has been adjusting the product table which will be
                'read when restarting or changing wieght/packs more
                strSQL = "UPDATE Product SET fldProductPackets = " & g_intCurrentPacksCarton & " WHERE fldProductCode = @ProductCode"
                SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL, New SqlParameter("@ProductCode", g_strCurrentProductCode))

                ' The PRODUCT table is read when the system restarts and the per-machine record
                ' during production, so both get the new count.
                clsDbPCSProductProduction.UpdateProductProductionMachinePacket(g_strCurrentProductCode, GetDomainComputer, g_intCurrentPacksCarton)

                FillGrid()
                FillGridProductionTarget()
            Else
                MsgBox("PLease Select Product First.", MsgBoxStyle.Exclamation, "Product Selection Error")
            End If

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            g_strKeyboard = ""
        End Try

    End Sub

    Private Sub txtItemsPerPack_Click(sender As Object, e As EventArgs) Handles txtItemsPerPack.Click

        'Purpose    :   This privedes the ability for a user to select the items per pack. So if you have 
        '               a produciton run we will pack 2x5 Loaves per pack carton. Then thiere are effectively
        '               Packing 2x the amount of products per carton. This is bulk retail.. 

        Try

            g_strKeyboard = ""
            Dim tempForm As New frmKeyboardNumeric
            tempForm.lblPrompt.Text = "ITEMS/PACK: "
            tempForm.ShowDialog()
            tempForm.Dispose()
            ' CInt throws on an empty entry, leaving the previous value. It rounds halves to even,
            ' so "2.5" becomes 2 and "3.5" becomes 4.
            g_intCurrentItemsPerPacks = CInt(g_strKeyboard)
            txtItemsPerPack.Text = g_intCurrentItemsPerPacks.ToString

            'Update the retail ready information
            UpdateScreenRetailReadyProductInfo()

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            g_strKeyboard = ""
        End Try

    End Sub

    Private Sub btnPrintPartialCarton_Click(sender As Object, e As EventArgs) Handles btnPrintPartialCarton.Click

        'Purpose    : Print part carton so notifies the offset route that the product is now completed and we are taking a partial carton
        '             and we need to move onto the next available perfect shelf.
        '             With the logic in the integration service when it sees al the shelves full it only prints for the 
        '             first perfect shelf, therefore you always have to have one perfect. once it is sent it why not just change 
        '             to the next offset route and select your product so that you can keep producing without having to wait. 

        Try

            If Not IsNothing(dgvProducts.ActiveRow) Then

                ' The grid row replaces the current product for the partial carton; below, the
                ' selection is either reloaded from the screen or cleared.
                g_strCurrentProductCode = dgvProducts.ActiveRow.Cells(0).Value
                clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, False)
                UpdatePackageOffset()

                Dim intProductPacked As Integer = CInt(GetFieldFromTable("fldProductPacked", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"))
                Dim sngProductPackedWeight As Single = CSng(GetFieldFromTable("fldProductPackedWeight", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"))

                'The issue here is that we are using the table in the database of product, now that we are going to
                'Have different machines run at different times this will not work. The Product is a live table what is used for 
                'the integration service. so we need to ensure the figure that has been updated is also updated. If we were
                'to update this field it would possibly affect NPR etc. We are decided not to do that.

                'So for the Product Prodution table we will pick up the number from the Product table, then subract from the orginal and then store into product table
                intProductPacked = CInt(clsDbPCSProductProduction.GetProductProductionMachinePackedQTY(g_strCurrentProductCode, GetDomainComputer))
                ' These per-machine figures replace the PRODUCT values read just above, so the
                ' transaction reflects this station only. Example: 12 packs with 5 items per pack
                ' are recorded as 60 items; with 1 item per pack the count stays 12.
                sngProductPackedWeight = clsDbPCSProductProduction.GetProductProductionMachinePackedWeight(g_strCurrentProductCode, GetDomainComputer)

                'Now lets change the value for the product level count
                'Here we wanted to put the quantity up instead of adding onto the weights (New version)
                UpdateProductLevelCount(clsMethods.AddleadingZeros(g_strCurrentProductCode, 4), sngProductPackedWeight, 1)
                'We will now update the quantity inserted into system to be not just the number of carton but the number of products on the carton
                'if it is not sorted this should equal the number of items in the product
                If g_intCurrentItemsPerPacks > 1 Then
                    'This is not loose sorted product, 
                    intProductPacked = intProductPacked * g_intCurrentItemsPerPacks
                End If
                'Update the transaction table here
                InsertTransaction(sngProductPackedWeight, intProductPacked)
                ' The reset comes after InsertTransaction. If the insert throws, the packed counts
                ' are kept and the carton can be printed again.
                ResetProductPacked(g_strCurrentProductCode)
                ShowProductDetails()

                'Reset the product selection. For the time being if we just print a part carton we should still use the same customer selection
                'but the user will still have to reselect the product and it has to come off the product
                If CheckProductCodeValid(txtProductCode.Text) Then
                    ' When txtProductCode still holds a valid code, that product is reloaded so
                    ' the grid row does not stay current, and the customer stays selected.
                    g_strCurrentProductCode = txtProductCode.Text
                    clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, False)
                    UpdatePackageOffset()
                Else
                    ' Otherwise everything is cleared, customer included.
                    ResetProductSelection(True)
                End If
            End If

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The grids refresh in Finally so they show the database state even after a part-way
            ' failure.
            FillGrid()
            FillGridProductionTarget()
        End Try

    End Sub

    Private Sub btnReprintProductCarton_Click(sender As Object, e As EventArgs) Handles btnReprintProductCarton.Click

        'Purpose    :   Reprint the last carton printed for the selected product
        Try

            OpenBoningRoomLabelAndPrint(True, False)

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnChangeProductItemsWeight_Click(sender As Object, e As EventArgs) Handles btnChangeProductItemsWeight.Click

        'Purpose    :   Change the Product weight of the product items in the tranasaction 
        '               we wi;ll remove this process going forward
        Try

            'If we have an active row in the grid
            If Not IsNothing(dgvProducts.ActiveRow) Then

                'Lets brin up the keyboard numeric here to allow us to input a nuumber now
                Dim tempForm As New frmKeyboardNumeric
                g_strKeyboard = ""
                tempForm.ShowDialog()
                tempForm.Dispose()

                If g_strKeyboard <> "" And IsNumeric(g_strKeyboard) Then

                    'Here we have to insert the line in the database for the quantity so that we can create line onto the Transaction screen
                    If Not IsNothing(dgvProducts.ActiveRow) Then

                        'Lets update the database here
                        Dim strProductCode As String = dgvProducts.ActiveRow.Cells(0).Value
                        Dim strSQL = "UPDATE PRODUCT SET fldProductPackedWeight = @PackedWeight WHERE fldProductCode = @ProductCode"
                        SqlHelper.ExecuteDataset(g_strConnectionString, CommandType.Text, strSQL, New SqlParameter("@PackedWeight", CSng(g_strKeyboard)), New SqlParameter("@ProductCode", strProductCode))
                        UpdateProductProductionMachinePackedWeight(strProductCode, GetDomainComputer, CSng(g_strKeyboard))

                    End If

                End If

                ' The refresh runs even when the entry was cancelled or invalid.
                FillGrid()
                FillGridProductionTarget()

            Else
                'No row is selected
                MsgBox("Please Select a Row First. No Row Selected.", MsgBoxStyle.Exclamation, "Row Selection Error")
            End If
        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Blanks every current-product global and control; the offset ends at 1 and items per pack at
    ''' 1.
    ''' </summary>
    Private Sub ResetProductSelection(blnCustomerCode As Boolean)

        'Purpose    :   Reset the product selection in the screens so that the user has to reselect the product from scratch
        Try

            'clear all the controls
            ' This item resets the customer association. For operational reasons we need to leave this selected
            If blnCustomerCode Then
                ' The customer is cleared only when blnCustomerCode is True, so a partial carton
                ' with a valid product keeps it.
                txtCustomerCode.Text = "0"
                g_lngCurrentCustomerOEMID = 0
                g_strCurrentCustomerOEMDescription = ""
            End If
            txtProductCode.Text = ""
            txtItemsPerPack.Text = "1"
            txtPacksPerCarton.Text = "0"
            lblTareDescription.Text = ""
            txtPackTare.Text = "0"
            lblPrompt.Visible = False

            g_sngCurrentProductPrice = 0
            g_sngCurrentProductPriceRetailReady = 0
            g_strCurrentProductCode = ""
            g_strCurrentProductDescription = ""
            g_strCurrentProductRetailReadyDescription = ""
            g_lngCurrentEAN = 0
            g_lngCurrentEsperaCode = 0
            g_strCurrentPackage = ""
            g_strCurrentGrade = ""
            g_intCurrentOffset = 0
            g_intCurrentPacksCarton = 0
            g_dteCurrentExpiry = #1/1/2000#
            g_strCurrentSpecie = ""
            g_intCurrentProductTypeID = 1    'loose
            g_intCurrentOffset = 1      'We have set this to 1 because if we are going to print then it might use zero and this will generate
            g_sngCurrentTareWeight = 0
            g_intCurrentItemsPerPacks = 1

        Catch ex As Exception
            ' Failures are swallowed, so the caller carries on with whatever was cleared before
            ' the failure.
            Dim i As Integer = Err.Number
        End Try

    End Sub

    Private Sub btnUseCurrent_Click(sender As Object, e As EventArgs) Handles btnUseCurrent.Click

        'Purpose    :   Sets the current product as being the one that is selected in the the grid
        Try

            'Reset The Product selection
            ResetProductSelection(True)

            ' With no active row this throws after ResetProductSelection has already run, so the
            ' screen ends up with nothing selected.
            g_strCurrentProductCode = dgvProducts.ActiveRow.Cells(0).Value
            g_strCurrentProductDescription = dgvProducts.ActiveRow.Cells(1).Value
            g_strCurrentProductRetailReadyDescription = GetProductRetailReadyDescription(g_strCurrentProductCode)
            g_lngCurrentEAN = GetProductEANCodeByCode(g_strCurrentProductCode)

            'Now we will get the tare from the product table
            clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, False)
            UpdatePackageOffset()

            If UCase(ConfigurationManager.AppSettings("EsperaCodeFromEAN")) = "TRUE" Then
                'We want the code to be EAN code last 5 digits and customercode no need to add leading zero
                g_lngCurrentEsperaCode = CLng(Microsoft.VisualBasic.Right(g_lngCurrentEAN.ToString, 5) & g_lngCurrentCustomerOEMID.ToString)
            Else
                g_lngCurrentEsperaCode = CLng(g_lngCurrentEAN.ToString)
            End If
            txtProductCode.Text = g_strCurrentProductCode
            lblProductDescription.Text = g_strCurrentProductDescription
            lblProductCodeEspera.Text = "Espera Product Code " & g_lngCurrentEsperaCode.ToString

            txtPackage.Text = ConvertNullToEmptyString(GetFieldFromTable("fldProductPackage", "Product", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"))
            g_intCurrentPacksCarton = CInt(GetFieldFromTable("fldProductPackets", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"))

            'Now we are going to get the packs/carton according to the system here with a master slave configuration
            g_intCurrentPacksCarton = clsDbPCSProductProduction.GetProductProductionMachinePackets(g_strCurrentProductCode, GetDomainComputer)
            ' The box shows this station's per-machine packets rather than the PRODUCT table
            ' value.
            txtPacksPerCarton.Text = g_intCurrentPacksCarton.ToString

            'Now get the package off set so that the system knows what dimensions to print the product lable to
            UpdatePackageOffset()

            FillGrid()
            FillGridProductionTarget()

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub tmrMain_Tick(sender As Object, e As EventArgs) Handles tmrMain.Tick

        'Purpose    :   Simply checks that the number of items in the database meet the level required to print a carton
        '               If it is correct we then pull that through to the Integration service
        Try

            'If the Grid is not being updated by the other software on FlexView
            If Not g_blnGridRefreshOn Then

                ' The whole block, night-shift check included, is skipped while g_blnGridRefreshOn
                ' is set.
                FillGrid()
                FillGridProductionTarget()

                'Here we have to turn the / Set the best before according to the current date. Tdo this we are going to run it according the BB 
                'System will prompt before the changes coz some people dont want it. and it expects user to make selection again. 
                CheckNightShiftBestBeforeLogic()

            End If

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub CheckNightShiftBestBeforeLogic()

        'Purpose    :   This is to check that we are in the time range of the rotation change between the off set changing. We will set it to 
        '               12am - x where x = 4 seconds and this code will just run normally. Then when we get to 12am each night 
        '               Whilst the system is running. We will force it to restart. If the system is not running it will not run. 
        '               and also if the system is not running then at 5am it will not run if the system is running it will restart. 
        'Issues     :   when this occured and the system switched off and then the bandsaw was packing product. and we restarted this
        '               caused serious problems as the system removed the bandsaw from the date list and set it to inactive

        Try

            ' Both windows are open at each end and just under four seconds wide, so the stop only
            ' fires if a tick lands inside one. The tick interval has to stay below about four
            ' seconds, and a tick skipped because g_blnGridRefreshOn is set misses that stop.
            If CheckTimeRange12AM() Or CheckTimeRange5AM() Then

                ' The timer is stopped first so that no further tick falls inside the same window
                ' during the wait and the modal message below and sends the stop a second time.
                ' The 2000 ms interval only applies once the timer is started again.
                tmrMain.Enabled = False
                tmrMain.Interval = 2000
                tmrMain.Stop()
                ' The command text is framed by control characters 2 and 3.
                strSend = Chr(2) & "826[0]1|S\" & Chr(3)
                Dim arrWriteBuffer() As Byte
                ' Encoding.Unicode is UTF-16 little-endian, so every character becomes two bytes;
                ' a 12-character command goes out as 24 bytes.
                arrWriteBuffer = System.Text.Encoding.Unicode.GetBytes(strSend)
                ' If m_myNetworkStream is Nothing, the write throws and the catch shows the error.
                ' The retail-ready and selection resets below are then skipped, and the timer
                ' stays stopped.
                m_myNetworkStream.Write(arrWriteBuffer, 0, arrWriteBuffer.Length)

                DelaymSeconds(1000)
                btnRetailReady.Text = "DISABLED"
                g_blnRetailReadyMode = False
                ClearRetailReadyVariables()
                btnRetailReady.BackColor = BackColor
                gbxRetailReady.Visible = False
                lblRetailReadyProductDescription.Text = ""
                btnSend.Enabled = True
                btnSendUpdate.Enabled = True
                lblPrompt.Text = ""
                lblPrompt.Visible = False

                ' This reload must run before ResetProductSelection, which blanks
                ' g_strCurrentProductCode; afterwards there would be no code left to load.
                clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, True)
                UpdatePackageOffset()
                txtPackage.Text = g_strCurrentPackage

                ' Passing True also clears the customer, so after the stop the operator has to
                ' pick both customer and product again.
                ResetProductSelection(True)

                'Promted the message says that we are halting the production. Go on to retail ready and make selectio and then we will do a restart and call it a day 
                MsgBox("Please note that system has stopped due to Night Shift Offset Adjustment." & vbNewLine & _
                       "Between 12AM and 5AM - One Day will be taken off the offset to match pervious days production." & vbNewLine & _
                       "The system will stop at 12AM and at 5AM and the user will be required to remake selection and then continue." & vbNewLine & vbNewLine & _
                       "Please make selection and continue.", MsgBoxStyle.Exclamation, "Espera Interface Night Shift Offset Stop")

            End If

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Function CheckTimeRange12AM() As Boolean

        'Purpose    :   Checking that time is between 12:00:00AM and 12:00:04AM
        Dim blnReturn As Boolean
        Dim blnBetween As Boolean = False

        Try

            Dim currentTime As DateTime = DateTime.Now
            ' A time-only string converts to today's date at that time; only hour, minute and
            ' second are kept below.
            Dim startTime As DateTime = Convert.ToDateTime("12:00:00 AM")
            Dim endTime As DateTime = Convert.ToDateTime("12:00:04 AM")

            Dim midStart As TimeSpan = New TimeSpan(startTime.Hour, startTime.Minute, startTime.Second)
            Dim midEnd As TimeSpan = New TimeSpan(endTime.Hour, endTime.Minute, endTime.Second)
            Dim timeCheck As TimeSpan = DateTime.Now.TimeOfDay

            ' The comparisons are strict, so exactly 00:00:00 and 00:00:04 do not count.
            If timeCheck > midStart AndAlso timeCheck < midEnd Then
                'between shift start and shift end
                blnBetween = True
            Else
                blnBetween = False
            End If
            blnReturn = blnBetween

        Catch ex As Exception

        End Try

        ' An exception leaves blnReturn at its default of False, so a failed check never stops
        ' production.
        Return blnReturn

    End Function

    Private Function CheckTimeRange5AM() As Boolean

        'Purpose    :   Checking that time is between 5:00:00AM and 5:00:04AM
        Dim blnReturn As Boolean
        Dim blnBetween As Boolean = False

        Try

            Dim currentTime As DateTime = DateTime.Now
            Dim startTime As DateTime = Convert.ToDateTime("05:00:00 AM")
            Dim endTime As DateTime = Convert.ToDateTime("05:00:04 AM")

            Dim midStart As TimeSpan = New TimeSpan(startTime.Hour, startTime.Minute, startTime.Second)
            Dim midEnd As TimeSpan = New TimeSpan(endTime.Hour, endTime.Minute, endTime.Second)
            Dim timeCheck As TimeSpan = DateTime.Now.TimeOfDay

            ' Strict as well: exactly 05:00:00 and 05:00:04 fall outside.
            If timeCheck > midStart AndAlso timeCheck < midEnd Then
                'between shift start and shift end
                blnBetween = True
            Else
                blnBetween = False
            End If
            blnReturn = blnBetween

        Catch ex As Exception

        End Try

        Return blnReturn

    End Function

    Private Sub dgvProducts_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
        'Purpose    :   Code so that we are now moving the grid every so often 
        Try

            g_dteGridNextUpdate = DateAdd(DateInterval.Second, 20, DateTime.Now)

        Catch ex As Exception
            Dim i As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dgvProducts_Click(sender As Object, e As EventArgs) Handles dgvProducts.Click
        'Purpose    :   Code so that we are now moving the grid every so often 
        g_dteGridNextUpdate = DateAdd(DateInterval.Second, 10, DateTime.Now)
    End Sub

    Private Sub dgvProducts_ClickCell(sender As Object, e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles dgvProducts.ClickCell
        'Purpose    :   Code so that we are now moving the grid every so often 
        g_dteGridNextUpdate = DateAdd(DateInterval.Second, 10, DateTime.Now)
    End Sub

    Private Sub btnSelectTare_Click(sender As Object, e As EventArgs)
        SelectTare()
    End Sub

End Class
