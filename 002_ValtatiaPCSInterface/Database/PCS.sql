-- PCS database: the base tables the program reads and writes but does not create itself (the
-- tables and columns of modDbUpgrade are made by the program's own upgrade at start), with the
-- columns the code uses, and the stored procedure InsertBoningRoomTransaction.

CREATE TABLE [Operator] (
    [fldOperatorCode] SMALLINT NOT NULL PRIMARY KEY,
    [fldOperatorName] NVARCHAR(100) NULL,
    [fldOperatorPassword] NVARCHAR(50) NULL,
    [fldOperatorMaster] BIT NULL,
    [fldOperatorActive] BIT NULL,
    [fldOperatorDomainUser] NVARCHAR(100) NULL,
    [fldOperatorMSAGraderCode] NVARCHAR(50) NULL
);

CREATE TABLE [PRODUCT] (
    [fldProductCode] VARCHAR(25) NOT NULL PRIMARY KEY,
    [fldProductDescription] NVARCHAR(250) NULL,
    [fldProductRetailReadyDescription] NVARCHAR(250) NULL,
    [fldProductRetailReadyPackage] VARCHAR(25) NULL,
    [fldProductRetailReadyFixWeight] DECIMAL(18,4) NULL,
    [fldProductGeneralStatement] NVARCHAR(250) NULL,
    [fldProductEANBarcode] VARCHAR(20) NOT NULL DEFAULT '',
    [fldProductCustCode] VARCHAR(25) NOT NULL DEFAULT '',
    [fldProductGrade] VARCHAR(25) NOT NULL DEFAULT '',
    [fldProductPackage] VARCHAR(25) NOT NULL DEFAULT '',
    [fldProductLabel] VARCHAR(100) NULL,
    [fldProductActive] BIT NULL,
    [fldProductWeightBase] BIT NULL,
    [fldProductFrozen] BIT NULL,
    [fldProductTax] BIT NULL,
    [fldProductPiecesDependent] BIT NULL,
    [fldProductTareWeight] DECIMAL(18,4) NULL,
    [fldProductPrice] MONEY NULL,
    [fldPriceRetailPrice] MONEY NULL,
    [fldPriceRetailPrice1] MONEY NULL,
    [fldPriceRetailPrice2] MONEY NULL,
    [fldPriceRetailPrice3] MONEY NULL,
    [fldPriceRetailPrice4] MONEY NULL,
    [fldPriceRetailPrice5] MONEY NULL,
    [fldPriceRetailCost] MONEY NULL,
    [fldProductFixWeight] DECIMAL(18,4) NULL,
    [fldProductMinWeight] DECIMAL(18,4) NULL,
    [fldProductMaxWeight] DECIMAL(18,4) NULL,
    [fldProductShelfSize] INT NULL,
    [fldProductPieces] INT NULL,
    [fldProductPackets] INT NULL,
    [fldProductPacked] DECIMAL(18,4) NULL,
    [fldProductPackedWeight] DECIMAL(18,4) NULL,
    [fldProductPicked] DECIMAL(18,4) NULL,
    [fldProductPickedTarget] DECIMAL(18,4) NULL,
    [fldProductPickedTargetWeight] DECIMAL(18,4) NULL,
    [fldProductLevel] DECIMAL(18,4) NULL,
    [fldProductLevelWeight] DECIMAL(18,4) NULL,
    [fldProductNutritionIngredients] NVARCHAR(MAX) NULL,
    [fldProductNutritionAllergens] NVARCHAR(MAX) NULL,
    [fldProductNutritionServes] DECIMAL(18,4) NULL,
    [fldProductNutritionSize] DECIMAL(18,4) NULL,
    [fldProductNutritionEnergy] DECIMAL(18,4) NULL,
    [fldProductNutritionProtein] DECIMAL(18,4) NULL,
    [fldProductNutritionFat] DECIMAL(18,4) NULL,
    [fldProductNutritionFatTotal] DECIMAL(18,4) NULL,
    [fldProductNutritionCarbTotal] DECIMAL(18,4) NULL,
    [fldProductNutritionSugars] DECIMAL(18,4) NULL,
    [fldProductNutritionSodium] DECIMAL(18,4) NULL,
    [fldProductNutritionPotassium] DECIMAL(18,4) NULL,
    [fldMSAGrillGradeID] INT NOT NULL DEFAULT 0,
    [fldMSARoastGradeID] INT NOT NULL DEFAULT 0,
    [fldMSASlowCookGradeID] INT NOT NULL DEFAULT 0,
    [fldMSAStirFryGradeID] INT NOT NULL DEFAULT 0,
    [fldMSAThinSliceGradeID] INT NOT NULL DEFAULT 0,
    [fldMSACornGradeID] INT NOT NULL DEFAULT 0,
    [fldSpecieCode] SMALLINT NULL,
    [fldProductTypeID] INT NULL
);

CREATE TABLE [ProductProduction] (
    [fldProductCode] VARCHAR(25) NOT NULL,
    [fldProductProductionMachine] VARCHAR(50) NOT NULL,
    [fldProductProductionPackedQTY] MONEY NULL,
    [fldProductProductionPackedWeight] MONEY NULL,
    [fldProductProductionPackets] MONEY NULL,
    [fldProductProductionPicked] MONEY NULL,
    [fldProductProductionTargetQTY] MONEY NULL,
    [fldProductProductionTargetWGT] MONEY NULL,
    PRIMARY KEY ([fldProductCode], [fldProductProductionMachine])
);

CREATE TABLE [PRODUCTEXPIRY] (
    [fldProductCode] VARCHAR(25) NOT NULL,
    [fldProductFresh] BIT NOT NULL,
    [fldPackageCode] VARCHAR(25) NOT NULL,
    [fldProductBestBeforeOffset] INT NULL,
    PRIMARY KEY ([fldProductCode], [fldProductFresh], [fldPackageCode])
);

CREATE TABLE [ProductAdditional] (
    [ProductCode] VARCHAR(25) NOT NULL PRIMARY KEY,
    [ProductCoOLPercentage] INT NULL,
    [ProductCoOLDescription] NVARCHAR(250) NULL,
    [ProductCoOLLogo] BIT NULL,
    [ProductPPMTarget] INT NULL,
    [ProductRejectTarget] INT NULL
);

CREATE TABLE [ProductRetail] (
    [fldProductCode] VARCHAR(25) NOT NULL,
    [fldProductRetailCompanyID] INT NOT NULL,
    [fldProductRetailLevel] DECIMAL(18,4) NULL,
    PRIMARY KEY ([fldProductCode], [fldProductRetailCompanyID])
);

CREATE TABLE [ProductRetailPricing] (
    [ProductRetailPricingID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [fldProductCode] VARCHAR(25) NULL,
    [ProductRetailPricingSell] MONEY NULL,
    [ProductRetailPricingActive] BIT NULL
);

CREATE TABLE [ProductRetailSpecial] (
    [ProductRetailSpecialID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [fldProductCode] VARCHAR(25) NULL,
    [fldProductRetailSpecialCompanyID] INT NULL,
    [fldProductRetailSpecialPrice] MONEY NULL,
    [fldProductRetailSpecialDateDependent] BIT NULL,
    [fldProductRetailSpecialStartDate] DATETIME NULL,
    [fldProductRetailSpecialEndDate] DATETIME NULL,
    [fldProductRetailSpecialActive] BIT NULL,
    [fldProductRetailSpecialCost] MONEY NULL
);

CREATE TABLE [xBizerbaProductLabel] (
    [ProductCode] VARCHAR(25) NOT NULL PRIMARY KEY,
    [ProductDescriptionForeign] NVARCHAR(500) NULL,
    [ProductNutrientForeign] NVARCHAR(MAX) NULL
);

CREATE TABLE [PRODUCTTYPE] (
    [fldProductTypeID] INT NOT NULL PRIMARY KEY,
    [fldProductTypeDescription] NVARCHAR(100) NULL,
    [fldProductTypeActive] BIT NULL
);

CREATE TABLE [SPECIE] (
    [fldSpecieCode] SMALLINT NOT NULL PRIMARY KEY,
    [fldSpecieDescription] NVARCHAR(100) NULL,
    [fldSpecieActive] BIT NULL
);

CREATE TABLE [MSAGRADE] (
    [fldMSAGradeID] INT NOT NULL PRIMARY KEY,
    [fldMSAGradeDescription] NVARCHAR(100) NULL
);

CREATE TABLE [CONFIG] (
    [fldConfigKey] VARCHAR(100) NOT NULL PRIMARY KEY,
    [fldConfigValue] NVARCHAR(250) NULL,
    [ConfigDescription] NVARCHAR(250) NULL
);

CREATE TABLE [CustomerOEM] (
    [fldCustomerOEMID] BIGINT NOT NULL PRIMARY KEY,
    [fldCustomerOEMDescription] NVARCHAR(100) NULL,
    [fldCustomerOEMActive] BIT NULL
);

CREATE TABLE [LabelKeyWords] (
    [KeyWordID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [KeyWord] NVARCHAR(100) NULL,
    [KeyWordActive] BIT NULL,
    [KeyWordBold] BIT NULL
);

CREATE TABLE [TRANSACTIONSTATE] (
    [fldTransactionStateID] BIGINT NOT NULL PRIMARY KEY,
    [fldTransactionStateDescription] NVARCHAR(100) NULL,
    [fldTransactionStateActive] BIT NULL
);

CREATE TABLE [TRANSACTION] (
    [fldTransactionID] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [fldProductCode] VARCHAR(25) NULL,
    [fldProductEAN] BIGINT NULL,
    [fldGradeCode] VARCHAR(25) NULL,
    [fldPackageCode] VARCHAR(25) NULL,
    [fldTransactionFresh] BIT NULL,
    [fldTransactionDateTime] DATETIME NULL,
    [fldTransactionExpiryOffset] INT NULL,
    [fldTransactionExpiryDate] DATETIME NULL,
    [fldTransactionPieces] INT NULL,
    [fldTransactionNetWeight] MONEY NULL,
    [fldTransactionTareWeight] MONEY NULL,
    [fldTransactionPrice] MONEY NULL,
    [fldTransactionExport] BIT NULL,
    [fldTransactionCarton] BIT NULL,
    [fldTransactionSold] BIT NULL,
    [fldTransactionStateID] BIGINT NULL,
    [fldTransactionPC] VARCHAR(50) NULL,
    [fldTransactionCustomer] VARCHAR(200) NULL,
    [fldTransactionSupplier] VARCHAR(200) NULL,
    [fldTransactionOrderID] INT NULL,
    [fldOperatorCode] SMALLINT NULL,
    [fldBatchID] BIGINT NULL,
    [fldExternalSerial] NVARCHAR(50) NULL,
    [fldTrasnactionMark] BIT NULL,
    [fldTrasnactionNote] VARCHAR(250) NULL
);

CREATE TABLE [TransactionAdditional] (
    [TransactionAdditionalID] UNIQUEIDENTIFIER NOT NULL PRIMARY KEY,
    [fldTransactionID] BIGINT NULL,
    [fldPalletLocationID] BIGINT NULL,
    [CreatedDateTime] DATETIME NULL,
    [ModifiedDateTime] DATETIME NULL
);

CREATE TABLE [TransactionPC] (
    [TransactionPCID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [fldTransactionPC] VARCHAR(50) NULL
);

CREATE TABLE [Pallet] (
    [fldPalletID] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [fldPalletDateTime] DATETIME NULL,
    [fldPalletProductCode] VARCHAR(25) NULL,
    [fldPalletProductDescription] VARCHAR(250) NULL,
    [fldPalletQuantity] MONEY NULL,
    [fldPalletWeight] MONEY NULL,
    [fldPalletUsedBy] DATETIME NULL,
    [fldPalletCompleted] BIT NULL,
    [fldPalletState] BIT NULL,
    [fldPalletLocationID] BIGINT NULL,
    [fldPalletBatchNo] VARCHAR(50) NULL,
    [fldPalletBayCode] VARCHAR(50) NULL,
    [fldPalletNote] VARCHAR(250) NULL,
    [fldOperatorCode] SMALLINT NULL,
    [BrandID] UNIQUEIDENTIFIER NULL,
    [PalletIsStocktake] BIT NULL,
    [PalletPackOnDate] DATETIME NULL,
    [PalletTotalQty] INT NULL,
    [PalletTotalWgt] DECIMAL(18,4) NULL
);

CREATE TABLE [PalletDetails] (
    [fldPalletID] BIGINT NOT NULL,
    [fldTransactionID] BIGINT NOT NULL,
    [PalletDetailDatetime] DATETIME NULL,
    [fldPalletCartonSold] BIT NULL,
    PRIMARY KEY ([fldPalletID], [fldTransactionID])
);

CREATE TABLE [CartonDetails] (
    [CartonDetailsID] UNIQUEIDENTIFIER NOT NULL PRIMARY KEY,
    [CartonDate] DATETIME NULL,
    [Operator] INT NULL,
    [Machine] VARCHAR(50) NULL,
    [ProductCode] VARCHAR(25) NULL,
    [CartonCurrentQuantity] INT NULL,
    [CartonCurrentWeight] DECIMAL(18,4) NULL,
    [CartonTotalQuantity] INT NULL,
    [CartonTotalWeight] DECIMAL(18,4) NULL,
    [CartonExpDate] DATETIME NULL,
    [CartonID] BIGINT NULL,
    [PaketID] BIGINT NULL
);

CREATE TABLE [SubOperation] (
    [fldSubOperationID] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [fldSubOperationDate] DATETIME NULL,
    [fldSubOperationWeight] MONEY NULL,
    [fldOperatorCode] SMALLINT NULL,
    [fldProductTypeID] INT NULL,
    [fldSubOperationTransactionID] BIGINT NULL,
    [fldSubOperationKillNumber] BIGINT NULL,
    [fldSubOperationProductEAN] BIGINT NULL,
    [fldSubOperationExported] BIT NULL,
    [fldSubOperationCount] INT NULL,
    [fldSubOperationProcessed] BIT NULL,
    [fldSubOperationProductCode] VARCHAR(25) NULL,
    [SubOperationMachineName] NVARCHAR(50) NULL
);

CREATE TABLE [Batch] (
    [fldBatchID] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [fldBatchNo] BIGINT NULL,
    [fldBatchDate] DATETIME NULL,
    [fldBatchDescription] VARCHAR(250) NULL,
    [fldBatchComment] VARCHAR(250) NULL,
    [fldBatchActive] BIT NULL,
    [fldBatchProcessed] BIT NOT NULL DEFAULT 0,
    [fldBatchService] BIT NULL,
    [fldBatchColour] INT NULL,
    [fldBatchCount] INT NULL,
    [fldBatchWeight] MONEY NULL,
    [fldBatchFreight] MONEY NULL,
    [fldBatchOverheads] DECIMAL(18,4) NULL,
    [fldBatchOperator] VARCHAR(50) NULL,
    [fldBatchLocationID] BIGINT NULL,
    [fldSpecieCode] SMALLINT NULL
);

CREATE PROCEDURE [dbo].[InsertBoningRoomTransaction]
    @strProductCode VARCHAR(25), @lngEAN BIGINT, @strGradeCode VARCHAR(25), @blnFresh BIT,
    @strPackageCode VARCHAR(25), @dteDateTime DATETIME, @intOffset INT, @dteExpiryDate DATETIME,
    @intPieces INT, @sngWeight MONEY, @sngTareWeight MONEY, @blnExport BIT, @intOperator INT,
    @blnCarton BIT, @strPC VARCHAR(50), @lngBatchID BIGINT, @strCompany VARCHAR(200), @sngPrice MONEY
AS
BEGIN
    SET NOCOUNT ON;
    INSERT INTO [TRANSACTION] ([fldProductCode], [fldProductEAN], [fldGradeCode], [fldTransactionFresh], [fldPackageCode],
        [fldTransactionDateTime], [fldTransactionExpiryOffset], [fldTransactionExpiryDate], [fldTransactionPieces],
        [fldTransactionNetWeight], [fldTransactionTareWeight], [fldTransactionExport], [fldOperatorCode],
        [fldTransactionCarton], [fldTransactionPC], [fldBatchID], [fldTransactionCustomer], [fldTransactionPrice])
    VALUES (@strProductCode, @lngEAN, @strGradeCode, @blnFresh, @strPackageCode, @dteDateTime, @intOffset, @dteExpiryDate,
        @intPieces, @sngWeight, @sngTareWeight, @blnExport, @intOperator, @blnCarton, @strPC, @lngBatchID, @strCompany, @sngPrice);
    SELECT @@IDENTITY AS [fldTransactionID];
END
