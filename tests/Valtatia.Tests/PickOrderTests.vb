Imports Valtatia.PCSInterface

''' <summary>
''' Order picking (frmPickOrder) with the labelling-machine stand-in: an order made in the SMS
''' database, picked as the operator does in the screen.
''' </summary>
Public Class PickOrderTests

    ''' <summary>
    ''' Converts the query's first cell to text for string comparisons, including the GROUP_CONCAT
    ''' results.
    ''' </summary>
    Private Shared Function Scalar(strDatabase As String, strSql As String) As String
        Return CStr(TestDatabase.Scalar(strDatabase, strSql))
    End Function

    ''' <summary>An SMS order of three packs of product 1234 for one customer, with the rows its lists join.</summary>
    Private Const OrderSql As String = "INSERT INTO State VALUES (2, 'NSW'); INSERT INTO Suburb VALUES (3, 'Homebush', '2140', 2); INSERT INTO [Group] VALUES (4, 'Retail'); INSERT INTO Company (CompanyCode, CompanyName, CompanyTruckRunNo, SuburbID, StateID, GroupID) VALUES ('CB1', 'Corner Butcher', '1', 3, 2, 4); INSERT INTO OrdersLocation VALUES (1, 'Dock'); " &
            "INSERT INTO ProductLocation VALUES (1, 'Boning', 1); INSERT INTO Product (ProductCode, ProductDescription, ProductPLUCode, ProductEANBarcode, ProductLocationID) VALUES ('1234', 'Beef Rump Steak', '1234', '9312345678907', 1); " &
            "INSERT INTO Orders (CompanyID, OrderNo, OrderCheckoutDate, OrdersLocationID) VALUES (1, 'A1', NOW(), 1); " &
            "INSERT INTO OrdersDetails (OrderID, ProductID, OrderItemType, OrderItemQuantity, OrderItemWeight, ItemQuantity) VALUES (1, 1, 'CTN', 0, 0, 3)"

    ''' <summary>Sub Main's settings (V2 unless strLoader says otherwise) for pick by customer, and an SMS database with one order of three packs of product 1234.</summary>
    Friend Shared Sub LoadOrder(strDatabase As String, Optional strLoader As String = "LoadConfigurationV2")
        LoadSettings(strLoader, strDatabase)
        ' Set after the loader runs, so this mode replaces whatever the loader chose. Tests that
        ' pick by product override it again afterwards.
        g_ApplicationMode = ApplicationMode.PickOrderByCustomer
        ' The SMS database takes the PCS database's name plus "_sms", which is the name the tests
        ' use when they query it.
        g_strConnectionStringSMS = TestDatabase.Create(strDatabase & "_sms", "SMS")
        g_strDatabaseNameSMS = strDatabase & "_sms"
        ' Creates order 1 with one line asking for three cartons (ItemQuantity 3) and nothing yet
        ' picked (quantity and weight 0).
        TestDatabase.Execute(strDatabase & "_sms", OrderSql)
    End Sub

    <Fact>
    Public Sub PickByCustomer_PacksFromTheMachineAreBookedAgainstTheLine_TheNextLineFollows_LabelsPrint()
        LoadOrder("t_pick_customer")
        ' A second line, of one carton of product 1235.
        TestDatabase.Execute("t_pick_customer", "INSERT INTO PRODUCT (fldProductCode, fldProductDescription, fldProductEANBarcode, fldProductGrade, fldProductPackage, fldProductActive, fldProductWeightBase, fldProductFrozen, " &
            "fldProductTareWeight, fldProductPrice, fldProductPackets, fldProductPacked, fldProductPackedWeight, fldProductLevel, fldProductLevelWeight, fldSpecieCode, fldProductTypeID, fldProductPieces, fldProductShelfSize) " &
            "SELECT '1235', 'Beef Mince', '9312345678914', fldProductGrade, fldProductPackage, fldProductActive, fldProductWeightBase, fldProductFrozen, fldProductTareWeight, fldProductPrice, fldProductPackets, fldProductPacked, " &
            "fldProductPackedWeight, fldProductLevel, fldProductLevelWeight, fldSpecieCode, fldProductTypeID, fldProductPieces, fldProductShelfSize FROM PRODUCT WHERE fldProductCode = '1234'")
        ' Adds a second line to the same order, for one carton of product 2 (1235). The PCS copy
        ' of that product was inserted just before.
        TestDatabase.Execute("t_pick_customer_sms", "INSERT INTO Product (ProductCode, ProductDescription, ProductPLUCode, ProductEANBarcode, ProductLocationID) VALUES ('1235', 'Beef Mince', '1235', '9312345678914', 1); " &
            "INSERT INTO OrdersDetails (OrderID, ProductID, OrderItemType, OrderItemQuantity, OrderItemWeight, ItemQuantity) VALUES (1, 2, 'CTN', 0, 0, 1)")
        ' The customer and frozen label buttons are enabled here because the test presses them
        ' after the order is picked.
        g_AppSettings.EnableCustomerLabelButton = True
        g_AppSettings.EnableFrozenLabelButton = True
        g_intPCControllerPort = 8124
        Dim strOut = NewOutputFolder()
        ' The semicolon splits the reported pack weights between the two sends: three for the
        ' first line and one for the second, as the line totals below show.
        WithLabellingMachine(strOut, "0.512,0.498,0.505;0.734",
            Sub(strMachineLog)
                Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPickOrder()
                    frm.Show()
                    frm.btnRefresh.PerformClick()
                    ' Refreshing lists the one pending order with both of its lines, and the first
                    ' line's product is selected.
                    Assert.Equal({"1", "2", "1234"}, {frm.dgPendingOrders.Rows.Count.ToString(), frm.dgPendingOrderDetails.Rows.Count.ToString(), frm.txtProductCode.Text})
                    frm.btnConnect.PerformClick()
                    frm.btnSend.PerformClick()
                    ' Once the first line is filled, it leaves the list; up to 60 s is allowed for
                    ' the machine's packs to be booked.
                    Assert.True(WaitFor(Function() frm.dgPendingOrderDetails.Rows.Count = 1, 60), "the line was not picked " & String.Join("|", msg.Messages))
                    ' One line of two filled: the order is half packaged.
                    Assert.Equal("0|1", Scalar("t_pick_customer_sms", "SELECT CONCAT(OrderPackaged, '|', OrderHalfPackaged) FROM Orders"))
                    ' The filled line leaves the list and the next line's product is chosen and sent.
                    Assert.True(WaitFor(Function() MachineTook(strMachineLog, "TX 800[0]1|3"), 10))
                    Assert.Equal("1235", frm.txtProductCode.Text)
                    frm.btnSend.PerformClick()
                    ' The second send fills the remaining line, which empties the list.
                    Assert.True(WaitFor(Function() frm.dgPendingOrderDetails.Rows.Count = 0, 60), "the second line was not picked " & String.Join("|", msg.Messages))
                    ' The first line has 0.512 + 0.498 + 0.505 = 1.515 kg over serials 1 to 3, and
                    ' the second has 0.734 kg with serial 4. Both lines are marked picked, and the
                    ' order ends with OrderInactive 1.
                    Assert.Equal("3.0000|1.5150|SERIAL NO: 1, 2, 3|1;1.0000|0.7340|SERIAL NO: 4|1;1", Scalar("t_pick_customer_sms", "SELECT CONCAT(GROUP_CONCAT(CONCAT(OrderItemQuantity, '|', OrderItemWeight, '|', OrderItemNote, '|', ProductPick) ORDER BY ProductID SEPARATOR ';'), ';', (SELECT OrderInactive FROM Orders)) FROM OrdersDetails"))
                    frm.btnCustomerLabel.PerformClick()
                    frm.btnFrozenLabel.PerformClick()
                    ' Together with the four carton labels, these three presses give the seven
                    ' label files awaited next.
                    frm.btnReprintProductCarton.PerformClick()
                    Assert.True(WaitFor(Function() Labels(strOut).Length = 7, 30), "labels " & Labels(strOut).Length & " " & String.Join("|", msg.Messages))
                    ' Disconnect, so the screen's listener has stopped when the machine goes.
                    frm.btnConnect.PerformClick()
                    ' The form is closed while still inside WithLabellingMachine, so the machine
                    ' process is killed only after the screen has finished.
                    frm.Close()
                    Assert.Empty(msg.Messages)
                End Using
            End Sub)
        ' The transactions follow the packs in order: three of the first line's product, then one
        ' of the second's.
        Assert.Equal("1234,1234,1234,1235", Scalar("t_pick_customer", "SELECT GROUP_CONCAT(fldProductCode ORDER BY fldTransactionID) FROM [TRANSACTION]"))
        Dim arrLabels = Labels(strOut)
        ' Labels sorts its files by name, and index 2 is the first line's third pack, weighing
        ' 0.505 kg.
        Assert.Contains("fldLabelNetWeightKg=0.505", arrLabels(2))
        ' The customer label, the frozen label and the reprint, as the label program finishes them.
        Assert.Contains(arrLabels.Skip(4), Function(l) l.Contains("Corner Butcher"))
        ' The order of the last three labels is not asserted, so each is looked for anywhere after
        ' the first four.
        Assert.Contains(arrLabels.Skip(4), Function(l) l.Contains("FROZEN"))
        Assert.Contains(arrLabels.Skip(4), Function(l) l.Contains("fldLabelNetWeightKg=0.734"))
    End Sub

    <Fact>
    Public Sub RetailReady_AProductWithoutARetailPriceForTheCustomersLevelIsNotSent()
        LoadOrder("t_pick_retail")
        g_blnRetailReadyEnabled = True
        g_blnDefaultRetailReadyModeEnabled = True
        ' Product 1234 is given a ProductRetail row, yet the assertions below show that sending
        ' stays disabled for this order's customer.
        TestDatabase.Execute("t_pick_retail", "INSERT INTO ProductRetail VALUES ('1234', 1, 1)")
        g_intPCControllerPort = 8124
        WithLabellingMachine(NewOutputFolder(), "0.5",
            Sub(strMachineLog)
                Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPickOrder()
                    frm.Show()
                    frm.btnRefresh.PerformClick()
                    frm.btnConnect.PerformClick()
                    ' The row is clicked only after the machine has logged this text, so the
                    ' connection exchange has finished first.
                    Assert.True(WaitFor(Function() MachineTook(strMachineLog, "RX 820[1]1"), 10))
                    ClickRow(frm.dgPendingOrderDetails, 0)
                    Assert.Equal({"1234", "False"}, {frm.txtProductCode.Text, frm.btnSend.Enabled.ToString()})
                    Assert.Contains("Send To Espera Disabled!", frm.lblPrompt.Text)
                    ' A second press of Connect disconnects, as in the first pick test.
                    frm.btnConnect.PerformClick()
                    frm.Close()
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub PartialCarton_ThePacksPackedAtThisStationAreBookedAsOneCarton()
        LoadOrder("t_pick_partial")
        ' Records packs of product 1234 counted against this computer: 2 packs weighing 1.01 kg.
        TestDatabase.Execute("t_pick_partial", "INSERT INTO ProductProduction (fldProductCode, fldProductProductionMachine, fldProductProductionPackedQTY, fldProductProductionPackedWeight, fldProductProductionPackets) VALUES ('1234', '" & g_strComputerName & "', 2, 1.01, 3)")
        Dim strOut = NewOutputFolder()
        Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPickOrder()
            frm.Show()
            ClickRow(frm.dgProducts, 0)
            ' Prints a partial carton without the machine, booking the station's counted packs as
            ' one carton.
            frm.btnPrintPartialCarton.PerformClick()
            Assert.Empty(msg.Messages)
            Assert.True(WaitFor(Function() Labels(strOut).Length = 1, 30), "no carton label")
            ' The booked packs leave the station's count.
            Assert.Equal(0, frm.dgProducts.Rows.Count)
            frm.Close()
        End Using
        ' The single transaction carries the station's 2 pieces and 1.01 kg.
        Assert.Equal("1234|2|1.0100", Scalar("t_pick_partial", "SELECT CONCAT(fldProductCode, '|', fldTransactionPieces, '|', fldTransactionNetWeight) FROM [TRANSACTION]"))
    End Sub

    <Fact>
    Public Sub PickByProduct_AdjustButtonsChangeTheLine_ResetClearsItsPick()
        LoadOrder("t_pick_product")
        ' Overrides the customer mode that LoadOrder set.
        g_ApplicationMode = ApplicationMode.PickOrderByProduct
        g_AppSettings.EnableAdjustQtyButton = True
        g_AppSettings.EnableAdjustWeightButton = True
        g_AppSettings.EnableAdjustQtyOrderButton = True
        g_AppSettings.EnableResetLineButton = True
        ' Reads the line as "ordered|picked|weight".
        Dim strLine = "SELECT CONCAT(CAST(ItemQuantity AS INT), '|', CAST(OrderItemQuantity AS INT), '|', OrderItemWeight) FROM OrdersDetails"
        Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPickOrder()
            frm.Show()
            frm.btnRefresh.PerformClick()
            Assert.Equal({"1", "1", "1234"}, {frm.dgPendingOrders.Rows.Count.ToString(), frm.dgPendingOrderDetails.Rows.Count.ToString(), frm.txtProductCode.Text})
            ' The chosen line shows no edit box, none with a hidden column's value.
            Dim dgvLines = CType(frm.dgPendingOrderDetails.Controls(0), DataGridView)
            ' The current cell sits on a visible column and is not being edited.
            Assert.Equal({True, False}, {dgvLines.CurrentCell.OwningColumn.Visible, dgvLines.IsCurrentCellInEditMode})
            ' The keypad answers go in order: 5 for the quantity ordered, 2 for the quantity
            ' picked, and 1.734 for the weight.
            For Each strValue In {"5", "2", "1.734"}
                Keypad.Enqueue(strValue)
            Next
            ' The ordered quantity changes from 3 to 5 while the pick stays at zero.
            frm.btnAdjustQtyOrdered.PerformClick()
            Assert.Equal("5|0|0.0000", Scalar("t_pick_product_sms", strLine))
            frm.btnAdjustQty.PerformClick()
            frm.btnAdjustWGT.PerformClick()
            Assert.Equal("5|2|1.7340", Scalar("t_pick_product_sms", strLine))
            ' Resetting clears only the pick; the ordered 5 remains.
            frm.btnResetLinePick.PerformClick()
            Assert.Equal("5|0|0.0000", Scalar("t_pick_product_sms", strLine))
            ' The adjustments and the reset raise exactly two message boxes between them.
            Assert.Equal(2, msg.Messages.Count)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub OrderHistory_FindsTheProductsOrders_ChangesTheQtyOrderedAndResetsThePick()
        LoadOrder("t_pick_history")
        g_ApplicationMode = ApplicationMode.PickOrderByProduct
        g_AppSettings.EnableResetLineButton = True
        ' The line starts with a pick (1 pack, 0.5 kg), so the reset has something to clear.
        TestDatabase.Execute("t_pick_history_sms", "UPDATE OrdersDetails SET OrderItemQuantity = 1, OrderItemWeight = 0.5")
        Dim strLine = "SELECT CONCAT(CAST(ItemQuantity AS INT), '|', CAST(OrderItemQuantity AS INT), '|', OrderItemWeight) FROM OrdersDetails"
        Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPickOrderHistory()
            frm.Show()
            ' The product code typed on the keypad is what the search looks for.
            Keypad.Enqueue("1234")
            frm.btnSearch.PerformClick()
            Assert.Equal(1, frm.dgPendingOrders.Rows.Count)
            ClickRow(frm.dgPendingOrders, 0)
            ClickRow(frm.dgPendingOrderDetails, 0)
            Keypad.Enqueue("4")
            ' The ordered quantity changes from 3 to 4, and the existing pick is left as it was.
            frm.btnAdjustQtyOrder.PerformClick()
            Assert.Equal("4|1|0.5000", Scalar("t_pick_history_sms", strLine))
            ClickRow(frm.dgPendingOrderDetails, 0)
            ' The row is clicked again before the reset so that a line is selected.
            frm.btnResetLinePick.PerformClick()
            Assert.Equal("4|0|0.0000", Scalar("t_pick_history_sms", strLine))
            ' Lowered on a finished (inactive) order: the product's row shows the new total.
            TestDatabase.Execute("t_pick_history_sms", "UPDATE Orders SET OrderInactive = 1")
            ClickRow(frm.dgPendingOrderDetails, 0)
            Keypad.Enqueue("2")
            ' The ordered quantity is lowered from 4 to 2 on an order already marked inactive.
            frm.btnAdjustQtyOrder.PerformClick()
            Assert.Equal("2", frm.dgPendingOrders.ActiveRow.Cells("ORD").Value.ToString())
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TrayHistory_ATrayTickedOnTheListAsOpenedIsDeletedFromTheLine_ASerialFindsItsTray()
        LoadOrder("t_pick_trays")
        ' The line starts with two trays, 1.1 kg in total, and a note listing serials 1 and 2.
        TestDatabase.Execute("t_pick_trays_sms", "UPDATE OrdersDetails SET OrderItemQuantity = 2, OrderItemWeight = 1.1, OrderItemNote = 'SERIAL NO: 1, 2'")
        ' Transactions 1 and 2 are the trays with external serials 501 (0.6 kg) and 502 (0.5 kg),
        ' booked on this computer against order 1.
        TestDatabase.Execute("t_pick_trays", "INSERT INTO [TRANSACTION] (fldTransactionID, fldTransactionDateTime, fldProductCode, fldTransactionOrderID, fldTransactionPC, fldExternalSerial, fldTransactionNetWeight) VALUES " &
            "(1, NOW(), '1234', 1, '" & g_strComputerName & "', '501', 0.6), (2, NOW(), '1234', 1, '" & g_strComputerName & "', '502', 0.5)")
        Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPickOrderTrayHistory()
            frm.Show()
            ' Pumps messages so the list has loaded before its rows are searched.
            Application.DoEvents()
            ' The list as opened: the operator ticks tray 502's box, then presses Delete.
            Dim intRow = frm.dgTransactions.Rows.Single(Function(r) r.Cells("TransactionTraySerial").Value.ToString() = "502").Index
            ClickCell(frm.dgTransactions, "colSelect", intRow)
            ' Moving focus to Delete and pumping messages lets the grid finish handling the tick
            ' before the click.
            frm.btnDelete.Focus()
            Application.DoEvents()
            frm.btnDelete.PerformClick()
            ' The tray leaves the line's count, weight and serial list, the transactions and the list.
            Assert.Equal("1|0.6000|SERIAL NO: 1", Scalar("t_pick_trays_sms", "SELECT CONCAT(CAST(OrderItemQuantity AS INT), '|', OrderItemWeight, '|', OrderItemNote) FROM OrdersDetails"))
            Assert.Equal("1", Scalar("t_pick_trays", "SELECT GROUP_CONCAT(fldTransactionID) FROM [TRANSACTION]"))
            Assert.Equal(1, frm.dgTransactions.Rows.Count)
            Keypad.Enqueue("501")
            ' The serial box takes 501 from the keypad, and the search narrows the list to that
            ' tray.
            ClickOn(frm.txtSerialNo)
            frm.btnSearch.PerformClick()
            Assert.Equal("501", frm.dgTransactions.Rows.Single().Cells("TransactionTraySerial").Value.ToString())
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PickDetails_FromKeypadsAndLists_CustomerSearchPriceAndOrderLock()
        LoadOrder("t_pick_details")
        ' Adds two expiry rows, TRAY and VAC, for product 1234, and a tray tare setting of 0.025,
        ' which the pack tare box is expected to show.
        TestDatabase.Execute("t_pick_details", "INSERT INTO PRODUCTEXPIRY VALUES ('1234', 1, 'TRAY', 5), ('1234', 1, 'VAC', 9); INSERT INTO CONFIG VALUES ('BoningRoomTareEspera Tray', '0.025', NULL)")
        g_AppSettings.EnableSearchCustomertButton = True
        g_blnEnablePriceChange = True
        Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPickOrder()
            frm.Show()
            ' The customer chosen in the search lists its order and selects the line's product.
            frm.btnSearch.PerformClick()
            Assert.Equal({"1", "1234"}, {frm.dgPendingOrders.Rows.Count.ToString(), frm.txtProductCode.Text})
            ' The customer OEM, pack tare and package boxes take no keypad value, so these four go
            ' to items per pack, package offset, packs per carton and finally the price.
            For Each strValue In {"3", "4", "6", "12.5"}
                Keypad.Enqueue(strValue)
            Next
            ClickOn(frm.txtCustomerOEM)
            ClickOn(frm.txtPackTare)
            ClickOn(frm.txtPackage)
            ClickOn(frm.txtItemsPerPack)
            ClickOn(frm.txtPackageOffset)
            ClickOn(frm.txtPacksPerCarton)
            Assert.Equal({"1", "0.025", "VAC", "3", "4", "6"}, {frm.txtCustomerOEM.Text, frm.txtPackTare.Text, frm.txtPackage.Text, frm.txtItemsPerPack.Text, frm.txtPackageOffset.Text, frm.txtPacksPerCarton.Text})
            frm.btnTraySize.PerformClick()
            frm.btnLabelFormat.PerformClick()
            frm.btnFreshFrozen.PerformClick()
            Assert.Equal({"Default Tray", "Generic Label", "FROZEN"}, {frm.btnTraySize.Text, frm.btnLabelFormat.Text, frm.btnFreshFrozen.Text})
            ' Raises the price label's double-click directly; the keypad's 12.5 is shown as
            ' "$12.50".
            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.lblPrice, {EventArgs.Empty})
            Assert.Equal("$12.50", frm.lblPrice.Text)
            ' The locking timer locks the chosen line for this machine.
            GetType(frmPickOrder).GetMethod("tmrLockingOrder_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
            ' Invoking the timer's tick once locks the selected line for this computer.
            Assert.Equal("1|" & g_strComputerName, Scalar("t_pick_details_sms", "SELECT CONCAT(OrdersDetailLock, '|', OrdersDetailLockMachine) FROM OrdersDetails"))
            frm.btnStop.PerformClick()
            frm.Close()
            Assert.Empty(msg.Messages)
        End Using
    End Sub

End Class
