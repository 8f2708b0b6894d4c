' Builds per-computer stock and bill-print reports out of MySQL work tables whose names end in
' posComID, so that several computers can run reports at once without sharing tables.
' CreateMaterialStockSummaryInTempTable fills StockReportAmount with stock movements from the
' start of a month up to the report day. CreateMaterialStockInSaleReport and
' CreateMaterialStockInFrontStockReport both call it first and then read those rows. They end by
' calling DropFrontStockTempTable, which removes the work tables. CreatePrintBillDetailReport uses
' its own chain of work tables, and each table is read by the step after it before all are
' dropped.
Imports System.Data
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl
Imports POSMySQL.POSMySqlData
Partial Friend Class FrontReportSQL
#Region "Shared Functions and Variables"
#End Region
#Region "Stock Report"
    ''' <summary>
    ''' Fills StockReportAmount{posComID} with one summed row per material, document type, date,
    ''' product level and inventory pair. The rows cover posted documents (status 2) from a start
    ''' date up to and including viewSaleDate. It always returns 0, and callers use the table rather
    ''' than the return value.
    ''' </summary>
    Public Function CreateMaterialStockSummaryInTempTable(ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal viewSaleDate As DateTime, ByVal posComID As Integer, ByVal viewMaterialFrom As Integer, ByVal isForTelralix As Boolean) As Integer
        ' Has to run first, because the insert below joins StockFrontMaterial{posComID}. Only
        ' materials in that table get movement rows.
        CreateAndInsertDataInStockFrontMaterialTempTable(objCnn, shopID, posComID, viewMaterialFrom, isForTelralix)
        ' Dropping and then re-creating the table clears rows left by an earlier or interrupted
        ' run on the same computer.
        Dim strSQL As String = "Drop Table If Exists StockReportAmount" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Create Table If Not Exists StockReportAmount" & posComID & " (MaterialID int NOT NULL, MaterialAmount decimal(18,4), DocumentTypeID int NOT NULL,  " & _
        " MaterialDate date NULL, ProductLevelID int NOT NULL, ToInvID int NOT NULL, FromInvID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "ALTER TABLE StockReportAmount" & posComID & " ADD INDEX  StockReportAmount" & posComID & "Index (MaterialID, MaterialDate);"
        DBUtil.sqlExecute(strSQL, objCnn)
        ' Moves the date back to the first of its month. For example, the 17th gives AddDays(-16),
        ' which is the 1st of the same month.
        Dim frontEndDate As Date = viewSaleDate.AddDays(-viewSaleDate.Day + 1)
        Dim viewFirstDate As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(frontEndDate)

        strSQL = "Select DocumentID, ShopID From Document Where DocumentTypeID = 10 AND ProductLevelID = " & shopID & " AND " & _
                    " DocumentDate = " & viewFirstDate & " AND DocumentStatus = 2 "
        Dim dtCheckDocExist As DataTable
        dtCheckDocExist = DBUtil.List(strSQL, objCnn)
        ' When no posted DocumentTypeID 10 document is dated on this month's 1st for the shop, the
        ' start moves back a whole month. For example, 1 March steps back one day to 28 February,
        ' then to 1 February.
        If dtCheckDocExist.Rows.Count = 0 Then
            frontEndDate = frontEndDate.AddDays(-1)
            frontEndDate = frontEndDate.AddDays(-frontEndDate.Day + 1)
            viewFirstDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(frontEndDate)
        Else
            viewFirstDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(frontEndDate)
        End If


        Dim viewLastDate As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(viewSaleDate)


        ' Amounts are MovementInStock times UnitSmallAmount, so every document is counted in the
        ' same small unit. Grouping by both inventory columns keeps transfers between different
        ' inventories as separate rows.
        strSQL = "Insert INTO StockReportAmount" & posComID & "(MaterialID, MaterialAmount, DocumentTypeID, MaterialDate, ProductLevelID, ToInvID, FromInvID) " & _
        "Select dd.ProductID, Sum(MovementInStock * UnitSmallAmount), d.DocumentTypeID, d.DocumentDate, d.ProductLevelID, " & _
        " d.ToInvID, d.FromInvID From Document d, DocDetail dd, DocumentType dt, StockFrontMaterial" & posComID & " sf Where" & _
        " d.DocumentID = dd.DocumentID AND d.ShopID = dd.ShopID AND dd.ProductID = sf.MaterialID AND " & _
        " d.ProductLevelID IN (" & shopID & ") AND d.DocumentTypeID = dt.DocumentTypeID AND d.ShopID = dt.ShopID AND " & _
        " dt.LangID = 1 AND dt.ComputerID = 0 AND d.DocumentDate >= " & viewFirstDate & " AND " & _
        " d.DocumentDate <= " & viewLastDate & " AND d.DocumentStatus = 2 " & _
        "Group by dd.ProductID, d.DocumentTypeID, d.DocumentDate, d.ProductLevelID, d.ToInvID, d.FromInvID "

        DBUtil.sqlExecute(strSQL, objCnn)

        Return 0
    End Function
    ''' <summary>
    ''' Returns one row per front-stock material, in MaterialOrdering order. Each row has
    ''' CurrentMaterialAmount, the total movement over the whole range, and SaleAmount, the movement
    ''' on viewSaleDate for document types in groups flagged as sales.
    ''' </summary>
    Public Function CreateMaterialStockInSaleReport(ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal viewSaleDate As DateTime, ByVal posComID As Integer, ByVal viewMaterialFrom As Integer, ByVal isForTelralix As Boolean) As DataTable

        CreateMaterialStockSummaryInTempTable(objCnn, shopID, viewSaleDate, posComID, viewMaterialFrom, isForTelralix)

        'Create temp table for summary stock
        Dim strSQL As String = "Drop Table If Exists StockSummaryAmount" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Create Table If Not Exists StockSummaryAmount" & posComID & " (MaterialID int NOT NULL, MaterialAmount decimal(18,4) NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "ALTER TABLE StockSummaryAmount" & posComID & " ADD INDEX StockSummaryAmount" & posComID & "Index (MaterialID);"
        DBUtil.sqlExecute(strSQL, objCnn)
        ' Sums every row in the range regardless of document type, so the result is the running
        ' stock level up to and including the report day.
        strSQL = "Insert INTO StockSummaryAmount" & posComID & " Select MaterialID, Sum(MaterialAmount) From StockReportAmount" & posComID & " Group by MaterialID "
        DBUtil.sqlExecute(strSQL, objCnn)


        'Get Amount In Sale
        strSQL = "Drop Table If Exists StockSaleAmount" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Create Table If Not Exists StockSaleAmount" & posComID & " (MaterialID int NOT NULL, MaterialAmount decimal(18,4) NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "ALTER TABLE StockSaleAmount" & posComID & " ADD INDEX StockSaleAmount" & posComID & "Index (MaterialID);"
        DBUtil.sqlExecute(strSQL, objCnn)
        Dim viewLastDate As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(viewSaleDate)
        Dim viewColumn As String
        ' Checks whether the DocumentTypeGroup table has the SaleColumnForStockReport column. If
        ' it does not, groups with GroupProperty 2 are treated as the sale groups.
        strSQL = "Show Fields From DocumentTypeGroup Where Field = 'SaleColumnForStockReport'"
        Dim dtCheckField As DataTable = DBUtil.List(strSQL, objCnn)
        If dtCheckField.Rows.Count = 0 Then
            viewColumn = " AND dg.GroupProperty = 2 "
        Else
            viewColumn = " AND dg.SaleColumnForStockReport = 1 "
        End If
        ' Counts only rows dated on the report day. The joins through DocumentTypeGroupValue keep
        ' only document types that belong to a qualifying group.
        strSQL = "Insert INTO StockSaleAmount" & posComID & " Select sr.MaterialID, Sum(MaterialAmount)" & _
                " From StockReportAmount" & posComID & " sr, DocumentTypeGroup dg, DocumentTypeGroupValue dgv Where" & _
                " sr.DocumentTypeID = dgv.DocumentTypeID AND dgv.DocumentTypeGroupID = dg.DocumentTypeGroupID AND " & _
                " sr.MaterialDate = " & viewLastDate & _
                viewColumn & _
                "Group by sr.MaterialID "
        DBUtil.sqlExecute(strSQL, objCnn)

        'Select data
        strSQL = "Select sm.*, sma.MaterialAmount as CurrentMaterialAmount, sa.MaterialAmount as SaleAmount From StockFrontMaterial" & posComID & _
                " sm LEFT OUTER JOIN StockSummaryAmount" & posComID & " sma ON " & _
                " sm.MaterialID = sma.MaterialID LEFT OUTER JOIN StockSaleAmount" & posComID & " sa ON " & _
                " sm.MaterialID = sa.MaterialID Order by MaterialOrdering "
        Dim dtMaterialSale As DataTable = DBUtil.List(strSQL, objCnn)


        ' The result is already in memory, so the work tables can be dropped here. A caller cannot
        ' reuse them after this method returns.
        DropFrontStockTempTable(objCnn, posComID)
        Return dtMaterialSale


    End Function

    ''' <summary>
    ''' Returns the report day's movements grouped by document type group and inventory. Through
    ''' ByRef it also fills the opening stock in dtInitialStock, the ordered group list in
    ''' dtDocumentTypeGroup and the inventory list in dtInventory. All four tables follow the chosen
    ''' grouping level.
    ''' </summary>
    Public Function CreateMaterialStockInFrontStockReport(ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal viewSaleDate As DateTime, ByVal posComID As Integer, ByVal viewMaterialFrom As Integer, ByVal groupStockBy As SummaryStockReport_Data.GroupSummaryStockBy, ByRef dtInitialStock As DataTable, ByRef dtDocumentTypeGroup As DataTable, ByRef dtInventory As DataTable) As DataTable

        Dim viewLastDate As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(viewSaleDate)

        CreateMaterialStockSummaryInTempTable(objCnn, shopID, viewSaleDate, posComID, viewMaterialFrom, False)

        Dim strSQL As String


        ' Clears both inventory columns for every document type other than 3, 25, 46 and 47. The
        ' GROUP BY on ToInvID and FromInvID further down then splits only those four types by
        ' inventory.
        strSQL = "Update StockReportAmount" & posComID & " Set ToInvID = 0, FromInvID = 0 Where DocumentTypeID NOT IN (3,25,46,47) "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Types 25 and 47 keep only FromInvID, and types 3 and 46 keep only ToInvID. Each row is
        ' therefore split by one side of the inventory pair.
        strSQL = "Update StockReportAmount" & posComID & " Set ToInvID = 0 Where DocumentTypeID IN (25,47) "
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Update StockReportAmount" & posComID & " Set FromInvID = 0 Where DocumentTypeID IN (3,46) "
        DBUtil.sqlExecute(strSQL, objCnn)


        ' Negative orderings are mapped to a large positive value. For example, -1 becomes 10000
        ' and -2 becomes 20000, which sorts those groups after the non-negative ones in order of
        ' increasing magnitude. UNION also removes duplicate rows.
        strSQL = "Select DocumentTypeGroupID, GroupHeader, GroupName, Ordering" & _
                " From DocumentTypeGroup dg Where Ordering >= 0 " & _
                " UNION Select DocumentTypeGroupID, GroupHeader, GroupName, (-10000 * Ordering) as Ordering From DocumentTypeGroup dg" & _
                " Where Ordering < 0 Order By Ordering "

        dtDocumentTypeGroup = DBUtil.List(strSQL, objCnn)

        strSQL = "Select Distinct InventoryID, InventoryCode, InventoryName From InventoryView "

        dtInventory = DBUtil.List(strSQL, objCnn)

        Dim groupStockField As String
        Dim groupStockBy2 As String

        ' Picks the columns and grouping for opening stock: by material group, by group and
        ' department, or one row per material. In the per-material case, rows are grouped on
        ' MaterialOrdering.
        Select Case groupStockBy
            Case SummaryStockReport_Data.GroupSummaryStockBy.MaterialGroup
                groupStockField = " m.MaterialGroupID, m.MaterialGroupCode, m.MaterialGroupName,  Sum(sr.MaterialAmount) as MaterialAmount, Min(m.MaterialOrdering) as MaterialOrdering "
                groupStockBy2 = "Group By m.MaterialGroupID, m.MaterialGroupCode, m.MaterialGroupName "
            Case SummaryStockReport_Data.GroupSummaryStockBy.MaterialDept
                groupStockField = " m.MaterialGroupID, m.MaterialGroupCode, m.MaterialGroupName, m.MaterialDeptID, m.MaterialDeptCode, m.MaterialDeptName,  Sum(sr.MaterialAmount) as MaterialAmount, Min(m.MaterialOrdering) as MaterialOrdering "
                groupStockBy2 = "Group By m.MaterialGroupID, m.MaterialGroupCode, m.MaterialGroupName, m.MaterialDeptID, m.MaterialDeptCode, m.MaterialDeptName "
            Case Else
                groupStockField = " m.*, Sum(sr.MaterialAmount) as MaterialAmount "
                groupStockBy2 = "Group By m.MaterialOrdering "
        End Select
        ' On the 1st, opening stock comes from type 10 rows plus any row dated before viewSaleDate.
        ' On any other day, it is every row dated before viewSaleDate.
        If viewSaleDate.Day = 1 Then
            strSQL = "Select " & groupStockField & "From StockFrontMaterial" & posComID & " m LEFT OUTER JOIN StockReportAmount" & posComID & _
                " sr  ON m.MaterialID = sr.MaterialID AND (sr.DocumentTypeID = 10 OR sr.MaterialDate < " & viewLastDate & ") " & _
                             groupStockBy2 & _
                             "Order By MaterialOrdering "
        Else
            strSQL = "Select " & groupStockField & "From StockFrontMaterial" & posComID & " m LEFT OUTER JOIN StockReportAmount" & posComID & _
               " sr  ON m.MaterialID = sr.MaterialID AND sr.MaterialDate < " & viewLastDate & " " & _
               groupStockBy2 & _
               "Order By MaterialOrdering "
        End If
        ' The left join keeps every material or group. Where nothing matched, MaterialAmount is
        ' NULL rather than 0.
        dtInitialStock = DBUtil.List(strSQL, objCnn)

        ' The second query puts these columns after DocumentTypeGroupID, so each string starts
        ' with a comma. The default case still groups on group, department and material columns
        ' while selecting m.*.
        Select Case groupStockBy
            Case SummaryStockReport_Data.GroupSummaryStockBy.MaterialGroup
                groupStockField = ", m.MaterialGroupID, m.MaterialGroupCode, m.MaterialGroupName "
                groupStockBy2 = ", m.MaterialGroupID, m.MaterialGroupCode, m.MaterialGroupName "
            Case SummaryStockReport_Data.GroupSummaryStockBy.MaterialDept
                groupStockField = ", m.MaterialGroupID, m.MaterialGroupCode, m.MaterialGroupName, m.MaterialDeptID, m.MaterialDeptCode, m.MaterialDeptName "
                groupStockBy2 = ", m.MaterialGroupID, m.MaterialGroupCode, m.MaterialGroupName, m.MaterialDeptID, m.MaterialDeptCode, m.MaterialDeptName "
            Case Else
                groupStockField = ", m.* "
                groupStockBy2 = ", m.MaterialGroupID, m.MaterialGroupCode, m.MaterialGroupName, m.MaterialDeptID, m.MaterialDeptCode, m.MaterialDeptName,  m.MaterialID, m.MaterialCode, m.MaterialName "
        End Select

        ' Takes only rows dated on the report day. The inner join leaves out materials with no
        ' movement that day, and the inventory columns come out as normalised above.
        strSQL = "Select dtv.DocumentTypeGroupID " & groupStockField & ", Sum(sma.MaterialAmount) as MaterialAmount, sma.ToInvID, sma.FromInvID " & _
                "From StockFrontMaterial" & posComID & " m, StockReportAmount" & posComID & " sma, DocumentTypeGroupValue dtv " & _
                "Where sma.DocumentTypeID = dtv.DocumentTypeID AND m.MaterialID = sma.MaterialID AND " & _
                " sma.MaterialDate = " & viewLastDate & " " & _
                "Group by dtv.DocumentTypeGroupID, sma.ToInvID, sma.FromInvID " & _
                groupStockBy2

        Dim dtMaterialSale As DataTable = DBUtil.List(strSQL, objCnn)

        'Drop All Temp Table
        DropFrontStockTempTable(objCnn, posComID)
        Return dtMaterialSale


    End Function
    ''' <summary>
    ''' Drops every per-computer stock work table, including the ordering tables. "If Exists" makes
    ''' it harmless to call when some of the tables were never created.
    ''' </summary>
    Public Function DropFrontStockTempTable(ByVal objCnn As MySqlConnection, ByVal posComID As Integer) As Integer
        Dim strSQL As String = "Drop Table If Exists StockFrontMaterial" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Drop Table If Exists StockReportAmount" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Drop Table If Exists StockSummaryAmount" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Drop Table If Exists StockSaleAmount" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        'Temp Ordering Tables
        strSQL = "Drop Table If Exists StockFrontMaterialGroupOrdering" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Drop Table If Exists StockFrontMaterialDeptOrdering" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Drop Table If Exists StockFrontMaterialOrdering" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

    End Function

#End Region
#Region "PrintBillDetail"
    ''' <summary>
    ''' Lists print events from HistoryOfPrintBillDetail for one front function and shop, in
    ''' print-time order. Each row carries transaction, staff and total print count, and is kept
    ''' only when that transaction's total print count is at least noPrintBill.
    ''' </summary>
    Public Function CreatePrintBillDetailReport(ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal startDate As String, ByVal endDate As String, ByVal fSystemType As Integer, ByVal posComID As Integer, ByVal frontFunctionID As Integer, ByVal noPrintBill As Integer) As DataTable
        ' The date strings go into the SQL unchanged, so the caller must pass values already
        ' formatted as MySQL values. An empty string leaves that side of the range open.
        Dim viewPrintDateCondition As String = ""
        If startDate <> "" Then
            viewPrintDateCondition = " AND PrintDateTime >= " & startDate & " "
        End If
        If endDate <> "" Then
            viewPrintDateCondition = viewPrintDateCondition & " AND PrintDateTime <= " & endDate & " "
        End If
        'Select All Print Detail
        Dim strSQL As String = "Drop Table If Exists  SelectPrintBillDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Create Table If Not Exists SelectPrintBillDetailTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, PrintDateTime dateTime, " & _
            " PrintStaffID int NOT NULL, FrontFunctionID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "ALTER TABLE SelectPrintBillDetailTemp" & posComID & " ADD INDEX SelectPrintBillIndex (TransactionID, ComputerID);"
        DBUtil.sqlExecute(strSQL, objCnn)
        ' Keeps one row per print event in the date range. A bill printed twice in range gives two
        ' rows, and both reach the final result.
        strSQL = "Insert INTO SelectPrintBillDetailTemp" & posComID & " Select TransactionID, ComputerID, PrintDateTime, PrintStaffID, " & _
                    "FrontFunctionID From HistoryOfPrintBillDetail Where FrontFunctionID = " & frontFunctionID & viewPrintDateCondition
        DBUtil.sqlExecute(strSQL, objCnn)
        'Group Transaction
        strSQL = "Drop Table If Exists  SelectTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Create Table If Not Exists SelectTransactionTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)
        ' Collapses print events to distinct transaction and computer pairs, the keys the later
        ' steps look up.
        strSQL = "Insert INTO SelectTransactionTemp" & posComID & " Select Distinct TransactionID, ComputerID From SelectPrintBillDetailTemp" & posComID
        DBUtil.sqlExecute(strSQL, objCnn)
        'Count No Print
        strSQL = "Drop Table If Exists  TotalNoPrintTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Create Table If Not Exists TotalNoPrintTransactionTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, TotalNoPrint int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "ALTER TABLE TotalNoPrintTransactionTemp" & posComID & " ADD INDEX TotalNoPrintTransactionIndex (TransactionID, ComputerID);"
        DBUtil.sqlExecute(strSQL, objCnn)
        ' The count covers every print of the transaction for this function, not just prints in
        ' the date range. For example, a bill printed three times with one print in range gets
        ' TotalNoPrint 3.
        strSQL = "Insert INTO TotalNoPrintTransactionTemp" & posComID & " Select st.TransactionID, st.ComputerID, Count(hb.TransactionID) From " & _
                "HistoryOfPrintBillDetail hb, SelectTransactionTemp" & posComID & " st Where FrontFunctionID = " & frontFunctionID & " AND " & _
                "hb.TransactionID = st.TransactionID AND  hb.ComputerID = st.ComputerID Group by st.TransactionID, st.ComputerID "
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists PrintTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists PrintTransactionDetailTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, DocType int NOT NULL, " & _
                " ReceiptYear int NOT NULL, ReceiptMonth tinyint NOT NULL, ReceiptID int NOT NULL, " & _
                " DocumentTypeHeader varchar(20) NULL, TransactionStatusID int NOT NULL, SaleDate Date NULL, " & _
                " ShopID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "ALTER TABLE PrintTransactionDetailTemp" & posComID & " ADD INDEX PrintTransDetailIndex (TransactionID, ComputerID);"
        DBUtil.sqlExecute(strSQL, objCnn)

        ' fSystemType selects which DocumentType row supplies the header. 0 uses the ComputerID 0
        ' row and 1 uses the closing computer's row. Any other value applies no computer filter,
        ' so each matching DocumentType row adds its own row.
        Dim viewComputerID As String
        If fSystemType = 0 Then
            viewComputerID = " AND dt.ComputerID = 0 "
        ElseIf fSystemType = 1 Then
            viewComputerID = " AND dt.ComputerID = ot.CloseComputerID "
        Else
            viewComputerID = " "
        End If
        ' This pass covers transactions with a receipt. A receipted transaction with no matching
        ' DocumentType row is added by none of the three passes, so it drops out of the report.
        strSQL = "Insert INTO PrintTransactionDetailTemp" & posComID & " Select st.TransactionID, st.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                " ot.ReceiptID, dt.DocumentTypeHeader, ot.TransactionStatusID, ot.SaleDate, ot.ShopID From SelectTransactionTemp" & posComID & " st," & _
                " OrderTransaction ot, DocumentType dt Where st.TransactionID = ot.TransactionID AND st.ComputerID = ot.ComputerID AND " & _
                " ot.DocType = dt.DocumentTypeID AND dt.ShopID = 0 AND dt.LangID = 1 " & viewComputerID & _
                " AND ot.ReceiptID <> 0 "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Transactions without a receipt skip the DocumentType join and get an empty header.
        strSQL = "Insert INTO PrintTransactionDetailTemp" & posComID & " Select st.TransactionID, st.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                " ot.ReceiptID, '', ot.TransactionStatusID, ot.SaleDate, ot.ShopID From SelectTransactionTemp" & posComID & " st," & _
                " OrderTransaction ot Where st.TransactionID = ot.TransactionID AND st.ComputerID = ot.ComputerID AND " & _
                " ot.ReceiptID = 0 "
        DBUtil.sqlExecute(strSQL, objCnn)
        ' Printed transactions missing from OrderTransaction get a placeholder row with status -1
        ' and ShopID 0. The shop filter below then keeps these rows only when shopID is 0.
        strSQL = "Insert INTO PrintTransactionDetailTemp" & posComID & " Select st.TransactionID, st.ComputerID, 0,0,0,0, '', -1, NULL, 0 From SelectTransactionTemp" & posComID & " st " & _
                "LEFT OUTER JOIN OrderTransaction ot ON  st.TransactionID = ot.TransactionID AND st.ComputerID = ot.ComputerID Where ot.TransactionID Is NULL "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Inner joins to Staffs and the count table drop print events whose staff member is not in
        ' Staffs.
        strSQL = "Select ot.*, st.PrintDateTime, st.FrontFunctionID, s.StaffID, s.StaffCode, s.StaffFirstName, " & _
                 " s.StaffLastName, tn.TotalNoPrint From SelectPrintBillDetailTemp" & posComID & " st," & _
                " Staffs s, TotalNoPrintTransactionTemp" & posComID & " tn, " & _
                " PrintTransactionDetailTemp" & posComID & " ot Where st.TransactionID = tn.TransactionID AND st.ComputerID = tn.ComputerID AND " & _
                " st.TransactionID = ot.TransactionID AND st.ComputerID = ot.ComputerID AND " & _
                " st.PrintStaffID = s.StaffID AND ot.ShopID = " & shopID & " AND tn.TotalNoPrint >= " & noPrintBill & _
                " Order by st.PrintDateTime "
        Dim dtPrintDetail As DataTable = DBUtil.List(strSQL, objCnn)
        ' The work tables are dropped after the result is read. Because each one is also dropped
        ' before it is created, tables left by a failed run do not affect the next run.
        strSQL = "Drop Table If Exists  SelectPrintBillDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Drop Table If Exists  SelectTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Drop Table If Exists  TotalNoPrintTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Drop Table If Exists PrintTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        Return dtPrintDetail
    End Function
#End Region
#Region "Transaction History Report"

#End Region

End Class
