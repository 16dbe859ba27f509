' Keeps the application's configuration as public fields with built-in defaults and stores it as
' XML through XmlSerializer. SettingsFile gives the default location. The LoadSettings functions
' read a file into a new instance. The SaveSettings overloads write either the current object or a
' passed one, to SettingsFile or to a given path. Loading passes no exception on: a missing or
' unreadable file yields a fresh instance with the defaults, while saving hands every error to the
' caller.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' XmlSerializer needs this type to be public and to have a parameterless constructor; the
''' Serializable attribute is not used by the XML path in this class.
''' </summary>
<Serializable()> Public Class clsSettings

    Shared m_acInstance As clsSettings
    ''' <summary>
    ''' Shared members are not written by XmlSerializer, so this property never appears in the saved
    ''' XML.
    ''' </summary>
    Public Shared ReadOnly Property SettingsFile As String
        Get
            ' Worked out again on each read from the executing assembly's location, so the file is
            ' AppSettings.xml in the folder that holds this assembly, whatever the process working
            ' directory is.
            SettingsFile = Path.Combine(System.IO.Path.GetDirectoryName((System.Reflection.Assembly.GetExecutingAssembly().Location)), "AppSettings.xml")
        End Get
    End Property

    ''' <summary>
    ''' Each public field becomes an XML element of the same name on save. Renaming a field orphans
    ''' its stored value, and on the next load that field falls back to its default here. The
    ''' Integer literal 0 is converted on construction, so this field holds the text "0".
    ''' </summary>
    Public AppInterfaceMode As String = 0
    Public AppInterfaceName As String = "Valtatia - PCS Interface"
    ''' <summary>
    ''' As with AppInterfaceMode, the numeric literal is stored as the string "0".
    ''' </summary>
    Public AppMode As String = 0
    ''' <summary>
    ''' Both connection strings are ordinary serialized fields, so whatever the settings file holds
    ''' replaces these defaults on load.
    ''' </summary>
    Public ConnectionString As String = "Data Source=.\SQLEXPRESS14; Initial Catalog=PCS_SG; User ID=sa; Password=<password>;" ' @PC002 4 Xmas
    Public ConnectionStringSMS As String = "Data Source=.\SQLEXPRESS14; Initial Catalog=SMS_SG; User ID=sa; Password=<password>;" ' @PC002 4 Xmas
    ''' <summary>
    ''' Kept as a string rather than a DateTime, so the XML stores it exactly as written; any
    ''' parsing is up to whoever reads it.
    ''' </summary>
    Public LastSynced As String = "04/10/2013 08:10:20 AM" ' @PC002 - @PC003

    'Esper Settings
    Public EsperaMachineIPAddress As String = "10.0.0.1" ' @MA040412
    ''' <summary>
    ''' The machine and controller ports are Integers, unlike the TCP port in the weighing settings,
    ''' which is text.
    ''' </summary>
    Public EsperaMachinePort As Integer = 8102
    Public PCControllerIPAddress As String = "10.0.0.2" ' @MA040412
    Public PCControllerPort As Integer = 8104

    ' Label Settings
    Public BartenderPath As String = "" ' @PC003 Bartender
    Public UseLabelCartonFromProductTable As Boolean
    Public UseLabelForeignLanguage As Boolean ' @PC003 BoningLabels
    Public LabelUseExLabel As Boolean ' @DK001
    Public LabelUseExLabelSDKForPrinting As Boolean = False
    ''' <summary>
    ''' Nothing in this class combines the template folder with the label file names below or checks
    ''' that any of those files exist.
    ''' </summary>
    Public LabelTemplateFolderPath As String = ""
    Public LabelPallet As String = "LabelPallet.btw" ' @PC003 Bartender
    Public LabelPalletDataTXT As String = "C:\PalletData.txt" ' @PC003 Bartender
    Public LabelCarton As String = "LabelCarton.btw" ' @PC003 Bartender
    Public LabelCartonDataTXT As String = "C:\EsperaLabelData.txt" ' @PC003 Bartender
    ''' <summary>
    ''' Some template entries are relative, starting with a Labels folder, while the data-file
    ''' entries are absolute paths; which base the relative ones resolve against is decided by the
    ''' code that uses them.
    ''' </summary>
    Public LabelCustomer As String = "Labels\LabelCustomer.btw" ' @PC003 Bartender
    Public LabelCustomerDataTXT As String = "C:\LabelCustomerData.txt" ' @PC003 Bartender
    Public LabelFrozen As String = "Labels\LabelFrozen.btw" ' @PC003 Bartender
    Public LabelFrozenDataTXT As String = "C:\LabelFrozenData.txt" ' @PC003 Bartender 
    Public LabelTrayDataTXT As String = "C:\TrayLabelData.txt" ' @PC003 Micro-D

    'Operator Settings
    Public DefaultOperatorCode As Integer = 0
    Public DefaultOperatorName As String = "Espera Operator 1"
    Public EsperaGuestUser As String = "gast"
    Public EsperaGuestPass As String = "gast"

    'App Settings
    Public EsperaDBCVersion As Boolean = False
    Public EsperaItemMode As Boolean = True ' @DK002
    Public EsperaCodeFromEAN As Boolean = True ' @DK002
    Public EsperaCodeFromEANLength As Integer = 5 ' @DK002
    Public EsperaNormalPriceLabellingAlways As Boolean = False
    Public EsperaCallingPIDDelayForUpdateInSeconds As Integer = 3
    Public EsperaCallingPIDDelayInSeconds As Integer = 1
    Public EsperaEnableZTotal As Boolean = False
    Public LabelEAN13ArticleLength As Integer = 4
    ''' <summary>
    ''' Held as a string so the leading zero survives; an Integer field would save and reload it as
    ''' 2.
    ''' </summary>
    Public LabelEAN13FlagDefaultNo As String = "02"
    Public EnableLabelEAN13Flag2 As Boolean = True ' @PC003
    Public UseProductCustCodeForEAN13Article As Boolean = True
    Public UseProductCustCodeForEAN13ArticleFixedWeight As Boolean = False
    Public UseProductEAN13ForEAN13ArticleFixedWeight As Boolean = True

    ''' <summary>
    ''' Printer numbering and the later printer names are plain values; nothing here checks them
    ''' against the installed printers.
    ''' </summary>
    Public BottomLabelPrinterNumber As Integer = 2 ' @PC003 - @PC003BL003

    Public KeepChilledDegText As String = "KEEP CHILLED 0 DEG C" ' @PC003 - @PC003SA021
    Public KeepFrozenText As String = "KEEP FROZEN" ' @PC003 - @PC003SA021

    ' @PC003 - Retail Ready
    Public RetailReadyEnabled As Boolean = True
    Public DefaultRetailReadyModeEnabled As Boolean = False

    'PC003SA061
    Public UseCommodityLine3AsCustomerName As Boolean = False

    'PC003SA083 - Add Retailer Code when Fixed Weight Product
    Public AddPriceToFixedWeightBarcode As Boolean = False

    'PC003SA131
    Public AllowBestBeforeOFF As Boolean = False

    'PC003SA137
    Public EnableTraySizeTareWeight As Boolean = False

    'PC003SA143
    Public EnableCodeConfigPerProduct As Boolean = False

    'PC003SA147
    Public EnableAutoSendNextDataRow As Boolean = False

    'PC003SA151
    Public EnableUpdatePickedQtyToSMSOrder As Boolean = False

    'PC003SA191
    Public EnableBatchSelection As Boolean = False
    Public EnableBatchTransaction As Boolean = False
    ''' <summary>
    ''' A text prefix; how it is joined to a batch number is decided outside this class.
    ''' </summary>
    Public BatchNoPrefix As String = "E1"

    'PC003SS003
    Public SubOpTransacionToWaste As Boolean = False 'Will add transaction and sub transaction record with waste code
    Public SubOpWasteDesc As String = "waste" 'Just for waste sub op data ctrl 

    'PC003S0075
    Public LogFileDir As String = "C:\"
    Public LogFilePrefix As String = "ValtatiaPCSInterfaceLogs"

    'PC003SA1061
    Public EnableSyncSchedule As Boolean = False 'Scheduled when WF will be syncing with PCS
    ''' <summary>
    ''' The time is text, with no validation on save or load; SyncScheduleType below gives the two
    ''' scheduling kinds.
    ''' </summary>
    Public SyncScheduleTime As String = "11:00 PM"

    'PC003SA173
    Public BoningRoomUseSubGroup As Boolean = True
    Public BoningRoomUseSubGroupAllowChange As Boolean = True
    ''' <summary>
    ''' Sub-group and location values are kept as strings even where they hold digits, so they
    ''' round-trip through the XML unchanged.
    ''' </summary>
    Public BoningRoomSubGroupCustomText As String = "3"
    Public BoningRoomSubGroup As String = ""

    'PC003SA311
    Public BoningRoomUseProductLocation As Boolean = True
    Public BoningRoomUseProductLocationAllowChange As Boolean = True
    Public BoningRoomProductLocation As String = "9"

    'PC035SA209 
    Public BoningRoomSMSOrderSeeDay As Boolean = False
    Public BoningRoomSMSOrderOrderByPriority As Boolean = True
    'PC035SA2912 
    Public EnableOrderFilterByOrderLocation As Boolean = False

    'PC035SA1910 
    Public BoningRoomProductTypeIDSelect1 As Integer = 1
    Public BoningRoomProductTypeIDSelect2 As Integer = 2
    Public BoningRoomProductTypeIDSelect3 As Integer = 3
    Public BoningRoomProductTypeIDSelect4 As Integer = 4
    Public BoningRoomProductTypeIDSelect5 As Integer = 5

    'PC035SC045
    Public BoningRoomTarePrefix As String = "BoningRoomTarePrefix"

    'PC150010
    Public UseTareWeightFromProductLabelFormat As Boolean = False

    'PC180004
    Public ClientName As String = ""

    'PC180008
    Public PCSCustomerOEMTable As String = "CustomerOEM"

    'PC180014
    Public CompanyEnableBatchLot As Boolean = False

    'PC180009
    Public UpdateProductLevelByTray As Boolean = False

    ' @PC004KT001
    Public EsperaUseFreeText1ForQtyInBarcode As Boolean = False
    Public EsperaUseFreeText2ForGTINInBarcode As Boolean = False
    Public EsperaUseFreeText3ForProductCustCode As Boolean = False

    ' @PC004S0001
    Public PalletLocationID As Long = 5
    Public TransactionStateID As Long = 1

    ' @PC004S0020
    Public HideUOMInNutritionPanel As Boolean = False

    ' @PC004S0045
    Public EsperaSortingModeID As Integer = 0
    Public EsperaEnableSaveSortingMode As Boolean = True

    ' @PC004S0049
    Public EnableMinMaxRejection As Boolean = False

    ' @PC004S0051
    Public EsperaSortingModeWeightBased As Integer = 2 'SortingMode.WeightBased
    Public EsperaSortingModeFixedWeight As Integer = 3 'SortingMode.FixedWeight 

    ' @PC004S0074
    Public ByPass1stPrinter As Boolean = False

    ' @PC011S0001
    Public EsperaUseSerialForPCSExternalSerial As Boolean = False
    ''' <summary>
    ''' The three values that follow default to zero or an empty string; nothing here rejects any
    ''' value.
    ''' </summary>
    Public EsperaSerialLength As Integer = 0
    Public EsperaMachineNo As String = ""
    Public EsperaDate2OffSet As Integer = 0

    'PC011S0042
    Public UseRetailReadyDescriptionAlways As Boolean = False
    Public PrintTotalLabel As Boolean = True

    ''' <summary>
    ''' The format, group and tray IDs that follow all default to 0.
    ''' </summary>
    Public TrayLabelFormatGroupID As Integer = 0
    ' @PC012DK001
    Public CartonLabelFormatGroupID As Integer = 0
    Public DefaultLabelFormatID As Integer = 0
    Public DefaultLabelFormatCartonID As Integer = 0
    Public DefaultTrayID As Integer = 0
    Public EnableFormMaintenance As Boolean = False
    ' @PC212RM
    Public AtriaAPIURL As String = "http://10.1.1.38/ATRIA/api/"
    ''' <summary>
    ''' The three default IDs for that service all start at 0.
    ''' </summary>
    Public DefaultAtriaLabelFormatID As Integer = 0
    Public DefaultAtriaLabelGroupID As Integer = 0
    Public DefaultAtriaLabelLocationID As Integer = 0

    ' @PC035RM001
    Public UsePackCartonPerCustomer As Boolean = False

    ' @PC035RM005
    Public EnablePackPerCartonPassword As Boolean = False

    'PC061S0003
    Public EnableTransactionAdditionalLocation As Boolean = True

    ' @PC061S0095
    Public AdminPassCustom As String = "<admin-password>" 'Already encrypted

    'PC061S0147
    Public EnableTransactionTrayRecord As Boolean = False

    'PC0750001
    Public UseCompanyCustomText2AsCustomerName As Boolean = False

    'PC0750004
    Public KeepXNumOfDataFiles As Integer = 20

    'PC0750005
    Public EnableProductProductionFilter As Boolean = False

    'PC0750006 
    Public NumberOfTrayRemainingAlert As Integer = 0
    ''' <summary>
    ''' The colour is stored by name as text; turning it into a colour happens elsewhere.
    ''' </summary>
    Public NumberOfTrayRemainingAlertColor As String = "Red"

    'PC0750007
    Public UseTrayLabelFormatPerCustomer As Boolean = True

    'PC0750008
    Public DeviceConnectionTimeout As Integer = 10 'Speeding up printer connection 

    'PC105026
    Public MarkTransacionAsSold As Boolean = False
    Public TransactionStateSoldDesc As String = "sold"

    Public ItemPerPackPrefix As String = "PIECES: "

    'PC1160003
    Public Printer1Name As String = "PRINTER 1"
    ''' <summary>
    ''' The default value keeps its trailing space exactly, because the serializer writes and reads
    ''' strings as they are.
    ''' </summary>
    Public Printer2Name As String = "PRINTER 2 "

    'PC1480003
    Public EnablePackageCountSensor As Boolean = False

    'PC200041
    Public EnablePriceChange As Boolean = False

    'PC207014 
    Public DefaultNoCartonPerPallet As Integer = 48

    'PC207019
    Public EnablePEAL As Boolean = False
    'PC1200017
    Public UseEsperaDate1ForDate3OffSet As Boolean = False

    'PC1300003
    Public DefaultRetailReadyCustomerID As Long = -1

    'PC125002
    Public EnableTrayCartonMode As Boolean = False
    Public EnableUpdatePackPerCarton As Boolean = True

    'PC131002
    Public EnableOverRunMode As Boolean = False

    ' Scanner Settings
    Public ScannerComPort As String = "Disabled"
    Public ScannerBaudRate As Integer = 9600
    Public ScannerParity As String = "None"
    Public ScannerDataBits As Integer = 8
    Public ScannerStopBits As String = "One"
    Public ScannerHandshake As String = "None"
    Public ScannerFlowControl As String = "None"
    ''' <summary>
    ''' The Integer literal 1 is stored as the string "1", in the same way as AppInterfaceMode.
    ''' </summary>
    Public ScannerMode As String = 1 ' @PC12DK001
    Public ScannerOPOSName As String = "Disabled"
    Public HF81XScannerParentIPAddress As String = "" ' @PC012RM001

    'PC12DK001
    Public ProductPriceCurrency As String = "11" 'Pound
    Public ProductPriceCurrencySymbol As String = "12" '(pound symbol)

    ' L310 settings
    Public OPCDiscoveryURL As String = "opc.tcp://localhost:48030"

    ' Bizerba Settings
    Public BizerbaMasterDeviceName As String = "GLP3"
    Public BizerbaSlaveDeviceName As String = "GLP3"
    Public BizerbaUserName As String = "PCSUser"
    ''' <summary>
    ''' Unlike the machine ports above, this TCP port is kept as a string.
    ''' </summary>
    Public BizerbaWeightListeningTCPPort As String = "10046" ' @PC212001
    ''' <summary>
    ''' The two speeds are plain Integers with no ordering enforced between lower and high.
    ''' </summary>
    Public BizerbaLowerSpeed As Integer = 17 ' @PC212001
    Public BizerbaHighSpeed As Integer = 25 ' @PC212001
    Public EnableMetalDetectorSelection As Boolean = False
    Public BizerbaEnableSendProductData As Boolean = True

    ' @PC14RM
    Public EnableL310OPC As Boolean = False
    Public EnableBizerbaCheckweigher As Boolean = False
    Public EnableDataflexTTFPrinter As Boolean = False
    Public EnableCABPXQPrinter As Boolean = False
    Public L310Recipe As String = "45M"
    Public DataflexTTFPrinterName As String = ""
    Public CABPXQPrinterName As String = ""

    'PC035SS064
    Public LeadingSensorPinNo As Integer = 1
    ''' <summary>
    ''' Pin numbers and down-time values are saved as given; nothing here checks their range.
    ''' </summary>
    Public TrailingSensorPinNo As Integer = 6
    Public DownTimeNoValidAfterXMinute As Integer = 5
    Public DownTimeNoValidReasonID As Integer = 2

    Public EnableSendButton As Boolean = True

    'PC11KT0003
    Public EnableCustomerLabelButton As Boolean = False
    Public EnableFrozenLabelButton As Boolean = False
    Public EnableAdjustWeightButton As Boolean = False
    Public EnableAdjustQtyButton As Boolean = False
    Public EnableResetLineButton As Boolean = False
    Public EnableTestWeightButton As Boolean = False
    Public EnableTestButton As Boolean = False
    Public EnableDownloadAllProductsButton As Boolean = False
    Public EnableSearchCustomertButton As Boolean = False
    'PC061S0003
    Public EnableLabelCartonButton As Boolean = False
    Public EnableProductTargetGroupBox As Boolean = False
    Public EnableSwitchPackingModeButton As Boolean = False
    Public EnableByPassFirstPrinterButton As Boolean = True
    Public EnableMinWeightOverride As Boolean = False
    Public EnableMaxWeightOverride As Boolean = False
    Public EnableTrayLabelSelection As Boolean = True
    Public EnablePackTareSelection As Boolean = True
    Public EnableItemsPerPackSelection As Boolean = True
    Public EnableSortingModeSelection As Boolean = False

    'PC165002
    Public EnableSwitchAppModeButton As Boolean = False
    Public EnableAdjustQtyOrderButton As Boolean = False
    Public EnablePickOrderColumnType As Boolean = True
    Public EnablePickOrderColumnStock As Boolean = True

    ' @PC212013
    Public EnableOrderHistoryButton As Boolean = False

    ' @PC212021
    Public EnablePickHistoryButton As Boolean = False

    'PC210013
    Public EnableCompleteOrderLineButton As Boolean = False

    ''' <summary>
    ''' Interval is set to 0 and Schedule follows at 1. As a nested type it adds no element to the
    ''' saved XML.
    ''' </summary>
    Public Enum SyncScheduleType 'PC003SA1061
        Interval = 0
        Schedule
    End Enum

    ''' <summary>
    ''' Field initializers run as part of construction, so both New clsSettings and deserialization
    ''' start from the defaults above. An element missing from an older file therefore leaves that
    ''' field at its default.
    ''' </summary>
    Sub New()
    End Sub
    ''' <summary>
    ''' Saves the settings.
    ''' </summary>
    Public Sub SaveSettings()
        ' Any error, such as an access denial or a serialization failure, is passed on to the
        ' caller, so a failed write is not mistaken for a saved file.
        Try
            ' FileInfo turns the path into a full path here; no file is touched yet.
            Dim objInfo As New FileInfo(SettingsFile)
            ' A missing folder is created first, so the FileStream open below does not fail on a
            ' missing directory.
            If objInfo.Directory.Exists = False Then objInfo.Directory.Create()
            ' FileMode.Create makes a new file or truncates an existing one. The old content is
            ' gone once the stream opens, so a serialization error leaves a partial file rather
            ' than the previous settings.
            Using objStream As New FileStream(objInfo.FullName, FileMode.Create)
                ' A serializer for this type is built on each call; no instance is cached between
                ' saves.
                Dim objSerializer As New XmlSerializer(GetType(clsSettings))
                ' Every public instance field of this object is written as one element under a
                ' clsSettings root.
                objSerializer.Serialize(objStream, Me)
                ' Flush and Close run only after a successful Serialize; on an exception the Using
                ' block still disposes the stream.
                objStream.Flush()
                objStream.Close()
            End Using
        Catch
            ' A bare Throw passes on the original exception with its stack trace intact.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Saves the specified obj settings.
    ''' </summary>
    ''' <param name="objSettings">The obj settings.</param>
    Public Shared Sub SaveSettings(ByVal objSettings As clsSettings)
        ' Same steps as the instance overload, but the object written is the parameter instead of
        ' Me.
        Try
            Dim objInfo As New FileInfo(SettingsFile)
            If objInfo.Directory.Exists = False Then objInfo.Directory.Create()
            Using objStream As New FileStream(objInfo.FullName, FileMode.Create)
                Dim objSerializer As New XmlSerializer(GetType(clsSettings))
                ' The passed objSettings is serialized, so a caller can save an instance it did
                ' not load itself.
                objSerializer.Serialize(objStream, objSettings)
                objStream.Flush()
                objStream.Close()
            End Using
        Catch
            ' Errors reach the caller unchanged, as in the other overloads.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Writes to a caller-chosen path instead of SettingsFile. The folder creation, truncation and
    ''' error handling are the same as above.
    ''' </summary>
    Public Sub SaveSettings(ByVal strPath As String)
        Try
            ' A relative strPath becomes a full path against the current working directory, not
            ' against the assembly folder used by SettingsFile. An empty or Nothing path makes
            ' this line throw, and the Catch passes that error on.
            Dim objInfo As New FileInfo(strPath)
            If objInfo.Directory.Exists = False Then objInfo.Directory.Create()
            ' As with the default path, an existing file at strPath is truncated before writing
            ' starts.
            Using objStream As New FileStream(objInfo.FullName, FileMode.Create)
                Dim objSerializer As New XmlSerializer(GetType(clsSettings))
                objSerializer.Serialize(objStream, Me)
                objStream.Flush()
                objStream.Close()
            End Using
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Saves the given object to a caller-chosen path. Errors are passed on in the same way.
    ''' </summary>
    Public Shared Sub SaveSettings(ByVal objSettings As clsSettings, ByVal strPath As String)
        Try
            ' The path rules are the same as in the instance overload that takes strPath.
            Dim objInfo As New FileInfo(strPath)
            If objInfo.Directory.Exists = False Then objInfo.Directory.Create()
            Using objStream As New FileStream(objInfo.FullName, FileMode.Create)
                Dim objSerializer As New XmlSerializer(GetType(clsSettings))
                ' The passed instance is written, not Me.
                objSerializer.Serialize(objStream, objSettings)
                objStream.Flush()
                objStream.Close()
            End Using
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads the settings.
    ''' </summary>
    ''' <returns>clsSettings.</returns>
    Public Shared Function LoadSettings() As clsSettings
        ' objReturn is assigned only on the branch where deserialization succeeds; every other
        ' branch returns before reaching the final Return.
        Dim objReturn As clsSettings
        Try
            ' Reading SettingsFile happens inside the Try, so even a failure while building the
            ' path ends in defaults rather than an exception.
            Dim objInfo As New FileInfo(SettingsFile)
            ' Loading also creates the settings folder if it is missing, so a read can change the
            ' file system.
            If objInfo.Directory.Exists = False Then objInfo.Directory.Create()
            If objInfo.Exists = True Then
                ' The stream is opened for reading only, so a read-only settings file or folder
                ' can still be loaded.
                Using objStream As New FileStream(objInfo.FullName, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Dim objSerializer As New XmlSerializer(GetType(clsSettings))
                    ' With DTD processing prohibited, a file containing a DOCTYPE makes the reader
                    ' throw, and the Catch turns that into defaults. With no XmlResolver, no
                    ' external resource is fetched while reading.
                    Using objReader As XmlReader = XmlReader.Create(objStream, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing})
                        ' The root element must match clsSettings, or Deserialize throws and
                        ' defaults are returned. XmlSerializer skips elements it does not
                        ' recognise, so a file holding a field this class lacks still loads, and
                        ' the known fields keep their file values.
                        objReturn = CType(objSerializer.Deserialize(objReader), clsSettings)
                    End Using
                    objStream.Close()
                End Using
            Else
                ' A missing file gives defaults and is not written back; the file appears only
                ' when a SaveSettings overload runs.
                Return New clsSettings
            End If
        Catch ex As Exception
            ' Malformed XML, access errors and type mismatches all end here, and the caller cannot
            ' tell them apart from a missing file. A caller that saves after this overwrites the
            ' unreadable file with defaults.
            Return New clsSettings
        End Try
        Return objReturn
    End Function
    ''' <summary>
    ''' Loads the settings.
    ''' </summary>
    ''' <returns>clsSettings.</returns>
    Public Shared Function LoadSettings(ByVal strPath As String) As clsSettings
        ' Same flow as the parameterless LoadSettings, but with the caller's path in place of
        ' SettingsFile.
        Dim objReturn As clsSettings
        Try
            ' An empty or Nothing strPath throws here, inside the Try, so the result is a default
            ' instance.
            Dim objInfo As New FileInfo(strPath)
            ' The folder of strPath is created when missing, even though the call only reads.
            If objInfo.Directory.Exists = False Then objInfo.Directory.Create()
            If objInfo.Exists = True Then
                Using objStream As New FileStream(objInfo.FullName, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Dim objSerializer As New XmlSerializer(GetType(clsSettings))
                    ' The same reader restrictions apply: a DOCTYPE or a wrong root element ends
                    ' in the Catch below.
                    Using objReader As XmlReader = XmlReader.Create(objStream, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing})
                        objReturn = CType(objSerializer.Deserialize(objReader), clsSettings)
                    End Using
                    objStream.Close()
                End Using
            Else
                ' A path that names no existing file yields defaults and creates no file.
                Return New clsSettings
            End If
        Catch
            ' Any failure while reading strPath returns a fresh default instance; the exception is
            ' not passed on.
            Return New clsSettings
        End Try
        ' Reached only after a successful read, so objReturn is always assigned at this point.
        Return objReturn
    End Function
End Class
