Imports Valtatia.PCSInterface

''' <summary>
''' The line efficiency screen (frmProductLineEfficiency) counting packs from the I/O board stand-in's
''' leading and trailing sensors.
''' </summary>
Public Class LineEfficiencyTests

    ''' <summary>A KPI control of the screen, by the name of its field.</summary>
    Private Shared Function KPI(frm As frmProductLineEfficiency, strName As String) As Object
        ' Reads the private instance field named after the control with a leading underscore; a
        ' wrong name makes GetField return Nothing and GetValue throw.
        Return GetType(frmProductLineEfficiency).GetField("_" & strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)
    End Function

    <Fact>
    Public Sub SensorPulsesAreCounted_BothScreensShowTheTimes_StoppingTheLineSavesTheReasonGiven()
        ' The V2 configuration is loaded against this test's own database, so KPI records from
        ' other tests do not mix in.
        LoadSettings("LoadConfigurationV2", "t_kpi")
        TestDatabase.Execute("t_kpi", "INSERT INTO KPIReasonList (ReasonDescription, ReasonActive) VALUES ('Jam', 1); UPDATE PRODUCT SET fldProductTypeID = 3")
        Dim strOut = NewOutputFolder()
        Dim strState = Path.Combine(strOut, "pins")
        Environment.SetEnvironmentVariable("SIMPLEIO_STATE", strState)
        ' Three packs pass the leading sensor (GP0) and two the trailing one (GP5): one reject.
        WithDevice(strOut, "io --state " & strState & " --pulses 0:3,5:2 --after 4000",
            Sub(strBoardLog)
                ' Both screens, as Sub Main starts them; disposing the manager closes them without ending the program.
                Using msg As New MessageCatcher(), dlg As New DialogDriver(AddressOf Choose), objScreens As New clsDisplayManager
                    ' Sub Main sets this global, and the screens read it.
                    g_clsDisplayManager = objScreens
                    Dim frm = objScreens.PrimaryForm
                    ' Clicking the title opens the product choice, which Choose answers.
                    ClickOn(frm.lblProductTitle)
                    Assert.Equal("1234 - Beef Rump Steak", frm.lblProductTitle.Text)
                    frm.btnStartStopLine.PerformClick()
                    Assert.Equal("Stop Line", frm.btnStartStopLine.Text)
                    ' Two PULSE 5 lines in the board log mean both trailing pulses have been made,
                    ' so all five pulses have been sent.
                    Assert.True(WaitFor(Function() MachineTook(strBoardLog, "PULSE 5" & vbLf & "PULSE 5"), 20), "the board made no pulses")
                    Dim ucUpTime = CType(KPI(frm, "m_ucProductUpTime"), ucKPIProductUpTime)
                    ' Rejects are leading pulses minus trailing pulses, 3 - 2 = 1; the label is
                    ' polled for up to 10 seconds until it shows that.
                    Assert.True(WaitFor(Function() ucUpTime.lblDailyRejectActual.Text = "1", 10), "rejects shown: " & ucUpTime.lblDailyRejectActual.Text)
                    ' Stopping the line asks for a reason, which Choose picks.
                    frm.btnStartStopLine.PerformClick()
                    Assert.Equal("Start Line", frm.btnStartStopLine.Text)
                    ' The secondary screen shows the up time and counts the stop as valid down time.
                    Dim fnTile = Function(strName As String) CType(GetType(frmProductLineEfficiencySecondary).GetField(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objScreens.SecondaryForm), ucKPISecondary).lblActual.Text
                    Assert.True(WaitFor(Function() fnTile("m_ucDownTimeValid") <> "00:00:00", 5), "no valid down time on the secondary screen")
                    Dim ucDailyUpTime = CType(KPI(frm, "m_ucDailyUpTime"), ucKPIDailyUpTime)
                    Assert.NotEqual("00:00:00", fnTile("m_ucUpTime"))
                    ' The up-time tile must match the primary screen's daily up time exactly.
                    Assert.Equal(ucDailyUpTime.lblDailyUpTimeActual.Text, fnTile("m_ucUpTime"))
                    ' The stop was given a reason, so none of it counts as down time without one.
                    Assert.Equal("00:00:00", fnTile("m_ucDownTimeNoValid"))
                    Assert.Empty(msg.Messages)
                End Using
            End Sub)
        ' The shift's first record, the start, and the stop with the reason chosen (Jam) and the reject.
        Assert.Equal("-1:-1:0 -1:1234:0 1:1234:1", CStr(TestDatabase.Scalar("t_kpi", "SELECT GROUP_CONCAT(CONCAT(ReasonID, ':', ProductCode, ':', IFNULL(DailyRejectActual, '')) ORDER BY ProductionID SEPARATOR ' ') FROM KPIProduction")))
    End Sub

    <Fact>
    Public Sub PPMAndRejectTargets_EditedOnTheirKPIs_AreSavedForTheProduct_DowntimeStatisticShows()
        LoadSettings("LoadConfigurationV2", "t_kpi_targets")
        TestDatabase.Execute("t_kpi_targets", "UPDATE PRODUCT SET fldProductTypeID = 3; INSERT INTO ProductAdditional (ProductCode) VALUES ('1234')")
        Dim strStatistic As String = Nothing
        ' The statistic form is recorded by its title and closed; every other dialog is answered
        ' by Choose.
        Dim actAnswer = Sub(f As Form)
                            If f.Name = "frmProductLineEfficiencyStat" Then
                                strStatistic = f.Text
                                CType(f.Controls("btnClose"), Button).PerformClick()
                            Else
                                Choose(f)
                            End If
                        End Sub
        Using msg As New MessageCatcher(), dlg As New DialogDriver(actAnswer), frm As New frmProductLineEfficiency()
            frm.Show()
            Dim lblPPMTarget = CType(KPI(frm, "m_ucProductPPM"), ucKPIPPM).lblPPMTarget
            ' No product yet: the target is refused.
            ClickOn(lblPPMTarget)
            Assert.Equal({"Please select a product first!"}, msg.Messages)
            ' The queued values are taken in order by the keypad dialogs that follow: 0 is refused
            ' for the PPM target, then 12 becomes that target and 3 the reject target.
            For Each strValue In {"4", "0", "12", "3"}
                Keypad.Enqueue(strValue)
            Next
            ClickOn(frm.lblProductTitle)
            ClickOn(lblPPMTarget)
            Assert.Equal("PPM Target cannot be Zero or Empty!", msg.Messages.Last())
            ClickOn(lblPPMTarget)
            Assert.Equal("12", lblPPMTarget.Text)
            Dim lblRejectTarget = CType(KPI(frm, "m_ucProductUpTime"), ucKPIProductUpTime).lblDailyRejectTarget
            ClickOn(lblRejectTarget)
            Assert.Equal("3", lblRejectTarget.Text)
            ' Clicking the down-time tile's title opens the statistic form.
            ClickOn(CType(KPI(frm, "m_ucDailyDownTime"), ucKPIDailyDownTime).lblTitle)
            Assert.Equal("Downtime Statistic", strStatistic)
            frm.Close()
            ' Only two messages were shown: the one for the missing product and the one for the
            ' zero target.
            Assert.Equal(2, msg.Messages.Count)
        End Using
        ' Both targets are stored on the ProductAdditional row inserted for the product above.
        Assert.Equal("12|3", CStr(TestDatabase.Scalar("t_kpi_targets", "SELECT CONCAT(ProductPPMTarget, '|', ProductRejectTarget) FROM ProductAdditional")))
    End Sub

End Class
