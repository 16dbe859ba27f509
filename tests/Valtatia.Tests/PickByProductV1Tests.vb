Imports System.Reflection
Imports Valtatia.PCSInterface

''' <summary>
''' The V1 pick-by-product screen (frmPickOrderByProduct_V1) with the labelling-machine stand-in and
''' an order made in the SMS database.
''' </summary>
Public Class PickByProductV1Tests

    ''' <summary>Logs in operator 1 when the screen asks, and answers the V1 dialogs as the packing tests do.</summary>
    Private Shared Sub Answer(frm As Form)
        If TypeOf frm Is frmOperatorLoginV2 Then
            CType(frm, frmOperatorLoginV2).txtOperatorCode.Text = "1"
            CType(frm, frmOperatorLoginV2).txtOperatorPassword.Text = "SECRET"
            CType(frm, frmOperatorLoginV2).btnOK.PerformClick()
        Else
            PackingV1Tests.Choose(frm)
        End If
    End Sub

    ''' <summary>Sub Main's V1 settings for pick by product, operator 1 and the SMS order of the pick tests.</summary>
    Private Shared Sub LoadOrder(strDatabase As String)
        PickOrderTests.LoadOrder(strDatabase, "LoadConfiguration")
        g_blnPickByProductEnable = True
        TestDatabase.Execute(strDatabase, "INSERT INTO Operator (fldOperatorCode, fldOperatorName, fldOperatorPassword, fldOperatorActive) VALUES (1, 'Operator One', 'SECRET', 1)")
    End Sub

    Private Shared Function Line(strDatabase As String) As String
        Return CStr(TestDatabase.Scalar(strDatabase & "_sms", "SELECT CONCAT(OrderItemQuantity, '|', OrderItemWeight, '|', OrderItemNote) FROM OrdersDetails"))
    End Function

    ' The screen's listener for the machine stays bound until the program ends, so one test connects,
    ' on a port apart from the V1 packing screen's.
    <Fact>
    Public Sub PickByProduct_PacksFromTheMachineAreBookedOnTheOrderLine()
        LoadOrder("t_v1_pick")
        Dim strOut = NewOutputFolder()
        WithLabellingMachine(strOut, "0.512,0.498",
            Sub(strMachineLog)
                Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Answer), frm As New frmPickOrderByProduct_V1()
                    frm.Show()
                    GetType(frmPickOrderByProduct_V1).GetField("m_intMasterPort", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, 8134)
                    frm.btnRefresh.PerformClick()
                    ClickRow(frm.grdPendingProductOrders, 0)
                    ClickRow(frm.grdPendingOrderDetails, 0)
                    Assert.Equal({"1", "1234"}, {frm.grdPendingOrderDetails.Rows.Count.ToString(), frm.txtProductCode.Text})
                    ClickOn(frm.txtCustomerCode)
                    ClickOn(frm.txtPacksPerCarton)
                    frm.btnConnect.PerformClick()
                    ' The operator sends once the machine has connected back to the screen.
                    WaitFor(Function() False, 2)
                    frm.btnSend.PerformClick()
                    Assert.True(WaitFor(Function() Labels(strOut).Length = 1 AndAlso Line("t_v1_pick") <> "0.0000|0.0000|", 60), "no carton booked on the line " & String.Join("|", msg.Messages))
                    frm.btnDisconnect.PerformClick()
                    WaitFor(Function() False, 3)
                    Assert.Empty(msg.Messages)
                End Using
            End Sub)
        ' The carton of two packs, with its transaction's serial.
        Assert.Equal("2.0000|1.0100|SERIAL NO: 1", Line("t_v1_pick"))
        Assert.Equal("1", CStr(TestDatabase.Scalar("t_v1_pick", "SELECT COUNT(*) FROM [TRANSACTION]")))
    End Sub

    <Fact>
    Public Sub AdjustButtons_ChangeTheLinesQuantityAndWeight()
        LoadOrder("t_v1_adjust")
        Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Answer), frm As New frmPickOrderByProduct_V1()
            frm.Show()
            frm.btnRefresh.PerformClick()
            ClickRow(frm.grdPendingProductOrders, 0)
            ClickRow(frm.grdPendingOrderDetails, 0)
            Keypad.Enqueue("2")
            Keypad.Enqueue("1.5")
            frm.btnAdjustQty.PerformClick()
            frm.btnAdjustWGT.PerformClick()
            Assert.Equal("2.0000|1.5000|", Line("t_v1_adjust"))
            frm.btnResetLinePick.PerformClick()
            Assert.Equal("0.0000|0.0000|", Line("t_v1_adjust"))
            Assert.Equal({"Clear Product Pick Confirmation: Are you sure you want to RESET product Pick ? "}, msg.Messages)
        End Using
    End Sub

End Class
