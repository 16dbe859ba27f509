' Handles the form's buttons and timer for sending the selected product to the machine, toggling
' printer bypass, feeding test data, keeping the order line locked and logging out.
' btnSendUpdate_Click checks the form and copies the active grid row and text boxes into shared g_
' globals, which the download calls that follow rely on. It then runs a fixed order of steps:
' update the production record, set product defaults, download the product, wait, download field
' overrides, wait again, and write framed commands to m_myNetworkStream. Afterwards it rearms
' m_checkSyncTimer and tmrMain.
Imports System.Configuration
Imports System.Net.Sockets
Imports System.Threading
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmPickOrderByProduct_V1
    Inherits Form

    ''' <summary>
    ''' Each member has an explicit number, so reordering or adding members does not change existing
    ''' values.
    ''' </summary>
    Private Enum acAction
        Initialise = 1
        Alive = 2
        Custom = 3
        EsperaDetails = 4
        Insert = 5
        Update = 6
        Select_ = 7
        Delete = 8
        Request_PID = 9
        Start_PID = 10
        Stop_PID = 11
    End Enum

    Private Sub btnSendUpdate_Click(sender As Object, e As EventArgs) Handles btnSendUpdate.Click
        Dim intLocalSMSID As Integer = 0
        Try
            ' Rejects "0", empty and non-numeric codes, because the code is later passed through
            ' CInt to UpdateCompanyProduction.
            If txtCustomerCode.Text = "0" Or IsNumeric(txtCustomerCode.Text) = False Or txtCustomerCode.Text = "" Then
                MsgBox("Config Code not Selected, Please Update Config Code and Try Again!", MsgBoxStyle.Exclamation, "Config Code Error")
                Exit Sub
            End If
            ' Any failure reading the active row, such as no row being selected, ends the send
            ' here.
            Try
                g_lngCurrentCustomerSMSID = CLng(grdPendingOrderDetails.ActiveRow.Cells(1).Value)
                g_strCurrentCustomerSMS = CStr(grdPendingOrderDetails.ActiveRow.Cells(2).Value)
                Dim intTrayQty As Integer = CInt(grdPendingOrderDetails.ActiveRow.Cells(3).Value)
                intLocalSMSID = CInt(grdPendingOrderDetails.ActiveRow.Cells(4).Value)
                ' Remaining trays is the difference of cells 3 and 4; for example, a tray quantity
                ' of 10 with cell 4 at 3 gives 7.
                g_intNumOfRemainingTrays = intTrayQty - intLocalSMSID
            Catch ex As Exception
                MessageBox.Show("Invalid Company. Please select it.")
                Exit Sub
            End Try
            Try
                ' Integer.Parse throws on empty or non-numeric text, which the Catch below
                ' reports. Zero parses but is rejected separately.
                g_intCurrentPacksCarton = Integer.Parse(txtPacksPerCarton.Text.Trim)
                If g_intCurrentPacksCarton = 0 Then
                    MessageBox.Show("Please re-enter Pack per Carton.")
                    Exit Sub
                End If
            Catch ex As Exception
                MessageBox.Show("Invalid Pack per Carton. Please re-enter it.")
                Exit Sub
            End Try
            Try
                g_intCurrentPackOnDateOffset = 0
            Catch ex As Exception
                MessageBox.Show("Invalid Package On Date Offset. Please re-enter it.")
                Exit Sub
            End Try
            Try
                ' The date offset was just set to 0, so the final offset equals the typed value;
                ' for example, "5" gives 5.
                g_intFinalOffset = Integer.Parse(txtPackageOffset.Text.Trim)
                g_intFinalOffset += g_intCurrentPackOnDateOffset
            Catch ex As Exception
                MessageBox.Show("Invalid Offset. Please re-enter it.")
                Exit Sub
            End Try
            Try
                g_strCurrentCustomerSMS = CStr(grdPendingOrderDetails.ActiveRow.Cells(2).Value)
            Catch ex As Exception
            End Try

            ' An empty tare box means zero. Non-numeric text makes CSng throw, which the outer
            ' Catch reports.
            If txtPackTare.Text = "" Then
                g_sngCurrentTareWeight = CSng(0)
            Else
                g_sngCurrentTareWeight = CSng(txtPackTare.Text)
            End If

            lblPrompt.Text = "Please Wait Sending Data To Espera ... "
            lblPrompt.ForeColor = Color.Red
            lblPrompt.BackColor = System.Drawing.SystemColors.Control
            lblPrompt.Visible = True
            ' Both send buttons stay disabled during the long blocking sequence. The Finally block
            ' re-enables them on every exit path.
            btnSend.Enabled = False
            btnSendUpdate.Enabled = False

            ' The production record is updated before any download, so the machine receives data
            ' for the code that was just saved.
            UpdateCompanyProduction(GetDomainComputer(), g_strCurrentProductCode, g_lngCurrentCustomerSMSID, CInt(txtCustomerCode.Text), g_intLabelFormatID)

            If Not String.IsNullOrEmpty(txtProductCode.Text) Then
                SetProductDefaultValuesForEsperaMachineProductPacking(txtProductCode.Text, GetDomainComputer)
            End If

            DownloadProductSingleToEspera(g_strCurrentProductCode)

            ' A fixed one-second pause gives the product download time to place its file before
            ' the polling starts.
            DelaymSeconds(1000)

            ' The share path is built from the clnIPAddress app setting, so both waits below poll
            ' that host.
            Dim strDestinationFile As String = "\\" & ConfigurationManager.AppSettings("clnIPAddress") & "\Espera\EST\DatabaseCsvFiles"
            ' Polls every 500 ms while the file exists in the machine's share, and stops when it
            ' is gone, the check throws or the device timeout is up. The next download starts
            ' only after this one.
            Dim dtmWaitUntil As DateTime = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
            Do
                Try
                    If DoesEsperaFileExist(strDestinationFile) AndAlso DateTime.Now < dtmWaitUntil Then
                        DelaymSeconds(500)
                    Else
                        Exit Do
                    End If
                Catch ex As Exception
                    Exit Do
                End Try
            Loop

            ' A further two-second pause follows even after the file is gone, before the next
            ' download is started.
            DelaymSeconds(2000)

            DownloadProductToEsperaFieldsOverride(g_lngCurrentEsperaCode)

            ' The deadline is reset, so the second wait gets its own full device timeout rather
            ' than what is left of the first.
            dtmWaitUntil = DateTime.Now.AddSeconds(g_intDeviceConnectionTimeout)
            Do
                Try
                    If DoesEsperaFileExist(strDestinationFile) AndAlso DateTime.Now < dtmWaitUntil Then
                        DelaymSeconds(500)
                    Else
                        Exit Do
                    End If
                Catch ex As Exception
                    Exit Do
                End Try
            Loop
            DelaymSeconds(2000)

            btnSend.Enabled = True
            btnSendUpdate.Enabled = True
            lblPrompt.Visible = False
            m_checkSyncTimer.Enabled = False
            ' When packs per carton is zero, no command is sent and the sync timer is left off.
            If g_intCurrentPacksCarton = 0 Then
                MsgBox("Cartons Per Pack Cannot Be Zero, Please Update Setup Data and Try Again!", MsgBoxStyle.Exclamation, "Cartons Per Pack Error")
            Else
                'Send start production command
                If Not String.IsNullOrEmpty(txtProductCode.Text) Then
                    ' Each packet is wrapped in STX and ETX control characters (Chr(2) and Chr(3))
                    ' and encoded as UTF-16, so each character becomes two bytes on the stream.
                    Dim strDataERM As String = Chr(2) & "826[0]1|S\" & Chr(3)
                    Dim bytesDataERM() As Byte = System.Text.Encoding.Unicode.GetBytes(strDataERM)
                    m_myNetworkStream.Write(bytesDataERM, 0, bytesDataERM.Length)
                    DelaymSeconds(1000)

                    ' This packet embeds g_lngCurrentEsperaCode and is written twice, one second
                    ' apart.
                    strDataERM = Chr(2) & "824[0]1|\1[1]0|" & g_lngCurrentEsperaCode.ToString & "\1[1]1|0\824[0]0|\" & Chr(3)
                    Dim bytesDataERM2() As Byte = System.Text.Encoding.Unicode.GetBytes(strDataERM)
                    m_myNetworkStream.Write(bytesDataERM2, 0, bytesDataERM2.Length)
                    DelaymSeconds(1000)
                    m_myNetworkStream.Write(bytesDataERM2, 0, bytesDataERM2.Length)
                    Try
                        ' The log text and path are set on shared clsWriteLog members before
                        ' Start, so the new thread sees them. A failure here shows an error but
                        ' the send carries on.
                        m_ThreadLog = New Thread(AddressOf m_clsWriteLogThread.WriteLog)
                        clsWriteLog.strFilePath = ConfigurationManager.AppSettings("LogFilePath").ToString
                        clsWriteLog.strLogDetails = "[" & Format(Now, "HH:mm:ss.ff") & "]" & "RX : " & strDataERM
                        clsWriteLog.blnIsSender = True
                        m_ThreadLog.Start()
                    Catch exp As Exception
                        MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & _
                    "Exception Information :" & exp.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If

                ' The sync timer was disabled earlier in this method and is restarted here at 8
                ' seconds, only after the commands are sent.
                m_checkSyncTimer.Interval = 8000
                m_checkSyncTimer.Enabled = True
            End If

            btnSend.Enabled = True
            btnSendUpdate.Enabled = True
            ' tmrMain is only started when it is not already running, so a running timer keeps its
            ' current interval.
            If tmrMain.Enabled = False Then
                tmrMain.Enabled = True
                tmrMain.Interval = 2000
                tmrMain.Start()
            End If
        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & _
                            "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' This runs on every path, including the Exit Sub returns during validation, so the
            ' form is never left with its buttons disabled.
            btnSend.Enabled = True
            btnSendUpdate.Enabled = True

            lblPrompt.Visible = False
        End Try
    End Sub

    Private Sub btnBypassFirstPrinter_Click(sender As Object, e As EventArgs) Handles btnBypassFirstPrinter.Click
        ' The button caption holds the toggle state, and g_blnBypass1stPrinter is kept in step
        ' with it. Changing the caption text elsewhere would break the toggle.
        If btnBypassFirstPrinter.Text = "BYPASS PRINTER OFF" Then
            btnBypassFirstPrinter.Text = "BYPASS PRINTER ON"
            g_blnBypass1stPrinter = True
            btnBypassFirstPrinter.BackColor = System.Drawing.Color.Red
        Else
            btnBypassFirstPrinter.Text = "BYPASS PRINTER OFF"
            g_blnBypass1stPrinter = False
            btnBypassFirstPrinter.BackColor = System.Windows.Forms.Control.DefaultBackColor
        End If
    End Sub

    Private Delegate Sub RefreshProductsOrdersGrid_Delegate()
    Private Delegate Sub RefreshOrdersDetailsGrid_Delegate()
    Public Delegate Sub SetTextCallback(text As String)

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        RefreshOrdersDetailsGrid()
    End Sub

    Private Sub btnTest2_Click(sender As Object, e As EventArgs) Handles btnTest2.Click
        ' Builds a fixed framed packet and passes it to ProcesPacket as if it had been received,
        ' so packet handling can be exercised without a connection.
        Dim strTestPacket As String = Chr(2) & "99[8]0|0\" &
                                      "99[7]0|41043\" &
                                      "1[1]0|1710810\" &
                                      "1[1]1|0\" &
                                      "1[2]0| 0.00\" &
                                      "1[5]0| 1.500\" &
                                      "1[6]0| 5.99\" &
                                      "3[0]1|9\" &
                                      "17[0]3|0\" &
                                      "11[1]17|10000\" &
                                      "11[1]18|10000\" &
                                      "11[3]7|0\" &
                                      "1[0]5|20144403\" &
                                      "99[8]17|0\" &
                                      "1[51]0|0\" &
                                      "1[3]0|0\" &
                                      "1[12]0|02.08.18\" &
                                      "1[12]1|14.Aug.2018\" &
                                      "1[12]2|\" &
                                      "1[12]9|02.Aug.2018\" &
                                      "1[13]0|25\" &
                                      "99[0]0|\" &
                                      Chr(3)

        ProcesPacket(strTestPacket)
    End Sub

    Private Sub tmrLockingOrder_Tick(sender As Object, e As EventArgs) Handles tmrLockingOrder.Tick
        Try
            ' The timer is stopped while KeepLockingCurrentOrderLineItem runs. Because the Finally
            ' block restarts it and exceptions are swallowed, a failing call does not end the
            ' locking ticks.
            tmrLockingOrder.Enabled = False

            KeepLockingCurrentOrderLineItem()
        Catch ex As Exception
        Finally
            tmrLockingOrder.Enabled = True
        End Try
    End Sub

    Private Sub btnLogout_Click(sender As Object, e As EventArgs) Handles btnLogout.Click
        Try
            ' An open connection is closed through the disconnect handler before the login dialog
            ' is shown.
            If m_blnConnection Then
                btnDisconnect_Click(Nothing, Nothing)
            End If
            ' The Using block disposes the dialog, and the form title is refreshed only when the
            ' login returns OK.
            Using _frmOperatorLogin As New frmOperatorLoginV2
                If _frmOperatorLogin.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    SetFormText()
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

End Class
