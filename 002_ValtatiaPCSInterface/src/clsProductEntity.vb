''' <summary>
''' Carries a product's master data, three nested records for production, nutrition and label
''' format, and the state of the current packing run. Each new instance creates its own nested
''' records, so two fresh entities never share them. ShallowCopy duplicates the top-level fields but
''' leaves the copy pointing at the same nested records. DeepCopy also shallow-copies those three
''' records. Their fields are only strings and value types, so the result can be changed without
''' touching the source. The two Date fields set to Nothing hold Date.MinValue rather than a null,
''' so callers test for that value instead of Nothing. CurrentOrderID starts at -1 rather than 0,
''' and the tray-size fields start with nonzero defaults. CurrentBatchNo is a string here, while
''' ProductionBatchNo in clsProductProductionEntity is a Long. ProductDescriptionForeign and
''' ProductNutrientForeign are the two fields filled by
''' clsDbPCSxBizerbaProductLabel.GetCurrentProductForeignLanguage.
''' </summary>
Public Class clsProductEntity
    Public ProductCode As String = ""
    Public ProductDescription As String = ""
    Public ProductDescriptionRetailReady As String = ""
    Public ProductEANBarcode As String = ""
    Public ProductGTIN As String = ""
    Public ProductGrade As String = ""
    Public ProductPackage As String = ""
    Public ProductPackageRetailReady As String = ""
    Public ProductTareWeight As Decimal = 0
    Public ProductTax As Boolean = False
    Public ProductPrice As Decimal = 0
    Public ProductPriceRetailReady As Decimal = 0
    Public ProductPriceRetailCost As Decimal = 0
    Public ProductFixedWeight As Decimal = 0
    Public ProductFixedWeightRetailReady As Decimal = 0
    Public ProductMinWeight As Decimal = 0
    Public ProductMaxWeight As Decimal = 0
    Public ProductCustCode As String = ""
    Public ProductWeightBased As Boolean = True
    Public ProductFrozen As Boolean = False
    Public ProductPiecesDependent As Boolean = False
    Public ProductGeneralStatement As String = ""
    Public ProductCartonLabel As String = ""
    Public ProductShelfSize As Integer = 0
    Public ProductPieces As Integer = 0
    Public ProductPackets As Integer = 0
    Public ProductDefaultLocationID As Integer = 0
    Public ProductCoOLPercentage As Integer = 0
    Public ProductCoOLDescription As String = ""
    Public ProductCoOLHasLogo As Boolean = False
    Public ProductCoOLLogoName As String = ""
    Public ProductKPICartonPerHourTarget As Integer = 0
    Public ProductProduction As clsProductProductionEntity = New clsProductProductionEntity
    Public ProductNutrition As clsProductNutritionEntity = New clsProductNutritionEntity
    Public ProductLabelFormat As clsxITFProductLabelFormatEntity = New clsxITFProductLabelFormatEntity
    Public ProductDescriptionForeign As String = ""
    Public ProductNutrientForeign As String = ""
    Public CurrentPacksCarton As Integer = 0
    Public CurrentItemPersPack As Integer = 0
    Public CurrentOffset As Integer = 0
    Public CurrentPackage As String = ""
    Public CurrentPrice As Decimal = 0
    Public CurrentTareWeight As Decimal = 0
    Public CurrentEsperaPrePID As String = ""
    Public CurrentEsperaPID As String = ""
    Public CurrentPackedOnDate As Date = Nothing
    Public CurrentExpiryDate As Date = Nothing
    Public CurrentProductFresh As Boolean = True
    Public CurrentTotalCartons As Integer = 0
    Public CurrentTraySizeID As Integer = 0
    Public CurrentTraySizeName As String = "Default Tray"
    Public CurrentTraySizeTopID As Integer = 1
    Public CurrentTraySizeBottomID As Integer = 1
    Public CurrentTraySizeTareWeight As Decimal = 0
    Public CurrentTraySizePackageLength As Integer = 110
    Public CurrentTraySizeTolerancePackageLength As Integer = 20
    Public CurrentTraySizeSpeedWeighing As Integer = 30
    Public TransactionID As Long = 0
    Public CurrentBatchNo As String = "0"
    Public CurrentBatchID As Long = 0
    Public CurrentCustomerID As Long = 0
    Public CurrentCustomerCode As String = ""
    Public CurrentCustomerCustomText2 As String = ""
    Public CurrentCustomerName As String = ""
    Public CurrentCustomerGroupName As String = ""
    Public CurrentProductExport As Boolean = False
    Public CurrentProductTrayPacked As Integer = 0
    Public CurrentOrderDetailBatchNo As String = ""
    Public CurrentOrderDetailLotNo As String = ""
    Public CurrentOrderID As Long = -1
    Public Function ShallowCopy() As clsProductEntity
        Return CType(Me.MemberwiseClone, clsProductEntity)

    End Function

    Public Function DeepCopy() As clsProductEntity
        Dim objProductEntity As clsProductEntity = Me.ShallowCopy

        'Ensure that nested object properties are also cloned.

        objProductEntity.ProductProduction = Me.ProductProduction.ShallowCopy
        objProductEntity.ProductNutrition = Me.ProductNutrition.ShallowCopy
        objProductEntity.ProductLabelFormat = Me.ProductLabelFormat.ShallowCopy
        Return objProductEntity

    End Function

End Class
