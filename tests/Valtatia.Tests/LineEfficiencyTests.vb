Imports Valtatia.PCSInterface

''' <summary>
''' The line efficiency screen (frmProductLineEfficiency) counting packs from the I/O board stand-in's
''' leading and trailing sensors.
''' </summary>
Public Class LineEfficiencyTests

    <Fact>
    Public Sub SensorPulsesAreCounted_StoppingTheLineSavesTheReasonGiven()
        LoadSettings("LoadConfigurationV2", "t_kpi")
        TestDatabase.Execute("t_kpi", "INSERT INTO KPIReasonList (ReasonDescription, ReasonActive) VALUES ('Jam', 1); UPDATE PRODUCT SET fldProductTypeID = 3")
        Dim strOut = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Dim strState = Path.Combine(strOut, "pins")
        Environment.SetEnvironmentVariable("SIMPLEIO_STATE", strState)
        ' Three packs pass the leading sensor (GP0) and two the trailing one (GP5): one reject.
        WithDevice(strOut, "io --state " & strState & " --pulses 0:3,5:2 --after 4000",
            Sub(strBoardLog)
                Threading.Thread.Sleep(1000)
                Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), frm As New frmProductLineEfficiency()
                    frm.Show()
                    ClickOn(frm.lblProductTitle)
                    Assert.Equal("1234 - Beef Rump Steak", frm.lblProductTitle.Text)
                    frm.btnStartStopLine.PerformClick()
                    Assert.Equal("Stop Line", frm.btnStartStopLine.Text)
                    Assert.True(WaitFor(Function() MachineTook(strBoardLog, "PULSE 5" & vbLf & "PULSE 5"), 20), "the board made no pulses")
                    Dim ucUpTime = CType(GetType(frmProductLineEfficiency).GetField("_m_ucProductUpTime", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), ucKPIProductUpTime)
                    Assert.True(WaitFor(Function() ucUpTime.lblDailyRejectActual.Text = "1", 10), "rejects shown: " & ucUpTime.lblDailyRejectActual.Text)
                    frm.btnStartStopLine.PerformClick()
                    Assert.Equal("Start Line", frm.btnStartStopLine.Text)
                    frm.Close()
                    Assert.Empty(msg.Messages)
                End Using
            End Sub)
        ' The shift's first record, the start, and the stop with the reason chosen (Jam) and the reject.
        Assert.Equal("-1:-1:0 -1:1234:0 1:1234:1", CStr(TestDatabase.Scalar("t_kpi", "SELECT GROUP_CONCAT(CONCAT(ReasonID, ':', ProductCode, ':', IFNULL(DailyRejectActual, '')) ORDER BY ProductionID SEPARATOR ' ') FROM KPIProduction")))
    End Sub

End Class
