' Handles the product side of the main form: tearing down the active labeller or scale connection
' for each interface mode, preparing the grid and caption, resetting defaults, and showing or
' hiding controls from settings. Selecting a product drives most of it. SelectProductCode loads
' m_ProductEntity, works out package and offset, makes sure a production row exists, pulls the
' label format and tray size, and fills the text boxes. PrepareProductData then reads those boxes
' back into the entity and derives the PID, batch and expiry. State is shared through
' m_ProductEntity and many g_ globals, so the call order matters.
Imports System.IO.Ports
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Imports System.Net.Mail

Imports Infragistics.Win.UltraWinGrid
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Runtime.Remoting
Imports System.Security.Cryptography

Imports Valtatia.Logging
Imports Valtatia.Barcoding

Imports Valtatia.BarcodeScanning

Imports Wedderburn.SamPlus.Models.Dtos

Imports Valtatia.ExLabel.SDK
Imports Neodynamic.SDK.ThermalLabel
Imports Neodynamic.SDK.ThermalLabel.WindowsPrinting
Imports UnifiedAutomation.UaClient
Imports System.Net.Http.Headers

Imports BCSLib
Imports System.Security.Cryptography.X509Certificates
Imports System.Data.OleDb
Imports Microsoft.ApplicationBlocks.Data

Partial Public Class frmMain_V2
    Inherits System.Windows.Forms.Form

#Region "Private Methods"

    ''' <summary>
    ''' Disconnecting to Labeller Machine
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisconnectToLabellerMachine()
        ' The prompt set here stays visible during the blocking teardown below and is cleared at
        ' the end. Only the branch matching the current interface mode runs; any other mode does
        ' nothing.
        Log.LogInfo("Disconnecting to Labeller Machine.")

        Me.SetLabelPrompText(m_constDISCONNECTING_TO_LABELLER_MACHINE)

        Select Case g_AppInterfaceMode
            Case ApplicationInterfaceMode.Espera
                ' The keep-alive timer is stopped first so it cannot fire against sockets being
                ' closed. A disconnect notice is sent before the listener closes. Each step has
                ' its own Try, so one failure still lets the later steps run.
                tmrKeepEsperaConnectionAlive.Enabled = False

                SendData(clsEsperaListener.Action.Connection_Disconnected, "", "")

                Try
                    If m_clsEsperaListener IsNot Nothing Then
                        m_clsEsperaListener.Disconnect()
                        m_clsEsperaListener = Nothing
                    End If
                Catch ex As System.Exception
                    clsMethods.ShowMessage("Stop PC Controller Socket Error: " & ex.Message, "Error", False, Nothing)
                End Try

                Try
                    If m_clsEsperaClient IsNot Nothing Then
                        m_clsEsperaClient.Disconnect()
                    End If
                Catch ex As System.Exception
                    clsMethods.ShowMessage("Stop Espera Client Socket Error: " & ex.Message, "Error", False, Nothing)
                End Try

                Try
                    If m_ThreadOpenEsperaConnection IsNot Nothing Then
                        ' Abort is followed by a Join bounded to 500 ms so shutdown cannot hang on
                        ' the connection thread. Exceptions from either call are swallowed without
                        ' a message.
                        m_ThreadOpenEsperaConnection.Abort()

                        m_ThreadOpenEsperaConnection.Join(500)
                    End If
                Catch ex As System.Exception

                End Try

            Case ApplicationInterfaceMode.Worldview
                ' In these modes the existing connect routines are reused with False to close the
                ' link, after the licensing port is released.
                OpenLicensingPortOnPC_QuickSend(False)
                ConnectToWorldView(False)
            Case ApplicationInterfaceMode.DigiConsole
                OpenLicensingPortOnPC_QuickSend(False)
                ConnectToDigiConsole(False)
            Case ApplicationInterfaceMode.Bizerba
                OpenLicensingPortOnPC_Bizera(False)
                ConnectToBizerba(False, True)
            Case ApplicationInterfaceMode.Dibal
                Log.LogInfo("Stop Receiving Registers from Dibal Scale")
                StartReceivingData_Dibal(False)
            Case ApplicationInterfaceMode.Custom
                ' OPC Server connection
                If g_blnEnableL310OPC Then
                    ConnectToOPCServer(False)
                End If

                ' Bizerba Checweigher
                If g_blnEnableBizerbaCheckweigher Then
                    ConnectToBizerba(False, False)
                End If

                If g_blnEnableCABPXQPrinter Then
                    clsMethods.SendZPLCommand(g_strCABPXQPrinterName, "~JA")
                End If

        End Select

        ' Clears the prompt shown at the start of the disconnect.
        Me.SetLabelPrompText("")
    End Sub

    Private Sub IniGridLayouts()
        ' Activate Select Row Grid Click
        dgProducts.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.Select
        dgProducts.DisplayLayout.Override.SelectTypeCol = SelectType.None

        ' Change Active Cell / Row Color
        dgProducts.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
        dgProducts.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue

        dgProducts.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.White
        dgProducts.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue

        ' Set Ultra Grid Scroll Bar
        dgProducts.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Horizontal

    End Sub

    Private Sub SetFormText()
        ' Set label with version and app interface name info
        Me.Text = ""

        If g_AppSettings.EnableFormMaintenance Then
            Me.Text = "Maintenance Mode - Press Esc: Exit - F10: Save and Exit - F5: Reset"
        Else
            Dim version As String = Application.ProductVersion

            If g_blnSyncSchedule Then
                Me.Text = String.Format("{0} - Version {1} - IP: {2} - Operator: {3} - Last Synced: {4}", g_AppSettings.AppInterfaceName, version, g_strCurrIPAddress & "- LID: " & g_strEsperaIPAddress, g_strCurrentOperator, g_AppSettings.LastSynced)
            Else
                Me.Text = String.Format("{0} - Version {1} - IP: {2} - Operator: {3} - Sorting: {4} - Print Total Carton Label: {5}", g_AppSettings.AppInterfaceName, version, g_strCurrIPAddress & "- LID: " & g_strEsperaIPAddress, g_strCurrentOperator, g_blnEnableMinMaxRejection.ToString(), g_blnPrintTotalLabel.ToString())

            End If
        End If

    End Sub

    Private Sub SetFormDefaultValue()
        ' Set blank error prompt
        lblPrompt.Text = ""

        ' Set Default Customer and Product Description
        txtCustomerCode.Text = g_lngCurrentCustomerOEMID.ToString()
        lblCodeConfigDescription.Text = g_strCurrentCustomerOEMDescription

        ' Items per pack default to 1
        txtItemsPerPack.Text = "1"

        btnSend.Visible = False
        btnSendUpdate.Visible = False

        btnRetailReady.BackColor = Me.BackColor

        'Ini batch no
        txtBatchNo.Text = "0"
        m_blnCurrentFresh = True

        g_blnRetailReadyMode = False
        g_strCurrentProductCode = ""

        If g_blnRetailReadyEnabled Then
            btnRetailReady.Enabled = True
        Else
            btnRetailReady.Enabled = False
            btnRetailReady.Text = "FEATURE BLOCKED"
        End If

        ' Set default Bypass 1st printer button text
        If g_blnBypass1stPrinter Then
            btnBypassFirstPrinter.Text = "ESPERA PRINTER 2"
            btnBypassFirstPrinter.BackColor = System.Drawing.Color.Red
        End If

        If g_blnRetailReadyEnabled And g_blnDefaultRetailReadyModeEnabled Then btnRetailReady_Click(Nothing, Nothing)

        ' When sorting-mode selection is disabled, the mode is forced to 0 before
        ' LoadEsperaSortingMode reads it.
        If Not g_AppSettings.EnableSortingModeSelection Then g_intEsperaSortingModeID = 0

        LoadEsperaSortingMode()
    End Sub

    Private Sub SetLabelPrompText(strText As String)
        Try
            ' Can be called from worker threads. In that case it re-invokes itself on the UI
            ' thread through the delegate, and Invoke blocks until that finishes. DoEvents forces
            ' a repaint so the text appears even while the UI thread is busy in a long operation.
            If lblPrompt.InvokeRequired Then
                Dim d As New SetTextCallback(AddressOf SetLabelPrompText)
                Me.Invoke(d, New Object() {strText})
            Else
                lblPrompt.Text = strText
                Application.DoEvents()
            End If
        Catch ex As Exception
            clsMethods.ShowMessage("SetLabelPrompText() Error:" & ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub ShowHideControls()
        Dim ex As Exception

        Try
            ' Every control's state comes from settings or global flags. The carton header label
            ' is assigned twice, and the later assignment from g_blnPrintTotalLabel is the one
            ' that takes effect.
            btnLabelFormatCarton.Enabled = g_AppSettings.EnableLabelCartonButton
            lblLabelFormatCartonHeader.Visible = btnLabelFormatCarton.Visible

            txtPackTare.Enabled = Not g_blnEnableTraySizeTareWeight

            lblBatchLabel.Visible = g_blnEnableBatchSelection
            txtBatchNo.Visible = (g_blnEnableBatchSelection)

            btnSwitchPackingMode.Enabled = g_AppSettings.EnableSwitchPackingModeButton
            btnBypassFirstPrinter.Visible = g_AppSettings.EnableByPassFirstPrinterButton
            panTesting.Visible = g_AppSettings.EnableTestButton

            ' With customer search enabled, the group title and the three price/description labels
            ' follow the retail-ready mode. With it disabled, only the title is set and their
            ' visibility is left as it was.
            If g_AppSettings.EnableSearchCustomertButton Then
                gbxRetailReady.Visible = True

                If Not g_blnRetailReadyMode Then
                    gbxRetailReady.Text = "Customer"
                Else
                    gbxRetailReady.Text = "Retail Ready"
                End If

                lblPriceLevelLabel.Visible = g_blnRetailReadyMode
                lblPriceLevel.Visible = g_blnRetailReadyMode
                lblProductDescriptionRetailReady.Visible = g_blnRetailReadyMode
            Else
                gbxRetailReady.Text = "Retail Ready"
            End If

            btnPrintPartialCarton.Visible = g_blnPrintTotalLabel
            btnReprintProductCarton.Visible = g_blnPrintTotalLabel
            btnLabelFormatCarton.Visible = g_blnPrintTotalLabel
            lblLabelFormatCartonHeader.Visible = g_blnPrintTotalLabel

            lblMetalDetectorLabel.Visible = g_AppSettings.EnableMetalDetectorSelection
            txtMetalDetectorNo.Visible = g_AppSettings.EnableMetalDetectorSelection

            txtMinWeight.Enabled = g_AppSettings.EnableMinWeightOverride
            txtMaxWeight.Enabled = g_AppSettings.EnableMaxWeightOverride

            lblPackTareHeader.Visible = g_AppSettings.EnablePackTareSelection
            txtPackTare.Visible = g_AppSettings.EnablePackTareSelection

            lblItemPerPackHeader.Visible = g_AppSettings.EnableItemsPerPackSelection
            txtItemsPerPack.Visible = g_AppSettings.EnableItemsPerPackSelection

            lblLabelFormatHeader.Visible = g_AppSettings.EnableTrayLabelSelection
            btnLabelFormat.Visible = g_AppSettings.EnableTrayLabelSelection

            btnSortingMode.Visible = g_AppSettings.EnableSortingModeSelection

            btnSwitchAppMode.Visible = g_AppSettings.EnableSwitchAppModeButton

            ' Caches two settings in form fields. CalculateEsparaZTotal reads
            ' m_blnEnableOverRunMode later.
            m_blnEnableUpdatePackPerCarton = g_AppSettings.EnableUpdatePackPerCarton

            m_blnEnableOverRunMode = g_AppSettings.EnableOverRunMode

        Catch ex
            clsMethods.ShowMessage("ShowHideControls() Error: " & ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Load data from PCSProductProduction table to bind ProductProduction grid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadProductProduction()
        Try
            ' Binds the grid to this station's production rows and then reactivates the current
            ' product's row, so the selection survives a reload.
            Dim dt As DataTable = clsDbPCSProductProduction.GetProductProductionMachineByStation(g_strComputerName)

            dgProducts.DataSource = dt
            dgProducts.Refresh()

            If (Not m_ProductEntity Is Nothing) Then
                Dim strCurrentProduct As String = m_ProductEntity.ProductCode.Trim()

                If Not strCurrentProduct = "" Then
                    ' Single quotes are doubled for the DataTable filter syntax; for example, O'B
                    ' becomes 'O''B'. The table index is used as the grid row index, which relies
                    ' on the grid showing rows in table order.
                    Dim rows As DataRow() = dt.Select("fldProductCode='" & strCurrentProduct.Replace("'", "''") & "'")

                    If rows.Length > 0 Then
                        'Row found, reterieve desired row by calling its index.
                        Dim iIndex = dt.Rows.IndexOf(rows(0))
                        dgProducts.Rows(iIndex).Activate()
                    End If
                End If
            End If

        Catch ex As System.Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    Private Sub LoadProductProduction(sqlConn As SqlConnection)
        Try
            ' Same as the parameterless overload, but runs the query on the caller's open
            ' connection.
            Dim dt As DataTable = clsDbPCSProductProduction.GetProductProductionMachineByStation(sqlConn, g_strComputerName)

            dgProducts.DataSource = dt
            dgProducts.Refresh()

            If (Not m_ProductEntity Is Nothing) Then
                Dim strCurrentProduct As String = m_ProductEntity.ProductCode.Trim()

                If Not strCurrentProduct = "" Then
                    Dim rows As DataRow() = dt.Select("fldProductCode='" & strCurrentProduct.Replace("'", "''") & "'")

                    If rows.Length > 0 Then
                        'Row found, reterieve desired row by calling its index.
                        Dim iIndex = dt.Rows.IndexOf(rows(0))
                        dgProducts.Rows(iIndex).Activate()
                    End If
                End If
            End If

        Catch ex As System.Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub PrepareProductData()
        ' Prepare current product Ean or Pid from Product EAN
        If g_blnLabllerPIDFromEAN Then
            m_ProductEntity.CurrentEsperaPrePID = clsMethods.ParseInteger(Microsoft.VisualBasic.Right(m_ProductEntity.ProductEANBarcode.ToString(), g_intEsperaCodeFromEANLength), 0).ToString
            m_ProductEntity.CurrentEsperaPID = CStr(CLng(m_ProductEntity.CurrentEsperaPrePID & g_lngCurrentCustomerOEMID.ToString()))
        Else
            m_ProductEntity.CurrentEsperaPrePID = m_ProductEntity.ProductCode

            ' This mode keeps only the digits of the product code; for example, "AB-120" becomes
            ' 120. A code with no digits leaves an empty string, and CLng throws. The Bizerba mode
            ' leaves CurrentEsperaPID unchanged, which is why the label shows the pre-PID in that
            ' mode.
            If g_AppInterfaceMode = ApplicationInterfaceMode.DigiConsole Then
                m_ProductEntity.CurrentEsperaPID = CStr(CLng(Regex.Replace(m_ProductEntity.CurrentEsperaPrePID, "\D", "")))
            Else
                If g_AppInterfaceMode <> ApplicationInterfaceMode.Bizerba Then
                    m_ProductEntity.CurrentEsperaPID = CStr(CLng(m_ProductEntity.CurrentEsperaPrePID & g_lngCurrentCustomerOEMID.ToString()))
                End If
            End If
        End If

        Dim strPIDDescriptionPart1 As String
        If m_ProductEntity.ProductWeightBased = True Then
            strPIDDescriptionPart1 = "Weight Based"
        Else
            ' The normal path formats with "N3" in the current culture. The retail-ready path
            ' formats with "0.000" and swaps the dot for a comma; for example, 1.5 becomes
            ' "1,500".
            Dim dcmFixedWeight As Object = m_ProductEntity.ProductFixedWeight.ToString("N3")

            If g_blnRetailReadyMode Then
                dcmFixedWeight = Replace(Format(m_ProductEntity.ProductFixedWeightRetailReady, "0.000"), ".", ",")
            End If

            strPIDDescriptionPart1 = "Fixed Weight: " & dcmFixedWeight
        End If

        If g_AppInterfaceMode = ApplicationInterfaceMode.Bizerba Then
            lblProductCodeEspera.Text = "PID: " & m_ProductEntity.CurrentEsperaPrePID & " - " & strPIDDescriptionPart1

        Else
            lblProductCodeEspera.Text = "PID: " & m_ProductEntity.CurrentEsperaPID & " - " & strPIDDescriptionPart1

        End If

        'Check Pack/Carton, offset from screen
        m_ProductEntity.CurrentPacksCarton = clsMethods.ParseInteger(txtPacksPerCarton.Text.Trim(), 0)
        m_ProductEntity.CurrentOffset = clsMethods.ParseInteger(txtPackageOffset.Text.Trim(), 0)

        m_ProductEntity.CurrentTareWeight = clsMethods.ParseDecimal(txtPackTare.Text.Trim(), 0, -1)
        m_ProductEntity.CurrentPrice = clsMethods.ParseDecimal(lblPrice.Text.Trim().Replace("$", ""), 0, -1)
        m_ProductEntity.CurrentItemPersPack = clsMethods.ParseInteger(txtItemsPerPack.Text.Trim(), 0)
        m_ProductEntity.CurrentPackage = txtPackage.Text.Trim()
        m_ProductEntity.CurrentCustomerName = m_strCurrentCustomerName

        ' Batch no handling
        Dim strBatchNo As String = ""

        ' The transaction batch is the prefix plus two year digits plus the day of the year padded
        ' to three; for example, year digits "24" and day 36 give prefix & "24036". When batch
        ' selection is also on, the selected batch overrides it.
        If g_blnEnableBatchTransaction Then
            strBatchNo = g_strBatchNoPrefix & Date.Now.ToString("yy") & Date.Now.DayOfYear.ToString().PadLeft(3, "0")
        End If

        If g_blnEnableBatchSelection Then
            strBatchNo = m_strBatchNo
        End If

        m_ProductEntity.CurrentBatchNo = strBatchNo
        m_ProductEntity.CurrentBatchID = m_lngBatchID

        m_ProductEntity.CurrentProductFresh = m_blnCurrentFresh

        ' The fresh/frozen button is restyled only when offsets are not disabled. The entity still
        ' receives the fresh flag either way.
        If Not m_blnOffsetDisabled Then
            If m_blnCurrentFresh = True Then
                btnFreshFrozen.Text = "FRESH"
                btnFreshFrozen.BackColor = Me.BackColor
            Else
                btnFreshFrozen.Text = "FROZEN"
                btnFreshFrozen.BackColor = System.Drawing.Color.Aqua
            End If
        End If

        ' Expiry is today plus the offset in days; for example, an offset of 5 gives five days
        ' from today. A 0 offset means today.
        m_ProductEntity.CurrentExpiryDate = DateAdd(DateInterval.Day, m_ProductEntity.CurrentOffset, DateTime.Today)

        ' The tray values come from globals that SelectProductCode sets from the tray-size lookup,
        ' so this must run after that lookup.
        m_ProductEntity.CurrentTraySizeID = g_strTraySizeID
        m_ProductEntity.CurrentTraySizeName = g_strTraySizeName
        m_ProductEntity.CurrentTraySizePackageLength = g_strTraySizeLength
        m_ProductEntity.CurrentTraySizeTolerancePackageLength = g_strTraySizeToleranceTrayLength
        m_ProductEntity.CurrentTraySizeSpeedWeighing = g_strTraySizeSpeedWeighing

        ' Prepare Current Product Production
        m_ProductEntity.ProductProduction.ProductionPackets = m_ProductEntity.CurrentPacksCarton

        ' The keyword table is refreshed on each preparation. If loading fails, the exception is
        ' ignored and the previous table stays in place.
        If g_blnEnablePEAL Then
            Try
                g_dtPEALKeywords = clsDbPCSLabelKeyWords.GetLabelKeyWords()
            Catch ex As System.Exception
            End Try
        End If

    End Sub

    Private Sub CalculateEsparaZTotal()
        ' Only acts when Z-total is enabled. Over-run mode uses 999. Otherwise the count is target
        ' minus packed; for example, 100 - 37 = 63, and it goes negative if packed exceeds target.
        ' Without a production record it falls back to packs per carton.
        If g_blnEsperaEnableZTotal Then
            If m_blnEnableOverRunMode Then
                g_intNumOfRemainingTrays = 999
            Else
                If Not IsNothing(m_ProductEntity.ProductProduction) Then
                    g_intNumOfRemainingTrays = CInt(m_ProductEntity.ProductProduction.ProductionTargetQTY - m_ProductEntity.ProductProduction.ProductionPackedQTY)
                Else
                    g_intNumOfRemainingTrays = CInt(m_ProductEntity.CurrentPacksCarton)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Get the saved label format
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadProductLabelFormat(objProductEntity As clsProductEntity)
        ' When a saved association exists for this product, customer and format group, its IDs and
        ' tare are copied into globals. The buttons then show the names held in the globals after
        ' each ID lookup. When none exists, a row is inserted from the current global IDs and the
        ' entity's current tare and pack values.
        If clsDbPCSxITFProductLabelFormat.GetProductLabelData(objProductEntity, m_intCurrentCustomerID, g_intTrayLabelFormatGroupID) = True Then

            g_intLabelFormatID = objProductEntity.ProductLabelFormat.TrayLabelFormatID
            g_intLabelFormatIDCarton = objProductEntity.ProductLabelFormat.CartonLabelFormatID

            g_decLabelFormatProductTareWeight = objProductEntity.ProductLabelFormat.ProductTareWeight

            clsDbPCSLabelFormat.GetLabelFormatValueByID(g_intLabelFormatID)
            btnLabelFormat.Text = g_strLabelFormatName

            clsDbPCSLabelFormat.GetEsperaLabelCartonFormatValue(g_intLabelFormatIDCarton)
            btnLabelFormatCarton.Text = g_strLabelFormatNameCarton

            ' Save default Pack/Carton for future use
            If g_blnUsePackCartonPerCustomer = True Then
                ' Per-customer packs per carton override the value taken from the production
                ' record and are written to the box, the entity and the production packets.
                Me.txtPacksPerCarton.Text = objProductEntity.ProductLabelFormat.PackPerCarton

                objProductEntity.CurrentPacksCarton = objProductEntity.ProductLabelFormat.PackPerCarton

                objProductEntity.ProductProduction.ProductionPackets = objProductEntity.CurrentPacksCarton
            End If
        Else
            clsDbPCSxITFProductLabelFormat.Insert(objProductEntity.ProductCode, m_intCurrentCustomerID, g_intLabelFormatID, g_intLabelFormatIDCarton, g_intTrayLabelFormatGroupID, objProductEntity.CurrentTareWeight, objProductEntity.CurrentPacksCarton)
        End If

    End Sub

    Private Sub SaveProductLabelFormat(objProductEntity As clsProductEntity)
        ' If sync with IS, to check pcsxitfproductlabelformat if set of label tray to product. If yes, update, if not, insert
        If clsDbPCSxITFProductLabelFormat.GetProductLabelData(objProductEntity, m_intCurrentCustomerID, g_intTrayLabelFormatGroupID) = True Then
            clsDbPCSxITFProductLabelFormat.Update(m_ProductEntity.ProductCode, m_intCurrentCustomerID, g_intLabelFormatID, g_intLabelFormatIDCarton, g_intTrayLabelFormatGroupID, objProductEntity.CurrentTareWeight, objProductEntity.CurrentPacksCarton)
        Else
            clsDbPCSxITFProductLabelFormat.Insert(objProductEntity.ProductCode, m_intCurrentCustomerID, g_intLabelFormatID, g_intLabelFormatIDCarton, g_intTrayLabelFormatGroupID, objProductEntity.CurrentTareWeight, objProductEntity.CurrentPacksCarton)
        End If
    End Sub

    ''' <summary>
    ''' Look up the getting of entries product code
    ''' </summary>
    ''' <param name="strProductCode">Product Code</param>
    ''' <remarks></remarks>
    Private Sub SelectProductCode(strProductCode As String)
        Dim ex As Exception

        Try
            ' Get the current setting of Current Product entity
            m_ProductEntity = clsDbPCSProduct.GetCurrentProductEntity(strProductCode)

            If Not m_ProductEntity Is Nothing Then
                m_blnOffsetDisabled = False

                ' The fresh flag is set before UpdatePackageOffset because the best-before lookup
                ' depends on it.
                m_blnCurrentFresh = Not m_ProductEntity.ProductFrozen
                UpdatePackageOffset()

                UpdateRetailReadyProductInfo()

                ' insert product production record in the pcsproductproduction table with default 0 value if not existing record
                If clsDbPCSProductProduction.GetProductProductionMachineData(m_ProductEntity, g_strComputerName) = False Then
                    clsDbPCSProductProduction.Insert(strProductCode, g_strComputerName, New Nullable(Of Decimal)(0), New Nullable(Of Decimal)(0), New Nullable(Of Decimal)(0), New Nullable(Of Decimal)(0), New Nullable(Of Decimal)(0), New Nullable(Of Decimal)(0))
                End If

                ' Packs per carton start from the production record, and LoadProductLabelFormat
                ' may then replace them with a per-customer value.
                m_ProductEntity.CurrentPacksCarton = CInt(m_ProductEntity.ProductProduction.ProductionPackets)

                LoadProductLabelFormat(m_ProductEntity)

                ' Save default Tray and Carton Size for future use
                m_ProductEntity.CurrentTraySizeID = m_ProductEntity.ProductProduction.ProductionTraySizeID
                clsDbPCSxITFTraySize.GetTraySizeDetailsV2(m_ProductEntity)
                btnTraySize.Text = m_ProductEntity.CurrentTraySizeName

                g_strTraySizeID = m_ProductEntity.CurrentTraySizeID.ToString()
                g_strTraySizeTopID = m_ProductEntity.CurrentTraySizeTopID.ToString()
                g_strTraySizeBottomID = m_ProductEntity.CurrentTraySizeBottomID.ToString()
                g_decTraySizeTareWeight = m_ProductEntity.CurrentTraySizeTareWeight

                g_strTraySizeLength = m_ProductEntity.CurrentTraySizePackageLength
                g_strTraySizeToleranceTrayLength = m_ProductEntity.CurrentTraySizeTolerancePackageLength
                g_strTraySizeSpeedWeighing = m_ProductEntity.CurrentTraySizeSpeedWeighing

                txtProductCode.Text = strProductCode
                txtPacksPerCarton.Text = m_ProductEntity.CurrentPacksCarton
                lblProductDescription.Text = m_ProductEntity.ProductDescription
                lblProductDescriptionRetailReady.Text = m_ProductEntity.ProductDescriptionRetailReady

                txtMinWeight.Text = m_ProductEntity.ProductMinWeight.ToString("N3")
                txtMaxWeight.Text = m_ProductEntity.ProductMaxWeight.ToString("N3")

                ' Tare precedence: the tray-size tare when that feature is on, then the
                ' label-format tare, then the product's own tare.
                If g_blnEnableTraySizeTareWeight = True Then
                    txtPackTare.Text = m_ProductEntity.CurrentTraySizeTareWeight.ToString("F3")
                ElseIf g_blnUseTareWeightFromProductLabelFormat Then
                    txtPackTare.Text = m_ProductEntity.ProductLabelFormat.ProductTareWeight.ToString("F3")
                Else
                    txtPackTare.Text = m_ProductEntity.ProductTareWeight.ToString("F3")
                End If

                ' Must run after the text boxes above are filled, because it parses them back into
                ' the entity.
                PrepareProductData()

                ' The send buttons are enabled only while the labeller connection is up.
                If m_blnLabellerMachineConnected Then
                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
                End If
            Else
                clsMethods.ShowMessage("Invalid Product or Product is inactive!", "Error", False, Nothing)
                txtProductCode.Text = ""
                lblProductDescription.Text = "..."
            End If

            ' The metal detector and items per pack are reset on every call, including when the
            ' product is invalid.
            txtMetalDetectorNo.Text = ""
            g_strMetalDetectorNo = ""

            txtItemsPerPack.Text = "1"
        Catch ex
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Update the package and package offset fields
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdatePackageOffset()
        ' Get the validated product id
        Dim strProductCode As String = m_ProductEntity.ProductCode

        If Not strProductCode.Trim() = "" Then
            Dim strPackage As String = m_ProductEntity.ProductPackage
            Dim strPackageRetailReady As String = m_ProductEntity.ProductPackageRetailReady
            Dim intOffset As Integer = clsDbPCSProductExpiry.CheckBBD(strProductCode, m_blnCurrentFresh, strPackage)
            Dim intOffsetRetailReady As Integer = clsDbPCSProductExpiry.CheckBBD(strProductCode, m_blnCurrentFresh, strPackageRetailReady)

            ' For this client, the retail-ready package and offset are replaced by the normal
            ' ones.
            If g_AppSettings.ClientName.ToUpper() = "MELTENEX" Then
                intOffsetRetailReady = intOffset
                strPackageRetailReady = strPackage
            End If

            ' Only the normal offset gets the default of 5. A retail-ready offset of 0, including
            ' one copied above, stays 0.
            If intOffset = 0 Then intOffset = 5

            If g_blnRetailReadyMode = True Then
                ' Update Package and Package offset if retail ready mode is on

                If Not strPackageRetailReady = "" Then
                    txtPackage.Text = strPackageRetailReady
                    txtPackageOffset.Text = intOffsetRetailReady
                    m_ProductEntity.CurrentPackage = strPackageRetailReady
                    m_ProductEntity.CurrentOffset = intOffsetRetailReady
                Else
                    txtPackage.Text = strPackage
                    txtPackageOffset.Text = intOffset.ToString()
                    m_ProductEntity.CurrentPackage = strPackage
                    m_ProductEntity.CurrentOffset = intOffset
                End If
            Else
                ' Update Package and Package offset if retail ready mode is off

                ' Only populate if there are values in the database.
                ' This is necessary since all data in the table might not be updated
                If Not strPackage = "" Then
                    txtPackageOffset.Text = intOffset.ToString()
                    txtPackage.Text = strPackage
                    m_ProductEntity.CurrentPackage = strPackage
                    m_ProductEntity.CurrentOffset = intOffset
                Else
                    txtPackage.Text = ""
                    txtPackageOffset.Text = 0
                    m_ProductEntity.CurrentPackage = ""
                    m_ProductEntity.CurrentOffset = 0
                End If

            End If

        End If
    End Sub
#End Region

End Class
