Imports System.Reflection
Imports Valtatia.PCSInterface

''' <summary>
''' The V1 packing screen (frmMain) with the labelling-machine stand-in: settings as Sub Main loads
''' them for V1, the operator's choices made in the screen's own dialogs.
''' </summary>
Public Class PackingV1Tests

    ''' <summary>Answers the V1 dialogs as an operator does: the first row of a list, the queued keypad value (2 when none is left).</summary>
    Friend Shared Sub Choose(frm As Form)
        If TypeOf frm Is frmSelectProduct Then
            Dim frmProduct = CType(frm, frmSelectProduct)
            frmProduct.cmbSpecie.SelectedIndex = 0
            g_strCurrentSpecie = frmProduct.cmbSpecie.Text
            ' Checking type 2 first makes checking type 1 a real change, so its CheckedChanged
            ' handler runs even when type 1 was already checked.
            frmProduct.rbtProductType2.Checked = True
            frmProduct.rbtProductType1.Checked = True
            ' The product grid is set to its first row, which btnSelect then takes.
            frmProduct.grdData.CurrentRowIndex = 0
            frmProduct.btnSelect.PerformClick()
        ElseIf TypeOf frm Is frmKeyboardNumeric Then
            ' Values queued by a test are used in order; once the queue is empty, every numeric
            ' keypad gets 2.
            CType(frm, frmKeyboardNumeric).txtValue.Text = If(Keypad.Count > 0, Keypad.Dequeue(), "2")
            CType(frm, frmKeyboardNumeric).btnOK.PerformClick()
        ElseIf frm.GetType().Name = "MessageBoxForm" Then
            frm.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
        ElseIf TypeOf frm Is frmKeyboard Then
            ' The text keyboard is confirmed with whatever text it already holds.
            CType(frm, frmKeyboard).btnOK.PerformClick()
        Else
            ' The reason list, and the V1 lists (tare, SMS customer, OEM): as in the V2 screens.
            ScreenTestHelpers.Choose(frm)
        End If
    End Sub

    ''' <summary>
    ''' Runs actTest on frmMain with the product and configuration chosen, connected to a labelling-machine
    ''' stand-in that reports strPacks; returns what the machine took. Labels go to strOut\printed.
    ''' </summary>
    Private Shared Function WithPackingScreen(strDatabase As String, strPacks As String, strOut As String, actTest As Action(Of frmMain, MessageCatcher)) As String
        ' The V1 settings are loaded before the screen is built.
        LoadSettings("LoadConfiguration", strDatabase)
        ' Labels printed through the stub label program land in strOut\printed, where the tests
        ' look for them.
        Environment.SetEnvironmentVariable("LABEL_PROGRAM_OUTPUT", Path.Combine(strOut, "printed"))
        Dim strMachine As String = ""
        WithLabellingMachine(strOut, strPacks,
            Sub(strMachineLog)
                ' The dialog driver and message catcher exist before the form is created, so
                ' dialogs shown while it opens are also answered and caught.
                Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain()
                    frm.Show()
                    frm.btnSelectProduct.PerformClick()
                    ' Clicking the customer code opens its own dialog, which Choose answers.
                    ClickOn(frm.txtCustomerCode)
                    Assert.Equal("1234", frm.txtProductCode.Text)
                    Assert.Equal("1", frm.txtCustomerCode.Text)
                    frm.btnConnect.PerformClick()
                    frm.btnSend.PerformClick()
                    actTest(frm, msg)
                    ' The screen disconnects from the machine before it closes; any message shown
                    ' along the way fails the test.
                    frm.btnDisconnect.PerformClick()
                    Assert.Empty(msg.Messages)
                End Using
                ' The log is read after the screen has closed, so it holds the whole session.
                strMachine = File.ReadAllText(strMachineLog)
            End Sub)
        Return strMachine
    End Function

    Private Shared Function Scalar(strDatabase As String, strSql As String) As String
        Return CStr(TestDatabase.Scalar(strDatabase, strSql))
    End Function

    ' The screen's listener for the machine stays bound until the program ends, so one test connects.
    <Fact>
    Public Sub SendProduct_PacksFromTheMachineFillACarton_PartialCartonAndReprint()
        Dim strOut = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Dim strMachine = WithPackingScreen("t_v1_packing", "0.512,0.498,0.505", strOut,
            Sub(frm, msg)
                ' Two of the three packs fill a carton: 0.512 + 0.498 = 1.010 kg is booked and
                ' labelled, while the third pack, 0.505, waits in the products grid.
                Assert.True(WaitFor(Function() Labels(strOut).Length = 1 AndAlso frm.dgvProducts.Rows.Count = 1, 60), "no carton booked and labelled, or the third pack not shown")
                frm.dgvProducts.Rows(0).Activate()
                ' The partial carton takes the waiting pack as a carton of one.
                frm.btnPrintPartialCarton.PerformClick()
                Assert.True(WaitFor(Function() Labels(strOut).Length = 2, 30), "no partial carton label")
                ' Reprinting prints the last carton's label again without a new transaction.
                frm.btnReprintProductCarton.PerformClick()
                Assert.True(WaitFor(Function() Labels(strOut).Length = 3, 30), "no reprint")
                frm.btnSendUpdate.PerformClick()
            End Sub)

        Assert.Contains("RX 111[0]0|", strMachine)
        Assert.Contains("RX 824[0]1|\1[1]0|", strMachine)
        Assert.Contains("FILE SD_AufrufDaten.CSV", strMachine)
        Assert.Contains("""Beef Rump Steak""", strMachine)
        Assert.Contains("FILE SD_Zutatentext.CSV", strMachine)
        Assert.Contains("RX 820[1]1|", strMachine)
        Assert.Equal(4, System.Text.RegularExpressions.Regex.Matches(strMachine, "RX 824\[0\]1\|").Count)
        ' Two transactions result: 2 pieces at 1.0100 and 1 piece at 0.5050; the reprint adds
        ' none.
        Assert.Equal("2|1.0100 1|0.5050", Scalar("t_v1_packing", "SELECT GROUP_CONCAT(CONCAT(fldTransactionPieces, '|', fldTransactionNetWeight) ORDER BY fldTransactionID SEPARATOR ' ') FROM [TRANSACTION]"))
        ' After the partial carton, no packs remain counted for production.
        Assert.Equal("0", Scalar("t_v1_packing", "SELECT CAST(fldProductProductionPackedQTY AS INT) FROM ProductProduction"))
        Dim arrLabels = Labels(strOut)
        ' The labels come in order: full carton, partial carton, then the reprint of the partial
        ' one.
        Assert.Contains("fldLabelNetWeightKg=1.010", arrLabels(0))
        Assert.Contains("fldLabelProductCode=1234", arrLabels(0))
        Assert.Contains("fldLabelNetWeightKg=0.505", arrLabels(1))
        Assert.Contains("fldLabelNetWeightKg=0.505", arrLabels(2))
    End Sub

    <Fact>
    Public Sub CartonItems_ChangeCountAndWeight_ProductionCount_Clear()
        LoadSettings("LoadConfiguration", "t_v1_items")
        ' The row is keyed to this computer's name, because the screen looks up its own machine's
        ' production.
        TestDatabase.Execute("t_v1_items", "INSERT INTO ProductProduction (fldProductCode, fldProductProductionMachine, fldProductProductionPackedQTY, fldProductProductionPackedWeight, fldProductProductionPackets, " &
            "fldProductProductionPicked, fldProductProductionTargetQTY, fldProductProductionTargetWGT) VALUES ('1234', '" & GetDomainComputer() & "', 3, 1.5, 2, 0, 0, 0)")
        ' Reads packed quantity, packed weight and target quantity as qty|weight|target with two
        ' decimals, e.g. 5.00|2.25|0.00.
        Dim fnProduction = Function() Scalar("t_v1_items", "SELECT CONCAT(CAST(fldProductProductionPackedQTY AS DECIMAL(9,2)), '|', CAST(fldProductProductionPackedWeight AS DECIMAL(9,2)), '|', CAST(fldProductProductionTargetQTY AS DECIMAL(9,2))) FROM ProductProduction")
        Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain()
            frm.Show()
            frm.btnSelectProduct.PerformClick()
            Assert.Equal(1, frm.dgvProducts.Rows.Count)
            frm.dgvProducts.Rows(0).Activate()
            ' Each button opens a numeric keypad, which takes the next queued value.
            Keypad.Enqueue("5")
            frm.btnChangeProductItems.PerformClick()
            Keypad.Enqueue("2.25")
            frm.btnChangeProductItemsWeight.PerformClick()
            Assert.Equal("5.00|2.25|0.00", fnProduction())
            ' Use current copies the selected product into the send fields.
            frm.btnUseCurrent.PerformClick()
            Assert.Equal({"1234", "2"}, {frm.txtProductCode.Text, frm.txtPacksPerCarton.Text})

            frm.dgvProducts.Rows(0).Activate()
            Keypad.Enqueue("10")
            frm.btnSetProductionCount.PerformClick()
            Assert.Equal("5.00|2.25|10.00", fnProduction())
            frm.dgvProductionTarget.Rows(0).Activate()
            ' Clearing the production count resets the packed quantity and weight as well as the
            ' target.
            frm.btnClearProductionCount.PerformClick()
            Assert.Equal("0.00|0.00|0.00", fnProduction())

            ' Values written directly to the database are seen only after the product list is
            ' reloaded.
            TestDatabase.Execute("t_v1_items", "UPDATE ProductProduction SET fldProductProductionPackedQTY = 4, fldProductProductionPackedWeight = 2")
            frm.btnSelectProduct.PerformClick()
            frm.dgvProducts.Rows(0).Activate()
            frm.btnClearProductItems.PerformClick()
            Assert.Equal("0.00|0.00|0.00", fnProduction())
            Assert.Empty(msg.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub FreshFrozen_AndRetailReady_SetOffsetPackageAndSending()
        LoadSettings("LoadConfiguration", "t_v1_modes")
        ' The two expiry rows give the package offset for each state, 5 when fresh and 180 when
        ' frozen, as the assertions show.
        TestDatabase.Execute("t_v1_modes", "INSERT INTO PRODUCTEXPIRY VALUES ('1234', 1, 'TRAY', 5), ('1234', 0, 'TRAY', 180); UPDATE PRODUCT SET fldProductRetailReadyPackage = 'RRTRAY', fldPriceRetailPrice2 = 7.5 WHERE fldProductCode = '1234'; " &
            "INSERT INTO ProductRetail VALUES ('1234', 1, 2)")
        ' The customer list comes from a separate SMS database created for this test.
        g_strConnectionStringSMS = TestDatabase.Create("t_v1_modes_sms", "SMS")
        g_strDatabaseNameSMS = "t_v1_modes_sms"
        TestDatabase.Execute("t_v1_modes_sms", "INSERT INTO Company (CompanyName) VALUES ('Corner Butcher')")
        Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain()
            frm.Show()
            frm.btnSelectProduct.PerformClick()
            ' The product opens fresh, with offset 5.
            Assert.Equal("5", frm.txtPackageOffset.Text)
            frm.btnFreshFrozen.PerformClick()
            Assert.Equal({"FROZEN", "180"}, {frm.btnFreshFrozen.Text, frm.txtPackageOffset.Text})
            frm.btnFreshFrozen.PerformClick()
            Assert.Equal({"FRESH", "5"}, {frm.btnFreshFrozen.Text, frm.txtPackageOffset.Text})

            frm.btnRetailReady.PerformClick()
            Assert.Equal({"ENABLED", "RRTRAY"}, {frm.btnRetailReady.Text, frm.txtPackage.Text})
            ' Send is disabled while retail ready is on and is enabled again once retail ready is
            ' turned off.
            Assert.False(frm.btnSend.Enabled)
            frm.btnSelectCustomer.PerformClick()
            ' The chosen customer's price level 2 from ProductRetail selects fldPriceRetailPrice2,
            ' which is 7.5.
            Assert.Equal({"Corner Butcher", "2", "$7.50"}, {frm.lblCustomer.Text, frm.lblPriceLevel.Text, frm.lblPrice.Text})
            frm.btnRetailReady.PerformClick()
            Assert.Equal({"DISABLED", "TRAY"}, {frm.btnRetailReady.Text, frm.txtPackage.Text})
            Assert.True(frm.btnSend.Enabled)
            Assert.Empty(msg.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub PackDetails_FromKeypadsAndLists_LabelFormatAndBypass()
        LoadSettings("LoadConfiguration", "t_v1_details")
        ' Adds a second package VAC with offset 9, a tray tare in CONFIG, and a copy of an
        ' existing label format renamed Export Label with ID 1; the temporary table copies every
        ' column without naming them.
        TestDatabase.Execute("t_v1_details", "INSERT INTO PRODUCTEXPIRY VALUES ('1234', 1, 'TRAY', 5), ('1234', 1, 'VAC', 9); " &
            "INSERT INTO CONFIG VALUES ('BoningRoomTareEspera Tray', '0.025', NULL); " &
            "CREATE TEMPORARY TABLE tmpLabel AS SELECT * FROM LabelFormat; UPDATE tmpLabel SET fldLabelFormatID = 1, fldLabelFormatName = 'Export Label'; INSERT INTO LabelFormat SELECT * FROM tmpLabel")
        Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain()
            frm.Show()
            frm.btnSelectProduct.PerformClick()
            ' The keypads take these in order: items per pack 3, packs per carton 4, package
            ' offset 7, pack-on-date offset 2.
            For Each strValue In {"3", "4", "7", "2"}
                Keypad.Enqueue(strValue)
            Next
            ClickOn(frm.txtItemsPerPack)
            ClickOn(frm.txtPacksPerCarton)
            ' The package comes from a list, not the keypad; choosing VAC also sets its offset 9,
            ' which the next keypad then overwrites with 7.
            ClickOn(frm.txtPackage)
            Assert.Equal({"VAC", "9"}, {frm.txtPackage.Text, frm.txtPackageOffset.Text})
            ClickOn(frm.txtPackageOffset)
            ClickOn(frm.txtPackOnDateOffSet)
            ' The tare is picked from a list, giving 0.025 from CONFIG rather than a keypad value.
            ClickOn(frm.txtPackTare)
            Assert.Equal({"3", "4", "7", "2", "0.025"}, {frm.txtItemsPerPack.Text, frm.txtPacksPerCarton.Text, frm.txtPackageOffset.Text, frm.txtPackOnDateOffSet.Text, frm.txtPackTare.Text})
            ' Packs per carton is saved at once as the production's packet count.
            Assert.Equal("4", Scalar("t_v1_details", "SELECT CAST(fldProductProductionPackets AS INT) FROM ProductProduction"))

            frm.btnLabelFormat.PerformClick()
            ' Choosing the format sets both the global and the button caption.
            Assert.Equal({"Export Label", "Export Label"}, {g_strLabelFormatName, frm.btnLabelFormat.Text})
            frm.btnBypassFirstPrinter.PerformClick()
            Assert.Equal("BYPASS PRINTER ON", frm.btnBypassFirstPrinter.Text)
            ' The button both changes its own caption and sets the global flag.
            Assert.True(g_blnBypass1stPrinter)
            Assert.Empty(msg.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadProducts_AfterConfirmingWritesEveryActiveProductToTheMachine()
        LoadSettings("LoadConfiguration", "t_v1_download")
        ' The nutrition values give the download a nutrition line to check.
        TestDatabase.Execute("t_v1_download", "UPDATE PRODUCT SET fldProductNutritionServes = 4, fldProductNutritionSize = 100, fldProductNutritionEnergy = 500, fldProductNutritionProtein = 20, " &
            "fldProductNutritionFatTotal = 5, fldProductNutritionFat = 2, fldProductNutritionCarbTotal = 1, fldProductNutritionSugars = 0, fldProductNutritionSodium = 60, fldProductNutritionPotassium = 300")
        Dim strMachine As String = ""
        WithLabellingMachine(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString()), "",
            Sub(strMachineLog)
                Using dlg As New DialogDriver(AddressOf Choose), frm As New frmMain()
                    frm.Show()
                    ' The confirmation is a message box, which Choose answers with OK.
                    frm.btnDownloadProducts.PerformClick()
                    ' The log is polled for up to 30 seconds for the first file of the download.
                    Assert.True(WaitFor(Function() MachineTook(strMachineLog, "FILE SD_AufrufDaten.CSV"), 30), "nothing downloaded")
                End Using
                strMachine = File.ReadAllText(strMachineLog)
            End Sub)
        Assert.Contains("FILE SD_Zutatentext.CSV", strMachine)
        Assert.Contains("FILE SD_Werbetext.CSV", strMachine)
        ' The nutrition line ends in size, serves and its command, each quoted once.
        Assert.Contains("'100g','4','U/I'", strMachine)
        Assert.Contains("'Beef Rump Steak'", strMachine)
    End Sub

    <Fact>
    Public Sub ScheduleTimer_DownloadsTheProductsOnceADayAtTheScheduledTime()
        LoadSettings("LoadConfiguration", "t_v1_schedule")
        ' The settings SyncSchedule TRUE and ScheduleTime this minute.
        g_blnSyncSchedule = True
        ' The schedule time is the current minute in the 12-hour hh:mm tt form, and the last sync
        ' was a day ago, so a download is due as soon as the timer checks.
        g_strScheduleTime = DateTime.Now.ToString("hh:mm tt")
        g_AppSettings.LastSynced = DateTime.Now.AddDays(-1).ToString("dd/MM/yyyy hh:mm:ss tt")
        WithLabellingMachine(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString()), "",
            Sub(strMachineLog)
                Using msg As New MessageCatcher(), frm As New frmMain()
                    frm.Show()
                    ' No button is pressed: the timer alone starts the download.
                    Assert.True(WaitFor(Function() MachineTook(strMachineLog, "FILE SD_AufrufDaten.CSV"), 40), "nothing downloaded")
                    Assert.True(WaitFor(Function() frm.Text.Contains("Last Synced: " & DateTime.Now.ToString("dd/MM/yyyy")), 10), "not marked as synced today")
                    Dim strSynced = g_AppSettings.LastSynced
                    ' Deleting the log and waiting three more seconds checks that the timer does
                    ' not download again once it has synced today.
                    File.Delete(strMachineLog)
                    WaitFor(Function() False, 3)
                    Assert.False(File.Exists(strMachineLog), "downloaded twice in one day")
                    ' An unchanged LastSynced shows that no second sync was recorded.
                    Assert.Equal(strSynced, g_AppSettings.LastSynced)
                    Assert.Empty(msg.Messages)
                End Using
            End Sub)
    End Sub

End Class
