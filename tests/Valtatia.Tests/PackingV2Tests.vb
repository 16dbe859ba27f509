Imports Valtatia.PCSInterface

''' <summary>
''' The V2 packing screen (frmMain_V2) with the labelling-machine stand-in: settings as Sub Main loads
''' them from AppSettings.xml, the operator's choices made in the screen's own dialogs.
''' </summary>
Public Class PackingV2Tests

    ''' <summary>
    ''' Runs the query against the PCS database and turns the result into a string, so each query
    ''' below casts or concatenates its columns to give the exact text compared, for example
    ''' CAST(... AS INT) to get "1" rather than a decimal.
    ''' </summary>
    Private Shared Function Scalar(strSql As String) As String
        Return CStr(TestDatabase.Scalar(g_strDatabaseNamePCS, strSql))
    End Function

    ' The screen's own listener port for the machine, apart from the V1 screen's.
    Private Const m_intPCPort As Integer = 8114

    ''' <summary>Product, configuration and packs per carton chosen in the screen's dialogs, then Connect.</summary>
    Private Shared Sub ChooseProductAndConnect(frm As frmMain_V2)
        ' Product first, then customer code and packs per carton, then Connect: the first test
        ' checks the outcome as product 1234, customer 1, 2 packs per carton, with the Connect
        ' button reading Disconnect.
        frm.btnSelectProduct.PerformClick()
        ClickOn(frm.txtCustomerCode)
        ClickOn(frm.txtPacksPerCarton)
        frm.btnConnect.PerformClick()
    End Sub

    ''' <summary>
    ''' Tray mode end to end: the machine weighs three packs with a carton of two, so the first two
    ''' make a full carton and the third is left over for the partial carton, the reprint and Stop.
    ''' </summary>
    <Fact>
    Public Sub SendProduct_PacksFromTheMachineFillACarton_PartialReprintStopAndClose()
        LoadSettings("LoadConfigurationV2", "t_v2_packing")
        ' Set before the form is built, so the screen listens for the machine on this test's port.
        g_intPCControllerPort = m_intPCPort
        Dim strOut = NewOutputFolder()
        Dim strMachine As String = ""
        ' Pack weights in the order the machine sends them: 0.512 + 0.498 = 1.010 kg fills the
        ' two-pack carton, and 0.505 kg is left as one packed pack.
        WithLabellingMachine(strOut, "0.512,0.498,0.505",
            Sub(strMachineLog)
                Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain_V2()
                    frm.Show()
                    ChooseProductAndConnect(frm)
                    Assert.Equal({"1234", "1", "2"}, {frm.txtProductCode.Text, frm.txtCustomerCode.Text, frm.txtPacksPerCarton.Text})
                    Assert.Equal("Disconnect", frm.btnConnect.Text)
                    frm.btnSend.PerformClick()
                    Assert.False(frm.gbxProductSelection.Enabled)
                    ' Both conditions must hold at once: one carton label printed, and the packed
                    ' count back at 1 because the third pack was counted after the full carton was
                    ' booked. The caught messages go into the failure text.
                    Assert.True(WaitFor(Function() Labels(strOut).Length = 1 AndAlso Scalar("SELECT CAST(fldProductProductionPackedQTY AS INT) FROM ProductProduction") = "1", 60), "no carton booked and labelled, or the third pack not counted " & String.Join("|", msg.Messages))
                    ' The condition never holds, so this only lets about a second pass before the
                    ' grid is read.
                    WaitFor(Function() False, 1)
                    ' The active grid row shows the third pack alone: one pack of 0.505 kg,
                    ' formatted to three places.
                    Assert.Equal({"1234", "1", "0.505"}, {frm.dgProducts.ActiveRow.Cells("fldProductCode").Value.ToString(), CInt(frm.dgProducts.ActiveRow.Cells("fldProductProductionPackedQTY").Value).ToString(), CDec(frm.dgProducts.ActiveRow.Cells("fldProductProductionPackedWeight").Value).ToString("F3")})
                    ' Send disabled the product selection group; Stop must enable it again.
                    frm.btnStop.PerformClick()
                    Assert.True(frm.gbxProductSelection.Enabled)
                    ' Three items to a pack: the partial carton's one pack counts three pieces.
                    TestDatabase.Execute(g_strDatabaseNamePCS, "UPDATE ProductProduction SET fldProductProductionItemPerPack = 3")
                    ' Books the one open pack as a carton: 1 pack × 3 items = 3 pieces at 0.505
                    ' kg, as the transaction check below expects.
                    frm.btnPrintPartialCarton.PerformClick()
                    ' Reprints the last carton label, the partial one, so the third label also
                    ' carries 0.505 kg.
                    frm.btnReprintProductCarton.PerformClick()
                    ' Three labels in all: full carton, partial carton, reprint.
                    Assert.True(WaitFor(Function() Labels(strOut).Length = 3, 30), "no partial carton label or no reprint")
                    ' The update send must reach the machine as an 820 frame before the screen
                    ' closes.
                    frm.btnSendUpdate.PerformClick()
                    Assert.True(WaitFor(Function() MachineTook(strMachineLog, "RX 820[1]1|"), 20), "no alive frame")
                    ' Closing must not raise any message; the assertion that follows checks every
                    ' message caught during the run.
                    frm.Close()
                    Assert.Empty(msg.Messages)
                End Using
                ' The 701 frame arrives only after the form is disposed, so the log is read once
                ' it is there, or after ten seconds.
                WaitFor(Function() MachineTook(strMachineLog, "RX 701[0]1|1\"), 10)
                strMachine = File.ReadAllText(strMachineLog)
            End Sub)
        ' Closing the screen frees its port for the machine.
        Dim tlPort As New Net.Sockets.TcpListener(Net.IPAddress.Any, m_intPCPort)
        ' Start throws a SocketException if the port is still held, which fails the test; Stop
        ' releases it again at once.
        tlPort.Start()
        tlPort.Stop()
        ' Frames the machine must have received over the run: 826 with S, the transfer of the CSV
        ' call-data file, and the 701 frame sent on close.
        Assert.Contains("RX 826[0]1|S\", strMachine)
        Assert.Contains("FILE SD_AufrufDaten.CSV", strMachine)
        Assert.Contains("RX 701[0]1|1\", strMachine)
        ' The brackets and bar are escaped for the regex; exactly two 824 frames, no more and no
        ' fewer.
        Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(strMachine, "RX 824\[0\]1\|").Count)
        ' Tray mode: the full carton and the partial one are booked as cartons, the full one with its label.
        Assert.Equal("2|1.0100|1 3|0.5050|1", Scalar("SELECT GROUP_CONCAT(CONCAT(fldTransactionPieces, '|', fldTransactionNetWeight, '|', fldTransactionCarton) ORDER BY fldTransactionID SEPARATOR ' ') FROM [TRANSACTION]"))
        ' Printing the partial carton sets the packed count back to zero.
        Assert.Equal("0", Scalar("SELECT CAST(fldProductProductionPackedQTY AS INT) FROM ProductProduction"))
        ' Labels come back in print order: 0 full carton, 1 partial, 2 reprint.
        Dim arrLabels = Labels(strOut)
        Assert.Contains("fldLabelNetWeightKg=1.010", arrLabels(0))
        Assert.Contains("fldLabelPieces=2", arrLabels(0))
        Assert.Contains("fldLabelNetWeightKg=0.505", arrLabels(1))
        Assert.Contains("fldLabelNetWeightKg=0.505", arrLabels(2))
    End Sub

    ''' <summary>A machine that never takes its import file: the send carries on after the device timeout and starts the conveyor.</summary>
    <Fact>
    Public Sub Send_TheMachineNeverTakesItsImportFile_TheConveyorStartsAfterTheDeviceTimeout()
        ' Uses its own database, so the rows it books do not mix with the other tests'.
        LoadSettings("LoadConfigurationV2", "t_v2_import")
        g_intPCControllerPort = m_intPCPort
        ' One second of device timeout keeps the wait for the missing import short.
        g_intDeviceConnectionTimeout = 1
        Dim strOut = NewOutputFolder()
        Try
            ' The machine watches a folder under the output folder that the screen never writes
            ' to, so it never picks up its import file. The port comes from the app's
            ' configuration.
            WithDevice(strOut, "espera --port " & Configuration.ConfigurationManager.AppSettings("clnPort") & " --import " & Path.Combine(strOut, "elsewhere") & " --packs 0.5",
                Sub(strMachineLog)
                    Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain_V2()
                        frm.Show()
                        ChooseProductAndConnect(frm)
                        frm.btnSend.PerformClick()
                        ' The 824 frame still arrives after the timeout, which shows the send went
                        ' on without the import.
                        Assert.True(WaitFor(Function() MachineTook(strMachineLog, "RX 824[0]1|"), 10), "the conveyor was not started")
                        frm.Close()
                    End Using
                End Sub)
        Finally
            ' Runs even when the test fails: clears the files the send left in the import folder
            ' so the next run starts with it empty.
            For Each strFile In Directory.GetFiles("/127.0.0.1/Espera/Import/Slave")
                File.Delete(strFile)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Pack details from keypads and pick lists, then the printer bypass and retail-ready customer
    ''' buttons.
    ''' </summary>
    <Fact>
    Public Sub PackDetails_FromKeypadsAndLists_RetailCustomerAndBypass()
        LoadSettings("LoadConfigurationV2", "t_v2_details")
        ' Seeds what the screen's lists pick from: expiry rows TRAY 5 and VAC 9 for product 1234,
        ' configuration 1; a Tray tare of 0.025; batch 77; retail price level 2 for 1234; OEM
        ' customer ID 5.
        TestDatabase.Execute("t_v2_details", "INSERT INTO PRODUCTEXPIRY VALUES ('1234', 1, 'TRAY', 5), ('1234', 1, 'VAC', 9); " &
            "INSERT INTO CONFIG VALUES ('BoningRoomTareEspera Tray', '0.025', NULL); INSERT INTO Batch (fldBatchNo, fldBatchDate, fldBatchDescription) VALUES (77, NOW(), 'Morning'); " &
            "UPDATE PRODUCT SET fldPriceRetailPrice2 = 7.5 WHERE fldProductCode = '1234'; INSERT INTO ProductRetail VALUES ('1234', 1, 2); UPDATE CustomerOEM SET fldCustomerOEMID = 5")
        ' The customer picker reads the SMS database, so both its connection string and its name
        ' point at a fresh one holding a single company.
        g_strConnectionStringSMS = TestDatabase.Create("t_v2_details_sms", "SMS")
        g_strDatabaseNameSMS = "t_v2_details_sms"
        TestDatabase.Execute("t_v2_details_sms", "INSERT INTO Company (CompanyName) VALUES ('Corner Butcher')")
        Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain_V2()
            frm.Show()
            ' The keypad answers are taken in click order by product, items per pack, min weight,
            ' max weight, metal detector, package offset and packs per carton. Customer, batch,
            ' tare and package take none, which keeps the values aligned with the assertions.
            For Each strValue In {"1234", "3", "0.4", "0.6", "7", "4", "6"}
                Keypad.Enqueue(strValue)
            Next
            ClickOn(frm.txtProductCode)
            ' Entering the code loads the product's description.
            Assert.Equal("Beef Rump Steak", frm.lblProductDescription.Text)
            ClickOn(frm.txtCustomerCode)
            ClickOn(frm.txtBatchNo)
            ClickOn(frm.txtItemsPerPack)
            ClickOn(frm.txtPackTare)
            ClickOn(frm.txtMinWeight)
            ClickOn(frm.txtMaxWeight)
            ClickOn(frm.txtMetalDetectorNo)
            ClickOn(frm.txtPackage)
            ' Before its own click, the offset comes from the VAC expiry row (9); the keypad then
            ' changes it to 4.
            Assert.Equal({"VAC", "9"}, {frm.txtPackage.Text, frm.txtPackageOffset.Text})
            ClickOn(frm.txtPackageOffset)
            ClickOn(frm.txtPacksPerCarton)
            ' The max weight reads back as "0.600" while the min stays "0.4" as typed. The metal
            ' detector number ends up in a global rather than in its text box.
            Assert.Equal({"5", "77", "3", "0.025", "0.4", "0.600", "7", "4", "6"}, {frm.txtCustomerCode.Text, frm.txtBatchNo.Text, frm.txtItemsPerPack.Text, frm.txtPackTare.Text,
                frm.txtMinWeight.Text, frm.txtMaxWeight.Text, g_strMetalDetectorNo, frm.txtPackageOffset.Text, frm.txtPacksPerCarton.Text})
            ' Min and max are saved to PRODUCT with four decimal places, and packs per carton to
            ' ProductProduction as packets.
            Assert.Equal("0.4000|0.6000|6", Scalar("SELECT CONCAT(fldProductMinWeight, '|', fldProductMaxWeight, '|', (SELECT CAST(fldProductProductionPackets AS INT) FROM ProductProduction)) FROM PRODUCT"))
            ' Exactly two messages appear while the details are entered.
            Assert.True(msg.Messages.Count = 2, String.Join("|", msg.Messages))

            ' The second printer is there for configurations 5 and 10.
            frm.btnBypassFirstPrinter.PerformClick()
            ' The button text names the second printer and the bypass flag is set.
            Assert.Equal("ESPERA PRINTER 2", frm.btnBypassFirstPrinter.Text)
            Assert.True(g_blnBypass1stPrinter)
            ' Retail Ready goes on before the customer is picked. The label shows the SMS company,
            ' and the price level comes from the ProductRetail row.
            frm.btnRetailReady.PerformClick()
            frm.btnSelectCustomer.PerformClick()
            Assert.Equal({"ENABLED", "Corner Butcher", "2"}, {frm.btnRetailReady.Text, frm.lblCustomer.Text, frm.lblPriceLevel.Text})
            ' Neither button adds a message.
            Assert.True(msg.Messages.Count = 2, String.Join("|", msg.Messages))
        End Using
    End Sub

    ''' <summary>
    ''' Packing mode and sorting mode switched behind the admin password, then a carton-mode run
    ''' booking each pack separately.
    ''' </summary>
    <Fact>
    Public Sub PackingAndSortingMode_BehindTheAdminPassword_CartonModeBooksEachPack()
        LoadSettings("LoadConfigurationV2", "t_v2_modes")
        g_intPCControllerPort = m_intPCPort
        ' The mode switch writes to the settings file, so its text is kept here and written back
        ' in Finally.
        Dim strSettings = File.ReadAllText(clsSettings.SettingsFile)
        ' The site's settings that show the two buttons.
        g_AppSettings.EnableSwitchPackingModeButton = True
        g_AppSettings.EnableSortingModeSelection = True
        Dim strOut = NewOutputFolder()
        Try
            WithLabellingMachine(strOut, "0.512,0.498",
                Sub(strMachineLog)
                    Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain_V2()
                        frm.Show()
                        ' The four entries answer the password prompts in order. One
                        ' invalid-password message is expected, and only on the first sorting mode
                        ' click.
                        For Each strValue In {"wrong", g_strAdminPassCustom, "wrong", g_strAdminPassCustom}
                            Keypad.Enqueue(strValue)
                        Next
                        ' The first click shows tray mode and the second carton mode, which the
                        ' settings file records as EsperaItemMode false.
                        frm.btnSwitchPackingMode.PerformClick()
                        Assert.Equal("TRAY MODE", frm.btnSwitchPackingMode.Text)
                        frm.btnSwitchPackingMode.PerformClick()
                        Assert.Equal("CARTON MODE", frm.btnSwitchPackingMode.Text)
                        Assert.Contains("<EsperaItemMode>false</EsperaItemMode>", File.ReadAllText(clsSettings.SettingsFile))
                        frm.btnSortingMode.PerformClick()
                        Assert.Equal({"Invalid Admin Password!"}, msg.Messages)
                        frm.btnSortingMode.PerformClick()
                        ' The accepted password selects sorting mode 1, and the button text says
                        ' so.
                        Assert.Equal({1, True}, {g_intEsperaSortingModeID, frm.btnSortingMode.Text.StartsWith("Sorting Mode 1")})

                        ChooseProductAndConnect(frm)
                        frm.btnSend.PerformClick()
                        Assert.True(WaitFor(Function() Labels(strOut).Length = 1, 60), "no carton label " & String.Join("|", msg.Messages))
                        frm.Close()
                        ' The invalid-password message is the only one left after the run.
                        Assert.Single(msg.Messages)
                    End Using
                End Sub)
        Finally
            ' Restores the two buttons' settings, item mode and the file's text, so later tests
            ' load the defaults.
            g_AppSettings.EnableSwitchPackingModeButton = False
            g_AppSettings.EnableSortingModeSelection = False
            g_AppSettings.EsperaItemMode = True
            File.WriteAllText(clsSettings.SettingsFile, strSettings)
        End Try
        ' Carton mode: each pack is a transaction on the open pallet, and the full carton prints on the pallet template.
        Assert.Equal("1|0.5120|0 1|0.4980|0", Scalar("SELECT GROUP_CONCAT(CONCAT(fldTransactionPieces, '|', fldTransactionNetWeight, '|', fldTransactionCarton) ORDER BY fldTransactionID SEPARATOR ' ') FROM [TRANSACTION]"))
        ' Pallet quantity 2 with two detail rows, one for each pack.
        Assert.Equal("2|2", Scalar("SELECT CONCAT(CAST(fldPalletQuantity AS INT), '|', (SELECT COUNT(*) FROM PalletDetails)) FROM Pallet"))
        ' The carton label uses the pallet template and carries 0.512 + 0.498 = 1.010 kg.
        Assert.Contains("Pallet.exlabel", Labels(strOut)(0))
        Assert.Contains("fldLabelNetWeightKg=1.010", Labels(strOut)(0))
    End Sub

    ''' <summary>
    ''' One run per scale protocol. The mode is passed as an Integer and cast back to the enum, and
    ''' the third value is the frame the scale must log when it takes product 789071.
    ''' </summary>
    <Theory>
    <InlineData("worldview", CInt(ApplicationInterfaceMode.Worldview), "<selectplu>789071</selectplu>")>
    <InlineData("digi", CInt(ApplicationInterfaceMode.DigiConsole), "<SelectPlu number=""789071"" />")>
    <InlineData("bizerba", CInt(ApplicationInterfaceMode.Bizerba), "RX A!XV00|GT19|LX02 78907")>
    Public Sub Scale_TakesTheProductAndItsWeightsAreBooked(strDevice As String, intMode As Integer, strTaken As String)
        LoadSettings("LoadConfigurationV2", "t_v2_" & strDevice)
        g_AppInterfaceMode = CType(intMode, ApplicationInterfaceMode)
        g_intPCControllerPort = m_intPCPort
        ' The Bizerba master address points at the local device's port; the other modes do not
        ' read it.
        g_strBizerbaMasterDeviceName = "127.0.0.1:" & g_intEsperaMachinePort
        Dim strOut = NewOutputFolder()
        ' Two packs fill the two-pack carton, so one carton label and one transaction are
        ' expected.
        WithDevice(strOut, strDevice & " --port " & g_intEsperaMachinePort & " --pc-port " & m_intPCPort & " --packs 0.512,0.498",
            Sub(strScaleLog)
                Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain_V2()
                    frm.Show()
                    ChooseProductAndConnect(frm)
                    frm.btnSend.PerformClick()
                    Assert.True(WaitFor(Function() Labels(strOut).Length = 1, 60), "no carton label " & String.Join("|", msg.Messages))
                    Assert.True(MachineTook(strScaleLog, strTaken), "the product did not reach the scale")
                    frm.Close()
                    Assert.Empty(msg.Messages)
                End Using
            End Sub)
        ' A single row, so no ORDER BY is needed: 2 pieces at 1.010 kg, booked as a carton.
        Assert.Equal("2|1.0100|1", Scalar("SELECT GROUP_CONCAT(CONCAT(fldTransactionPieces, '|', fldTransactionNetWeight, '|', fldTransactionCarton)) FROM [TRANSACTION]"))
    End Sub

    ''' <summary>The screen disconnects the Bizerba weight listener while it waits for the scale (also after the scale left).</summary>
    <Fact>
    Public Sub BizerbaListener_DisconnectedWhileWaitingForTheScale_ReportsNoError()
        ' A concurrent queue, because the handler is called from the listener's own thread.
        Dim lstErrors As New Concurrent.ConcurrentQueue(Of String)
        Dim objListener As New clsBizerbaListener(m_intPCPort)
        AddHandler objListener.ThreadException, Sub(strException) lstErrors.Enqueue(strException)
        objListener.StartListening()
        ' Disconnects while the listener is still waiting for a scale to connect.
        objListener.Disconnect()
        ' Gives an error two seconds to show up; when the test passes, the full wait always runs.
        WaitFor(Function() lstErrors.Count > 0, 2)
        Assert.Empty(lstErrors)
    End Sub

    ''' <summary>The Bizerba weight listener, started twice, with a scale that logs on and sends a weight in two parts, then one that leaves before its handshake.</summary>
    <Fact>
    Public Sub BizerbaListener_LogonAndAWeightInTwoPartsAreAnswered_AScaleLeavingEarlyIsReported()
        Dim lstErrors As New Concurrent.ConcurrentQueue(Of String)
        Dim lstWeights As New Concurrent.ConcurrentQueue(Of Decimal)
        Dim objListener As New clsBizerbaListener(m_intPCPort)
        AddHandler objListener.ThreadException, Sub(strException) lstErrors.Enqueue(strException)
        AddHandler objListener.GotWeight, Sub(sender, e) lstWeights.Enqueue(e.Weight)
        objListener.StartListening()
        ' The second start must not raise an error; the empty check below covers it.
        objListener.StartListening()
        ' Gives the listener time to bind before the client connects.
        Threading.Thread.Sleep(500)
        Using tc As New Net.Sockets.TcpClient("127.0.0.1", m_intPCPort)
            Dim s = tc.GetStream()
            s.ReadTimeout = 5000
            ' Reads exactly ten bytes, the length of "BIZERBA_OK", looping because a single Read
            ' may return fewer. The five-second read timeout turns a missing answer into an
            ' exception instead of a hang.
            Dim Ack = Function()
                          Dim abyt(9) As Byte, intRead = 0
                          Do While intRead < 10
                              intRead += s.Read(abyt, intRead, 10 - intRead)
                          Loop
                          Return Text.Encoding.ASCII.GetString(abyt)
                      End Function
            Dim Send = Sub(abyt As Byte()) s.Write(abyt, 0, abyt.Length)
            ' Twenty-four 'S' bytes open the session, and the listener answers with BIZERBA_OK.
            Send(Text.Encoding.ASCII.GetBytes(New String("S"c, 24)))
            Assert.Equal("BIZERBA_OK", Ack())
            ' Logon message #1 with a 5-byte device ID.
            Send({&HD0, AscW("T"c), 0, 0, 0, 0, 0, 5, 65, 66, 67, 68, 69})
            Assert.Equal("BIZERBA_OK", Ack())
            ' Weight message: sequence 1, 0.512 kg, end; split after the sequence item.
            Send({&HD0, AscW("Q"c), 0, 0, AscW("6"c), 0, 0, 16, &H31, 2, 0, 1})
            ' The pause makes the two halves of the weight message arrive as separate reads, so
            ' the listener must join them.
            Threading.Thread.Sleep(300)
            Send({&H33, 4, 0, 4, 0, 0, &H14, 0, &H40, 2, 0, 0})
            Assert.Equal("BIZERBA_OK", Ack())
        End Using
        Assert.True(WaitFor(Function() lstWeights.Count = 1, 5))
        ' The joined message gives exactly one weight, 0.512 kg.
        Assert.Equal(0.512D, lstWeights.First())
        ' Gives any late error time to surface before the empty check.
        Threading.Thread.Sleep(500)
        Assert.Empty(lstErrors)
        ' Connects and closes at once without the 24-byte opening, which the listener must report
        ' as an error.
        Using tc As New Net.Sockets.TcpClient("127.0.0.1", m_intPCPort)
        End Using
        Assert.True(WaitFor(Function() lstErrors.Count > 0, 5), "a scale leaving before its handshake is not reported")
        ' Frees the shared port for the other tests.
        objListener.Disconnect()
    End Sub

    ''' <summary>The Espera listener with a machine whose packet arrives split inside a character; a send after Disconnect is reported.</summary>
    <Fact>
    Public Sub EsperaListener_APacketSplitInsideACharacterArrivesWhole_ASendAfterDisconnectIsReported()
        Dim lstPackets As New List(Of String), lstErrors As New List(Of String)
        Using frm As New Form()
            ' The listener takes its port from MasterPort rather than a constructor argument.
            Dim objListener As New clsEsperaListener With {.MasterPort = m_intPCPort}
            AddHandler objListener.ThreadClientWeightData, Sub(strPacket) lstPackets.Add(strPacket)
            AddHandler objListener.ThreadException, Sub(strException) lstErrors.Add(strException)
            objListener.StartListening()
            Using tc As New Net.Sockets.TcpClient("127.0.0.1", m_intPCPort)
                ' UTF-16 gives two bytes per character, so writing 5 bytes ends halfway through
                ' the third character, '['. The listener must join the halves, and the packet it
                ' raises leaves out the STX and ETX framing.
                Dim abyt = Text.Encoding.Unicode.GetBytes(ChrW(2) & "1[5]0|0.512\" & ChrW(3))
                tc.GetStream().Write(abyt, 0, 5)
                Threading.Thread.Sleep(300)
                tc.GetStream().Write(abyt, 5, abyt.Length - 5)
                Assert.True(WaitFor(Function() lstPackets.Count = 1, 5))
                Assert.Equal("1[5]0|0.512\", lstPackets(0))
                objListener.Disconnect()
                ' A send after Disconnect must raise exactly one error event rather than throw.
                objListener.SendData("826[0]1|S\")
                Assert.Single(lstErrors)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Test buttons: a Worldview test command with and without a reply, and typed ZPL sent to the
    ''' label printer.
    ''' </summary>
    <Fact>
    Public Sub TestButtons_TheScaleAnswersTheTestCommand_ZplReachesTheLabelPrinter()
        LoadSettings("LoadConfigurationV2", "t_v2_testbuttons")
        g_AppInterfaceMode = ApplicationInterfaceMode.Worldview
        g_intPCControllerPort = m_intPCPort
        ' Enables the test button that this run presses.
        g_AppSettings.EnableTestButton = True
        Dim strOut = NewOutputFolder()
        ' The printer device on port 9100 stays up around the scale device, so both are running
        ' while the form is open.
        WithDevice(strOut, "printer --port 9100",
            Sub(strPrinted)
                WithDevice(strOut, "worldview --port " & g_intEsperaMachinePort & " --pc-port " & m_intPCPort,
                    Sub(strScaleLog)
                        Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain_V2()
                            frm.Show()
                            ChooseProductAndConnect(frm)
                            frm.txtTestData.Text = "<command><state>stop</state></command>"
                            frm.btnTest.PerformClick()
                            ' The scale logs the typed XML exactly as it was sent.
                            Assert.True(MachineTook(strScaleLog, "RX <command><state>stop</state></command>"), "the scale took no test command")
                            ' The scale's OK answer for the state command comes back among the
                            ' screen's messages.
                            Assert.Contains("command=""state"" status=""OK""", String.Join("|", msg.Messages))
                            ' The label printer (a CUPS queue on the printer stand-in) takes the typed ZPL.
                            frm.txtTestData.Text = "^XA^FO50,50^FDTEST 1234^FS^XZ"
                            frm.btnTestZPLCommand.PerformClick()
                            Assert.True(WaitFor(Function() MachineTook(strPrinted, "^FDTEST 1234^FS"), 30), "the printer took no ZPL " & String.Join("|", msg.Messages))
                            ' No whole document, so the scale does not answer: the wait ends after the device timeout.
                            g_intDeviceConnectionTimeout = 1
                            frm.txtTestData.Text = "<command><state>"
                            frm.btnTest.PerformClick()
                            ' The screen reports "No reply" once the one-second timeout has
                            ' passed.
                            Assert.Contains("No reply", String.Join("|", msg.Messages))
                            frm.Close()
                        End Using
                    End Sub)
            End Sub)
    End Sub

    ''' <summary>
    ''' Custom mode with the Bizerba checkweigher: the product data and the conveyor frames the
    ''' checkweigher must receive on Send.
    ''' </summary>
    <Fact>
    Public Sub Custom_TheCheckweigherTakesTheProductAndStartsTheConveyor()
        LoadSettings("LoadConfigurationV2", "t_v2_custom")
        g_AppInterfaceMode = ApplicationInterfaceMode.Custom
        ' This flag makes custom mode talk to the checkweigher at the master address set next.
        g_blnEnableBizerbaCheckweigher = True
        g_strBizerbaMasterDeviceName = "127.0.0.1:" & g_intEsperaMachinePort
        WithDevice(NewOutputFolder(), "bizerba --port " & g_intEsperaMachinePort,
            Sub(strScaleLog)
                Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain_V2()
                    frm.Show()
                    ChooseProductAndConnect(frm)
                    frm.btnSend.PerformClick()
                    ' The AW01 1 frame is what the failure text calls starting the conveyor.
                    Assert.True(WaitFor(Function() MachineTook(strScaleLog, "RX A!AW01 1"), 30), "the conveyor was not started " & String.Join("|", msg.Messages))
                    Dim strTaken = File.ReadAllText(strScaleLog)
                    ' Conveyor off (AW01 0) must come before the frame carrying product 789071 and
                    ' its description. The whole log is the failure text.
                    Assert.True(strTaken.IndexOf("RX A!AW01 0") < strTaken.IndexOf("RX A!DV05|DW01|DW02|GW09|GL19|GL61|GT90|GT31|GD01|GD02|LX02 0|1|0|789071|789071|Beef Rump Steak|"), strTaken)
                    ' The product is also selected on the checkweigher by its number.
                    Assert.Contains("RX A!XV00|GL19|LX02 789071", strTaken)
                    frm.Close()
                    Assert.Empty(msg.Messages)
                End Using
            End Sub)
    End Sub

    ''' <summary>
    ''' A barcode scan fills the product code without any dialog, so no DialogDriver is set up.
    ''' </summary>
    <Fact>
    Public Sub Scanner_AScannedProductCodeSelectsTheProduct()
        LoadSettings("LoadConfigurationV2", "t_v2_scanner")
        ' The same name as the --name given to the scanner device, which lists itself in the file
        ' that POS_DEVICES points to.
        g_AppSettings.ScannerOPOSName = "Handheld"
        Dim strOut = NewOutputFolder()
        Environment.SetEnvironmentVariable("POS_DEVICES", Path.Combine(strOut, "posdevices.txt"))
        WithDevice(strOut, "scanner --name Handheld --port 9110 --devices " & Path.Combine(strOut, "posdevices.txt") & " --barcode 1234",
            Sub(strScannerLog)
                Using msg As New MessageCatcher(), frm As New frmMain_V2()
                    frm.Show()
                    ' The scanned 1234 must reach the product code box and load the description.
                    Assert.True(WaitFor(Function() frm.txtProductCode.Text = "1234", 20), "the scan selected no product " & String.Join("|", msg.Messages))
                    Assert.Equal("Beef Rump Steak", frm.lblProductDescription.Text)
                    frm.Close()
                    Assert.Empty(msg.Messages)
                End Using
            End Sub)
    End Sub

    ''' <summary>Dibalscop.dll cannot be had here: the screen reports it in its own messages and goes on.</summary>
    <Fact>
    Public Sub Dibal_WithoutItsLibrary_TheScreenShowsItsOwnErrors()
        ' With no scale library, both Connect and Send must end in the screen's own messages
        ' rather than an exception.
        LoadSettings("LoadConfigurationV2", "t_v2_dibal")
        g_AppInterfaceMode = ApplicationInterfaceMode.Dibal
        g_intPCControllerPort = m_intPCPort
        Using dlg As New DialogDriver(AddressOf Choose), msg As New MessageCatcher(), frm As New frmMain_V2()
            frm.Show()
            ChooseProductAndConnect(frm)
            ' Connect reports a communication error with this fixed prefix.
            Assert.True(WaitFor(Function() msg.Messages.Any(Function(m) m.StartsWith("Dibal Scale Communication Error: ")), 20), String.Join("|", msg.Messages))
            frm.btnSend.PerformClick()
            ' Send reports an "Error: " message naming the library.
            Assert.True(WaitFor(Function() msg.Messages.Any(Function(m) m.StartsWith("Error: ") AndAlso m.Contains("Dibalscop")), 20), String.Join("|", msg.Messages))
            frm.Close()
        End Using
    End Sub

End Class
