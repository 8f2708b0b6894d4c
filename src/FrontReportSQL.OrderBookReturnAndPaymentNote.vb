Imports Microsoft.VisualBasic
Imports MySql.Data.MySqlClient
Imports System
Imports System.Data
Imports POSMySQL.POSControl
Imports POSDBSQLFront
Imports pRoMiSeProgramProperty
Imports pRoMiSeUtil
Partial Class FrontReportSQL

#Region "Create Order Book Record"
    ' ---------------------------------------------------------------------------------------------
    ' Create Order Book Report
    ' ---------------------------------------------------------------------------------------------

    Function CreateOrderBookRecordReport(objCnn As MySqlConnection, shopID As Integer, viewDate As String, fSystemType As Integer, posComID As Integer) As DataTable
        ' Builds the order book listing for one shop and sale date in stages. It collects
        ' qualifying transactions from OrderTransaction and OrderTransactionFront into a scratch
        ' table, gathers their order book rows from the matching record table, joins the two, then
        ' drops both scratch tables. viewDate is spliced into the SQL text unchanged, so it must
        ' already be a SQL date expression such as a quoted literal.
        Dim sourceList As DataTable
        Dim sql As String
        Dim sqlHaving As String
        Dim sqlComputer As String

        ' Status filter shared by all three transaction inserts below. It starts with AND so it
        ' can be appended directly after each WHERE clause.
        sqlHaving = " AND ot.TransactionStatusID IN (" & 2 & ", " & 1 & "," & 11 & "," & 6 & ", " & 5 & ", " & 8 & ", " & 12 & ", " & 13 & ")"

        ' Appending posComID gives each computer its own scratch table names, so runs with
        ' different posComID values do not touch each other's tables. Dropping first clears a
        ' table left over from an earlier run that stopped before its cleanup. It also means the
        ' ADD INDEX below never meets an index of the same name already there.
        sql = "Drop Table If Exists OrderBookTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(sql, objCnn)

        sql = "Create Table If Not Exists OrderBookTransactionDetailTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, DocType int NOT NULL, " & _
                " ReceiptYear int NOT NULL, ReceiptMonth tinyint NOT NULL, ReceiptID int NOT NULL, " & _
                " DocumentTypeHeader varchar(20) NULL, TransactionStatusID int NOT NULL, SaleDate Date NULL, " & _
                " ShopID int NOT NULL, TableID int NOT NULL, TableName varchar(100) NULL, " & _
                " InFrontTable tinyint NOT NULL); "
        DBUtil.sqlExecute(sql, objCnn)

        ' The index on (TransactionID, ComputerID) serves the joins against the order book record
        ' tables and the final select, which all match on that pair.
        sql = "ALTER TABLE OrderBookTransactionDetailTemp" & posComID & " ADD INDEX MoveTransDetailIndex (TransactionID, ComputerID);"
        DBUtil.sqlExecute(sql, objCnn)

        ' Auto = 0
        ' Manual = 1
        ' Auto & Manual = 2
        If fSystemType = 0 Then
            ' This filter is used only by the receipted-transaction insert, where it limits which
            ' DocumentType rows can supply the header. A value of 0 keeps rows with ComputerID 0,
            ' 1 keeps rows for the transaction's closing computer, and any other value adds no
            ' condition. Because that join is inner, a receipted transaction with no matching
            ' DocumentType row is left out entirely.
            sqlComputer = " AND dt.ComputerID = 0 "
        ElseIf fSystemType = 1 Then
            sqlComputer = " AND dt.ComputerID = ot.CloseComputerID "
        Else
            sqlComputer = ""
        End If

        ' Receipted transactions (ReceiptID not 0) take DocumentTypeHeader from the shop-0, LangID
        ' 1 DocumentType row. The LEFT OUTER JOIN keeps transactions whose TableID has no TableNo
        ' row, leaving TableName NULL. The trailing 0 fills InFrontTable.
        sql = "Insert INTO OrderBookTransactionDetailTemp" & posComID & _
                " Select ot.TransactionID, ot.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                " ot.ReceiptID, dt.DocumentTypeHeader, ot.TransactionStatusID, ot.SaleDate, ot.ShopID, " & _
                " ot.TableID, t.TableName, 0 From OrderTransaction ot JOIN DocumentType dt ON ot.DocType = dt.DocumentTypeID" & _
                " AND dt.ShopID = 0 AND dt.LangID = 1 " & sqlComputer & " LEFT OUTER JOIN TableNo t ON ot.TableID = t.TableID" & _
                " Where ot.ReceiptID <> 0 AND ot.ShopID = " & shopID & " AND  ot.SaleDate = " & viewDate & sqlHaving
        DBUtil.sqlExecute(sql, objCnn)

        ' Transactions without a receipt number skip the DocumentType join and get an empty
        ' header, so the computer filter never removes them.
        sql = "Insert INTO OrderBookTransactionDetailTemp" & posComID & _
                " Select ot.TransactionID, ot.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                " ot.ReceiptID, '', ot.TransactionStatusID, ot.SaleDate, ot.ShopID, " & _
                " ot.TableID, t.TableName, 0 From OrderTransaction ot" & _
                " LEFT OUTER JOIN TableNo t ON ot.TableID = t.TableID" & _
                " Where ot.ReceiptID = 0 AND ot.ShopID = " & shopID & " AND ot.SaleDate = " & viewDate & sqlHaving
        DBUtil.sqlExecute(sql, objCnn)

        ' Rows from OrderTransactionFront carry no ReceiptID condition and are flagged
        ' InFrontTable = 1. The flag decides below that their order book rows come from
        ' OrderBookRecordFront instead of OrderBookRecord.
        sql = "Insert INTO OrderBookTransactionDetailTemp" & posComID & _
                " Select ot.TransactionID, ot.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                " ot.ReceiptID, '', ot.TransactionStatusID, ot.SaleDate, ot.ShopID, " & _
                " ot.TableID, t.TableName, 1 From OrderTransactionFront ot" & _
                " LEFT OUTER JOIN TableNo t ON ot.TableID = t.TableID" & _
                " Where ot.ShopID = " & shopID & " AND ot.SaleDate = " & viewDate & sqlHaving
        DBUtil.sqlExecute(sql, objCnn)

        sql = "Drop Table If Exists OrderBookRecordTemp" & posComID & ";"
        DBUtil.sqlExecute(sql, objCnn)

        ' Holds one row per order detail of a kept transaction, with its OrderBookNo and
        ' OrderNumber.
        sql = "Create Table If Not Exists OrderBookRecordTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, OrderDetailID int NOT NULL, " & _
                " OrderBookNo varchar(50) NULL, OrderNumber int NOT NULL); "
        DBUtil.sqlExecute(sql, objCnn)

        ' Each scratch transaction row is joined against one record table, chosen by its
        ' InFrontTable flag: this insert handles 0 and the next handles 1.
        sql = "Insert INTO OrderBookRecordTemp" & posComID & " Select ob.TransactionID, ob.ComputerID, ob.OrderDetailID," & _
                " ob.OrderBookNo, ob.OrderNumber From OrderBookTransactionDetailTemp" & posComID & " ot, OrderBookRecord ob" & _
                " Where ot.InFrontTable = 0 AND ot.TransactionID = ob.TransactionID AND ot.ComputerID = ob.ComputerID "
        DBUtil.sqlExecute(sql, objCnn)

        sql = "Insert INTO OrderBookRecordTemp" & posComID & " Select ob.TransactionID, ob.ComputerID," & _
                " ob.OrderDetailID, ob.OrderBookNo, ob.OrderNumber From OrderBookTransactionDetailTemp" & posComID & " ot, OrderBookRecordFront ob" & _
                " Where ot.InFrontTable = 1 AND ot.TransactionID = ob.TransactionID AND ot.ComputerID = ob.ComputerID "
        DBUtil.sqlExecute(sql, objCnn)

        ' DISTINCT collapses order details that share a transaction, OrderBookNo and OrderNumber,
        ' since OrderDetailID is not selected. For example, three details of one transaction all
        ' with book A and number 5 give one row. Transactions with no order book rows drop out
        ' because this is an inner join, and MySQL sorts NULL TableName rows first.
        sql = "Select Distinct ot.TransactionID, ot.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                " ot.ReceiptID, ot.DocumentTypeHeader, ot.TransactionStatusID, ot.SaleDate, ot.ShopID, " & _
                " ot.TableID, ot.TableName, ob.OrderBookNo, ob.OrderNumber From OrderBookTransactionDetailTemp" & posComID & " ot," & _
                " OrderBookRecordTemp" & posComID & " ob Where ot.TransactionID = ob.TransactionID AND ot.ComputerID = ob.ComputerID" & _
                " Order by ot.TableName, ot.ReceiptID, ob.OrderBookNo, ob.OrderNumber "
        sourceList = DBUtil.List(sql, objCnn)

        ' Both scratch tables are dropped only after the listing has been read into sourceList. If
        ' a statement above throws, these drops are not reached, and the next run's leading drop
        ' clears the tables instead.
        sql = "Drop Table If Exists OrderBookTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(sql, objCnn)

        sql = "Drop Table If Exists OrderBookRecordTemp" & posComID & ";"
        DBUtil.sqlExecute(sql, objCnn)

        Return sourceList
    End Function
#End Region

#Region "Create Return Product Report"

    Function CreateReturnProductReport(objCnn As MySqlConnection, shopID As Integer, viewDate As String, fSystemType As Integer, posComID As Integer, langIDForGroupName As Integer, langIDForDeptName As Integer, langIDForProductName As Integer, ByRef dtSummaryReturnProductByProduct As DataTable) As DataTable
        ' Builds a detail list of returned lines and a per-product summary, staged through scratch
        ' tables like the order book report. The detail list is the return value, and the summary
        ' goes back through dtSummaryReturnProductByProduct. Both are read before the scratch
        ' tables are dropped.
        Dim sqlProductGroupName As String
        Dim sqlProductDeptname As String
        Dim sqlProductName As String
        Dim sqlHaving As String
        Dim sql As String
        Dim sqlComputer As String
        Dim sqlOrderStatus As String
        Dim sourceList As DataTable

        'orderStatusID = 1 คืน
        sqlOrderStatus = " AND od.OrderStatusID IN (" & 1 & ") "

        ' These name expressions come from POSProductSQL for the chosen language IDs and are
        ' spliced in as column expressions. The product name expression is used both when filling
        ' the order scratch table and in the summary.
        sqlProductGroupName = POSProductSQL.StringForProductGroupNameInSQLStatement(langIDForGroupName)
        sqlProductDeptname = POSProductSQL.StringForProductDeptNameInSQLStatement(langIDForDeptName)
        sqlProductName = POSProductSQL.StringForProductNameInSQLStatement(langIDForProductName)

        ' A narrower status list than the order book report, shared by all three transaction
        ' inserts.
        sqlHaving = " AND ot.TransactionStatusID IN (" & 2 & ", " & 1 & "," & 11 & ") "

        ' Same per-posComID naming and drop-first pattern as the order book report. The table
        ' names differ from that report's, so the two never share scratch tables.
        sql = "Drop Table If Exists ReturnProductTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(sql, objCnn)

        sql = "Create Table If Not Exists ReturnProductTransactionDetailTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, DocType int NOT NULL, " & _
                " ReceiptYear int NOT NULL, ReceiptMonth tinyint NOT NULL, ReceiptID int NOT NULL, " & _
                " DocumentTypeHeader varchar(20) NULL, TransactionStatusID int NOT NULL, SaleDate Date NULL, " & _
                " ShopID int NOT NULL, TableID int NOT NULL, TableName varchar(100) NULL, " & _
                " InFrontTable tinyint NOT NULL); "
        DBUtil.sqlExecute(sql, objCnn)

        sql = "ALTER TABLE ReturnProductTransactionDetailTemp" & posComID & " ADD INDEX ReturnTransDetailIndex (TransactionID, ComputerID);"
        DBUtil.sqlExecute(sql, objCnn)

        ' Auto = 0
        ' Manual = 1
        ' Auto & Manual = 2
        If fSystemType = 0 Then
            ' Same three-way computer filter as the order book report; it affects only the
            ' receipted-transaction insert.
            sqlComputer = " AND dt.ComputerID = 0 "
        ElseIf fSystemType = 1 Then
            sqlComputer = " AND dt.ComputerID = ot.CloseComputerID "
        Else
            sqlComputer = ""
        End If

        ' The three inserts mirror the order book report: receipted rows with a DocumentType
        ' header, unreceipted rows with an empty header, and front-table rows flagged InFrontTable
        ' = 1.
        sql = "Insert INTO ReturnProductTransactionDetailTemp" & posComID & _
                " Select ot.TransactionID, ot.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                " ot.ReceiptID, dt.DocumentTypeHeader, ot.TransactionStatusID, ot.SaleDate, ot.ShopID, " & _
                " ot.TableID, t.TableName, 0 From OrderTransaction ot JOIN DocumentType dt ON ot.DocType = dt.DocumentTypeID" & _
                " AND dt.ShopID = 0 AND dt.LangID = 1 " & sqlComputer & " LEFT OUTER JOIN TableNo t ON ot.TableID = t.TableID" & _
                " Where  ot.ReceiptID <> 0 And ot.ShopID = " & shopID & " And  ot.SaleDate = " & viewDate & sqlHaving
        DBUtil.sqlExecute(sql, objCnn)

        sql = "Insert INTO ReturnProductTransactionDetailTemp" & posComID & _
                " Select ot.TransactionID, ot.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                " ot.ReceiptID, '', ot.TransactionStatusID, ot.SaleDate, ot.ShopID, " & _
                " ot.TableID, t.TableName, 0 From OrderTransaction ot LEFT OUTER JOIN TableNo t ON ot.TableID = t.TableID" & _
                " Where ot.ReceiptID = 0 AND ot.ShopID = " & shopID & " AND ot.SaleDate = " & viewDate & sqlHaving
        DBUtil.sqlExecute(sql, objCnn)

        sql = "Insert INTO ReturnProductTransactionDetailTemp" & posComID & _
                " Select ot.TransactionID, ot.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                " ot.ReceiptID, '', ot.TransactionStatusID, ot.SaleDate, ot.ShopID, " & _
                " ot.TableID, t.TableName, 1 From OrderTransactionFront ot LEFT OUTER JOIN TableNo t ON ot.TableID = t.TableID" & _
                " Where ot.ShopID = " & shopID & " AND ot.SaleDate = " & viewDate & sqlHaving
        DBUtil.sqlExecute(sql, objCnn)

        sql = "Drop Table If Exists ReturnProductOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(sql, objCnn)

        ' ProductName holds either the localized catalogue name or the free-text OtherFoodName, so
        ' the summary can work from this one table.
        sql = "Create Table If Not Exists ReturnProductOrderTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, OrderDetailID int NOT NULL, " & _
                " ProductID int NOT NULL, ProductName varchar(50) NULL, Amount decimal(18,4), OrderStatusID int NOT NULL); "
        DBUtil.sqlExecute(sql, objCnn)

        ' Only lines with a negative Amount and the OrderStatusID in sqlOrderStatus count. The
        ' first half covers catalogue products (ProductID not 0) and needs a matching Products row
        ' for the name. The second half covers ProductID 0 lines, named by OtherFoodName. UNION
        ' rather than UNION ALL removes rows identical in all seven columns.
        sql = "Insert INTO ReturnProductOrderTemp" & posComID & " Select od.TransactionID, od.ComputerID, od.OrderDetailID," & _
                " od.ProductID, " & sqlProductName & " as ProductName, " & _
                " od.Amount, od.OrderStatusID From ReturnProductTransactionDetailTemp" & posComID & " ot, OrderDetail od, Products p" & _
                " Where ot.InFrontTable = 0 AND ot.TransactionID = od.TransactionID AND " & _
                " ot.ComputerID = od.ComputerID AND od.ProductID <> 0 AND od.ProductID = p.ProductID AND " & _
                " od.Amount < 0 " & sqlOrderStatus & _
                " UNION Select od.TransactionID, od.ComputerID, od.OrderDetailID," & _
                " od.ProductID, od.OtherFoodName, " & _
                " od.Amount, od.OrderStatusID From ReturnProductTransactionDetailTemp" & posComID & " ot, OrderDetail od" & _
                " Where ot.InFrontTable = 0 AND ot.TransactionID = od.TransactionID AND " & _
                " ot.ComputerID = od.ComputerID AND od.ProductID = 0 AND od.Amount < 0 " & sqlOrderStatus
        DBUtil.sqlExecute(sql, objCnn)


        ' Same two-part selection for transactions flagged InFrontTable = 1, reading
        ' OrderDetailFront instead of OrderDetail.
        sql = "Insert INTO ReturnProductOrderTemp" & posComID & " Select od.TransactionID, od.ComputerID, od.OrderDetailID," & _
                " od.ProductID, " & sqlProductName & " as ProductName, " & _
                " od.Amount, od.OrderStatusID From ReturnProductTransactionDetailTemp" & posComID & " ot, OrderDetailFront od, Products p" & _
                " Where ot.InFrontTable = 1 AND ot.TransactionID = od.TransactionID AND " & _
                " ot.ComputerID = od.ComputerID AND od.ProductID <> 0 AND od.ProductID = p.ProductID AND " & _
                " od.Amount < 0 " & sqlOrderStatus & " UNION Select od.TransactionID, od.ComputerID, od.OrderDetailID," & _
                " od.ProductID, od.OtherFoodName, " & _
                " od.Amount, od.OrderStatusID From ReturnProductTransactionDetailTemp" & posComID & " ot, OrderDetailFront od" & _
                " Where ot.InFrontTable = 1 AND ot.TransactionID = od.TransactionID AND " & _
                " ot.ComputerID = od.ComputerID AND od.ProductID = 0 AND od.Amount < 0 " & sqlOrderStatus

        DBUtil.sqlExecute(sql, objCnn)

        ' Detail list with one row per returned line joined to its transaction. There is no
        ' DISTINCT here, and rows are ordered by table name, receipt, then product name.
        sql = "Select ot.TransactionID, ot.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                " ot.ReceiptID, ot.DocumentTypeHeader, ot.TransactionStatusID, ot.SaleDate, ot.ShopID, " & _
                " ot.TableID, ot.TableName, od.ProductID, od.ProductName, od.Amount From ReturnProductTransactionDetailTemp" & posComID & " ot, " & _
                " ReturnProductOrderTemp" & posComID & " od Where ot.TransactionID = od.TransactionID AND" & _
                " ot.ComputerID = od.ComputerID Order by ot.TableName, ot.ReceiptID, od.ProductName "
        sourceList = DBUtil.List(sql, objCnn)

        ' Sums Amount per product within its department and group, so totals stay negative:
        ' returns of -1 and -2 of one product give -3. ProductID 0 lines are grouped by their
        ' free-text name under group and department ID -99 labelled 'OtherProduct', so two such
        ' lines with the same name merge. The ORDER BY sorts the whole UNION result through the
        ' column aliases.
        sql = "Select pg.ProductGroupID, " & sqlProductGroupName & " as ProductGroupName, pd.ProductDeptID, " & sqlProductDeptname & _
                " as ProductDeptName, " & _
                " p.ProductID, " & sqlProductName & " as ProductName, Sum(od.Amount) as Amount From ReturnProductOrderTemp" & posComID & " od, Products p, ProductDept pd, ProductGroup pg" & _
                " Where od.ProductID <> 0 AND p.ProductID = od.ProductID AND p.ProductDeptID = pd.ProductDeptID AND " & _
                " pd.ProductGroupID = pg.ProductGroupID Group by pg.ProductGroupID, pg.ProductGroupName, pd.ProductDeptID, pd.ProductDeptName, " & _
                " p.ProductID, p.ProductName " & _
                " UNION Select -99, 'OtherProduct', -99, 'OtherProduct', od.ProductID, od.ProductName," & _
                " Sum(od.Amount) as Amount From ReturnProductOrderTemp" & posComID & " od" & _
                " Where od.ProductID = 0 Group by od.ProductName Order by ProductGroupName, ProductGroupID, " & _
                " ProductDeptName, ProductDeptID, ProductName, ProductID "
        dtSummaryReturnProductByProduct = DBUtil.List(sql, objCnn)

        ' Dropped only after both the detail list and the summary have been read.
        sql = "Drop Table If Exists ReturnProductTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(sql, objCnn)

        sql = "Drop Table If Exists ReturnProductOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(sql, objCnn)

        Return sourceList
    End Function
#End Region

#Region "Payment Note Report"
    Function DisplayPaymentNoteReport(objCnn As MySqlConnection,
                                    ByVal shopID As Integer,
                                    ByVal startSaleDate As String,
                                    ByVal endSaleDate As String,
                                    ByVal transStatusID As String,
                                    ByVal receiptDocType As String,
                                    ByVal payTypeID As String,
                                    ByVal posComID As Integer,
                                    ByVal fSystemType As Integer) As DataTable


        ' Lists each pay detail line, with its paid-by text as PaymentNote, for one shop over an
        ' inclusive sale date range, using a single query on OrderTransaction and no scratch
        ' tables. startSaleDate, endSaleDate, transStatusID and payTypeID are spliced in
        ' unchanged. The dates must therefore be SQL date expressions, and the two ID arguments
        ' comma-separated number lists.
        Dim sql As String
        Dim sqlPayType As String
        Dim sqlComputer As String
        Dim sqlTransStatus As String

        ' Same three-way computer filter as the other reports. Here it applies to every row,
        ' because every row joins DocumentType.
        If fSystemType = 0 Then
            sqlComputer = " AND dt.ComputerID = 0 "
        ElseIf fSystemType = 1 Then
            sqlComputer = " AND dt.ComputerID = ot.CloseComputerID "
        Else
            sqlComputer = " "
        End If

        ' An empty transStatusID adds no status condition. Both branches end in a space, which the
        ' query relies on because "Order By" is appended right after sqlTransStatus.
        If transStatusID <> "" Then
            sqlTransStatus = " AND ot.TransactionStatusID IN (" & transStatusID & ") "
        Else
            sqlTransStatus = " "
        End If

        ' An empty payTypeID becomes IN (-1), so only pay types with ID -1 would be listed rather
        ' than all of them.
        If payTypeID <> "" Then
            sqlPayType = " AND pd.PayTypeID IN (" & payTypeID & ") "
        Else
            sqlPayType = " AND pd.PayTypeID IN (-1) "
        End If

        ' All joins are inner, so transactions without pay detail, and pay lines lacking a PayType
        ' or DocumentType match, are left out. A transaction paid in several lines gives one row
        ' per line, each repeating ReceiptPayPrice. Headers come from LangID 2 rows, unlike LangID
        ' 1 in the other two reports.
        sql = "Select ot.TransactionID, ot.ComputerID, dt.DocumentTypeHeader, ot.ReceiptYear, ot.ReceiptMonth, ot.ReceiptID, " & _
                " ot.ReceiptPayPrice, pd.PayTypeID, pd.PaidByName as PaymentNote, pd.Amount as PayAmount, " & _
                " pt.PayTypeCode, pt.PayType, pt.DisplayName From OrderTransaction ot, PayDetail pd, PayType pt, DocumentType dt" & _
                " Where ot.ShopID = " & shopID & " AND ot.TransactionID = pd.TransactionID AND ot.ComputerID = pd.ComputerID AND " & _
                " pd.PayTypeID = pt.TypeID AND dt.DocumentTypeID = ot.DocType AND dt.LangID = 2 AND " & _
                " dt.ShopID = 0 AND ot.SaleDate >= " & startSaleDate & " AND ot.SaleDate <= " & endSaleDate & sqlPayType & sqlComputer & _
                sqlTransStatus & _
                "Order By pt.PayType, pt.DisplayName, ot.ReceiptYear, ot.ReceiptMonth, ot.ReceiptID "

        Dim dt As DataTable = DBUtil.List(sql, objCnn)

        Return dt

    End Function

#End Region

End Class
