' Handles the packing screen's buttons and editable boxes for the product selected in the
' dgProducts grid. One group edits that product's packed quantity, packed weight and min/max
' weights, writing each change to the product and per-workstation production tables before
' updating the screen. Another group closes a partial carton: it fills m_ProductEntity from the
' production record, resets the packed counters, then either records a transaction (tray mode) or
' exports carton label data and prints it (carton mode). Admin-password handlers toggle
' g_blnEsperaItemMode and the sorting mode and persist them through g_AppSettings. Handlers that
' act on m_ProductEntity call SelectProductCode with the active row's code first and read the
' entity afterwards.
Imports Valtatia.ExLabel.Library
Imports Valtatia.Logging
Imports Infragistics.Win.UltraWinGrid
Imports Neodynamic.SDK.Printing
Imports UnifiedAutomation.UaBase
Partial Public Class frmMain_V2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used with BeginInvoke so LoadProductProduction runs on the UI thread after the current click
    ''' handler returns.
    ''' </summary>
    Private Delegate Sub LoadProductProductionDelegate()
    Public Delegate Sub SetTextCallback(text As String)

#Region " Properties "

#End Region

#Region " Custom Cell Loading "


    ''' <summary>
    ''' Writes the entered quantity to both the product row and this workstation's production row,
    ''' then patches the grid cell so the display matches without reloading the grid.
    ''' </summary>
    Private Sub btnChangeProductItems_Click(sender As Object, e As EventArgs) Handles btnChangeProductItems.Click
        Try
            If (dgProducts.ActiveRow IsNot Nothing) Then
                Using frm = New frmKeypadNumeric("Enter Quantity:", "", "", False, False)
                    If (frm.ShowDialog = DialogResult.OK) Then
                        Dim intMNewValue As Integer = clsMethods.ParseInteger(frm.Value, 0)
                        Dim intMCurrentProductCode As String = dgProducts.ActiveRow.Cells("fldProductCode").Value
                        ' The product table is keyed by code alone, while the production record
                        ' below is addressed by code plus g_strComputerName, so only this
                        ' machine's production row changes.
                        clsDbPCSProduct.Update(intMCurrentProductCode, New SqlClient.SqlParameter("@fldProductPacked", intMNewValue))
                        clsDbPCSProductProduction.Update(intMCurrentProductCode, g_strComputerName, New SqlClient.SqlParameter("@fldProductProductionPackedQTY", intMNewValue))
                        dgProducts.ActiveRow.Cells("fldProductProductionPackedQTY").Value = intMNewValue
                    End If
                End Using
            Else
                clsMethods.ShowMessage("Please Select a Row First. No Row Selected.", "Row Selection Error", False, Nothing)
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the quantity edit, but for packed weight, using a decimal keypad and decimal
    ''' parsing.
    ''' </summary>
    Private Sub btnChangeProductItemsWeight_Click(sender As Object, e As EventArgs) Handles btnChangeProductItemsWeight.Click
        Try
            If (dgProducts.ActiveRow IsNot Nothing) Then
                Using frm = New frmKeypadNumeric("Enter Weight:", "", "", True, False)
                    If (frm.ShowDialog = DialogResult.OK) Then
                        Dim dblProductLevel As Decimal = clsMethods.ParseDecimal(frm.Value, 0D, -1)
                        ' Reads the product code by column index 0 rather than by key, so this
                        ' relies on fldProductCode being the first column of the bound data.
                        Dim intMCurrentProductCode As String = dgProducts.ActiveRow.Cells(0).Value
                        clsDbPCSProduct.Update(intMCurrentProductCode, New SqlClient.SqlParameter("@fldProductPackedWeight", dblProductLevel))
                        clsDbPCSProductProduction.Update(intMCurrentProductCode, g_strComputerName, New SqlClient.SqlParameter("@fldProductProductionPackedWeight", dblProductLevel))
                        ' Formatted to three decimals to match the column's F3 format, e.g. an
                        ' entry of 2.5 shows as "2.500".
                        dgProducts.ActiveRow.Cells("fldProductProductionPackedWeight").Value = dblProductLevel.ToString("F3")
                    End If
                End Using
            Else
                clsMethods.ShowMessage("Please Select a Row First. No Row Selected.", "Row Selection Error", False, Nothing)
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

#End Region

#Region " Custom Methods "

    ''' <summary>
    ''' Loads the selected row's product and, when it has production data, copies its batch number
    ''' into the batch box.
    ''' </summary>
    Private Sub btnUseCurrent_Click(sender As Object, e As EventArgs) Handles btnUseCurrent.Click
        If (dgProducts.ActiveRow IsNot Nothing) Then
            Dim strMCurrentProductCode As String = dgProducts.ActiveRow.Cells("fldProductCode").Value
            SelectProductCode(strMCurrentProductCode)
            If (m_ProductEntity.ProductProduction IsNot Nothing) Then
                ' Together the two tests reduce to "greater than zero": a zero or negative batch
                ' number leaves txtBatchNo unchanged.
                If (m_ProductEntity.ProductProduction.ProductionBatchNo <> 0 AndAlso m_ProductEntity.ProductProduction.ProductionBatchNo > 0) Then
                    txtBatchNo.Text = m_ProductEntity.ProductProduction.ProductionBatchNo
                End If
            End If
        Else
            clsMethods.ShowMessage("Please Select a Row First. No Row Selected.", "Row Selection Error", False, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Closes a partial carton for the selected row. Grid values are read before SelectProductCode,
    ''' so they are the quantities shown at click time. No Try block wraps this handler, so an
    ''' exception from the database or label calls is not shown through clsMethods.ShowMessage here.
    ''' </summary>
    Private Sub btnPrintPartialCarton_Click(sender As Object, e As EventArgs) Handles btnPrintPartialCarton.Click
        If (dgProducts.ActiveRow IsNot Nothing) Then
            Dim strMCurrentProductCode As String = dgProducts.ActiveRow.Cells("fldProductCode").Value
            Dim intMCurrentProductTrayPerPallet As Integer = dgProducts.ActiveRow.Cells("fldProductProductionPackets").Value  'TRAY/CARTON PER PALLET
            Dim intMCurrentProductPacked As Integer = dgProducts.ActiveRow.Cells("fldProductProductionPackedQTY").Value
            Dim decMCurrentProductPackedWeight As Decimal = dgProducts.ActiveRow.Cells("fldProductProductionPackedWeight").Value
            SelectProductCode(strMCurrentProductCode)
            If (m_ProductEntity IsNot Nothing AndAlso m_ProductEntity.ProductProduction IsNot Nothing) Then
                ' Production settings override the entity's current values only when set: a
                ' positive items-per-pack, a non-empty package or a positive offset. Otherwise the
                ' values already held in m_ProductEntity are kept.
                If (m_ProductEntity.ProductProduction.ProductionItemPerPack > 0) Then
                    m_ProductEntity.CurrentItemPersPack = m_ProductEntity.ProductProduction.ProductionItemPerPack
                    txtItemsPerPack.Text = m_ProductEntity.CurrentItemPersPack
                End If
                ' Converts packs to items: 5 packs at 6 items per pack gives 30; with 1 or fewer
                ' items per pack the pack count is used as is.
                If (m_ProductEntity.CurrentItemPersPack > 1) Then
                    intMCurrentProductPacked = intMCurrentProductPacked * m_ProductEntity.CurrentItemPersPack
                End If

                If (m_ProductEntity.ProductProduction.ProductionPackage <> "") Then
                    m_ProductEntity.CurrentPackage = m_ProductEntity.ProductProduction.ProductionPackage
                    txtPackage.Text = m_ProductEntity.CurrentPackage
                End If
                If (m_ProductEntity.ProductProduction.ProductionOffset > 0) Then
                    m_ProductEntity.CurrentOffset = m_ProductEntity.ProductProduction.ProductionOffset
                    txtPackageOffset.Text = m_ProductEntity.CurrentOffset
                End If
                m_ProductEntity.CurrentPackedOnDate = DateTime.Now
                ' Expiry is the pack time plus CurrentOffset days, stored as text in day,
                ' abbreviated month, four-digit year form; an offset of 0 gives today's date.
                m_ProductEntity.CurrentExpiryDate = Format(m_ProductEntity.CurrentPackedOnDate.AddDays(m_ProductEntity.CurrentOffset), "dd-MMM-yyyy")
                m_ProductEntity.CurrentBatchID = m_ProductEntity.ProductProduction.ProductionBatchID
                m_ProductEntity.CurrentBatchNo = m_ProductEntity.ProductProduction.ProductionBatchNo
                m_ProductEntity.CurrentProductTrayPacked = intMCurrentProductPacked
                Log.LogInfo("ResetProductPacked...")
                ' The reset happens before the transaction or label step, so if either of those
                ' later fails, the counters are already cleared.
                clsDbPCSProductProduction.ResetProductProductionPacked(m_ProductEntity.ProductCode, g_strComputerName)
                ' Tray mode records a transaction in the database; carton mode prints a label
                ' instead.
                If g_blnEsperaItemMode Then
                    ' The product level is adjusted here only when per-tray level updates are off,
                    ' passing the packed weight and a count of 1 with the code run through
                    ' AddleadingZeros at width 4.
                    If Not g_blnUpdateProductLevelByTray Then
                        clsDbPCSProduct.UpdateProductLevelCount(clsMethods.AddleadingZeros(m_ProductEntity.ProductCode, 4), decMCurrentProductPackedWeight, 1)
                    End If

                    Log.LogInfo("InsertTransaction...")
                    m_ProductEntity.CurrentProductTrayPacked = intMCurrentProductPacked
                    ' The packed weight is passed for both weight arguments and the item count
                    ' from the pack conversion above.
                    clsDbPCSTransaction.InsertTransaction(m_ProductEntity, decMCurrentProductPackedWeight, decMCurrentProductPackedWeight,
                                                          intMCurrentProductPacked, Nothing, True, Nothing)
                Else
                    ' Writes the carton label data file at g_strLabelCartonDataTXT and returns the
                    ' text used as the label data for printing.
                    Dim strFooter As String = clsLabels.ExportCartonLabelData(g_strLabelCartonDataTXT, m_ProductEntity, clsMethods.ParseDecimal(decMCurrentProductPackedWeight, 0D, -1), m_ProductEntity.ProductProduction.ProductionPalletID)
                    Log.LogInfo("LabelProgramPrintLabel")
                    Dim strPrinterTemplateName = g_strLabelPallet
                    ' The pallet format file path wins when it is non-blank after trimming;
                    ' otherwise the g_strLabelPallet template is used.
                    If g_strLabelFormatFilePathPallet.Trim.Length > 0 Then
                        strPrinterTemplateName = g_strLabelFormatFilePathPallet.Trim
                    End If
                    LabelProgramPrintLabel(strPrinterTemplateName, g_strLabelTemplateFolderPath, strFooter, 1, "")
                End If
                ' Queued rather than called directly so the grid reloads after this handler
                ' finishes and shows the reset counters.
                BeginInvoke(New LoadProductProductionDelegate(AddressOf LoadProductProduction))
            End If
        Else
            clsMethods.ShowMessage("Please Select a Row First. No Row Selected.", "Row Selection Error", False, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Reprints from the existing label data file without regenerating it, so the output repeats
    ''' whatever data was last written to g_strLabelCartonDataTXT.
    ''' </summary>
    Private Sub btnReprintProductCarton_Click(sender As Object, e As EventArgs) Handles btnReprintProductCarton.Click
        Try
            Log.LogInfo("btnReprintProductCarton_Click")
            If g_blnEsperaItemMode Then
                ' This overwrites the global g_strLabelCarton, so the format-file template stays
                ' selected for all later carton prints, not just this reprint.
                If g_blnEnableLabelCartonButton Then
                    g_strLabelCarton = g_strLabelFormatFilePathCarton
                End If
                LabelProgramPrintLabel(g_strLabelCarton, g_strLabelTemplateFolderPath, g_strLabelCartonDataTXT, 1, "")
            Else
                ' Carton mode uses the same pallet template rule as the partial-carton print, so a
                ' reprint matches the original label.
                Dim strPrinterTemplateName = g_strLabelPallet
                If g_strLabelFormatFilePathPallet.Trim.Length > 0 Then
                    strPrinterTemplateName = g_strLabelFormatFilePathPallet.Trim
                End If
                LabelProgramPrintLabel(strPrinterTemplateName, g_strLabelTemplateFolderPath, g_strLabelCartonDataTXT, 1, "")
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

#End Region

#Region " Setting Methods "

    ''' <summary>
    ''' Toggles tray/carton mode behind the admin password; the caption and colour then show the
    ''' mode now active. A wrong password closes silently, unlike the sorting-mode button.
    ''' </summary>
    Private Sub btnSwitchPackingMode_Click(sender As Object, e As EventArgs) Handles btnSwitchPackingMode.Click
        Using frm = New frmKeypadNumeric("Please enter Admin Password:", "", "", False, True)
            If (frm.ShowDialog = DialogResult.OK) Then
                If (frm.Value = g_strAdminPassCustom) Then
                    If g_blnEsperaItemMode Then
                        btnSwitchPackingMode.Text = "CARTON MODE"
                        btnSwitchPackingMode.BackColor = Color.LightSalmon
                        g_blnEsperaItemMode = False
                    Else
                        btnSwitchPackingMode.Text = "TRAY MODE"
                        btnSwitchPackingMode.BackColor = Color.Cyan
                        g_blnEsperaItemMode = True
                    End If
                    ' Saved immediately so the chosen mode survives a restart.
                    g_AppSettings.EsperaItemMode = g_blnEsperaItemMode
                    g_AppSettings.SaveSettings()
                End If
            End If
        End Using
    End Sub
    ''' <summary>
    ''' The current sorting mode is read back from the button caption, not from
    ''' g_intEsperaSortingModeID. For example, "Sorting Mode 0" or "Sorting Mode 2-3" switches to 1,
    ''' and any other caption, such as "Sorting Mode 1", switches to 0.
    ''' </summary>
    Private Sub btnSortingMode_Click(sender As Object, e As EventArgs) Handles btnSortingMode.Click
        Using frm = New frmKeypadNumeric("Please enter Admin Password:", "", "", False, True)
            If (frm.ShowDialog = DialogResult.OK) Then
                If (frm.Value = g_strAdminPassCustom) Then
                    If (btnSortingMode.Text.Contains("Sorting Mode 0") Or btnSortingMode.Text.Contains("Sorting Mode 2-3")) Then
                        g_intEsperaSortingModeID = 1
                    Else
                        g_intEsperaSortingModeID = 0
                    End If
                    LoadEsperaSortingMode()
                    ' The new mode is persisted only when EsperaEnableSaveSortingMode is set;
                    ' otherwise it lasts only until the application closes.
                    If g_AppSettings.EsperaEnableSaveSortingMode Then
                        g_AppSettings.EsperaSortingModeID = g_intEsperaSortingModeID
                        g_AppSettings.SaveSettings()
                    End If
                Else
                    clsMethods.ShowMessage("Invalid Admin Password!", "Error", False, Nothing)
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Diagnostic sender whose behaviour depends on g_AppInterfaceMode; each branch has its own Try
    ''' so a failure is reported in a message box.
    ''' </summary>
    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        If (g_AppInterfaceMode = ApplicationInterfaceMode.Worldview) Then
            Try
                Dim strMCommand As String = clsWordViewHelper.GetAddIngredientXML(m_ProductEntity)
                ' Sends the raw text from txtTestData and shows the client's reply in the message
                ' box.
                clsMethods.ShowMessage(m_clsWordviewClient.SendData(txtTestData.Text.Trim), "Error", False, Nothing)
            Catch ex As Exception
                clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
            End Try
        ElseIf (g_AppInterfaceMode = ApplicationInterfaceMode.Dibal) Then
            Try
                ' Pushes the current product to the scale first, then sends each line of the test
                ' box as a separate register.
                DownloadDataToDibalScale(g_lngCurrentCustomerOEMID, m_ProductEntity)
                Dim lstMDibalReg As New List(Of clsDibalClient.DibalRegister)
                For Each strLine As String In txtTestData.Lines
                    lstMDibalReg.Add(New clsDibalClient.DibalRegister(strLine, 0))
                Next
                m_clsDibalClient.SendMultiRegisters(lstMDibalReg, 2)

                clsMethods.ShowMessage("OK", "Error", False, Nothing)
            Catch ex As Exception
                clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
            End Try
        ElseIf (g_AppInterfaceMode = ApplicationInterfaceMode.Custom) Then
            Try
                ' The test box holds an OPC UA node id and the value box holds the value to write.
                Dim strMNodeId As String = txtTestData.Text.Trim
                Dim strMNewValue As String = txtTestValue.Text.Trim
                Dim lstMWriteValue As New List(Of WriteValue)
                Dim objMWriteValue As New WriteValue
                ' A malformed node id fails here and is reported by the Catch below.
                Dim objMNodeId As NodeId = NodeId.Parse(strMNodeId)
                objMWriteValue.NodeId = objMNodeId
                ' The value is written as a String, so the node receives a string regardless of
                ' its declared data type.
                Dim objMDataValue = New DataValue With {
                    .Value = strMNewValue
                }
                objMWriteValue.Value = objMDataValue
                ' Targets the node's Value attribute, not its other attributes.
                objMWriteValue.AttributeId = Attributes.Value
                m_clsOPCClient.WriteValueSingleNode(objMWriteValue)

            Catch ex As Exception
                clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends the test box text unchanged as a ZPL command to the printer named in
    ''' g_strCABPXQPrinterName at 300 dpi.
    ''' </summary>
    Private Sub btnTestZPLCommand_Click(sender As Object, e As EventArgs) Handles btnTestZPLCommand.Click
        Try
            Dim sbMZPLCommand As String = txtTestData.Text
            Dim objMPrinterSetting As New PrinterSettings With {.PrinterName = g_strCABPXQPrinterName,
                .Dpi = 300,
                .ProgrammingLanguage = ProgrammingLanguage.Zpl}
            PrintUtils.ExecuteCommand(sbMZPLCommand, objMPrinterSetting)
            clsMethods.ShowMessage("Done", "Error", False, Nothing)
        Catch ex As Exception

            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub txtMetalDetectorNo_Click(sender As Object, e As EventArgs) Handles txtMetalDetectorNo.Click
        Dim txt As TextBox = txtMetalDetectorNo
        Using frm = New frmKeypadNumeric("METAL DETECTOR NO:", "", clsMethods.ParseInteger(txt.Text, 0), False, False)
            If (frm.ShowDialog = DialogResult.OK) Then
                ' The entry is parsed as an integer and then stored in a String global, so it is
                ' kept as that integer's text.
                g_strMetalDetectorNo = clsMethods.ParseInteger(frm.Value, 0)
                txtMetalDetectorNo.Text = g_strMetalDetectorNo
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Editing is allowed only when a product code is shown and m_ProductEntity is loaded. A
    ''' confirmed value is written to the database, the entity and the box, in that order.
    ''' </summary>
    Private Sub txtMinWeight_Click(sender As Object, e As EventArgs) Handles txtMinWeight.Click
        Try
            If (txtProductCode.Text <> "" AndAlso m_ProductEntity IsNot Nothing) Then
                Dim txt As TextBox = txtMinWeight
                Using frm = New frmKeypadNumeric("MIN WEIGHT:", "", clsMethods.ParseDecimal(txt.Text, 0D, -1), True, False)
                    If (frm.ShowDialog = DialogResult.OK) Then
                        Dim decMNewProductWeight As Decimal = clsMethods.ParseDecimal(frm.Value, 0D, -1)
                        ' The prompt shows the parsed value to three decimals, so the user
                        ' confirms what will be saved rather than the raw keypad text.
                        If (clsMethods.ShowMessage("Modifying MIN WEIGHT of this product to '" & decMNewProductWeight.ToString("N3") & "'." & vbCrLf & vbCrLf & "Are you sure you want to continue?", "Confirmation", True, Nothing) = DialogResult.Yes) Then
                            clsDbPCSProduct.Update(m_ProductEntity.ProductCode, New SqlClient.SqlParameter("@fldProductMinWeight", decMNewProductWeight))
                            m_ProductEntity.ProductMinWeight = decMNewProductWeight
                            ' Assigned without a format string, so 2.5 shows here as "2.5" while
                            ' the max-weight box would show "2.500".
                            txt.Text = decMNewProductWeight
                        End If
                    End If
                End Using
            Else
                clsMethods.ShowMessage("Please Select Product First.", "Product Selection Error", False, Nothing)
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Mirror of the min-weight edit for the maximum weight, with the confirmed value shown to
    ''' three decimals.
    ''' </summary>
    Private Sub txtMaxWeight_Click(sender As Object, e As EventArgs) Handles txtMaxWeight.Click
        Try
            If (txtProductCode.Text <> "" AndAlso m_ProductEntity IsNot Nothing) Then
                Dim txt As TextBox = txtMaxWeight
                Using frm = New frmKeypadNumeric("MAX WEIGHT:", "", clsMethods.ParseDecimal(txt.Text, 0D, -1), True, False)
                    If (frm.ShowDialog = DialogResult.OK) Then
                        Dim decMNewProductWeight As Decimal = clsMethods.ParseDecimal(frm.Value, 0D, -1)
                        If (clsMethods.ShowMessage("Modifying MAX WEIGHT of this product to '" & decMNewProductWeight.ToString("N3") & "'." & vbCrLf & vbCrLf & "Are you sure you want to continue?", "Confirmation", True, Nothing) = DialogResult.Yes) Then
                            clsDbPCSProduct.Update(m_ProductEntity.ProductCode, New SqlClient.SqlParameter("@fldProductMaxWeight", decMNewProductWeight))
                            m_ProductEntity.ProductMaxWeight = decMNewProductWeight
                            txt.Text = decMNewProductWeight.ToString("N3")
                        End If
                    End If
                End Using
            Else
                clsMethods.ShowMessage("Please Select Product First.", "Product Selection Error", False, Nothing)
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Sets 48-pixel rows, captions, fixed widths and number formats for the product grid, and
    ''' hides the pallet id column.
    ''' </summary>
    Private Sub dgProducts_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles dgProducts.InitializeLayout
        e.Layout.Bands(0).Override.MinRowHeight = 48
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns

        e.Layout.Bands(0).Columns("fldProductCode").Header.Caption = "Code"
        e.Layout.Bands(0).Columns("fldProductCode").Width = 150

        e.Layout.Bands(0).Columns("fldProductDescription").Header.Caption = "Product Name"

        e.Layout.Bands(0).Columns("fldProductProductionPackets").Header.Caption = "Pack/Carton"
        e.Layout.Bands(0).Columns("fldProductProductionPackets").Width = 100
        e.Layout.Bands(0).Columns("fldProductProductionPackets").Format = "F0"
        e.Layout.Bands(0).Columns("fldProductProductionPackedQTY").Header.Caption = "P.Qty"
        e.Layout.Bands(0).Columns("fldProductProductionPackedQTY").Width = 100
        e.Layout.Bands(0).Columns("fldProductProductionPackedQTY").Format = "F0"
        e.Layout.Bands(0).Columns("fldProductProductionPackedWeight").Header.Caption = "P. Weight"
        e.Layout.Bands(0).Columns("fldProductProductionPackedWeight").Width = 100
        e.Layout.Bands(0).Columns("fldProductProductionPackedWeight").Format = "F3"

        e.Layout.Bands(0).Columns("fldProductProductionPalletID").Hidden = True

        '' Set the properties for all the columns
        Dim colEnumerator As Infragistics.Win.UltraWinGrid.ColumnEnumerator = e.Layout.Bands(0).Columns.GetEnumerator()

        ' Every column except the description gets equal min and max widths, so ResizeAllColumns
        ' can only stretch or shrink the description column to fill the grid.
        While colEnumerator.MoveNext
            '' some custom logic to set specific columns
            Dim column As Infragistics.Win.UltraWinGrid.UltraGridColumn = colEnumerator.Current

            If (column.Key <> "fldProductDescription") Then
                column.MinWidth = column.Width
                column.MaxWidth = column.Width
            End If
        End While
    End Sub

    ''' <summary>
    ''' Switches the whole application to order picking mode, which it stores as AppMode "2".
    ''' </summary>
    Private Sub btnSwitchAppMode_Click(sender As Object, e As EventArgs) Handles btnSwitchAppMode.Click
        If clsMethods.ShowMessage("Switching to Order Picking Mode!!!" & vbCrLf & vbCrLf & "Are you sure you want to continue?", "Confirmation", True, Nothing) = DialogResult.Yes Then
            ' Disconnects first and saves the settings before Restart, so the new process starts
            ' in the chosen mode with the old connection closed.
            DoDisconnect()
            g_AppSettings.AppMode = CStr(2)
            g_AppSettings.SaveSettings()
            Application.Restart()
        End If
    End Sub

    ''' <summary>
    ''' Stops the conveyor and clears the prompt label. Errors here go to a plain MessageBox rather
    ''' than clsMethods.ShowMessage.
    ''' </summary>
    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        Try
            StopConveyor()
            SetLabelPrompText("")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub


    Private Sub frmMain_V2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Disconnects only when the labeller is flagged as connected; the scanner is closed in
        ' every case.
        If m_blnLabellerMachineConnected Then DoDisconnect()
        CloseScanner()
    End Sub

End Class
