Imports MySql.Data.MySqlClient
Imports POSSession

Partial Friend Class FrontReportSQL

#Region "History Of Order Report"

    ''' <summary>
    ''' Builds a time-ordered history of table moves, order moves and order deletions for one shop
    ''' and sale-date range, and returns it as a DataTable. All the work runs through seven scratch
    ''' tables whose names end in posComID, so callers with different posComID values on the same
    ''' database use separate tables. First the transactions in range are gathered, then each kind
    ''' of history row is copied into its own table according to the view flags, and then every
    ''' transaction those rows reference, on either side, is looked up once for receipt details.
    ''' Five inserts merge the three kinds into one report table, which is read sorted by
    ''' MoveDateTime before all scratch tables are dropped. The statements must run in this order on
    ''' the one connection passed in, because each step reads tables filled by the steps before it.
    ''' </summary>
    Function CreateHistoryOfOrderReportOld(ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal startSaleDate As String, ByVal endSaleDate As String, ByVal fSystemType As Integer, ByVal posComID As Integer, ByVal viewMoveTable As Boolean, ByVal viewMoveOrder As Boolean, ByVal viewDeleteOrder As Boolean) As DataTable
        Dim strTypeSql As String
        Dim strSql As String
        ' Holds the optional SaleDate bounds. Start and end are placed into the SQL verbatim, so
        ' each must already be a valid SQL value, such as a quoted date literal. An empty string
        ' leaves that side of the range open, and both empty takes every sale date of the shop.
        Dim saleDateSqlTransaction As String = ""
        If startSaleDate <> "" Then
            saleDateSqlTransaction = " AND SaleDate >= " & startSaleDate & " "
        End If
        ' Uses &= so an end bound is appended after any start bound, which gives both conditions
        ' when both values are passed.
        If endSaleDate <> "" Then
            saleDateSqlTransaction &= " AND SaleDate <= " & endSaleDate & " "
        End If

        'ลบตาราง SelectTransactionTemp 
        strSql = "Drop Table If Exists SelectTransactionTemp" & posComID & ";"
        ' Dropping before creating means the Create If Not Exists below always makes an empty
        ' table. Rows left by an earlier run with the same posComID therefore cannot leak into
        ' this report.
        DBUtil.sqlExecute(strSql, objCnn)
        'สร้างตาราง SelectTransactionTemp สำหรับเลือกรายการ Transaction
        strSql = "Create Table If Not Exists SelectTransactionTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL); "
        DBUtil.sqlExecute(strSql, objCnn)
        'เตรียม Insert SelectTransactionTemp สำหรับเลือกรายการ Transaction
        strSql = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From OrderTransaction " & _
        "Where ShopID = " & shopID & saleDateSqlTransaction
        ' Candidate transactions from OrderTransaction for the shop and date range. The history
        ' joins below only see transactions listed in this pool.
        DBUtil.sqlExecute(strSql, objCnn)
        strSql = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From OrderTransactionFront " & _
      "Where ShopID = " & shopID & saleDateSqlTransaction
        ' Adds the matching OrderTransactionFront rows to the same pool. The pool is not
        ' de-duplicated at this stage.
        DBUtil.sqlExecute(strSql, objCnn)

        'ลบตาราง MoveTableTemp 
        strSql = "Drop Table If Exists MoveTableTemp" & posComID & ";"
        ' MoveTableTemp holds one row per table move, with staff and both table names already
        ' resolved.
        DBUtil.sqlExecute(strSql, objCnn)
        'สร้างตาราง MoveTableTemp สำหรับประมวลผลข้อมูล
        strSql = "Create Table If Not Exists MoveTableTemp" & posComID & " (" & _
  "TransactionID int NOT NULL, " & _
  "ComputerID int NOT NULL, " & _
  "TableID int NOT NULL, " & _
  " TableName varchar(100), " & _
  "ToTransactionID int NOT NULL, " & _
  "ToComputerID int NOT NULL, " & _
  " ToTableID int NOT NULL, " & _
  "ToTableName varchar(100), " & _
  "MoveStaffID int NOT NULL, " & _
  " MoveStaffCode varchar(20) NULL, " & _
  "MoveStaffFirstName varchar(50), " & _
 "MoveStaffLastName varchar(50), " & _
 " MoveDateTime datetime, " & _
  "FrontFunctionID int NOT NULL, " & _
  "HistoryNote text NULL); "
        ' Created whether or not viewMoveTable is set, because the merge inserts near the end read
        ' this table unconditionally and need it to exist even when it is empty.
        DBUtil.sqlExecute(strSql, objCnn)

        If viewMoveTable = True Then
            'Insert MoveTableTemp
            strSql = "Insert INTO MoveTableTemp" & posComID & " Select hmt.TransactionID, " & _
         "hmt.ComputerID, hmt.TableID, t1.TableName, hmt.ToTransactionID, " & _
         " hmt.ToComputerID, hmt.ToTableID, t2.TableName, hmt.MoveStaffID, s.StaffCode, " & _
         " s.StaffFirstName, s.StaffLastName, hmt.MoveDateTime, hmt.FrontFunctionID, " & _
         "hmt.HistoryNote From SelectTransactionTemp" & posComID & " ot, " & _
         "HistoryOfMoveTable hmt, Staffs s, " & _
         " TableNo t1, TableNo t2 " & _
         "Where ot.TransactionID = hmt.TransactionID AND " & _
         "ot.ComputerID = hmt.ComputerID AND " & _
         " s.StaffID = hmt.MoveStaffID AND " & _
         "t1.TableID = hmt.TableID AND t2.TableID = hmt.ToTableID "
            ' The inner joins keep a move only when its source transaction is in the pool and its
            ' staff row and both TableNo rows exist. A move whose table ID has no TableNo row is
            ' left out. Staff and table names are copied in here, so later steps need not join
            ' Staffs again.
            DBUtil.sqlExecute(strSql, objCnn)
        End If

        'ลบตาราง MoveOrderTemp 
        strSql = "Drop Table If Exists MoveOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(strSql, objCnn)
        'สร้างตาราง MoveOrderTemp สำหรับประมวลผลข้อมูล
        strSql = "Create Table If Not Exists MoveOrderTemp" & posComID & " (" & _
  "TransactionID int NOT NULL, " & _
  "ComputerID int NOT NULL, " & _
  "TableID int NOT NULL, " & _
  "ProductID int NOT NULL, " & _
  " ProductName varchar(100), " & _
  "OrderAmount decimal(18,4), " & _
  "ToTransactionID int NOT NULL, " & _
  " ToComputerID int NOT NULL, " & _
  "ToTableID int NOT NULL, " & _
  "MoveAmount decimal(18,4), " & _
  "MoveStaffID int NOT NULL, " & _
  " MoveStaffCode varchar(20) NULL, " & _
  "MoveStaffFirstName varchar(50), " & _
 "MoveStaffLastName varchar(50), " & _
 " MoveDateTime datetime, " & _
  "FrontFunctionID int NOT NULL, " & _
  "HistoryNote text NULL); "
        ' Like MoveTableTemp, this table is always created so the later merge inserts can read it
        ' even when viewMoveOrder is False.
        DBUtil.sqlExecute(strSql, objCnn)

        If viewMoveOrder = True Then
            'Insert MoveOrderTemp
            strSql = "Insert INTO MoveOrderTemp" & posComID & " Select hmo.TransactionID, " & _
         "hmo.ComputerID, hmo.TableID, hmo.ProductID, p.ProductName, " & _
         " hmo.OrderAmount, hmo.ToTransactionID, hmo.ToComputerID, hmo.ToTableID, hmo.MoveAmount, " & _
         " hmo.MoveStaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hmo.MoveDateTime, " & _
         " hmo.FrontFunctionID, hmo.HistoryNote From SelectTransactionTemp" & posComID & " ot, " & _
         "HistoryOfMoveOrderDetail hmo, " & _
         " Staffs s, Products p " & _
         "Where ot.TransactionID = hmo.TransactionID AND " & _
         "ot.ComputerID = hmo.ComputerID AND " & _
         " s.StaffID = hmo.MoveStaffID AND " & _
         "p.ProductID = hmo.ProductID AND hmo.ProductID <> 0 AND " & _
         " hmo.FrontFunctionID IN (" & 10 & ", " & 13 & ") "
            ' Rows with a real product take ProductName from Products. Only FrontFunctionID 10 and
            ' 13 are collected, the same as in the companion insert.
            DBUtil.sqlExecute(strSql, objCnn)

            strSql = "Insert INTO MoveOrderTemp" & posComID & " Select hmo.TransactionID, " & _
        "hmo.ComputerID, hmo.TableID, hmo.ProductID, hmo.OtherProductName, " & _
        " hmo.OrderAmount, hmo.ToTransactionID, hmo.ToComputerID, hmo.ToTableID, hmo.MoveAmount, " & _
        " hmo.MoveStaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hmo.MoveDateTime, " & _
        " hmo.FrontFunctionID, hmo.HistoryNote From SelectTransactionTemp" & posComID & " ot, " & _
        "HistoryOfMoveOrderDetail hmo, " & _
        " Staffs s " & _
       "Where ot.TransactionID = hmo.TransactionID AND " & _
       "ot.ComputerID = hmo.ComputerID AND " & _
       " s.StaffID = hmo.MoveStaffID AND " & _
       "hmo.ProductID = 0 AND " & _
       " hmo.FrontFunctionID IN (" & 10 & ", " & 13 & ") "
            ' Rows with ProductID 0 have no Products entry, so their name comes from the history
            ' row's OtherProductName instead. The two inserts split on ProductID = 0, so each
            ' history row is taken by at most one of them.
            DBUtil.sqlExecute(strSql, objCnn)
        End If

        'ลบตาราง DeleteOrderTemp 
        strSql = "Drop Table If Exists DeleteOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(strSql, objCnn)
        'สร้างตาราง DeleteOrderTemp
        strSql = "Create Table If Not Exists DeleteOrderTemp" & posComID & " (" & _
  "TransactionID int NOT NULL, " & _
  "ComputerID int NOT NULL, " & _
  "TableID int NOT NULL, " & _
  "ProductID int NOT NULL, " & _
  " ProductName varchar(100), " & _
  "DeleteAmount decimal(10,4) NOT NULL, " & _
  "DeleteStaffID int NOT NULL, " & _
  " DeleteStaffCode varchar(20) NULL, " & _
  "DeleteStaffFirstName varchar(50), " & _
 "DeleteStaffLastName varchar(50), " & _
 " DeleteDateTime datetime, " & _
  "FrontFunctionID int NOT NULL, " & _
  "HistoryNote text NULL); "
        ' Always created, for the same reason as the other two history tables.
        DBUtil.sqlExecute(strSql, objCnn)

        If viewDeleteOrder = True Then
            ' The date filter text is no longer needed once the pool is built, so the same
            ' variable is reused for the FrontFunctionID list. Integer & String concatenation
            ' yields the text 1, 7, 6, 27, 28 for the IN clause below.
            saleDateSqlTransaction = 1 & ", " & _
                        7 & ", " & _
                        6 & ", " & _
                        27 & ", " & _
                        28

            'Insert DeleteOrderTemp
            strSql = "Insert INTO DeleteOrderTemp" & posComID & " Select hcs.TransactionID, " & _
         "hcs.ComputerID, hcs.TableID, hcs.ProductID, hcs.ProductName, " & _
         " hcs.OrderAmount, hcs.StaffID, s.StaffCode, " & _
         "s.StaffFirstName, s.StaffLastName, hcs.ChangeDateTime, " & _
         " hcs.FrontFunctionID, hcs.HistoryNote From SelectTransactionTemp" & posComID & " ot, " & _
         "HistoryOfChangeDetailSubmitOrder hcs, " & _
         "Staffs s " & _
         "Where ot.TransactionID = hcs.TransactionID AND " & _
         "ot.ComputerID = hcs.ComputerID AND " & _
         " s.StaffID = hcs.StaffID AND " & _
         "hcs.FrontFunctionID IN (" & saleDateSqlTransaction & ") "
            ' Deleted items keep their ProductName from the change history itself, and OrderAmount
            ' is stored as DeleteAmount. Products is not joined, so rows with any ProductID are
            ' taken.
            DBUtil.sqlExecute(strSql, objCnn)
        End If

        'ลบ SelectTransactionTemp
        strSql = "Delete From SelectTransactionTemp" & posComID & ";"
        ' The pool is emptied here and refilled below with only the transactions that the
        ' collected history rows reference. The later receipt lookup then covers exactly those
        ' transactions.
        DBUtil.sqlExecute(strSql, objCnn)

        If viewMoveTable = True Then
            ' Source transactions of table moves. These already passed the date-range pool,
            ' because MoveTableTemp was built by joining against it.
            strSql = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From MoveTableTemp" & posComID
            DBUtil.sqlExecute(strSql, objCnn)
            ' Destination transactions come from the history rows rather than the date filter. A
            ' move into a transaction outside the date range therefore still gets its receipt
            ' details.
            strSql = "Insert INTO SelectTransactionTemp" & posComID & " Select ToTransactionID, ToComputerID From MoveTableTemp" & posComID
            DBUtil.sqlExecute(strSql, objCnn)
        End If

        If viewMoveOrder = True Then
            strSql = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From MoveOrderTemp" & posComID
            DBUtil.sqlExecute(strSql, objCnn)
            ' Adds the destination side of order moves, for the same reason as table moves.
            strSql = "Insert INTO SelectTransactionTemp" & posComID & " Select ToTransactionID, ToComputerID From MoveOrderTemp" & posComID
            DBUtil.sqlExecute(strSql, objCnn)
        End If

        If viewDeleteOrder = True Then
            strSql = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From DeleteOrderTemp" & posComID
            ' Deletions have no destination, so only the source side is added.
            DBUtil.sqlExecute(strSql, objCnn)
        End If

        'ลบตาราง MoveTransTemp 
        strSql = "Drop Table If Exists MoveTransTemp" & posComID & ";"
        DBUtil.sqlExecute(strSql, objCnn)
        'สร้างตาราง MoveTransTemp สำหรับเลือกรายการ Transaction
        strSql = "Create Table If Not Exists MoveTransTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL); "
        DBUtil.sqlExecute(strSql, objCnn)

        'Insert Distinct TransactionID ,ComputerID From SelectTransactionTemp
        strSql = "Insert INTO MoveTransTemp" & posComID &
        " Select Distinct TransactionID, ComputerID From SelectTransactionTemp" & posComID
        ' The refilled pool repeats a pair whenever several history rows touch the same
        ' transaction, for example a transaction that is both a move source and a move
        ' destination. DISTINCT keeps one pool row per pair, so each transaction is looked up
        ' once.
        DBUtil.sqlExecute(strSql, objCnn)

        'ลบตาราง MoveTransactionDetailTemp 
        strSql = "Drop Table If Exists MoveTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(strSql, objCnn)
        'สร้างตาราง MoveTransactionDetailTemp สำหรับประมวลผลข้อมูล
        strSql = "Create Table If Not Exists MoveTransactionDetailTemp" & posComID & " (" & _
              "TransactionID int NOT NULL, " & _
              "ComputerID int NOT NULL, " & _
              "DocType int NOT NULL, " & _
              " ReceiptYear int NOT NULL, " & _
              "ReceiptMonth tinyint NOT NULL, " & _
              "ReceiptID int NOT NULL, " & _
              " DocumentTypeHeader varchar(20) NULL, " &
              "TransactionStatusID int NOT NULL, " &
              "SaleDate Date NULL, " &
              " ShopID int NOT NULL); "
        ' Holds the receipt details for each referenced transaction. The merge joins this table
        ' twice, once as the source side and once as the destination side.
        DBUtil.sqlExecute(strSql, objCnn)

        strSql = "ALTER TABLE MoveTransactionDetailTemp" & posComID & " ADD INDEX MoveTransDetailIndex (TransactionID, ComputerID);"
        ' The composite index serves those two joins on (TransactionID, ComputerID).
        DBUtil.sqlExecute(strSql, objCnn)

        ' Chooses which DocumentType rows may supply the header. A value of 0 takes the row with
        ' ComputerID 0, and 1 takes the row whose ComputerID equals the transaction's
        ' CloseComputerID.
        If fSystemType = 0 Then
            strTypeSql = " AND dt.ComputerID = 0 "
        ElseIf fSystemType = 1 Then
            strTypeSql = " AND dt.ComputerID = ot.CloseComputerID "
        Else
            ' Any other fSystemType puts no ComputerID condition on DocumentType, so each matching
            ' DocumentType row for shop 0 and language 1 produces its own detail row.
            strTypeSql = " "
        End If

        strSql = "Insert INTO MoveTransactionDetailTemp" & posComID &
                " Select mt.TransactionID, mt.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " &
                " ot.ReceiptID, dt.DocumentTypeHeader, ot.TransactionStatusID, ot.SaleDate, ot.ShopID From MoveTransTemp" & posComID & " mt, OrderTransaction ot, DocumentType dt " &
                "Where mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID AND " &
                " ot.DocType = dt.DocumentTypeID AND dt.ShopID = 0 AND dt.LangID = 1 " & strTypeSql & " AND ot.ReceiptID <> 0 "
        ' Covers transactions that have a receipt number. The header comes from the shop 0,
        ' language 1 DocumentType entry of that DocType. A transaction here with no matching
        ' DocumentType row gets no detail row at all, and the inner joins of the merge then leave
        ' out its history rows.
        DBUtil.sqlExecute(strSql, objCnn)

        strSql = "Insert INTO MoveTransactionDetailTemp" & posComID &
                " Select mt.TransactionID, mt.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " &
                " ot.ReceiptID, '', ot.TransactionStatusID, ot.SaleDate, ot.ShopID From MoveTransTemp" & posComID & " mt, OrderTransaction ot " &
                "Where mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID AND " &
                " ot.ReceiptID = 0 "
        ' Transactions with ReceiptID 0 skip DocumentType entirely. They always get one detail row
        ' with an empty header, whatever fSystemType is.
        DBUtil.sqlExecute(strSql, objCnn)

        strSql = "Insert INTO MoveTransactionDetailTemp" & posComID &
                " Select mt.TransactionID, mt.ComputerID, 0,0,0,0, '', -1, NULL, 0 From MoveTransTemp" & posComID & " mt LEFT OUTER JOIN OrderTransaction ot ON " &
                " mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID Where ot.TransactionID Is NULL "

        ' Pairs with no OrderTransaction row, such as those found only in OrderTransactionFront,
        ' get a placeholder of zeros, status -1 and a NULL date. Without it, the inner joins of
        ' the merge would drop every history row touching such a transaction. With it the row
        ' survives, and the -1 status shows that no receipt was found.
        DBUtil.sqlExecute(strSql, objCnn)

        'ลบตาราง GenerateHistoryReportTemp 
        strSql = "Drop Table If Exists GenerateHistoryReportTemp" & posComID & ";"
        DBUtil.sqlExecute(strSql, objCnn)
        'สร้างตาราง GenerateHistoryReportTemp สำหรับเลือกรายการ Transaction
        strSql = "Create Table If Not Exists GenerateHistoryReportTemp" & posComID & " (" &
       "TransactionID int NOT NULL, " &
       "ComputerID int NOT NULL, " &
       "TableName varchar(100) NULL, " &
       " ToTransactionID int NOT NULL, " &
       "ToComputerID int NOT NULL, " &
       "ToTableName varchar(100) NULL, " &
       " MoveStaffCode varchar(50) NULL, " &
       "MoveStaffFirstName varchar(100) NULL, " &
       " MoveStaffLastName varchar(100), " &
       "MoveDateTime datetime NULL, " &
       "FrontFunctionID int NOT NULL, " &
       " ProductName varchar(100), " &
       "OrderAmount decimal(18,4), " &
        "MoveAmount decimal(18,4), " &
       " FromDocType int NOT NULL, " &
       "FromReceiptYear int NOT NULL, " &
       "FromReceiptMonth tinyint NOT NULL, " &
       " FromReceiptID int NOT NULL, " &
       " FromDocumentTypeHeader varchar(20), " &
       "FromTransactionStatusID tinyint, " &
       "FromSaleDate date NULL, " &
       " ToDocType int NOT NULL, " &
       "ToReceiptYear int NOT NULL, " &
       "ToReceiptMonth tinyint NOT NULL, " &
       " ToReceiptID int NOT NULL, " &
       " ToDocumentTypeHeader varchar(20), " &
       "ToTransactionStatusID tinyint, " &
       "ToSaleDate date NULL, " &
       " FrontFunctionCode varchar(10) NULL, " &
       "HistoryNote text NULL); "
        ' This is the column layout of the returned DataTable. Every kind of history row is mapped
        ' onto the same From/To shape, and unused fields are filled with blanks or zeros.
        DBUtil.sqlExecute(strSql, objCnn)

        strSql = "Insert INTO GenerateHistoryReportTemp" & posComID & "(TransactionID, ComputerID, TableName, " &
                " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " &
                " MoveDateTime, FrontFunctionID, ProductName, OrderAmount, MoveAmount, FromDocType, " &
                " FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " &
                " FromTransactionStatusID, FromSaleDate, ToDocType, " &
                " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " &
                " ToTransactionStatusID, ToSaleDate, FrontFunctionCode, HistoryNote) " &
                "Select  mt.TransactionID, mt.ComputerID, t1.TableName, mt.ToTransactionID, mt.ToComputerID, " &
                " t2.TableName as ToTableName, mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, " &
                " mt.MoveDateTime, mt.FrontFunctionID, mt.ProductName, mt.OrderAmount, mt.MoveAmount, " &
                " ot1.DocType as FromDocType, ot1.ReceiptYear as FromReceiptYear, ot1.ReceiptMonth as FromReceiptMonth, " &
                " ot1.ReceiptID as FromReceiptID, ot1.DocumentTypeHeader as FromDocumentTypeHeader, " &
                " ot1.TransactionStatusID as FromTransactionStatusID, ot1.SaleDate as FromSaleDate, " &
                " ot2.DocType as ToDocType, ot2.ReceiptYear as ToReceiptYear, ot2.ReceiptMonth as ToReceiptMonth, " &
                " ot2.ReceiptID as ToReceiptID, ot2.DocumentTypeHeader as ToDocumentTypeHeader, " &
                " ot2.TransactionStatusID as ToTransactionStatusID, ot2.SaleDate as ToSaleDate, ff.FrontFunctionCode, " &
                " mt.HistoryNote From MoveOrderTemp" & posComID & " mt, MoveTransactionDetailTemp" & posComID & " ot1, " &
                " TableNo t1, TableNo t2, MoveTransactionDetailTemp" & posComID & " ot2, FrontFunctionDescription ff " &
                "Where mt.TransactionID = ot1.TransactionID AND mt.ComputerID = ot1.ComputerID AND " &
                " t1.TableID = mt.TableID AND t2.TableID = mt.ToTableID AND mt.TableID <> 0 AND mt.ToTableID <> 0 AND " &
                " mt.ToTransactionID = ot2.TransactionID AND mt.ToComputerID = ot2.ComputerID AND " &
                " ff.FrontFunctionID = mt.FrontFunctionID "
        ' Order moves where both TableID and ToTableID are non-zero get both table names from
        ' TableNo. Both the source and the destination transaction must have a row in
        ' MoveTransactionDetailTemp, or the move is left out.
        DBUtil.sqlExecute(strSql, objCnn)

        'ย้ายสั่งอาหาร จากรายการโต๊ะว่าง
        strSql = "Insert INTO GenerateHistoryReportTemp" & posComID & "(TransactionID, ComputerID, TableName, " &
                " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " &
                " MoveDateTime, FrontFunctionID, ProductName, OrderAmount, MoveAmount, FromDocType, " &
                " FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " &
                " FromTransactionStatusID, FromSaleDate, ToDocType, " &
                " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " &
                " ToTransactionStatusID, ToSaleDate, FrontFunctionCode, HistoryNote) " &
                "Select  mt.TransactionID, mt.ComputerID, '', mt.ToTransactionID, mt.ToComputerID, " &
                "'' as ToTableName, mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, " &
                " mt.MoveDateTime, mt.FrontFunctionID, mt.ProductName, mt.OrderAmount, mt.MoveAmount, " &
                " ot1.DocType as FromDocType, ot1.ReceiptYear as FromReceiptYear, ot1.ReceiptMonth as FromReceiptMonth, " &
                " ot1.ReceiptID as FromReceiptID, ot1.DocumentTypeHeader as FromDocumentTypeHeader, " &
                " ot1.TransactionStatusID as FromTransactionStatusID, ot1.SaleDate as FromSaleDate, " &
                " ot2.DocType as ToDocType, ot2.ReceiptYear as ToReceiptYear, ot2.ReceiptMonth as ToReceiptMonth, " &
                " ot2.ReceiptID as ToReceiptID, ot2.DocumentTypeHeader as ToDocumentTypeHeader, " &
                " ot2.TransactionStatusID as ToTransactionStatusID, ot2.SaleDate as ToSaleDate, ff.FrontFunctionCode, " &
                " mt.HistoryNote From MoveOrderTemp" & posComID & " mt, MoveTransactionDetailTemp" & posComID & " ot1, " &
                " MoveTransactionDetailTemp" & posComID & " ot2, FrontFunctionDescription ff " &
                "Where mt.TransactionID = ot1.TransactionID AND mt.ComputerID = ot1.ComputerID AND " &
                " (mt.TableID = 0 OR mt.ToTableID = 0) AND mt.ToTransactionID = ot2.TransactionID AND " &
                " mt.ToComputerID = ot2.ComputerID AND ff.FrontFunctionID = mt.FrontFunctionID "
        ' Order moves where either table ID is 0. TableNo is not joined, so both names are blank
        ' even when one side has a real table: TableID 0 with ToTableID 4 gives TableName '' and
        ' ToTableName ''. This insert and the one above split on the table IDs, so each moved
        ' order appears in at most one of them.
        DBUtil.sqlExecute(strSql, objCnn)

        'ย้ายโต๊ะ
        strSql = "Insert INTO GenerateHistoryReportTemp" & posComID & "(TransactionID, ComputerID, TableName, " &
                " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " &
                " MoveDateTime, FrontFunctionID, ProductName, OrderAmount, MoveAmount, FromDocType, " &
                " FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " &
                " FromTransactionStatusID, FromSaleDate, ToDocType, " &
                " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " &
                " ToTransactionStatusID, ToSaleDate, FrontFunctionCode, HistoryNote) " &
                "Select mt.TransactionID, mt.ComputerID, mt.TableName, mt.ToTransactionID, mt.ToComputerID, " &
                "mt.ToTableName, mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, mt.MoveDateTime, " &
                " mt.FrontFunctionID, '' as ProductName, 0 as OrderAmount, 0 as MoveAmount, " &
                "  ot1.DocType as FromDocType, ot1.ReceiptYear as FromReceiptYear, ot1.ReceiptMonth as FromReceiptMonth, " &
                " ot1.ReceiptID as FromReceiptID, ot1.DocumentTypeHeader as FromDocumentTypeHeader, " &
                " ot1.TransactionStatusID as FromTransactionStatusID, ot1.SaleDate as FromSaleDate, " &
                " ot2.DocType as ToDocType, ot2.ReceiptYear as ToReceiptYear, ot2.ReceiptMonth as ToReceiptMonth, " &
                " ot2.ReceiptID as ToReceiptID, ot2.DocumentTypeHeader as ToDocumentTypeHeader, " &
                " ot2.TransactionStatusID as ToTransactionStatusID, ot2.SaleDate as ToSaleDate, ff.FrontFunctionCode, " &
                " mt.HistoryNote From MoveTableTemp" & posComID & " mt, MoveTransactionDetailTemp" & posComID & " ot1, " &
                " MoveTransactionDetailTemp" & posComID & " ot2, FrontFunctionDescription ff " &
                "Where mt.TransactionID = ot1.TransactionID AND mt.ComputerID = ot1.ComputerID AND " &
                " mt.ToTransactionID = ot2.TransactionID AND mt.ToComputerID = ot2.ComputerID AND " &
                " ff.FrontFunctionID = mt.FrontFunctionID "
        ' Table moves already carry their names from MoveTableTemp, so the product and amount
        ' columns are filled with '' and 0. Both the source and the destination must have detail
        ' rows.
        DBUtil.sqlExecute(strSql, objCnn)

        'ยกเลิกสั่งอาหาร
        strSql = "Insert INTO GenerateHistoryReportTemp" & posComID & "(TransactionID, ComputerID, TableName, " &
                " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " &
                " MoveDateTime, FrontFunctionID, ProductName, OrderAmount, MoveAmount, FromDocType, " &
                " FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " &
                " FromTransactionStatusID, FromSaleDate, ToDocType, " &
                " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " &
                " ToTransactionStatusID, ToSaleDate, FrontFunctionCode, HistoryNote) " &
                "Select dt.TransactionID, dt.ComputerID, t.TableName, 0 as ToTransactionID, 0 as ToComputerID, " &
                " '' as ToTableName, dt.DeleteStaffCode, dt.DeleteStaffFirstName, dt.DeleteStaffLastName, " &
                " dt.DeleteDateTime, dt.FrontFunctionID, dt.ProductName, DeleteAmount as OrderAmount, 0 as MoveAmount, " &
                "  ot.DocType as FromDocType, ot.ReceiptYear as FromReceiptYear, ot.ReceiptMonth as FromReceiptMonth, " &
                " ot.ReceiptID as FromReceiptID, ot.DocumentTypeHeader as FromDocumentTypeHeader, " &
                " ot.TransactionStatusID as FromTransactionStatusID, ot.SaleDate as FromSaleDate, " &
                " 0 as ToDocType, 0 as ToReceiptYear, 0 as ToReceiptMonth, 0 as ToReceiptID, '' as ToDocumentTypeHeader, " &
                " 0 as ToTransactionStatusID, NULL as ToSaleDate, ff.FrontFunctionCode, dt.HistoryNote From DeleteOrderTemp" & posComID & " dt, " &
                "MoveTransactionDetailTemp" & posComID & " ot, " &
                " TableNo t, FrontFunctionDescription ff " &
                "Where dt.TransactionID = ot.TransactionID AND dt.ComputerID = ot.ComputerID AND " &
                " dt.TableID = t.TableID AND dt.TableID <> 0 AND ff.FrontFunctionID = dt.FrontFunctionID "
        ' Deletions on a real table. The deleted amount is reported in OrderAmount, and every To
        ' column is zero or empty because a deletion has no destination. In all five inserts the
        ' FrontFunctionDescription join supplies FrontFunctionCode, so a function ID missing from
        ' that table drops the row.
        DBUtil.sqlExecute(strSql, objCnn)

        'ยกเลิกสั่งอาหาร จากรายการสั่งอาหาร โต๊ะว่าง
        strSql = "Insert INTO GenerateHistoryReportTemp" & posComID & "(TransactionID, ComputerID, TableName, " &
                " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " &
                " MoveDateTime, FrontFunctionID, ProductName, OrderAmount, MoveAmount, FromDocType, " &
                " FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " &
                " FromTransactionStatusID, FromSaleDate, ToDocType, " &
                " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " &
                " ToTransactionStatusID, ToSaleDate, FrontFunctionCode, HistoryNote) " &
                "Select dt.TransactionID, dt.ComputerID, '' as TableName, 0 as ToTransactionID, 0 as ToComputerID, " &
                " '' as ToTableName, dt.DeleteStaffCode, dt.DeleteStaffFirstName, dt.DeleteStaffLastName, " &
                " dt.DeleteDateTime, dt.FrontFunctionID, dt.ProductName, DeleteAmount as OrderAmount, 0 as MoveAmount, " &
                "  ot.DocType as FromDocType, ot.ReceiptYear as FromReceiptYear, ot.ReceiptMonth as FromReceiptMonth, " &
                " ot.ReceiptID as FromReceiptID, ot.DocumentTypeHeader as FromDocumentTypeHeader, " &
                " ot.TransactionStatusID as FromTransactionStatusID, ot.SaleDate as FromSaleDate, " &
                " 0 as ToDocType, 0 as ToReceiptYear, 0 as ToReceiptMonth, 0 as ToReceiptID, '' as ToDocumentTypeHeader, " &
                " 0 as ToTransactionStatusID, NULL as ToSaleDate, ff.FrontFunctionCode, dt.HistoryNote From DeleteOrderTemp" & posComID & " dt, " &
                "MoveTransactionDetailTemp" & posComID & " ot, " &
                " FrontFunctionDescription ff " &
                "Where dt.TransactionID = ot.TransactionID AND dt.ComputerID = ot.ComputerID AND " &
                " dt.TableID = 0 AND ff.FrontFunctionID = dt.FrontFunctionID "
        ' Deletions with TableID 0 get a blank table name. This insert splits from the one above
        ' on TableID, so each deletion is reported at most once.
        DBUtil.sqlExecute(strSql, objCnn)

        'Get Data
        strSql = "Select * From GenerateHistoryReportTemp" & posComID & " Order by MoveDateTime "

        ' The result is read before the drops below remove the table. Rows from all five inserts
        ' are interleaved by MoveDateTime alone, so rows with the same time have no set order.
        CreateHistoryOfOrderReportOld = DBUtil.List(strSql, objCnn)

        'ลบตาราง GenerateHistoryReportTemp 
        strSql = "Drop Table If Exists GenerateHistoryReportTemp" & posComID & ";"
        ' Cleanup drops all seven scratch tables. It runs only when every earlier statement has
        ' completed; otherwise the drops at the start of the next call with the same posComID
        ' clear what was left.
        DBUtil.sqlExecute(strSql, objCnn)

        'ลบตาราง SelectTransactionTemp 
        strSql = "Drop Table If Exists SelectTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(strSql, objCnn)

        'ลบตาราง MoveTableTemp 
        strSql = "Drop Table If Exists MoveTableTemp" & posComID & ";"
        ' MoveTableTemp and the other history tables are dropped even when their view flag was
        ' False, because they were created regardless of the flags.
        DBUtil.sqlExecute(strSql, objCnn)

        'ลบตาราง MoveOrderTemp 
        strSql = "Drop Table If Exists MoveOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(strSql, objCnn)

        'ลบตาราง MoveTransactionDetailTemp 
        strSql = "Drop Table If Exists MoveTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(strSql, objCnn)

        'ลบตาราง MoveTransTemp 
        strSql = "Drop Table If Exists MoveTransTemp" & posComID & ";"
        DBUtil.sqlExecute(strSql, objCnn)

        'ลบตาราง DeleteOrderTemp 
        strSql = "Drop Table If Exists DeleteOrderTemp" & posComID & ";"
        ' DeleteOrderTemp is the last of the seven, so after this no table with this posComID
        ' suffix remains from this call.
        DBUtil.sqlExecute(strSql, objCnn)
    End Function

#End Region

End Class
