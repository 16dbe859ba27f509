Imports Valtatia.PCSInterface

''' <summary>What the program does at start: the database upgrade and the operator login.</summary>
Public Class StartAndLoginTests

    ''' <summary>
    ''' Counts every column in the whole database and serves as a fingerprint: if a second upgrade
    ''' run added or duplicated columns, the count would change.
    ''' </summary>
    Private Shared Function ColumnCount(strDatabase As String) As Long
        Return CLng(TestDatabase.Scalar(strDatabase, "SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS"))
    End Function

    <Fact>
    Public Sub Upgrade_BringsABaseDatabaseWithoutVersionToTheNewestVersionOnce()
        ' CheckDatabaseVersion works on the database named by g_strConnectionString, so the global
        ' must point at the new test database before each call.
        g_strConnectionString = TestDatabase.Create("t_upgrade", "PCS")
        clsDBUpgrade.CheckDatabaseVersion()
        ' The newest version is the last entry of the upgrade list, and that is the value the
        ' upgrade must leave in tbDBVersion.
        Dim strNewest = modDbUpgrade.GetUpgradeDatabase().Versions.Last().Version
        Assert.Equal(strNewest, TestDatabase.Scalar("t_upgrade", "SELECT [Value] FROM tbDBVersion WHERE [Property] = 'DatabaseVersion'"))
        Assert.Equal(1L, CLng(TestDatabase.Scalar("t_upgrade", "SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'ProductProduction' AND COLUMN_NAME = 'fldProductProductionCartonID'")))
        Dim lngColumns = ColumnCount("t_upgrade")
        Dim lngTrays = CLng(TestDatabase.Scalar("t_upgrade", "SELECT COUNT(*) FROM xITFTraySize"))

        ' A second run on a database that is already current must add no columns and no
        ' xITFTraySize rows, so no step is applied twice.
        clsDBUpgrade.CheckDatabaseVersion()
        Assert.Equal(lngColumns, ColumnCount("t_upgrade"))
        Assert.Equal(lngTrays, CLng(TestDatabase.Scalar("t_upgrade", "SELECT COUNT(*) FROM xITFTraySize")))
    End Sub

    <Fact>
    Public Sub Upgrade_OfAnEmptyDatabaseCreatesItsTables()
        ' Unlike the test above, Create gets no second argument here, so the upgrade alone must
        ' produce the tables checked below.
        g_strConnectionString = TestDatabase.Create("t_upgrade_empty")
        clsDBUpgrade.CheckDatabaseVersion()
        For Each strTable In {"tbDBVersion", "KPIProduction", "KPIReasonList", "xITFTraySize", "TransactionTray"}
            Assert.Equal(1L, CLng(TestDatabase.Scalar("t_upgrade_empty", "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = '" & strTable & "'")))
        Next
    End Sub

    <Fact>
    Public Sub Login_AcceptsAnOperatorAndRefusesWrongInput()
        g_strConnectionString = TestDatabase.Create("t_login", "PCS")
        ' An active operator with code 7 and password PASS7, used for the successful login below.
        TestDatabase.Execute("t_login", "INSERT INTO Operator (fldOperatorCode, fldOperatorName, fldOperatorPassword, fldOperatorActive) VALUES (7, 'Test Operator', 'PASS7', 1)")
        ' MessageCatcher collects the message texts the form shows, in order, so they can be
        ' compared after the clicks.
        Using frm As New frmOperatorLoginV2(), catcher As New MessageCatcher()
            frm.Show()
            ' A non-numeric code gives the first message; a numeric code with a wrong password
            ' gives the second.
            frm.txtOperatorCode.Text = "seven"
            frm.btnOK.PerformClick()
            frm.txtOperatorCode.Text = "7"
            frm.txtOperatorPassword.Text = "wrong"
            frm.btnOK.PerformClick()
            Assert.Equal({"The operator code must be numeric.", "Invalid Operator Code or Password!" & vbCrLf & "Please try again."}, catcher.Messages.ToArray())
            ' Neither failed attempt sets the current operator, which stays -1.
            Assert.Equal(-1, g_intCurrentOperatorID)

            frm.txtOperatorPassword.Text = "PASS7"
            frm.btnOK.PerformClick()
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            ' With the right password, the form closes with OK and both current-operator globals
            ' take their values from the Operator row.
            Assert.Equal(7, g_intCurrentOperatorID)
            Assert.Equal("Test Operator", g_strCurrentOperator)
        End Using
    End Sub

    <Fact>
    Public Sub Settings_AChangedSettingIsSavedToTheSettingsFile()
        g_AppSettings = clsSettings.LoadSettings()
        Dim strShipped = g_AppSettings.CABPXQPrinterName
        ' The screen as the login's settings button opens it once the admin password is accepted.
        Using frm As New frmSettings(), msg As New MessageCatcher()
            frm.Show()
            ' The grid is bound to a DataView of Key/Value rows, so editing the Value of the
            ' matching row is what Save picks up.
            Dim dv = CType(frm.gvConfig.DataSource, DataView)
            dv.Cast(Of DataRowView).Single(Function(r) CStr(r("Key")) = "CABPXQPrinterName")("Value") = "Line 2 Printer"
            frm.btnSave.PerformClick()
            Assert.Equal({"Saved Successfully!"}, msg.Messages.ToArray())
        End Using
        ' The settings file outlives the test, so the shipped printer name is written back even
        ' when the assertion fails.
        Try
            Assert.Contains("<CABPXQPrinterName>Line 2 Printer</CABPXQPrinterName>", File.ReadAllText(clsSettings.SettingsFile))
        Finally
            g_AppSettings.CABPXQPrinterName = strShipped
            g_AppSettings.SaveSettings()
        End Try
    End Sub
End Class
