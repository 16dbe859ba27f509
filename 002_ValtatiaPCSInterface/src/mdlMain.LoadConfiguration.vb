' Loads the application's appSettings values into module-level globals when configuration is
' loaded. Settings read outside any Try are required: a missing key makes ToString on Nothing
' throw, and a bad number makes Integer.Parse throw, which aborts the rest of the load. Every
' optional setting has its own Try, so a missing key only affects that setting. Most boolean
' checks only move a flag one way, so its earlier value acts as the default whenever the
' configured text does not match.
Imports System.Configuration
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Threading.Thread
Imports Neodynamic.SDK.ThermalLabel

Partial Module mdlMain


    Private Sub LoadConfiguration()

        ' Clears the current tare weight so each configuration load starts from zero.
        g_sngCurrentTareWeight = 0

        ' These four are required integers. For example, a value of "40" parses to 40, while "40a"
        ' or a missing key throws out of the sub.
        g_intLabelItemDescMaxLineLength = Integer.Parse(ConfigurationManager.AppSettings("LabelItemDescMaxLineLength").ToString())
        g_intLabelIngredientMaxLineLength = Integer.Parse(ConfigurationManager.AppSettings("LabelIngredientMaxLineLength").ToString())
        g_intLabelAllergenMaxLineLength = Integer.Parse(ConfigurationManager.AppSettings("LabelAllergenMaxLineLength").ToString())
        g_intBottomLabelPrinterNumber = Integer.Parse(ConfigurationManager.AppSettings("BottomLabelPrinterNumber").ToString())

        g_strConnectionString = ConfigurationManager.AppSettings("ConnectionString").ToString()
        g_strLabelProgramPath = ConfigurationManager.AppSettings("BartenderPath").ToString()

        ' A failure while creating the log writer is shown to the user, but loading continues. The
        ' shared log path is set only after construction succeeds.
        Try
            m_myLog = New clsWriteLog2()
            clsWriteLog2.strFilePath = "C:\PCSEsperaSendData.txt"
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            g_strConnectionStringSMS = ConfigurationManager.AppSettings("SMSConnectionString").ToString()
        Catch ex As Exception

        End Try


        g_strDatabaseNamePCS = clsMethods.GetDatabaseName(g_strConnectionString)
        g_strDatabaseNameSMS = clsMethods.GetDatabaseName(g_strConnectionStringSMS)
        g_strKeepChilledDegText = ConfigurationManager.AppSettings("KeepChilledDegText").ToString()

        ' This check is required and case-insensitive. "true" or "True" gives True, while "yes",
        ' "1" or an empty value gives False.
        If ConfigurationManager.AppSettings("EsperaDBCVersion").ToString().ToUpper() = "TRUE" Then
            g_blnEsperaDBCMode = True
        Else
            g_blnEsperaDBCMode = False
        End If

        Try
            ' This only ever sets the flag to True. A value of "FALSE" or a missing key leaves the
            ' flag unchanged.
            If ConfigurationManager.AppSettings("AllowBestBeforeOFF").ToString().ToUpper() = "TRUE" Then
                g_blnAllowBestBeforeOFF = True
            End If
        Catch ex As Exception

        End Try

        Try
            g_strLabelEAN13ArticleLength = ConfigurationManager.AppSettings("LabelEAN13ArticleLength").ToString()
        Catch ex As Exception

        End Try

        ' Both keys share one Try. If SyncSchedule is read but ScheduleTime is missing, the catch
        ' still turns the schedule off, so scheduling needs both keys.
        Try
            If ConfigurationManager.AppSettings("SyncSchedule").ToString().ToUpper() = "TRUE" Then
                g_blnSyncSchedule = True
            End If
            g_strScheduleTime = ConfigurationManager.AppSettings("ScheduleTime").ToString()
        Catch ex As Exception
            g_blnSyncSchedule = False
            g_strScheduleTime = ""
        End Try

        ' A missing key forces False. A present value other than "TRUE" leaves the flag as it was.
        Try
            If ConfigurationManager.AppSettings("PickByProductEnable").ToString().ToUpper() = "TRUE" Then
                g_blnPickByProductEnable = True
            End If
        Catch ex As Exception
            g_blnPickByProductEnable = False
        End Try


        Try
            If ConfigurationManager.AppSettings("PickByCustomerEnable").ToString().ToUpper() = "TRUE" Then
                g_blnPickByCustomerEnable = True
            End If
        Catch ex As Exception
            g_blnPickByCustomerEnable = False
        End Try

        Try
            g_strBoningRoomSubGroupCustomText = ConfigurationManager.AppSettings("BoningRoomSubGroupCustomText").ToString()
        Catch ex As Exception
            g_strBoningRoomSubGroupCustomText = "3"
        End Try

        ' These flags use the inverse rule. Only "FALSE" clears the flag, a missing key sets True,
        ' and any other text leaves the earlier value.
        Try
            If ConfigurationManager.AppSettings("BoningRoomUseProductLocation").ToString().ToUpper() = "FALSE" Then
                g_blnBoningRoomUseProductLocation = False
            End If
        Catch ex As Exception
            g_blnBoningRoomUseProductLocation = True
        End Try

        Try
            If ConfigurationManager.AppSettings("BoningRoomUseProductLocationAllowChange").ToString().ToUpper() = "FALSE" Then
                g_blnBoningRoomUseProductLocationAllowChange = False
            End If
        Catch ex As Exception
            g_blnBoningRoomUseProductLocationAllowChange = True
        End Try

        Try
            g_strBoningRoomProductLocation = ConfigurationManager.AppSettings("BoningRoomProductLocation").ToString()
        Catch ex As Exception
            g_strBoningRoomProductLocation = "9"
        End Try

        Try
            If ConfigurationManager.AppSettings("BoningRoomUseTareWeightWithPiecesWeight").ToString().ToUpper() = "FALSE" Then
                g_blnBoningRoomUseTareWeightWithPiecesWeight = False
            End If
        Catch ex As Exception
            g_blnBoningRoomUseTareWeightWithPiecesWeight = True
        End Try

        Try
            ' The fallback "0.000" is a numeric format string with three decimal places.
            g_strBoningRoomTareFormat = ConfigurationManager.AppSettings("BoningRoomTareFormat").ToString()
        Catch ex As Exception
            g_strBoningRoomTareFormat = "0.000"
        End Try

        Try
            If ConfigurationManager.AppSettings("DefaultOrdersBackOrderNoProduct").ToString().ToUpper() = "FALSE" Then
                g_blnDefaultOrdersBackOrderNoProduct = False
            End If
        Catch ex As Exception
            g_blnDefaultOrdersBackOrderNoProduct = True
        End Try

        Try
            If ConfigurationManager.AppSettings("DefaultOrdersBackOrderSaturdayWork").ToString().ToUpper() = "FALSE" Then
                g_blnDefaultOrdersBackOrderSaturdayWork = False
            End If
        Catch ex As Exception
            g_blnDefaultOrdersBackOrderSaturdayWork = True
        End Try

        ' The three SMTP keys are read in order. If SMTPServer exists but SMTPUser is missing, the
        ' server is updated while the user and password keep their earlier values.
        Try
            g_strSMTPServer = ConfigurationManager.AppSettings("SMTPServer").ToString()
            g_strSMTPUser = ConfigurationManager.AppSettings("SMTPUser").ToString()
            g_strSMTPPassword = ConfigurationManager.AppSettings("SMTPPassword").ToString()
        Catch ex As Exception

        End Try

        Try
            g_strEsperaIPAddress = ConfigurationManager.AppSettings("clnIPAddress").ToString()
        Catch ex As Exception

        End Try

        ' If the user key exists but the password key is missing, the catch overwrites both
        ' values, including the user that was just read, with the fallback pair.
        Try
            g_strEsperaGuestUser = ConfigurationManager.AppSettings("EsperaGuestUser").ToString()
            g_strEsperaGuestPass = ConfigurationManager.AppSettings("EsperaGuestPass").ToString()
        Catch ex As Exception
            g_strEsperaGuestUser = "gast"
            g_strEsperaGuestPass = "gast"
        End Try

        Try
            If ConfigurationManager.AppSettings("DefaultRetailReadyModeEnabled").ToString().ToUpper() = "TRUE" Then
                g_blnDefaultRetailReadyModeEnabled = True
            End If
        Catch ex As Exception

        End Try

        Try
            ' Seeds the current operator from configuration. A missing key leaves the existing
            ' operator unchanged.
            g_strCurrentOperator = ConfigurationManager.AppSettings("DefaultOperatorName").ToString()
        Catch ex As Exception

        End Try

        Try
            If ConfigurationManager.AppSettings("UseCommodityLine3AsCustomerName").ToString().ToUpper() = "TRUE" Then
                g_blnUseCommodityLine3AsCustomerName = True
            End If
        Catch ex As Exception

        End Try

        Try
            If ConfigurationManager.AppSettings("AddPriceToFixedWeightBarcode").ToString().ToUpper() = "TRUE" Then
                g_blnAddPriceToFixedWeightBarcode = True
            End If
        Catch ex As Exception

        End Try

        Try
            g_strClientName = ConfigurationManager.AppSettings("ClientName").ToString()
        Catch ex As Exception

        End Try

        Try
            ' Splits on commas without trimming. For example, "12, 15" yields "12" and " 15", and
            ' an empty value yields a list holding one empty string.
            g_lstAVBCompanyIDs = ConfigurationManager.AppSettings("AVBCompanyIDs").ToString().Split(","c).ToList()
        Catch ex As Exception

        End Try

        Try
            g_strAVBBatchNoPrefix = ConfigurationManager.AppSettings("AVBBatchNoPrefix").ToString()
        Catch ex As Exception

        End Try

        Try
            g_strAVBLabelFormatID = ConfigurationManager.AppSettings("AVBLabelFormatID").ToString()
        Catch ex As Exception

        End Try

        Try
            g_strAVBCodeConfigID = ConfigurationManager.AppSettings("AVBCongConfigID").ToString()
        Catch ex As Exception

        End Try

        Try
            ' Like the other one-way flags, this can only turn Z-total support on.
            If ConfigurationManager.AppSettings("EnableEsperaZTotal").ToString().ToUpper() = "TRUE" Then
                g_blnEsperaEnableZTotal = True
            End If
        Catch ex As Exception

        End Try

    End Sub

End Module
