Imports Valtatia.PCSInterface

''' <summary>
''' Order picking on the Atria (frmPickOrderAtria, AppMode 2 with the Atria interface) through the
''' stand-in of its web API.
''' </summary>
Public Class AtriaTests

    Private Shared Sub LoadAtriaOrder(strDatabase As String)
        PickOrderTests.LoadOrder(strDatabase)
        ' These globals are set after the order is loaded and before any form is made, so every
        ' test here opens frmPickOrderAtria in pick-by-product mode against the Atria interface.
        g_ApplicationMode = ApplicationMode.PickOrderByProduct
        g_AppInterfaceMode = ApplicationInterfaceMode.Atria
    End Sub

    ''' <summary>In item mode the packs are booked on the order line, in express mode as transactions alone; both count on the product's level.</summary>
    <Theory>
    <InlineData(True, "3.0000|1.5150|SERIAL NO: 1, 2, 3")>
    <InlineData(False, "0.0000|0.0000|")>
    Public Sub SendAndGetWeight_TheItemReachesTheAtria_ItsWeightsAreBooked(blnItemMode As Boolean, strLine As String)
        LoadAtriaOrder("t_atria_" & blnItemMode.ToString().ToLower())
        g_blnEsperaItemMode = blnItemMode
        ' This must equal the name passed to LoadAtriaOrder above ("t_atria_true" or
        ' "t_atria_false"). The asserts at the end read this database and its "_sms" twin.
        Dim strDatabase = "t_atria_" & blnItemMode.ToString().ToLower()
        Dim strOut = NewOutputFolder()
        WithDevice(strOut, "atria --url " & g_AppSettings.AtriaAPIURL & " --packs 0.512,0.498,0.505",
            Sub(strAtriaLog)
                Using msg As New MessageCatcher(), frm As New frmPickOrderAtria()
                    frm.Show()
                    frm.btnRefresh.PerformClick()
                    ClickRow(frm.dgPendingOrderDetails, 0)
                    Assert.Equal("1234", frm.txtProductCode.Text)
                    frm.btnSend.PerformClick()
                    ' The send runs while btnSend is disabled, so the test waits for the button to
                    ' be enabled again before it checks the device log.
                    Assert.True(WaitFor(Function() frm.btnSend.Enabled, 40), "the send did not end")
                    ' The logged request body must begin with the PLU of the row picked above
                    ' (1234). The caught messages are appended so that a failure shows what the
                    ' program reported.
                    Assert.True(MachineTook(strAtriaLog, "RX POST items/send [{""PLUCode"":1234,"), "no item sent " & String.Join("|", msg.Messages))
                    Assert.True(MachineTook(strAtriaLog, """Description"":""Beef Rump Steak"""))
                    frm.btnGetWeight.PerformClick()
                    Assert.True(WaitFor(Function() frm.btnGetWeight.Enabled, 40), "the weights did not come")
                    frm.Close()
                    Assert.Empty(msg.Messages)
                End Using
            End Sub)
        ' In item mode the order line takes all three packs: quantity 3, weight 1.5150, and one
        ' serial per pack. In express mode the line stays at 0.
        Assert.Equal(strLine, CStr(TestDatabase.Scalar(strDatabase & "_sms", "SELECT CONCAT(OrderItemQuantity, '|', OrderItemWeight, '|', OrderItemNote) FROM OrdersDetails")))
        ' Both modes must leave three TRANSACTION rows, and the product level is 3 packs weighing
        ' 1.5150.
        Assert.Equal("3|3.0000|1.5150", CStr(TestDatabase.Scalar(strDatabase, "SELECT CONCAT(COUNT(*), '|', (SELECT CONCAT(fldProductLevel, '|', fldProductLevelWeight) FROM PRODUCT)) FROM [TRANSACTION]")))
    End Sub

    <Fact>
    Public Sub AdjustButtons_ChangeTheLine_ResetClearsItsPick()
        LoadAtriaOrder("t_atria_adjust")
        g_AppSettings.EnableAdjustQtyButton = True
        g_AppSettings.EnableAdjustWeightButton = True
        g_AppSettings.EnableResetLineButton = True
        Dim strLine = "SELECT CONCAT(CAST(OrderItemQuantity AS INT), '|', OrderItemWeight) FROM OrdersDetails"
        Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPickOrderAtria()
            frm.Show()
            frm.btnRefresh.PerformClick()
            ClickRow(frm.dgPendingOrderDetails, 0)
            ' The keypad queue is read in click order: "2" answers Adjust Qty and "3" answers
            ' Adjust WGT, which gives the "2|3.0000" checked below.
            Keypad.Enqueue("2")
            Keypad.Enqueue("3")
            frm.btnAdjustQty.PerformClick()
            frm.btnAdjustWGT.PerformClick()
            Assert.Equal("2|3.0000", CStr(TestDatabase.Scalar("t_atria_adjust_sms", strLine)))
            frm.btnResetLinePick.PerformClick()
            Assert.Equal("0|0.0000", CStr(TestDatabase.Scalar("t_atria_adjust_sms", strLine)))
            frm.Close()
            ' Unlike the other tests, this run expects exactly one program message.
            Assert.Single(msg.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub PickDetails_SearchKeypadsListsAndOrderLock()
        LoadAtriaOrder("t_atria_details")
        ' Gives product 1234 two expiry rows (TRAY 5, VAC 9) and a tray tare of 0.025, which is
        ' the value expected in txtPackTare below.
        TestDatabase.Execute("t_atria_details", "INSERT INTO PRODUCTEXPIRY VALUES ('1234', 1, 'TRAY', 5), ('1234', 1, 'VAC', 9); INSERT INTO CONFIG VALUES ('BoningRoomTareEspera Tray', '0.025', NULL)")
        TestDatabase.Execute("t_atria_details_sms", "UPDATE Orders SET OrderNote = 'Call first'")
        g_AppSettings.EnableSearchCustomertButton = True
        Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPickOrderAtria()
            frm.Show()
            ' The queued values are read in order. They must line up with the asserted result:
            ' 1234 in the product code, then 3 and 4 in the items-per-pack and offset boxes, which
            ' are clicked in that order.
            For Each strValue In {"1234", "3", "4"}
                Keypad.Enqueue(strValue)
            Next
            frm.btnSearch.PerformClick()
            ClickRow(frm.dgPendingOrderDetails, 0)
            Assert.Equal("ORDER NOTE: Call first", frm.lblOrderNote.Text)
            ClickOn(frm.txtPackTare)
            ClickOn(frm.txtPackage)
            ClickOn(frm.txtItemsPerPack)
            ClickOn(frm.txtPackageOffset)
            Assert.Equal({"1234", "0.025", "VAC", "3", "4"}, {frm.txtProductCode.Text, frm.txtPackTare.Text, frm.txtPackage.Text, frm.txtItemsPerPack.Text, frm.txtPackageOffset.Text})
            frm.btnFreshFrozen.PerformClick()
            Assert.Equal("FROZEN", frm.btnFreshFrozen.Text)
            ' The timer handler is private, so it is invoked through reflection. This writes the
            ' order lock at once instead of waiting for the timer, and the row then shows lock 1
            ' with this computer's name.
            GetType(frmPickOrderAtria).GetMethod("tmrLockingOrder_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
            Assert.Equal("1|" & g_strComputerName, CStr(TestDatabase.Scalar("t_atria_details_sms", "SELECT CONCAT(OrdersDetailLock, '|', OrdersDetailLockMachine) FROM OrdersDetails")))
            frm.Close()
            Assert.Empty(msg.Messages)
        End Using
    End Sub

End Class
