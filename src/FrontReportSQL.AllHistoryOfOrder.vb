Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Math
Imports System.Drawing.Printing

Imports MySql.Data.MySqlClient
Imports MySql.Data

Imports POSOPOSPrintUtil
Imports POSTypeClass
Imports POSMySQL
Imports FrontUtil

Partial Friend Class FrontReportSQL

   ''' <summary>
   ''' Builds an order-history report of table moves, order moves and deleted or changed order lines
   ''' for a group of shops, returned either as detailed rows or as per-shop counts per front
   ''' function. It first puts every transaction of those shops in the sale-date range into a
   ''' scratch table, then copies the matching history rows into one scratch table per enabled
   ''' section. In detail mode it gathers receipt and pay-type data for every transaction on either
   ''' side of a history row and merges all sections into one table sorted by time. In summary mode
   ''' it counts rows per shop and function and returns captions and shop rows through the ByRef
   ''' tables. Every scratch table name ends with posComID, and the tables are dropped before the
   ''' function returns.
   ''' </summary>
   Function CreateAllHistoryOfOrderReport(ByVal objCnn As MySqlConnection, ByVal groupOfShopID As String, ByVal startSaleDate As String, ByVal endSaleDate As String, _
                                          ByVal fSystemType As Integer, ByVal posComID As Integer, ByVal viewMoveTable As Boolean, ByVal viewMoveOrder As Boolean, _
                                          ByVal viewDeleteOrder As Boolean, ByVal dtHistoryOfChangeDetail As DataTable, ByVal dtHistoryOfMoveOrder As DataTable, _
                                          ByVal dtHistoryOfMoveTable As DataTable, ByVal langID As Integer, ByVal isForSummaryData As Boolean, _
                                          ByRef displayDetailForChangeCombineTable As Boolean, ByRef displayDetailType() As Boolean, ByRef dtShopData As DataTable, ByRef dtFrontFunctionColumn As DataTable) As DataTable
       Dim strSql, strShopLevel, historyFieldText, strInCond, transStatusCond As String
       Dim dtShopLevelPro As DataTable
       Dim arrCloseFrontInfor() As String
       Dim i, j As Integer
       Dim dtTest As DataTable
       Dim newRow As DataRow
       ' Holds extra select-list fragments, not a WHERE condition. Each fragment begins with a
       ' comma so it can be appended directly after the last fixed column of an INSERT ... SELECT.
       ' It is built once for the move-order section and rebuilt for the delete section.
       Dim moveTransactionWhereCond As String

       ' doesNotMergeOtherHistoryCond starts as the sale-date filter and is later overwritten with
       ' the join condition of each history section. The date filter is therefore only in effect
       ' for the two inserts into SelectTransactionTemp.
       Dim displayFFSSCondition, doesNotMergeOtherHistoryCond As String

       ' Reads the per-shop values of property 127 of program type 1, one row per shop in
       ' groupOfShopID. groupOfShopID is pasted into IN (...) as it stands, so it must be a
       ' non-empty comma-separated list of numeric IDs.
       strSql = "Select ppv.* From ProgramProperty pp, ProgramPropertyValue ppv " & _
                   "Where pp.ProgramTypeID = 1 AND pp.PropertyID = " & CStr(127) & " AND  " & _
                           "pp.ProgramTypeID = ppv.ProgramTypeID AND pp.PropertyID = ppv.PropertyID AND  " & _
                           "ppv.KeyID IN (" & groupOfShopID & ") "
       dtShopLevelPro = DBUtil.List(strSql, objCnn)

       ' Both ByRef outputs are reset before the loop. Each flag can only be switched from False
       ' to True, so one qualifying shop is enough to turn it on for the whole group.
       displayDetailForChangeCombineTable = False
       ' The caller's array is replaced, not reused. It always has exactly one element, which
       ' later code reads as displayDetailType(0).
       displayDetailType = New Boolean(0) {}
       displayDetailType(0) = False

       For i = 0 To dtShopLevelPro.Rows.Count - 1
           ' PropertyValue 1 on any shop turns on displayDetailForChangeCombineTable. With that
           ' flag on, the function codes 8, 9, 11 and 12 are taken from move-order history rather
           ' than only from move-table history.
           If dtShopLevelPro.Rows(i)("PropertyValue") = 1 Then
               displayDetailForChangeCombineTable = True
           End If

           ' A null text value is replaced by an empty string in the in-memory row only. This lets
           ' the value be assigned to a String and passed to Split without a conversion error.
           If IsDBNull(dtShopLevelPro.Rows(i)("PropertyTextValue")) Then
               dtShopLevelPro.Rows(i)("PropertyTextValue") = ""
           End If

           strShopLevel = dtShopLevelPro.Rows(i)("PropertyTextValue")
           ' Only the first "|"-separated segment is read. For example, "1|0|5" gives "1", which
           ' is numeric and equals 1, so the pay-type detail flag is set. "" splits into a single
           ' empty element, which is not numeric, so the flag keeps its value.
           arrCloseFrontInfor = Split(strShopLevel, "|")
           If arrCloseFrontInfor.Length > 0 Then
               If IsNumeric(arrCloseFrontInfor(0)) Then
                   If CInt(arrCloseFrontInfor(0)) = 1 Then
                       displayDetailType(0) = True
                   End If
               End If

           End If

       Next

       ' The dates are pasted into the SQL as they stand, so each must already be a valid SQL
       ' literal for SaleDate. Passing an empty string drops that bound: if both are empty, every
       ' transaction of the shops is taken.
       doesNotMergeOtherHistoryCond = ""
       If startSaleDate <> "" Then
           doesNotMergeOtherHistoryCond = " AND SaleDate >= " & startSaleDate & " "
       End If


       If endSaleDate <> "" Then
           doesNotMergeOtherHistoryCond += " AND SaleDate <= " & endSaleDate & " "
       End If


       ' Suffixing every scratch table with posComID keeps runs from different computers apart on
       ' the shared database. Dropping before creating clears any table left by an earlier call
       ' that stopped before its cleanup.
       strSql = "Drop Table If Exists SelectTransactionTemp" & posComID & ";"
       DBUtil.sqlExecute(strSql, objCnn)

       strSql = "Create Table If Not Exists SelectTransactionTemp" & posComID & " (" & _
                   "TransactionID int NOT NULL, " & _
                   "ComputerID int NOT NULL, " & _
                   "ShopID int NOT NULL); "
       DBUtil.sqlExecute(strSql, objCnn)

       ' This index on (TransactionID, ComputerID) serves the history joins below, which match on
       ' exactly that pair.
       strSql = "ALTER TABLE SelectTransactionTemp" & posComID & " ADD INDEX TransIndex (TransactionID, ComputerID);"
       DBUtil.sqlExecute(strSql, objCnn)

       ' Transactions are taken from both OrderTransaction and OrderTransactionFront, so the same
       ' pair can appear twice. The history inserts use Select Distinct and MoveTransTemp is
       ' filled with Distinct, so the duplicates do not multiply report rows.
       strSql = "Insert INTO SelectTransactionTemp" & posComID & "(TransactionID, ComputerID, ShopID) " & _
                   " Select TransactionID, ComputerID, ShopID From OrderTransaction Where ShopID IN (" & groupOfShopID & ") " & doesNotMergeOtherHistoryCond
       DBUtil.sqlExecute(strSql, objCnn)

       strSql = "Insert INTO SelectTransactionTemp" & posComID & "(TransactionID, ComputerID, ShopID) " & _
                  " Select TransactionID, ComputerID, ShopID From OrderTransactionFront Where ShopID IN (" & groupOfShopID & ") " & doesNotMergeOtherHistoryCond
       DBUtil.sqlExecute(strSql, objCnn)

       ' Receives one entry per enabled section: move table first, then move order, then delete.
       ' Each entry is a comma-separated list of FrontFunctionID values. The summary branch later
       ' runs one caption query per entry.
       Dim arrFrontFunctionID() As String = New String() {}
       If viewMoveTable Then

           ' ReDim Preserve up to the current Length grows the array by one element and keeps the
           ' earlier entries. The new slot is always addressed as Length - 1.
           ReDim Preserve arrFrontFunctionID(arrFrontFunctionID.Length)
           ' With the flag on, only 33 and 34 are loaded here unconditionally. Codes 8, 9, 11 and
           ' 12 are then loaded by the second insert below, and only for moves that have no
           ' matching move-order detail. With the flag off, all six codes are loaded by the first
           ' insert.
           If displayDetailForChangeCombineTable = True Then
               arrFrontFunctionID(arrFrontFunctionID.Length - 1) = "33, 34"
           Else
               arrFrontFunctionID(arrFrontFunctionID.Length - 1) = "8, 9, 11, 12, 33, 34"

           End If


           strSql = "Drop Table If Exists MoveTableTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)

           ' HistoryID is auto-increment. Because the inserts order by the source HistoryID, this
           ' table keeps the source order, and later queries use it as a tie-breaker after
           ' MoveDateTime.
           strSql = "Create Table If Not Exists MoveTableTemp" & posComID & " (" & _
                   "HistoryID int NOT NULL AUTO_INCREMENT PRIMARY KEY, " & _
                   "TransactionID int NOT NULL, " & _
                   "ComputerID int NOT NULL, " & _
                   "ShopID int NOT NULL, " & _
                   "TableID int NOT NULL, " & _
                   "TableName varchar(100), " & _
                   "ToTransactionID int NOT NULL, " & _
                   "ToComputerID int NOT NULL, " & _
                   "ToTableID int NOT NULL, " & _
                   "ToTableName varchar(100), " & _
                   "MoveStaffID int NOT NULL, " & _
                   "MoveStaffCode varchar(20) NULL, " & _
                   "MoveStaffFirstName varchar(50), " & _
                   "MoveStaffLastName varchar(50), " & _
                   "MoveDateTime datetime, " & _
                   "MoveComputerID int, " & _
                   "FrontFunctionID int NOT NULL, " & _
                   "HistoryNote text NULL); "
           DBUtil.sqlExecute(strSql, objCnn)

           ' A history row qualifies when the selected transaction is either its source or its
           ' destination. A move between two transactions that are both in the period therefore
           ' matches twice; the Distinct in the insert collapses such pairs.
           doesNotMergeOtherHistoryCond = "((ot.TransactionID = hmt.TransactionID AND ot.ComputerID = hmt.ComputerID) OR (ot.TransactionID = hmt.ToTransactionID AND ot.ComputerID = hmt.ToComputerID))"

           ' Staffs and the source TableNo are inner joins, so a move whose staff or source table
           ' is no longer present is dropped. The destination table is a left join, so an unknown
           ' ToTableID keeps the row and gives a null ToTableName.
           strSql = "Insert INTO MoveTableTemp" & posComID & "(TransactionID, ComputerID, ShopID, TableID, TableName, ToTransactionID, ToComputerID, ToTableID,  " & _
                         "ToTableName, MoveStaffID, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, MoveDateTime, MoveComputerID, FrontFunctionID, HistoryNote) " & _
                         "Select Distinct hmt.TransactionID, hmt.ComputerID, ot.ShopID, hmt.TableID, t1.TableName, hmt.ToTransactionID, " & _
                         " hmt.ToComputerID, hmt.ToTableID, t2.TableName, hmt.MoveStaffID, s.StaffCode, " & _
                         " s.StaffFirstName, s.StaffLastName, hmt.MoveDateTime, hmt.MoveComputerID, hmt.FrontFunctionID, hmt.HistoryNote From SelectTransactionTemp" & posComID & _
                         " ot INNER JOIN HistoryOfMoveTable hmt ON " & doesNotMergeOtherHistoryCond & " INNER JOIN Staffs s ON s.StaffID = hmt.MoveStaffID " & _
                         " INNER JOIN TableNo t1 ON t1.TableID = hmt.TableID LEFT OUTER JOIN TableNo t2 ON t2.TableID = hmt.ToTableID " & _
                         "Where hmt.FrontFunctionID IN (" & arrFrontFunctionID(arrFrontFunctionID.Length - 1) & ") Order By hmt.HistoryID "
           DBUtil.sqlExecute(strSql, objCnn)

           If displayDetailForChangeCombineTable = True Then

               ' Only reached with the change-combine flag on. It adds the function codes the
               ' first insert left out, but only for table moves that have no detailed product
               ' move.
               strInCond = "8, 9, 11, 12"

               doesNotMergeOtherHistoryCond = "((ot.TransactionID = hmt.TransactionID AND ot.ComputerID = hmt.ComputerID) OR (ot.TransactionID = hmt.ToTransactionID AND ot.ComputerID = hmt.ToComputerID))"

               strSql = "Insert INTO MoveTableTemp" & posComID & "(TransactionID, ComputerID, ShopID, TableID, TableName, ToTransactionID, ToComputerID, ToTableID,  " & _
                             "ToTableName, MoveStaffID, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, MoveDateTime, MoveComputerID, FrontFunctionID, HistoryNote) " & _
                             "Select Distinct hmt.TransactionID, hmt.ComputerID, ot.ShopID, hmt.TableID, t1.TableName, hmt.ToTransactionID, " & _
                             " hmt.ToComputerID, hmt.ToTableID, t2.TableName, hmt.MoveStaffID, s.StaffCode, " & _
                             " s.StaffFirstName, s.StaffLastName, hmt.MoveDateTime, hmt.MoveComputerID, hmt.FrontFunctionID, hmt.HistoryNote From SelectTransactionTemp" & posComID & _
                             " ot INNER JOIN HistoryOfMoveTable hmt ON " & doesNotMergeOtherHistoryCond & " INNER JOIN Staffs s ON s.StaffID = hmt.MoveStaffID " & _
                             " INNER JOIN TableNo t1 ON t1.TableID = hmt.TableID LEFT OUTER JOIN TableNo t2 ON t2.TableID = hmt.ToTableID " & _
                             " LEFT OUTER JOIN HistoryOfMoveOrderDetail hmo ON hmt.TransactionID = hmo.TransactionID AND hmt.ComputerID = hmo.ComputerID AND " & _
                             " hmt.ToTransactionID = hmo.ToTransactionID AND hmt.ToComputerID = hmo.ToComputerID AND hmt.TableID = hmo.TableID AND " & _
                             " hmt.ToTableID = hmo.ToTableID AND hmt.MoveDateTime = hmo.MoveDateTime " & _
                             "Where hmt.FrontFunctionID IN (" & strInCond & ") AND hmo.ToTableID IS NULL " & _
                             "Order By hmt.HistoryID "
               DBUtil.sqlExecute(strSql, objCnn)

           End If

       End If

       If viewMoveOrder Then

           strSql = "Drop Table If Exists MoveOrderDetailTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)

           ' Keeps one row per moved order line, including OrderDetailID. MoveOrderTemp below is
           ' built from it by summing these lines per product.
           strSql = "Create Table If Not Exists MoveOrderDetailTemp" & posComID & " (" & _
                   "HistoryID int NOT NULL AUTO_INCREMENT PRIMARY KEY, " & _
                   "TransactionID int NOT NULL, " & _
                   "ComputerID int NOT NULL, " & _
                   " OrderDetailID int NOT NULL, " & _
                   "ShopID int NOT NULL, " & _
                   "TableID int NOT NULL, " & _
                   "ProductID int NOT NULL, " & _
                   "ProductName varchar(100), " & _
                   "OrderAmount decimal(18,4), " & _
                   "ToTransactionID int NOT NULL, " & _
                   " ToComputerID int NOT NULL, " & _
                   "ToTableID int NOT NULL, " & _
                   "ToTransactionOriginalAmount decimal(18,4), " & _
                   "MoveAmount decimal(18,4), " & _
                   " ProductPrice decimal(18,4), " & _
                   "MoveStaffID int NOT NULL, " & _
                   " MoveStaffCode varchar(20) NULL, " & _
                   "MoveStaffFirstName varchar(50), " & _
                   "MoveStaffLastName varchar(50), " & _
                   " OrderDateTime datetime, " & _
                   "MoveDateTime datetime, " & _
                   "MoveComputerID int, " & _
                   "FrontFunctionID int NOT NULL, " & _
                   "HistoryNote text NULL); "
           DBUtil.sqlExecute(strSql, objCnn)

           ' As for table moves, a move-order row qualifies when the selected transaction is
           ' either its source or its destination.
           doesNotMergeOtherHistoryCond = "((ot.TransactionID = hmo.TransactionID AND ot.ComputerID = hmo.ComputerID) OR (ot.TransactionID = hmo.ToTransactionID AND ot.ComputerID = hmo.ToComputerID))"

           moveTransactionWhereCond = ""
           ' IsFieldNameExist inspects the columns of the caller's dtHistoryOfMoveOrder. When
           ' ProductPrice is missing from that table, constants are selected instead: -99 for
           ' ProductPrice and NULL for OrderDateTime, so the column list of the INSERT stays the
           ' same.
           If POSDBSQLFront.POSUtilSQL.IsFieldNameExist(dtHistoryOfMoveOrder, "ProductPrice") = True Then
               moveTransactionWhereCond = moveTransactionWhereCond & _
                   ", hmo.ProductPrice, hmo.OrderDateTime "
           Else
               moveTransactionWhereCond = moveTransactionWhereCond & _
                   ", -99 as ProductPrice, NULL as OrderDateTime "
           End If

           ' Adds the third trailing column. The fragment order, ProductPrice, OrderDateTime and
           ' then ToTransactionOriginalAmount, must match the end of the INSERT column lists
           ' below.
           If POSDBSQLFront.POSUtilSQL.IsFieldNameExist(dtHistoryOfMoveOrder, "ToTransactionOriginalAmount") = True Then
               moveTransactionWhereCond = moveTransactionWhereCond & _
                   ", hmo.ToTransactionOriginalAmount "
           Else
               moveTransactionWhereCond = moveTransactionWhereCond & _
                   ", 0 as ToTransactionOriginalAmount  "
           End If

           ReDim Preserve arrFrontFunctionID(arrFrontFunctionID.Length)
           ' The move-order codes always include 10, 13 and 31. With the change-combine flag on,
           ' 8, 9, 11 and 12 are appended, giving "10, 13, 31, 8, 9, 11, 12".
           arrFrontFunctionID(arrFrontFunctionID.Length - 1) = "10, 13, 31"

           If displayDetailForChangeCombineTable = True Then
               arrFrontFunctionID(arrFrontFunctionID.Length - 1) = arrFrontFunctionID(arrFrontFunctionID.Length - 1) & ", 8, 9, 11, 12"
           End If

           ' This insert handles lines with a real product. ProductID <> 0 is joined to Products
           ' for the name, so a line whose product row is missing is dropped. The comma joins act
           ' as inner joins, and rows without a matching staff are dropped too.
           strSql = "Insert INTO MoveOrderDetailTemp" & posComID & "(TransactionID, ComputerID, OrderDetailID, ShopID, TableID, ProductID, ProductName, OrderAmount, " & _
                     " ToTransactionID, ToComputerID, ToTableID, MoveAmount, MoveStaffID, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
                     " MoveDateTime, MoveComputerID, FrontFunctionID, HistoryNote, ProductPrice, OrderDateTime, ToTransactionOriginalAmount) " & _
                     " Select Distinct hmo.TransactionID, hmo.ComputerID, hmo.OrderDetailID, ot.ShopID, hmo.TableID, hmo.ProductID, p.ProductName,  " & _
                     "hmo.OrderAmount, hmo.ToTransactionID, hmo.ToComputerID, hmo.ToTableID, hmo.MoveAmount,  " & _
                     "hmo.MoveStaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hmo.MoveDateTime, hmo.MoveComputerID,  " & _
                     "hmo.FrontFunctionID, hmo.HistoryNote " & _
                     moveTransactionWhereCond & _
                     "From SelectTransactionTemp" & posComID & " ot, HistoryOfMoveOrderDetail hmo,  " & _
                     " Staffs s, Products p Where " & doesNotMergeOtherHistoryCond & " AND  s.StaffID = hmo.MoveStaffID AND p.ProductID = hmo.ProductID AND hmo.ProductID <> 0 AND " & _
                     " hmo.FrontFunctionID IN (" & arrFrontFunctionID(arrFrontFunctionID.Length - 1) & ") Order By hmo.MoveDateTime, hmo.HistoryID "
           DBUtil.sqlExecute(strSql, objCnn)

           ' This insert handles lines with ProductID 0. These have no Products row, so the name
           ' comes from hmo.OtherProductName instead. The two inserts split on ProductID, so no
           ' history line is loaded twice.
           strSql = "Insert INTO MoveOrderDetailTemp" & posComID & "(TransactionID, ComputerID, OrderDetailID, ShopID, TableID, ProductID, ProductName, OrderAmount, " & _
                      " ToTransactionID, ToComputerID, ToTableID, MoveAmount, MoveStaffID, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
                      " MoveDateTime, MoveComputerID, FrontFunctionID, HistoryNote, ProductPrice, OrderDateTime, ToTransactionOriginalAmount) " & _
                      " Select Distinct hmo.TransactionID, hmo.ComputerID, hmo.OrderDetailID, ot.ShopID, hmo.TableID, hmo.ProductID, hmo.OtherProductName,  " & _
                      "hmo.OrderAmount, hmo.ToTransactionID, hmo.ToComputerID, hmo.ToTableID, hmo.MoveAmount,  " & _
                      "hmo.MoveStaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hmo.MoveDateTime, hmo.MoveComputerID,  " & _
                      "hmo.FrontFunctionID, hmo.HistoryNote " & _
                      moveTransactionWhereCond & _
                      "From SelectTransactionTemp" & posComID & " ot, HistoryOfMoveOrderDetail hmo,  " & _
                      " Staffs s Where " & doesNotMergeOtherHistoryCond & " AND  s.StaffID = hmo.MoveStaffID AND hmo.ProductID = 0 AND " & _
                      " hmo.FrontFunctionID IN (" & arrFrontFunctionID(arrFrontFunctionID.Length - 1) & ") Order By hmo.MoveDateTime, hmo.HistoryID "
           DBUtil.sqlExecute(strSql, objCnn)

           strSql = "Drop Table If Exists MoveOrderTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)

           strSql = "Create Table If Not Exists MoveOrderTemp" & posComID & " (" & _
                   "HistoryID int NOT NULL AUTO_INCREMENT PRIMARY KEY, " & _
                   "TransactionID int NOT NULL, " & _
                   "ComputerID int NOT NULL, " & _
                   "ShopID int NOT NULL, " & _
                   "TableID int NOT NULL, " & _
                   "ProductID int NOT NULL, " & _
                   "ProductName varchar(100), " & _
                   "OrderAmount decimal(18,4), " & _
                   "ToTransactionID int NOT NULL, " & _
                   " ToComputerID int NOT NULL, " & _
                   "ToTableID int NOT NULL, " & _
                   "ToTransactionOriginalAmount decimal(18,4), " & _
                   "MoveAmount decimal(18,4), " & _
                   " ProductPrice decimal(18,4), " & _
                   "MoveStaffID int NOT NULL, " & _
                   " MoveStaffCode varchar(20) NULL, " & _
                   "MoveStaffFirstName varchar(50), " & _
                   "MoveStaffLastName varchar(50), " & _
                   " OrderDateTime datetime, " & _
                   "MoveDateTime datetime, " & _
                   "MoveComputerID int, " & _
                   "FrontFunctionID int NOT NULL, " & _
                   "HistoryNote text NULL); "
           ' Folds the detail lines into one row per order, product, move and staff.
           DBUtil.sqlExecute(strSql, objCnn)

           'Insert into table MoveOrderTemp - Group data for each order and each product
           strSql = "Insert INTO MoveOrderTemp" & posComID & "(TransactionID, ComputerID, ShopID, TableID, ProductID, ProductName, OrderAmount, " & _
                     " ToTransactionID, ToComputerID, ToTableID, MoveAmount, MoveStaffID, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
                     " MoveDateTime, MoveComputerID, FrontFunctionID, HistoryNote, ProductPrice, OrderDateTime, ToTransactionOriginalAmount) " & _
                     "Select TransactionID, ComputerID, ShopID, TableID, ProductID, ProductName, Sum(OrderAmount) as OrderAmount, " & _
                     " ToTransactionID, ToComputerID, ToTableID, Sum(MoveAmount) as MoveAmount, MoveStaffID, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
                     " MoveDateTime, MoveComputerID, FrontFunctionID, HistoryNote, ProductPrice, Min(OrderDateTime), ToTransactionOriginalAmount From MoveOrderDetailTemp" & posComID & _
                     " Group By TransactionID, ComputerID, ShopID, TableID, ProductID, ProductName, " & _
                     " ToTransactionID, ToComputerID, ToTableID, MoveStaffID, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
                     " MoveDateTime, MoveComputerID, FrontFunctionID, HistoryNote, ProductPrice, ToTransactionOriginalAmount Order By HistoryID "
           DBUtil.sqlExecute(strSql, objCnn)

       End If

       'Insert into table DeleteOrderTemp
       If viewDeleteOrder Then

           strSql = "Drop Table If Exists DeleteOrderTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)

           ' The Delete* columns receive StaffID, ChangeDateTime and ChangeComputerID from
           ' HistoryOfChangeDetailSubmitOrder, so this section covers every change code in the
           ' list below, not only deletions.
           strSql = "Create Table If Not Exists DeleteOrderTemp" & posComID & " (" & _
                   "HistoryID int NOT NULL AUTO_INCREMENT PRIMARY KEY, " & _
                   "TransactionID int NOT NULL, " & _
                   "ComputerID int NOT NULL, " & _
                   "ShopID int NOT NULL, " & _
                   "TableID int NOT NULL, " & _
                   "ProductID int NOT NULL, " & _
                   "ProductName varchar(100), " & _
                   "OrderAmount decimal(18,4) NOT NULL, " & _
                   "DeleteAmount decimal(10,4) NOT NULL, " & _
                   " ProductPrice decimal(18,4), " & _
                   "DeleteStaffID int NOT NULL, " & _
                   " DeleteStaffCode varchar(20) NULL, " & _
                   "DeleteStaffFirstName varchar(50), " & _
                   "DeleteStaffLastName varchar(50), " & _
                   "DeleteDateTime datetime, " & _
                   "OrderDateTime datetime, " & _
                   "DeleteComputerID int, " & _
                   "FrontFunctionID int NOT NULL, " & _
                   "HistoryNote text NULL); "
           DBUtil.sqlExecute(strSql, objCnn)

           ' The fragment is rebuilt for this section. It holds the earliest OrderDateTime of each
           ' group when the caller's dtHistoryOfChangeDetail has that column, and NULL otherwise.
           If POSDBSQLFront.POSUtilSQL.IsFieldNameExist(dtHistoryOfChangeDetail, "OrderDateTime") = True Then
               moveTransactionWhereCond = ", Min(hcs.OrderDateTime) as OrderDateTime "
           Else
               moveTransactionWhereCond = ", NULL as OrderDateTime "
           End If

           ReDim Preserve arrFrontFunctionID(arrFrontFunctionID.Length)
           ' The delete section always uses the same fixed code list. It overlaps neither possible
           ' move-table list nor either possible move-order list.
           arrFrontFunctionID(arrFrontFunctionID.Length - 1) = "1, 7, 6, 27, 28, 2"

           'Insert into table DeleteOrderTemp
           strSql = "Insert INTO DeleteOrderTemp" & posComID & "(TransactionID, ComputerID, ShopID, TableID, ProductID, ProductName, OrderAmount, DeleteAmount, ProductPrice, " & _
                       " DeleteStaffID, DeleteStaffCode, DeleteStaffFirstName, DeleteStaffLastName, DeleteDateTime, DeleteComputerID, " & _
                       " FrontFunctionID, HistoryNote, OrderDateTime) " & _
                       "Select hcs.TransactionID, hcs.ComputerID, ot.ShopID, hcs.TableID, hcs.ProductID, hcs.ProductName, " & _
                       " hcs.OrderAmount, Sum(hcs.ChangeAmount) as ChangeAmount, hcs.ProductPrice, hcs.StaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hcs.ChangeDateTime, " & _
                       " hcs.ChangeComputerID, hcs.FrontFunctionID, hcs.HistoryNote " & _
                       moveTransactionWhereCond & _
                       "From SelectTransactionTemp" & posComID & " ot, HistoryOfChangeDetailSubmitOrder hcs, Staffs s " & _
                       "Where ot.TransactionID = hcs.TransactionID AND ot.ComputerID = hcs.ComputerID AND  " & _
                       "s.StaffID = hcs.StaffID AND hcs.FrontFunctionID IN (" & arrFrontFunctionID(arrFrontFunctionID.Length - 1) & ") " & _
                       "Group By hcs.TransactionID, hcs.ComputerID, ot.ShopID, hcs.TableID, hcs.ProductID, hcs.ProductName, " & _
                       " hcs.OrderAmount, hcs.ProductPrice, hcs.StaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hcs.ChangeDateTime, " & _
                       " hcs.ChangeComputerID, hcs.FrontFunctionID, hcs.HistoryNote Order By hcs.ChangeDateTime, hcs.HistoryID "
           ' ChangeAmount is summed into DeleteAmount per product, staff, change time, computer,
           ' function and note. For example, two change rows of 1 and 1 at the same ChangeDateTime
           ' become one row with DeleteAmount 2. Rows whose StaffID has no Staffs row are dropped.
           DBUtil.sqlExecute(strSql, objCnn)

       End If

       'Select TransactionID in MoveTableTemp, ComputerID, ShopID
       'Select ToTransactionID in MoveTableTemp, ToComputerID, ShopID

       'Select TransactionID in MoveOrderTemp, ComputerID, ShopID
       'Select ToTransactionID in MoveOrderTemp, ToComputerID, ShopID

       'Select TransactionID in DeleteOrderTemp, ComputerID, ShopID

       If Not isForSummaryData Then

           ' From here on, SelectTransactionTemp is reused for a different purpose. It is emptied
           ' and refilled with only the transactions that appear in captured history, on either
           ' side. Receipt data is then built for exactly that set, which can include destination
           ' transactions outside the date range.
           strSql = "Delete From SelectTransactionTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)

           If viewMoveTable Then
               strSql = "Insert INTO SelectTransactionTemp" & posComID & "(TransactionID, ComputerID, ShopID) " & _
                       " Select TransactionID, ComputerID, ShopID From MoveTableTemp" & posComID
               DBUtil.sqlExecute(strSql, objCnn)

               ' Destination transactions are stored with the source row's ShopID, since the
               ' history row carries no shop of its own for the destination.
               strSql = "Insert INTO SelectTransactionTemp" & posComID & "(TransactionID, ComputerID, ShopID) " & _
                        " Select ToTransactionID, ToComputerID, ShopID From MoveTableTemp" & posComID
               DBUtil.sqlExecute(strSql, objCnn)
           End If

           If viewMoveOrder Then
               strSql = "Insert INTO SelectTransactionTemp" & posComID & "(TransactionID, ComputerID, ShopID) " & _
                       " Select TransactionID, ComputerID, ShopID From MoveOrderTemp" & posComID
               DBUtil.sqlExecute(strSql, objCnn)

               strSql = "Insert INTO SelectTransactionTemp" & posComID & "(TransactionID, ComputerID, ShopID) " & _
                      " Select ToTransactionID, ToComputerID, ShopID From MoveOrderTemp" & posComID
               DBUtil.sqlExecute(strSql, objCnn)
           End If

           If viewDeleteOrder Then
               strSql = "Insert INTO SelectTransactionTemp" & posComID & "(TransactionID, ComputerID, ShopID) " & _
                       " Select TransactionID, ComputerID, ShopID From DeleteOrderTemp" & posComID
               DBUtil.sqlExecute(strSql, objCnn)
           End If

           ' MoveTransTemp holds each (TransactionID, ComputerID) pair once. This stops the
           ' receipt and pay-type joins below from producing one row per repeated occurrence.
           strSql = "Drop Table If Exists MoveTransTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)

           strSql = "Create Table If Not Exists MoveTransTemp" & posComID & " (" & _
                       "TransactionID int NOT NULL, " & _
                       "ComputerID int NOT NULL); "
           DBUtil.sqlExecute(strSql, objCnn)

           strSql = "Insert INTO MoveTransTemp" & posComID & " Select Distinct TransactionID, ComputerID From SelectTransactionTemp" & posComID
           DBUtil.sqlExecute(strSql, objCnn)

           strSql = "Drop Table If Exists MoveTransactionPayDetailTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)

           ' Stays empty unless displayDetailType(0) is True. In that case the left join below
           ' leaves PayTypeName null for every receipt.
           strSql = "Create Table If Not Exists MoveTransactionPayDetailTemp" & posComID & " (" & _
                       "TransactionID int NOT NULL, " & _
                       "ComputerID int NOT NULL, " & _
                       "PayTypeName varchar(255) NULL); "
           DBUtil.sqlExecute(strSql, objCnn)

           strSql = "ALTER TABLE MoveTransactionPayDetailTemp" & posComID & " ADD INDEX MoveTransDetailIndex (TransactionID, ComputerID);"
           DBUtil.sqlExecute(strSql, objCnn)

           'Insert into MoveTransactionPayDetailTemp
           If displayDetailType.Length > 0 Then
               If displayDetailType(0) = True Then
                   ' Group_Concat joins the DisplayName of every payment line of a transaction,
                   ' comma-separated by MySQL's default. For example, a bill paid partly by two
                   ' types gives both names in one field. Transactions with no PayDetail rows get
                   ' no row here.
                   strSql = "INSERT INTO MoveTransactionPayDetailTemp" & posComID & "(TransactionID, ComputerID, PayTypeName) " & _
                                       "Select ot.TransactionID, ot.ComputerID, Group_Concat(pt.DisplayName) as PayTypeName From MoveTransTemp" & posComID & " ot, PayDetail pd, PayType pt " & _
                                           "Where ot.TransactionID = pd.TransactionID AND ot.ComputerID = pd.ComputerID AND pd.PayTypeID = pt.TypeID " & _
                                           "Group By ot.TransactionID, ot.ComputerID "
                   DBUtil.sqlExecute(strSql, objCnn)
               End If
           End If

           strSql = "Drop Table If Exists MoveTransactionDetailTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)

           ' The index on (TransactionID, ComputerID) supports the joins that follow, each made
           ' twice, once for the source side and once for the destination side of a history row.
           strSql = "Create Table If Not Exists MoveTransactionDetailTemp" & posComID & " (" & _
                       "TransactionID int NOT NULL, " & _
                       "ComputerID int NOT NULL, " & _
                       "DocType int NOT NULL, " & _
                       "ReceiptYear int NOT NULL, " & _
                       "ReceiptMonth tinyint NOT NULL, " & _
                       "ReceiptID int NOT NULL, " & _
                       "DocumentTypeHeader varchar(20) NULL, " & _
                       "TransactionStatusID int NOT NULL, " & _
                       "SaleDate Date NULL, " & _
                       "ShopID int NOT NULL, " & _
                       "PayTypeName varchar(255) NULL); "


           DBUtil.sqlExecute(strSql, objCnn)

           strSql = "ALTER TABLE MoveTransactionDetailTemp" & posComID & " ADD INDEX MoveTransDetailIndex (TransactionID, ComputerID);"
           DBUtil.sqlExecute(strSql, objCnn)

           ' fSystemType decides which DocumentType row supplies the header for ordinary statuses.
           ' 0 uses the row with ComputerID 0, 1 uses the row of the computer that closed the
           ' bill, and any other value adds no computer filter.
           If fSystemType = 0 Then
               displayFFSSCondition = " AND dt.ComputerID = 0 "
           ElseIf fSystemType = 1 Then
               displayFFSSCondition = " AND dt.ComputerID = ot.CloseComputerID "
           Else
               displayFFSSCondition = " "
           End If

           ' For these three statuses the header comes from the shop's own DocumentType row with
           ' ComputerID 0, instead of from the shop-0 row.
           transStatusCond = "11, 12, 13"

           ' The insert has no column list, so the select must list the columns in the exact order
           ' of the table definition. Only transactions with a receipt number are read here. The
           ' header is always taken from LangID 1 rows, whatever langID is. A numbered transaction
           ' with no matching DocumentType row gets no row.
           strSql = "Insert INTO MoveTransactionDetailTemp" & posComID & _
                    " Select mt.TransactionID, mt.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth,  " & _
                    " ot.ReceiptID, dt.DocumentTypeHeader, ot.TransactionStatusID, ot.SaleDate, ot.ShopID, " & _
                          "pd.PayTypeName From MoveTransTemp" & posComID & " mt INNER JOIN OrderTransaction ot " & _
                          "ON mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID " & _
                          "INNER JOIN DocumentType dt ON ot.DocType = dt.DocumentTypeID AND dt.LangID = 1 AND  " & _
                          "((ot.TransactionStatusID NOT IN (" & transStatusCond & ") AND dt.ShopID = 0 " & displayFFSSCondition & ") OR  " & _
                          "(ot.TransactionStatusID IN (" & transStatusCond & ") AND dt.ShopID = ot.ShopID AND dt.ComputerID = 0)) " & _
                           " LEFT OUTER JOIN MoveTransactionPayDetailTemp" & posComID & " pd ON ot.TransactionID = pd.TransactionID AND ot.ComputerID = pd.ComputerID " & _
                           " Where ot.ReceiptID <> 0 "
           DBUtil.sqlExecute(strSql, objCnn)

           ' Transactions without a receipt number are loaded with no document header and no
           ' pay-type name. Together with the insert above, this covers every case of ReceiptID
           ' for transactions present in OrderTransaction.
           strSql = "Insert INTO MoveTransactionDetailTemp" & posComID & _
                   "(TransactionID, ComputerID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, DocumentTypeHeader, TransactionStatusID, SaleDate, ShopID, PayTypeName) " & _
                    "Select mt.TransactionID, mt.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth,  " & _
                    "ot.ReceiptID, '', ot.TransactionStatusID, ot.SaleDate, ot.ShopID, '' as PayTypeName From MoveTransTemp" & posComID & " mt, OrderTransaction ot " & _
                    "Where mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID AND  " & _
                    "ot.ReceiptID = 0 "
           DBUtil.sqlExecute(strSql, objCnn)

           ' Pairs absent from OrderTransaction, such as those found only in
           ' OrderTransactionFront, get a placeholder row: TransactionStatusID -1, ShopID 0 and
           ' zero receipt fields. The inner joins that build the report then keep their history
           ' rows instead of dropping them.
           strSql = "Insert INTO MoveTransactionDetailTemp" & posComID & _
                     "(TransactionID, ComputerID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, DocumentTypeHeader, TransactionStatusID, SaleDate, ShopID, PayTypeName) " & _
                       "Select mt.TransactionID, mt.ComputerID, 0,0,0,0, '', -1, NULL, 0, '' as PayTypeName From MoveTransTemp" & posComID & " mt LEFT OUTER JOIN OrderTransaction ot ON  " & _
                       "mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID Where ot.TransactionID Is NULL "
           DBUtil.sqlExecute(strSql, objCnn)

           strSql = "Drop Table If Exists GenerateHistoryReportTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)

           ' HistoryOrder records the insertion order across all sections. It is the second sort
           ' key of the final select, so rows with equal MoveDateTime keep section order and,
           ' within a section, their original history order.
           strSql = "Create Table If Not Exists GenerateHistoryReportTemp" & posComID & " (" & _
                           "HistoryOrder int NOT NULL AUTO_INCREMENT PRIMARY KEY, " & _
                           "TransactionID int NOT NULL, " & _
                           "ComputerID int NOT NULL, " & _
                           "TableName varchar(100) NULL, " & _
                            " ToTransactionID int NOT NULL, " & _
                           "ToComputerID int NOT NULL, " & _
                           "ToTableName varchar(255) NULL, " & _
                           "MoveStaffCode varchar(50) NULL, " & _
                           "MoveStaffFirstName varchar(100) NULL, " & _
                           " MoveStaffLastName varchar(100), " & _
                           "MoveDateTime datetime NULL, " & _
                           "MoveComputerID int, " & _
                           "FrontFunctionID int NOT NULL, " & _
                            "ProductName varchar(100), " & _
                            "OrderAmount decimal(18,4), " & _
                            "MoveAmount decimal(18,4), " & _
                            " ToTransactionOriginalAmount decimal(18,4), " & _
                             " ProductPrice decimal(18,4), " & _
                            " OrderDateTime datetime, " & _
                           " FromDocType int NOT NULL, " & _
                           "FromReceiptYear int NOT NULL, " & _
                           "FromReceiptMonth tinyint NOT NULL, " & _
                           "FromReceiptID int NOT NULL, " & _
                           "FromDocumentTypeHeader varchar(20), " & _
                           "FromTransactionStatusID tinyint, " & _
                           "FromSaleDate date NULL, " & _
                           " ToDocType int NOT NULL, " & _
                           "ToReceiptYear int NOT NULL, " & _
                           "ToReceiptMonth tinyint NOT NULL, " & _
                           "ToReceiptID int NOT NULL, " & _
                           "ToDocumentTypeHeader varchar(20), " & _
                           "ToTransactionStatusID tinyint, " & _
                           "ToSaleDate date NULL, " & _
                            "HistoryNote text NULL, FromPayTypeName varchar(255) NULL, ToPayTypeName varchar(255) NULL); "
           DBUtil.sqlExecute(strSql, objCnn)

           'View move order history
           If viewMoveOrder Then

               'view detail by table
               strSql = "Insert INTO GenerateHistoryReportTemp" & posComID & "(TransactionID, ComputerID, TableName, " & _
                                         " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
                                         " MoveDateTime, FrontFunctionID, ProductName, OrderAmount, MoveAmount, " & _
                                         " ToTransactionOriginalAmount, ProductPrice, OrderDateTime, FromDocType, " & _
                                          " FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " & _
                                          " FromTransactionStatusID, FromSaleDate, ToDocType, " & _
                                           " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " & _
                                           " ToTransactionStatusID, ToSaleDate, HistoryNote, FromPayTypeName, ToPayTypeName) Select " & _
                                           " mt.TransactionID, mt.ComputerID, t1.TableName, mt.ToTransactionID, mt.ToComputerID, " & _
                                           " Group_Concat(t2.TableName) as ToTableName, mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, " & _
                                           " mt.MoveDateTime, mt.FrontFunctionID, mt.ProductName, mt.OrderAmount, mt.MoveAmount, " & _
                                          " mt.ToTransactionOriginalAmount, mt.ProductPrice, mt.OrderDateTime, " & _
                                           " ot1.DocType as FromDocType, ot1.ReceiptYear as FromReceiptYear, ot1.ReceiptMonth as FromReceiptMonth, " & _
                                          " ot1.ReceiptID as FromReceiptID, ot1.DocumentTypeHeader as FromDocumentTypeHeader, " & _
                                          " ot1.TransactionStatusID as FromTransactionStatusID, ot1.SaleDate as FromSaleDate, " & _
                                          " ot2.DocType as ToDocType, ot2.ReceiptYear as ToReceiptYear, ot2.ReceiptMonth as ToReceiptMonth, " & _
                                          " ot2.ReceiptID as ToReceiptID, ot2.DocumentTypeHeader as ToDocumentTypeHeader, " & _
                                          " ot2.TransactionStatusID as ToTransactionStatusID, ot2.SaleDate as ToSaleDate, mt.HistoryNote, ot1.PayTypeName, ot2.PayTypeName From MoveOrderTemp" & posComID & " mt, MoveTransactionDetailTemp" & posComID & " ot1, " & _
                                          " TableNo t1, TableNo t2, MoveTransactionDetailTemp" & posComID & " ot2 Where mt.TransactionID = ot1.TransactionID AND mt.ComputerID = ot1.ComputerID AND " & _
                                          " t1.TableID = mt.TableID AND t2.TableID = mt.ToTableID AND mt.TableID <> 0 AND mt.ToTableID <> 0 AND " & _
                                          " mt.ToTransactionID = ot2.TransactionID AND mt.ToComputerID = ot2.ComputerID Group By " & _
                                          " mt.TransactionID, mt.ComputerID, t1.TableName, mt.ToTransactionID, mt.ToComputerID, " & _
                                          " mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, mt.MoveDateTime, mt.FrontFunctionID, " & _
                                           " mt.ProductName, mt.OrderAmount, mt.MoveAmount, " & _
                                          " mt.ToTransactionOriginalAmount, mt.ProductPrice, mt.OrderDateTime, " & _
                                           " ot1.DocType, ot1.ReceiptYear, ot1.ReceiptMonth, ot1.ReceiptID, ot1.DocumentTypeHeader, " & _
                                          " ot1.TransactionStatusID, ot1.SaleDate, ot2.DocType, ot2.ReceiptYear, ot2.ReceiptMonth, " & _
                                           " ot2.ReceiptID, ot2.DocumentTypeHeader, ot2.TransactionStatusID, ot2.SaleDate, mt.HistoryNote, ot1.PayTypeName, ot2.PayTypeName Order By mt.MoveDateTime, mt.HistoryID "
               ' Covers moves where both tables are known. Rows that share every grouped column
               ' merge, and their destination table names are joined with commas. A row is dropped
               ' when either side's transaction has no row in MoveTransactionDetailTemp.
               DBUtil.sqlExecute(strSql, objCnn)


               'View transaction from Change combine table
               strSql = "Insert INTO GenerateHistoryReportTemp" & posComID & "(TransactionID, ComputerID, TableName, " & _
                                          " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
                                          " MoveDateTime, MoveComputerID, FrontFunctionID, ProductName, OrderAmount, MoveAmount, " & _
                                          " ToTransactionOriginalAmount, ProductPrice, OrderDateTime, " & _
                                          " FromDocType, FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " & _
                                          " FromTransactionStatusID, FromSaleDate, ToDocType, " & _
                                           " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " & _
                                           " ToTransactionStatusID, ToSaleDate, HistoryNote, FromPayTypeName, ToPayTypeName) Select " & _
                                           " mt.TransactionID, mt.ComputerID, '', mt.ToTransactionID, mt.ToComputerID, '' as ToTableName, mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, " & _
                                           " mt.MoveDateTime, mt.MoveComputerID, mt.FrontFunctionID, mt.ProductName, mt.OrderAmount, mt.MoveAmount, " & _
                                          " mt.ToTransactionOriginalAmount, mt.ProductPrice, mt.OrderDateTime, " & _
                                           " ot1.DocType as FromDocType, ot1.ReceiptYear as FromReceiptYear, ot1.ReceiptMonth as FromReceiptMonth, " & _
                                          " ot1.ReceiptID as FromReceiptID, ot1.DocumentTypeHeader as FromDocumentTypeHeader, " & _
                                          " ot1.TransactionStatusID as FromTransactionStatusID, ot1.SaleDate as FromSaleDate, " & _
                                          " ot2.DocType as ToDocType, ot2.ReceiptYear as ToReceiptYear, ot2.ReceiptMonth as ToReceiptMonth, " & _
                                          " ot2.ReceiptID as ToReceiptID, ot2.DocumentTypeHeader as ToDocumentTypeHeader, " & _
                                          " ot2.TransactionStatusID as ToTransactionStatusID, ot2.SaleDate as ToSaleDate, mt.HistoryNote, ot1.PayTypeName, ot2.PayTypeName From MoveOrderTemp" & posComID & " mt, MoveTransactionDetailTemp" & posComID & " ot1, " & _
                                          " MoveTransactionDetailTemp" & posComID & " ot2 Where mt.TransactionID = ot1.TransactionID AND mt.ComputerID = ot1.ComputerID AND " & _
                                          " (mt.TableID = 0 OR mt.ToTableID = 0) AND " & _
                                          " mt.ToTransactionID = ot2.TransactionID AND mt.ToComputerID = ot2.ComputerID Order By mt.MoveDateTime, mt.HistoryID "
               ' Covers moves where either table is 0. These rows do not join TableNo, and both
               ' table names are empty. Together with the insert above, the two conditions split
               ' the rows so each move-order row falls into exactly one of them.
               DBUtil.sqlExecute(strSql, objCnn)

           End If

           If viewMoveTable Then

               ' Table moves carry no product, so the product columns get fixed fillers: an empty
               ' name, zero amounts, NULL order time, and the same -99 price used above when the
               ' source has no ProductPrice column.
               strSql = "Insert INTO GenerateHistoryReportTemp" & posComID & "(TransactionID, ComputerID, TableName, " & _
                                          " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
                                          " MoveDateTime, MoveComputerID, FrontFunctionID, ProductName, OrderAmount, MoveAmount, " & _
                                          " ToTransactionOriginalAmount, ProductPrice, OrderDateTime, " & _
                                          " FromDocType, FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " & _
                                          " FromTransactionStatusID, FromSaleDate, ToDocType, " & _
                                           " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " & _
                                           " ToTransactionStatusID, ToSaleDate, HistoryNote, FromPayTypeName, ToPayTypeName) Select mt.TransactionID, mt.ComputerID, mt.TableName, mt.ToTransactionID, mt.ToComputerID, " & _
                                          " Group_Concat(mt.ToTableName) as ToTableName, mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, mt.MoveDateTime, " & _
                                          " mt.MoveComputerID, mt.FrontFunctionID, '' as ProductName, 0 as OrderAmount, 0 as MoveAmount,  " & _
                                          " 0 as ToTransactionOriginalAmount, -99 as ProductPrice, NULL as OrderDateTime, " & _
                                           " ot1.DocType as FromDocType, ot1.ReceiptYear as FromReceiptYear, ot1.ReceiptMonth as FromReceiptMonth, " & _
                                          " ot1.ReceiptID as FromReceiptID, ot1.DocumentTypeHeader as FromDocumentTypeHeader, " & _
                                          " ot1.TransactionStatusID as FromTransactionStatusID, ot1.SaleDate as FromSaleDate, " & _
                                          " ot2.DocType as ToDocType, ot2.ReceiptYear as ToReceiptYear, ot2.ReceiptMonth as ToReceiptMonth, " & _
                                          " ot2.ReceiptID as ToReceiptID, ot2.DocumentTypeHeader as ToDocumentTypeHeader, " & _
                                          " ot2.TransactionStatusID as ToTransactionStatusID, ot2.SaleDate as ToSaleDate, mt.HistoryNote, ot1.PayTypeName, ot2.PayTypeName From MoveTableTemp" & posComID & " mt, MoveTransactionDetailTemp" & posComID & " ot1, " & _
                                          " MoveTransactionDetailTemp" & posComID & " ot2 Where mt.TransactionID = ot1.TransactionID AND mt.ComputerID = ot1.ComputerID AND " & _
                                          " mt.ToTransactionID = ot2.TransactionID AND mt.ToComputerID = ot2.ComputerID Group By mt.TransactionID, mt.ComputerID, mt.TableName, mt.ToTransactionID, mt.ToComputerID, " & _
                                          " mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, mt.MoveDateTime, " & _
                                          " mt.FrontFunctionID, ot1.DocType, ot1.ReceiptYear, ot1.ReceiptMonth, " & _
                                          " ot1.ReceiptID, ot1.DocumentTypeHeader, ot1.TransactionStatusID, ot1.SaleDate, " & _
                                          " ot2.DocType, ot2.ReceiptYear, ot2.ReceiptMonth, ot2.ReceiptID, ot2.DocumentTypeHeader, " & _
                                          " ot2.TransactionStatusID, ot2.SaleDate, mt.HistoryNote Order By mt.MoveDateTime, mt.HistoryID "
               ' Rows that share every grouped column merge. For example, one move to tables "A"
               ' and "B" by the same staff at the same MoveDateTime becomes a single row with
               ' ToTableName "A,B".
               DBUtil.sqlExecute(strSql, objCnn)
           End If

           If viewDeleteOrder Then

               'View detail by table
               strSql = "Insert INTO GenerateHistoryReportTemp" & posComID & "(TransactionID, ComputerID, TableName, " & _
                                          " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
                                          " MoveDateTime, MoveComputerID, FrontFunctionID, ProductName, OrderAmount, MoveAmount, " & _
                                          " ToTransactionOriginalAmount, ProductPrice, OrderDateTime, " & _
                                          " FromDocType, FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " & _
                                          " FromTransactionStatusID, FromSaleDate, ToDocType, " & _
                                           " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " & _
                                           " ToTransactionStatusID, ToSaleDate, HistoryNote, FromPayTypeName, ToPayTypeName) Select " & _
                                           " dt.TransactionID, dt.ComputerID, t.TableName, 0 as ToTransactionID, 0 as ToComputerID, " & _
                                           " '' as ToTableName, dt.DeleteStaffCode, dt.DeleteStaffFirstName, dt.DeleteStaffLastName, " & _
                                           " dt.DeleteDateTime, dt.DeleteComputerID, dt.FrontFunctionID, dt.ProductName, OrderAmount, DeleteAmount as MoveAmount, " & _
                                           " OrderAmount as ToTransactionOriginalAmount, dt.ProductPrice, dt.OrderDateTime, " & _
                                          " ot.DocType as FromDocType, ot.ReceiptYear as FromReceiptYear, ot.ReceiptMonth as FromReceiptMonth, " & _
                                          " ot.ReceiptID as FromReceiptID, ot.DocumentTypeHeader as FromDocumentTypeHeader, " & _
                                          " ot.TransactionStatusID as FromTransactionStatusID, ot.SaleDate as FromSaleDate, " & _
                                          " 0 as ToDocType, 0 as ToReceiptYear, 0 as ToReceiptMonth, 0 as ToReceiptID, '' as ToDocumentTypeHeader, " & _
                                          " 0 as ToTransactionStatusID, NULL as ToSaleDate, dt.HistoryNote, ot.PayTypeName, '' as ToPayTypeName From DeleteOrderTemp" & posComID & " dt, MoveTransactionDetailTemp" & posComID & " ot, " & _
                                          " TableNo t Where dt.TransactionID = ot.TransactionID AND dt.ComputerID = ot.ComputerID AND " & _
                                          " dt.TableID = t.TableID AND dt.TableID <> 0 Order By dt.DeleteDateTime, dt.HistoryID "
               ' Only rows whose TableID is non-zero and found in TableNo. Rows with TableID 0 are
               ' handled by the next insert.
               DBUtil.sqlExecute(strSql, objCnn)


               strSql = "Insert INTO GenerateHistoryReportTemp" & posComID & "(TransactionID, ComputerID, TableName, " & _
                                         " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
                                         " MoveDateTime, MoveComputerID, FrontFunctionID, ProductName, OrderAmount, MoveAmount, " & _
                                         " ToTransactionOriginalAmount, ProductPrice, OrderDateTime, " & _
                                          " FromDocType, FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " & _
                                          " FromTransactionStatusID, FromSaleDate, ToDocType, " & _
                                           " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " & _
                                           " ToTransactionStatusID, ToSaleDate, HistoryNote, FromPayTypeName, ToPayTypeName) Select " & _
                                           " dt.TransactionID, dt.ComputerID, '' as TableName, 0 as ToTransactionID, 0 as ToComputerID, " & _
                                           " '' as ToTableName, dt.DeleteStaffCode, dt.DeleteStaffFirstName, dt.DeleteStaffLastName, " & _
                                           " dt.DeleteDateTime, dt.DeleteComputerID, dt.FrontFunctionID, dt.ProductName, OrderAmount, DeleteAmount as MoveAmount,  " & _
                                           " OrderAmount as ToTransactionOriginalAmount, dt.ProductPrice, dt.OrderDateTime, " & _
                                          " ot.DocType as FromDocType, ot.ReceiptYear as FromReceiptYear, ot.ReceiptMonth as FromReceiptMonth, " & _
                                          " ot.ReceiptID as FromReceiptID, ot.DocumentTypeHeader as FromDocumentTypeHeader, " & _
                                          " ot.TransactionStatusID as FromTransactionStatusID, ot.SaleDate as FromSaleDate, " & _
                                          " 0 as ToDocType, 0 as ToReceiptYear, 0 as ToReceiptMonth, 0 as ToReceiptID, '' as ToDocumentTypeHeader, " & _
                                          " 0 as ToTransactionStatusID, NULL as ToSaleDate, dt.HistoryNote, ot.PayTypeName, '' as ToPayTypeName From DeleteOrderTemp" & posComID & " dt, MoveTransactionDetailTemp" & posComID & " ot " & _
                                          "Where dt.TransactionID = ot.TransactionID AND dt.ComputerID = ot.ComputerID AND " & _
                                          " dt.TableID = 0 Order By dt.DeleteDateTime, dt.HistoryID "
               ' Rows with TableID 0 get an empty table name and no TableNo join. Together with
               ' the insert above, every delete row whose TableID is 0 or present in TableNo is
               ' included once.
               DBUtil.sqlExecute(strSql, objCnn)

           End If

           ' The inner join to FrontFunctionDescription, with DisplayInReport > 0, hides codes
           ' that have no description or are not shown in reports. ComputerName is a left join, so
           ' rows without a matching or filled MoveComputerID still appear.
           strSql = "Select g.*, ff.*, c.ComputerName From GenerateHistoryReportTemp" & posComID & " g " & _
                   "JOIN FrontFunctionDescription ff ON g.FrontFunctionID = ff.FrontFunctionID  " & _
                   "LEFT OUTER JOIN ComputerName c ON c.ComputerID = g.MoveComputerID " & _
                   "Where ff.DisplayInReport > 0  " & _
                   "Order by MoveDateTime, HistoryOrder "
           dtTest = DBUtil.List(strSql, objCnn)

           ' Assigning to the function name sets the return value. Execution continues through the
           ' output setup and table cleanup below before the function returns.
           CreateAllHistoryOfOrderReport = dtTest

       Else

           ' Summary mode skips the receipt tables and counts captured history rows per ShopID and
           ' FrontFunctionID, using only codes shown in reports. At least one view flag must be
           ' set, because otherwise the statement would hold nothing but the Order By clause.
           strSql = ""
           If viewMoveTable Then
               strSql = "Select g.ShopID, g.FrontFunctionID, Count(*) as NumberFrontFunction From MoveTableTemp" & posComID & " g, FrontFunctionDescription ff " & _
                   "Where g.FrontFunctionID = ff.FrontFunctionID AND ff.DisplayInReport > 0 " & _
                   "Group By g.ShopID, g.FrontFunctionID "
           End If
           If viewMoveOrder Then
               ' " UNION " is inserted only between two selects. Order By is appended once after
               ' the last select, so it sorts the combined result.
               If strSql <> "" Then strSql = strSql & " UNION "
               strSql = strSql & "Select g.ShopID, g.FrontFunctionID, Count(*) as NumberFrontFunction From MoveOrderTemp" & posComID & " g, FrontFunctionDescription ff " & _
                   "Where g.FrontFunctionID = ff.FrontFunctionID AND ff.DisplayInReport > 0 " & _
                   "Group By g.ShopID, g.FrontFunctionID "
           End If
           If viewDeleteOrder Then
               If strSql <> "" Then strSql = strSql & " UNION "
               strSql = strSql & "Select g.ShopID, g.FrontFunctionID, Count(*) as NumberFrontFunction From DeleteOrderTemp" & posComID & " g, FrontFunctionDescription ff " & _
                   "Where g.FrontFunctionID = ff.FrontFunctionID AND ff.DisplayInReport > 0 " & _
                   "Group By g.ShopID, g.FrontFunctionID "
           End If
           strSql = strSql & "Order By ShopID, FrontFunctionID "
           dtTest = DBUtil.List(strSql, objCnn)

           CreateAllHistoryOfOrderReport = dtTest

       End If

       ' Both ByRef tables are replaced with new empty tables on every call. Detail mode therefore
       ' hands back empty tables, and only summary mode fills them.
       dtFrontFunctionColumn = New DataTable()
       dtShopData = New DataTable()

       If isForSummaryData Then

           dtFrontFunctionColumn = New DataTable()
           dtFrontFunctionColumn.Columns.Add("FrontFunctionID", Type.GetType("System.Int32"))
           dtFrontFunctionColumn.Columns.Add("FrontFunctionColumn", Type.GetType("System.String"))

           ' langID 2 selects the Description_TH column; every other value falls back to
           ' Description. Both are aliased to FrontFunctionColumn, so the copy loop below reads
           ' the same name either way.
           If langID = 2 Then
               historyFieldText = " Description_TH As FrontFunctionColumn"
           Else
               historyFieldText = " Description As FrontFunctionColumn "
           End If

           ' One query runs per enabled section, in the order move table, move order, delete. The
           ' code lists of the sections never share an ID, so each description appears at most
           ' once. DisplayInReport IN (1,2) is narrower than the > 0 used by the count queries.
           For i = 0 To arrFrontFunctionID.Length - 1

               strSql = "Select FrontFunctionID, " & historyFieldText & " From FrontFunctionDescription Where DisplayInReport IN (1,2) AND FrontFunctionID IN (" & arrFrontFunctionID(i) & ") "
               dtShopLevelPro = DBUtil.List(strSql, objCnn)

               For j = 0 To dtShopLevelPro.Rows.Count - 1
                   newRow = dtFrontFunctionColumn.NewRow()
                   newRow("FrontFunctionID") = dtShopLevelPro.Rows(j)("FrontFunctionID")
                   ' A null description becomes an empty string before it is copied, so every
                   ' caption cell in the returned table holds a string.
                   If IsDBNull(dtShopLevelPro.Rows(j)("FrontFunctionColumn")) Then
                       dtShopLevelPro.Rows(j)("FrontFunctionColumn") = ""
                   End If
                   newRow("FrontFunctionColumn") = dtShopLevelPro.Rows(j)("FrontFunctionColumn")
                   dtFrontFunctionColumn.Rows.Add(newRow)
               Next

           Next

           'Select ShopData
           strSql = "Select ProductLevelID, ProductLevelCode, ProductLevelName From ProductLevel " & _
                                   "Where ProductLevelID IN (" & groupOfShopID & ") Order By ProductLevelOrder, ProductLevelName "
           ' The shop IDs are matched against ProductLevelID. Rows come back ordered by
           ' ProductLevelOrder and then by name.
           dtShopData = DBUtil.List(strSql, objCnn)
       End If

       ' Drop If Exists tolerates tables that this call never created, such as the receipt tables
       ' in summary mode. Each section also drops its tables before creating them, so tables left
       ' by an earlier call with other flags do not affect later runs.
       strSql = "Drop Table If Exists GenerateHistoryReportTemp" & posComID & ";"
       DBUtil.sqlExecute(strSql, objCnn)

       strSql = "Drop Table If Exists SelectTransactionTemp" & posComID & ";"
       DBUtil.sqlExecute(strSql, objCnn)

       ' Section tables are dropped only when their section ran. A table created by an earlier
       ' call with that flag on stays until a later call with the same flag drops and recreates
       ' it.
       If viewMoveTable Then
           strSql = "Drop Table If Exists MoveTableTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)
       End If

       If viewMoveOrder Then
           strSql = "Drop Table If Exists MoveOrderDetailTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)

           strSql = "Drop Table If Exists MoveOrderTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)
       End If

       ' These three tables are dropped unconditionally, even in summary mode where this call
       ' never created them.
       strSql = "Drop Table If Exists MoveTransactionDetailTemp" & posComID & ";"
       DBUtil.sqlExecute(strSql, objCnn)

       strSql = "Drop Table If Exists MoveTransTemp" & posComID & ";"
       DBUtil.sqlExecute(strSql, objCnn)

       strSql = "Drop Table If Exists MoveTransactionPayDetailTemp" & posComID & ";"
       DBUtil.sqlExecute(strSql, objCnn)

       If viewDeleteOrder Then
           strSql = "Drop Table If Exists DeleteOrderTemp" & posComID & ";"
           DBUtil.sqlExecute(strSql, objCnn)
       End If

   End Function

End Class
