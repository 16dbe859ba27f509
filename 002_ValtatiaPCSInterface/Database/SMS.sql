-- SMS database (sales management): the orders, their lines, companies and products that the
-- program lists and picks, with the columns the code uses.

CREATE TABLE [Company] (
    [CompanyID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [CompanyCode] VARCHAR(50) NULL,
    [CompanyName] NVARCHAR(200) NULL,
    [CompanyAddress] NVARCHAR(250) NULL,
    [CompanyTel] VARCHAR(50) NULL,
    [SuburbID] INT NULL,
    [StateID] INT NULL,
    [GroupID] INT NULL,
    [CompanyInactive] BIT NOT NULL DEFAULT 0,
    [CompanyDeliveryPriority] INT NULL,
    [CompanyTruckRunNo] VARCHAR(50) NULL,
    [CompanyEnableBatchLot] BIT NULL,
    [CompanyMargin] DECIMAL(18,4) NULL,
    [CompanyCustomText] NVARCHAR(250) NULL,
    [CompanyCustomText1] NVARCHAR(250) NULL,
    [CompanyCustomText2] NVARCHAR(250) NOT NULL DEFAULT '',
    [CompanyCustomText3] NVARCHAR(250) NULL,
    [CompanyCustomText4] NVARCHAR(250) NULL,
    [CompanyCustomText5] NVARCHAR(250) NULL
);

CREATE TABLE [Config] (
    [fldConfigKey] VARCHAR(100) NOT NULL PRIMARY KEY,
    [fldConfigValue] NVARCHAR(250) NULL
);

CREATE TABLE [Group] (
    [GroupID] INT NOT NULL PRIMARY KEY,
    [GroupName] NVARCHAR(100) NULL
);

CREATE TABLE [State] (
    [StateID] INT NOT NULL PRIMARY KEY,
    [StateName] NVARCHAR(100) NULL
);

CREATE TABLE [Suburb] (
    [SuburbID] INT NOT NULL PRIMARY KEY,
    [SuburbName] NVARCHAR(100) NULL,
    [SuburbPostcode] VARCHAR(10) NULL,
    [StateID] INT NULL
);

CREATE TABLE [ProductLocation] (
    [ProductLocationID] INT NOT NULL PRIMARY KEY,
    [ProductLocationDescription] NVARCHAR(100) NULL,
    [ProductLocationActive] BIT NULL
);

CREATE TABLE [OrdersLocation] (
    [OrdersLocationID] INT NOT NULL PRIMARY KEY,
    [OrdersLocationDescription] NVARCHAR(100) NULL
);

CREATE TABLE [Product] (
    [ProductID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ProductCode] NVARCHAR(25) NULL,
    [ProductDescription] NVARCHAR(250) NULL,
    [ProductPLUCode] VARCHAR(25) NULL,
    [ProductEANBarcode] VARCHAR(20) NULL,
    [ProductLocationID] INT NULL,
    [ProductTypeID] INT NULL,
    [ProductCustomText1] NVARCHAR(250) NOT NULL DEFAULT '',
    [ProductCustomText2] NVARCHAR(250) NOT NULL DEFAULT '',
    [ProductReplacementCode1] NVARCHAR(25) NULL,
    [ProductReplacementCode2] NVARCHAR(25) NULL,
    [ProductInactive] BIT NULL
);

CREATE TABLE [Orders] (
    [OrderID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [CompanyID] INT NULL,
    [OrderAccountID] INT NULL,
    [OrderNo] VARCHAR(50) NULL,
    [OrderCheckoutDate] DATETIME NULL,
    [OrderDelivery] DATETIME NULL,
    [OrderNote] NVARCHAR(500) NULL,
    [OrderInstructions] NVARCHAR(500) NOT NULL DEFAULT '',
    [OrderInactive] BIT NOT NULL DEFAULT 0,
    [OrderLocked] BIT NOT NULL DEFAULT 0,
    [OrderReady] BIT NULL,
    [OrderExported] BIT NULL,
    [OrderPackaged] BIT NULL,
    [OrderHalfPackaged] BIT NULL,
    [OrderCartonCount] INT NULL,
    [OrderHookCount] INT NULL,
    [OrdersLocationID] INT NULL
);

CREATE TABLE [OrdersDetails] (
    [OrderDetailsID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [OrderID] INT NULL,
    [ProductID] INT NULL,
    [OrderItemType] VARCHAR(10) NULL,
    [OrderItemQuantity] DECIMAL(18,4) NULL,
    [OrderItemWeight] DECIMAL(18,4) NULL,
    [OrderItemWeightBased] BIT NULL,
    [ProductPick] BIT NOT NULL DEFAULT 0,
    [OrderItemNote] NVARCHAR(500) NOT NULL DEFAULT '',
    [OrderItemPickInfo] NVARCHAR(500) NULL,
    [OrderItemReady] BIT NULL,
    [OrderItemStatusCode] INT NULL,
    [ItemQuantity] DECIMAL(18,4) NULL,
    [ItemUnitPrice] MONEY NULL,
    [InPickingList] BIT NULL,
    [PriceChangeReason] NVARCHAR(250) NULL,
    [OrdersDetailBatchNo] VARCHAR(50) NULL,
    [OrdersDetailLotNo] VARCHAR(50) NULL,
    [OrdersDetailLock] BIT NULL,
    [OrdersDetailLockDate] DATETIME NULL,
    [OrdersDetailLockMachine] VARCHAR(50) NULL
);
