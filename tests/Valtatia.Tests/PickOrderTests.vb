Imports Valtatia.PCSInterface

''' <summary>
''' Order picking (frmPickOrder) with the labelling-machine stand-in: an order made in the SMS
''' database, picked as the operator does in the screen.
''' </summary>
Public Class PickOrderTests

    Private Shared Function Scalar(strDatabase As String, strSql As String) As String
        Return CStr(TestDatabase.Scalar(strDatabase, strSql))
    End Function

    ''' <summary>Sub Main's V2 settings for pick by customer, and an SMS database with one order of three packs of product 1234.</summary>
    Private Shared Sub LoadOrder(strDatabase As String)
        LoadSettings("LoadConfigurationV2", strDatabase)
        g_ApplicationMode = ApplicationMode.PickOrderByCustomer
        g_strConnectionStringSMS = TestDatabase.Create(strDatabase & "_sms", "SMS")
        g_strDatabaseNameSMS = strDatabase & "_sms"
        TestDatabase.Execute(strDatabase & "_sms", "INSERT INTO State VALUES (2, 'NSW'); INSERT INTO Suburb VALUES (3, 'Homebush', '2140', 2); INSERT INTO Company (CompanyName, CompanyTruckRunNo, SuburbID, StateID) VALUES ('Corner Butcher', '1', 3, 2); INSERT INTO OrdersLocation VALUES (1, 'Dock'); " &
            "INSERT INTO ProductLocation VALUES (1, 'Boning', 1); INSERT INTO Product (ProductCode, ProductDescription, ProductPLUCode, ProductLocationID) VALUES ('1234', 'Beef Rump Steak', '1234', 1); " &
            "INSERT INTO Orders (CompanyID, OrderNo, OrderCheckoutDate, OrdersLocationID) VALUES (1, 'A1', NOW(), 1); " &
            "INSERT INTO OrdersDetails (OrderID, ProductID, OrderItemType, OrderItemQuantity, OrderItemWeight, ItemQuantity) VALUES (1, 1, 'CTN', 0, 0, 3)")
    End Sub

    ''' <summary>Answers the keypads with "1".</summary>
    Private Shared Sub TypeOne(frm As Form)
        If TypeOf frm Is frmKeypadNumeric Then
            CType(frm, frmKeypadNumeric).txtValue.Text = "1"
            CType(frm, frmKeypadNumeric).btnOK.PerformClick()
        End If
    End Sub

    <Fact>
    Public Sub PickByCustomer_PacksFromTheMachineAreBookedAgainstTheLine_LabelsPrint()
        LoadOrder("t_pick_customer")
        g_AppSettings.EnableCustomerLabelButton = True
        g_AppSettings.EnableFrozenLabelButton = True
        g_blnEnableUpdatePickedQtyToSMSOrder = True
        g_intPCControllerPort = 8124
        Dim strOut = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Environment.SetEnvironmentVariable("LABEL_PROGRAM_OUTPUT", Path.Combine(strOut, "printed"))
        WithLabellingMachine(strOut, "0.512,0.498,0.505",
            Sub(strMachineLog)
                Threading.Thread.Sleep(1500)
                Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf TypeOne), frm As New frmPickOrder()
                    frm.Show()
                    frm.btnRefresh.PerformClick()
                    Assert.Equal({"1", "1", "1234"}, {frm.dgPendingOrders.Rows.Count.ToString(), frm.dgPendingOrderDetails.Rows.Count.ToString(), frm.txtProductCode.Text})
                    frm.btnConnect.PerformClick()
                    frm.btnSend.PerformClick()
                    Assert.True(WaitFor(Function() frm.dgPendingOrderDetails.Rows.Count = 0, 60), "the line was not picked " & String.Join("|", msg.Messages))
                    Assert.Equal("3.0000|1.5150|SERIAL NO: 1, 2, 3|1|1", Scalar("t_pick_customer_sms", "SELECT CONCAT(OrderItemQuantity, '|', OrderItemWeight, '|', OrderItemNote, '|', ProductPick, '|', (SELECT OrderInactive FROM Orders)) FROM OrdersDetails"))
                    frm.btnCustomerLabel.PerformClick()
                    frm.btnFrozenLabel.PerformClick()
                    frm.btnReprintProductCarton.PerformClick()
                    Assert.True(WaitFor(Function() Labels(strOut).Length = 6, 30), "labels " & Labels(strOut).Length & " " & String.Join("|", msg.Messages))
                    frm.Close()
                    Assert.Empty(msg.Messages)
                End Using
            End Sub)
        Assert.Equal("3", Scalar("t_pick_customer", "SELECT COUNT(*) FROM [TRANSACTION]"))
        Dim arrLabels = Labels(strOut)
        Assert.Contains("fldLabelNetWeightKg=0.505", arrLabels(2))
        Assert.Contains("Corner Butcher", arrLabels(3))
        Assert.Contains("FROZEN", arrLabels(4))
        Assert.Contains("fldLabelNetWeightKg=0.505", arrLabels(5))
    End Sub

End Class
