' Holds the program's shared settings and working state as public fields of a standard module, so
' every part of the project reads and writes one copy without creating an instance. Fields with an
' initializer start at that value; the rest start at their type's default: 0, False, Nothing, or
' the Date default. The enums name the modes, scanner types, customer IDs and code layouts that
' other code compares against. Nothing here locks these fields, so writes from different threads
' are not coordinated with each other.
Imports Valtatia.ExLabel.SDK.Common

Module mdlDecleration

    ''' <summary>
    ''' Const values are fixed when the code is built and are copied into the code that uses them,
    ''' so a change here takes effect only after a rebuild; unlike every field below, they cannot be
    ''' reassigned at run time.
    ''' </summary>
    Public Const THERMALLABEL_LICENSEOWNER As String = "Valtatia PTY LTD-Ultimate Edition-OEM Developer License"
    Public Const THERMALLABEL_LICENSEKEY As String = "YOUR_THERMALLABEL_LICENSE_KEY"
    '
    Public g_ApplicationMode As ApplicationMode
    Public g_AppInterfaceMode As ApplicationInterfaceMode
    'application version 1 is espera interface version 2 expands it to the various calls machines
    Public g_blnAppVersion2 As Boolean = False
    Public g_strClientName As String = ""
    '
    Public Enum ApplicationMode
        DefaultMode = 0
        PickOrderByCustomer = 1
        PickOrderByProduct = 2
        AutoPalletBuilding = 3
        ProductLineEfficiency = 4
    End Enum
    ''' <summary>
    ''' Only the first and last members have explicit values; the five between count up from 0, so
    ''' the fourth member is 3 and the sixth is 5, while Custom jumps to 10. Inserting a member
    ''' anywhere before Custom renumbers the members after it, and any integer already stored for
    ''' them would then map to a different member.
    ''' </summary>
    Public Enum ApplicationInterfaceMode
        Espera = 0
        Worldview
        Bizerba
        Atria
        Dibal
        DigiConsole
        Custom = 10
    End Enum
    Public Enum BarcodeScannerMode
        Serial = 0
        OPOS = 1
    End Enum
    ''' <summary>
    ''' With no initializer, the operator ID starts at 0 and the name at Nothing rather than an
    ''' empty string, so calling a string method on the name before it is set throws.
    ''' </summary>
    Public g_intCurrentOperatorID As Integer
    Public g_strCurrentOperator As String
    '
    Public g_strConstAdminPass As String = "ADMIN_PASSWORD"
    Public g_strAdminPassCustom As String = "ADMIN_PASSWORD"
    '
    Public g_strEsperaIPAddress As String = "10.0.0.1"
    Public g_intEsperaMachinePort As Integer = 8102
    '
    Public g_strPCControllerIPAddress As String = "10.0.0.2"
    Public g_intPCControllerPort As Integer = 8104

    Public g_strEsperaGuestUser As String = "gast"
    Public g_strEsperaGuestPass As String = "gast"
    Public g_strCurrIPAddress As String = "127.0.0.1"

    '
    Public g_strPCSCustomerOEMTable As String = "CustomerOEM" 'historical table. now is it the same table as the CustomerOEM
    '
    Public g_strConnectionString As String
    '
    Public g_strComputerName As String = ""
    Public g_strLabelProgramPath As String = ""
    Public g_blnUseLabelCartonFromProductTable As Boolean = False
    Public g_blnUseLabelForeignLanguage As Boolean = False
    Public g_blnLabelUseExLabel As Boolean = False
    Public g_blnLabelUseExLabelSDKForPrinting As Boolean = False
    ''' <summary>
    ''' Starts as Nothing; any member call on it before code assigns an instance raises a
    ''' NullReferenceException.
    ''' </summary>
    Public g_clsExlabelPrinting As Valtatia.ExLabel.SDK.ExLabelPrinting = Nothing
    Public g_strLabelTemplateFolderPath As String = ""
    Public g_strLabelCartonDefault As String = "LabelCarton.btw"
    Public g_strLabelPallet As String = "LabelPallet.btw"
    ''' <summary>
    ''' The *DataTXT fields hold full file paths, whereas the template fields around them hold bare
    ''' file names with no folder.
    ''' </summary>
    Public g_strLabelPalletDataTXT As String = "C:\PalletLabelData.txt"
    Public g_strLabelCarton As String = "LabelCarton.btw"
    Public g_strLabelCartonDataTXT As String = "C:\LabelsData.txt"
    Public g_strLabelCustomer As String = "LabelCustomer.btw"
    Public g_strLabelCustomerDataTXT As String = "C:\LabelCustomerData.txt"
    Public g_strLabelFrozen As String = "LabelFrozen.btw"
    Public g_strLabelFrozenDataTXT As String = "C:\LabelFrozenData.txt"
    Public g_strLabelTrayDataTXT As String = "C:\TrayLabelData.txt"
    Public g_strConnectionStringSMS As String = ""
    Public g_strDatabaseNamePCS As String = "PlantControlSystem"
    Public g_strDatabaseNameSMS As String = "SMS"
    '
    Public g_blnGridRefreshOn As Boolean
    Public g_blnLabllerPIDFromEAN As Boolean = True
    Public g_intEsperaCodeFromEANLength As Integer = 5
    Public g_blnEsperaItemMode As Boolean = False
    Public g_blnEsperaDBCMode As Boolean = True
    Public g_blnEsperaEnableZTotal As Boolean = False
    ''' <summary>
    ''' Both delays are whole seconds held as Integer, so the shortest non-zero delay is one second;
    ''' the update delay starts three times as long as the calling delay.
    ''' </summary>
    Public g_intEsperaCallingPIDDelayInSeconds As Integer = 1
    Public g_intEsperaCallingPIDDelayForUpdateInSeconds As Integer = 3
    Public g_blnEsperaNormalPriceLabellingAlways As Boolean = False
    '
    Public g_blnEnableAutoSendNextDataRow As Boolean = False
    Public g_blnEnableUpdatePickedQtyToSMSOrder As Boolean = False
    '
    Public g_intLabelFormatID As Integer = 0
    Public g_strLabelFormatName As String = "Generic Label"
    Public g_intLabelItemDescMaxLineLength As Integer = 18
    Public g_intLabelItemDescForeignMaxLineLength As Integer = 50
    Public g_intLabelIngredientMaxLineLength As Integer = 50
    Public g_intLabelIngredientForeignMaxLineLength As Integer = 50
    Public g_blnLabelIngredientForeignDevidedByVbNewLine As Boolean = False
    Public g_intLabelAllergenMaxLineLength As Integer = 50
    Public g_intLabelAllergenForeignMaxLineLength As Integer = 50
    Public g_intBottomLabelPrinterNumber As Integer = 2
    '
    Public g_intLabelFormatIDCarton As Integer = 0
    Public g_strLabelFormatNameCarton As String = "Carton Label"
    Public g_strLabelFormatFilePathCarton As String = "LabelCarton.btw"
    Public g_strLabelFormatFilePathPallet As String = "LabelPallet.btw"
    '
    Public g_decLabelFormatProductTareWeight As Decimal = 0.0
    ''' <summary>
    ''' Format IDs and barcode numbers are kept as strings, so numeric comparison needs parsing
    ''' first. The two sub variants share the same values ("420" for both IDs and "50" for both
    ''' barcode numbers), so these defaults alone cannot distinguish a sub weight-based format from
    ''' a sub fixed-weight one.
    ''' </summary>
    Public g_strLabelFormatWeightBaseID As String = "1"
    Public g_strLabelFormatFixedWeightID As String = "7"
    Public g_strLabelFormatNutritionID As String = "2"
    Public g_strLabelFormatSubWeightBaseID As String = "420"
    Public g_strLabelFormatSubFixedWeightID As String = "420"
    Public g_strLabelFormatNutritionBarcodeNo As String = "2"
    Public g_strLabelFormatWeightBaseBarcodeNo As String = "1"
    Public g_strLabelFormatFixedWeightBarcodeNo As String = "29"
    Public g_strLabelFormatSubWeightBaseBarcodeNo As String = "50"
    Public g_strLabelFormatSubFixedWeightBarcodeNo As String = "50"
    ''' <summary>
    ''' Barcode slots 2 to 4 and texts 1 and 2 repeat the same four-way pattern as slot 1
    ''' (weight-based, fixed-weight, sub weight-based, sub fixed-weight), but start empty, unlike
    ''' slot 1.
    ''' </summary>
    Public g_strLabelFormatWeightBaseBarcodeNo2 As String = ""
    Public g_strLabelFormatFixedWeightBarcodeNo2 As String = ""
    Public g_strLabelFormatSubWeightBaseBarcodeNo2 As String = ""
    Public g_strLabelFormatSubFixedWeightBarcodeNo2 As String = ""
    Public g_strLabelFormatWeightBaseBarcodeNo3 As String = ""
    Public g_strLabelFormatFixedWeightBarcodeNo3 As String = ""
    Public g_strLabelFormatSubWeightBaseBarcodeNo3 As String = ""
    Public g_strLabelFormatSubFixedWeightBarcodeNo3 As String = ""
    Public g_strLabelFormatWeightBaseBarcodeNo4 As String = ""
    Public g_strLabelFormatFixedWeightBarcodeNo4 As String = ""
    Public g_strLabelFormatSubWeightBaseBarcodeNo4 As String = ""
    Public g_strLabelFormatSubFixedWeightBarcodeNo4 As String = ""
    Public g_strLabelFormatWeightBaseBarcodeText1 As String = ""
    Public g_strLabelFormatFixedWeightBarcodeText1 As String = ""
    Public g_strLabelFormatSubWeightBaseBarcodeText1 As String = ""
    Public g_strLabelFormatSubFixedWeightBarcodeText1 As String = ""
    Public g_strLabelFormatWeightBaseBarcodeText2 As String = ""
    Public g_strLabelFormatFixedWeightBarcodeText2 As String = ""
    Public g_strLabelFormatSubWeightBaseBarcodeText2 As String = ""
    Public g_strLabelFormatSubFixedWeightBarcodeText2 As String = ""
    '
    Public g_strLabelEAN13ArticleLength As String = "4"  ' for internal label like worldview and bizerba
    Public g_strLabelEAN13FlagNoDefault As String = "02"  ' for internal label like worldview and bizerba
    Public g_blnUseProductCustCodeForEAN13Article As Boolean = True
    Public g_blnUseProductCustCodeForEAN13ArticleFixedWeight As Boolean = False
    Public g_blnUseProductEAN13ForEAN13ArticleFixedWeight As Boolean = True
    Public g_blnEnableLabelEAN13Flag2 As Boolean = True
    '
    Public g_strTraySizeID As String = "0"
    Public g_strTraySizeName As String = "Default Tray"
    Public g_strTraySizeTopID As String = "1"
    Public g_strTraySizeBottomID As String = "1"
    Public g_decTraySizeTareWeight As Decimal = 0.0
    ''' <summary>
    ''' An Integer literal is assigned to a String here and in the next two fields, which compiles
    ''' only with Option Strict Off; each field then holds its digits as text, for example "110".
    ''' </summary>
    Public g_strTraySizeLength As String = 110
    Public g_strTraySizeToleranceTrayLength As String = 20
    Public g_strTraySizeSpeedWeighing As String = 30
    Public g_blnEnableTraySizeTareWeight As Boolean = False
    '
    Public g_blnEnableCodeConfigPerProduct As Boolean = False
    '
    Public g_blnDefaultRetailReadyModeEnabled As Boolean = False
    '
    Public g_blnUseCommodityLine3AsCustomerName As Boolean = False
    Public g_blnAddPriceToFixedWeightBarcode As Boolean = False
    Public g_blnAllowBestBeforeOFF As Boolean = False
    '
    Public g_strKeepChilledDegText As String = "KEEP CHILLED 0 DEG C"
    Public g_strKeepFrozenText As String = "KEEP FROZEN"
    ''' <summary>
    ''' None of these current-state fields has an initializer, so numbers start at 0, flags at
    ''' False, strings and objects at Nothing, and the expiry at the Date default, until code sets
    ''' them.
    ''' </summary>
    Public g_blnRetailReadyMode As Boolean
    Public g_blnRetailReadyEnabled As Boolean
    Public g_intCurrentPacksCarton As Integer
    ''' <summary>
    ''' Long rather than Integer because a 13-digit code such as 9,999,999,999,999 exceeds Integer's
    ''' maximum of 2,147,483,647; as a number, though, a code with leading zeros loses them.
    ''' </summary>
    Public g_lngCurrentEsperaCode As Long
    Public g_intCurrentCustomerID As Integer
    Public g_strCurrentCustomerName As String
    Public g_intCurrentCustomerPriceLevel As Integer
    Public g_strTableDataSelected As String
    Public g_lngCurrentEAN As Long
    Public g_blnCurrentFresh As Boolean
    Public g_strCurrentPackage As String
    Public g_strCurrentPackageRetailReady As String
    Public g_intCurrentOffset As Integer
    Public g_intFinalOffset As Integer
    Public g_intCurrentOffsetRetailReady As Integer
    Public g_intCurrentPackOnDateOffset As Integer
    Public g_dteCurrentExpiry As Date
    Public g_sngDefaultTareWeight As Single
    Public g_sngCurrentTareWeight As Single
    Public g_strCurrentTareDescription As String
    Public g_strProductPriceCurrency As String
    Public g_strProductPriceCurrencySymbol As String
    '
    Public g_blnEnableBatchSelection As Boolean = False
    Public g_blnEnableBatchTransaction As Boolean = False
    Public g_strBatchNoPrefix As String = "E1"
    Public g_blnSubOpTransacionToWaste As Boolean = False
    Public g_strSubOpWasteDesc As String = "waste"
    Public g_blnMarkTransacionAsSold As Boolean = False
    Public g_strTransactionStateSoldDesc As String = "sold"
    '
    Public g_intCurrentProductCoOLPercentage As Integer = 0
    Public g_strCurrentProductCoOLDescription As String = ""
    Public g_blnCurrentProductCoOLHasLogo As Boolean = False
    Public g_strLabelFormatCoOLLogoSuffix As String = ""
    ''' <summary>
    ''' Starts at 1 rather than 0, unlike the other counters here.
    ''' </summary>
    Public g_intNumOfRemainingTrays As Integer = 1
    '
    Public g_blnBoningRoomUseSubGroup As Boolean = True
    Public g_blnBoningRoomUseSubGroupAllowChange As Boolean = True
    ''' <summary>
    ''' The sub-group text and the product location default are held as strings ("3" and "9"), not
    ''' numbers, so they need parsing before numeric comparison.
    ''' </summary>
    Public g_strBoningRoomSubGroupCustomText As String = "3"
    Public g_strBoningRoomSubGroup As String = ""
    Public g_blnBoningRoomUseProductLocation As Boolean = True
    Public g_blnBoningRoomUseProductLocationAllowChange As Boolean = True
    Public g_strBoningRoomProductLocation As String = "9"
    '
    Public g_blnEnableOrderFilterByOrderLocation As Boolean = False
    '
    Public g_blnBoningRoomSMSOrderSeeDay As Boolean = False
    Public g_blnBoningRoomSMSOrderOrderByPriority As Boolean = True
    ''' <summary>
    ''' The five select slots start at the consecutive values 1 to 5, one per slot.
    ''' </summary>
    Public g_intBoningRoomProductTypeIDSelect1 As Integer = 1
    Public g_intBoningRoomProductTypeIDSelect2 As Integer = 2
    Public g_intBoningRoomProductTypeIDSelect3 As Integer = 3
    Public g_intBoningRoomProductTypeIDSelect4 As Integer = 4
    Public g_intBoningRoomProductTypeIDSelect5 As Integer = 5
    '
    Public g_strBoningRoomTarePrefix As String = "BoningRoomTarePrefix"
    Public g_blnUseTareWeightFromProductLabelFormat As Boolean = False
    '
    Public g_blnCompanyEnableBatchLot As Boolean = False
    '
    Public g_blnEnableLabelCartonButton As Boolean = False
    '
    Public g_blnEsperaUseFreeText1ForQtyInBarcode As Boolean = False
    Public g_blnEsperaUseFreeText2ForGTINInBarcode As Boolean = False
    Public g_blnEsperaUseFreeText3ForProductCustCode As Boolean = False
    '
    Public g_lngPalletLocationID As Long = 5 '5=Pallet Building
    Public g_lngTransactionStateID As Long = 1 '1=blank
    '
    Public g_blnHideUOMInNutritionPanel As Boolean = False
    Public g_blnEnableMinMaxRejection As Boolean = False
    '
    Public g_intEsperaSortingModeID As Integer = 0
    Public g_intEsperaSortingModeWeightBased As Integer = 2
    Public g_intEsperaSortingModeFixedWeight As Integer = 3
    '
    Public g_blnEsperaUseSerialForPCSExternalSerial As Boolean = False
    Public g_intEsperaSerialLength As Integer = 0
    Public g_strEsperaMachineNo As String = ""
    '
    Public g_blnUpdateProductLevelByTray As Boolean = False
    Public g_blnUseCompanyCustomText2AsCustomerName As Boolean = False
    '
    Public g_intKeepXNumOfDataFiles As Integer = 20
    '
    Public g_strItemPerPackPrefix As String = "PIECES: "
    '
    Public g_lngCurrentCustomerOEMID As Long = 5 ' "TOP PRODUCT"
    Public g_strCurrentCustomerOEMDescription As String = "Top Product"
    '
    Public g_strCurrentProductCode As String = ""
    Public g_blnOffsetDisable As Boolean = False
    Public g_blnBypass1stPrinter As Boolean = False
    Public g_intEsperaDate2OffSet As Integer = 0
    Public g_blnUseRetailReadyDescriptionAlways As Boolean = False
    Public g_blnPrintTotalLabel As Boolean = True
    Public g_intGroupID As Integer = 0
    Public g_intTrayLabelFormatGroupID As Integer = 0
    Public g_intCartonLabelFormatGroupID As Integer = 0
    Public g_intDefaultAtriaLabelFormatID As Integer = 0
    Public g_intDefaultAtriaLabelGroupID As Integer = 0
    Public g_intDefaultAtriaLabelLocationID As Integer = 0
    Public g_blnUsePackCartonPerCustomer As Boolean = False
    '
    Public g_blnEnableTransactionAdditionalLocation As Boolean = True
    Public g_blnEnableTransactionTrayRecord As Boolean = False
    Public g_blnEnableProductProductionFilter As Boolean = False
    ''' <summary>
    ''' An alert count of 0 and an empty colour string are the starting values.
    ''' </summary>
    Public g_intNumberOfTrayRemainingAlert As Integer = 0
    Public g_strNumberOfTrayRemainingAlertColor As String = ""
    Public g_blnEnablePickOrderColumnType As Boolean = True
    Public g_blnEnablePickOrderColumnStock As Boolean = True
    Public g_strKPIReasonDescription As String = ""
    Public g_blnUseTrayLabelFormatPerCustomer As Boolean = True
    '
    Public g_intDeviceConnectionTimeout As Integer = 10
    Public g_blnEnablePriceChange As Boolean = False
    Public g_blnEnablePEAL As Boolean = False
    ''' <summary>
    ''' DataTable comes from System.Data, which this module does not import itself, so it relies on
    ''' a project-level import. It starts as Nothing until loaded.
    ''' </summary>
    Public g_dtPEALKeywords As DataTable = Nothing
    '
    Public g_blnUseEsperaDate1ForDate3OffSet As Boolean = False
    ''' <summary>
    ''' Starts at -1 rather than 0, a value that none of the positive IDs declared in this module
    ''' uses.
    ''' </summary>
    Public g_lngDefaultRetailReadyCustomerID As Long = -1L
    '
    Public g_blnEnableTrayCartonMode As Boolean = False
    Public g_blnEnableL310OPC As Boolean = False
    Public g_blnEnableBizerbaCheckweigher As Boolean = False
    Public g_blnEnableDataflexTTFPrinter As Boolean = False
    Public g_blnEnableCABPXQPrinter As Boolean = False
    Public g_strL310Recipe As String = "45M"
    Public g_strDataflexTTFPrinterName As String = ""
    Public g_strCABPXQPrinterName As String = ""
    Public g_strBizerbaMasterDeviceName As String = "GLP3"
    Public g_strBizerbaSlaveDeviceName As String = "GLP3"
    Public g_strBizerbaUserName As String = "PCSUser"
    ''' <summary>
    ''' This listening port is a String, unlike the Integer ports above, so it must be parsed before
    ''' use as a number.
    ''' </summary>
    Public g_strBizerbaWeightListeningTCPPort As String = "10046"
    ''' <summary>
    ''' The lower speed (17) starts below the high speed (25).
    ''' </summary>
    Public g_intBizerbaLowerSpeed As Integer = 17
    Public g_intBizerbaHighSpeed As Integer = 25
    Public g_strMetalDetectorNo As String = ""
    Public g_blnBizerbaEnableSendProductData As Boolean = True
    '
    Public g_clsDisplayManager As clsDisplayManager
    '
    ''' <summary>
    ''' Customer OEM IDs (CustomerOEM table) that get their own label rows and printers.
    ''' </summary>
    Public Enum enumCustomer_OEM
        KFL = 1
        Luckins = 2
        Heinemann = 3
        Musgrave = 4
        Meadows_Seafoods = 5
        MELTENEX = 6
        Woolworths = 7
        Sainsbury = 8
        Vinces_Foodservice = 9
        Morrisons = 10
        Waitrose = 11
        FOL = 12
    End Enum
    '
    ''' <summary>
    ''' Product code configurations (fldCodeConfigID): which labeller layouts a product uses.
    ''' </summary>
    Public Enum ProductCodeConfig
        ImageOnly = 1
        NutrifactPanelOnly = 2
        NutrifactPanelAndImage = 3
        PrePackImageOnly = 4
        PrePackNutrifactPanelOnly = 5
        PrePackNutrifactPanelAndImage = 6
    End Enum
    '
End Module
