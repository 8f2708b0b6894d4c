Imports POSTypeClass.CFrontTypeClass
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl
Imports POSDBSQLFront.CFrontReportSQL
Imports POSOPOSPrintUtil
Imports PrintUtilNET
Imports pRoMiSeUtil.CLanguage
Partial Class FrontReportSQL
    ''' <summary>
    ''' Builds the order history report in stages. It picks the transactions to inspect, copies
    ''' their move-table, move-order and delete history into work tables, and widens the transaction
    ''' set to every source and destination those rows touch. It then looks up receipt details for
    ''' each of those transactions, merges everything into one table, reads that table sorted by
    ''' time, and drops all work tables before returning. Every work table name ends in posComID, so
    ''' calls with different posComID values never share tables, while two calls with the same value
    ''' do.
    ''' </summary>
    Public Function CreateHistoryOfOrderReport2(ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal startSaleDate As String, ByVal endSaleDate As String, ByVal transID As Integer, ByVal transComID As Integer, ByVal fSystemType As Integer, ByVal posComID As String, ByVal viewMoveTable As Boolean, ByVal viewMoveOrder As Boolean, ByVal viewDeleteOrder As Boolean) As DataTable
        Dim result As DataTable
        Dim SQL As String
        Dim SQLAddCloseComputerID As String
        ' WhereCondation first holds the optional SaleDate bounds. From the move-table step on it
        ' is overwritten with the join condition that ties history rows to the selected
        ' transactions.
        Dim WhereCondation As String = ""
        Dim array() As String
        ' The date strings are appended with no quoting, so the caller must pass text that is
        ' already a valid SQL value. An empty string drops that bound, and if both are empty every
        ' transaction of the shop is selected.
        If startSaleDate <> "" Then
            WhereCondation = " AND SaleDate >= " & startSaleDate & " "
        End If
        If endSaleDate <> "" Then
            WhereCondation = WhereCondation & " AND SaleDate <= " & endSaleDate & " "
        End If

        ' Dropping and then creating the table makes the run start empty, even when an earlier
        ' call with the same posComID stopped before its cleanup at the end.
        SQL = "Drop Table If Exists SelectTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)

        SQL = "Create Table If Not Exists SelectTransactionTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL); "
        DBUtil.sqlExecute(SQL, objCnn)

        ' A transID of 0 selects by shop and date range from both OrderTransaction and
        ' OrderTransactionFront. Any other value selects just the pair transID/transComID, and
        ' shopID and the dates are then ignored.
        If transID = 0 Then
            array = New String() {"Insert INTO SelectTransactionTemp", posComID, " Select TransactionID, ComputerID From OrderTransaction Where ShopID = ", CStr(shopID), WhereCondation}
            SQL = String.Concat(array)
            DBUtil.sqlExecute(SQL, objCnn)
            array = New String() {"Insert INTO SelectTransactionTemp", posComID, " Select TransactionID, ComputerID From OrderTransactionFront Where ShopID = ", CStr(shopID), WhereCondation}
            SQL = String.Concat(array)
            DBUtil.sqlExecute(SQL, objCnn)
        Else
            array = New String() {"Insert INTO SelectTransactionTemp", posComID, " VALUES(", CStr(transID), ", ", CStr(transComID), ")"}
            SQL = String.Concat(array)
            DBUtil.sqlExecute(SQL, objCnn)
        End If

        ' MoveTableTemp is created even when viewMoveTable is False, because the final merge
        ' always reads it. An empty table simply adds no rows.
        SQL = "Drop Table If Exists MoveTableTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)
        SQL = "Create Table If Not Exists MoveTableTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, TableID int NOT NULL, " & _
              " TableName varchar(100), ToTransactionID int NOT NULL, ToComputerID int NOT NULL, " & _
              " ToTableID int NOT NULL, ToTableName varchar(100), MoveStaffID int NOT NULL, " & _
              " MoveStaffCode varchar(20) NULL, MoveStaffFirstName varchar(50), MoveStaffLastName varchar(50), " & _
              " MoveDateTime datetime, FrontFunctionID int NOT NULL, HistoryNote text NULL); "
        DBUtil.sqlExecute(SQL, objCnn)


        If viewMoveTable = True Then
            ' When one transaction is chosen, a move matches whether that transaction is the
            ' source or the destination, so tables moved into it are listed too. In range mode
            ' only moves whose source is in the selection match.
            If transID > 0 Then
                WhereCondation = "((ot.TransactionID = hmt.TransactionID AND ot.ComputerID = hmt.ComputerID) OR (ot.TransactionID = hmt.ToTransactionID AND ot.ComputerID = hmt.ToComputerID))"
            Else
                WhereCondation = "ot.TransactionID = hmt.TransactionID AND ot.ComputerID = hmt.ComputerID"
            End If

            ' Inner joins to Staffs and to TableNo for both ends drop any move whose staff, source
            ' table or destination table has no matching row.
            array = New String() {"Insert INTO MoveTableTemp", posComID, " Select hmt.TransactionID, hmt.ComputerID, hmt.TableID, t1.TableName, hmt.ToTransactionID, " & _
                                  " hmt.ToComputerID, hmt.ToTableID, t2.TableName, hmt.MoveStaffID, s.StaffCode, " & _
                                  " s.StaffFirstName, s.StaffLastName, hmt.MoveDateTime, hmt.FrontFunctionID, hmt.HistoryNote From SelectTransactionTemp", posComID, " ot, HistoryOfMoveTable hmt, Staffs s, " & _
                                  " TableNo t1, TableNo t2 Where ", WhereCondation, " AND  s.StaffID = hmt.MoveStaffID AND t1.TableID = hmt.TableID AND t2.TableID = hmt.ToTableID "}
            SQL = String.Concat(array)
            DBUtil.sqlExecute(SQL, objCnn)
        End If

        SQL = "Drop Table If Exists MoveOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)
        ' MoveOrderTemp, like MoveTableTemp, must exist even when viewMoveOrder is False, because
        ' the final merge selects from it regardless of the flags.
        SQL = "Create Table If Not Exists MoveOrderTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, TableID int NOT NULL, ProductID int NOT NULL, " & _
              " ProductName varchar(100), OrderAmount decimal(18,4), ToTransactionID int NOT NULL, " & _
              " ToComputerID int NOT NULL, ToTableID int NOT NULL, MoveAmount decimal(18,4), MoveStaffID int NOT NULL, " & _
              " MoveStaffCode varchar(20) NULL, MoveStaffFirstName varchar(50), MoveStaffLastName varchar(50), " & _
              " MoveDateTime datetime, FrontFunctionID int NOT NULL, HistoryNote text NULL); "
        DBUtil.sqlExecute(SQL, objCnn)

        If viewMoveOrder = True Then
            ' The same two-way match as for moves: a single transaction also picks up orders moved
            ' into it, while range mode only picks up orders moved out of the selected
            ' transactions.
            If transID > 0 Then
                WhereCondation = "((ot.TransactionID = hmo.TransactionID AND ot.ComputerID = hmo.ComputerID) OR (ot.TransactionID = hmo.ToTransactionID AND ot.ComputerID = hmo.ToComputerID))"
            Else
                WhereCondation = "ot.TransactionID = hmo.TransactionID AND ot.ComputerID = hmo.ComputerID"
            End If
            ' Rows with a real ProductID take their name from Products, and the inner join drops
            ' any row whose product is missing. Only FrontFunctionID values 10 and 13 are copied.
            array = New String() {"Insert INTO MoveOrderTemp", posComID, " Select hmo.TransactionID, hmo.ComputerID, hmo.TableID, hmo.ProductID, p.ProductName, " & _
                                  " hmo.OrderAmount, hmo.ToTransactionID, hmo.ToComputerID, hmo.ToTableID, hmo.MoveAmount, " & _
                                  " hmo.MoveStaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hmo.MoveDateTime, " & _
                                  " hmo.FrontFunctionID, hmo.HistoryNote From SelectTransactionTemp", posComID, " ot, HistoryOfMoveOrderDetail hmo, " & _
                                  " Staffs s, Products p Where ", WhereCondation, " AND  s.StaffID = hmo.MoveStaffID AND " & _
                                  "p.ProductID = hmo.ProductID AND hmo.ProductID <> 0 AND " & _
                                  " hmo.FrontFunctionID IN (10,13) "}
            SQL = String.Concat(array)
            DBUtil.sqlExecute(SQL, objCnn)

            ' Rows with ProductID 0 have no Products row to join, so the name comes from the
            ' history row's OtherProductName. Together the two inserts split the history on
            ' ProductID = 0 versus non-zero, so no row is copied twice.
            array = New String() {"Insert INTO MoveOrderTemp", posComID, " Select hmo.TransactionID, hmo.ComputerID, hmo.TableID, hmo.ProductID, hmo.OtherProductName, " & _
                                  " hmo.OrderAmount, hmo.ToTransactionID, hmo.ToComputerID, hmo.ToTableID, hmo.MoveAmount, " & _
                                  " hmo.MoveStaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hmo.MoveDateTime, " & _
                                  " hmo.FrontFunctionID, hmo.HistoryNote From SelectTransactionTemp", posComID, " ot, HistoryOfMoveOrderDetail hmo, " & _
                                  " Staffs s Where ", WhereCondation, " AND  s.StaffID = hmo.MoveStaffID AND " & _
                                  "hmo.ProductID = 0 AND " & _
                                  " hmo.FrontFunctionID IN (10,13) "}
            SQL = String.Concat(array)
            DBUtil.sqlExecute(SQL, objCnn)
        End If

        SQL = "Drop Table If Exists DeleteOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)
        ' DeleteOrderTemp also always exists so the final merge can read it. Its DeleteAmount is
        ' filled from the history OrderAmount, and its DeleteDateTime from ChangeDateTime.
        SQL = "Create Table If Not Exists DeleteOrderTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, TableID int NOT NULL, ProductID int NOT NULL, " & _
              " ProductName varchar(100), DeleteAmount decimal(10,4) NOT NULL, DeleteStaffID int NOT NULL, " & _
              " DeleteStaffCode varchar(20) NULL, DeleteStaffFirstName varchar(50), DeleteStaffLastName varchar(50), " & _
              " DeleteDateTime datetime, FrontFunctionID int NOT NULL, HistoryNote text NULL); "
        DBUtil.sqlExecute(SQL, objCnn)

        If viewDeleteOrder = True Then
            ' Deletes are matched only on the source transaction, in both selection modes. Only
            ' FrontFunctionID 1, 6, 7, 27 and 28 are kept, and a row whose staff is missing from
            ' Staffs is dropped.
            array = New String() {"Insert INTO DeleteOrderTemp", posComID, " Select hcs.TransactionID, hcs.ComputerID, hcs.TableID, hcs.ProductID, hcs.ProductName, " & _
                                  " hcs.OrderAmount, hcs.StaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hcs.ChangeDateTime, " & _
                                  " hcs.FrontFunctionID, hcs.HistoryNote From SelectTransactionTemp", posComID, " ot, HistoryOfChangeDetailSubmitOrder hcs, Staffs s Where ot.TransactionID = hcs.TransactionID AND ot.ComputerID = hcs.ComputerID AND " & _
                                  " s.StaffID = hcs.StaffID AND hcs.FrontFunctionID IN (1,6,7,27,28) "}
            SQL = String.Concat(array)
            DBUtil.sqlExecute(SQL, objCnn)
        End If

        ' The selection is emptied and refilled with every transaction that the collected history
        ' mentions, covering both ends of each move. This lets receipt details be found for the
        ' destination side as well. If all three view flags are False, it stays empty and the
        ' report comes back with no rows.
        SQL = "Delete From SelectTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)
        If viewMoveTable = True Then
            ' Moves add both their source pair and their destination pair. A move from transaction
            ' 5/1 to 9/2 adds (5,1) and (9,2).
            SQL = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From MoveTableTemp" & posComID
            DBUtil.sqlExecute(SQL, objCnn)
            SQL = "Insert INTO SelectTransactionTemp" & posComID & " Select ToTransactionID, ToComputerID From MoveTableTemp" & posComID
            DBUtil.sqlExecute(SQL, objCnn)
        End If

        If viewMoveOrder = True Then
            SQL = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From MoveOrderTemp" & posComID
            DBUtil.sqlExecute(SQL, objCnn)
            SQL = "Insert INTO SelectTransactionTemp" & posComID & " Select ToTransactionID, ToComputerID From MoveOrderTemp" & posComID
            DBUtil.sqlExecute(SQL, objCnn)
        End If

        If viewDeleteOrder = True Then
            SQL = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From DeleteOrderTemp" & posComID
            DBUtil.sqlExecute(SQL, objCnn)
        End If

        ' MoveTransTemp keeps each pair only once. A pair listed several times above, such as the
        ' source of two moves, would otherwise get several detail rows, and every later join would
        ' repeat its history lines.
        SQL = "Drop Table If Exists MoveTransTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)
        SQL = "Create Table If Not Exists MoveTransTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL); "
        DBUtil.sqlExecute(SQL, objCnn)

        SQL = "Insert INTO MoveTransTemp" & posComID & " Select Distinct TransactionID, ComputerID From SelectTransactionTemp" & posComID
        DBUtil.sqlExecute(SQL, objCnn)

        SQL = "Drop Table If Exists MoveTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)
        SQL = "Create Table If Not Exists MoveTransactionDetailTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, DocType int NOT NULL, " & _
              " ReceiptYear int NOT NULL, ReceiptMonth tinyint NOT NULL, ReceiptID int NOT NULL, " & _
              " DocumentTypeHeader varchar(20) NULL, TransactionStatusID int NOT NULL, SaleDate Date NULL, " & _
              " ShopID int NOT NULL); "
        DBUtil.sqlExecute(SQL, objCnn)
        ' Each final insert joins this table once or twice on TransactionID and ComputerID, so it
        ' is indexed on that pair.
        SQL = "ALTER TABLE MoveTransactionDetailTemp" & posComID & " ADD INDEX MoveTransDetailIndex (TransactionID, ComputerID);"
        DBUtil.sqlExecute(SQL, objCnn)

        ' fSystemType decides which DocumentType rows may supply the header for receipted
        ' transactions. With 0, only rows with ComputerID 0 are used. With 1, only rows matching
        ' the transaction's CloseComputerID are used. Any other value adds no condition at all.
        If fSystemType = 0 Then 'Front Computer
            SQLAddCloseComputerID = " AND dt.ComputerID = 0 "
        ElseIf fSystemType = 1 Then 'Back Office
            SQLAddCloseComputerID = " AND dt.ComputerID = ot.CloseComputerID "
        Else
            SQLAddCloseComputerID = " " '2 is show everything
        End If

        ' Transactions with a receipt (ReceiptID <> 0) take their header from DocumentType,
        ' limited to ShopID 0 and LangID 1. If no DocumentType row passes these conditions, the
        ' transaction gets no detail row, and its history is dropped by the inner joins below.
        array = New String() {"Insert INTO MoveTransactionDetailTemp", posComID, " Select mt.TransactionID, mt.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                              " ot.ReceiptID, dt.DocumentTypeHeader, ot.TransactionStatusID, ot.SaleDate, ot.ShopID From MoveTransTemp", posComID, " mt, OrderTransaction ot, DocumentType dt Where mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID AND " & _
                              " ot.DocType = dt.DocumentTypeID AND dt.ShopID = 0 AND dt.LangID = 1 ", SQLAddCloseComputerID, " AND ot.ReceiptID <> 0 "}
        SQL = String.Concat(array)
        DBUtil.sqlExecute(SQL, objCnn)

        ' Transactions without a receipt (ReceiptID = 0) are added with an empty header and no
        ' DocumentType lookup, so fSystemType has no effect on them.
        array = New String() {"Insert INTO MoveTransactionDetailTemp", posComID, " Select mt.TransactionID, mt.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                              " ot.ReceiptID, '', ot.TransactionStatusID, ot.SaleDate, ot.ShopID From MoveTransTemp", posComID, " mt, OrderTransaction ot Where mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID AND " & _
                              " ot.ReceiptID = 0 "}
        SQL = String.Concat(array)
        DBUtil.sqlExecute(SQL, objCnn)


        ' Pairs with no OrderTransaction row at all get a placeholder row, so their history still
        ' joins: all numbers 0, status -1, SaleDate NULL. For example, pair 55/3 found only in
        ' OrderTransactionFront becomes (55,3,0,0,0,0,'',-1,NULL,0). Only OrderTransaction is
        ' looked up in these three inserts.
        array = New String() {"Insert INTO MoveTransactionDetailTemp", posComID, " Select mt.TransactionID, mt.ComputerID, 0,0,0,0, '', -1, NULL, 0 From MoveTransTemp", posComID, " mt LEFT OUTER JOIN OrderTransaction ot ON " & _
                              " mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID Where ot.TransactionID Is NULL "}
        SQL = String.Concat(array)
        DBUtil.sqlExecute(SQL, objCnn)

        SQL = "Drop Table If Exists GenerateHistoryReportTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)
        ' One row layout holds all three kinds of history. Table moves leave ProductName empty and
        ' set both amounts to 0. Deletes zero out the destination transaction, the To receipt
        ' columns and ToTableName.
        SQL = "Create Table If Not Exists GenerateHistoryReportTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, TableName varchar(100) NULL, " & _
              " ToTransactionID int NOT NULL, ToComputerID int NOT NULL, ToTableName varchar(100) NULL, " & _
              " MoveStaffCode varchar(50) NULL, MoveStaffFirstName varchar(100) NULL, " & _
              " MoveStaffLastName varchar(100), MoveDateTime datetime NULL, FrontFunctionID int NOT NULL, " & _
              " ProductName varchar(100), OrderAmount decimal(18,4), MoveAmount decimal(18,4), " & _
              " FromDocType int NOT NULL, FromReceiptYear int NOT NULL, FromReceiptMonth tinyint NOT NULL, " & _
              " FromReceiptID int NOT NULL, " & _
              " FromDocumentTypeHeader varchar(20), FromTransactionStatusID tinyint, FromSaleDate date NULL, " & _
              " ToDocType int NOT NULL, ToReceiptYear int NOT NULL, ToReceiptMonth tinyint NOT NULL, " & _
              " ToReceiptID int NOT NULL, " & _
              " ToDocumentTypeHeader varchar(20), ToTransactionStatusID tinyint, ToSaleDate date NULL, " & _
              " FrontFunctionCode varchar(10) NULL, HistoryNote text NULL); "
        DBUtil.sqlExecute(SQL, objCnn)

        'MoveOrder Table
        array = New String() {"Insert INTO GenerateHistoryReportTemp", posComID, "(TransactionID, ComputerID, TableName, " & _
              " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
              " MoveDateTime, FrontFunctionID, ProductName, OrderAmount, MoveAmount, FromDocType, " & _
              " FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " & _
              " FromTransactionStatusID, FromSaleDate, ToDocType, " & _
              " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " & _
              " ToTransactionStatusID, ToSaleDate, FrontFunctionCode, HistoryNote) Select " & _
              " mt.TransactionID, mt.ComputerID, t1.TableName, mt.ToTransactionID, mt.ToComputerID, " & _
              " t2.TableName as ToTableName, mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, " & _
              " mt.MoveDateTime, mt.FrontFunctionID, mt.ProductName, mt.OrderAmount, mt.MoveAmount, " & _
              " ot1.DocType as FromDocType, ot1.ReceiptYear as FromReceiptYear, ot1.ReceiptMonth as FromReceiptMonth, " & _
              " ot1.ReceiptID as FromReceiptID, ot1.DocumentTypeHeader as FromDocumentTypeHeader, " & _
              " ot1.TransactionStatusID as FromTransactionStatusID, ot1.SaleDate as FromSaleDate, " & _
              " ot2.DocType as ToDocType, ot2.ReceiptYear as ToReceiptYear, ot2.ReceiptMonth as ToReceiptMonth, " & _
              " ot2.ReceiptID as ToReceiptID, ot2.DocumentTypeHeader as ToDocumentTypeHeader, " & _
              " ot2.TransactionStatusID as ToTransactionStatusID, ot2.SaleDate as ToSaleDate, ff.FrontFunctionCode, " & _
              " mt.HistoryNote From MoveOrderTemp", posComID, " mt, MoveTransactionDetailTemp", posComID, " ot1, " & _
              " TableNo t1, TableNo t2, MoveTransactionDetailTemp", posComID, " ot2, FrontFunctionDescription ff Where mt.TransactionID = ot1.TransactionID AND mt.ComputerID = ot1.ComputerID AND " & _
              " t1.TableID = mt.TableID AND t2.TableID = mt.ToTableID AND mt.TableID <> 0 AND mt.ToTableID <> 0 AND " & _
              " mt.ToTransactionID = ot2.TransactionID AND mt.ToComputerID = ot2.ComputerID AND " & _
              " ff.FrontFunctionID = mt.FrontFunctionID "}
        ' Moved orders where both TableID and ToTableID are non-zero get both table names from
        ' TableNo. Each row also needs detail rows for its source (ot1) and its destination (ot2),
        ' plus a FrontFunctionDescription row for its function, or it is left out.
        SQL = String.Concat(array)
        DBUtil.sqlExecute(SQL, objCnn)

        ' Moved orders where either table ID is 0 are written with both table names blank, with no
        ' TableNo lookup. Together with the previous insert, this splits MoveOrderTemp on the
        ' table IDs, so each row can be written at most once.
        array = New String() {"Insert INTO GenerateHistoryReportTemp", posComID, "(TransactionID, ComputerID, TableName, " & _
              " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
              " MoveDateTime, FrontFunctionID, ProductName, OrderAmount, MoveAmount, FromDocType, " & _
              " FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " & _
              " FromTransactionStatusID, FromSaleDate, ToDocType, " & _
              " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " & _
              " ToTransactionStatusID, ToSaleDate, FrontFunctionCode, HistoryNote) Select " & _
              " mt.TransactionID, mt.ComputerID, '', mt.ToTransactionID, mt.ToComputerID, '' as ToTableName, " & _
              "mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, " & _
              " mt.MoveDateTime, mt.FrontFunctionID, mt.ProductName, mt.OrderAmount, mt.MoveAmount, " & _
              " ot1.DocType as FromDocType, ot1.ReceiptYear as FromReceiptYear, ot1.ReceiptMonth as FromReceiptMonth, " & _
              " ot1.ReceiptID as FromReceiptID, ot1.DocumentTypeHeader as FromDocumentTypeHeader, " & _
              " ot1.TransactionStatusID as FromTransactionStatusID, ot1.SaleDate as FromSaleDate, " & _
              " ot2.DocType as ToDocType, ot2.ReceiptYear as ToReceiptYear, ot2.ReceiptMonth as ToReceiptMonth, " & _
              " ot2.ReceiptID as ToReceiptID, ot2.DocumentTypeHeader as ToDocumentTypeHeader, " & _
              " ot2.TransactionStatusID as ToTransactionStatusID, ot2.SaleDate as ToSaleDate, ff.FrontFunctionCode, " & _
              " mt.HistoryNote From MoveOrderTemp", posComID, " mt, MoveTransactionDetailTemp", posComID, " ot1, " & _
              " MoveTransactionDetailTemp", posComID, " ot2, FrontFunctionDescription ff Where mt.TransactionID = ot1.TransactionID AND mt.ComputerID = ot1.ComputerID AND " & _
              " (mt.TableID = 0 OR mt.ToTableID = 0) AND mt.ToTransactionID = ot2.TransactionID AND " & _
              " mt.ToComputerID = ot2.ComputerID AND ff.FrontFunctionID = mt.FrontFunctionID "}
        SQL = String.Concat(array)
        DBUtil.sqlExecute(SQL, objCnn)

        'Movetable table
        array = New String() {"Insert INTO GenerateHistoryReportTemp", posComID, "(TransactionID, ComputerID, TableName, " & _
              " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
              " MoveDateTime, FrontFunctionID, ProductName, OrderAmount, MoveAmount, FromDocType, " & _
              " FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " & _
              " FromTransactionStatusID, FromSaleDate, ToDocType, " & _
              " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " & _
              " ToTransactionStatusID, ToSaleDate, FrontFunctionCode, HistoryNote) Select" & _
              " mt.TransactionID, mt.ComputerID, mt.TableName, mt.ToTransactionID, mt.ToComputerID," & _
              " mt.ToTableName, mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, mt.MoveDateTime, " & _
              " mt.FrontFunctionID, '' as ProductName, 0 as OrderAmount, 0 as MoveAmount, " & _
              "  ot1.DocType as FromDocType, ot1.ReceiptYear as FromReceiptYear, ot1.ReceiptMonth as FromReceiptMonth, " & _
              " ot1.ReceiptID as FromReceiptID, ot1.DocumentTypeHeader as FromDocumentTypeHeader, " & _
              " ot1.TransactionStatusID as FromTransactionStatusID, ot1.SaleDate as FromSaleDate, " & _
              " ot2.DocType as ToDocType, ot2.ReceiptYear as ToReceiptYear, ot2.ReceiptMonth as ToReceiptMonth, " & _
              " ot2.ReceiptID as ToReceiptID, ot2.DocumentTypeHeader as ToDocumentTypeHeader, " & _
              " ot2.TransactionStatusID as ToTransactionStatusID, ot2.SaleDate as ToSaleDate, ff.FrontFunctionCode, " & _
              " mt.HistoryNote From MoveTableTemp", posComID, " mt, MoveTransactionDetailTemp", posComID, " ot1, " & _
              " MoveTransactionDetailTemp", posComID, " ot2, FrontFunctionDescription ff Where mt.TransactionID = ot1.TransactionID AND mt.ComputerID = ot1.ComputerID AND " & _
              " mt.ToTransactionID = ot2.TransactionID AND mt.ToComputerID = ot2.ComputerID AND " & _
              " ff.FrontFunctionID = mt.FrontFunctionID "}
        ' Table moves already carry both table names from when they were collected, so no TableNo
        ' join is needed here. Both ends must still have detail rows and the function must have a
        ' description.
        SQL = String.Concat(array)
        DBUtil.sqlExecute(SQL, objCnn)

        'Delete Order
        array = New String() {"Insert INTO GenerateHistoryReportTemp", posComID, "(TransactionID, ComputerID, TableName, " & _
              " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
              " MoveDateTime, FrontFunctionID, ProductName, OrderAmount, MoveAmount, FromDocType, " & _
              " FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " & _
              " FromTransactionStatusID, FromSaleDate, ToDocType, " & _
              " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " & _
              " ToTransactionStatusID, ToSaleDate, FrontFunctionCode, HistoryNote) Select" & _
              " dt.TransactionID, dt.ComputerID, t.TableName, 0 as ToTransactionID, 0 as ToComputerID, " & _
              " '' as ToTableName, dt.DeleteStaffCode, dt.DeleteStaffFirstName, dt.DeleteStaffLastName, " & _
              " dt.DeleteDateTime, dt.FrontFunctionID, dt.ProductName, DeleteAmount as OrderAmount, 0 as MoveAmount, " & _
              "  ot.DocType as FromDocType, ot.ReceiptYear as FromReceiptYear, ot.ReceiptMonth as FromReceiptMonth, " & _
              " ot.ReceiptID as FromReceiptID, ot.DocumentTypeHeader as FromDocumentTypeHeader, " & _
              " ot.TransactionStatusID as FromTransactionStatusID, ot.SaleDate as FromSaleDate, " & _
              " 0 as ToDocType, 0 as ToReceiptYear, 0 as ToReceiptMonth, 0 as ToReceiptID, '' as ToDocumentTypeHeader, " & _
              " 0 as ToTransactionStatusID, NULL as ToSaleDate, ff.FrontFunctionCode, " & _
              "dt.HistoryNote From DeleteOrderTemp", posComID, " dt, MoveTransactionDetailTemp", posComID, " ot, " & _
              " TableNo t, FrontFunctionDescription ff Where dt.TransactionID = ot.TransactionID AND dt.ComputerID = ot.ComputerID AND " & _
              " dt.TableID = t.TableID AND dt.TableID <> 0 AND " & _
              "ff.FrontFunctionID = dt.FrontFunctionID "}
        ' Deletes on a real table take the table name from TableNo. DeleteAmount is reported in
        ' the OrderAmount column, MoveAmount is 0, and the To columns are zero, empty or NULL,
        ' because a delete has no destination.
        SQL = String.Concat(array)
        DBUtil.sqlExecute(SQL, objCnn)

        ' Deletes with TableID 0 are written with a blank TableName. This pairs with the previous
        ' insert, so every DeleteOrderTemp row that has a detail row and a function description is
        ' written exactly once.
        array = New String() {"Insert INTO GenerateHistoryReportTemp", posComID, "(TransactionID, ComputerID, TableName, " & _
              " ToTransactionID, ToComputerID, ToTableName, MoveStaffCode, MoveStaffFirstName, MoveStaffLastName, " & _
              " MoveDateTime, FrontFunctionID, ProductName, OrderAmount, MoveAmount, FromDocType, " & _
              " FromReceiptYear, FromReceiptMonth, FromReceiptID, FromDocumentTypeHeader, " & _
              " FromTransactionStatusID, FromSaleDate, ToDocType, " & _
              " ToReceiptYear, ToReceiptMonth, ToReceiptID, ToDocumentTypeHeader, " & _
              " ToTransactionStatusID, ToSaleDate, FrontFunctionCode, HistoryNote) Select" & _
              " dt.TransactionID, dt.ComputerID, '' as TableName, 0 as ToTransactionID, 0 as ToComputerID, " & _
              " '' as ToTableName, dt.DeleteStaffCode, dt.DeleteStaffFirstName, dt.DeleteStaffLastName, " & _
              " dt.DeleteDateTime, dt.FrontFunctionID, dt.ProductName, DeleteAmount as OrderAmount, 0 as MoveAmount, " & _
              "  ot.DocType as FromDocType, ot.ReceiptYear as FromReceiptYear, ot.ReceiptMonth as FromReceiptMonth, " & _
              " ot.ReceiptID as FromReceiptID, ot.DocumentTypeHeader as FromDocumentTypeHeader, " & _
              " ot.TransactionStatusID as FromTransactionStatusID, ot.SaleDate as FromSaleDate, " & _
              " 0 as ToDocType, 0 as ToReceiptYear, 0 as ToReceiptMonth, 0 as ToReceiptID, '' as ToDocumentTypeHeader, " & _
              " 0 as ToTransactionStatusID, NULL as ToSaleDate, ff.FrontFunctionCode, " & _
              "dt.HistoryNote From DeleteOrderTemp", posComID, " dt, MoveTransactionDetailTemp", posComID, " ot, " & _
              " FrontFunctionDescription ff Where dt.TransactionID = ot.TransactionID AND dt.ComputerID = ot.ComputerID AND " & _
              " dt.TableID = 0 AND " & _
              "ff.FrontFunctionID = dt.FrontFunctionID "}
        SQL = String.Concat(array)
        DBUtil.sqlExecute(SQL, objCnn)

        ' Rows are sorted only by MoveDateTime, which holds the delete time for delete rows. Rows
        ' with equal times come back in no fixed order.
        SQL = "Select * From GenerateHistoryReportTemp" & posComID & " Order by MoveDateTime "

        ' The result is read before any table is dropped, because this query reads
        ' GenerateHistoryReportTemp.
        result = DBUtil.List(SQL, objCnn)
        ' Cleanup runs only on this normal path. If an earlier statement throws, the work tables
        ' stay in place until the next call with the same posComID drops them at its start.
        SQL = "Drop Table If Exists GenerateHistoryReportTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)

        SQL = "Drop Table If Exists SelectTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)

        SQL = "Drop Table If Exists MoveTableTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)

        SQL = "Drop Table If Exists MoveOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)

        SQL = "Drop Table If Exists MoveTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)

        SQL = "Drop Table If Exists MoveTransTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)

        SQL = "Drop Table If Exists DeleteOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(SQL, objCnn)

        Return result
    End Function
End Class
