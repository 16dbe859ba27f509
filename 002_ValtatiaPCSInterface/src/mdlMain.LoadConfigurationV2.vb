' Copies application settings into module-wide globals, works out the database names from the two
' connection strings, and adds a file log listener. It also holds helpers that end another running
' instance of this program, check a remote shared folder under other credentials, turn a
' country-of-origin percentage into a logo code, and split delimited text into a fixed-size array.
' LoadConfigurationV2 must run before DoesEsperaFileExist and CountryOfOriginLogoDetector. The
' folder check uses the Espera guest user, password and IP address it sets, and the logo mapping
' at 100 percent reads the client name it sets.
Imports System.Security.Principal
Imports System.IO
Imports Valtatia.Logging

Partial Module mdlMain

    ''' <summary>
    ''' Assigns each setting straight to its global with no checks or defaults, so a missing or
    ''' wrong value in the settings object reaches the rest of the program unchanged. Only the log
    ''' listener setup at the end is guarded against exceptions.
    ''' </summary>
    Private Sub LoadConfigurationV2()

        ' Sets the flag unconditionally, recording that configuration was loaded by this routine.
        g_blnAppVersion2 = True

        g_ApplicationMode = MyAppSettingsModule.g_AppSettings.AppMode
        g_AppInterfaceMode = MyAppSettingsModule.g_AppSettings.AppInterfaceMode

        ' The machine name comes from the operating system, not from the settings, so it cannot be
        ' overridden in configuration.
        g_strComputerName = SystemInformation.ComputerName

        'connection string - PCS
        g_strConnectionString = MyAppSettingsModule.g_AppSettings.ConnectionString

        'connection string - SMS
        g_strConnectionStringSMS = MyAppSettingsModule.g_AppSettings.ConnectionStringSMS

        'database name
        'Parse DB Name From Connection String
        'explanation: the connection string will contain Data Source=<Server>;Integrated Security=True;Initial Catalog=<DB Name>
        g_strDatabaseNamePCS = clsMethods.GetDatabaseName(g_strConnectionString)
        ' Both database names are derived rather than configured, so changing the Initial Catalog
        ' in a connection string changes the matching name here with no separate setting.
        g_strDatabaseNameSMS = clsMethods.GetDatabaseName(g_strConnectionStringSMS)

        'Label related
        g_strLabelProgramPath = MyAppSettingsModule.g_AppSettings.BartenderPath

        g_blnUseLabelCartonFromProductTable = MyAppSettingsModule.g_AppSettings.UseLabelCartonFromProductTable
        g_blnUseLabelForeignLanguage = MyAppSettingsModule.g_AppSettings.UseLabelForeignLanguage
        g_blnLabelUseExLabel = MyAppSettingsModule.g_AppSettings.LabelUseExLabel
        g_blnLabelUseExLabelSDKForPrinting = MyAppSettingsModule.g_AppSettings.LabelUseExLabelSDKForPrinting

        g_strLabelTemplateFolderPath = MyAppSettingsModule.g_AppSettings.LabelTemplateFolderPath
        g_strLabelPallet = MyAppSettingsModule.g_AppSettings.LabelPallet
        g_strLabelPalletDataTXT = MyAppSettingsModule.g_AppSettings.LabelPalletDataTXT
        g_strLabelCarton = MyAppSettingsModule.g_AppSettings.LabelCarton
        ' Must stay after the assignment above, because it copies the carton label value that was
        ' just loaded; moving it earlier would capture the previous value.
        g_strLabelCartonDefault = g_strLabelCarton    'for changing between default label and foreign language label carton
        g_strLabelCartonDataTXT = MyAppSettingsModule.g_AppSettings.LabelCartonDataTXT
        g_strLabelCustomer = MyAppSettingsModule.g_AppSettings.LabelCustomer
        g_strLabelCustomerDataTXT = MyAppSettingsModule.g_AppSettings.LabelCustomerDataTXT
        g_strLabelFrozen = MyAppSettingsModule.g_AppSettings.LabelFrozen
        g_strLabelFrozenDataTXT = MyAppSettingsModule.g_AppSettings.LabelFrozenDataTXT
        g_strLabelTrayDataTXT = MyAppSettingsModule.g_AppSettings.LabelTrayDataTXT

        'Espera related
        g_strEsperaIPAddress = MyAppSettingsModule.g_AppSettings.EsperaMachineIPAddress
        g_intEsperaMachinePort = MyAppSettingsModule.g_AppSettings.EsperaMachinePort
        g_strPCControllerIPAddress = MyAppSettingsModule.g_AppSettings.PCControllerIPAddress
        g_intPCControllerPort = MyAppSettingsModule.g_AppSettings.PCControllerPort
        g_intBottomLabelPrinterNumber = MyAppSettingsModule.g_AppSettings.BottomLabelPrinterNumber
        g_strKeepChilledDegText = MyAppSettingsModule.g_AppSettings.KeepChilledDegText
        g_strKeepFrozenText = MyAppSettingsModule.g_AppSettings.KeepFrozenText

        g_blnRetailReadyEnabled = MyAppSettingsModule.g_AppSettings.RetailReadyEnabled
        g_blnEsperaDBCMode = MyAppSettingsModule.g_AppSettings.EsperaDBCVersion
        g_blnEsperaItemMode = MyAppSettingsModule.g_AppSettings.EsperaItemMode
        ' The global name does not match the setting it holds (EsperaCodeFromEAN), so searching
        ' for either name alone will not find both.
        g_blnLabllerPIDFromEAN = MyAppSettingsModule.g_AppSettings.EsperaCodeFromEAN
        g_intEsperaCodeFromEANLength = MyAppSettingsModule.g_AppSettings.EsperaCodeFromEANLength
        g_intEsperaCallingPIDDelayInSeconds = MyAppSettingsModule.g_AppSettings.EsperaCallingPIDDelayInSeconds
        g_intEsperaCallingPIDDelayForUpdateInSeconds = MyAppSettingsModule.g_AppSettings.EsperaCallingPIDDelayForUpdateInSeconds
        g_blnEsperaNormalPriceLabellingAlways = MyAppSettingsModule.g_AppSettings.EsperaNormalPriceLabellingAlways
        g_blnAllowBestBeforeOFF = MyAppSettingsModule.g_AppSettings.AllowBestBeforeOFF

        g_blnEsperaEnableZTotal = MyAppSettingsModule.g_AppSettings.EsperaEnableZTotal

        'Hide Customer Info For Espera
        g_blnUseCommodityLine3AsCustomerName = MyAppSettingsModule.g_AppSettings.UseCommodityLine3AsCustomerName

        'GridView btn for EAN13 Barcode
        g_blnAddPriceToFixedWeightBarcode = MyAppSettingsModule.g_AppSettings.AddPriceToFixedWeightBarcode

        g_strLabelEAN13ArticleLength = MyAppSettingsModule.g_AppSettings.LabelEAN13ArticleLength
        ' The word order differs between the global (FlagNoDefault) and the setting
        ' (FlagDefaultNo).
        g_strLabelEAN13FlagNoDefault = MyAppSettingsModule.g_AppSettings.LabelEAN13FlagDefaultNo
        g_blnEnableLabelEAN13Flag2 = MyAppSettingsModule.g_AppSettings.EnableLabelEAN13Flag2
        g_blnUseProductCustCodeForEAN13Article = MyAppSettingsModule.g_AppSettings.UseProductCustCodeForEAN13Article
        g_blnUseProductCustCodeForEAN13ArticleFixedWeight = MyAppSettingsModule.g_AppSettings.UseProductCustCodeForEAN13ArticleFixedWeight
        g_blnUseProductEAN13ForEAN13ArticleFixedWeight = MyAppSettingsModule.g_AppSettings.UseProductEAN13ForEAN13ArticleFixedWeight

        g_blnEnableTraySizeTareWeight = MyAppSettingsModule.g_AppSettings.EnableTraySizeTareWeight

        'Enable Code Config Per Product
        g_blnEnableCodeConfigPerProduct = MyAppSettingsModule.g_AppSettings.EnableCodeConfigPerProduct

        g_blnEnableAutoSendNextDataRow = MyAppSettingsModule.g_AppSettings.EnableAutoSendNextDataRow

        g_blnEnableUpdatePickedQtyToSMSOrder = MyAppSettingsModule.g_AppSettings.EnableUpdatePickedQtyToSMSOrder

        ' These guest credentials, together with g_strEsperaIPAddress, are what
        ' DoesEsperaFileExist passes to LogonUser.
        g_strEsperaGuestUser = MyAppSettingsModule.g_AppSettings.EsperaGuestUser
        g_strEsperaGuestPass = MyAppSettingsModule.g_AppSettings.EsperaGuestPass

        g_blnDefaultRetailReadyModeEnabled = MyAppSettingsModule.g_AppSettings.DefaultRetailReadyModeEnabled

        ' The current operator starts as the configured default operator name each time
        ' configuration is loaded.
        g_strCurrentOperator = MyAppSettingsModule.g_AppSettings.DefaultOperatorName

        g_blnEnableBatchSelection = MyAppSettingsModule.g_AppSettings.EnableBatchSelection
        g_blnEnableBatchTransaction = MyAppSettingsModule.g_AppSettings.EnableBatchTransaction
        g_strBatchNoPrefix = MyAppSettingsModule.g_AppSettings.BatchNoPrefix

        ' The misspelling "Transacion" is shared by the global and the setting, so keep it when
        ' searching or renaming.
        g_blnSubOpTransacionToWaste = MyAppSettingsModule.g_AppSettings.SubOpTransacionToWaste
        g_strSubOpWasteDesc = MyAppSettingsModule.g_AppSettings.SubOpWasteDesc
        g_strTransactionStateSoldDesc = MyAppSettingsModule.g_AppSettings.TransactionStateSoldDesc

        'Schedule task
        g_blnSyncSchedule = MyAppSettingsModule.g_AppSettings.EnableSyncSchedule
        g_strScheduleTime = MyAppSettingsModule.g_AppSettings.SyncScheduleTime

        'Boning Room
        g_blnBoningRoomUseSubGroup = MyAppSettingsModule.g_AppSettings.BoningRoomUseSubGroup
        g_blnBoningRoomUseSubGroupAllowChange = MyAppSettingsModule.g_AppSettings.BoningRoomUseSubGroupAllowChange
        g_strBoningRoomSubGroupCustomText = MyAppSettingsModule.g_AppSettings.BoningRoomSubGroupCustomText
        g_strBoningRoomSubGroup = MyAppSettingsModule.g_AppSettings.BoningRoomSubGroup

        'Boning Room
        g_blnBoningRoomUseProductLocation = MyAppSettingsModule.g_AppSettings.BoningRoomUseProductLocation
        g_blnBoningRoomUseProductLocationAllowChange = MyAppSettingsModule.g_AppSettings.BoningRoomUseProductLocationAllowChange
        g_strBoningRoomProductLocation = MyAppSettingsModule.g_AppSettings.BoningRoomProductLocation

        g_blnEnableOrderFilterByOrderLocation = MyAppSettingsModule.g_AppSettings.EnableOrderFilterByOrderLocation

        g_blnBoningRoomSMSOrderSeeDay = MyAppSettingsModule.g_AppSettings.BoningRoomSMSOrderSeeDay
        g_blnBoningRoomSMSOrderOrderByPriority = MyAppSettingsModule.g_AppSettings.BoningRoomSMSOrderOrderByPriority

        'Boning Room Product TypeID
        g_intBoningRoomProductTypeIDSelect1 = MyAppSettingsModule.g_AppSettings.BoningRoomProductTypeIDSelect1
        g_intBoningRoomProductTypeIDSelect2 = MyAppSettingsModule.g_AppSettings.BoningRoomProductTypeIDSelect2
        g_intBoningRoomProductTypeIDSelect3 = MyAppSettingsModule.g_AppSettings.BoningRoomProductTypeIDSelect3
        g_intBoningRoomProductTypeIDSelect4 = MyAppSettingsModule.g_AppSettings.BoningRoomProductTypeIDSelect4
        g_intBoningRoomProductTypeIDSelect5 = MyAppSettingsModule.g_AppSettings.BoningRoomProductTypeIDSelect5

        g_strBoningRoomTarePrefix = MyAppSettingsModule.g_AppSettings.BoningRoomTarePrefix
        g_blnUseTareWeightFromProductLabelFormat = MyAppSettingsModule.g_AppSettings.UseTareWeightFromProductLabelFormat


        'Client name
        g_strClientName = MyAppSettingsModule.g_AppSettings.ClientName

        'PCS Customer OEM Table
        g_strPCSCustomerOEMTable = MyAppSettingsModule.g_AppSettings.PCSCustomerOEMTable

        'Company enable batch lot
        g_blnCompanyEnableBatchLot = MyAppSettingsModule.g_AppSettings.CompanyEnableBatchLot

        g_blnEnableLabelCartonButton = MyAppSettingsModule.g_AppSettings.EnableLabelCartonButton
        g_blnUpdateProductLevelByTray = MyAppSettingsModule.g_AppSettings.UpdateProductLevelByTray

        g_blnEsperaUseFreeText1ForQtyInBarcode = MyAppSettingsModule.g_AppSettings.EsperaUseFreeText1ForQtyInBarcode
        g_blnEsperaUseFreeText2ForGTINInBarcode = MyAppSettingsModule.g_AppSettings.EsperaUseFreeText2ForGTINInBarcode
        g_blnEsperaUseFreeText3ForProductCustCode = MyAppSettingsModule.g_AppSettings.EsperaUseFreeText3ForProductCustCode

        g_lngPalletLocationID = MyAppSettingsModule.g_AppSettings.PalletLocationID
        g_lngTransactionStateID = MyAppSettingsModule.g_AppSettings.TransactionStateID

        'Nutrition Panel
        g_blnHideUOMInNutritionPanel = MyAppSettingsModule.g_AppSettings.HideUOMInNutritionPanel

        ' The sorting mode ID and the separate weight-based and fixed-weight mode values below are
        ' all read as they are, with no check that they agree.
        g_intEsperaSortingModeID = MyAppSettingsModule.g_AppSettings.EsperaSortingModeID

        g_blnEnableMinMaxRejection = MyAppSettingsModule.g_AppSettings.EnableMinMaxRejection

        g_intEsperaSortingModeWeightBased = MyAppSettingsModule.g_AppSettings.EsperaSortingModeWeightBased
        g_intEsperaSortingModeFixedWeight = MyAppSettingsModule.g_AppSettings.EsperaSortingModeFixedWeight
        g_blnBypass1stPrinter = MyAppSettingsModule.g_AppSettings.ByPass1stPrinter

        g_blnEsperaUseSerialForPCSExternalSerial = MyAppSettingsModule.g_AppSettings.EsperaUseSerialForPCSExternalSerial
        g_intEsperaSerialLength = MyAppSettingsModule.g_AppSettings.EsperaSerialLength

        g_strEsperaMachineNo = MyAppSettingsModule.g_AppSettings.EsperaMachineNo

        g_intEsperaDate2OffSet = MyAppSettingsModule.g_AppSettings.EsperaDate2OffSet

        g_blnUseRetailReadyDescriptionAlways = MyAppSettingsModule.g_AppSettings.UseRetailReadyDescriptionAlways

        g_blnPrintTotalLabel = MyAppSettingsModule.g_AppSettings.PrintTotalLabel

        g_intTrayLabelFormatGroupID = MyAppSettingsModule.g_AppSettings.TrayLabelFormatGroupID

        g_intCartonLabelFormatGroupID = MyAppSettingsModule.g_AppSettings.CartonLabelFormatGroupID
        g_intLabelFormatID = MyAppSettingsModule.g_AppSettings.DefaultLabelFormatID
        g_intLabelFormatIDCarton = MyAppSettingsModule.g_AppSettings.DefaultLabelFormatCartonID

        g_strTraySizeID = MyAppSettingsModule.g_AppSettings.DefaultTrayID

        g_intDefaultAtriaLabelFormatID = MyAppSettingsModule.g_AppSettings.DefaultAtriaLabelFormatID
        g_intDefaultAtriaLabelGroupID = MyAppSettingsModule.g_AppSettings.DefaultAtriaLabelGroupID
        g_intDefaultAtriaLabelLocationID = MyAppSettingsModule.g_AppSettings.DefaultAtriaLabelLocationID

        g_blnUsePackCartonPerCustomer = MyAppSettingsModule.g_AppSettings.UsePackCartonPerCustomer

        g_blnEnableTransactionAdditionalLocation = MyAppSettingsModule.g_AppSettings.EnableTransactionAdditionalLocation

        g_strAdminPassCustom = MyAppSettingsModule.g_AppSettings.AdminPassCustom

        g_blnEnableTransactionTrayRecord = MyAppSettingsModule.g_AppSettings.EnableTransactionTrayRecord
        g_blnUseCompanyCustomText2AsCustomerName = MyAppSettingsModule.g_AppSettings.UseCompanyCustomText2AsCustomerName
        g_blnEnableProductProductionFilter = MyAppSettingsModule.g_AppSettings.EnableProductProductionFilter

        g_intNumberOfTrayRemainingAlert = MyAppSettingsModule.g_AppSettings.NumberOfTrayRemainingAlert
        g_strNumberOfTrayRemainingAlertColor = MyAppSettingsModule.g_AppSettings.NumberOfTrayRemainingAlertColor

        g_blnEnablePickOrderColumnType = MyAppSettingsModule.g_AppSettings.EnablePickOrderColumnType
        g_blnEnablePickOrderColumnStock = MyAppSettingsModule.g_AppSettings.EnablePickOrderColumnStock

        g_intKeepXNumOfDataFiles = MyAppSettingsModule.g_AppSettings.KeepXNumOfDataFiles

        g_blnUseTrayLabelFormatPerCustomer = MyAppSettingsModule.g_AppSettings.UseTrayLabelFormatPerCustomer

        'Connection Timeout For Device
        g_intDeviceConnectionTimeout = MyAppSettingsModule.g_AppSettings.DeviceConnectionTimeout

        g_blnMarkTransacionAsSold = MyAppSettingsModule.g_AppSettings.MarkTransacionAsSold

        g_strItemPerPackPrefix = MyAppSettingsModule.g_AppSettings.ItemPerPackPrefix
        g_blnEnablePriceChange = MyAppSettingsModule.g_AppSettings.EnablePriceChange
        g_blnEnablePEAL = MyAppSettingsModule.g_AppSettings.EnablePEAL

        g_blnUseEsperaDate1ForDate3OffSet = MyAppSettingsModule.g_AppSettings.UseEsperaDate1ForDate3OffSet

        g_lngDefaultRetailReadyCustomerID = MyAppSettingsModule.g_AppSettings.DefaultRetailReadyCustomerID

        g_blnEnableTrayCartonMode = MyAppSettingsModule.g_AppSettings.EnableTrayCartonMode
        g_strProductPriceCurrency = MyAppSettingsModule.g_AppSettings.ProductPriceCurrency
        g_strProductPriceCurrencySymbol = MyAppSettingsModule.g_AppSettings.ProductPriceCurrencySymbol
        g_blnEnableL310OPC = MyAppSettingsModule.g_AppSettings.EnableL310OPC
        g_blnEnableBizerbaCheckweigher = MyAppSettingsModule.g_AppSettings.EnableBizerbaCheckweigher
        g_blnEnableDataflexTTFPrinter = MyAppSettingsModule.g_AppSettings.EnableDataflexTTFPrinter
        g_blnEnableCABPXQPrinter = MyAppSettingsModule.g_AppSettings.EnableCABPXQPrinter
        g_strL310Recipe = MyAppSettingsModule.g_AppSettings.L310Recipe
        g_strDataflexTTFPrinterName = MyAppSettingsModule.g_AppSettings.DataflexTTFPrinterName
        g_strCABPXQPrinterName = MyAppSettingsModule.g_AppSettings.CABPXQPrinterName
        g_strBizerbaMasterDeviceName = MyAppSettingsModule.g_AppSettings.BizerbaMasterDeviceName
        g_strBizerbaSlaveDeviceName = MyAppSettingsModule.g_AppSettings.BizerbaSlaveDeviceName
        g_strBizerbaUserName = MyAppSettingsModule.g_AppSettings.BizerbaUserName
        g_strBizerbaWeightListeningTCPPort = MyAppSettingsModule.g_AppSettings.BizerbaWeightListeningTCPPort
        g_intBizerbaLowerSpeed = MyAppSettingsModule.g_AppSettings.BizerbaLowerSpeed
        g_intBizerbaHighSpeed = MyAppSettingsModule.g_AppSettings.BizerbaHighSpeed
        g_blnBizerbaEnableSendProductData = MyAppSettingsModule.g_AppSettings.BizerbaEnableSendProductData

        Try
            ' The listener is added last, so nothing from the assignments above goes to the file
            ' log. It logs at Info level to the configured folder and prefix. Any exception, such
            ' as a bad folder, is swallowed, and the program then runs without file logging and
            ' gives no sign of it.
            Log.AddListener(New FileLogListener(LogLevel.Info, MyAppSettingsModule.g_AppSettings.LogFileDir, MyAppSettingsModule.g_AppSettings.LogFilePrefix))
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Looks for another process with the same name as this one but a different ID and kills it.
    ''' Because of Exit For, at most one other instance is ended per call. Failures such as access
    ''' denied, or a process that has already exited, are ignored.
    ''' </summary>
    Private Sub KillProcess()

        Try

            ' The current process's name and ID are captured once, before the loop, so the
            ' comparison inside the loop excludes this process itself.
            Dim strProcessName As String = Process.GetCurrentProcess.ProcessName
            Dim intProcessID As Integer = Process.GetCurrentProcess.Id

            For Each proc As Process In Process.GetProcesses
                ' The name test uses the = operator, which with the default binary comparison is
                ' an exact, case-sensitive match.
                If proc.ProcessName = strProcessName AndAlso proc.Id <> intProcessID Then
                    proc.Kill()
                    Exit For
                End If
            Next proc

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Logs on with the Espera guest credentials, impersonates that identity, and returns True only
    ''' when the folder's top level holds at least one file. An existing but empty folder gives
    ''' False. The parameter has no declared type, so it is an Object and is converted with CStr
    ''' before use.
    ''' </summary>
    Public Function DoesEsperaFileExist(ByVal strFolder) As Boolean

        Dim userHandle As IntPtr = New IntPtr(0)
        Try

            ' Logon type 9 is the Win32 new-credentials type: the supplied user and password are
            ' used only for outgoing network access, and the Espera IP address is passed as the
            ' domain. Provider 0 selects the default logon provider.
            If LogonUser(g_strEsperaGuestUser, g_strEsperaIPAddress, g_strEsperaGuestPass, 9, 0, userHandle) Then
                ' use the identity to impersonate'
                Using identity As New WindowsIdentity(userHandle), impersonation As WindowsImpersonationContext = identity.Impersonate()

                    ' Subfolders are not counted, only files directly inside the folder. A folder
                    ' that does not exist or cannot be reached raises an exception from GetFiles
                    ' instead of returning False. Leaving the Using block ends the impersonation
                    ' before the result reaches the caller.
                    If Directory.GetFiles(CStr(strFolder), "*.*", SearchOption.TopDirectoryOnly).Length > 0 Then
                        'folder exists - turn on the RR
                        Return True
                    Else
                        'not found
                        Return False
                    End If

                End Using
            Else
                'PC Server logon failed
                Throw New System.Exception("Unable to login into " & strFolder & " Shared Folder")
            End If

        Catch ex As Exception
            ' Login failures and folder errors both reach the caller as exceptions, so callers
            ' must handle them separately from a False result.
            Throw ex
        Finally
            ' Runs on every exit path, whether returning or throwing. The token is closed only
            ' when LogonUser filled it in; after a failed logon the handle is still zero and
            ' nothing is closed.
            If userHandle <> IntPtr.Zero Then
                CloseHandle(userHandle)
            End If
        End Try

    End Function


    ''' <summary>
    ''' Writes the logo code into strLogoID by reference; intPercentage is also ByRef but is only
    ''' read. The code for 100 percent depends on the globals g_strClientName and
    ''' g_strCurrentProductCoOLDescription, so both must be set before calling.
    ''' </summary>
    Public Sub CountryOfOriginLogoDetector(ByRef strLogoID As String, ByRef intPercentage As Integer)

        ' Ranges: 0 gives "0", 1 to 9 gives "Less10", 10 to 94 rounds down to a multiple of ten,
        ' 95 to 99 gives "95", and exactly 100 is decided by description.
        If intPercentage = 0 Then
            strLogoID = "0"

        ElseIf intPercentage > 0 And intPercentage < 10 Then
            strLogoID = "Less10"

        ElseIf intPercentage >= 10 And intPercentage <= 94 Then
            ' The / operator divides as floating point and Math.Floor rounds down, so 47 gives
            ' 4.7, then 4, then 40, stored as "40". For 94 the result is "90", and for 10 it is
            ' "10".
            Dim intCalc1 As Integer = Math.Floor(intPercentage / 10)
            Dim intCalc2 As Integer = 10 * intCalc1

            strLogoID = intCalc2.ToString

        ElseIf intPercentage >= 95 And intPercentage <= 99 Then

            ' Every value from 95 to 99 collapses to the single code "95".
            strLogoID = "95"

        ElseIf intPercentage = 100 Then

            ' Both the client name and the product description are trimmed and upper-cased before
            ' comparison, so spacing and case in the data do not matter. For the one client tested
            ' here, "GROWN IN AUSTRALIA" is not in the list and falls through to "POA".
            If g_strClientName.Trim.ToUpper = "MELTENEX" Then

                Select Case g_strCurrentProductCoOLDescription.Trim.ToUpper
                    Case "AUSTRALIAN BEEF"
                        strLogoID = "AB"

                    Case "AUSTRALIAN LAMB"
                        strLogoID = "AL"

                    Case "AUSTRALIAN PORK"
                        strLogoID = "AP"

                    Case "AUSTRALIAN CHICKEN"
                        strLogoID = "AC"

                    ' Any description not listed, including an empty one, gives "POA".
                    Case Else
                        strLogoID = "POA"
                End Select

            Else

                Select Case g_strCurrentProductCoOLDescription.Trim.ToUpper
                    Case "AUSTRALIAN BEEF"
                        strLogoID = "AB"

                    Case "AUSTRALIAN LAMB"
                        strLogoID = "AL"

                    Case "AUSTRALIAN PORK"
                        strLogoID = "AP"

                    Case "AUSTRALIAN CHICKEN"
                        strLogoID = "AC"

                    ' This mapping exists only in the branch for all other clients.
                    Case "GROWN IN AUSTRALIA"
                        strLogoID = "GIA"

                    Case Else
                        strLogoID = "POA"
                End Select

            End If

        Else
            ' Reached for negative values and anything above 100.
            strLogoID = "Not Found"

        End If

    End Sub

    ''' <summary>
    ''' Always returns exactly 11 trimmed strings, whatever the input length. For example, "a; b"
    ''' with ";" gives "a", "b", followed by nine empty strings. Pieces beyond the eleventh are
    ''' dropped. A Nothing strData raises a NullReferenceException at Split.
    ''' </summary>
    Public Function SplitStringToRowsArrayByDelimiter(ByVal strData As String, ByVal strDelimiter As String) As String()

        ' In VB the bound (10) is the upper index, so the array has 11 elements, indices 0 to 10.
        Dim starrDataRows(10) As String
        Dim strarrData() As String

        ' CChar keeps only the first character of strDelimiter, so a delimiter of several
        ' characters splits on its first character alone.
        strarrData = strData.Split(CChar(strDelimiter))

        Dim intTotalSplitedChars As Integer = strarrData.Length
        'insert splited text into array
        For intCtr As Integer = 0 To starrDataRows.Length - 1

            ' Positions past the last split piece are filled with empty strings rather than left
            ' as Nothing, so callers can read every index without a null check.
            If intCtr < intTotalSplitedChars Then
                starrDataRows(intCtr) = strarrData(intCtr).Trim
            Else
                starrDataRows(intCtr) = ""
            End If
        Next

        Return starrDataRows
    End Function

End Module
