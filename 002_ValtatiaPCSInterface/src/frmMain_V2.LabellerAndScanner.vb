' Handles the form's side of retail-ready pricing, product download to the labelling equipment,
' per-tray weight processing, barcode scanning and the socket link to the labeller. Pricing runs
' first: UpdateRetailReadyProductInfo sets ProductPriceRetailReady and the Send buttons.
' SendDataToLabellerMachine then pushes the prepared product to whichever interface mode is
' configured and locks product selection. Weight packets arriving from the listener feed
' ProcessWeightPacket, which keeps per-computer carton and pallet counts in the database and can
' resend the product after each packet. Much state is shared through g_ globals and m_ form
' fields, notably m_ProductEntity, m_intCurrentCustomerID and g_blnRetailReadyMode.
Imports System.Threading
Imports System.Net.Sockets
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Valtatia.Barcoding
Imports Valtatia.Logging
Imports DashRef = Wedderburn.SamPlus.Model.DTO

Partial Public Class frmMain_V2
    Inherits System.Windows.Forms.Form

#Region "Retail Ready"
    ''' <summary>
    ''' Chooses the retail price for the current product and customer. It starts from the
    ''' price-level default, replaces it with a customer special when one applies, multiplies by
    ''' items per pack for non-weight products and grosses up for tax. It works on m_ProductEntity,
    ''' so a product must already be loaded. With retail mode off or no customer, it clears the
    ''' retail price and shows the normal price.
    ''' </summary>
    Private Sub UpdateRetailReadyProductInfo()
        Try
            ' The AVB client name takes its own pricing rules in UpdateRetailReadyProductInfo_AVB;
            ' the comparison ignores case and surrounding spaces.
            If g_strClientName.Trim.ToUpper = "AVB" Then
                UpdateRetailReadyProductInfo_AVB()
                Return
            End If
            SetLabelPrompText("")
            ' -1 in m_intCurrentCustomerID means no retail customer is chosen, which falls to the
            ' non-retail branch below.
            If g_blnRetailReadyMode = True And m_intCurrentCustomerID <> -1 Then
                Dim intPriceLevel As Integer = clsDbPCSProductRetail.GetCompanyPriceLevel(m_intCurrentCustomerID)
                If intPriceLevel = 0 Then
                    clsMethods.ShowMessage("There is no price level for this company. Please set it in PCS. Retail Ready Mode is disabled now!", "Error", False, Nothing)

                    ' With a default retail customer configured, retail mode is kept on and only
                    ' the message is shown. Otherwise the retail-ready button handler is run
                    ' directly to leave the mode.
                    If g_lngDefaultRetailReadyCustomerID <= 0 Then
                        btnRetailReady_Click(Nothing, Nothing)
                    End If
                    Return
                End If

                Dim decPrice As Decimal
                ' Starting price from the customer's price level; a special below may replace it.
                decPrice = clsDbPCSProduct.GetProductRetailReadyDefaultPrice(m_ProductEntity.ProductCode, intPriceLevel)

                '1-23-2014 Retail special pricing
                Dim dtRetailSpecial As DataTable = clsDbPCSProductRetailSpecial.GetCompanyPriceSpecial(m_ProductEntity.ProductCode, m_intCurrentCustomerID)
                ' Only the first special row is read, so any further rows for the same product and
                ' customer have no effect.
                If dtRetailSpecial.Rows.Count > 0 Then
                    Dim dr As DataRow = dtRetailSpecial.Rows(0)
                    Dim blnDateDependent As Boolean = clsMethods.ParseBoolean(dr("fldProductRetailSpecialDateDependent"))
                    If blnDateDependent = True Then
                        'for date limited specail pricing
                        Dim dtStartDate As Date = clsMethods.ParseDateTime(dr("fldProductRetailSpecialStartDate"))
                        Dim dtEndDate As Date = clsMethods.ParseDateTime(dr("fldProductRetailSpecialEndDate"))

                        ' Both ends are inclusive and the check uses the current date and time;
                        ' outside the window the level price from above stays.
                        If Date.Now >= dtStartDate And Date.Now <= dtEndDate Then
                            'In speical pricing period
                            decPrice = clsMethods.ParseDecimal(dr("fldProductRetailSpecialPrice"), 0, -1)
                        End If
                    Else
                        'for permanant special pricing
                        decPrice = clsMethods.ParseDecimal(dr("fldProductRetailSpecialPrice"), 0, -1)
                    End If
                End If

                ' Non-weight-based products are priced per item, so the pack price is item price
                ' times items per pack, e.g. 2.50 x 4 = 10.00. An items-per-pack value of 0 makes
                ' the price 0 and leads to the zero-price branch below.
                If m_ProductEntity.ProductWeightBased = False Then
                    decPrice = decPrice * clsMethods.ParseInteger(Me.txtItemsPerPack.Text.Trim, 0)
                End If
                'Object Product Entity
                m_ProductEntity.ProductPriceRetailReady = decPrice
                'If ProductTax then adjust price to include it, before it was being saved without TAX
                If m_ProductEntity.ProductTax = True Then
                    ' Tax is added only to the stored price: with decPrice 10.00 the entity holds
                    ' 11.00, while lblPrice, formatted from decPrice, shows $10.00.
                    m_ProductEntity.ProductPriceRetailReady = m_ProductEntity.ProductPriceRetailReady * 1.1
                End If
                'Textbox
                Me.lblPrice.Text = Format(decPrice, "$0.00")
                ' A zero price disables the Send buttons when a default customer keeps the mode on.
                ' Only a non-zero price enables them here.
                If decPrice = 0 Then
                    SetLabelPrompText("Product Does Not Have Retail Ready Pricing, Please Contact Supervisor!")

                    If g_lngDefaultRetailReadyCustomerID <= 0 Then
                        btnRetailReady_Click(Nothing, Nothing)
                    Else
                        btnSend.Enabled = False
                        btnSendUpdate.Enabled = False
                    End If
                    Return
                Else
                    SetLabelPrompText("")
                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
                End If
            Else
                ' A zero retail price marks the product as non-retail, and the label shows the
                ' standard ProductPrice instead.
                m_ProductEntity.ProductPriceRetailReady = 0
                Me.lblPrice.Text = Format(m_ProductEntity.ProductPrice, "$0.00")
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Client-specific pricing: takes the lower of the customer's special retail price and the
    ''' pricing-formula sell price. When only one of them is above zero it uses that one, and when
    ''' neither is it falls back to the product's own ProductPrice. Unlike the general method, it
    ''' switches retail mode off itself on a zero price.
    ''' </summary>
    Private Sub UpdateRetailReadyProductInfo_AVB()
        Try
            SetLabelPrompText("")
            If g_blnRetailReadyMode = True Then
                Dim decSellPrice As Decimal = 0
                Dim decRetailSpecialPrice As Decimal = 0
                Dim decPricingFormulaPrice As Decimal = 0
                Dim intPriceLevel As Integer = 0

                ' The formula price depends on the level found for the customer, so the level must
                ' be fetched before GetSellPrice.
                intPriceLevel = clsDbPCSProductRetail.GetLevel(m_intCurrentCustomerID)
                decRetailSpecialPrice = clsDbPCSProductRetailSpecial.GetRetailPrice(m_intCurrentCustomerID, m_ProductEntity.ProductCode)
                decPricingFormulaPrice = clsDbPCSProductRetailPricing.GetSellPrice(m_ProductEntity.ProductCode, intPriceLevel)

                decSellPrice = m_ProductEntity.ProductPrice
                ' Worked cases: special 4.00 and formula 3.50 gives 3.50; special 4.00 and formula
                ' 0 gives 4.00; both 0 keeps ProductPrice. A negative value in either also keeps
                ' ProductPrice, since none of these conditions then holds.
                If decRetailSpecialPrice > 0 And decPricingFormulaPrice > 0 Then
                    If decRetailSpecialPrice < decPricingFormulaPrice Then
                        decSellPrice = decRetailSpecialPrice
                    Else
                        decSellPrice = decPricingFormulaPrice
                    End If
                Else
                    If decRetailSpecialPrice > 0 And decPricingFormulaPrice = 0 Then decSellPrice = decRetailSpecialPrice
                    If decPricingFormulaPrice > 0 And decRetailSpecialPrice = 0 Then decSellPrice = decPricingFormulaPrice
                End If

                m_ProductEntity.ProductPriceRetailReady = decSellPrice
                Me.lblPrice.Text = Format(decSellPrice, "$0.00")

                ' Reached only when ProductPrice itself is 0 and no positive special or formula
                ' price exists. It turns retail mode off globally and greys the button, so later
                ' calls take the non-retail branch.
                If decSellPrice = 0 Then
                    SetLabelPrompText("Product Does Not Have Valid Pricing, Contact Supervisor! Send To Espera Disabled!")

                    btnSend.Enabled = False
                    btnSendUpdate.Enabled = False
                    btnRetailReady.Text = "DISABLED"
                    btnRetailReady.BackColor = Me.BackColor
                    g_blnRetailReadyMode = False
                Else
                    SetLabelPrompText("")

                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
                End If
            Else
                m_ProductEntity.ProductPriceRetailReady = 0
                Me.lblPrice.Text = Format(m_ProductEntity.ProductPrice, "$0.00")
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region

#Region "Espera (Labeller Machine)"
    ''' <summary>
    ''' Validates the screen, prepares and saves the product's label format, then sends it by the
    ''' configured interface mode and locks product selection. The Send buttons are disabled at
    ''' entry and re-enabled by Finally on every exit, including the early Returns after a
    ''' validation message.
    ''' </summary>
    Private Sub SendDataToLabellerMachine(Optional ByVal blnUpdateProduct As Boolean = False)
        Try
            btnSend.Enabled = False
            btnSendUpdate.Enabled = False

            'RE-VALIDATION BEFORE PROCEED (in case of accidently click)
            If txtCustomerCode.Text = "0" Or IsNumeric(txtCustomerCode.Text) = False Or txtCustomerCode.Text = "" Then
                clsMethods.ShowMessage("Config Code not Selected!!!" & vbCrLf & vbCrLf & "Please Update Config Code and Try Again!", "Config Code Error", False, Nothing)
                Return
            ElseIf m_ProductEntity.ProductCode = "" Then
                clsMethods.ShowMessage("Please select a product first!", "Error", False, Nothing)
                Return
            ElseIf m_ProductEntity.CurrentPacksCarton <= 0 Then
                clsMethods.ShowMessage("Please re-enter Pack per Carton.", "Error", False, Nothing)
                Return
            End If

            ' -1 means no retail customer is chosen, the same marker UpdateRetailReadyProductInfo
            ' uses.
            If g_blnRetailReadyMode Then
                If m_intCurrentCustomerID = -1 Then
                    clsMethods.ShowMessage("Please Select Retail Customer.", "Error", False, Nothing)
                    Return
                End If
            End If

            ' Product data is prepared and its label format saved before any mode-specific send,
            ' so every branch below works from the same m_ProductEntity.
            PrepareProductData()
            SaveProductLabelFormat(m_ProductEntity)

            '1-16-2012
            Select Case g_AppInterfaceMode
                Case ApplicationInterfaceMode.Espera
                    SendDataToEsperaMachine(blnUpdateProduct)
                Case ApplicationInterfaceMode.Worldview
                    SendDataToWorldView()
                Case ApplicationInterfaceMode.DigiConsole
                    SendDataToDigiConsole()
                Case ApplicationInterfaceMode.Bizerba
                    SendDataToBizerba()
                    '5-8-2012 Dibal
                Case ApplicationInterfaceMode.Dibal
                    g_intNumOfRemainingTrays = -1
                    SendDataToDibalScale()
                Case ApplicationInterfaceMode.Custom
                    ' Custom mode drives the line directly and its order matters. It stops the
                    ' conveyor(s), pauses, sends the recipe, exports and prints labels, sends the
                    ' check-weigher data, then restarts the conveyor(s).
                    SetLabelPrompText(m_constSTOPPING_CONVEYOR_LABELLER_MACHINE)

                    If g_blnEnableBizerbaCheckweigher Then
                        m_clsBizerbaClientMaster.StartConveyor(False)
                    End If
                    If g_blnEnableL310OPC Then
                        clsOPCHelper.StartStopConveyor(m_clsOPCClient, False)
                        ' Blocks the calling thread for the configured number of seconds (a
                        ' setting of 3 waits 3000 ms) between stopping the conveyor and sending
                        ' the recipe.
                        Thread.Sleep(g_intEsperaCallingPIDDelayInSeconds * 1000)
                    End If

                    'Begin Export Label
                    If g_blnEnableL310OPC Then
                        Dim strRecipeName As String = g_strL310Recipe
                        clsOPCHelper.SendReceipData(m_clsOPCClient, strRecipeName)
                    End If

                    ' The printing object is created on first use and kept in a global for later
                    ' sends.
                    If g_clsExlabelPrinting Is Nothing Then g_clsExlabelPrinting = New Valtatia.ExLabel.SDK.ExLabelPrinting()

                    Dim dtLabel As New DataTable
                    ' Tray label data is written to a text file first and read back as the
                    ' LabelsData table, which both printer branches below print from.
                    clsLabels.ExportTrayLabelData(g_strLabelTrayDataTXT, m_ProductEntity, m_ProductEntity.ProductFixedWeight)

                    dtLabel = Valtatia.ExLabel.SDK.GeneralMethods.ReadTextFileToDataTable(g_strLabelTrayDataTXT, "LabelsData", True)

                    If g_blnEnableDataflexTTFPrinter = True Then
                        SetLabelPrompText("Sending data to Labeller Machine. Please wait... - DATAFLEX")

                        Dim labelFormat As String = clsMethods.GetLabelTemplateFilePath(g_strLabelFormatSubFixedWeightID)
                        ' This printer gets one label from the sub fixed-weight template.
                        Dim intQty As Integer = 1
                        LabelProgramPrintLabelFromExLabelSDK(g_clsExlabelPrinting, labelFormat, dtLabel,
                                                            g_strDataflexTTFPrinterName, intQty)
                    End If

                    If g_blnEnableCABPXQPrinter = True Then
                        ' This printer is given a quantity of 20000 from the fixed-weight template
                        ' rather than a single label.
                        Dim intQty As Integer = 20000

                        '10-5-2017 Not to print java lines at the end of job. Java number increases with each printing.
                        'So if this variable counter is reset, it doesn't work on the real machine
                        clsMethods.SendZPLCommand(g_strCABPXQPrinterName, "~JA")

                        SetLabelPrompText("Sending data to Labeller Machine. Please wait... - CAB")

                        Dim labelFormat As String = clsMethods.GetLabelTemplateFilePath(g_strLabelFormatFixedWeightID)

                        LabelProgramPrintLabelFromExLabelSDK(g_clsExlabelPrinting, labelFormat, dtLabel,
                                                            g_strCABPXQPrinterName, intQty)
                    End If


                    'MUST BE AFTER ALL LABEL EXPORT
                    If g_blnEnableBizerbaCheckweigher Then
                        DownloadProductDescriptionOnlyToBizerba(m_ProductEntity)

                        Dim strAction As String = "A!XV00|GL19|LX02"
                        ' The product's current PID is sent as the command text together with the
                        ' fixed action string above.
                        Dim strCommand As String = m_ProductEntity.CurrentEsperaPID.ToString
                        m_clsBizerbaClientMaster.SendData(strAction, strCommand, 10000, 0, 1)
                    End If

                    'HERE: After finish Export    
                    If g_blnEnableL310OPC Then
                        ' Conveyors restart only after all labels and check-weigher data are sent,
                        ' mirroring the stop at the start of this branch.
                        clsOPCHelper.StartStopConveyor(m_clsOPCClient, True) 'start
                    End If

                    If g_blnEnableBizerbaCheckweigher Then
                        m_clsBizerbaClientMaster.StartConveyor(True)
                    End If

                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
            End Select

            ' Locks product selection; m_scScannerOPOS_BarcodeScanned checks
            ' gbxProductSelection.Enabled, so scans are refused with the same message while it is
            ' locked.
            SetLabelPrompText(m_constSCREEN_LOCKED)
            gbxProductSelection.Enabled = False
            gbxCartonMenu.Enabled = False

        Catch exp As Exception
            ' On failure the message is shown and the prompt cleared, but the group boxes keep
            ' whatever state they had.
            clsMethods.ShowMessage(exp.Message, "Error", False, Nothing)
            SetLabelPrompText("")
        Finally
            btnSend.Enabled = True
            btnSendUpdate.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Handles one weighed tray or item. It loads this computer's production row for the product,
    ''' adds one unit and its weight, and records the transaction and pallet data. It then writes
    ''' the counts back and, once the carton count is reached, closes the carton. Form controls are
    ''' touched only through Invoke or BeginInvoke, so this can run on the listener's thread.
    ''' </summary>
    Private Sub ProcessWeightPacket(ByVal decWeight As Decimal, ByVal decActualWeight As Decimal, ByVal objLabelSerialNo As Object)
        Try
            'Instead of sending weight to Espera, PC will calculate the Carton/Product level and send command to Espera  

            Dim intTotalPackPerCarton As Integer = 0 ''Total Pack per Carton                        10
            Dim intCurrentPackedQTY As Integer = 0 ''Total Product is being Packed                   2
            Dim lngPalletID As Long = 0
            Dim decTotalPackedWeight As Decimal = 0

            Dim lstParams As New List(Of SqlParameter)
            Using cnn As New SqlConnection(g_strConnectionString)
                cnn.Open()

                ' Refreshes m_ProductEntity.ProductProduction from the database for this product
                ' and computer name, so counts from earlier packets come from the stored row
                ' rather than memory.
                clsDbPCSProductProduction.GetProductProductionMachineData(cnn, m_ProductEntity, g_strComputerName)
                intTotalPackPerCarton = m_ProductEntity.CurrentPacksCarton

                'GET Current Packed QTY
                intCurrentPackedQTY = CInt(m_ProductEntity.ProductProduction.ProductionPackedQTY)
                decTotalPackedWeight = m_ProductEntity.ProductProduction.ProductionPackedWeight
                lngPalletID = m_ProductEntity.ProductProduction.ProductionPalletID

                'UPDATE TRAY/ITEM PER PACKED - Original simple logic: Add the extra TRAY/ITEM by 1
                intCurrentPackedQTY = intCurrentPackedQTY + 1 'Add the extra tray or Item
                decTotalPackedWeight = decTotalPackedWeight + decWeight

                ' Outside item mode each tray gets its own transaction; in item mode a single
                ' transaction is written only when the carton completes.
                If g_blnEsperaItemMode = False Then
                    Dim intCurrentItemPerPack As Object = m_ProductEntity.CurrentItemPersPack
                    Dim lngTransactionID As Long = clsDbPCSTransaction.InsertTransaction(m_ProductEntity, decWeight, decActualWeight, intCurrentItemPerPack, objLabelSerialNo, False, Nothing)

                    If g_blnPrintTotalLabel Then
                        ' Pallet ID 0 means no pallet yet, so the first tray creates one with
                        ' quantity 1 and its own weight. Later trays overwrite quantity and weight
                        ' with the running totals.
                        If lngPalletID = 0 Then
                            lngPalletID = clsDbPCSPallet.Insert(cnn, 1, decWeight, False, Now(), g_intCurrentOperatorID,
                                m_ProductEntity.ProductCode, "", m_ProductEntity.CurrentExpiryDate, "", g_lngPalletLocationID, "",
                                 m_ProductEntity.ProductDescription, False, 1, decWeight, Nothing, Nothing, m_ProductEntity.CurrentPackedOnDate,
                                 My.Computer.Name)
                        Else
                            lstParams = New List(Of SqlParameter)
                            lstParams.Add(New SqlParameter("@fldPalletQuantity", intCurrentPackedQTY))
                            lstParams.Add(New SqlParameter("@PalletTotalQty", intCurrentPackedQTY))
                            lstParams.Add(New SqlParameter("@fldPalletWeight", decTotalPackedWeight))
                            lstParams.Add(New SqlParameter("@PalletTotalWgt", decTotalPackedWeight))
                            clsDbPCSPallet.Update(cnn, lngPalletID, lstParams.ToArray)
                        End If


                        ' Links this tray's transaction to the pallet and keeps the pallet ID on
                        ' the entity so the next packet updates the same pallet.
                        clsDbPCSPalletDetails.Insert(cnn, lngPalletID, lngTransactionID, False, Now())
                        m_ProductEntity.ProductProduction.ProductionPalletID = lngPalletID
                    End If
                End If


                'COMPLETE PACK PER CARTON
                lstParams = New List(Of SqlParameter)

                ' Writes the running counts plus the current tray, package, batch and offset
                ' settings back to this computer's production row, which the next packet reads at
                ' the top.
                lstParams.Add(New SqlParameter("@fldProductProductionPackets", intTotalPackPerCarton))
                lstParams.Add(New SqlParameter("@fldProductProductionPackedQTY", intCurrentPackedQTY))
                lstParams.Add(New SqlParameter("@fldProductProductionPackedWeight", decTotalPackedWeight))
                lstParams.Add(New SqlParameter("@fldProductProductionPalletID", lngPalletID))
                lstParams.Add(New SqlParameter("@fldProductProductionTraySizeID", m_ProductEntity.CurrentTraySizeID))
                lstParams.Add(New SqlParameter("@fldProductProductionPackage", m_ProductEntity.CurrentPackage))
                lstParams.Add(New SqlParameter("@fldProductProductionItemPerPack", m_ProductEntity.CurrentItemPersPack))
                lstParams.Add(New SqlParameter("@fldProductProductionOffset", m_ProductEntity.CurrentOffset))
                lstParams.Add(New SqlParameter("@fldProductProductionBatchID", m_ProductEntity.CurrentBatchID))
                lstParams.Add(New SqlParameter("@fldProductProductionBatchNo", m_ProductEntity.CurrentBatchNo))
                clsDbPCSProductProduction.Update(cnn, m_ProductEntity.ProductCode, g_strComputerName, lstParams.ToArray)

                'UPDATE LEVEL WHEN DONE with 1 TRAY
                If g_blnUpdateProductLevelByTray = True And g_blnSubOpTransacionToWaste = False Then
                    clsDbPCSProduct.UpdateProductLevelCount(cnn, m_ProductEntity.ProductCode, decWeight, 1)
                End If

                'INSERT TRANSACTION PER TRAY - Finetech
                If g_blnEnableTransactionTrayRecord Then
                    clsDbPCSTransactionTray.InsertTransactionTrayDB(m_ProductEntity.ProductCode, Now(), m_ProductEntity.CurrentBatchID,
                                                                  decWeight, decActualWeight, objLabelSerialNo, 0, g_intCurrentOperatorID, g_strComputerName)
                End If

                ' Carton complete, e.g. 10 of 10; the >= also catches a count that has gone past
                ' the target.
                If intCurrentPackedQTY >= intTotalPackPerCarton Then
                    Dim lngLastPalletID As Long = lngPalletID
                    ' A deep copy holds the finished carton's data for the label and level update,
                    ' so setting CurrentProductTrayPacked does not touch m_ProductEntity.
                    Dim objLastEntity As clsProductEntity = m_ProductEntity.DeepCopy

                    ' Clears the stored packed count so the next packet starts a new carton.
                    clsDbPCSProductProduction.ResetProductProductionPacked(cnn, objLastEntity.ProductCode, g_strComputerName)

                    ' Converts packs to items when packs hold several items: 10 packs of 3 items
                    ' gives 30.
                    If objLastEntity.CurrentItemPersPack > 1 Then intCurrentPackedQTY = intCurrentPackedQTY * objLastEntity.CurrentItemPersPack
                    objLastEntity.CurrentProductTrayPacked = intCurrentPackedQTY

                    If g_blnPrintTotalLabel Then
                        If g_blnEsperaItemMode Then
                            ' In item mode the whole carton becomes one transaction with the total
                            ' weight and item count, optionally also booked as a waste
                            ' sub-operation.
                            Dim lngTransactionID As Long = clsDbPCSTransaction.InsertTransaction(objLastEntity, decTotalPackedWeight, decActualWeight, intCurrentPackedQTY, "", True, Nothing)
                            If g_blnSubOpTransacionToWaste Then
                                Dim intSubOperationTypeID As Integer = clsDbPCSProductType.GetID(cnn, g_strSubOpWasteDesc)
                                clsDbPCSSubOperation.Insert(cnn, Now(), decTotalPackedWeight, g_intCurrentOperatorID, intSubOperationTypeID, lngTransactionID, Nothing, clsMethods.ParseLong(objLastEntity.ProductEANBarcode, 0), True, intCurrentPackedQTY, True, objLastEntity.ProductCode, g_strComputerName)
                            End If
                        Else
                            ' Otherwise a carton label is printed from the exported data. It uses
                            ' the configured pallet template path when that is set and the default
                            ' pallet label name when it is blank.
                            Dim strData As String = clsLabels.ExportCartonLabelData(g_strLabelCartonDataTXT, objLastEntity, clsMethods.ParseDecimal(decTotalPackedWeight, 0, -1), lngLastPalletID)
                            Dim strTemplateName As String = g_strLabelPallet
                            If g_strLabelFormatFilePathPallet.Trim.Length > 0 Then
                                strTemplateName = g_strLabelFormatFilePathPallet.Trim()
                            End If
                            LabelProgramPrintLabel(strTemplateName, g_strLabelTemplateFolderPath, strData, 1, "")
                        End If
                    End If

                    'UPDATE LEVEL WHEN DONE with a carton
                    If g_blnUpdateProductLevelByTray = False And g_blnSubOpTransacionToWaste = False Then
                        clsDbPCSProduct.UpdateProductLevelCount(objLastEntity.ProductCode, decTotalPackedWeight, 1)
                    End If
                End If

                'Refresh Production Data
                Me.BeginInvoke(New LoadProductProductionDelegate(AddressOf LoadProductProduction))

                ' LoadProductProduction above is queued on the UI thread without waiting. This
                ' resend uses Invoke and waits for SendDataToLabellerMachine to finish, and is
                ' skipped in overrun mode.
                If g_blnEsperaEnableZTotal = True And Not m_blnEnableOverRunMode Then
                    Me.Invoke(Sub() SendDataToLabellerMachine())
                End If
                cnn.Close()
            End Using
        Catch exp As Exception
            ' On any failure the Stop button is clicked on the UI thread before the message is
            ' shown.
            Me.Invoke(Sub() btnStop.PerformClick())

            clsMethods.ShowMessage(exp.Message, "Error", False, Nothing)
        End Try
    End Sub

#End Region

#Region "GUI"
    ''' <summary>
    ''' Item mode is labelled TRAY MODE and carton mode CARTON MODE. In ProcessWeightPacket item
    ''' mode writes one transaction per carton instead of one per tray.
    ''' </summary>
    Private Sub LoadEsperaPackingMode()
        If g_blnEsperaItemMode = True Then
            btnSwitchPackingMode.Text = "TRAY MODE"
            btnSwitchPackingMode.BackColor = Color.Cyan
        Else
            btnSwitchPackingMode.Text = "CARTON MODE"
            btnSwitchPackingMode.BackColor = Color.LightSalmon
        End If
    End Sub

    ''' <summary>
    ''' When a configured default retail customer exists in the company table, it is fixed as the
    ''' current customer. Both the retail-ready and customer-select buttons are then disabled, so
    ''' the operator cannot change or leave it, and UpdateRetailReadyProductInfo keeps retail mode
    ''' on for it. A missing or empty result leaves the current customer unchanged.
    ''' </summary>
    Private Sub LoadDefaultRetailReady()
        If g_lngDefaultRetailReadyCustomerID > 0 Then
            Dim dt As DataTable = clsDbSMSCompany.GetCompanyRetailByCustomerID(g_lngDefaultRetailReadyCustomerID)
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    m_intCurrentCustomerID = g_lngDefaultRetailReadyCustomerID

                    Me.lblCustomer.Text = dt.Rows(0)("CompanyName")
                    Me.lblPriceLevel.Text = dt.Rows(0)("fldProductRetailLevel")

                    btnRetailReady.Enabled = False
                    btnSelectCustomer.Enabled = False
                End If
            End If
        End If
    End Sub
#End Region

#Region "PROCESS BARCODE SCANNER"
    ''' <summary>
    ''' Opens the scanner unless its configured name is DISABLED in any letter case. A non-empty
    ''' error text from Load is only reported, so the form carries on without a scanner. An
    ''' exception unloads the scanner instead, and the prompt is cleared either way.
    ''' </summary>
    Private Sub OpenScanner()
        Try
            If UCase(g_AppSettings.ScannerOPOSName) <> "DISABLED" Then
                SetLabelPrompText(m_constCONNECTING_TO_SCANNER)

                m_scScannerOPOS = New clsScannerOPOS(g_AppSettings.ScannerOPOSName)
                Dim strError As String = m_scScannerOPOS.Load(2000)
                If strError.Length > 0 Then
                    clsMethods.ShowMessage("Load Scanner Failed! " & vbCrLf & _
                           "The interface still can be used without scanner" & vbCrLf & vbCrLf & strError, "Error", False, Nothing)
                End If
            End If
        Catch exp As Exception
            CloseScanner()
        Finally
            SetLabelPrompText("")
        End Try
    End Sub

    ''' <summary>
    ''' Errors on unload are swallowed so closing never interrupts the caller, such as the exception
    ''' path in OpenScanner.
    ''' </summary>
    Private Sub CloseScanner()
        Try
            If Not m_scScannerOPOS Is Nothing Then m_scScannerOPOS.Unload()
        Catch exp As Exception
        End Try
    End Sub

    Private Sub m_scScannerOPOS_BarcodeScanned(ByVal strBarcodeData As String) Handles m_scScannerOPOS.BarcodeScanned
        Try
            ' The scanner is disabled while a scan is handled so no second barcode arrives
            ' mid-selection. Finally re-enables it even when selection fails.
            m_scScannerOPOS.Disable()
            If gbxProductSelection.Enabled = True Then
                SelectProductCode(strBarcodeData)
            Else
                clsMethods.ShowMessage(m_constSCREEN_LOCKED, "Error", False, Nothing)
            End If
        Catch exp As Exception
            clsMethods.ShowMessage("Scanner Received Data Error: " & exp.Message, "Error", False, Nothing)
        Finally
            m_scScannerOPOS.Enable()
        End Try
    End Sub
#End Region

#Region "Espera Server/PC"
    ''' <summary>
    ''' Aborts any previous connection thread, waiting up to 500 ms for it to end. It then points
    ''' the reused client at the PC and labeller addresses and starts the client's connection
    ''' routine on a new thread. The outcome arrives later through the client's
    ''' ThreadClientConnected and ThreadException events.
    ''' </summary>
    Private Function InitialiseEsperaConnection() As Boolean
        Dim blnIsSuccess As Boolean = False

        Try
            'abort all open connection
            If Not m_ThreadOpenEsperaConnection Is Nothing Then
                Try
                    m_ThreadOpenEsperaConnection.Abort()
                    m_ThreadOpenEsperaConnection.Join(500)
                Catch ex As Exception
                    Log.LogInfo("InitialiseEsperaConnection 1 " & ex.Message)
                End Try
            End If

            'Create a Socket connection to the Espera Machine...
            If m_clsEsperaClient Is Nothing Then m_clsEsperaClient = New clsEsperaClient
            m_clsEsperaClient.PCIPAddress = g_strCurrIPAddress
            m_clsEsperaClient.PCPort = g_intPCControllerPort

            m_clsEsperaClient.LabellerMachineIPAddress = g_strEsperaIPAddress
            m_clsEsperaClient.LabellerMachinePort = g_intEsperaMachinePort

            m_ThreadOpenEsperaConnection = New Thread(AddressOf m_clsEsperaClient.InitializeESTClientStocketToPC)
            m_ThreadOpenEsperaConnection.Start()

        Catch exec As ThreadAbortException
            Throw exec
        Catch exp As Exception
            Throw exp
        End Try

        Return blnIsSuccess
    End Function

    ''' <summary>
    ''' Raised by the client thread started in InitialiseEsperaConnection.
    ''' </summary>
    Private Sub m_clsEsperaClient_ThreadClientConnected(ByVal blnConnected As Boolean) Handles m_clsEsperaClient.ThreadClientConnected
        m_blnLabellerMachineConnected = True
    End Sub

    ''' <summary>
    ''' Besides showing the message, records the failure in m_blnLabellerMachineOpenSocketError.
    ''' </summary>
    Private Sub m_clsEsperaClient_ThreadException(ByVal strException As String) Handles m_clsEsperaClient.ThreadException
        clsMethods.ShowMessage("Espera Communication Port 8102 Error: " & strException, "Error", False, Nothing)
        m_blnLabellerMachineOpenSocketError = True
    End Sub

    ''' <summary>
    ''' Replaces any existing listener, disconnecting it first, so only one listener is active. It
    ''' uses the same PC and labeller address and port settings as InitialiseEsperaConnection, with
    ''' the PC as master.
    ''' </summary>
    Private Sub OpenSendReceivePortOnPC_Espera()
        If Not m_clsEsperaListener Is Nothing Then
            m_clsEsperaListener.Disconnect()
            m_clsEsperaListener = Nothing
        End If

        'Create a Socket connection to the Espera Sub Interface
        m_clsEsperaListener = New clsEsperaListener
        m_clsEsperaListener.MasterIPAddress = g_strCurrIPAddress
        m_clsEsperaListener.MasterPort = g_intPCControllerPort

        m_clsEsperaListener.ClientIPAddress = g_strEsperaIPAddress
        m_clsEsperaListener.ClientPort = g_intEsperaMachinePort

        m_clsEsperaListener.StartListening()
    End Sub

    ''' <summary>
    ''' Builds the command for the action and sends it over the listener. Each built command is
    ''' framed by the STX (Chr(2)) and ETX (Chr(3)) control characters. Custom sends strData exactly
    ''' as given, so the caller supplies any framing. With no listener nothing is sent and a message
    ''' is shown.
    ''' </summary>
    Private Sub SendData(ByVal objAction As clsEsperaListener.Action, Optional ByVal strPID As String = "", Optional ByVal strData As String = "")
        Try
            Dim strCommand As String = ""

            If Not m_clsEsperaListener Is Nothing Then
                Select Case objAction
                    Case clsEsperaListener.Action.Start_PID
                        ' The caller's PID is placed inside the fixed start command text.
                        strCommand = Chr(2) & _
                                    "824[0]1|" & _
                                          "\1[1]0|" & _
                                                   strPID & "\1[1]1|0" & _
                                                       "\824[0]0|" & _
                                                           "\" & Chr(3) '0x03 represent 3 in hexadecimal value
                    Case clsEsperaListener.Action.Stop_PID
                        strCommand = Chr(2) & _
                                        "826[0]1|S" & _
                                            "\" & Chr(3) '0x03 represent 3 in hexadecimal value
                    Case clsEsperaListener.Action.Alive
                        strCommand = Chr(2) & _
                                        "820[1]1|" & _
                                            "\" & Chr(3) '0x03 represent 3 in hexadecimal value
                    Case clsEsperaListener.Action.Connection_Connected
                        strCommand = Chr(2) & _
                                            "701[0]1|0" & _
                                                "\" & Chr(3) '0x03 represent 3 in hexadecimal value
                    Case clsEsperaListener.Action.Connection_Disconnected
                        strCommand = Chr(2) & _
                                            "701[0]1|1" & _
                                                "\" & Chr(3) '0x03 represent 3 in hexadecimal value
                    Case clsEsperaListener.Action.Custom
                        strCommand = strData
                End Select
                m_clsEsperaListener.SendData(strCommand)
            Else
                clsMethods.ShowMessage("The connection between PC and Espera machine has not established!", "Error", False, Nothing)
            End If

        Catch exec As ThreadAbortException
            Throw exec
        Catch exp As Exception
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' Non-weight data from the listener is only logged.
    ''' </summary>
    Private Sub m_clsEsperaServer_ThreadClientRecData(ByVal strDataRX As String) Handles m_clsEsperaListener.ThreadClientRecData
        Log.LogInfo("m_clsEsperaServer_ThreadClientRecData " & strDataRX)
    End Sub

    ''' <summary>
    ''' Weight packets are passed on as raw text to ProcessEsperaWeightPacket.
    ''' </summary>
    Private Sub m_clsEsperaServer_ThreadClientWeightData(ByVal strDataRX As String) Handles m_clsEsperaListener.ThreadClientWeightData
        ProcessEsperaWeightPacket(strDataRX)
    End Sub

    ''' <summary>
    ''' When the listener reports a connection, the connection-connected command is sent back at
    ''' once through SendData.
    ''' </summary>
    Private Sub m_clsEsperaListener_ThreadClientConnected(blnConnected As Boolean) Handles m_clsEsperaListener.ThreadClientConnected
        If blnConnected = True Then
            Log.LogInfo("Send Connection initialized completed command (701[0]1|0\).")
            SendData(clsEsperaListener.Action.Connection_Connected) 'Send 701 command
        End If
    End Sub

    ''' <summary>
    ''' Listener errors show a message and clear the prompt; unlike the client error handler, no
    ''' flag is set.
    ''' </summary>
    Private Sub m_clsEsperaServer_ThreadException(ByVal strException As String) Handles m_clsEsperaListener.ThreadException
        clsMethods.ShowMessage("PC Communication Port 8104 Error: " & strException, "Error", False, Nothing)
        SetLabelPrompText("")
    End Sub
#End Region


End Class
