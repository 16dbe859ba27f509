' Startup for the interface application: Main runs KillProcess, loads configuration in the V1 or
' V2 form depending on the PCSInterfaceVer2 app setting, checks the database version, and then
' chooses which form runs the message loop. In V2, a login dialog gates startup and the global
' application mode picks the form. In V1, the pick-by-product and pick-by-customer flags decide.
Imports Valtatia.PCSInterface.clsMethods
Imports Valtatia.PCSInterface.clsDBFunctions

Partial Module mdlMain

	<STAThread()>
	Public Sub Main()

		Try
			KillProcess()

			' A missing PCSInterfaceVer2 key makes AppSettings return Nothing, so ToString throws
			' and the catch loads the V1 configuration instead.
			Try
				If (System.Configuration.ConfigurationManager.AppSettings("PCSInterfaceVer2").ToString.ToUpper = "TRUE") Then
					LoadConfigurationV2()
				Else
					LoadConfiguration()
				End If
			Catch ex As Exception
				LoadConfiguration()
			End Try
			Try

				' A failed version check is only shown to the user, and startup carries on.
				clsDBUpgrade.CheckDatabaseVersion()
			Catch ex As Exception
				clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
			End Try

			AddHandler Application.ApplicationExit, AddressOf OnApplicationExit
			Try

				' The setting is read again here, so a missing key sends control to the catch
				' below, which uses V1 form selection.
				If (System.Configuration.ConfigurationManager.AppSettings("PCSInterfaceVer2").ToString.ToUpper = "TRUE") Then

					' Labels are printed through either the ExLabel SDK object or the external
					' label program, which is opened only when its path is not blank.
					If (g_blnLabelUseExLabelSDKForPrinting) Then
						g_clsExlabelPrinting = New ExLabel.SDK.ExLabelPrinting
					Else
						If (g_strLabelProgramPath.Trim.Length > 0) Then
							OpenLabelProgramSilent()
						End If
					End If
					Using frmLogin As New frmOperatorLoginV2
						' If the login is not confirmed, no form runs and Main simply returns.
						If frmLogin.ShowDialog = DialogResult.OK Then
							Select Case g_ApplicationMode
								Case ApplicationMode.DefaultMode
									Application.Run(frmMain_V2)
								Case ApplicationMode.PickOrderByCustomer
									Application.Run(frmPickOrder)
								Case ApplicationMode.PickOrderByProduct
									If g_AppInterfaceMode = ApplicationInterfaceMode.Atria Then
										Application.Run(frmPickOrderAtria)
									Else
										Application.Run(frmPickOrder)
									End If
								Case ApplicationMode.AutoPalletBuilding
									Application.Run(frmPalletBuild)
								Case ApplicationMode.ProductLineEfficiency
									g_clsDisplayManager = New clsDisplayManager
									Application.Run(g_clsDisplayManager.PrimaryForm)
								Case Else

							End Select

						End If
					End Using

				Else
					If (g_blnPickByProductEnable) Then
						Application.Run(frmPickOrderByProduct_V1)
					ElseIf g_blnPickByCustomerEnable Then
						g_ApplicationMode = ApplicationMode.PickOrderByCustomer
						Application.Run(frmPickOrder)
					Else
						Application.Run(frmMain)
					End If
				End If
			Catch ex As Exception
				' After the error is shown, the V1 flags choose the fallback form.
				MessageBox.Show(ex.Message, "Error")
				If (g_blnPickByProductEnable) Then
					Application.Run(frmPickOrderByProduct_V1)
				ElseIf g_blnPickByCustomerEnable Then
					g_ApplicationMode = ApplicationMode.PickOrderByCustomer
					Application.Run(frmPickOrder)
				Else
					Application.Run(frmMain)
				End If
			End Try
		Catch ex As Exception

			Dim intErrNo As Integer = Err.Number

			MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & _
			 "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

		End Try
	End Sub

	Private Sub OnApplicationExit(sender As Object, e As EventArgs)
		Try
			' Killing the current process on ApplicationExit ends it even if other threads are
			' still running.
			Dim currentProcess As Process = Process.GetCurrentProcess()
			currentProcess.Kill()

		Catch ex As Exception
			Dim intErrNo As Integer = Err.Number
			MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
			 "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

	End Sub
End Module
