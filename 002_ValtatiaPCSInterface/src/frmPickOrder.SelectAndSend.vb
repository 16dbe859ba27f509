' Handles product selection and labeller dispatch on the pick-order form, and records weighed
' packets against production counts. SelectProductCode loads the product into m_ProductEntity and
' sets up the form from it: package and best-before offset (UpdatePackageOffset), retail-ready
' price, tray size, config code and tare. The pricing routines can set m_blnSendBlockedByPrice and
' switch g_blnRetailReadyMode off, and SelectProductCode reads that flag before enabling the send
' buttons. SendDataToLabellerMachine needs a product selected first, because it rejects an empty
' ProductCode. ProcessWeightPacket adds each packet to the production counters and, when a carton
' fills, writes a transaction and updates the order.
Imports Valtatia.Logging

Partial Public Class frmPickOrder
    Inherits System.Windows.Forms.Form


	''' <summary>
	''' Clearing m_blnSendBlockedByPrice first lets a new product send again unless its own pricing
	''' blocks it. Passing blnCheckEnableRetailReady as False skips the retail-ready branch and
	''' tray-carton mode. The standard package is then used and ProductPriceRetailReady is forced to
	''' 0.
	''' </summary>
	Private Sub SelectProductCode(ByVal strProductCode As String, Optional blnCheckEnableRetailReady As Boolean = True)
		Try
			m_ProductEntity = clsDbPCSProduct.GetCurrentProductEntity(strProductCode)
			m_blnSendBlockedByPrice = False
			If Not m_ProductEntity Is Nothing Then
				m_blnOffsetDisabled = False
				m_blnCurrentFresh = Not m_ProductEntity.ProductFrozen

				'####Update Package#################################
				If blnCheckEnableRetailReady Then
					' If both retail-ready settings are on but the button shows DISABLED, this
					' calls the button's click handler instead of updating the package and price
					' directly here.
					If g_blnRetailReadyEnabled And g_blnDefaultRetailReadyModeEnabled Then
						If btnRetailReady.Text = "DISABLED" Then
							btnRetailReady_Click(Nothing, Nothing)
						Else
							UpdatePackageOffset()

							'#### Update Price ###########################
							UpdateRetailReadyProductInfo()
						End If
					Else
						UpdatePackageOffset()
						m_ProductEntity.ProductPriceRetailReady = 0

						CheckSpecialPrice()
					End If
				Else
					UpdatePackageOffset()
					m_ProductEntity.ProductPriceRetailReady = 0

					CheckSpecialPrice()
				End If

				' If there is no production row for this product on this computer, a row of zeros
				' is inserted for it.
				If Not clsDbPCSProductProduction.GetProductProductionMachineData(m_ProductEntity, g_strComputerName) Then
					clsDbPCSProductProduction.Insert(strProductCode, g_strComputerName, 0, 0, 0, 0, 0, 0)
				End If

				' In tray-carton mode, packs per carton come from the product definition.
				' Otherwise they come from the production record, falling back to 1 when the value
				' is zero or negative or when the packs-per-carton box is hidden. For example,
				' ProductionPackets 0 gives 1 pack per carton.
				If g_blnEnableTrayCartonMode And blnCheckEnableRetailReady Then
					m_ProductEntity.CurrentPacksCarton = m_ProductEntity.ProductPackets
				Else
					Dim intProductionPackets As Integer = m_ProductEntity.ProductProduction.ProductionPackets
					If intProductionPackets <= 0 Or txtPacksPerCarton.Visible = False Then
						intProductionPackets = 1
					End If
					m_ProductEntity.CurrentPacksCarton = intProductionPackets
				End If

				LoadProductLabelFormat(m_ProductEntity)

				' The tray size from the production record is filled out by GetTraySizeDetailsV2
				' and copied into the global tray-size fields, so other code sees the same tray as
				' this product.
				m_ProductEntity.CurrentTraySizeID = m_ProductEntity.ProductProduction.ProductionTraySizeID
				clsDbPCSxITFTraySize.GetTraySizeDetailsV2(m_ProductEntity)
				btnTraySize.Text = m_ProductEntity.CurrentTraySizeName
				g_strTraySizeID = m_ProductEntity.CurrentTraySizeID.ToString()
				g_strTraySizeTopID = m_ProductEntity.CurrentTraySizeTopID.ToString()
				g_strTraySizeBottomID = m_ProductEntity.CurrentTraySizeBottomID.ToString()
				g_decTraySizeTareWeight = m_ProductEntity.CurrentTraySizeTareWeight
				' Per-product config code: the first row of the customer OEM lookup is used. If
				' there is no row, or the ID is 0, it falls back to ID 5 with the description "Top
				' Product". Bypass-first-printer is enabled only for IDs 5 and 10.
				If g_blnEnableCodeConfigPerProduct Then
					Dim dtProductCustomerOEM As DataTable = clsDbPCSCustomerOEM.GetCustomerOEM(m_ProductEntity.ProductProduction.ProductionCodeConfigID)
					If dtProductCustomerOEM.Rows.Count > 0 Then
						Dim drProductCustomerOEM As DataRow = dtProductCustomerOEM.Rows(0)
						g_lngCurrentCustomerOEMID = ParseLong(drProductCustomerOEM("fldCustomerOEMID"), 0)
						g_strCurrentCustomerOEMDescription = drProductCustomerOEM("fldCustomerOEMDescription") & ""
						If g_lngCurrentCustomerOEMID = 0 Then
							g_lngCurrentCustomerOEMID = 5
							g_strCurrentCustomerOEMDescription = "Top Product"
						End If
					Else
						g_lngCurrentCustomerOEMID = 5
						g_strCurrentCustomerOEMDescription = "Top Product"
					End If
					txtCustomerOEM.Text = g_lngCurrentCustomerOEMID.ToString()
					lblCutomerDescription.Text = g_strCurrentCustomerOEMDescription
					If g_lngCurrentCustomerOEMID = 5 Or g_lngCurrentCustomerOEMID = 10 Then
						btnBypassFirstPrinter.Enabled = True
					Else
						btnBypassFirstPrinter.Enabled = False
					End If
				End If

				txtProductCode.Text = strProductCode
				txtPacksPerCarton.Text = CStr(m_ProductEntity.CurrentPacksCarton)

				' Tare is chosen in order: the tray-size tare when that setting is on, otherwise
				' the product tare if it is positive, otherwise the label-format tare. It is
				' always shown with three decimals, so 0.02 becomes "0.020".
				If g_blnEnableTraySizeTareWeight Then
					txtPackTare.Text = m_ProductEntity.CurrentTraySizeTareWeight.ToString("F3")
				ElseIf m_ProductEntity.ProductTareWeight > 0 Then
					txtPackTare.Text = m_ProductEntity.ProductTareWeight.ToString("F3")
                Else
                    txtPackTare.Text = g_decLabelFormatProductTareWeight.ToString("F3")
                End If

                ' The send buttons are enabled only after the product data is prepared, and only
                ' while the labeller is connected and no price block is set.
                PrepareProductData()

                ' The send buttons are only ever enabled here, never disabled, and not when the
                ' retail-ready pricing above has blocked sending.
                If m_blnLabellerMachineConnected And Not m_blnSendBlockedByPrice Then
                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
                End If
            Else
                ShowMessage("Invalid Product!", "Error", False, Nothing)
            End If

            ' This runs for valid and invalid products alike. The retail-ready price above has
            ' already read txtItemsPerPack, so it used the value from before this reset to 1.
            txtItemsPerPack.Text = "1"

        Catch ex As Exception
            ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

	''' <summary>
	''' Replaces the product with an empty entity and clears the product fields on the form, using
	''' -1 for no current order product. It does not touch m_blnSendBlockedByPrice or the send
	''' buttons.
	''' </summary>
	Private Sub ResetProductSelection()
		m_ProductEntity = New clsProductEntity
		m_lngCurrentSMSProductID = -1
		m_strOrderNotes = ""
		txtPacksPerCarton.Text = ""
		txtPackageOffset.Text = ""
		txtPackTare.Text = ""
		txtItemsPerPack.Text = "1"
		txtPackage.Text = ""
		lblPrice.Text = "..."
		lblOrderNote.Text = ""
		lblPID.Text = ""
	End Sub

	''' <summary>
	''' Works out the package and best-before offset for both the standard and the retail-ready
	''' package using CheckBBD. It then writes the one that applies to both the text boxes and
	''' CurrentPackage/CurrentOffset. An empty product code leaves everything unchanged.
	''' </summary>
	Private Sub UpdatePackageOffset()
		Dim strProductCode As String = m_ProductEntity.ProductCode

		If strProductCode.Trim = "" Then
			Exit Sub
		End If

		Dim strPackage As String = m_ProductEntity.ProductPackage
		Dim strPackageRetailReady As String = m_ProductEntity.ProductPackageRetailReady
		Dim intOffset As Integer = clsDbPCSProductExpiry.CheckBBD(strProductCode, m_blnCurrentFresh, strPackage)
		Dim intOffsetRetailReady As Integer = clsDbPCSProductExpiry.CheckBBD(strProductCode, m_blnCurrentFresh, strPackageRetailReady)

		' Check if Client is AVB Rule V17 A-Move retail package and offset to standard product package
		If g_AppSettings.ClientName.ToUpper() = "AVB" Then
			intOffsetRetailReady = intOffset
			strPackageRetailReady = strPackage

		End If

		' A standard offset of 0 becomes 5. This runs after the client override above has already
		' copied the offset, so a copied 0 stays 0 for the retail-ready fields.
		If intOffset = 0 Then
			intOffset = 5

		End If


		' Retail-ready mode uses the retail-ready package when there is one and the standard
		' package otherwise. Standard mode with no package shows an empty package and offset 0, so
		' the default of 5 is not used there.
		If g_blnRetailReadyMode Then
			If strPackageRetailReady <> "" Then
				txtPackage.Text = strPackageRetailReady
				txtPackageOffset.Text = intOffsetRetailReady

				m_ProductEntity.CurrentPackage = strPackageRetailReady
				m_ProductEntity.CurrentOffset = intOffsetRetailReady

			Else
				txtPackage.Text = strPackage
				txtPackageOffset.Text = intOffset.ToString 'offset

				m_ProductEntity.CurrentPackage = strPackage
				m_ProductEntity.CurrentOffset = intOffset
			End If

		Else

			If strPackage <> "" Then
				txtPackageOffset.Text = intOffset.ToString 'offset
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


	End Sub

	''' <summary>
	''' Chooses the retail-ready pricing for the client. For clients other than the special one, a
	''' zero company price level with a customer selected turns retail-ready mode off and shows the
	''' standard price. With no customer selected (-1), pricing continues at level 0.
	''' </summary>
	Private Sub UpdateRetailReadyProductInfo()
		Try
			If g_strClientName.Trim.ToUpper = "AVB" Then
				UpdateRetailReadyProductInfo_AVB()
			Else
				SetLabelPrompText("")

				If g_blnRetailReadyMode Then
					Dim intCompPriceLevel As Integer = clsDbPCSProductRetail.GetCompanyPriceLevel(m_intCurrentCustomerID)

					'check priceLevel here
					If intCompPriceLevel = 0 And Not (m_intCurrentCustomerID = -1) Then
						ShowMessage("There is no price level for this company. Please set it in PCS. Retail Ready Mode is disabled now!", "Error", False, Nothing)
						btnRetailReady.Text = "DISABLED"
						btnRetailReady.BackColor = Me.BackColor
						g_blnRetailReadyMode = False

						lblPrice.Text = Format(m_ProductEntity.ProductPrice, "$0.00")
					Else
						' The company-level default price can be replaced by the first
						' special-price row. A date-dependent special applies only when the
						' current time is between its start and end dates, inclusive.
						Dim decPrice As Decimal = clsDbPCSProduct.GetProductRetailReadyDefaultPrice(m_ProductEntity.ProductCode, CStr(intCompPriceLevel))
						Dim dtCompanyProductPriceSpecial As DataTable = clsDbPCSProductRetailSpecial.GetCompanyPriceSpecial(m_ProductEntity.ProductCode, m_intCurrentCustomerID)
						If dtCompanyProductPriceSpecial.Rows.Count > 0 Then
							With dtCompanyProductPriceSpecial.Rows(0)
								'If is dateDependent
								If ParseBoolean(.Item("fldProductRetailSpecialDateDependent")) Then
									Dim dtStartDate As Date = ParseDateTime(.Item("fldProductRetailSpecialStartDate"))
									Dim dtEndDate As Date = ParseDateTime(.Item("fldProductRetailSpecialEndDate"))
									If Date.Now >= dtStartDate And Date.Now <= dtEndDate Then
										decPrice = ParseDecimal(.Item("fldProductRetailSpecialPrice"), 0, -1)
									End If
								Else
									decPrice = ParseDecimal(.Item("fldProductRetailSpecialPrice"), 0, -1)
								End If
							End With
						End If

						' For products not priced by weight, the unit price is multiplied by items
						' per pack. For example, 2.50 × 3 gives 7.50. Text that is not a number
						' parses to 0, which makes the price 0 and blocks sending below.
						If Not (m_ProductEntity.ProductWeightBased) Then
							decPrice = decPrice * ParseInteger(txtItemsPerPack.Text.Trim, 0)
						End If
						m_ProductEntity.ProductPriceRetailReady = decPrice

						' Taxed products store the price multiplied by 1.1, but the label shows
						' decPrice without it. For example, 10.00 is stored as 11.00 and shown as
						' $10.00.
						If m_ProductEntity.ProductTax = True Then
							m_ProductEntity.ProductPriceRetailReady = m_ProductEntity.ProductPriceRetailReady * 1.1
						End If

						lblPrice.Text = Format(decPrice, "$0.00")

						' A zero price sets m_blnSendBlockedByPrice, disables both send buttons
						' and turns retail-ready mode off. SelectProductCode then leaves the
						' buttons disabled.
						If decPrice = 0 Then
							SetLabelPrompText("Product Does Not Have Retail Ready Pricing, Contact Supervisor! Send To Espera Disabled!")
							m_blnSendBlockedByPrice = True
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
					End If

				Else
					' Outside retail-ready mode, no retail-ready price is kept and the standard
					' product price is shown.
					m_ProductEntity.ProductPriceRetailReady = 0
					lblPrice.Text = Format(m_ProductEntity.ProductPrice, "$0.00")
				End If

			End If

		Catch ex As Exception
			' Errors go to the caller; SelectProductCode catches them and shows them in a message
			' box.
			Throw ex
		End Try
	End Sub

	''Changes of A-Move for Retail Ready Mode and Price Change.
	''As PER A-Move we have to load PriceLevel from Settings table based on company
	''NOTE ***Some company has no PriceLevel and we need set it up per company before go to Retail into PCSINterface

    ''NEW A-Move 
    ''From V17 Rule
    ''The system will check to see if the Company has a Special Price. If a Special Price is not found, 
    ''the system will check to see if the company has a Price level. If a Price Level is not found, the
    ''regular pricing is used. The system will select the lower of the 2 prices

	Private Sub UpdateRetailReadyProductInfo_AVB()
		' When the special price and the price-level price are both positive, the lower one is
		' used. If only one is positive, that one is used. If neither is, it falls back to
		' ProductPrice. For example, special 4.20 and level 4.50 gives 4.20. Unlike the other
		' path, there is no tax multiplier and no items-per-pack scaling.
		Try
			SetLabelPrompText("")

			If g_blnRetailReadyMode Then
				Dim decCurrentRetailReadyPriceToBeUsed As Decimal = 0
				Dim decRetailReadySpecialPriceForCompany As Decimal = 0
				Dim decRetailReadyDefaultPrice As Decimal = 0
				Dim intCompPriceLevel As Integer = 0

				intCompPriceLevel = clsDbPCSProductRetail.GetLevel(m_intCurrentCustomerID)
				decRetailReadySpecialPriceForCompany = clsDbPCSProductRetailSpecial.GetRetailPrice(m_intCurrentCustomerID, m_ProductEntity.ProductCode)
				decRetailReadyDefaultPrice = clsDbPCSProductRetailPricing.GetSellPrice(m_ProductEntity.ProductCode, intCompPriceLevel)
				decCurrentRetailReadyPriceToBeUsed = m_ProductEntity.ProductPrice ''Default one

				If decRetailReadySpecialPriceForCompany > 0 And decRetailReadyDefaultPrice > 0 Then
					If decRetailReadySpecialPriceForCompany < decRetailReadyDefaultPrice Then
						decCurrentRetailReadyPriceToBeUsed = decRetailReadySpecialPriceForCompany
					Else
						decCurrentRetailReadyPriceToBeUsed = decRetailReadyDefaultPrice
					End If

				Else
					If decRetailReadySpecialPriceForCompany > 0 And decRetailReadyDefaultPrice = 0 Then
						decCurrentRetailReadyPriceToBeUsed = decRetailReadySpecialPriceForCompany
					End If

					If decRetailReadyDefaultPrice > 0 And decRetailReadySpecialPriceForCompany = 0 Then
						decCurrentRetailReadyPriceToBeUsed = decRetailReadyDefaultPrice
					End If

				End If

				m_ProductEntity.ProductPriceRetailReady = decCurrentRetailReadyPriceToBeUsed

				lblPrice.Text = Format(decCurrentRetailReadyPriceToBeUsed, "$0.00")

				' A resulting price of 0, including a zero ProductPrice fallback, blocks sending
				' and turns retail-ready mode off, the same way as in the general pricing path.
				If decCurrentRetailReadyPriceToBeUsed = 0 Then
					SetLabelPrompText("Product Does Not Have Valid Pricing, Contact Supervisor! Send To Espera Disabled!")
					m_blnSendBlockedByPrice = True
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
				lblPrice.Text = Format(m_ProductEntity.ProductPrice, "$0.00")

			End If

		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Checks run in order: the config code must be numeric and not 0, a product must be selected,
	''' packs per carton must be positive, and in retail-ready mode a customer must be chosen.
	''' Finally runs on every exit, including these early exits, so the send buttons always come
	''' back enabled afterwards.
	''' </summary>
	Private Sub SendDataToLabellerMachine(Optional ByVal blnUpdateProduct As Boolean = False)
		Try
			If txtCustomerOEM.Text = "0" Or Not IsNumeric(txtCustomerOEM.Text) Or txtCustomerOEM.Text = "" Then
				ShowMessage("Config Code not Selected!!!" & vbNewLine & vbNewLine & "Please Update Config Code and Try Again!", "Config Code Error", False, Nothing)
				Exit Sub
			End If

			If m_ProductEntity.ProductCode = "" Then
				ShowMessage("Please select a product first!", "Error", False, Nothing)
				Exit Sub
			End If

			If m_ProductEntity.CurrentPacksCarton <= 0 Then
				ShowMessage("Please re-enter Pack per Carton.", "Error", False, Nothing)
				Exit Sub
			End If

			If g_blnRetailReadyMode Then
				If m_intCurrentCustomerID = -1 Then
					ShowMessage("Please Select Retail Customer.", "Error", False, Nothing)
					Exit Sub
				End If
			End If

			' Product data is refreshed, remaining trays are recalculated and the label format is
			' saved before anything is sent to the device.
			PrepareProductData()

			CalculateRemainingTrays()

			SaveProductLabelFormat(m_ProductEntity)

			' Sends to the labeller or the scale depending on the interface mode. Any other mode
			' sends nothing.
			Select Case g_AppInterfaceMode
				Case ApplicationInterfaceMode.Espera
					SendDataToEsperaMachine(blnUpdateProduct)

				Case ApplicationInterfaceMode.Dibal
					SendDataToDibalScale()
			End Select
		Catch ex As Exception
			ShowMessage(ex.Message, "Error", False, Nothing)
		Finally
			btnSend.Enabled = True
			btnSendUpdate.Enabled = True

			SetLabelPrompText("")
		End Try
	End Sub

	''' <summary>
	''' The keep-alive timer is paused for the whole sequence and turned back on only after the
	''' start command. If an exception occurs, the timer stays off.
	''' </summary>
	Private Sub SendDataToEsperaMachine(ByVal Optional blnUpdateProduct As Boolean = False)


		Try


			' Path of the labeller's import folder on its network share. The wait loops below
			' check this folder.
			Dim strEsperaFilePath As String = "\\" & g_strEsperaIPAddress & "\" & "Espera" & "\" & "Import" & "\" & "Slave" & "\"
			Dim dtmWaitUntil As DateTime
			tmrKeepEsperaConnectionAlive.Enabled = False
			SetLabelPrompText(m_constSTOPPING_CONVEYOR_LABELLER_MACHINE)
			' The running product is stopped, followed by a 500 ms pause, before any import file
			' is written.
			SendData(clsEsperaListener.Action.Stop_PID, "", "")
			System.Threading.Thread.Sleep(500)

			' When updating the product, the single-product file is written first and must be
			' picked up before the field download. An extra configured delay follows.
			If blnUpdateProduct Then
				SetLabelPrompText(m_constSENDING_DATA_LABELLER_MACHINE)
				clsEsperaHelpers.DownloadProductSingleToEspera(m_ProductEntity)
				' This waits until DoesEsperaFileExist returns False, for at most the device
				' timeout. Any exception from the check ends the wait instead of failing the send.
				dtmWaitUntil = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
				' Polls every 500 ms. With a 30-second timeout, that is at most about 60 checks
				' before it moves on whether or not the file is gone.
				While True
					Try
						If DoesEsperaFileExist(strEsperaFilePath) AndAlso DateTime.Now < dtmWaitUntil Then
							System.Threading.Thread.Sleep(500)
						Else
							Exit While
						End If
					Catch ex As Exception
						Exit While
					End Try
				End While
				System.Threading.Thread.Sleep(1000 * g_intEsperaCallingPIDDelayForUpdateInSeconds)
			End If

			SetLabelPrompText(m_constSENDING_DATA_LABELLER_MACHINE)
			' The field-override download uses the current config code ID, converted to Integer.
			clsEsperaHelpers.DownloadProductToEsperaFieldsOverride(CInt(g_lngCurrentCustomerOEMID), m_ProductEntity)
			SetLabelPrompText(m_constUPDATING_LABELLER_MACHINE)
			dtmWaitUntil = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
			While True
				Try
					If DoesEsperaFileExist(strEsperaFilePath) AndAlso DateTime.Now < dtmWaitUntil Then
						System.Threading.Thread.Sleep(500)
					Else
						Exit While
					End If
				Catch ex As Exception
					Exit While
				End Try
			End While

            ' The free-text download and its wait run only when at least one of the three
            ' free-text barcode settings is on.
            If g_blnEsperaUseFreeText1ForQtyInBarcode Or g_blnEsperaUseFreeText2ForGTINInBarcode Or g_blnEsperaUseFreeText3ForProductCustCode Then
                clsEsperaHelpers.DownloadProductFreeTextToEsperaOverride(m_ProductEntity)
                dtmWaitUntil = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
                While True
                    Try
                        If DoesEsperaFileExist(strEsperaFilePath) AndAlso DateTime.Now < dtmWaitUntil Then
                            System.Threading.Thread.Sleep(500)
                        Else
                            Exit While
                        End If
                    Catch ex As Exception
                        Exit While
                    End Try
                End While
            End If

            ' A configured delay after the last file, before the product is started.
            System.Threading.Thread.Sleep(1000 * g_intEsperaCallingPIDDelayInSeconds)

			SetLabelPrompText(m_constSTARTING_CONVEYOR_LABELLER_MACHINE)


			' The labeller is restarted with this product's PID.
			SendData(clsEsperaListener.Action.Start_PID, m_ProductEntity.CurrentEsperaPID, "")

            System.Threading.Thread.Sleep(500)
            tmrKeepEsperaConnectionAlive.Enabled = True

        Catch ex As Exception
			ShowMessage(ex.Message, "Error", False, Nothing)
		Finally
			SetLabelPrompText("")
		End Try
	End Sub

	''' <summary>
	''' Only does anything in item mode. It opens its own connection and reads the production counts
	''' for this computer into objProductEntityLocal.
	''' </summary>
	Private Sub ProcessWeightPacket(ByVal decWeight As Decimal, ByVal decActualWeight As Decimal, ByVal objLabelSerialNo As Object)
		Try
			Using objSQLConnection As New SqlClient.SqlConnection(g_strConnectionString)
				objSQLConnection.Open()

				If g_blnEsperaItemMode Then
					Dim objProductEntityLocal As clsProductEntity = m_ProductEntity.DeepCopy
					Dim intProductionPackets As Integer = 0
					Dim intProductionPackedQTY As Integer = 0
					Dim decProductionProductionPackedWeight As Decimal = 0

					'get data
					clsDbPCSProductProduction.GetProductProductionMachineData(objSQLConnection, objProductEntityLocal, g_strComputerName)
					' The carton target comes from CurrentPacksCarton after the machine data is
					' read. The packed count goes up by one and the packed weight by this packet's
					' weight, and both are written back.
					intProductionPackets = objProductEntityLocal.CurrentPacksCarton
					intProductionPackedQTY = objProductEntityLocal.ProductProduction.ProductionPackedQTY
					decProductionProductionPackedWeight = objProductEntityLocal.ProductProduction.ProductionPackedWeight

					'add
					intProductionPackedQTY += 1
					decProductionProductionPackedWeight += decWeight

					'update
                    Dim lstSQLParameters As List(Of SqlClient.SqlParameter) = New List(Of SqlClient.SqlParameter)
                    lstSQLParameters = New List(Of SqlClient.SqlParameter)
                    lstSQLParameters.Add(New SqlClient.SqlParameter("@fldProductProductionPackets", intProductionPackets))
                    lstSQLParameters.Add(New SqlClient.SqlParameter("@fldProductProductionPackedQTY", intProductionPackedQTY))
                    lstSQLParameters.Add(New SqlClient.SqlParameter("@fldProductProductionPackedWeight", decProductionProductionPackedWeight))

                    clsDbPCSProductProduction.Update(objSQLConnection, objProductEntityLocal.ProductCode, g_strComputerName, lstSQLParameters.ToArray)

					' Product level is updated per tray here when that setting is on. Otherwise it
					' is updated per carton below. In both cases it is skipped when transactions
					' are marked as sold.
					If g_blnUpdateProductLevelByTray And Not g_blnMarkTransacionAsSold Then
						clsDbPCSProduct.UpdateProductLevelCount(objSQLConnection, objProductEntityLocal.ProductCode, decWeight, 1)
					End If

					'Insert Tray in DB
					If g_blnEnableTransactionTrayRecord Then
						' The tray record is inserted without the open connection.
						clsDbPCSTransactionTray.InsertTransactionTrayDB(objProductEntityLocal.ProductCode, Now, 0, decWeight, decActualWeight, objLabelSerialNo, m_lngCurrentSMSOrderID, g_intCurrentOperatorID, g_strComputerName)
					End If

					' The carton is complete when the packed count reaches the target. For
					' example, with a target of 6, the sixth packet gives 6 ≥ 6. The stored
					' counters are reset, but the local totals are still used for the transaction.
					If intProductionPackedQTY >= intProductionPackets Then
						clsDbPCSProductProduction.ResetProductProductionPacked(objSQLConnection, objProductEntityLocal.ProductCode, g_strComputerName)
						If Not g_blnUpdateProductLevelByTray And Not g_blnMarkTransacionAsSold Then
							Log.LogInfo("UpdateProductLevelCount By Carton...")
							clsDbPCSProduct.UpdateProductLevelCount(AddleadingZeros(objProductEntityLocal.ProductCode, 4), decProductionProductionPackedWeight, 1)
						End If

						' The quantity is converted to items: 6 packs with 2 items per pack record
						' 12.
						If objProductEntityLocal.CurrentItemPersPack > 1 Then
							intProductionPackedQTY = intProductionPackedQTY * objProductEntityLocal.CurrentItemPersPack
						End If

                        Log.LogInfo("Insert Transaction...")

						objProductEntityLocal.CurrentProductTrayPacked = intProductionPackedQTY

						Dim lngTransactionID As Object = clsDbPCSTransaction.InsertTransaction(objProductEntityLocal, decProductionProductionPackedWeight, decProductionProductionPackedWeight,
																	intProductionPackedQTY, objLabelSerialNo, True, Nothing)

                        Log.LogInfo("Transaction ID " & lngTransactionID.ToString() & " has been inserted successfully!")

                        ' Pieces-dependent products report the item quantity to the order, and
                        ' others report 1. The order view then reloads according to the picking
                        ' mode, and the remaining-trays alert runs.
                        If g_blnEnableUpdatePickedQtyToSMSOrder Then
							If objProductEntityLocal.ProductPiecesDependent Then
								clsDbSMSOrders.UpdateOrderProductScanned(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, decProductionProductionPackedWeight, intProductionPackedQTY, lngTransactionID, objProductEntityLocal.ProductWeightBased)
							Else
								clsDbSMSOrders.UpdateOrderProductScanned(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID, decProductionProductionPackedWeight, 1, lngTransactionID, objProductEntityLocal.ProductWeightBased)
							End If

							Select Case g_ApplicationMode
								Case ApplicationMode.PickOrderByCustomer
									LoadOrderDetails(m_lngCurrentSMSOrderID, m_lngCurrentSMSProductID)
								Case ApplicationMode.PickOrderByProduct
									LoadOrderDetailsPickByProduct(m_lngCurrentSMSProductID, m_strCurrentSMSOrderItemType, m_lngCurrentSMSOrderID)
									UpdateOrderPickByProduct()
							End Select

							RemainingTraysAlert()
						End If
					End If

					' LoadProductProduction is queued on the form's UI thread with BeginInvoke
					' rather than called directly.
					If g_blnPrintTotalLabel Then
						BeginInvoke(New LoadProductProductionDelegate(AddressOf LoadProductProduction))
					End If
				End If

				objSQLConnection.Close()
			End Using
		Catch ex As Exception
			ShowMessage(ex.Message, "Error", False, Nothing)
		End Try
	End Sub

End Class
