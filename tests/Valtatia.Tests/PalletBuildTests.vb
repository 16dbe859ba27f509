Imports Valtatia.PCSInterface

''' <summary>
''' Pallet building (frmPalletBuild, frmPalletSelect) from cartons booked in TRANSACTION, with their
''' serial numbers typed on the screen's keypad. The network scanner's library (datamaxsdk.dll) is not
''' on this machine: the screen reports it when it opens.
''' </summary>
Public Class PalletBuildTests

    ''' <summary>
    ''' Converts the query's first cell to text, so each assertion compares strings such as the
    ''' pallet rows of m_strPallets.
    ''' </summary>
    Private Shared Function Scalar(strDatabase As String, strSql As String) As String
        Return CStr(TestDatabase.Scalar(strDatabase, strSql))
    End Function

    ''' <summary>
    ''' Gives one "id:quantity:weight:completed" entry per pallet, ordered by pallet ID, with the
    ''' quantity cast so it reads "2" and not "2.0000". For example, "1:2:11.7500:1" is pallet 1
    ''' with two cartons weighing 5.5 + 6.25 kg, completed.
    ''' </summary>
    Private Const m_strPallets As String = "SELECT GROUP_CONCAT(CONCAT(fldPalletID, ':', CAST(fldPalletQuantity AS INT), ':', fldPalletWeight, ':', fldPalletCompleted) ORDER BY fldPalletID) FROM Pallet"

    ''' <summary>V2 settings, three cartons of product 1234 (serials 11 to 13) and one carton of an order (14); labels go to the folder returned.</summary>
    Private Shared Function LoadCartons(strDatabase As String) As String
        LoadSettings("LoadConfigurationV2", strDatabase)
        ' Each transaction ID is a carton serial typed on the keypad. The differing expiries let
        ' the label's earliest expiry be checked, and the customer on carton 14 makes the screen
        ' refuse it as already on an order.
        TestDatabase.Execute(strDatabase, "INSERT INTO [TRANSACTION] (fldTransactionID, fldTransactionDateTime, fldProductCode, fldTransactionNetWeight, fldTransactionExpiryDate, fldTransactionCarton, fldTransactionCustomer) VALUES " &
            "(11, NOW(), '1234', 5.5, '2027-01-10', 1, NULL), (12, NOW(), '1234', 6.25, '2027-01-08', 1, NULL), (13, NOW(), '1234', 4.75, '2027-01-12', 1, NULL), (14, NOW(), '1234', 5, '2027-01-12', 1, 'Corner Butcher')")
        ' NewOutputFolder points the label program at strOut's "printed" folder, which Labels
        ' reads.
        Dim strOut = NewOutputFolder()
        Return strOut
    End Function

    <Fact>
    Public Sub TypedSerials_FillAPallet_ItsLabelPrints_UnknownAndOrderedCartonsRefused()
        Dim strOut = LoadCartons("t_pallet_build")
        ' The DialogDriver answers each dialog through Choose, and each keypad takes the next
        ' queued value in order. The MessageCatcher collects the message boxes shown.
        Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPalletBuild()
            frm.Show()
            ' When the screen opens, its only message is that the scanner library failed to load.
            Assert.Equal({"datamaxsdk.dll assembly:<unknown assembly> type:<unknown type> member:(null)"}, msg.Messages)
            ' Queue order matters: 11 is the first serial, 2 is the cartons per pallet, then 99,
            ' 14 and 12 go to the next three serial clicks.
            For Each strValue In {"11", "2", "99", "14", "12"}
                Keypad.Enqueue(strValue)
            Next
            ClickOn(frm.txtCartonSerialNo)
            ClickOn(frm.txtCartonsPerPallet)
            ' After one carton, pallet 1 holds a quantity of 1 and 5.5 kg and is still open.
            Assert.Equal("1:1:5.5000:0", Scalar("t_pallet_build", m_strPallets))
            ClickOn(frm.txtCartonSerialNo)
            ' An unknown serial changes no pallet and is only reported in lblMsg.
            Assert.EndsWith("Serial No '99'. Unable to find it in the database.", frm.lblMsg.Text)
            ClickOn(frm.txtCartonSerialNo)
            Assert.EndsWith("Serial No '14' already assigned to an order (Corner Butcher). This carton will be skipped.", frm.lblMsg.Text)
            ClickOn(frm.txtCartonSerialNo)
            ' Serial 12 fills the two-carton pallet, and its label prints asynchronously; WaitFor
            ' pumps messages for up to 30 s while it waits.
            Assert.True(WaitFor(Function() Labels(strOut).Length = 1, 30), "no pallet label")
            frm.Close()
            ' Closing the form adds no message beyond the library one seen at open.
            Assert.Single(msg.Messages)
        End Using
        ' The second carton completes the pallet (two a pallet): its label carries both, with the earlier expiry.
        Assert.Equal("1:2:11.7500:1", Scalar("t_pallet_build", m_strPallets))
        ' Both transactions are linked to a single pallet.
        Assert.Equal("1|11,12", Scalar("t_pallet_build", "SELECT CONCAT(COUNT(DISTINCT fldPalletID), '|', GROUP_CONCAT(fldTransactionID ORDER BY fldTransactionID)) FROM PalletDetails"))
        Dim strLabel = Labels(strOut).Single()
        Assert.Contains("fldLabelPieces=2", strLabel)
        Assert.Contains("fldLabelNetWeightKg=11.750", strLabel)
        ' This is the earlier of carton 11's and carton 12's expiries (10 and 8 January).
        Assert.Contains("fldLabelExpiryDate=08-Jan", strLabel)
    End Sub

    <Fact>
    Public Sub PartialPallet_RemoveCartonReprint_AndPalletSelectReprints()
        ' Unlike the first test, no cartons-per-pallet value is typed.
        Dim strOut = LoadCartons("t_pallet_partial")
        Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPalletBuild()
            frm.Show()
            ' Serials 11, 12 and 13 go on pallet 1 in turn, one per click of the serial box.
            For Each strValue In {"11", "12", "13"}
                Keypad.Enqueue(strValue)
            Next
            ClickOn(frm.txtCartonSerialNo)
            ClickOn(frm.txtCartonSerialNo)
            ClickOn(frm.txtCartonSerialNo)
            ' A wait that never succeeds, used only to pump messages for a second so the grids
            ' refresh.
            WaitFor(Function() False, 1)
            ' The last carton comes off the pallet, then the pallet is completed as it stands.
            ClickRow(frm.dgPalletDetails, frm.dgPalletDetails.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).First(Function(r) CLng(r.Cells("fldTransactionID").Value) = 13).Index)
            ' Removing carton 13 leaves 5.5 + 6.25 = 11.75 kg on an open pallet.
            frm.btnRemoveCarton.PerformClick()
            Assert.Equal("1:2:11.7500:0", Scalar("t_pallet_partial", m_strPallets))
            WaitFor(Function() False, 1)
            ' The pallet row is selected first, so the partial print acts on pallet 1.
            ClickRow(frm.dgPallet, 0)
            frm.btnPrintPartialPallet.PerformClick()
            Assert.Equal("1:2:11.7500:1", Scalar("t_pallet_partial", m_strPallets))
            frm.btnReprintLastPallet.PerformClick()
            ' Two label files are expected: the partial pallet's and the reprint's.
            Assert.True(WaitFor(Function() Labels(strOut).Length = 2, 30), "no partial pallet label or no reprint")
            frm.Close()
        End Using
        Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmPalletSelect()
            frm.Show()
            Keypad.Enqueue("1")
            ' The keypad value 1 becomes the pallet number searched for.
            ClickOn(frm.txtPalletNo)
            frm.btnSearch.PerformClick()
            ClickRow(frm.dgPallet, 0)
            frm.btnRePrintPallet.PerformClick()
            Assert.True(WaitFor(Function() Labels(strOut).Length = 3, 30), "the pallet found was not reprinted")
            frm.Close()
            Assert.Empty(msg.Messages)
        End Using
        ' Every label, the reprints included, shows the two remaining cartons' 11.75 kg.
        Assert.All(Labels(strOut), Sub(l) Assert.Contains("fldLabelNetWeightKg=11.750", l))
    End Sub

End Class
