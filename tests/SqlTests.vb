Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl
Imports POSTypeClass

''' <summary>
''' The rows the SQL tests run on: one shop (2) with a store (3), two closed bills (1 paid, 2 closed
''' by the day closing) and one open bill (3) of 5 March 2024, their history, stock documents and a
''' deposit order. The tables it fills are emptied first.
''' </summary>
Public Class SqlTestData

    ''' <summary>
    ''' All seed rows as one SQL batch. Every statement must begin with INSERT INTO followed by the
    ''' table name, because the constructor finds the tables to empty by that pattern; a table
    ''' filled any other way would keep old rows between runs. Statements without a column list
    ''' depend on the column order in db/schema.sql, so adding or moving a column there breaks them,
    ''' while statements with a column list only need the named columns. The last time range ends at
    ''' an earlier clock time than it starts, so it spans midnight.
    ''' </summary>
    Private Const Rows As String = "
INSERT INTO ProductLevel VALUES (2,'S01','Shop One',1,1,0,0,0),(3,'I01','Store One',2,0,1,0,0);
INSERT INTO CompanyProfile VALUES (2,'BR-01');
INSERT INTO ComputerName (ComputerID,ComputerName,Deleted) VALUES (1,'POS1',0);
INSERT INTO ComputerAccess VALUES (91,2,3);
INSERT INTO Staffs VALUES (1,'001','Admin','A',5,0,1),(2,'002','Somchai','B',5,0,1);
INSERT INTO StaffRole VALUES (5);
INSERT INTO StaffPermission VALUES (5,7);
INSERT INTO PermissionItem VALUES (7,'FrontReport_PrintStockcard');
INSERT INTO ProgramProperty VALUES (1,127);
INSERT INTO ProgramPropertyValue VALUES (1,127,2,1,'1|0');
INSERT INTO DocumentType VALUES (8,1,0,0,'RA'),(8,2,0,0,'RA'),(8,1,0,1,'RB'),(4,1,0,0,'RS'),(4,1,2,0,'RS'),(4,1,0,1,'RS'),(10,1,2,0,'SC'),(20,1,2,0,'SL'),(3,1,2,0,'TR');
INSERT INTO TableNo VALUES (1,'T1',1),(2,'T2',2);
INSERT INTO SubRoom VALUES (1,1,2);
INSERT INTO SeatNoMapping VALUES (1,'A');
INSERT INTO ProductGroup VALUES (1,'G1','Food','Food2',1,2,0),(2,'G2','Comment',NULL,2,2,1);
INSERT INTO ProductDept VALUES (1,1,'D1','Rice','Rice2',1),(2,2,'D2','Notes',NULL,1);
INSERT INTO Products VALUES (1,1,'P1','Fried rice','Fried rice 2','Plate',1),(2,1,'P2','Soup',NULL,'Bowl',2),(3,2,'C1','No chili',NULL,NULL,1);
INSERT INTO SaleMode VALUES (1,0,''),(2,1,'TA');
INSERT INTO PromotionPriceGroup VALUES (1,1);
INSERT INTO PayType VALUES (1,'CASH','Cash','Cash'),(2,'CC','Credit','Credit Card');
INSERT INTO PayTypeProperty VALUES (1,0),(2,0);
INSERT INTO PaymentTypeMaterialDocument VALUES (8,1);
INSERT INTO OtherIncomeType VALUES (1,'Delivery');
INSERT INTO OrderTransaction (TransactionID,ComputerID,ShopID,SaleDate,DocType,ReceiptYear,ReceiptMonth,ReceiptID,TransactionStatusID,
  CloseComputerID,TableID,TransactionName,OpenTime,OpenStaffID,PaidTime,PaidStaffID,NoCustomer,ReceiptPayPrice,ReceiptSalePrice,
  TransactionVATAble,TransactionVAT,ServiceCharge,ServiceChargeVAT,ServiceChargePercent) VALUES
  (1,1,2,'2024-03-05',8,2024,3,1,2,1,1,'Bill 1','2024-03-05 11:00',2,'2024-03-05 12:10',2,2,107,100,100,7,10,0.7,10),
  (2,1,2,'2024-03-05',4,2024,3,2,11,1,2,'Bill 2','2024-03-05 12:00',2,'2024-03-05 13:40',2,1,53.5,50,50,3.5,0,0,0);
INSERT INTO OrderTransactionFront (TransactionID,ComputerID,ShopID,SaleDate,TransactionStatusID,TableID,TransactionName,OpenTime,OpenStaffID)
  VALUES (3,1,2,'2024-03-05',1,1,'Open bill','2024-03-05 14:00',2);
INSERT INTO OrderDetail (TransactionID,ComputerID,OrderDetailID,ProductID,OtherFoodName,ProductSetType,Amount,Price,RetailPrice,
  OrderStatusID,SaleMode,SubmitOrderDateTime,OrderStaffID,OrderComputerID,SubRoomID,StartTime,DurationTime) VALUES
  (1,1,1,1,NULL,0,2,50,50,1,1,'2024-03-05 11:05',2,1,1,'2024-03-05 11:05',60),
  (1,1,2,0,'Special',0,1,20,20,1,1,'2024-03-05 11:06',2,1,0,NULL,0),
  (1,1,3,2,NULL,7,1,30,30,1,2,'2024-03-05 11:07',2,1,0,NULL,0),
  (1,1,4,1,NULL,-1,1,0,0,1,1,'2024-03-05 11:07',2,1,0,NULL,0),
  (1,1,5,1,NULL,0,-1,50,50,1,1,'2024-03-05 11:30',2,1,0,NULL,0),
  (2,1,1,2,NULL,0,1,50,50,1,1,'2024-03-05 12:05',2,1,0,NULL,0);
INSERT INTO OrderDetailFront (TransactionID,ComputerID,OrderDetailID,ProductID,ProductSetType,Amount,Price,RetailPrice,OrderStatusID,
  SaleMode,SubmitOrderDateTime,OrderStaffID,OrderComputerID,ProcessID,DurationTime,SubRoomID,StartTime) VALUES
  (3,1,1,1,1,1,50,50,1,1,'2024-03-05 14:01',2,1,11,30,1,'2024-03-05 14:01'),
  (3,1,2,2,-1,1,10,10,1,1,'2024-03-05 14:01',2,1,12,0,0,NULL),
  (3,1,3,3,14,1,0,0,1,1,'2024-03-05 14:01',2,1,13,0,0,NULL);
INSERT INTO OrderDiscountDetail VALUES (1,1,1,95,100,100),(1,1,2,20,20,20),(1,1,3,30,30,30),(1,1,4,0,0,0),(1,1,5,-50,-50,-50),(2,1,1,50,50,50);
INSERT INTO OrderProcessDetail VALUES (1,1,1,2,1,'2024-03-05 11:20');
INSERT INTO OrderProcessDetailFront VALUES (11,2,1,'2024-03-05 14:10');
INSERT INTO OrderCommentLinkFront VALUES (3,1,3,1);
INSERT INTO OrderCommentDetail VALUES (1,1,1,3,'C1',1);
INSERT INTO OrderProductSetLinkDetailFront VALUES (3,1,2,1,2,1);
INSERT INTO OrderProductLinkDetail VALUES (1,1,4,3,1,1);
INSERT INTO OrderSpaProductSetLinkDetail VALUES (1,1,4,3,1);
INSERT INTO OrderBookRecord VALUES (1,1,1,'B-01',1),(2,1,1,'B-02',2);
INSERT INTO OrderBookRecordFront VALUES (3,1,1,'B-03',3);
INSERT INTO OrderPrintNoRecord VALUES (1,1,1,1);
INSERT INTO OrderPrintNoRecordFront VALUES (3,1,1,2);
INSERT INTO OrderStaffDetail VALUES (1,1,1,2,'2024-03-05 11:05',60);
INSERT INTO OrderStaffDetailFront VALUES (3,1,1,2,'2024-03-05 14:01',30);
INSERT INTO PayDetail VALUES (1,1,1,1,100,NULL,NULL,'note one'),(2,1,1,2,7,'1234',NULL,'card note'),(1,2,1,1,53.5,NULL,NULL,NULL);
INSERT INTO OrderTransactionOtherIncomeDetail VALUES (1,1,1,10,0.7,0);
INSERT INTO OrderTransactionDeliveryDetail VALUES (1,1,'021234567','0812345678');
INSERT INTO FrontFunctionDescription VALUES (1,'DEL','Delete order','Delete TH',1),(8,'MT','Move table','Move table TH',1),
  (10,'MO','Move order','Move order TH',1),(13,'MM','Move menu','Move menu TH',1),(20,'PB','Print bill','Print bill TH',1);
INSERT INTO HistoryOfMoveTable (TransactionID,ComputerID,TableID,ToTransactionID,ToComputerID,ToTableID,MoveStaffID,MoveDateTime,
  MoveComputerID,FrontFunctionID,HistoryNote) VALUES (1,1,1,2,1,2,2,'2024-03-05 11:40',1,8,'moved');
INSERT INTO HistoryOfMoveOrderDetail (TransactionID,ComputerID,OrderDetailID,TableID,ProductID,OtherProductName,OrderAmount,ProductPrice,
  OrderDateTime,ToTransactionID,ToComputerID,ToTableID,ToTransactionOriginalAmount,MoveAmount,MoveStaffID,MoveDateTime,MoveComputerID,
  FrontFunctionID,HistoryNote) VALUES
  (1,1,1,1,1,NULL,2,50,'2024-03-05 11:05',2,1,2,0,1,2,'2024-03-05 11:45',1,10,'half'),
  (1,1,2,0,0,'Special',1,20,'2024-03-05 11:06',2,1,0,0,1,2,'2024-03-05 11:46',1,13,NULL);
INSERT INTO HistoryOfChangeDetailSubmitOrder (TransactionID,ComputerID,TableID,ProductID,ProductName,OrderAmount,ChangeAmount,ProductPrice,
  OrderDateTime,StaffID,ChangeDateTime,ChangeComputerID,FrontFunctionID,HistoryNote) VALUES
  (1,1,1,1,'Fried rice',2,1,50,'2024-03-05 11:05',2,'2024-03-05 11:50',1,1,'wrong');
INSERT INTO HistoryOfReprintOrderDetail VALUES (1,1,1,1,'Fried rice',2,2,'2024-03-05 11:55',20);
INSERT INTO HistoryOfPrintBillDetail VALUES (1,1,'2024-03-05 12:00',2,1,20,NULL),(1,1,'2024-03-05 12:05',2,1,20,'again');
INSERT INTO DepositTransaction VALUES (1,1,2,1,'2024-03-05','2024-03-06','2024-03-06 10:00','Khun A');
INSERT INTO DepositOrderDetail VALUES (1,1,1,1,NULL,0,2,100,100,6),(1,1,2,0,'Cake',0,1,50,50,6),(1,1,3,3,NULL,14,1,0,0,6),(1,1,4,2,NULL,-1,1,0,0,6);
INSERT INTO DepositOrderCommentDetailLink VALUES (1,1,3,1);
INSERT INTO DepositOrderProductLinkDetail VALUES (1,1,4,1,2);
INSERT INTO MaterialGroup VALUES (1,'MG1','Dry',0,0),(2,'MG2','Bakery',1,0);
INSERT INTO MaterialDept VALUES (1,1,'MD1','Rice',0),(2,2,'BK012','Bread',0);
INSERT INTO Materials VALUES (1,1,'M1','Jasmine rice',0),(2,2,'M2','Loaf',0);
INSERT INTO MonthlyStockMaterial VALUES (2,2,1),(2,2,2);
INSERT INTO DailyStockMaterial VALUES (2,2,1),(2,2,2);
INSERT INTO WeeklyStockMaterial VALUES (2,2,1);
INSERT INTO StockCountMaterial VALUES (2,2,1,4),(2,2,2,99);
INSERT INTO MaterialDeptForViewFrontSaleStock VALUES (1,2);
INSERT INTO Document VALUES (1,2,10,2,'2024-03-01',2,0,0),(2,2,20,2,'2024-03-05',2,0,0),(3,2,3,2,'2024-03-05',2,3,0);
INSERT INTO DocDetail VALUES (1,2,1,1,10),(1,2,2,1,5),(2,2,1,-1,2),(3,2,1,1,1);
INSERT INTO DocumentTypeGroup VALUES (1,'OPEN','Opening',0,1,0),(2,'SALE','Sale',1,2,1),(3,'TRAN','Transfer',-1,0,0);
INSERT INTO DocumentTypeGroupValue VALUES (1,10),(2,20),(3,3);
INSERT INTO TimeRangeSettingForReport (ReportID,StartTime,EndTime) VALUES (1,'2000-01-01 10:00','2000-01-01 13:00'),(1,'2000-01-01 22:00','2000-01-01 02:00');
"

    ''' <summary>
    ''' Through IClassFixture this runs once for the SqlTests class, so all its tests share these
    ''' rows and any test that changes them has to put them back.
    ''' </summary>
    Public Sub New()
        Dim tables As New List(Of String)
        ' \w+ stops at the first space or parenthesis, so "INSERT INTO OrderTransaction
        ' (TransactionID,..." yields OrderTransaction. The list keeps first-appearance order and
        ' skips repeats, so a table filled by two INSERT statements is emptied only once.
        For Each m As Match In Regex.Matches(Rows, "INSERT INTO (\w+)")
            If Not tables.Contains(m.Groups(1).Value) Then tables.Add(m.Groups(1).Value)
        Next
        ' Builds "TRUNCATE TABLE ProductLevel; TRUNCATE TABLE CompanyProfile; ...;" and appends
        ' the inserts, so one call empties and then refills every seeded table in a single
        ' multi-statement batch. Tables never named in Rows, such as report work tables, are left
        ' as they are.
        TestHost.Exec("TRUNCATE TABLE " & String.Join("; TRUNCATE TABLE ", tables) & ";" & Rows)
    End Sub
End Class

''' <summary>
''' Runs every FrontReportSQL and DisplayOrderSQL method that a job calls, grouped by report, on
''' db/schema.sql with the rows of SqlTestData, and checks the columns its caller reads.
''' </summary>
Public Class SqlTests
    Implements IClassFixture(Of SqlTestData)

    ' The computer that runs the reports; its work tables are named ...Temp91 and the like.
    Private Const ComID As Integer = 91
    ''' <summary>
    ''' The single quotes are part of the values: the methods given these strings place them in SQL
    ''' text as date literals, unlike the calls below that take Date values.
    ''' </summary>
    Private Const Day0 As String = "'2024-03-01'", Day5 As String = "'2024-03-05'"
    ''' <summary>
    ''' Both come from TestHost, so every test instance works on one shared connection and one
    ''' CDBUtil.
    ''' </summary>
    Private ReadOnly conn As MySqlConnection = TestHost.Connection
    Private ReadOnly dbUtil As CDBUtil = TestHost.DBUtil
    Private ReadOnly reportSQL As FrontReportSQL
    Private ReadOnly orderSQL As DisplayOrderSQL

    ''' <summary>
    ''' The fixture argument is not used here; asking for it makes xUnit build SqlTestData, and so
    ''' load the rows, before the first test. xUnit creates a new SqlTests for each test, so both
    ''' SQL objects are rebuilt every time over the same dbUtil.
    ''' </summary>
    Public Sub New(ByVal data As SqlTestData)
        reportSQL = New FrontReportSQL(dbUtil)
        orderSQL = New DisplayOrderSQL(dbUtil)
    End Sub

    ''' <summary>
    ''' Checks only that each named column exists; column order, types, values and extra columns are
    ''' not checked. The list is split on commas and each name trimmed, so "ProductLevelID,
    ''' ProductLevelName" tests ProductLevelID and ProductLevelName.
    ''' </summary>
    Private Shared Sub AssertColumns(ByVal dt As DataTable, ByVal columns As String)
        For Each name As String In columns.Split(","c)
            Assert.True(dt.Columns.Contains(name.Trim()), "missing column " & name.Trim())
        Next
    End Sub

    <Fact>
    Public Sub ShopListsAndPermission()
        ' StaffPermission links 5 to permission item 7, staff 2's row carries 5, and item 7 is
        ' named FrontReport_PrintStockcard; no PermissionItem row carries the second name, so that
        ' check has to come back False.
        Assert.True(reportSQL.IsStaffHasThisPermission(conn, 2, "FrontReport_PrintStockcard"))
        Assert.False(reportSQL.IsStaffHasThisPermission(conn, 2, "FrontReport_CanViewCurrentDate"))
        ' ComputerAccess has the single row (91,2,3), tying computer ComID to shop 2 and store 3,
        ' which is why one shop comes back and the first inventory is 3.
        Dim dt As DataTable = reportSQL.ListAllAccessShop(conn, ComID)
        Assert.Equal(1, dt.Rows.Count)
        AssertColumns(dt, "ProductLevelID, ProductLevelName, AccountingCode")
        AssertColumns(reportSQL.GetShopAndCompanyData(conn, 2), "ProductLevelID, ProductLevelName, AccountingCode")
        AssertColumns(reportSQL.ListAllAccessComputerName(conn, 2), "ComputerID, ComputerName")
        dt = reportSQL.ListAllAccessInventory(conn, ComID)
        Assert.Equal(3, dt.Rows(0)("ProductLevelID"))
        AssertColumns(dt, "ProductLevelID, ProductLevelName")
    End Sub

    <Fact>
    Public Sub HistoryOfOrderReport()
        ' SHOW FIELDS gives one row per column of each history table; the report method receives
        ' these lists instead of reading them itself.
        Dim changeFields As DataTable = dbUtil.List("SHOW FIELDS FROM HistoryOfChangeDetailSubmitOrder", conn)
        Dim moveOrderFields As DataTable = dbUtil.List("SHOW FIELDS FROM HistoryOfMoveOrderDetail", conn)
        Dim moveTableFields As DataTable = dbUtil.List("SHOW FIELDS FROM HistoryOfMoveTable", conn)
        ' combine and detailType start unset and are filled by the report call; only combine is
        ' read back.
        Dim combine As Boolean, detailType() As Boolean = Nothing
        Dim dt As DataTable = reportSQL.CreateHistoryOfOrderReport(conn, 2, Day0, Day5, 0, ComID, True, True, True,
                                changeFields, moveOrderFields, moveTableFields, 1, combine, detailType)
        ' Four history rows are seeded for the date range: one table move, two order moves and one
        ' changed order.
        Assert.Equal(4, dt.Rows.Count)
        AssertColumns(dt, "TransactionID, ComputerID, TableName, ToTableName, MoveStaffFirstName, MoveStaffLastName, MoveDateTime, " &
                      "FrontFunctionID, FrontFunctionCode, ProductName, OrderAmount, MoveAmount, ToTransactionOriginalAmount, ProductPrice, " &
                      "OrderDateTime, FromDocumentTypeHeader, FromReceiptID, ToDocumentTypeHeader, ToReceiptID, FromPayTypeName, " &
                      "ToPayTypeName, HistoryNote, ComputerName")
        Assert.True(combine)

        Dim shops As DataTable = Nothing, columns As DataTable = Nothing
        ' This form takes the shops as a text list and also hands back the shops and columns
        ' tables that GenerateResultAllHistoryOrderDataTable needs next.
        dt = reportSQL.CreateAllHistoryOfOrderReport(conn, "2", Day0, Day5, 0, ComID, True, True, True, changeFields, moveOrderFields,
                                                     moveTableFields, 2, True, combine, detailType, shops, columns)
        AssertColumns(dt, "ShopID, FrontFunctionID, NumberFrontFunction")
        AssertColumns(columns, "FrontFunctionID, FrontFunctionColumn")
        ' Combines shops, columns and the per-function counts into a wide table whose
        ' FrontFunction_<id> columns follow the FrontFunctionID values; 10 and 1 are the IDs on
        ' the first order move and on the changed order in the seed.
        dt = reportSQL.GenerateResultAllHistoryOrderDataTable(shops, columns, dt)
        Assert.Equal(2, dt.Rows.Count)
        AssertColumns(dt, "ProductLevelID, ProductLevelCode, ProductLevelName, FrontFunction_10, FrontFunction_1")
    End Sub

    <Fact>
    Public Sub StockReports()
        Const MaterialColumns As String = "MaterialGroupID, MaterialGroupCode, MaterialGroupName, MaterialDeptID, MaterialDeptCode, " &
                                          "MaterialDeptName, MaterialID, MaterialCode, MaterialName"
        ' The Date argument is the same sale day as Day5. DailyStockMaterial, the table the enum
        ' value is named after, holds two material rows for shop 2, matching the two rows
        ' expected.
        Dim dt As DataTable = reportSQL.CreateMaterialStockInSaleReport(conn, 2, #3/5/2024#, ComID,
                                SystemConstantData.eWhereDidTheTableComeFrom.fromTableDailyStockMaterial, False)
        Assert.Equal(2, dt.Rows.Count)
        AssertColumns(dt, MaterialColumns & ", CurrentMaterialAmount, SaleAmount")
        ' The sale amount for material 1 is negative; its only detail row on the sale day belongs
        ' to document 2, the one document of type 20.
        Assert.Equal(-2D, CDec(dt.Select("MaterialID = 1")(0)("SaleAmount")))
        ' With the last argument True the result also carries MaterialGroupType; only the shape is
        ' checked here, not the row count.
        dt = reportSQL.CreateMaterialStockInSaleReport(conn, 2, #3/5/2024#, ComID,
                                SystemConstantData.eWhereDidTheTableComeFrom.fromTableTwentyDeptsItemForTelralixSetting, True)
        AssertColumns(dt, MaterialColumns & ", MaterialGroupType, CurrentMaterialAmount, SaleAmount")

        Dim initialStock As DataTable = Nothing, typeGroups As DataTable = Nothing, inventories As DataTable = Nothing
        ' The three ByRef tables are filled by this call: opening stock, the document type groups
        ' and the inventories.
        dt = reportSQL.CreateMaterialStockInFrontStockReport(conn, 2, #3/5/2024#, ComID,
                                SystemConstantData.eWhereDidTheTableComeFrom.fromTableMonthlyStockMaterial,
                                SummaryStockReport_Data.GroupSummaryStockBy.MaterialDept, initialStock, typeGroups, inventories)
        AssertColumns(dt, "DocumentTypeGroupID, MaterialGroupID, MaterialDeptID, MaterialAmount, ToInvID, FromInvID")
        AssertColumns(initialStock, "MaterialGroupID, MaterialGroupName, MaterialDeptID, MaterialDeptCode, MaterialDeptName, MaterialAmount")
        AssertColumns(typeGroups, "DocumentTypeGroupID, GroupHeader")
        ' Three DocumentTypeGroup rows are seeded, and all three come back.
        Assert.Equal(3, typeGroups.Rows.Count)
        AssertColumns(inventories, "InventoryID, InventoryCode, InventoryName")
        ' Grouping by Material instead of MaterialDept changes the opening stock table, which then
        ' carries the material code and name columns.
        dt = reportSQL.CreateMaterialStockInFrontStockReport(conn, 2, #3/1/2024#, ComID,
                                SystemConstantData.eWhereDidTheTableComeFrom.fromTableStockCountMaterial,
                                SummaryStockReport_Data.GroupSummaryStockBy.Material, initialStock, typeGroups, inventories)
        AssertColumns(initialStock, MaterialColumns & ", MaterialAmount")
    End Sub

    <Fact>
    Public Sub ReprintOrderBookReturnAndPaymentNoteReports()
        ' Here the time bounds are quoted datetime strings. The 20 passed matches the value stored
        ' in both HistoryOfPrintBillDetail rows of bill 1, which gives the two rows expected.
        Dim dt As DataTable = reportSQL.CreatePrintBillDetailReport(conn, 2, "'2024-03-05 00:00:00'", "'2024-03-05 23:59:59'", 0, ComID, 20, 1)
        Assert.Equal(2, dt.Rows.Count)
        AssertColumns(dt, "TransactionID, ComputerID, DocumentTypeHeader, ReceiptYear, ReceiptMonth, ReceiptID, PrintDateTime, " &
                      "FrontFunctionID, StaffID, StaffCode, StaffFirstName, StaffLastName, TotalNoPrint")

        ' Two order book rows sit in OrderBookRecord for the closed bills and one in
        ' OrderBookRecordFront for the open bill, so the count of three needs both tables.
        dt = reportSQL.CreateOrderBookRecordReport(conn, 2, Day5, 0, ComID)
        Assert.Equal(3, dt.Rows.Count)
        AssertColumns(dt, "TransactionID, ComputerID, TableName, ReceiptID, DocumentTypeHeader, OrderBookNo, OrderNumber")

        Dim summary As DataTable = Nothing
        ' Only order 5 of bill 1 has a negative amount, so one return row is expected; the summary
        ' names the product by the second name column of Products, "Fried rice 2", rather than the
        ' first.
        dt = reportSQL.CreateReturnProductReport(conn, 2, Day5, 0, ComID, 2, 2, 2, summary)
        Assert.Equal(1, dt.Rows.Count)
        AssertColumns(dt, "TransactionID, ComputerID, TableName, ReceiptID, DocumentTypeHeader, Amount, ProductName")
        Assert.Equal("Fried rice 2", summary.Rows(0)("ProductName"))
        AssertColumns(summary, "ProductGroupID, ProductGroupName, ProductDeptID, ProductDeptName, ProductID, ProductName, Amount")

        ' Statuses, document types and pay types go in as comma-separated text. Bill 2 is of
        ' document type 4, outside "8", and its pay row has no note, so the two rows are the two
        ' noted payments of bill 1.
        dt = reportSQL.DisplayPaymentNoteReport(conn, 2, Day0, Day5, "2, 11", "8", "1, 2", ComID, 0)
        Assert.Equal(2, dt.Rows.Count)
        AssertColumns(dt, "PayTypeID, DisplayName, PayType, DocumentTypeHeader, ReceiptYear, ReceiptMonth, ReceiptID, PaymentNote, PayAmount")
    End Sub

    <Fact>
    Public Sub OrderDetailOfOpenBill()
        ' True selects the open-bill side: transaction 3 exists only in OrderTransactionFront,
        ' while the paid-bill test passes False for transaction 1.
        AssertColumns(orderSQL.GetTransactionDetail(conn, 3, 1, True),
                      "TransactionName, QueueName, OpenTime, OpenStaffID, IsSplitTransaction, CalculateProductFromMainPrice")
        AssertColumns(orderSQL.GetStaffDetail(conn, 2), "StaffFirstName, StaffLastName")
        Dim dt As DataTable = orderSQL.DisplayOrderDetail(conn, 3, 1, True, "2", ComID)
        ' Three OrderDetailFront rows belong to transaction 3.
        Assert.Equal(3, dt.Rows.Count)
        AssertColumns(dt, "OrderID, ProductID, ProductName, Amount, Price, TotalPrice, RetailPrice, OrderStatusID, HasServiceCharge, " &
                      "Comment, DiscountAllow, VATType, PriceGroupID, AmountType, PromotionPriceID, ProductSetType, OrderingNo, " &
                      "NoPrintBill, SplitNo, LinkToOrderID, SeatID")
        AssertColumns(orderSQL.DisplayOrderStaffAndSubmitTime(conn, 3, 1, True),
                      "OrderDetailID, StaffFirstName, StaffLastName, SubmitOrderDateTime, ComputerName")
        AssertColumns(orderSQL.DisplayOrderProcessDetail(conn, 3, 1, 2, True), "OrderDetailID, FinishDateTime")
        AssertColumns(orderSQL.DisplayOrderBookRecordDetail(conn, 3, 1, True), "OrderDetailID, OrderBookNo, OrderNumber")
        AssertColumns(orderSQL.DisplayPrintNoRecordDetail(conn, 3, 1, True), "OrderDetailID, PrintNo")
        AssertColumns(orderSQL.GetSeatName(conn), "SeatID, SeatName")
        Dim comments As DataTable = Nothing
        ' comments is filled as an output; OrderCommentLinkFront holds one link, from order 3, the
        ' comment product, to order 1.
        dt = orderSQL.DisplayOrderSummaryDetail(conn, 3, 1, True, True, True, 2, ComID, comments)
        AssertColumns(dt, "ProductName, ProductSetType, SplitNo, Price, SaleMode, PositionPrefix, PrefixText, Amount, TotalPrice, " &
                      "RetailPrice, OrderStatusID, OrderDetailID, HasComment, OrderComment")
        Assert.Equal(1, comments.Rows.Count)
        AssertColumns(comments, "CommentForOrderID, ProductName, Amount, TotalPrice")
        ' Only order 1 of the open bill has a room and a start time, and it has the one
        ' OrderStaffDetailFront row.
        dt = orderSQL.DisplaySpaOrderDetail(conn, 3, 1, ComID, True)
        Assert.Equal(1, dt.Rows.Count)
        AssertColumns(dt, "OrderDetailID, ProductName, StartTime, DurationTime, StaffCode, StaffFirstName, StaffLastName, RoomName")
    End Sub

    <Fact>
    Public Sub OrderDetailOfPaidBill()
        ' Both closed bills of the sale day are listed; the open bill, held only in the Front
        ' tables, is not.
        Dim dt As DataTable = orderSQL.SearchListOfOrderTransaction(conn, Day5, 2, 0, ComID)
        Assert.Equal(2, dt.Rows.Count)
        AssertColumns(dt, "TransactionID, ComputerID, DocumentTypeHeader, ReceiptYear, ReceiptMonth, ReceiptID, TransactionStatusID, " &
                      "OpenTime, PaidTime, PaidStaffFirstName, PaidStaffLastName, TableName, TransactionName")
        ' With False the five OrderDetail rows of bill 1 are read, among them the row with amount
        ' -1 and the zero-price row.
        Assert.Equal(5, orderSQL.DisplayOrderDetail(conn, 1, 1, False, "0", ComID).Rows.Count)
        Dim comments As DataTable = Nothing
        AssertColumns(orderSQL.DisplayOrderSummaryDetail(conn, 1, 1, False, False, True, 0, ComID, comments), "SubmitOrderDateTime, OrderComment")
        ' Five history rows exist for bill 1 outside the print-bill history: one table move, two
        ' order moves, one change and one reprint.
        dt = orderSQL.DisplayOrderHistory(conn, 1, 1, 0, ComID)
        Assert.Equal(5, dt.Rows.Count)
        AssertColumns(dt, "TableName, ToTableName, MoveStaffFirstName, MoveDateTime, FrontFunctionID, FrontFunctionCode, ProductName, " &
                      "OrderAmount, MoveAmount, FromDocumentTypeHeader, FromReceiptID, ToReceiptID, HistoryNote")
        ' Both print-bill history rows of bill 1 come back, the one with a null note included.
        dt = orderSQL.DisplayPrintBillDetailHisotry(conn, 1, 1)
        Assert.Equal(2, dt.Rows.Count)
        AssertColumns(dt, "FrontFunctionCode, PrintDateTime, StaffFirstName, StaffLastName, ComputerName, HistoryNote")
        ' Two of the three PayDetail rows belong to bill 1.
        dt = orderSQL.DisplayPayDetail(conn, 1, 1)
        Assert.Equal(2, dt.Rows.Count)
        AssertColumns(dt, "PayTypeID, Amount, CreditCardNo, ChequeNumber, PaidByName, PayTypeCode, DisplayName")
        ' OrderDiscountDetail has five rows for bill 1 and one for bill 2.
        dt = orderSQL.DisplayOrderDiscountDetailOfPaidTransaction(conn, 1, 1)
        Assert.Equal(5, dt.Rows.Count)
        AssertColumns(dt, "OrderDetailID, ProductName, Amount, PricePerUnit, SalePrice, TotalPrice, OrderStatusID, VATType, " &
                      "ServiceCharge, ServiceChargeVAT, TransactionExcludeVAT, ServiceChargePercent, OtherAmountDiscount")
    End Sub

    <Fact>
    Public Sub SaleByProductReport()
        ' The report receives the field list of OrderTransaction rather than reading it itself.
        Dim orderFields As DataTable = dbUtil.List("SHOW FIELDS FROM OrderTransaction", conn)
        Dim groupDept As DataTable = Nothing, otherProduct As DataTable = Nothing, commentOrder As DataTable = Nothing
        Dim transSummary As DataTable = Nothing, otherIncome As DataTable = Nothing, payTypes As DataTable = Nothing
        ' Runs the same report without and then with the pay-type split and expects the same
        ' shapes and counts; the ByRef tables are overwritten on each pass.
        For Each byPayType As Boolean In {False, True}
            Dim dt As DataTable = orderSQL.DisplaySaleByProductReport(conn, orderFields, 2, Day0, Day5, "", "", "2, 11", "1", "", True, True, ComID,
                                    2, 2, 2, byPayType, groupDept, otherProduct, commentOrder, transSummary, otherIncome, payTypes)
            Assert.Equal(4, dt.Rows.Count)
            AssertColumns(dt, "ProductGroupID, ProductDeptID, ProductID, ProductCode, ProductName, ProductSetType, VATType, Amount, " &
                          "TotalPrice, SalePrice, CombineID, StockOnlyPayTypeID, ProductUnitName")
            AssertColumns(groupDept, "ProductGroupID, ProductGroupName, ProductDeptID, ProductDeptName")
            AssertColumns(otherProduct, "StockOnlyPayTypeID, OtherProductName, OtherProductGroupID, Amount, TotalPrice, SalePrice, InOtherProductGroup")
            Assert.Equal(1, commentOrder.Rows.Count)
            AssertColumns(commentOrder, "ProductGroupID, ProductGroupName, ProductDeptID, ProductDeptName, ProductName, Amount")
            AssertColumns(transSummary, "StockOnlyPayTypeID, OtherAmountDiscount, ServiceCharge, ServiceChargeVAT, TransactionVATAble, " &
                          "TransactionVAT, TransactionExcludeVAT, TransactionExemptVAT")
            ' One other-income row is seeded, for bill 1.
            Assert.Equal(1, otherIncome.Rows.Count)
            AssertColumns(otherIncome, "StockOnlyPayTypeID, DisplayName, Income, IncomeVAT")
            Assert.Equal(1, payTypes.Rows.Count)
            AssertColumns(payTypes, "StockOnlyPayTypeID, PayTypeCode, DisplayName")
        Next
    End Sub

    <Fact>
    Public Sub TimeRangeSaleReport()
        ' Called before the insert so the settings table is in place; the count of three below
        ' shows it leaves the two seeded ranges in place.
        orderSQL.CheckTimeRangeSettingTable(conn)
        ' The insert returns 1 here, the count for the single row added, so the list then holds
        ' the two seeded ranges plus this one.
        Assert.Equal(1, orderSQL.InsertTimeRangeSettingReport(conn, 1, "'2000-01-01 15:00:00'", "'2000-01-01 16:30:00'"))
        Dim dt As DataTable = orderSQL.ListTimeRangeSettingForReport(conn, 1)
        Assert.Equal(3, dt.Rows.Count)
        AssertColumns(dt, "StartTime, EndTime")
        ' Deletes by the same clock times, given as Date values, and the 1 confirms one row went;
        ' this puts the shared fixture back to its two seeded ranges for tests that run later.
        Assert.Equal(1, orderSQL.DeleteTimeRangeSettingForReport(conn, 1, #3:00:00 PM#, #4:30:00 PM#))
        Dim ranges As DataTable = Nothing
        ' Both closed bills pass the status filter "2, 11" and the document type filter "8, 4",
        ' giving two result rows.
        dt = orderSQL.DisplayTimeRangeSaleReport(conn, 2, Day0, Day5, "2, 11", "1", "8, 4", ComID, ranges)
        Assert.Equal(2, dt.Rows.Count)
        AssertColumns(dt, "PaidTimeInMinute, TotalCustomer, TotalBill, TotalSale, ServiceCharge, TransactionExcludeVAT, AlreadyProcess")
        Assert.Equal(3, ranges.Rows.Count)
        AssertColumns(ranges, "TimeRangeID, StartTime, EndTime, StartTimeInMinute, EndTimeInMinute")
    End Sub

    <Fact>
    Public Sub ProductFromDepositReport()
        Dim comments As DataTable = Nothing, links As DataTable = Nothing
        ' With both flags False the rows carry totals and date parts; with both True they carry
        ' per-order columns from the deposit header and one row for each of the four
        ' DepositOrderDetail rows. comments and links are filled as outputs in both calls.
        Dim dt As DataTable = orderSQL.GetProductFromDepositTransactionList(conn, 2, #3/1/2024#, #3/31/2024#, "1", False, False, comments, links)
        Assert.Equal(3, dt.Rows.Count)
        AssertColumns(dt, "ViewDate, ProductID, ProductCode, ProductName, ProductSetType, TotalAmount, TotalPrice, SalePrice, OrderStatusID, " &
                      "DepositStatus, ProductGroupID, ProductGroupName, ProductDeptID, ProductDeptName, TransactionID, ComputerID, " &
                      "OrderDetailID, ViewYear, ViewMonth, ViewDay")
        AssertColumns(comments, "TransactionID, ComputerID, OrderDetailID, CommentForOrderID, ProductName, Amount, SalePrice")
        AssertColumns(links, "TransactionID, ComputerID, OrderDetailID, OrderLinkID, ProductID, ProductName, Amount")
        dt = orderSQL.GetProductFromDepositTransactionList(conn, 2, #3/1/2024#, #3/31/2024#, "1", True, True, comments, links)
        Assert.Equal(4, dt.Rows.Count)
        AssertColumns(dt, "ViewDate, TransactionName, DeliveryTelephone, DeliveryMobile, PickupDate, PickupTime, TransactionID, ComputerID, " &
                      "OrderDetailID, ProductID, ProductName, ProductSetType, Amount, TotalPrice, SalePrice, DepositStatus, OrderStatusID")
        ' PickupTime has to arrive as a DateTime, not text; the DepositTransaction row holds a
        ' full date and time for it.
        Assert.IsType(Of DateTime)(dt.Rows(0)("PickupTime"))
        ' DepositOrderProductLinkDetail holds one row, so one link comes back.
        Assert.Equal(1, links.Rows.Count)
    End Sub

    <Fact>
    Public Sub SaleXZReport()
        Dim minReceipt As DataTable = Nothing, maxReceipt As DataTable = Nothing, previousTotal As DataTable = Nothing
        ' The NoBill cell has to hold a Long: compared as objects, a boxed Long 1 does not equal a
        ' boxed Integer 1, so the test also pins the column's type.
        Dim dt As DataTable = orderSQL.DisplayXZReport(conn, 2, 1, Day5, Day5, SaleXZReportModule.XZReportType.ZReport, minReceipt, maxReceipt, previousTotal)
        Assert.Equal(1L, dt.Rows(0)("NoBill"))
        AssertColumns(dt, "TransactionVAT, TransactionExcludeVAT, ServiceCharge, ServiceChargeVAT, OtherIncome, OtherIncomeVAT, " &
                      "TransactionExemptVAT, TransactionVATAble, ReceiptSalePrice, ReceiptDiscount, ReceiptProductRetailPrice, NoCustomer, NoBill")
        Assert.Equal(1, minReceipt.Rows.Count)
        AssertColumns(maxReceipt, "CloseComputerID, DocumentTypeHeader, ReceiptYear, ReceiptMonth, ReceiptID")
        AssertColumns(previousTotal, "TransactionVAT, NoBill")
        ' The seed names computer 1 POS1 in ComputerName.
        Assert.Equal("POS1", orderSQL.GetComputerName(conn, 1))
    End Sub

End Class
