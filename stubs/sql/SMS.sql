-- Stand-in for the schema of the plant's SMS (sales and purchasing) SQL Server catalog: only the tables and
-- columns the RenveTec program names. Purchase orders are Replenishment rows; their lines are OrderDetail rows
-- (OrderDetail.OrderID = Replenishment.ReplenishmentID). One statement per line group, ending with ';'.
CREATE TABLE Company (CompanyID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, CompanyName nvarchar(50) NULL, CompanyInactive bit NOT NULL DEFAULT 0,
  CompanyTruckRunNo int NULL, CompanyDeliveryPriority int NULL, CompanyRetailPriceLevel smallint NULL, CompanyIsSupplier bit NOT NULL DEFAULT 0,
  CompanySupplierCode nvarchar(50) NULL);
CREATE TABLE Product (ProductID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, ProductPLUCode nvarchar(25) NULL, ProductEANBarcode bigint NULL,
  ProductDescription nvarchar(50) NULL, ProductWeightBased bit NOT NULL DEFAULT 0, ProductLocationID smallint NULL, ProductInactive bit NOT NULL DEFAULT 0);
CREATE TABLE Orders (OrderID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, CompanyID bigint NULL, OrderNo nvarchar(24) NULL, OrderedDate datetime NULL,
  OrderCheckoutDate datetime NULL, OrderInstructions nvarchar(100) NULL, OrderNote nvarchar(255) NULL, OrderInactive bit NOT NULL DEFAULT 0,
  OrderHalfPackaged bit NOT NULL DEFAULT 0, OrderLocked bit NOT NULL DEFAULT 0, OrderLockDateTime datetime NULL, OrderPickup bit NOT NULL DEFAULT 0,
  OrderCartonCount int NULL, OrderHookCount int NULL, OperatorCode int NULL);
CREATE TABLE OrdersDetails (OrdersDetailsID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, OrderID bigint NOT NULL, ProductID bigint NULL,
  OrderItemType nvarchar(100) NULL, ItemQuantity money NULL, OrderItemWeight money NULL, OrderItemQuantity money NULL, OrderItemNote nvarchar(255) NULL,
  ProductPick bit NOT NULL DEFAULT 0);
CREATE TABLE Replenishment (ReplenishmentID uniqueidentifier NOT NULL PRIMARY KEY, ReplenishmentNumber nvarchar(50) NOT NULL,
  ReplenishmentCompanyID bigint NOT NULL, ReplenishmentSupplierCode nvarchar(50) NULL, ReplenishmentDate datetime NOT NULL,
  ReplenishmentRequiredDate datetime NULL, ReplenishmentReceived datetime NULL, OperatorCode int NULL, ReplenishmentNote nvarchar(50) NULL,
  ReplenishmentInvoiceNumber nvarchar(50) NULL, ReplenishmentBillTo nvarchar(500) NULL, ReplenishmentShipTo nvarchar(500) NULL,
  ReplenishmentShippingCost decimal(10, 4) NULL, ReplenishmentOtherCost decimal(10, 4) NULL, ReplenishmentIsActive bit NOT NULL DEFAULT 1,
  ReplenishmentIsCompleted bit NOT NULL DEFAULT 0, ReplenishmentIsExported bit NOT NULL DEFAULT 0, ReplenishmentIsLocked bit NOT NULL DEFAULT 0,
  ReplenishmentLockDatetime datetime NULL, ReplenishmentScanned bit NOT NULL DEFAULT 0);
CREATE TABLE OrderDetail (OrderDetailID uniqueidentifier NOT NULL PRIMARY KEY, OrderID uniqueidentifier NOT NULL, ProductCode nvarchar(25) NOT NULL,
  OrderDetailsUnitPrice decimal(10, 4) NULL, OrderDetailsQTY decimal(10, 4) NULL, OrderDetailsQTYReceived decimal(10, 4) NULL,
  OrderDetailsQTYWeightReceived decimal(10, 4) NULL, OrderDetailsItemNote nvarchar(50) NULL, OrderDetailsItemType nvarchar(50) NULL,
  OrderDetailsItemWeightBase bit NULL, OrderDetailsItemPicked bit NULL, OrderDetailsItemTax bit NULL, OrderDetailDate datetime NULL, OrderDetailComplete bit NULL);
CREATE TABLE ReceiveOrder (ReceiveOrderID uniqueidentifier NOT NULL PRIMARY KEY, OrderID uniqueidentifier NULL, ReceiveOrderDate datetime NULL,
  ProductCode nvarchar(50) NULL, ReceiveOrderQty numeric(18, 4) NULL, ReceiveOrderWeight numeric(18, 4) NULL, ReceiveOrderBatchNumber nvarchar(50) NULL,
  ReceiveOrderUsedBy datetime NULL, ReceiveOrderType nvarchar(50) NULL, ReceiveOrderNote nvarchar(50) NULL);
CREATE TABLE xStock (StockID uniqueidentifier NOT NULL PRIMARY KEY, StockDate datetime NULL, StockReceivedDate datetime NULL,
  StockPurchaseOrderNumber nvarchar(50) NULL, StockBatch nvarchar(50) NULL, ProductCode nvarchar(50) NULL, StockQty numeric(18, 4) NULL,
  StockWeight numeric(18, 4) NULL, StockQtyUsed numeric(18, 4) NULL, StockWeightUsed numeric(18, 4) NULL, StockScannedCode nvarchar(50) NULL);
