Imports System.IO.Ports
Imports System.Threading
Imports Valtatia.Barcoding
Imports Valtatia.BarcodeScanning
Imports Valtatia.Logging
Imports Infragistics.Win.UltraWinGrid
Imports SimpleIO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the scheduled product download from a form timer at most once a day, then records the
    ''' sync time in the app settings and shows it in the window title.
    ''' </summary>
    Public Delegate Sub SetTextCallback(ByVal [text] As String)
    Public Delegate Sub ThreadRXDataEventHandler(ByVal strDataRX As String)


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

    Private Sub tmrSchedule_Tick(sender As Object, e As EventArgs) Handles tmrSchedule.Tick
        Try
            ' The timer is stopped while a tick runs, so a long download cannot start a second
            ' tick. The Finally block turns it on again on every path.
            tmrSchedule.Enabled = False
            If g_blnSyncSchedule = True Then
                Dim dateNow = DateTime.Now.ToString("hh:mm tt")
                ' If LastSynced is not in exactly this format, ParseExact throws, and the Catch
                ' logs it and skips this tick.
                Dim dateLastSync As DateTime = DateTime.ParseExact(g_AppSettings.LastSynced, "dd/MM/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.CurrentCulture)

                ' Both tests must pass. For example, with the schedule at "06:30 AM" and a last
                ' sync yesterday, the download runs. Later ticks that day see today's date and
                ' skip.
                If dateNow = g_strScheduleTime And
                 DateTime.Now.ToString("dd/MM/yyyy") <> dateLastSync.ToString("dd/MM/yyyy") Then

                    DownloadProductToEspera()


                    ' This is saved in the same format that ParseExact reads above.
                    g_AppSettings.LastSynced = DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt")
                    g_AppSettings.SaveSettings()

                    Me.Text =
                         "PCS - Espera Interface     Version: " + Application.ProductVersion +
                          "       Last Synced: " + g_AppSettings.LastSynced
                End If
            End If

        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("Scheduled sync failed: " & ex.ToString())
        Finally
            tmrSchedule.Enabled = True
        End Try
    End Sub


    Private Sub m_checkSyncTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles m_checkSyncTimer.Elapsed

    End Sub
End Class
