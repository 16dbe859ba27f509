' Drives a network-connected packing machine from the main form by writing short text frames to
' the shared m_myNetworkStream. Each frame is wrapped in Chr(2) and Chr(3) and encoded as UTF-16
' through Encoding.Unicode. Load prepares the screen and globals. Connect calls SetupConnection,
' waits for m_blnConnection, starts the StartListen thread once, and starts a System.Timers.Timer
' that writes the 820 frame every 8 seconds. The two send buttons copy text box values into
' globals, push product data, then write the 826 frame and the 824 frame twice, pausing the sync
' timer around them; Disconnect stops that timer, and GetProductCode sets the current product from
' a keyboard dialog.
Imports Valtatia.ExLabel.SDK.ThermalLabel
Imports System.Net.Sockets
Imports System.IO
Imports System.Security.Permissions
Imports System.Threading
Imports System.Text
Imports System.Configuration
Imports Valtatia.Barcoding
Imports System.Net.Mail
Imports Microsoft.PointOfService
Imports Wedderburn.SamPlus.Model.DTO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Define  Variables

    'Master Windows form variible declaration

    Private Sub InitialiseTimer()
        Try
            ' Each call creates a new timer and attaches OnTimerEvent, so this runs once per
            ' connection; btnDisconnect_Click disposes the instance that is live.
            m_checkSyncTimer = New System.Timers.Timer()

            ' 8000 ms between ticks; btnSend_Click and btnSendUpdate_Click set the same value
            ' again when they re-enable the timer.
            m_checkSyncTimer.Interval = 8000

            'Timer elapsed event
            'Use even to check external requests (i.e.repaint current screens when not synchronised!)
            AddHandler m_checkSyncTimer.Elapsed, AddressOf Me.OnTimerEvent

            ' Enable the timer 
            m_checkSyncTimer.Enabled = True

        Catch exp As Exception

            Dim intErrNo As Integer = Err.Number
            ' Err.Number is read from the VB error object, which a Catch also fills, and is shown
            ' beside the full exception text; the same handler pattern repeats throughout this
            ' form.
            MessageBox.Show("Exception Number: " & _
                Err.Number.ToString & "" & _
                vbCrLf & vbCrLf & _
                "Exception Information :" & _
                exp.ToString(), "Exception", _
                 MessageBoxButtons.OK,
                 MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread for each System.Timers.Timer tick and writes the fixed 820
    ''' frame to m_myNetworkStream.
    ''' </summary>
    Public Sub OnTimerEvent(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)

        ' The timer is switched off for the duration of the write, so a slow or blocked write
        ' cannot start a second, overlapping tick.
        m_checkSyncTimer.Enabled = False

        Try


            Dim str3 As String

            ' Chr(2) opens and Chr(3) closes the frame, matching every other frame this form
            ' sends.
            str3 = Chr(2) & "820[1]1|\" & Chr(3)
            ' Encoding.Unicode gives UTF-16 little-endian, two bytes per character, so the byte
            ' count written is twice the frame's character count.
            Dim datasend As Byte() = Encoding.Unicode.GetBytes(str3)
            m_myNetworkStream.Write(datasend, 0, datasend.Length)

        Catch exp As Threading.ThreadAbortException

            MessageBox.Show("Exception Number: " & _
                Err.Number.ToString & "" & _
                vbCrLf & vbCrLf & _
                "Exception Information :" & _
                exp.ToString(), "Exception", _
                 MessageBoxButtons.OK, _
                 MessageBoxIcon.Error)

        Catch exp As Exception

            MessageBox.Show("Exception Number: " & _
                Err.Number.ToString & "" & _
                vbCrLf & vbCrLf & _
                "Exception Information :" & _
                exp.ToString(), "Exception", _
                 MessageBoxButtons.OK, _
                 MessageBoxIcon.Error)
        Finally

            ' Finally re-enables the timer whether or not the write failed; after an error it
            ' restarts only once the message box is closed, since MessageBox.Show blocks this
            ' thread.
            m_checkSyncTimer.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Resets per-session globals, fills the caption and labels, applies feature switches from app
    ''' settings, then loads the grids and default packing values; the connection itself waits for
    ''' btnConnect_Click.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            g_blnBypass1stPrinter = False
            g_strCurrentProductCode = ""
            lblPrompt.Visible = False


            If g_blnSyncSchedule Then
                ' LastSynced appears in the caption only when g_blnSyncSchedule is True.
                Me.Text = "PCS - Espera Interface     Version: " & Application.ProductVersion & "      Last Synced: " & g_AppSettings.LastSynced
            Else
                Me.Text = "PCS - Espera Interface     Version: " & Application.ProductVersion

            End If

            Me.WindowState = FormWindowState.Maximized

            ' InitialiseSockets runs before the address and port labels below are filled, so they
            ' show those fields as they stand after it returns.
            InitialiseSockets()

            ' Setting the next grid update one second before Now means any check of this time
            ' against Now already finds it passed.
            g_dteGridNextUpdate = DateAdd(DateInterval.Second, -1, Now)

            g_blnGridRefreshOn = False

            ' tmrMain stays stopped until a connection is made; btnConnect_Click restarts it at
            ' 2000 ms.
            tmrMain.Enabled = False
            tmrMain.Interval = 3000
            tmrMain.Stop()

            ' tmrSchedule starts at once, independent of any connection.
            tmrSchedule.Enabled = True

            ' A customer code of "0" is the value both send handlers reject, so nothing can be
            ' sent until a config code is chosen.
            txtCustomerCode.Text = "0"
            txtItemsPerPack.Text = "1"
            lblcutomerDescription.Text = "No Customer Selected"

            lblClientIPAddress.Text = "Client IP Address :" & m_strClientIPAddress
            lblClientPort.Text = "Client port No. :" & m_intClientPort
            lblMasterIPAddress.Text = "Master IP Address :" & m_strMasterIPAddress
            lblMasterPort.Text = "Master port No. :" & m_intMasterPort
            lblMsg.Text = "ver:1.0   status: Waiting for connection"
            btnDisconnect.Visible = False
            btnSend.Visible = False
            btnSendUpdate.Visible = False
            btnRetailReady.BackColor = Me.BackColor
            gbxRetailReady.Visible = False

            ' The operator ID comes straight from the DefaultOperatorCode setting.
            g_intCurrentOperatorID = ConfigurationManager.AppSettings("DefaultOperatorCode")

            g_blnRetailReadyMode = False
            g_blnCurrentFresh = True

            ' UCase makes the setting case-insensitive: "true" or "True" both show the item group,
            ' and any other value hides it.
            If UCase(ConfigurationManager.AppSettings("EsperaItemMode")) = "TRUE" Then
                gbxProductItems.Visible = True
            Else
                gbxProductItems.Visible = False

            End If

            ' Here only a value equal to FALSE, in any case, blocks the feature; every other value
            ' leaves the button enabled.
            If UCase(ConfigurationManager.AppSettings("RetailReadyEnabled")) = "FALSE" Then
                btnRetailReady.Enabled = False
                btnRetailReady.Text = "FEATURE BLOCKED"
            Else
                btnRetailReady.Enabled = True
            End If

            ' Only TRUE hides the pack-on date offset controls; txtPackOnDateOffSet is still
            ' parsed by both send handlers, so its text must stay a valid integer while hidden.
            If UCase(ConfigurationManager.AppSettings("EsperaDBCVersion")) = "TRUE" Then
                'added v8.5 for espera dbc version
                lblPackOnDateOffSetDayLabel.Visible = False
                lblPackOnDateOffSetLabel.Visible = False
                txtPackOnDateOffSet.Visible = False
            End If


            ' These calls run in a fixed order after the settings above; an exception in any of
            ' them goes to the shared handler and skips the remaining steps.
            ResetProductSelection(True)

            clsDbPCSLabelFormat.GetLabelFormatValueByID(g_intLabelFormatID)
            FillGrid()
            FillGridProductionTarget()
            SetProductDefaultValuesForEsperaPacking()

        Catch exp As Exception

            Dim intErrNo As Integer = Err.Number
            MessageBox.Show("Exception Number: " & _
                Err.Number.ToString & "" & _
                vbCrLf & vbCrLf & _
                "Exception Information :" & _
                exp.ToString(), "Exception", _
                 MessageBoxButtons.OK, _
                 MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Connects, then swaps the connect button for the disconnect and send buttons and starts both
    ''' timers.
    ''' </summary>
    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Try
            SetupConnection()

            ' Outside debug mode the UI thread loops here until m_blnConnection turns True,
            ' sleeping about 10 ms per pass and pumping messages with Application.DoEvents so the
            ' form keeps repainting; the wait has no time limit.
            If Not CBool(ConfigurationManager.AppSettings("DebugMode")) Then
                'Wait Until Connected To Client Before Proceeding
                Do
                    Thread.Sleep(5)

                    Call Win32API.Sleep(5)

                    ' Do events.
                    Application.DoEvents()

                Loop Until m_blnConnection = True
            End If

            lblMessage.Text = "Connected Espera Server"

            ' The listener thread is started only when none is recorded; btnDisconnect_Click sets
            ' m_ThreadGetWeight to Nothing, so the next connect starts a fresh one.
            If m_ThreadGetWeight Is Nothing Then
                m_ThreadGetWeight = New Thread(AddressOf StartListen)
                m_ThreadGetWeight.Start()
            End If

            btnDisconnect.Visible = True
            btnSend.Visible = True
            btnSendUpdate.Visible = True

            btnConnect.Visible = False


            ' The sync timer starts only after the connection wait, so 820 frames are written to a
            ' connected stream.
            InitialiseTimer()

            tmrMain.Enabled = True
            tmrMain.Interval = 2000
            tmrMain.Start()

        Catch exp As Exception

            Dim intErrNo As Integer = Err.Number
            MessageBox.Show("Exception Number: " & _
                Err.Number.ToString & "" & _
                vbCrLf & vbCrLf & _
                "Exception Information :" & _
                exp.ToString(), "Exception", _
                 MessageBoxButtons.OK, _
                 MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Stops the sync timer first, so no 820 frame follows the z frame, then returns the buttons
    ''' and tmrMain to their pre-connect state.
    ''' </summary>
    Private Sub btnDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisconnect.Click
        Try

            If Not IsNothing(m_checkSyncTimer) Then
                m_checkSyncTimer.Enabled = False
                m_checkSyncTimer.Dispose()
            End If

            ' The z frame is written only when a product code is shown.
            If Not String.IsNullOrEmpty(txtProductCode.Text) Then

                Dim str3 As String

                str3 = Chr(2) & "z" & Chr(3)
                Dim datasend As Byte() = Encoding.Unicode.GetBytes(str3)
                m_myNetworkStream.Write(datasend, 0, datasend.Length)
            End If


            ' After m_blnStartGettingWeight is cleared, the UI thread blocks for two seconds
            ' before the buttons change.
            m_blnStartGettingWeight = False
            Thread.Sleep(2000)
            btnConnect.Visible = True
            btnDisconnect.Visible = False
            btnSend.Visible = False
            btnSendUpdate.Visible = False


            tmrMain.Enabled = False
            tmrMain.Interval = 3000
            tmrMain.Stop()

            ' Clearing the reference lets btnConnect_Click start a new listener thread on
            ' reconnect; the old thread itself is not stopped here.
            m_ThreadGetWeight = Nothing


        Catch exp As Exception

            Dim intErrNo As Integer = Err.Number
            MessageBox.Show("Exception Number: " & _
                Err.Number.ToString & "" & _
                vbCrLf & vbCrLf & _
                "Exception Information :" & _
                exp.ToString(), "Exception", _
                 MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the form and copies the offsets and tare into globals, then downloads the product
    ''' fields. It then writes the 826 frame and the 824 frame twice before re-arming the timers.
    ''' </summary>
    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click

        Try

            Try
                ' A config code of "0", an empty code or any non-numeric text is rejected; Or
                ' evaluates all three tests, and none of them throws.
                If txtCustomerCode.Text = "0" Or IsNumeric(txtCustomerCode.Text) = False Or txtCustomerCode.Text = "" Then

                    MsgBox("Config Code not Selected, Please Update Config Code and Try Again!", MsgBoxStyle.Exclamation, "Config Code Error")

                Else

                    Try
                        ' A parse failure shows a message and exits; Exit Sub inside the outer Try
                        ' still runs its Finally block, which re-enables the buttons.
                        g_intCurrentPackOnDateOffset = Integer.Parse(txtPackOnDateOffSet.Text.Trim()) 'added as part of v8.5 for espera dbc version
                    Catch ex As Exception
                        MessageBox.Show("Invalid Package On Date Offset. Please re-enter it.")
                        Exit Sub
                    End Try

                    Try

                        g_intFinalOffset = Integer.Parse(txtPackageOffset.Text.Trim())
                        ' The final offset is the package offset plus the pack-on date offset, for
                        ' example 3 + 2 = 5.
                        g_intFinalOffset = g_intFinalOffset + g_intCurrentPackOnDateOffset 'added as part of v8.5 for espera dbc version

                    Catch ex As Exception
                        MessageBox.Show("Invalid Offset. Please re-enter it.")
                        Exit Sub
                    End Try

                    If txtPackTare.Text = "" Then
                        g_sngCurrentTareWeight = 0
                    Else
                        ' CSng throws on non-numeric tare text, which lands in the inner Catch
                        ' after both offsets are already stored.
                        g_sngCurrentTareWeight = CSng(txtPackTare.Text)
                    End If


                    lblPrompt.Text = "Please Wait Sending Data To Espera ... "
                    lblPrompt.Visible = True

                    ' Both send buttons are disabled so a second click cannot start another
                    ' download during the waits below.
                    btnSend.Enabled = False
                    btnSendUpdate.Enabled = False

                    ' Default packing values are applied for the product code and this computer
                    ' before the download.
                    If Not String.IsNullOrEmpty(txtProductCode.Text) Then SetProductDefaultValuesForEsperaMachineProductPacking(txtProductCode.Text, GetDomainComputer)

                    DownloadProductToEsperaFieldsOverride(g_lngCurrentEsperaCode)

                    ' Holds this handler for five seconds after the download, before any frame is
                    ' written.
                    DelaymSeconds(5000)

                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
                    lblPrompt.Visible = False

                    'disable the timer to avoid it interfering with the start of the schedule (6am)
                    m_checkSyncTimer.Enabled = False

                    ' GetProductCode resets g_intCurrentPacksCarton to 0, so the 826/824 frames go
                    ' out only after something sets it to a non-zero value. On this branch the
                    ' sync timer is switched back on right after the message.
                    If g_intCurrentPacksCarton = 0 Then
                        'not allowed to have zero cases per pack
                        MsgBox("Cartons Per Pack Cannot Be Zero, Please Update Setup Data and Try Again!", MsgBoxStyle.Exclamation, "Cartons Per Pack Error")
                        ' This branch re-enables the timer without setting its interval, unlike
                        ' the other branch.
                        m_checkSyncTimer.Enabled = True

                    Else


                        If Not String.IsNullOrEmpty(txtProductCode.Text) Then


                            Dim str3 As String

                            ' The 826 frame text is fixed; only the 824 frame carries data.
                            str3 = Chr(2) & "826[0]1|S\" & Chr(3)
                            Dim datasend As Byte() = Encoding.Unicode.GetBytes(str3)
                            m_myNetworkStream.Write(datasend, 0, datasend.Length)

                            DelaymSeconds(1000) 'to give time to process above 826 string

                            ' With g_lngCurrentEsperaCode = 1234, the frame text between Chr(2)
                            ' and Chr(3) is 824[0]1|\1[1]0|1234\1[1]1|0\824[0]0|\, with the code
                            ' written in decimal and no padding.
                            str3 = Chr(2) & "824[0]1|\1[1]0|" & g_lngCurrentEsperaCode.ToString & "\1[1]1|0\824[0]0|\" & Chr(3)
                            Dim datasend1 As Byte() = Encoding.Unicode.GetBytes(str3)
                            m_myNetworkStream.Write(datasend1, 0, datasend1.Length)

                            DelaymSeconds(1000) 'to give time to process above 824 string

                            'NOW SEND THE 824 MESSAGE AGAIN TO TRIGGER OUT ORACLE CODE AND CARTON NO. 
                            m_myNetworkStream.Write(datasend1, 0, datasend1.Length)


                            Try
                                'Log the data sending
                                m_ThreadLog = New Threading.Thread(AddressOf m_clsWriteLog.WriteLog)
                                ' The shared clsWriteLog fields are set after the thread object is
                                ' created but before Start is called.
                                clsWriteLog.strFilePath = ConfigurationManager.AppSettings("LogFilePath").ToString
                                ' str3 now holds the 824 frame, so only that frame is logged, not
                                ' the 826.
                                clsWriteLog.strLogDetails = "[" & Format(Now, "HH:mm:ss.ff") & "]RX : " & str3
                                clsWriteLog.blnIsSender = True
                                ' Each send starts its own log thread, and m_ThreadLog is
                                ' overwritten every time.
                                m_ThreadLog.Start()
                            Catch exp As Exception
                                Dim intErrNo As Integer = Err.Number
                                MessageBox.Show("Exception Number: " & _
                                    Err.Number.ToString & "" & _
                                    vbCrLf & vbCrLf & _
                                    "Exception Information :" & _
                                    exp.ToString(), "Exception", _
                                     MessageBoxButtons.OK, _
                                     MessageBoxIcon.Error)
                            End Try
                        End If


                        ' The interval is set again before the timer is re-enabled.
                        m_checkSyncTimer.Interval = 8000

                        m_checkSyncTimer.Enabled = True

                    End If


                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
                    ' tmrMain is restarted at 2000 ms only if it is stopped, so a running tmrMain
                    ' keeps its current interval.
                    If tmrMain.Enabled = False Then
                        tmrMain.Enabled = True
                        tmrMain.Interval = 2000
                        tmrMain.Start()
                    End If


                End If

            Catch exp As Exception
                Dim intErrNo As Integer = Err.Number
                MessageBox.Show("Exception Number: " & _
                    Err.Number.ToString & "" & _
                    vbCrLf & vbCrLf & _
                    "Exception Information :" & _
                    exp.ToString(), "Exception", _
                     MessageBoxButtons.OK, _
                     MessageBoxIcon.Error)
            End Try


        Finally
            'ensure buttons back to visible if exception has occured!
            btnSend.Enabled = True
            ' Runs on every exit, including the Exit Sub paths and handled errors, so the buttons
            ' and prompt never stay disabled or shown.
            btnSendUpdate.Enabled = True
            lblPrompt.Visible = False
        End Try


    End Sub


    ''' <summary>
    ''' Uses the same validation and frame sequence as btnSend_Click, but first downloads the single
    ''' product by g_strCurrentProductCode. After each of its two downloads it waits on the
    ''' machine's file share instead of using a fixed five seconds.
    ''' </summary>
    Private Sub btnSendUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendUpdate.Click

        Try

            Try
                If txtCustomerCode.Text = "0" Or IsNumeric(txtCustomerCode.Text) = False Or txtCustomerCode.Text = "" Then

                    MsgBox("Config Code not Selected, Please Update Config Code and Try Again!", MsgBoxStyle.Exclamation, "Config Code Error")

                Else

                    Try
                        g_intCurrentPackOnDateOffset = Integer.Parse(txtPackOnDateOffSet.Text.Trim()) 'added as part of v8.5 for espera dbc version
                    Catch ex As Exception
                        MessageBox.Show("Invalid Package On Date Offset. Please re-enter it.")
                        Exit Sub
                    End Try

                    Try

                        g_intFinalOffset = Integer.Parse(txtPackageOffset.Text.Trim())
                        g_intFinalOffset = g_intFinalOffset + g_intCurrentPackOnDateOffset 'added as part of v8.5 for espera dbc version

                    Catch ex As Exception
                        MessageBox.Show("Invalid Offset. Please re-enter it.")
                        Exit Sub
                    End Try

                    If txtPackTare.Text = "" Then
                        g_sngCurrentTareWeight = 0
                    Else
                        g_sngCurrentTareWeight = CSng(txtPackTare.Text)
                    End If

                    lblPrompt.Text = "Please Wait Sending Data To Espera ... "
                    lblPrompt.Visible = True

                    btnSend.Enabled = False
                    btnSendUpdate.Enabled = False

                    If Not String.IsNullOrEmpty(txtProductCode.Text) Then SetProductDefaultValuesForEsperaMachineProductPacking(txtProductCode.Text, GetDomainComputer)

                    ' Uses g_strCurrentProductCode, set by GetProductCode, while the field
                    ' override below uses g_lngCurrentEsperaCode.
                    DownloadProductSingleToEspera(g_strCurrentProductCode)
                    DelaymSeconds(1000)

                    Dim strPathName As String
                    ' The clnIPAddress setting is placed between the leading \\ and the fixed
                    ' share folders to form a UNC path.
                    strPathName = "\\" & System.Configuration.ConfigurationManager.AppSettings("clnIPAddress") & "\Espera\EST\DatabaseCsvFiles"

                    ' Waits in 500 ms steps while the file check on the machine's share still
                    ' reports a file. The wait ends when the check returns False or throws, or
                    ' after the device timeout, and any exception is treated as done.
                    Dim dtmWaitUntil As DateTime = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
                    Do
                        Try

                            ' AndAlso checks the deadline only after DoesEsperaFileExist returns
                            ' True; with a 30-second timeout, each loop waits at most about 30
                            ' seconds plus one last 500 ms step.
                            If DoesEsperaFileExist(strPathName) AndAlso DateTime.Now < dtmWaitUntil Then
                                DelaymSeconds(500)
                            Else
                                'Exit loop if file not found
                                Exit Do
                            End If
                        Catch ex As Exception

                            Exit Do
                        End Try
                    Loop

                    DelaymSeconds(2000) 'added to ensure pack fields are not erased by downloading 838 prior to 838 download completion

                    DownloadProductToEsperaFieldsOverride(g_lngCurrentEsperaCode)
                    ' A fresh deadline is taken, so the second wait gets its own full timeout
                    ' rather than what remains of the first.
                    dtmWaitUntil = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
                    Do
                        Try

                            If DoesEsperaFileExist(strPathName) AndAlso DateTime.Now < dtmWaitUntil Then
                                DelaymSeconds(500)
                            Else
                                'Exit loop if file not found
                                Exit Do
                            End If
                        Catch ex As Exception

                            Exit Do
                        End Try
                    Loop

                    ' When both waits end at once, the fixed delays in this handler add up to 1000
                    ' + 2000 + 2000 = 5000 ms, the same total as btnSend_Click.
                    DelaymSeconds(2000)

                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
                    lblPrompt.Visible = False

                    'disable the timer to avoid it interfering with the start of the schedule (6am)
                    m_checkSyncTimer.Enabled = False

                    ' g_intCurrentPacksCarton is checked after the downloads, so a zero value is
                    ' found only after product data has already gone to the machine.
                    If g_intCurrentPacksCarton = 0 Then
                        'not allowed to have zero cases per pack
                        MsgBox("Cartons Per Pack Cannot Be Zero, Please Update Setup Data and Try Again!", MsgBoxStyle.Exclamation, "Cartons Per Pack Error")
                        m_checkSyncTimer.Enabled = True

                    Else


                        If Not String.IsNullOrEmpty(txtProductCode.Text) Then


                            Dim str3 As String

                            str3 = Chr(2) & "826[0]1|S\" & Chr(3)
                            Dim datasend As Byte() = Encoding.Unicode.GetBytes(str3)
                            m_myNetworkStream.Write(datasend, 0, datasend.Length)

                            DelaymSeconds(1000) 'to give time to process above 826 string

                            ' Same 824 frame as in btnSend_Click, built from
                            ' g_lngCurrentEsperaCode as it stands after the downloads.
                            str3 = Chr(2) & "824[0]1|\1[1]0|" & g_lngCurrentEsperaCode.ToString & "\1[1]1|0\824[0]0|\" & Chr(3)
                            Dim datasend1 As Byte() = Encoding.Unicode.GetBytes(str3)
                            m_myNetworkStream.Write(datasend1, 0, datasend1.Length)

                            DelaymSeconds(1000) 'to give time to process above 824 string

                            'NOW SEND THE 824 MESSAGE AGAIN TO TRIGGER OUT ORACLE CODE AND CARTON NO. 
                            m_myNetworkStream.Write(datasend1, 0, datasend1.Length)

                            Try
                                'Log the data sending
                                m_ThreadLog = New Threading.Thread(AddressOf m_clsWriteLog.WriteLog)
                                clsWriteLog.strFilePath = ConfigurationManager.AppSettings("LogFilePath").ToString
                                ' Only the 824 frame is logged, because str3 was reassigned after
                                ' the 826 frame.
                                clsWriteLog.strLogDetails = "[" & Format(Now, "HH:mm:ss.ff") & "]RX : " & str3
                                clsWriteLog.blnIsSender = True
                                m_ThreadLog.Start()
                            Catch exp As Exception
                                Dim intErrNo As Integer = Err.Number
                                MessageBox.Show("Exception Number: " & _
                                    Err.Number.ToString & "" & _
                                    vbCrLf & vbCrLf & _
                                    "Exception Information :" & _
                                    exp.ToString(), "Exception", _
                                     MessageBoxButtons.OK, _
                                     MessageBoxIcon.Error)
                            End Try
                        End If

                        ' Re-arms the sync timer at 8000 ms once all frames are written.
                        m_checkSyncTimer.Interval = 8000
                        m_checkSyncTimer.Enabled = True

                    End If

                    btnSend.Enabled = True
                    btnSendUpdate.Enabled = True
                    If tmrMain.Enabled = False Then
                        tmrMain.Enabled = True
                        tmrMain.Interval = 2000
                        tmrMain.Start()
                    End If

                End If

            Catch exp As Exception
                Dim intErrNo As Integer = Err.Number
                MessageBox.Show("Exception Number: " & _
                    Err.Number.ToString & "" & _
                    vbCrLf & vbCrLf & _
                    "Exception Information :" & _
                    exp.ToString(), "Exception", _
                     MessageBoxButtons.OK, _
                     MessageBoxIcon.Error)
            End Try

        Finally
            'ensure buttons back to visible if exception has occured!
            btnSend.Enabled = True
            ' Runs on every exit, including the Exit Sub paths, so the buttons never stay
            ' disabled.
            btnSendUpdate.Enabled = True
            lblPrompt.Visible = False
        End Try

    End Sub
    ''' <summary>
    ''' Clicking the product code box opens the keyboard selection through
    ''' SelectProductCodeByKeyboard.
    ''' </summary>
    Private Sub txtProductCode_Click(sender As Object, e As EventArgs) Handles txtProductCode.Click

        Call SelectProductCodeByKeyboard()

    End Sub

    ''' <summary>
    ''' Resets the pack counts and shows frmKeyboard. On OK with an active code it stores that code
    ''' as the current product and fills the labels; an inactive code or a cancel clears the product
    ''' display.
    ''' </summary>
    Private Sub GetProductCode()

        Try

            ' Items per pack and packs per carton are reset before the dialog opens, so even a
            ' cancelled selection leaves g_intCurrentPacksCarton at 0 and the send handlers refuse
            ' to write frames.
            txtItemsPerPack.Text = "1"  'reset to 1 item per pack
            g_intCurrentPacksCarton = 0 'added as part of v8.6 for espera changes
            g_intCurrentItemsPerPacks = 1

            Dim frm As New frmKeyboard
            Try

            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The active check and the stored code both use
                ' clsMethods.AddleadingZeros(g_strKeyboard, 4), while txtProductCode shows the
                ' entry as typed; an inactive code clears g_strKeyboard so the invalid branch
                ' runs.
                If CheckProductCodeActive(clsMethods.AddleadingZeros(g_strKeyboard, 4)) = False Then g_strKeyboard = ""
                If g_strKeyboard <> "" Then
                    'save current product 
                    g_strCurrentProductCode = clsMethods.AddleadingZeros(g_strKeyboard, 4)
                    txtProductCode.Text = g_strKeyboard
                    lblProductDescription.Text = GetProductDescription(g_strCurrentProductCode)
                    ' The label shows g_lngCurrentEsperaCode as it stands after
                    ' GetProductDescription returns.
                    lblProductCodeEspera.Text = "Espera Product Code " & g_lngCurrentEsperaCode.ToString
                Else
                    txtProductCode.Text = ""
                    lblProductDescription.Text = ""
                    lblProductCodeEspera.Text = ""
                    g_strCurrentProductRetailReadyDescription = ""
                    MsgBox("Product code is invalid." & vbCrLf & "Please enter a new product code and try again.", MsgBoxStyle.Exclamation, "Data Entry Error")
                End If
            Else
                ' A cancelled dialog clears the same fields as the invalid branch but shows no
                ' message.
                txtProductCode.Text = ""
                lblProductDescription.Text = ""
                lblProductCodeEspera.Text = ""
                g_strCurrentProductRetailReadyDescription = ""
            End If


            Finally
                ' The dialog is disposed whether or not an exception occurred.
                frm.Dispose()
            End Try


        Catch exp As Exception

            Dim intErrNo As Integer = Err.Number
            MessageBox.Show("Exception Number: " & _
                Err.Number.ToString & "" & _
                vbCrLf & vbCrLf & _
                "Exception Information :" & _
                exp.ToString(), "Exception", _
                 MessageBoxButtons.OK, _
                 MessageBoxIcon.Error)
        End Try

    End Sub


End Class
