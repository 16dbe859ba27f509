' Connects to, stops and disconnects from the labeller machine, choosing the protocol by
' g_AppInterfaceMode, and sets the sorting-mode and packing-mode buttons. ConnectToLabellerMachine
' opens the PC-side port where the mode needs one and then connects the matching client, while
' StopConveyor sends that mode's stop command through the same clients. DoDisconnect tears the
' link down and puts the buttons back into their not-connected state. Each routine reads the
' shared mode setting and the per-mode client fields.
Imports System.Threading
Imports System.Exception
Imports System.Net.Sockets
Imports Valtatia.Logging
Imports Valtatia.Barcoding
Imports System.Drawing
Imports System.Drawing.Printing

Partial Public Class frmMain_V2
    Inherits System.Windows.Forms.Form

#Region " Global Variables "

#End Region

#Region " Methods "

    ''' <summary>
    ''' A stop is sent only while m_blnLabellerMachineConnected is true, but the product and carton
    ''' group boxes are re-enabled either way, so the menus unlock even when nothing is connected.
    ''' </summary>
    Private Sub StopConveyor()
        Try
            If m_blnLabellerMachineConnected Then
                SetLabelPrompText(m_constSTOPPING_CONVEYOR_LABELLER_MACHINE)
                Threading.Thread.Sleep(20)
                Select Case g_AppInterfaceMode
                    Case ApplicationInterfaceMode.Espera
                        SendData(clsEsperaListener.Action.Stop_PID, "", "")
                    Case ApplicationInterfaceMode.Dibal
                        ' The Dibal and Worldview clients are used only once they exist; if the
                        ' field is Nothing, no stop is sent for that mode.
                        If m_clsDibalClient IsNot Nothing Then
                            m_clsDibalClient.StopLabelling()
                        End If
                    Case ApplicationInterfaceMode.Worldview
                        If m_clsWordviewClient IsNot Nothing Then
                            m_clsWordviewClient.SendData(clsWordViewHelper.GetStartStopInfeedXML(False, -1))
                        End If
                    Case ApplicationInterfaceMode.Custom
                        SetLabelPrompText(m_constSTOPPING_CONVEYOR_LABELLER_MACHINE)
                        If g_blnEnableBizerbaCheckweigher Then
                            ' Passing False to StartConveyor asks the Bizerba checkweigher to stop
                            ' rather than start.
                            m_clsBizerbaClientMaster.StartConveyor(False)
                        End If

                        If g_blnEnableL310OPC Then
                            clsOPCHelper.StartStopConveyor(m_clsOPCClient, False)
                            ' Blocks the calling thread for the configured number of seconds; for
                            ' example, a setting of 3 gives Sleep(3000).
                            Threading.Thread.Sleep(g_intEsperaCallingPIDDelayInSeconds * 1000)
                        End If

                    ' Bizerba and Atria have no stop action here; for them only the prompt is
                    ' shown and then cleared.
                    Case ApplicationInterfaceMode.Bizerba
                    Case ApplicationInterfaceMode.Atria
                End Select
                SetLabelPrompText("")
            End If
            gbxProductSelection.Enabled = True
            gbxCartonMenu.Enabled = True

        Catch ex As Exception
            ' The error is shown and not rethrown, and Finally still clears the prompt, so callers
            ' carry on normally.
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        Finally
            SetLabelPrompText("")
        End Try
    End Sub

    Private Sub DoDisconnect()
        Try
            DisconnectToLabellerMachine()

            ' These button resets run only if DisconnectToLabellerMachine returns without
            ' throwing; after an error the buttons keep their connected state.
            btnConnect.Visible = True
            btnSend.Visible = False
            btnSendUpdate.Visible = False
            btnStop.Visible = False
            btnConnect.Text = "Connect"

        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try

    End Sub

    Private Sub LoadEsperaSortingMode()
        ' A sorting mode ID of 1 means out-of-limit sorting with a gold button. Any other ID gives
        ' a green button whose text depends on whether min/max rejection is enabled.
        If g_intEsperaSortingModeID = 1 Then
            btnSortingMode.Text = m_strConstSORTINGMODE_OUT_OF_LIMIT
            btnSortingMode.BackColor = Color.Gold
        Else
            If g_blnEnableMinMaxRejection Then
                btnSortingMode.Text = m_strConstSORTINGMODE_WITHIN_LIMIT
            Else
                btnSortingMode.Text = m_strConstSORTINGMODE_DISABLED
            End If
            btnSortingMode.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub SwitchPackingMode(ByVal blnPackingMode As Boolean)
        ' True selects tray mode. False selects carton mode and also sets g_blnEsperaItemMode to
        ' True, which the tray branch leaves unchanged.
        If blnPackingMode Then
            btnSwitchPackingMode.Text = "TRAY MODE"
            btnSwitchPackingMode.BackColor = Color.Cyan
        Else
            btnSwitchPackingMode.Text = "CARTON MODE"
            btnSwitchPackingMode.BackColor = Color.LightSalmon
            g_blnEsperaItemMode = True
        End If
    End Sub

    Private Sub ConnectToLabellerMachine()
        Log.LogInfo("Connecting to Labeller Machine.")
        SetLabelPrompText(m_constCONNECTING_TO_LABELLER_MACHINE)
        ' A mode with no Case here, such as Atria, gets only the log line and the prompt; no
        ' connection is attempted.
        Select Case g_AppInterfaceMode
            Case ApplicationInterfaceMode.Espera

                Log.LogInfo("Opening Port " & g_intPCControllerPort & " on PC's IP " & g_strCurrIPAddress)
                OpenSendReceivePortOnPC_Espera()

                Log.LogInfo("Telling Espera connect to PC via PC port " & g_intPCControllerPort & " on PC's IP " & g_strCurrIPAddress)
                InitialiseEsperaConnection()
                ' Only the Espera mode starts the keep-alive timer after the connection is set up.
                tmrKeepEsperaConnectionAlive.Enabled = True

            Case ApplicationInterfaceMode.Worldview
                Log.LogInfo("Opening Port " & g_intPCControllerPort & " on PC's IP " & g_strCurrIPAddress)
                OpenLicensingPortOnPC_QuickSend(True)

                Log.LogInfo("Connect to WorldView via IP " & g_strEsperaIPAddress & " - Port " & g_intEsperaMachinePort)
                ConnectToWorldView(True)

            Case ApplicationInterfaceMode.DigiConsole
                Log.LogInfo("Opening Port " & g_intPCControllerPort & " on PC's IP " & g_strCurrIPAddress)
                OpenLicensingPortOnPC_QuickSend(True)

                ConnectToDigiConsole(True)

            Case ApplicationInterfaceMode.Bizerba
                Log.LogInfo("Open port on PC to recevie data from Bizera Labeller machine")
                OpenLicensingPortOnPC_Bizera(True)

                Log.LogInfo("Connect to Bizerba")
                ConnectToBizerba(True, True)
            Case ApplicationInterfaceMode.Dibal
                Log.LogInfo("Start Receiving Registers from Dibal Scale via IP " & g_strEsperaIPAddress & " - Port " & g_intEsperaMachinePort)
                StartReceivingData_Dibal(True)

            Case ApplicationInterfaceMode.Custom
                ' Custom mode may connect to OPC, to Bizerba, to both (OPC first) or to neither,
                ' depending on the two flags. Bizerba gets False as its second argument here,
                ' where Bizerba mode passes True.
                If g_blnEnableL310OPC Then
                    Log.LogInfo("Connect to OPC via IP " & g_strEsperaIPAddress & " - Port " & g_intEsperaMachinePort)
                    ConnectToOPCServer(True)
                End If

                If g_blnEnableBizerbaCheckweigher Then
                    Log.LogInfo("Connect to Bizerba via IP " & g_strEsperaIPAddress & " - Port " & g_intEsperaMachinePort)
                    ConnectToBizerba(True, False)
                End If
        End Select
    End Sub


#End Region


End Class
