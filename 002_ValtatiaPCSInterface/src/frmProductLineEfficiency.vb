' Counts packs on one packaging line and shows live KPI figures for this PC. While the line runs,
' a timer polls two input pins on a SimpleIO device, the leading and trailing sensors, and counts
' one pack each time a pin is released. Every leading count adds a row to an in-memory table that
' is mirrored to a local CSV file, and pack-per-minute figures are counted from that table. Other
' timers add up productive and non-productive seconds, insert snapshot rows built from the KPI
' label texts through clsDbPCSKPIProduction.Insert, and recompute daily carton totals for this PC
' and for the leafy and wet line groups. Load must create the KPI user controls before anything
' reads their labels, and a product must be selected before Start Line is accepted.
Imports System.Data.SqlClient
Public Class frmProductLineEfficiency
    ''' <summary>
    ''' Pin numbers are 1-based: the poll timer passes the number minus one to ReadPinValue. Load
    ''' replaces this default with the value from application settings.
    ''' </summary>
    Dim m_intLeadingSensorPinNo As Integer = 1
    ''' <summary>
    ''' This flag and the one below form a latch. On is set while the pin reads 1, Off is set when
    ''' the pin reads 0 after On was seen, and both being true fires exactly one count and clears
    ''' the latch.
    ''' </summary>
    Dim m_blnLeadingSensorPinOff As Boolean = False
    Dim m_blnLeadingSensorPinOn As Boolean = False

    Dim m_intTrailingSensorPinNo As Integer = 6
    Dim m_blnTrailingSensorPinOff As Boolean = False
    Dim m_blnTrailingSensorPinOn As Boolean = False

    Private WithEvents m_ucProductCPH As ucKPICartonPerHour
    Private WithEvents m_ucProductPPM As ucKPIPPM
    Private WithEvents m_ucProductUpTime As ucKPIProductUpTime
    Private WithEvents m_ucDailyUpTime As ucKPIDailyUpTime
    Private WithEvents m_ucDailyDownTime As ucKPIDailyDownTime

    ''' <summary>
    ''' Despite its prefix, this holds the integer reason ID from settings. Load uses it to look up
    ''' the description that is shown when no pack arrives in time.
    ''' </summary>
    Dim m_strDowntimeNoValidReasonID As Integer = 0
    Dim m_strDowntimeNoValidReasonDesc As String = ""
    ''' <summary>
    ''' True while the productive-time timer finds no pack within the configured minutes. It
    ''' switches on the non-productive timer and picks which downtime kind is sent to the secondary
    ''' display.
    ''' </summary>
    Dim m_blnIsDowntimeNoValid As Boolean = False

    'Package
    Dim m_dtmLastPackageCounted As Date
    ''' <summary>
    ''' Both pack counters start at zero when the form loads and are only ever incremented. Leading
    ''' minus trailing is shown as the reject count.
    ''' </summary>
    Dim m_intPackCountLeading As Integer = 0
    Dim m_intPackCountTrailing As Integer = 0
    ''' <summary>
    ''' Minutes allowed since the last leading pack before productive time stops. At 0, the check
    ''' elapsed &lt; 0 fails on every tick, so every tick after Start is treated as no-activity
    ''' downtime.
    ''' </summary>
    Dim m_intDowntimeNoValidAfterXMinute As Integer = 0

    'Package per minutes 
    Dim m_intPackPerMinuteTarget As Integer = 0
    ''' <summary>
    ''' Packs per carton for each line group. Load copies one of these into
    ''' m_intPackPerCartonCurrentLine according to which list contains this computer's name.
    ''' </summary>
    Dim m_intPackPerMinuteActual As Integer = 0
    Dim m_intPackPerCartonLeafyLines As Integer = 10
    Dim m_intPackPerCartonWetLines As Integer = 6

    ''' <summary>
    ''' Stays 10 when the computer name is in neither list. Because the wet-line check runs second,
    ''' it wins if the name appears in both lists.
    ''' </summary>
    Dim m_intPackPerCartonCurrentLine As Integer = 10

    ''' <summary>
    ''' Count of this product's leading packs with CreatedDate in the last 59 minutes, set together
    ''' with the per-minute figure.
    ''' </summary>
    Dim m_intPackPerHour As Integer = 0

    'Reject
    Dim m_intRejectTarget As Integer = 0

    'Productive time
    Dim m_dtmDailyUpTimeActual As Date = Date.Now.Date

    ''' <summary>
    ''' These Date fields hold durations as today's date plus a time of day. Code that needs seconds
    ''' subtracts .Date, and the labels format them as HH:mm:ss.
    ''' </summary>
    Dim m_dtmDailyDownTimeTarget As Date = Date.Now.Date
    Dim m_dtmDailyDownTimeActual As Date = Date.Now.Date

    Dim m_dtmTimeSpent As Date = Date.Now.Date
    Dim m_dblTimeSpentInHours As Double = 0

    Dim m_ProductEntity As clsProductEntity = New clsProductEntity
    ''' <summary>
    ''' A relative path, so the CSV file is resolved against the process's current directory.
    ''' </summary>
    Dim m_strKPIProductionTempCSVFilePath As String = "KPIProduction.csv"

    ''' <summary>
    ''' Holds one row (ProductCode, CreatedDate) per leading-sensor pack. Rows older than yesterday
    ''' are pruned at load, and the whole table is rewritten to the CSV on every save tick.
    ''' </summary>
    Dim m_dtKPIProductionTempTable As DataTable
    ''' <summary>
    ''' Active colour bands sorted by KPIPercentage, highest first. The PPM colour handler relies on
    ''' this order for its fallback row.
    ''' </summary>
    Dim m_dtKPIPercentageConfig As DataTable

    ''' <summary>
    ''' True only between a successful Start Line and a Stop or Logout. It blocks product changes
    ''' and gates the PPM colour handler.
    ''' </summary>
    Dim m_blnStarted As Boolean = False
    ''' <summary>
    ''' While true, tmrWarning blinks the no-product prompt in the title label. Selecting a product
    ''' clears it.
    ''' </summary>
    Dim m_blnWarning As Boolean = False

    Dim m_strCurrentProductTitle As String = "0000 - No Product Selected!" & vbCrLf & "Click here to select it."
    Dim m_blnTestMode As Boolean = False


    Dim m_lstLeafyLinePCs As List(Of String) = New List(Of String)
    Dim m_lstWetLinePCs As List(Of String) = New List(Of String)

    Dim m_dtmStart As Date
    Dim m_dtmEnd As Date

    ''' <summary>
    ''' Replaced by a new Guid on each product selection and passed with every inserted KPI row, so
    ''' all rows written during one selection carry the same value.
    ''' </summary>
    Dim m_guidProductSelection As Guid = Guid.Empty

    Private Const ESTIMATED_FINISHED_TIME As String = "Estimated Finish Time"
    Private Const TOTAL_CARTONS As String = "Total Cartons: "

    Private Sub ShowHideControls()
        ' The visibility of the test panel doubles as the test-mode flag. Test mode lets Start
        ' work without the sensor device and stops the poll timer from halting the line on
        ' disconnect.
        panTestButtons.Visible = g_AppSettings.EnableTestButton
        m_blnTestMode = panTestButtons.Visible

        If Not m_blnTestMode Then
            ' Outside test mode, the header's column 3 on row 0 gets a label that shows this PC's
            ' name.
            Dim lblComputerName = New Label
            lblComputerName.Text = "PC: " & g_strComputerName
            lblComputerName.AutoSize = True
            lblComputerName.Dock = DockStyle.Fill
            lblComputerName.Font = New Font("Microsoft Sans Serif", 20.25F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            lblComputerName.Location = New Point(763, 1)
            lblComputerName.Margin = New Padding(3, 1, 3, 1)
            lblComputerName.Padding = New Padding(3)
            lblComputerName.Size = New Size(339, 66)
            lblComputerName.TabIndex = 1
            lblComputerName.TextAlign = ContentAlignment.MiddleLeft

            tlpHeader.Controls.Add(lblComputerName, 3, 0)
        End If
    End Sub

    ''' <summary>
    ''' Switches the caption, colour and the four run-time timers together. The caption text is also
    ''' the state that btnStartStopLine_Click reads, so the two strings must match. The productive
    ''' and non-productive time timers are left to the callers.
    ''' </summary>
    Private Sub StartStopLine(blnStart As Boolean)
        If blnStart Then
            SetControlText(btnStartStopLine, "Stop Line")
            btnStartStopLine.BackColor = Color.Salmon
            ' The device is set up only when it is not already connected, so a restart after Stop
            ' does not initialise it a second time.
            If Not SimpleIO.SimpleIOClass.IsConnected() Then
                SimpleIO.SimpleIOClass.InitMCP2200(1240, 223)
                SimpleIO.SimpleIOClass.ConfigureIO(255)
            End If
        Else
            SetControlText(btnStartStopLine, "Start Line")
            btnStartStopLine.BackColor = Color.Green
        End If

        tmrSensorPollTime.Enabled = blnStart
        tmrSaveData.Enabled = blnStart
        tmrCheckPackPerMinute.Enabled = blnStart
        tmrCheckRejects.Enabled = blnStart
    End Sub

    ''' <summary>
    ''' When the lookup throws, the entity is set to Nothing. Callers test for Nothing, and the save
    ''' and KPI timers skip their work while it stays Nothing.
    ''' </summary>
    Private Sub SelectProductCode(ByVal strProductCode As String)
        Try
            m_ProductEntity = clsDbPCSProduct.GetCurrentProductEntity(strProductCode)
        Catch ex As Exception
            m_ProductEntity = Nothing
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the pack log CSV into a typed table, first creating the file with only a quoted header
    ''' row if it is missing.
    ''' </summary>
    Private Sub LoadKIPProductionTempTable()
        Dim strHeader As String = ""
        Dim strProductCodeColumnName As String = "ProductCode"
        Dim strCreatedDateColumnName As String = "CreatedDate"

        If Not System.IO.File.Exists(m_strKPIProductionTempCSVFilePath) Then
            strHeader = strHeader & """" & strProductCodeColumnName & ""","
            strHeader = strHeader & """" & strCreatedDateColumnName & """"

            clsMethods.CreateCSVFile(strHeader, m_strKPIProductionTempCSVFilePath, False)
        End If

        Dim dtTempKPIProduction As DataTable = clsMethods.ReadTextFileToDataTable(m_strKPIProductionTempCSVFilePath, "KPIProduction", True)
        ' Clone copies only the schema, which is still empty, so the column types can be changed
        ' before any row is imported. ImportRow then converts the CSV text to String and Date,
        ' which lets the later CreatedDate filters compare dates rather than text.
        m_dtKPIProductionTempTable = dtTempKPIProduction.Clone
        m_dtKPIProductionTempTable.Columns(strProductCodeColumnName).DataType = GetType(String)
        m_dtKPIProductionTempTable.Columns(strCreatedDateColumnName).DataType = GetType(Date)

        For Each dr As DataRow In dtTempKPIProduction.Rows
            m_dtKPIProductionTempTable.ImportRow(dr)
        Next

        ' Pruning runs right after loading, so only packs from yesterday and today stay in memory.
        DeleteKIPProductionTempOldRecords()
    End Sub

    ''' <summary>
    ''' Places the five KPI controls in tlpKPI, but only when a record for this PC exists for today;
    ''' with no row the controls are never added to the layout. Targets and actuals are reset to
    ''' zero placeholders, and only the reject figures and the daily up/down times are restored from
    ''' the latest row.
    ''' </summary>
    Private Sub LoadKPIProductionLatestRecord()
        Dim dtKPIProduction As DataTable = clsDbPCSKPIProduction.GetKPIProductionLatestRecord(g_strComputerName, m_dtmStart, m_dtmEnd)

        If dtKPIProduction.Rows.Count > 0 Then
            Dim drKPIProductionLatestRecord As DataRow = dtKPIProduction.Rows(0)

            Dim lstControls As List(Of Control) = New List(Of Control)
            Dim intRow As Integer = 0

            'PPM
            m_ucProductPPM.lblPPMTarget.Text = "0"
            m_ucProductPPM.lblPPMActual.Text = "0"
            m_ucProductPPM.lblAveAllProduct.Text = "0"

            m_ucProductPPM.Dock = DockStyle.Fill
            lstControls.Add(m_ucProductPPM)

            'CPH
            m_ucProductCPH.lblTarget.Text = "0"
            m_ucProductCPH.lblActual.Text = "0"
            m_ucProductCPH.lblAveAllProduct.Text = "0"

            m_ucProductCPH.Dock = DockStyle.Fill
            lstControls.Add(m_ucProductCPH)

            'Reject
            m_ucProductUpTime.lblTarget.Text = "00:00:00"
            m_ucProductUpTime.lblActual.Text = "00:00:00"

            m_ucProductUpTime.lblDailyRejectTarget.Text = CStr(drKPIProductionLatestRecord("DailyRejectTarget"))
            m_ucProductUpTime.lblDailyRejectActual.Text = CStr(drKPIProductionLatestRecord("DailyRejectActual"))

            m_ucProductUpTime.Dock = DockStyle.Fill
            lstControls.Add(m_ucProductUpTime)

            'Daily Up Time
            Dim strDailyUpTimeActual As String = drKPIProductionLatestRecord("DailyUpTimeActual") & ""
            ' A null column becomes "" through the & "" concatenation, and any value shorter than
            ' the eight characters of HH:mm:ss falls back to zero before ParseExact, which would
            ' otherwise throw.
            If strDailyUpTimeActual.Length < 8 Then strDailyUpTimeActual = "00:00:00"
            m_dtmDailyUpTimeActual = Date.ParseExact(strDailyUpTimeActual, "HH:mm:ss", Nothing)

            m_ucDailyUpTime.lblDailyUpTimeActual.Text = strDailyUpTimeActual
            m_ucDailyUpTime.lblAveCPHLeafyLines.Text = "0"

            m_ucDailyUpTime.Label5.TextAlign = ContentAlignment.MiddleCenter
            m_ucDailyUpTime.Label5.BackColor = Color.Green

            m_ucDailyUpTime.Dock = DockStyle.Fill
            lstControls.Add(m_ucDailyUpTime)

            'Non Productive time
            Dim strDailyDownTimeActual As String = drKPIProductionLatestRecord("DailyDownTimeActual") & ""
            If strDailyDownTimeActual.Length < 8 Then strDailyDownTimeActual = "00:00:00"
            m_dtmDailyDownTimeActual = Date.ParseExact(strDailyDownTimeActual, "HH:mm:ss", Nothing)

            m_ucDailyDownTime.lblDailyDownTimeActual.Text = strDailyDownTimeActual
            m_ucDailyDownTime.Dock = DockStyle.Fill
            lstControls.Add(m_ucDailyDownTime)

            ' Runs after both daily times are restored, so the Time Spent label shows the restored
            ' totals.
            CalculateTimeSpent()

            'Add columns to table layouts

            Dim intTotalControls As Integer = lstControls.Count

            ' The width is split evenly, so five controls give 20 percent each. The first column
            ' style is resized and every further column gets a new style.
            Dim decColumnWidth As Decimal = 100 / intTotalControls

            For intCol = 0 To intTotalControls - 1
                If intCol = 0 Then
                    tlpKPI.ColumnStyles.Item(0).SizeType = SizeType.Percent
                    tlpKPI.ColumnStyles.Item(0).Width = decColumnWidth
                Else
                    tlpKPI.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, decColumnWidth))
                End If
                tlpKPI.Controls.Add(lstControls(intCol), intCol, intRow)

            Next
        End If
    End Sub

    Private Sub DeleteKIPProductionTempOldRecords()
        If Not m_dtKPIProductionTempTable Is Nothing Then
            ' Uses yesterday's date at midnight, turned into text by the current culture, so rows
            ' from yesterday and today are kept and anything earlier is removed.
            Dim dtRows As DataRow() = m_dtKPIProductionTempTable.Select("CreatedDate < '" & Date.Now.AddDays(-1).Date & "'")

            If dtRows.Length > 0 Then
                For Each dr As DataRow In dtRows
                    m_dtKPIProductionTempTable.Rows.Remove(dr)
                Next

                ' The CSV is rewritten only when at least one row was removed.
                SaveKIPProductionTempTableToCSV()
            End If
        End If
    End Sub

    Private Sub SaveKIPProductionTempTableToCSV()
        If Not m_dtKPIProductionTempTable Is Nothing Then
            ' Rewrites the whole file from the table, header included, rather than appending.
            clsMethods.CreateCSVFile(clsMethods.GetCSVContentFromTable(m_dtKPIProductionTempTable, True), m_strKPIProductionTempCSVFilePath, False)
        End If
    End Sub

    ''' <summary>
    ''' Adds a row in memory only; the row reaches the CSV on the next tmrSaveData tick. Nothing is
    ''' added when the table failed to load.
    ''' </summary>
    Private Sub AddKIPProductionTempRecord(ByVal dtmCurrentDateTime As Date)
        If Not m_dtKPIProductionTempTable Is Nothing Then
            Dim drNew = m_dtKPIProductionTempTable.NewRow

            drNew("ProductCode") = m_ProductEntity.ProductCode
            ' The value is stored as culture-formatted text and converted back by the Date-typed
            ' column, so sub-second precision is lost.
            drNew("CreatedDate") = dtmCurrentDateTime.ToString

            m_dtKPIProductionTempTable.Rows.Add(drNew)
        End If
    End Sub

    ''' <summary>
    ''' Builds the text for the downtime dialog from today's downtime rows (00:00:00 to 23:59:59).
    ''' For each distinct ReasonID it writes a heading with the summed duration, then one line per
    ''' interval. For example, intervals 10:00:00–10:05:00 and 11:00:00–11:02:30 give a total of
    ''' 00:07:30. Any exception message is returned as the text to show.
    ''' </summary>
    Private Function GetDowntimeStatistic() As String
        Dim strStat As String = ""
        Try
            Dim dtmStart As Date = Date.Now.Date
            Dim dtmEnd As Date = dtmStart.AddDays(1).AddSeconds(-1)
            Dim dtDowntimeChanged As DataTable = clsDbPCSKPIProduction.GetDowntimeChanged(New List(Of String) From {g_strComputerName}, dtmStart, dtmEnd)

            If dtDowntimeChanged.Rows.Count > 0 Then
                ' ToTable with distinct set to true gives one row per ReasonID.
                Dim dtDowntimeReasons As DataTable = dtDowntimeChanged.DefaultView.ToTable(True, "ReasonID")

                For Each dr As DataRow In dtDowntimeReasons.Rows
                    Dim intReasonID As Integer = dr("ReasonID")

                    Dim dtReasons = dtDowntimeChanged.Select("ReasonID=" & intReasonID).CopyToDataTable

                    Dim tsTotalMinutes As TimeSpan = New TimeSpan
                    Dim strDownTimeDetails As String = ""

                    For Each drReason As DataRow In dtReasons.Rows
                        ' This variable holds the row's StartedDate; the second variable holds the
                        ' parsed FinishedDate.
                        Dim dtmFinishedDate As Date = drReason("StartedDate")
                        Dim dtmFinishedDate2 As Date = clsMethods.ParseDateTime(drReason("FinishedDate"))

                        Dim ts As TimeSpan = dtmFinishedDate2 - dtmFinishedDate

                        tsTotalMinutes = tsTotalMinutes.Add(ts)

                        strDownTimeDetails = strDownTimeDetails & "Start " & dtmFinishedDate.ToString("HH:mm:ss") & " / Stop " & dtmFinishedDate2.ToString("HH:mm:ss") & " / Down " & ts.ToString("hh\:mm\:ss") & vbCrLf
                    Next

                    ' The hh\:mm\:ss format has no day part, so a total of 24 hours or more shows
                    ' only the hours left over.
                    strStat = strStat & "***" & dtReasons.Rows(0)("ReasonDescription") & " (Total " & tsTotalMinutes.ToString("hh\:mm\:ss") & ")" & vbCrLf

                    strStat = strStat & strDownTimeDetails & vbCrLf
                Next
            End If
        Catch ex As Exception
            strStat = ex.Message
        End Try

        Return strStat
    End Function

    ''' <summary>
    ''' Shows on the product-changed button how many products were changed today on this PC, and
    ''' stores a numbered list of them in its Tag, for example " 1: code - description".
    ''' </summary>
    Private Sub GetProductChangesStatistic()
        Dim dtmStart As Date = Date.Now.Date
        Dim dtmEnd As Date = dtmStart.AddDays(1).AddSeconds(-1)
        Dim dtProductChanged As DataTable = clsDbPCSKPIProduction.GetProductChanged(New List(Of String) From {g_strComputerName}, dtmStart, dtmEnd)
        Dim intTotalProductsChanged As Integer

        Dim strProductChangesStat As String

        If dtProductChanged.Rows.Count > 0 Then
            strProductChangesStat = ""
            Dim intCount As Integer = 1
            For Each dr As DataRow In dtProductChanged.Rows
                strProductChangesStat = strProductChangesStat & (intCount.ToString.PadLeft(2, " "c) & ": ") & dr("fldProductCode") & " - " & dr("fldProductDescription") & vbCrLf
                intCount += 1
            Next

            ' The Tag is replaced only when rows exist, so with zero rows the previous list stays
            ' while the caption shows 0.
            m_ucProductPPM.btnProductChanged.Tag = strProductChangesStat
        End If

        intTotalProductsChanged = dtProductChanged.Rows.Count
        SetControlText(m_ucProductPPM.btnProductChanged, intTotalProductsChanged.ToString)
    End Sub

    ''' <summary>
    ''' Recomputes the carton figures for today in three blocks: this PC, the leafy-line PCs and the
    ''' wet-line PCs. Pack sums are turned into cartons by dividing by packs per carton and rounding
    ''' up, so 125 packs at 10 per carton gives 13 cartons. Every block filters on the current
    ''' ProductCode, which is "-1" before a product is selected.
    ''' </summary>
    Private Sub CalculateKPIFigures()
        Dim dtmStart As Date = Date.Now.Date
        Dim dtmEnd As Date = dtmStart.AddDays(1).AddSeconds(-1)
        Dim lstComputerNames As List(Of String) = New List(Of String)
        lstComputerNames.Add(g_strComputerName)

        'product changes, product PPM changed
        GetProductChangesStatistic()

        Dim dtCPH = clsDbPCSKPIProduction.GetCartonPerHourCurrent(lstComputerNames, m_ProductEntity.ProductCode, m_intPackPerCartonCurrentLine, dtmStart, dtmEnd)

        If dtCPH.Rows.Count > 0 Then
            Dim intSumProductCPH As Integer = clsMethods.ParseInteger(dtCPH.Rows(0)("SUMProductCPH"), 0)
            ' A positive current carton-per-hour sum is also written back as the product's
            ' carton-hour target.
            If intSumProductCPH > 0 Then
                Dim strFields As SqlClient.SqlParameter = New SqlClient.SqlParameter("@ProductCartonHourTarget", intSumProductCPH)
                clsDbPCSProductAdditional.Update(m_ProductEntity.ProductCode, New SqlClient.SqlParameter() {strFields})
            End If

            SetControlText(m_ucProductCPH.lblActual, intSumProductCPH.ToString)
        End If

        'Product PPM TOTAL and LINE TOTAL
        Dim dtCPM = clsDbPCSKPIProduction.GetKPIProduction(lstComputerNames, "", dtmStart, dtmEnd)

        If dtCPM.Rows.Count > 0 Then
            Dim intTotalCartonsCurrentProduct As Integer = Math.Ceiling(clsMethods.ParseInteger(dtCPM.Compute("SUM([ProductPPMActual])", "[fldProductCode] ='" & m_ProductEntity.ProductCode & "'"), 0) / m_intPackPerCartonCurrentLine)
            SetControlText(m_ucProductCPH.lblCurrProdTotal, intTotalCartonsCurrentProduct.ToString)

            Dim intTotalCartonsAllProducts As Integer = Math.Ceiling(clsMethods.ParseInteger(dtCPM.Compute("SUM([ProductPPMActual])", ""), 0) / m_intPackPerCartonCurrentLine)
            SetControlText(m_ucProductCPH.lblLineTotal, intTotalCartonsAllProducts.ToString)

            Dim intAveAllProducts As Integer
            intAveAllProducts = intTotalCartonsAllProducts
            ' The hourly average divides by time spent only after at least one hour, so early in
            ' the day the total itself is shown.
            If m_dblTimeSpentInHours >= 1 Then
                intAveAllProducts = Math.Ceiling(intTotalCartonsAllProducts / m_dblTimeSpentInHours)
            End If
            SetControlText(m_ucProductCPH.lblAveAllProduct, intAveAllProducts.ToString)

            ' Converts cartons per hour back to packs per minute: 60 cartons/hour at 10 packs per
            ' carton gives 10.0.
            Dim dblAveAllProductsPPM As Double = Math.Round((intAveAllProducts / 60) * m_intPackPerCartonCurrentLine, 1)
            SetControlText(m_ucProductPPM.lblAveAllProduct, dblAveAllProductsPPM.ToString)
        End If

        'For Leafy Lines

        Dim dtCPMLeafy = clsDbPCSKPIProduction.GetKPIProduction(m_lstLeafyLinePCs, "", dtmStart, dtmEnd)

        If dtCPMLeafy.Rows.Count > 0 Then
            ' The leafy block divides by the leafy packs per carton whatever line this PC is on.
            Dim intTotalCartonsCurrentProduct As Integer = Math.Ceiling(clsMethods.ParseInteger(dtCPMLeafy.Compute("SUM([ProductPPMActual])", "[fldProductCode] ='" & m_ProductEntity.ProductCode & "'"), 0) / m_intPackPerCartonLeafyLines)
            SetControlText(m_ucDailyUpTime.lblTotalCurrProd, intTotalCartonsCurrentProduct.ToString)

            Dim intTotalCartonsAllProducts As Integer = Math.Ceiling(clsMethods.ParseInteger(dtCPMLeafy.Compute("SUM([ProductPPMActual])", ""), 0) / m_intPackPerCartonLeafyLines)
            SetControlText(m_ucDailyUpTime.lblTotalAllProducts, intTotalCartonsAllProducts.ToString)

            Dim dtCPMLeafySpentTime = clsDbPCSKPIProduction.GetKPIProductionTotalSpentTime(m_lstLeafyLinePCs, dtmStart, dtmEnd)
            ' Counts records in which both up time and down time are positive; this count is the
            ' divisor that gives the average hours per PC.
            Dim intTotalCPMRecords = dtCPMLeafySpentTime.Select("DailyUpTimeInSeconds > 0 AND DailyDownTimeInSeconds > 0 ").Length
            Dim dblSUMTotalUpTimeInHours As Double = Math.Round(clsMethods.ParseInteger(dtCPMLeafySpentTime.Compute("SUM([DailyUpTimeInSeconds])", ""), 0) / 3600, 2)
            Dim dblSUMTotalDownTimeInHours As Double = Math.Round(clsMethods.ParseInteger(dtCPMLeafySpentTime.Compute("SUM([DailyDownTimeInSeconds])", ""), 0) / 3600, 2)

            Dim intAveAllProducts As Integer
            intAveAllProducts = intTotalCartonsAllProducts

            Dim dblTotalTimeInHours As Double = dblSUMTotalUpTimeInHours + dblSUMTotalDownTimeInHours

            ' The count is forced to at least 1 so the division below cannot divide by zero.
            If intTotalCPMRecords <= 0 Then intTotalCPMRecords = 1

            If dblTotalTimeInHours >= 1 Then
                ' Example: 30 total hours over 3 records gives 10 hours each, so 600 cartons gives
                ' an average of 60 per hour.
                intAveAllProducts = Math.Ceiling(intTotalCartonsAllProducts / (dblTotalTimeInHours / intTotalCPMRecords))
            End If
            SetControlText(m_ucDailyUpTime.lblAveCPHLeafyLines, intAveAllProducts.ToString)
        End If

        'For Wet Lines

        Dim dtCPMWetLine = clsDbPCSKPIProduction.GetKPIProduction(m_lstWetLinePCs, "", dtmStart, dtmEnd)

        If dtCPMWetLine.Rows.Count > 0 Then
            Dim intTotalCartonsCurrentProduct As Integer = Math.Ceiling(clsMethods.ParseInteger(dtCPMWetLine.Compute("SUM([ProductPPMActual])", "[fldProductCode] ='" & m_ProductEntity.ProductCode & "'"), 0) / m_intPackPerCartonWetLines)
            SetControlText(m_ucDailyDownTime.lblTotalCurrProd, intTotalCartonsCurrentProduct.ToString)

            Dim intTotalCartonsAllProducts As Integer = Math.Ceiling(clsMethods.ParseInteger(dtCPMWetLine.Compute("SUM([ProductPPMActual])", ""), 0) / m_intPackPerCartonWetLines)
            SetControlText(m_ucDailyDownTime.lblTotalAllProducts, intTotalCartonsAllProducts.ToString)

            Dim dtCPHWetLineSpentTime = clsDbPCSKPIProduction.GetKPIProductionTotalSpentTime(m_lstWetLinePCs, dtmStart, dtmEnd)
            ' The same per-PC averaging as the leafy block, using the wet-line packs per carton.
            Dim intTotalCPMDownTimeRecords = dtCPHWetLineSpentTime.Select("DailyUpTimeInSeconds > 0 AND DailyDownTimeInSeconds > 0 ").Length
            Dim dblSUMTotalUpTimeInHours As Double = Math.Round(clsMethods.ParseInteger(dtCPHWetLineSpentTime.Compute("SUM([DailyUpTimeInSeconds])", ""), 0) / 3600, 2)
            Dim dblSUMTotalDownTimeInHours As Double = Math.Round(clsMethods.ParseInteger(dtCPHWetLineSpentTime.Compute("SUM([DailyDownTimeInSeconds])", ""), 0) / 3600, 2)

            Dim intAveAllProducts As Integer
            intAveAllProducts = intTotalCartonsAllProducts

            Dim dblTotalTimeInHours As Double = dblSUMTotalUpTimeInHours + dblSUMTotalDownTimeInHours

            If intTotalCPMDownTimeRecords <= 0 Then intTotalCPMDownTimeRecords = 1

            If dblTotalTimeInHours >= 1 Then
                intAveAllProducts = Math.Ceiling(intTotalCartonsAllProducts / (dblTotalTimeInHours / intTotalCPMDownTimeRecords))
            End If
            SetControlText(m_ucDailyDownTime.lblAveCPHWetLines, intAveAllProducts.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Adds the daily up and down time-of-day values to get hours spent: 01:30:00 up plus 00:30:00
    ''' down gives 7200 seconds, 2.0 hrs, shown as 02:00:00. The result feeds the hourly average in
    ''' CalculateKPIFigures.
    ''' </summary>
    Private Sub CalculateTimeSpent()
        Dim timePart1 As TimeSpan = m_dtmDailyUpTimeActual - m_dtmDailyUpTimeActual.Date
        Dim timePart2 As TimeSpan = m_dtmDailyDownTimeActual - m_dtmDailyDownTimeActual.Date

        Dim dblTotalSeconds As Double = timePart1.TotalSeconds + timePart2.TotalSeconds

        m_dblTimeSpentInHours = Math.Round(dblTotalSeconds / 3600, 2)

        m_dtmTimeSpent = m_dtmDailyUpTimeActual.Date.AddSeconds(dblTotalSeconds)

        SetControlText(lblTimeSpent, "Time Spent: " & m_dtmTimeSpent.ToString("HH:mm:ss") & vbCrLf & "(" & m_dblTimeSpentInHours.ToString & " hrs)")
    End Sub

    'Package Per Minute
    Private Sub GetPackPerMinute(ByVal dtmCurrentDateTime As Date)
        ' Counts this product's logged packs newer than one minute and newer than 59 minutes. The
        ' text bounds are parsed back to dates by the Date-typed column. If the table never
        ' loaded, the previous values stay in place.
        If Not m_dtKPIProductionTempTable Is Nothing Then
            m_intPackPerMinuteActual = m_dtKPIProductionTempTable.Select("ProductCode='" & m_ProductEntity.ProductCode & "' AND CreatedDate >= '" & dtmCurrentDateTime.AddMinutes(-1).ToString & "'").Length
            m_intPackPerHour = m_dtKPIProductionTempTable.Select("ProductCode='" & m_ProductEntity.ProductCode & "' AND CreatedDate >= '" & dtmCurrentDateTime.AddMinutes(-59).ToString & "'").Length
        End If

        SetControlText(m_ucProductPPM.lblPPMActual, m_intPackPerMinuteActual.ToString)
    End Sub

    Private Sub GetKPIPercentageConfig(ByVal sqlConn As SqlConnection)
        ' Only active bands are loaded, highest percentage first.
        m_dtKPIPercentageConfig = clsDbPCSKPIPercentageConfig.GetDataTableSort("KPIPercentage DESC", sqlConn, New SqlParameter() {New SqlParameter("@KPIPercentageActive", True)})
    End Sub

    'Reject
    'Daily Down Up Time (Productive time)
    Private Sub GetKPIProductiveTargets(ByVal sqlConn As SqlConnection)
        'Get from TranasctionPC
        Dim dtTransactionPC As DataTable = clsDbPCSTransactionPC.GetTransactionPCRecord(sqlConn, New SqlParameter() {New SqlParameter("@fldTransactionPC", g_strComputerName)})

        ' Reads this PC's daily reject target and downtime target. The downtime target is later
        ' sent as HH:mm:ss with every saved row.
        If dtTransactionPC.Rows.Count > 0 Then
            Dim drTransactionPC As DataRow = dtTransactionPC.Rows(0)
            m_intRejectTarget = clsMethods.ParseInteger(drTransactionPC("DailyRejectTarget"), 0)
            m_dtmDailyDownTimeTarget = clsMethods.ParseDateTime(drTransactionPC("DailyDownTimeTarget"))

            drTransactionPC = Nothing
        End If
    End Sub

    Public Delegate Sub SetControlTextDelegte(objControl As Control, strText As String)
    ''' <summary>
    ''' Calls from a non-UI thread are re-sent to the control's UI thread through Invoke, and the
    ''' same method then sets the text there.
    ''' </summary>
    Private Sub SetControlText(objControl As Control, strText As String)
        If objControl.InvokeRequired Then
            objControl.Invoke(New SetControlTextDelegte(AddressOf SetControlText), objControl, strText)
        Else
            objControl.Text = strText
        End If
    End Sub

    Private Sub frmProductLineEfficiency_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Today's window runs from midnight to 23:59:59. It bounds the shift-start and
            ' latest-record queries.
            m_dtmStart = Date.Now.Date
            m_dtmEnd = m_dtmStart.AddDays(1).AddSeconds(-1)

            'Add Leafy Lines
            m_lstLeafyLinePCs.Add("EXI-NB-34")
            m_lstLeafyLinePCs.Add("HS-PCS-LC-PR01")
            m_lstLeafyLinePCs.Add("HS-PCS-LC-PR02")
            m_lstLeafyLinePCs.Add("HS-PCS-LC-PR03")

            'Add Wet Lines
            m_lstWetLinePCs.Add("HS-PCS-LC-PR04")
            m_lstWetLinePCs.Add("HS-PCS-LC-PR05")

            ' Chooses packs per carton for this PC before the carton-per-hour control is built,
            ' because that control receives the value in its constructor.
            If m_lstLeafyLinePCs.Contains(g_strComputerName) Then
                m_intPackPerCartonCurrentLine = m_intPackPerCartonLeafyLines
            End If

            If m_lstWetLinePCs.Contains(g_strComputerName) Then
                m_intPackPerCartonCurrentLine = m_intPackPerCartonWetLines
            End If

            ShowHideControls()


            ' The KPI controls must exist before LoadKPIProductionLatestRecord, SaveKPIProduction
            ' or any timer reads their labels.
            m_ucProductPPM = New ucKPIPPM(ucKPIPPM.KPIType.ProductPPM)
            m_ucProductCPH = New ucKPICartonPerHour(m_intPackPerCartonCurrentLine)
            m_ucProductUpTime = New ucKPIProductUpTime()
            ' The reject target label's click is also wired here, in addition to the Handles
            ' clause on m_ucReject_TargetValueClicked.
            AddHandler m_ucProductUpTime.lblDailyRejectTarget.Click, AddressOf m_ucReject_TargetValueClicked
            m_ucDailyUpTime = New ucKPIDailyUpTime()
            m_ucDailyDownTime = New ucKPIDailyDownTime()

            m_blnWarning = True

            m_intLeadingSensorPinNo = g_AppSettings.LeadingSensorPinNo
            m_intTrailingSensorPinNo = g_AppSettings.TrailingSensorPinNo

            m_intDowntimeNoValidAfterXMinute = clsMethods.ParseInteger(g_AppSettings.DownTimeNoValidAfterXMinute, 0)
            m_strDowntimeNoValidReasonID = clsMethods.ParseInteger(g_AppSettings.DownTimeNoValidReasonID, 0)
            ' "-1" means no product selected; Start Line and the target editors reject it.
            m_ProductEntity.ProductCode = "-1"

            LoadKIPProductionTempTable()

            Using sqlConn As New SqlClient.SqlConnection(g_strConnectionString)
                sqlConn.Open()

                Dim dtmStartShift As Date = Date.Now
                ' The first record of today gives the shift start. When there is none, a row with
                ' reason -1 is inserted now, so later loads find it.
                Dim dtKPIProduction1stRecord = clsDbPCSKPIProduction.GetKPIProduction1stRecord(g_strComputerName, m_dtmStart, m_dtmEnd)
                If dtKPIProduction1stRecord.Rows.Count > 0 Then
                    dtmStartShift = clsMethods.ParseDateTime(dtKPIProduction1stRecord.Rows(0)("CreatedDate"))
                Else
                    SaveKPIProduction(-1, dtmStartShift)
                End If
                lblStartShift.Text = "Start Shift: " & dtmStartShift.ToString("HH:mm:ss")

                LoadKPIProductionLatestRecord()

                'Daily Up/Down Time
                CalculateKPIFigures()

                GetKPIPercentageConfig(sqlConn)

                GetKPIProductiveTargets(sqlConn)

                Dim drDowntimeNoValidReasonDesc As DataRow = clsDbPCSKPIReasonList.GetDataRow(m_strDowntimeNoValidReasonID)
                If Not drDowntimeNoValidReasonDesc Is Nothing Then
                    m_strDowntimeNoValidReasonDesc = drDowntimeNoValidReasonDesc("ReasonDescription")
                End If

                sqlConn.Close()
            End Using

            lblAppVersion.Text = "Version: " & Application.ProductVersion
            lblOperator.Text = "Operator: " & g_strCurrentOperator

            ' Only saving and KPI recalculation start at load; sensor polling and time counting
            ' wait for Start Line.
            tmrSaveData.Enabled = True
            tmrCaculateKPIFigures.Enabled = True
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ' draw cell borders (TableLayoutPanel)
    Private Sub tlpHeader_CellPaint(ByVal sender As Object, ByVal e As TableLayoutCellPaintEventArgs)
        ' Shrinks the last row and column by one pixel so their bottom and right borders are drawn
        ' inside the cell and not clipped.
        Dim tlp = DirectCast(sender, TableLayoutPanel)
        Dim g = e.Graphics
        Dim r = e.CellBounds

        ' for sharper lines
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        ' a 1-pixel wide pen that draws a line centered on the edge
        ' (will appear a bit smudgy because the line straddles pixels)
        Using p As New Pen(Color.Black, 1.0F)
            p.Alignment = Drawing2D.PenAlignment.Center
            p.DashStyle = Drawing2D.DashStyle.Solid

            ' draw an extra line if we're on the last row or cell
            If e.Row = tlp.RowCount - 1 Then
                r.Height -= 1
            End If
            If e.Column = tlp.ColumnCount - 1 Then
                r.Width -= 1
            End If

            g.DrawRectangle(p, r)
        End Using
    End Sub
    Private Sub tlpKPI_CellPaint(ByVal sender As Object, ByVal e As TableLayoutCellPaintEventArgs) Handles tlpKPI.CellPaint, tlpHeader.CellPaint
        ' Handles both panels, drawing a one-pixel border around each cell; the last row and
        ' column are shrunk by one pixel so the outer edge stays visible.
        Dim tlp = DirectCast(sender, TableLayoutPanel)
        Dim g = e.Graphics
        Dim r = e.CellBounds

        ' for sharper lines
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        ' a 1-pixel wide pen that draws a line centered on the edge
        ' (will appear a bit smudgy because the line straddles pixels)
        Using p As New Pen(Color.Black, 1.0F)
            p.Alignment = Drawing2D.PenAlignment.Center
            p.DashStyle = Drawing2D.DashStyle.Solid

            ' draw an extra line if we're on the last row or cell
            If e.Row = tlp.RowCount - 1 Then
                r.Height -= 1
            End If
            If e.Column = tlp.ColumnCount - 1 Then
                r.Width -= 1
            End If

            g.DrawRectangle(p, r)
        End Using
    End Sub

    Private Sub btnLogout_Click(sender As Object, e As EventArgs) Handles btnLogout.Click
        Try
            If clsMethods.ShowMessage("Are you sure you want to Logout?", "Confirmation", True, Nothing) = DialogResult.Yes Then
                ' A row with reason -2 is inserted before the timers stop, so the log records the
                ' logout.
                SaveKPIProduction(-2, Date.Now)

                StartStopLine(False)
                tmrCheckProductiveTime.Enabled = False
                tmrCheckNonProductiveTime.Enabled = False
                m_blnStarted = False

                ' The login dialog is modal, and this form stays open beneath it.
                Using objForm As New frmOperatorLoginV2()
                    objForm.ShowDialog()
                End Using
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnStartStopLine_Click(sender As Object, e As EventArgs) Handles btnStartStopLine.Click
        Try
            ' The caption set by StartStopLine is the state: "Start Line" means the line is
            ' stopped.
            If btnStartStopLine.Text = "Start Line" Then
                If Not m_ProductEntity Is Nothing AndAlso m_ProductEntity.ProductCode.Trim.Length > 0 AndAlso m_ProductEntity.ProductCode.Trim <> "-1" Then
                    ' The timers start before the device check below. If the device is still
                    ' missing outside test mode, the next poll tick stops the line again, and
                    ' m_blnStarted stays false.
                    StartStopLine(True)

                    lblProductTitle.ForeColor = SystemColors.ControlText
                    lblProductTitle.Text = m_ProductEntity.ProductCode & " - " & m_ProductEntity.ProductDescription

                    If SimpleIO.SimpleIOClass.IsConnected() Or m_blnTestMode Then
                        Dim intReasonID As Integer = -1
                        SaveKPIProduction(intReasonID, Date.Now)
                        tmrCheckProductiveTime.Enabled = True
                        tmrCheckNonProductiveTime.Enabled = False

                        m_blnStarted = True

                        ' Resetting the last-pack time gives the full no-activity grace period
                        ' from the moment of start.
                        m_dtmLastPackageCounted = Date.Now

                    End If
                Else
                    clsMethods.ShowMessage("No Product Selected!. Please select one.", "Error", False, Nothing)
                End If
            Else
                ' Stopping requires a reason; cancelling the dialog leaves the line running. The
                ' chosen reason ID goes into the inserted row, and non-productive counting takes
                ' over.
                Using objForm As New frmSelectData_V2(frmSelectData_V2.TableName.KPIReason)
                    If objForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim intReasonID As Integer = clsMethods.ParseInteger(g_strTableDataSelected, -1)

                        SaveKPIProduction(intReasonID, Date.Now)
                        tmrCheckProductiveTime.Enabled = False
                        tmrCheckNonProductiveTime.Enabled = True
                        StartStopLine(False)

                        m_blnIsDowntimeNoValid = False

                        m_blnStarted = False
                    End If
                End Using
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub CountPackageLeadingSensor()
        Dim dtmCountDateTime As Date = Date.Now
        ' Each leading pack increments the counter, logs a temp row for the per-minute figures and
        ' restarts the no-activity grace period.
        m_intPackCountLeading = m_intPackCountLeading + 1

        AddKIPProductionTempRecord(dtmCountDateTime)

        m_dtmLastPackageCounted = dtmCountDateTime
    End Sub

    Private Sub CountPackageTrailingSensor()
        m_intPackCountTrailing = m_intPackCountTrailing + 1
    End Sub

    Private Sub tmrEverySecond_Tick(sender As Object, e As EventArgs)

    End Sub
    Private Sub tmrSensorPollTime_Tick(sender As Object, e As EventArgs) Handles tmrSensorPollTime.Tick
        If SimpleIO.SimpleIOClass.IsConnected() Then
            'Read Leading sensor in line
            If SimpleIO.SimpleIOClass.ReadPinValue(m_intLeadingSensorPinNo - 1) = 1 Then
                m_blnLeadingSensorPinOn = True
            Else
                If m_blnLeadingSensorPinOn Then
                    m_blnLeadingSensorPinOff = True
                Else
                    m_blnLeadingSensorPinOff = False
                    m_blnLeadingSensorPinOn = False
                End If
            End If

            If m_blnLeadingSensorPinOn And m_blnLeadingSensorPinOff Then
                m_blnLeadingSensorPinOff = False
                m_blnLeadingSensorPinOn = False

                CountPackageLeadingSensor()
            End If

            'Read Trailing sensor in line

            If SimpleIO.SimpleIOClass.ReadPinValue(m_intTrailingSensorPinNo - 1) = 1 Then
                m_blnTrailingSensorPinOn = True
            Else
                If m_blnTrailingSensorPinOn Then
                    m_blnTrailingSensorPinOff = True
                Else
                    m_blnTrailingSensorPinOff = False
                    m_blnTrailingSensorPinOn = False
                End If
            End If

            If m_blnTrailingSensorPinOff And m_blnTrailingSensorPinOn Then
                m_blnTrailingSensorPinOff = False
                m_blnTrailingSensorPinOn = False

                CountPackageTrailingSensor()
            End If
        Else
            ' StartStopLine(False) disables this timer, so the disconnect message appears once and
            ' not on every tick.
            If Not m_blnTestMode Then
                StartStopLine(False)
                clsMethods.ShowMessage("Package Counter Sensor device is disconnected! Please check it.", "Error", False, Nothing)
            End If
        End If
    End Sub

    Private Sub tmrCheckRejects_Tick(sender As Object, e As EventArgs) Handles tmrCheckRejects.Tick
        Try
            ' Clamped at zero: 120 leading and 115 trailing shows 5, while 100 leading and 103
            ' trailing shows 0.
            Dim intReject As Integer = m_intPackCountLeading - m_intPackCountTrailing
            If intReject < 0 Then intReject = 0

            SetControlText(m_ucProductUpTime.lblDailyRejectActual, intReject.ToString)
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub


    Private Sub tmrCheckProductiveTime_Tick(sender As Object, e As EventArgs) Handles tmrCheckProductiveTime.Tick
        ' Each tick adds one second of up time only while a pack was counted within the allowed
        ' minutes; otherwise it flags no-activity downtime. The non-productive timer is enabled
        ' only while flagged, so the two counters never run on the same tick.
        If (Date.Now - m_dtmLastPackageCounted).TotalMinutes < m_intDowntimeNoValidAfterXMinute Then
            m_blnIsDowntimeNoValid = False

            m_dtmDailyUpTimeActual = m_dtmDailyUpTimeActual.AddSeconds(1)
            Dim strDailyUpTimeActual As String = m_dtmDailyUpTimeActual.ToString("HH:mm:ss")
            SetControlText(m_ucDailyUpTime.lblDailyUpTimeActual, strDailyUpTimeActual)
            g_clsDisplayManager?.SecondaryForm?.UpdateKPI(strDailyUpTimeActual, ucKPISecondary.KPIType.UpTime)

            ' The product's actual up time is kept only as label text, so the label must always
            ' hold HH:mm:ss; selection and load set it to "00:00:00".
            Dim dtmActual = Date.ParseExact(m_ucProductUpTime.lblActual.Text, "HH:mm:ss", Nothing)
            dtmActual = dtmActual.AddSeconds(1)
            SetControlText(m_ucProductUpTime.lblActual, dtmActual.ToString("HH:mm:ss"))

            CalculateTimeSpent()

            lblProductTitle.ForeColor = SystemColors.ControlText
            lblProductTitle.Text = m_ProductEntity.ProductCode & " - " & m_ProductEntity.ProductDescription
        Else
            m_blnIsDowntimeNoValid = True

            ' The global description is what the non-productive timer shows under "No Activity!".
            g_strKPIReasonDescription = m_strDowntimeNoValidReasonDesc
        End If

        tmrCheckNonProductiveTime.Enabled = m_blnIsDowntimeNoValid
    End Sub

    Private Sub tmrCheckNonProductiveTime_Tick(sender As Object, e As EventArgs) Handles tmrCheckNonProductiveTime.Tick

        ' Adds one second of downtime per tick and sends "1" to the secondary display with the
        ' valid or not-valid downtime kind.
        m_dtmDailyDownTimeActual = m_dtmDailyDownTimeActual.AddSeconds(1)
        SetControlText(m_ucDailyDownTime.lblDailyDownTimeActual, m_dtmDailyDownTimeActual.ToString("HH:mm:ss"))
        g_clsDisplayManager?.SecondaryForm?.UpdateKPI("1", If(m_blnIsDowntimeNoValid, ucKPISecondary.KPIType.DownTimeNoValid, ucKPISecondary.KPIType.DownTimeValid))

        CalculateTimeSpent()

        ' The title alternates on each tick between blank and "Line Stopped!" or "No Activity!"
        ' with the reason, giving a blink. m_blnStarted decides which heading is shown.
        If (lblProductTitle.Text.StartsWith("Line Stopped") Or lblProductTitle.Text.StartsWith("No Activity")) Then

            lblProductTitle.Text = ""
        Else
            If Not m_blnStarted Then
                lblProductTitle.Text = "Line Stopped!" & vbCrLf & g_strKPIReasonDescription
            Else
                lblProductTitle.Text = "No Activity!" & vbCrLf & g_strKPIReasonDescription
            End If

            lblProductTitle.ForeColor = Color.Red
        End If
    End Sub


    ''' <summary>
    ''' Inserts a snapshot built mostly from label texts. Reason -1 marks a normal or start row, -2
    ''' a logout and a positive ID a chosen stop reason. CInt throws on non-numeric label text; that
    ''' error is shown to the user and no row is inserted.
    ''' </summary>
    Private Sub SaveKPIProduction(ByVal intReasonID As Integer, ByVal dtCreatedDate As Date)
        Try
            clsDbPCSKPIProduction.Insert(g_strComputerName, g_intCurrentOperatorID, intReasonID, m_ProductEntity.ProductCode, CInt(m_ucProductPPM.lblPPMTarget.Text), CInt(m_ucProductPPM.lblPPMActual.Text), CInt(m_ucProductCPH.lblTarget.Text), CInt(m_ucProductCPH.lblActual.Text), m_ucProductUpTime.lblTarget.Text, m_ucProductUpTime.lblActual.Text, m_ucProductUpTime.lblDailyRejectTarget.Text, m_ucProductUpTime.lblDailyRejectActual.Text, m_dtmDailyDownTimeTarget.ToString("HH:mm:ss"), m_ucDailyDownTime.lblDailyDownTimeActual.Text, m_ucDailyUpTime.lblDailyUpTimeActual.Text, m_guidProductSelection, dtCreatedDate)
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub tmrSaveData_Tick(sender As Object, e As EventArgs) Handles tmrSaveData.Tick
        Try
            ' Both the database row and the CSV rewrite are skipped while no product entity is
            ' loaded.
            If Not m_ProductEntity Is Nothing Then
                Dim intReasonID As Integer = -1 'No Reason
                SaveKPIProduction(intReasonID, Date.Now)

                'Save packages number to CSV file
                SaveKIPProductionTempTableToCSV()
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub tmrWarning_Tick(sender As Object, e As EventArgs) Handles tmrWarning.Tick
        ' While no product has been selected, the prompt blinks by toggling between its text and
        ' blank.
        If m_blnWarning Then
            If lblProductTitle.Text.Trim = "" Then
                lblProductTitle.Text = m_strCurrentProductTitle
            Else
                lblProductTitle.Text = ""
            End If
        End If

    End Sub

    Private Sub lblProductTitle_Click(sender As Object, e As EventArgs) Handles lblProductTitle.Click
        Try
            ' The product cannot change while the line runs, because counts and timers would mix
            ' two products.
            If m_blnStarted Then
                clsMethods.ShowMessage("Please Stop The Line First!", "Error", False, Nothing)
            Else
                Using objForm1 = New frmSelectProduct_V2(frmSelectProduct_V2.FormMode.LineEfficiency)
                    If objForm1.ShowDialog = DialogResult.OK Then
                        Using objKeypad As New frmKeypadNumeric("How many cartons for this product?", "", "", False, False)
                            If objKeypad.ShowDialog = DialogResult.OK Then
                                Dim intCartons As Integer = clsMethods.ParseInteger(objKeypad.Value, 0)

                                If intCartons > 0 Then

                                    SelectProductCode(g_strTableDataSelected)

                                    If Not m_ProductEntity Is Nothing Then
                                        m_guidProductSelection = Guid.NewGuid

                                        lblProductTitle.Text = g_strTableDataSelected & " - " & m_ProductEntity.ProductDescription
                                        lblProductTitle.ForeColor = SystemColors.ControlText

                                        ' A product without a carton-per-hour target gets 50,
                                        ' which also keeps the division below from dividing by
                                        ' zero.
                                        Dim intCPHTarget As Integer = m_ProductEntity.ProductKPICartonPerHourTarget

                                        If intCPHTarget <= 0 Then
                                            intCPHTarget = 50
                                            m_ProductEntity.ProductKPICartonPerHourTarget = intCPHTarget
                                        End If
                                        If Not m_ucProductCPH Is Nothing Then
                                            m_ucProductCPH.lblTarget.Text = intCPHTarget.ToString
                                        End If

                                        m_ProductEntity.CurrentTotalCartons = intCartons
                                        lblTotalCartons.Text = TOTAL_CARTONS & intCartons.ToString & vbCrLf & m_ProductEntity.ProductPieces & " Packs/Carton"

                                        ' Seconds = cartons / CPH × 3600. For 100 cartons at 50
                                        ' CPH this is 7200 seconds, so the finish estimate is two
                                        ' hours from now and the up-time target shows 02:00:00.
                                        Dim dblTotalTimeInSeconds As Integer = CInt(intCartons / intCPHTarget * 60 * 60)
                                        lblEstimatedFinishTime.Text = ESTIMATED_FINISHED_TIME & vbCrLf & (Date.Now.AddSeconds(dblTotalTimeInSeconds)).ToString("dd/MM/yyyy HH:mm:ss")

                                        Dim dtmCurrentDateTime As Date = Date.Now.Date

                                        m_ucProductUpTime.lblTarget.Text = (dtmCurrentDateTime.AddSeconds(dblTotalTimeInSeconds)).ToString("HH:mm:ss")
                                        m_ucProductUpTime.lblActual.Text = "00:00:00"

                                        ' PPM target = CPH × packs per carton / 60. For 50 CPH at
                                        ' 10 packs this is 8.33, and assigning it to the Integer
                                        ' field rounds it to 8; at 6 packs it is 5.
                                        m_intPackPerMinuteTarget = intCPHTarget * m_intPackPerCartonCurrentLine / 60 'CPH /60 (Per Minute)
                                        If Not m_ucProductPPM Is Nothing Then
                                            m_ucProductPPM.lblPPMTarget.Text = m_intPackPerMinuteTarget.ToString
                                        End If

                                        'product changes, product PPM changed
                                        GetProductChangesStatistic()

                                        m_blnWarning = False
                                    Else
                                        clsMethods.ShowMessage("Invalid Product or Product is inactive!", "Error", False, Nothing)
                                    End If
                                Else
                                    clsMethods.ShowMessage("Total Cartons cannot be Zero!", "Error", False, Nothing)
                                End If

                            End If
                        End Using
                    End If
                End Using
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shortfall = 100 − actual × 100 / target; a target of 8 with 6 actual gives 25. The smallest
    ''' band at or above the shortfall sets the colour. If the shortfall exceeds every band, the
    ''' first row, the highest band, is used. Output above target gives a negative shortfall and so
    ''' the lowest band.
    ''' </summary>
    Private Sub m_ucPacksPerMinutes_ActualValueChanged() Handles m_ucProductPPM.ActualValueChanged
        If m_blnStarted Then
            Dim intPPMTarget As Integer = clsMethods.ParseInteger(m_ucProductPPM.lblPPMTarget.Text, 0)
            Dim intPPMActual As Integer = clsMethods.ParseInteger(m_ucProductPPM.lblPPMActual.Text, 0)

            Dim decPercentage As Decimal = 100
            If intPPMTarget > 0 Then
                decPercentage = 100 - ((intPPMActual * 100) / intPPMTarget)
            End If

            If Not m_dtKPIPercentageConfig Is Nothing AndAlso m_dtKPIPercentageConfig.Rows.Count > 0 Then
                Dim drKPIPercentage As DataRow()
                drKPIPercentage = m_dtKPIPercentageConfig.Select("KPIPercentage >= " & decPercentage.ToString, "KPIPercentage ASC")
                If drKPIPercentage.Length > 0 Then
                    m_ucProductPPM.BackColor = ColorTranslator.FromHtml(drKPIPercentage(0)("KPIPercentageColorCode"))
                Else
                    m_ucProductPPM.BackColor = ColorTranslator.FromHtml(m_dtKPIPercentageConfig.Rows(0)("KPIPercentageColorCode"))
                End If
            End If
        End If
    End Sub

    Private Sub m_ucReject_ActualValueChanged() Handles m_ucDailyUpTime.ActualValueChanged
        If m_blnStarted Then
            Dim intRejectTarget As Integer = clsMethods.ParseInteger(m_ucProductUpTime.lblDailyRejectTarget.Text, 0)
            Dim intRejectActual As Integer = clsMethods.ParseInteger(m_ucProductUpTime.lblDailyRejectActual.Text, 0)

            Dim decPercentage As Decimal = 100
            If intRejectTarget > 0 Then
                decPercentage = ((intRejectActual * 100) / intRejectTarget)
            End If
        End If
    End Sub

    Private Sub m_ucProductiveTime_ActualValueChanged() Handles m_ucProductUpTime.ActualValueChanged
    End Sub

    Private Sub m_ucNonProductiveTime_ActualValueChanged() Handles m_ucDailyDownTime.ActualValueChanged
    End Sub

    Private Sub m_ucPacksPerMinutes_TargetValueClicked() Handles m_ucProductPPM.TargetValueClicked
        'Save to Product table
        If Not m_ProductEntity Is Nothing AndAlso m_ProductEntity.ProductCode.Trim.Length > 0 AndAlso m_ProductEntity.ProductCode.Trim <> "-1" Then
            Using objKeypad As New frmKeypadNumeric("Please enter PPM Target", "", "", False, False)
                If objKeypad.ShowDialog = DialogResult.OK Then
                    Dim intPackPerMinuteTarget As Integer = clsMethods.ParseInteger(objKeypad.Value, 0)

                    If intPackPerMinuteTarget <= 0 Then
                        clsMethods.ShowMessage("PPM Target cannot be Zero or Empty!", "Error", False, Nothing)
                        Exit Sub
                    End If

                    Dim intExistingPackPerMinuteTarget As Integer = clsMethods.ParseInteger(m_ucProductPPM.lblPPMTarget.Text.Trim, 0)

                    If intPackPerMinuteTarget <> intExistingPackPerMinuteTarget Then
                        Dim strFields As SqlClient.SqlParameter = New SqlClient.SqlParameter("@ProductPPMTarget", intPackPerMinuteTarget)
                        clsDbPCSProductAdditional.Update(m_ProductEntity.ProductCode, New SqlClient.SqlParameter() {strFields})

                        m_ucProductPPM.lblPPMTarget.Text = intPackPerMinuteTarget
                    End If
                End If
            End Using
        Else
            clsMethods.ShowMessage("Please select a product first!", "Error", False, Nothing)
        End If
    End Sub


    Private Sub m_ucReject_TargetValueClicked() Handles m_ucDailyUpTime.TargetValueClicked
        ' Same flow for the reject target: a positive value that differs from the label is saved
        ' to the product's additional data and shown in the reject target label.
        If Not m_ProductEntity Is Nothing AndAlso m_ProductEntity.ProductCode.Trim.Length > 0 AndAlso m_ProductEntity.ProductCode.Trim <> "-1" Then
            Using objKeypad As New frmKeypadNumeric("Please enter Rejects Target", "", "", False, False)
                If objKeypad.ShowDialog = DialogResult.OK Then
                    Dim intRejectTarget As Integer = clsMethods.ParseInteger(objKeypad.Value, 0)

                    If intRejectTarget <= 0 Then
                        clsMethods.ShowMessage("Rejects Target cannot be Zero or Empty!", "Error", False, Nothing)
                        Exit Sub
                    End If

                    Dim intExistingRejectTarget As Integer = clsMethods.ParseInteger(m_ucProductUpTime.lblDailyRejectTarget.Text.Trim, 0)

                    If intRejectTarget <> intExistingRejectTarget Then
                        Dim strFields As SqlClient.SqlParameter = New SqlClient.SqlParameter("@ProductRejectTarget", intRejectTarget)
                        clsDbPCSProductAdditional.Update(m_ProductEntity.ProductCode, New SqlClient.SqlParameter() {strFields})

                        m_ucProductUpTime.lblDailyRejectTarget.Text = intRejectTarget
                    End If
                End If
            End Using
        Else
            clsMethods.ShowMessage("Please select a product first!", "Error", False, Nothing)
        End If
    End Sub

    Private Sub m_ucProductiveTime_TargetValueClicked() Handles m_ucProductUpTime.TargetValueClicked

    End Sub

    Private Sub m_ucNonProductiveTime_TargetValueClicked() Handles m_ucDailyDownTime.TargetValueClicked

    End Sub

    Private Sub m_ucPacksPerMinutes_TargetValueChanged() Handles m_ucProductPPM.TargetValueChanged
        ' A zero target is shown in red so a missing target is easy to see.
        If m_ucProductPPM.lblPPMTarget.Text = "0" Then
            m_ucProductPPM.lblPPMTarget.ForeColor = Color.Red
        Else
            m_ucProductPPM.lblPPMTarget.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub m_ucProductCPH_TargetValueChanged() Handles m_ucProductCPH.TargetValueChanged
        If m_ucProductCPH.lblTarget.Text = "0" Then
            m_ucProductCPH.lblTarget.ForeColor = Color.Red
        Else
            m_ucProductCPH.lblTarget.ForeColor = SystemColors.ControlText
        End If
    End Sub
    Private Sub m_ucProductUpTime_TargetValueChanged() Handles m_ucProductUpTime.TargetValueChanged
        If m_ucProductUpTime.lblTarget.Text = "00:00:00" Then
            m_ucProductUpTime.lblTarget.ForeColor = Color.Red
        Else
            m_ucProductUpTime.lblTarget.ForeColor = SystemColors.ControlText
        End If
    End Sub
    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        ' Simulates a good pack: both sensors count, so the reject figure does not change.
        CountPackageLeadingSensor()
        CountPackageTrailingSensor()
    End Sub

    Private Sub btnTestReject_Click(sender As Object, e As EventArgs) Handles btnTestReject.Click
        ' Simulates a reject: only the leading sensor counts, so rejects rise by one.
        CountPackageLeadingSensor()
    End Sub

    Private Sub m_ucDailyDownTime_TitleLabelClicked() Handles m_ucDailyDownTime.TitleLabelClicked
        ' The statistic is built fresh on each click from today's downtime rows.
        Dim strStat = GetDowntimeStatistic()

        Using objForm As New frmProductLineEfficiencyStat("Downtime Statistic", strStat)
            objForm.ShowDialog()
        End Using
    End Sub

    Private Sub tmrCaculateKPIFigures_Tick(sender As Object, e As EventArgs) Handles tmrCaculateKPIFigures.Tick
        ' Skipped after a failed product lookup, because CalculateKPIFigures reads the product
        ' code.
        If m_ProductEntity Is Nothing Then Exit Sub
        CalculateKPIFigures()
    End Sub

    Private Sub tmrCheckPackPerMinute_Tick(sender As Object, e As EventArgs) Handles tmrCheckPackPerMinute.Tick
        ' Refreshes the per-minute and per-hour pack counts from the in-memory pack log.
        GetPackPerMinute(Date.Now)
    End Sub
End Class
