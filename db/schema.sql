-- Permanent tables read or written by the SQL in src/ (FrontReportSQL*.vb, DisplayOrderSQL.vb) and
-- stubs/ (POSDBSQLFront.vb), with the columns that SQL and its callers use.
-- The per-computer work tables (...Temp<ComputerID>, StockFrontMaterial<ComputerID> and the like)
-- are created and dropped by the code itself and are not here.
-- Flags are plain tinyint, not tinyint(1), which MySql.Data would hand back as Boolean.

-- Staff and permissions
CREATE TABLE Staffs (
    StaffID int NOT NULL PRIMARY KEY,
    StaffCode varchar(20) NULL,
    StaffFirstName varchar(50) NULL,
    StaffLastName varchar(50) NULL,
    StaffRoleID int NOT NULL DEFAULT 0,
    Deleted tinyint NOT NULL DEFAULT 0,
    Activated tinyint NOT NULL DEFAULT 1
);

CREATE TABLE StaffRole (
    StaffRoleID int NOT NULL PRIMARY KEY
);

CREATE TABLE StaffPermission (
    StaffRoleID int NOT NULL,
    PermissionItemID int NOT NULL,
    PRIMARY KEY (StaffRoleID, PermissionItemID)
);

CREATE TABLE PermissionItem (
    PermissionItemID int NOT NULL PRIMARY KEY,
    PermissionItemParam varchar(100) NULL
);

-- Program settings per shop (KeyID = ProductLevelID)
CREATE TABLE ProgramProperty (
    ProgramTypeID int NOT NULL,
    PropertyID int NOT NULL,
    PRIMARY KEY (ProgramTypeID, PropertyID)
);

CREATE TABLE ProgramPropertyValue (
    ProgramTypeID int NOT NULL,
    PropertyID int NOT NULL,
    KeyID int NOT NULL,
    PropertyValue int NOT NULL DEFAULT 0,
    PropertyTextValue varchar(255) NULL,
    PRIMARY KEY (ProgramTypeID, PropertyID, KeyID)
);

-- Shops, computers, company
CREATE TABLE ProductLevel (
    ProductLevelID int NOT NULL PRIMARY KEY,
    ProductLevelCode varchar(20) NULL,
    ProductLevelName varchar(100) NULL,
    ProductLevelOrder int NOT NULL DEFAULT 0,
    IsShop tinyint NOT NULL DEFAULT 0,
    IsInv tinyint NOT NULL DEFAULT 0,
    MasterShopID int NOT NULL DEFAULT 0,
    Deleted tinyint NOT NULL DEFAULT 0
);

CREATE TABLE CompanyProfile (
    CompanyID int NOT NULL PRIMARY KEY,
    AccountingCode varchar(50) NULL
);

-- The columns after Deleted are the computer's settings, which the front program loads into
-- POSComputerProperty.
CREATE TABLE ComputerName (
    ComputerID int NOT NULL PRIMARY KEY,
    ComputerName varchar(50) NULL,
    Deleted tinyint NOT NULL DEFAULT 0,
    RegistrationNumber varchar(50) NULL,
    RecordInOrderBook tinyint NOT NULL DEFAULT 0,
    PrintBillDetail tinyint NOT NULL DEFAULT 1,
    RePrintBillOption tinyint NOT NULL DEFAULT 1
);

-- Shop settings the front program loads into POSShopProperty (open and close hours are datetime:
-- the reports read them as dates)
CREATE TABLE ShopData (
    ShopID int NOT NULL PRIMARY KEY,
    OpenHour datetime NULL,
    CloseHour datetime NULL,
    HasCheckerSystem tinyint NOT NULL DEFAULT 0,
    PrintVATInReceipt tinyint NOT NULL DEFAULT 0,
    DisplayReceiptVATableType tinyint NOT NULL DEFAULT 0
);

-- The one row of main settings the front program loads into POSMainProperty
CREATE TABLE MainProperty (
    FrontSystemType int NOT NULL DEFAULT 0
);

CREATE TABLE ComputerAccess (
    ComputerID int NOT NULL,
    ProductLevelID int NOT NULL,
    StockToInvID int NOT NULL DEFAULT 0,
    PRIMARY KEY (ComputerID, ProductLevelID)
);

-- Receipt headers per document type, language, shop and closing computer
CREATE TABLE DocumentType (
    DocumentTypeID int NOT NULL,
    LangID int NOT NULL,
    ShopID int NOT NULL DEFAULT 0,
    ComputerID int NOT NULL DEFAULT 0,
    DocumentTypeHeader varchar(20) NULL,
    PRIMARY KEY (DocumentTypeID, LangID, ShopID, ComputerID)
);

CREATE TABLE TableNo (
    TableID int NOT NULL PRIMARY KEY,
    TableName varchar(100) NULL,
    TableNumber int NOT NULL DEFAULT 0
);

CREATE TABLE SubRoom (
    SubRoomID int NOT NULL PRIMARY KEY,
    SubRoomNumber int NOT NULL DEFAULT 0,
    RoomID int NOT NULL
);

CREATE TABLE SeatNoMapping (
    SeatID int NOT NULL PRIMARY KEY,
    SeatName varchar(50) NULL
);

-- Products (ProductName2 and the like: the names in language 2)
CREATE TABLE ProductGroup (
    ProductGroupID int NOT NULL PRIMARY KEY,
    ProductGroupCode varchar(20) NULL,
    ProductGroupName varchar(100) NULL,
    ProductGroupName2 varchar(100) NULL,
    ProductGroupOrdering int NOT NULL DEFAULT 0,
    ProductLevelID int NOT NULL DEFAULT 0,
    IsComment tinyint NOT NULL DEFAULT 0
);

CREATE TABLE ProductDept (
    ProductDeptID int NOT NULL PRIMARY KEY,
    ProductGroupID int NOT NULL,
    ProductDeptCode varchar(20) NULL,
    ProductDeptName varchar(100) NULL,
    ProductDeptName2 varchar(100) NULL,
    ProductDeptOrdering int NOT NULL DEFAULT 0
);

CREATE TABLE Products (
    ProductID int NOT NULL PRIMARY KEY,
    ProductDeptID int NOT NULL,
    ProductCode varchar(20) NULL,
    ProductName varchar(100) NULL,
    ProductName2 varchar(100) NULL,
    ProductUnitName varchar(50) NULL,
    ProductOrdering int NOT NULL DEFAULT 0
);

CREATE TABLE SaleMode (
    SaleModeID int NOT NULL PRIMARY KEY,
    PositionPrefix tinyint NOT NULL DEFAULT 0,
    PrefixText varchar(30) NULL
);

CREATE TABLE PromotionPriceGroup (
    PriceGroupID int NOT NULL PRIMARY KEY,
    AmountType int NOT NULL DEFAULT 0
);

-- Payment types
CREATE TABLE PayType (
    TypeID int NOT NULL PRIMARY KEY,
    PayTypeCode varchar(20) NULL,
    PayType varchar(100) NULL,
    DisplayName varchar(100) NULL
);

CREATE TABLE PayTypeProperty (
    PayTypeID int NOT NULL,
    PropertyID int NOT NULL,
    PRIMARY KEY (PayTypeID, PropertyID)
);

CREATE TABLE PaymentTypeMaterialDocument (
    SaleDocumentTypeID int NOT NULL,
    PayTypeID int NOT NULL,
    PRIMARY KEY (SaleDocumentTypeID, PayTypeID)
);

CREATE TABLE OtherIncomeType (
    IncomeTypeID int NOT NULL PRIMARY KEY,
    DisplayName varchar(100) NULL
);

-- Bills: closed (OrderTransaction) and still open at the front (OrderTransactionFront)
CREATE TABLE OrderTransaction (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    ShopID int NOT NULL,
    SaleDate date NULL,
    DocType int NOT NULL DEFAULT 0,
    ReceiptYear int NOT NULL DEFAULT 0,
    ReceiptMonth tinyint NOT NULL DEFAULT 0,
    ReceiptID int NOT NULL DEFAULT 0,
    TransactionStatusID int NOT NULL DEFAULT 0,
    CloseComputerID int NOT NULL DEFAULT 0,
    TableID int NOT NULL DEFAULT 0,
    TransactionName varchar(50) NULL,
    QueueName varchar(50) NULL,
    OpenTime datetime NULL,
    OpenStaffID int NOT NULL DEFAULT 0,
    PaidTime datetime NULL,
    PaidStaffID int NOT NULL DEFAULT 0,
    NoCustomer int NOT NULL DEFAULT 0,
    IsSplitTransaction tinyint NOT NULL DEFAULT 0,
    CalculateProductFromMainPrice tinyint NOT NULL DEFAULT 0,
    ReceiptPayPrice decimal(18,4) NOT NULL DEFAULT 0,
    ReceiptSalePrice decimal(18,4) NOT NULL DEFAULT 0,
    ReceiptDiscount decimal(18,4) NOT NULL DEFAULT 0,
    ReceiptProductRetailPrice decimal(18,4) NOT NULL DEFAULT 0,
    ServiceCharge decimal(18,4) NOT NULL DEFAULT 0,
    ServiceChargeVAT decimal(18,4) NOT NULL DEFAULT 0,
    ServiceChargePercent decimal(18,4) NOT NULL DEFAULT 0,
    VATPercent decimal(18,4) NOT NULL DEFAULT 0,
    TransactionVATAble decimal(18,4) NOT NULL DEFAULT 0,
    TransactionVAT decimal(18,4) NOT NULL DEFAULT 0,
    TransactionExcludeVAT decimal(18,4) NOT NULL DEFAULT 0,
    TransactionExemptVAT decimal(18,4) NOT NULL DEFAULT 0,
    OtherAmountDiscount decimal(18,4) NOT NULL DEFAULT 0,
    OtherIncome decimal(18,4) NOT NULL DEFAULT 0,
    OtherIncomeVAT decimal(18,4) NOT NULL DEFAULT 0,
    PRIMARY KEY (TransactionID, ComputerID),
    KEY SaleDateIndex (ShopID, SaleDate)
);

CREATE TABLE OrderTransactionFront (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    ShopID int NOT NULL,
    SaleDate date NULL,
    DocType int NOT NULL DEFAULT 0,
    ReceiptYear int NOT NULL DEFAULT 0,
    ReceiptMonth tinyint NOT NULL DEFAULT 0,
    ReceiptID int NOT NULL DEFAULT 0,
    TransactionStatusID int NOT NULL DEFAULT 0,
    TableID int NOT NULL DEFAULT 0,
    TransactionName varchar(50) NULL,
    QueueName varchar(50) NULL,
    OpenTime datetime NULL,
    OpenStaffID int NOT NULL DEFAULT 0,
    IsSplitTransaction tinyint NOT NULL DEFAULT 0,
    CalculateProductFromMainPrice tinyint NOT NULL DEFAULT 0,
    PRIMARY KEY (TransactionID, ComputerID)
);

-- Order lines (StaffID is the seat)
CREATE TABLE OrderDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    ProductID int NOT NULL DEFAULT 0,
    OtherFoodName varchar(100) NULL,
    OtherProductGroupID int NOT NULL DEFAULT 0,
    ProductSetType int NOT NULL DEFAULT 0,
    Amount decimal(18,4) NOT NULL DEFAULT 0,
    Price decimal(18,4) NOT NULL DEFAULT 0,
    RetailPrice decimal(18,4) NOT NULL DEFAULT 0,
    OrderStatusID int NOT NULL DEFAULT 1,
    SaleMode int NOT NULL DEFAULT 1,
    Deleted tinyint NOT NULL DEFAULT 0,
    HasServiceCharge tinyint NOT NULL DEFAULT 0,
    DiscountAllow tinyint NOT NULL DEFAULT 0,
    VATType int NOT NULL DEFAULT 0,
    PromotionPriceID int NOT NULL DEFAULT 0,
    PromotionNPriceID int NOT NULL DEFAULT 0,
    NoPrintBill int NOT NULL DEFAULT 0,
    Comment text NULL,
    StaffID int NOT NULL DEFAULT 0,
    OrderStaffID int NOT NULL DEFAULT 0,
    OrderComputerID int NOT NULL DEFAULT 0,
    SubmitOrderDateTime datetime NULL,
    SubRoomID int NOT NULL DEFAULT 0,
    StartTime datetime NULL,
    DurationTime int NOT NULL DEFAULT 0,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
);

CREATE TABLE OrderDetailFront (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    ProductID int NOT NULL DEFAULT 0,
    OtherFoodName varchar(100) NULL,
    ProductSetType int NOT NULL DEFAULT 0,
    Amount decimal(18,4) NOT NULL DEFAULT 0,
    Price decimal(18,4) NOT NULL DEFAULT 0,
    RetailPrice decimal(18,4) NOT NULL DEFAULT 0,
    OrderStatusID int NOT NULL DEFAULT 1,
    SaleMode int NOT NULL DEFAULT 1,
    Deleted tinyint NOT NULL DEFAULT 0,
    HasServiceCharge tinyint NOT NULL DEFAULT 0,
    DiscountAllow tinyint NOT NULL DEFAULT 0,
    VATType int NOT NULL DEFAULT 0,
    PromotionPriceID int NOT NULL DEFAULT 0,
    PromotionNPriceID int NOT NULL DEFAULT 0,
    NoPrintBill int NOT NULL DEFAULT 0,
    Comment text NULL,
    StaffID int NOT NULL DEFAULT 0,
    OrderStaffID int NOT NULL DEFAULT 0,
    OrderComputerID int NOT NULL DEFAULT 0,
    SubmitOrderDateTime datetime NULL,
    SubRoomID int NOT NULL DEFAULT 0,
    StartTime datetime NULL,
    DurationTime int NOT NULL DEFAULT 0,
    ProcessID int NOT NULL DEFAULT 0,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
);

CREATE TABLE OrderDiscountDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    SalePrice decimal(18,4) NOT NULL DEFAULT 0,
    TotalPrice decimal(18,4) NOT NULL DEFAULT 0,
    TotalRetailPrice decimal(18,4) NOT NULL DEFAULT 0,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
);

CREATE TABLE OrderProcessDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    ProductLevelID int NOT NULL,
    FinishStaffID int NOT NULL DEFAULT 0,
    FinishDateTime datetime NULL,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID, ProductLevelID)
);

CREATE TABLE OrderProcessDetailFront (
    ProcessID int NOT NULL,
    ProductLevelID int NOT NULL,
    FinishStaffID int NOT NULL DEFAULT 0,
    FinishDateTime datetime NULL,
    PRIMARY KEY (ProcessID, ProductLevelID)
);

-- Comments, set items and links between order lines
CREATE TABLE OrderCommentLinkFront (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    CommentForOrderID int NOT NULL,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
);

CREATE TABLE OrderCommentDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    CommentID int NOT NULL,
    CommentCode varchar(20) NULL,
    Amount decimal(18,4) NOT NULL DEFAULT 0,
    KEY TransIndex (TransactionID, ComputerID)
);

CREATE TABLE OrderProductSetLinkDetailFront (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    OrderLinkID int NOT NULL,
    ProductID int NOT NULL,
    Amount decimal(18,4) NOT NULL DEFAULT 0,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
);

CREATE TABLE OrderProductLinkDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    OrderLinkID int NOT NULL,
    ProductID int NOT NULL,
    Amount decimal(18,4) NOT NULL DEFAULT 0,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
);

CREATE TABLE OrderSpaProductSetLinkDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    OrderLinkID int NOT NULL,
    ProductID int NOT NULL,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
);

CREATE TABLE OrderBookRecord (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    OrderBookNo varchar(50) NULL,
    OrderNumber int NOT NULL DEFAULT 0,
    KEY TransIndex (TransactionID, ComputerID)
);

CREATE TABLE OrderBookRecordFront (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    OrderBookNo varchar(50) NULL,
    OrderNumber int NOT NULL DEFAULT 0,
    KEY TransIndex (TransactionID, ComputerID)
);

CREATE TABLE OrderPrintNoRecord (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    PrintNo int NOT NULL DEFAULT 0,
    KEY TransIndex (TransactionID, ComputerID)
);

CREATE TABLE OrderPrintNoRecordFront (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    PrintNo int NOT NULL DEFAULT 0,
    KEY TransIndex (TransactionID, ComputerID)
);

-- Spa: staff per timed order line
CREATE TABLE OrderStaffDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    StaffID int NOT NULL,
    StartTime datetime NULL,
    DurationTime int NOT NULL DEFAULT 0,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID, StaffID)
);

CREATE TABLE OrderStaffDetailFront (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    StaffID int NOT NULL,
    StartTime datetime NULL,
    DurationTime int NOT NULL DEFAULT 0,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID, StaffID)
);

-- Payments and other income of a bill
CREATE TABLE PayDetail (
    PayDetailID int NOT NULL,
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    PayTypeID int NOT NULL,
    Amount decimal(18,4) NOT NULL DEFAULT 0,
    CreditCardNo varchar(50) NULL,
    ChequeNumber varchar(50) NULL,
    PaidByName varchar(100) NULL,
    PRIMARY KEY (TransactionID, ComputerID, PayDetailID)
);

CREATE TABLE OrderTransactionOtherIncomeDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    IncomeTypeID int NOT NULL,
    Income decimal(18,4) NOT NULL DEFAULT 0,
    IncomeVAT decimal(18,4) NOT NULL DEFAULT 0,
    IncomeStatus int NOT NULL DEFAULT 0,
    KEY TransIndex (TransactionID, ComputerID)
);

CREATE TABLE OrderTransactionDeliveryDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    DeliveryTelephone varchar(50) NULL,
    DeliveryMobile varchar(50) NULL,
    PRIMARY KEY (TransactionID, ComputerID)
);

-- History of what was done to bills at the front
CREATE TABLE FrontFunctionDescription (
    FrontFunctionID int NOT NULL PRIMARY KEY,
    FrontFunctionCode varchar(10) NULL,
    Description varchar(100) NULL,
    Description_TH varchar(100) NULL,
    DisplayInReport int NOT NULL DEFAULT 0
);

CREATE TABLE HistoryOfMoveTable (
    HistoryID int NOT NULL AUTO_INCREMENT PRIMARY KEY,
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    TableID int NOT NULL,
    ToTransactionID int NOT NULL,
    ToComputerID int NOT NULL,
    ToTableID int NOT NULL,
    MoveStaffID int NOT NULL,
    MoveDateTime datetime NULL,
    MoveComputerID int NOT NULL DEFAULT 0,
    FrontFunctionID int NOT NULL,
    HistoryNote text NULL
);

CREATE TABLE HistoryOfMoveOrderDetail (
    HistoryID int NOT NULL AUTO_INCREMENT PRIMARY KEY,
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    TableID int NOT NULL,
    ProductID int NOT NULL,
    OtherProductName varchar(100) NULL,
    OrderAmount decimal(18,4) NOT NULL DEFAULT 0,
    ProductPrice decimal(18,4) NOT NULL DEFAULT 0,
    OrderDateTime datetime NULL,
    ToTransactionID int NOT NULL,
    ToComputerID int NOT NULL,
    ToTableID int NOT NULL,
    ToTransactionOriginalAmount decimal(18,4) NOT NULL DEFAULT 0,
    MoveAmount decimal(18,4) NOT NULL DEFAULT 0,
    MoveStaffID int NOT NULL,
    MoveDateTime datetime NULL,
    MoveComputerID int NOT NULL DEFAULT 0,
    FrontFunctionID int NOT NULL,
    HistoryNote text NULL
);

CREATE TABLE HistoryOfChangeDetailSubmitOrder (
    HistoryID int NOT NULL AUTO_INCREMENT PRIMARY KEY,
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    TableID int NOT NULL,
    ProductID int NOT NULL,
    ProductName varchar(100) NULL,
    OrderAmount decimal(18,4) NOT NULL DEFAULT 0,
    ChangeAmount decimal(18,4) NOT NULL DEFAULT 0,
    ProductPrice decimal(18,4) NOT NULL DEFAULT 0,
    OrderDateTime datetime NULL,
    StaffID int NOT NULL,
    ChangeDateTime datetime NULL,
    ChangeComputerID int NOT NULL DEFAULT 0,
    FrontFunctionID int NOT NULL,
    HistoryNote text NULL
);

CREATE TABLE HistoryOfReprintOrderDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    TableID int NOT NULL,
    ProductID int NOT NULL,
    ProductName varchar(100) NULL,
    OrderAmount decimal(10,4) NOT NULL DEFAULT 0,
    ReprintStaffID int NOT NULL,
    ReprintDateTime datetime NULL,
    FrontFunctionID int NOT NULL,
    KEY TransIndex (TransactionID, ComputerID)
);

CREATE TABLE HistoryOfPrintBillDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    PrintDateTime datetime NULL,
    PrintStaffID int NOT NULL,
    PrintComputerID int NOT NULL DEFAULT 0,
    FrontFunctionID int NOT NULL,
    HistoryNote text NULL,
    KEY TransIndex (TransactionID, ComputerID)
);

-- Deposit orders
CREATE TABLE DepositTransaction (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    ShopID int NOT NULL,
    DepositStatus int NOT NULL DEFAULT 0,
    DepositDate date NULL,
    PickupDate date NULL,
    PickupTime datetime NULL,
    TransactionName varchar(50) NULL,
    PRIMARY KEY (TransactionID, ComputerID)
);

CREATE TABLE DepositOrderDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    DepositOrderID int NOT NULL,
    ProductID int NOT NULL DEFAULT 0,
    OtherProductName varchar(100) NULL,
    ProductSetType int NOT NULL DEFAULT 0,
    Amount decimal(18,4) NOT NULL DEFAULT 0,
    TotalPrice decimal(18,4) NOT NULL DEFAULT 0,
    SalePrice decimal(18,4) NOT NULL DEFAULT 0,
    OrderStatusID int NOT NULL DEFAULT 0,
    PRIMARY KEY (TransactionID, ComputerID, DepositOrderID)
);

CREATE TABLE DepositOrderCommentDetailLink (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    CommentForOrderID int NOT NULL,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
);

CREATE TABLE DepositOrderProductLinkDetail (
    TransactionID int NOT NULL,
    ComputerID int NOT NULL,
    OrderDetailID int NOT NULL,
    OrderLinkID int NOT NULL,
    ProductID int NOT NULL DEFAULT 0,
    PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
);

-- Materials and stock documents
CREATE TABLE MaterialGroup (
    MaterialGroupID int NOT NULL PRIMARY KEY,
    MaterialGroupCode varchar(50) NULL,
    MaterialGroupName varchar(200) NULL,
    MaterialGroupType int NOT NULL DEFAULT 0,
    Deleted tinyint NOT NULL DEFAULT 0
);

CREATE TABLE MaterialDept (
    MaterialDeptID int NOT NULL PRIMARY KEY,
    MaterialGroupID int NOT NULL,
    MaterialDeptCode varchar(50) NULL,
    MaterialDeptName varchar(200) NULL,
    Deleted tinyint NOT NULL DEFAULT 0
);

CREATE TABLE Materials (
    MaterialID int NOT NULL PRIMARY KEY,
    MaterialDeptID int NOT NULL,
    MaterialCode varchar(50) NULL,
    MaterialName varchar(200) NULL,
    Deleted tinyint NOT NULL DEFAULT 0
);

CREATE TABLE MonthlyStockMaterial (
    ShopID int NOT NULL,
    ProductLevelID int NOT NULL,
    MaterialID int NOT NULL,
    PRIMARY KEY (ShopID, ProductLevelID, MaterialID)
);

CREATE TABLE WeeklyStockMaterial (
    ShopID int NOT NULL,
    ProductLevelID int NOT NULL,
    MaterialID int NOT NULL,
    PRIMARY KEY (ShopID, ProductLevelID, MaterialID)
);

CREATE TABLE DailyStockMaterial (
    ShopID int NOT NULL,
    ProductLevelID int NOT NULL,
    MaterialID int NOT NULL,
    PRIMARY KEY (ShopID, ProductLevelID, MaterialID)
);

CREATE TABLE StockCountMaterial (
    ShopID int NOT NULL,
    ProductLevelID int NOT NULL,
    MaterialID int NOT NULL,
    StockCountTypeID int NOT NULL,
    PRIMARY KEY (ShopID, ProductLevelID, MaterialID, StockCountTypeID)
);

CREATE TABLE MaterialDeptForViewFrontSaleStock (
    MaterialDeptID int NOT NULL,
    ProductLevelID int NOT NULL,
    PRIMARY KEY (MaterialDeptID, ProductLevelID)
);

CREATE TABLE Document (
    DocumentID int NOT NULL,
    ShopID int NOT NULL,
    DocumentTypeID int NOT NULL,
    ProductLevelID int NOT NULL,
    DocumentDate date NULL,
    DocumentStatus int NOT NULL DEFAULT 0,
    ToInvID int NOT NULL DEFAULT 0,
    FromInvID int NOT NULL DEFAULT 0,
    PRIMARY KEY (DocumentID, ShopID)
);

CREATE TABLE DocDetail (
    DocumentID int NOT NULL,
    ShopID int NOT NULL,
    ProductID int NOT NULL,
    MovementInStock int NOT NULL DEFAULT 0,
    UnitSmallAmount decimal(18,4) NOT NULL DEFAULT 0,
    KEY DocIndex (DocumentID, ShopID)
);

CREATE TABLE DocumentTypeGroup (
    DocumentTypeGroupID int NOT NULL PRIMARY KEY,
    GroupHeader varchar(50) NULL,
    GroupName varchar(100) NULL,
    Ordering int NOT NULL DEFAULT 0,
    GroupProperty int NOT NULL DEFAULT 0,
    SaleColumnForStockReport tinyint NOT NULL DEFAULT 0
);

CREATE TABLE DocumentTypeGroupValue (
    DocumentTypeGroupID int NOT NULL,
    DocumentTypeID int NOT NULL,
    PRIMARY KEY (DocumentTypeGroupID, DocumentTypeID)
);

-- The stock locations (inventories) are the ProductLevel rows marked IsInv
CREATE VIEW InventoryView AS
    Select ProductLevelID as InventoryID, ProductLevelCode as InventoryCode, ProductLevelName as InventoryName
    From ProductLevel Where IsInv = 1;

-- Report settings; DisplayOrderSQL.CheckTimeRangeSettingTable creates the same table when missing
CREATE TABLE TimeRangeSettingForReport (
    TimeRangeID int NOT NULL AUTO_INCREMENT,
    ReportID tinyint NOT NULL DEFAULT 0,
    StartTime datetime NULL,
    EndTime datetime NULL,
    PRIMARY KEY (TimeRangeID)
);

-- Error log written by POSUtilSQL.InsertErrorDetail
CREATE TABLE ErrorDetail (
    ErrorID int NOT NULL AUTO_INCREMENT PRIMARY KEY,
    ErrorDateTime datetime NULL,
    ErrorText text NULL
);

-- Sessions of each POS computer, read by the POSSessionModule stand-in (stubs/POSSessionModule.vb).
CREATE TABLE SessionEnddayDetail (
    SessionID INT NOT NULL,
    ComputerID INT NOT NULL,
    SessionDate DATE NOT NULL,
    OpenSessionDateTime DATETIME NOT NULL,
    CloseSessionDateTime DATETIME NULL,
    CloseStaffID INT NULL,
    PRIMARY KEY (SessionID, ComputerID),
    KEY IX_SessionEnddayDetail_Date (ComputerID, SessionDate)
);
