Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl
Imports POSOPOSPrintUtil

''' <summary>
''' Builds and runs MySQL queries for a point-of-sale front end: reading one transaction's header,
''' table, staff, order lines, process, payment and print history, and producing data for the
''' move/delete/reprint history, sale-by-product, time-range, deposit listing and X/Z reports. All
''' SQL is composed as text and passed to the CDBUtil held in DBUtil, through List for reads and
''' sqlExecute for other statements, on the MySqlConnection each caller supplies. Many methods take
''' isTempTable to choose between the ...Front tables and the final tables of the same name. The
''' heavier methods stage rows in scratch tables whose names end with posComID, so two computers
''' sharing a database do not use one scratch table; they drop those tables at the start and again
''' at the end, and the steps between depend on running in order on that one connection.
''' </summary>
Friend Class DisplayOrderSQL
    ''' <summary>
    ''' The query helper set by the constructor; every method here sends its SQL through it, and
    ''' nothing else in the class changes it.
    ''' </summary>
    Private DBUtil As CDBUtil

    ''' <summary>
    ''' Stores the given CDBUtil as it is; there is no check for Nothing, so a missing helper
    ''' surfaces as an exception at the first query rather than here.
    ''' </summary>
    Public Sub New(ByVal newDBUtil As CDBUtil)
        DBUtil = newDBUtil
    End Sub

    ''' <summary>
    ''' Reads the header row of one transaction, which this class identifies everywhere by the
    ''' TransactionID and ComputerID pair; isTempTable True reads OrderTransactionFront, False reads
    ''' OrderTransaction.
    ''' </summary>
    Public Function GetTransactionDetail(ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal comID As Integer, _
                                         ByVal isTempTable As Boolean) As DataTable
        '***Usage To get the Transaction Detail from the Database
        '***Date Created 18/2/2008
        Dim strSQL As String
        strSQL = "Select * From "
        If isTempTable = True Then
            strSQL = strSQL & " OrderTransactionFront "
        Else
            strSQL = strSQL & " OrderTransaction "
        End If
        ' The spaces padding the table name keep words apart; transID 12 and comID 3 on the final
        ' table give "Select * From  OrderTransaction Where TransactionID = 12 AND ComputerID =
        ' 3", with the IDs written into the text as plain numbers.
        strSQL = strSQL & "Where TransactionID = " & transID & " AND ComputerID = " & comID
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Reads TableNo, not OrderTransaction, so what comes back is the TableNo row for tableID with
    ''' all its columns.
    ''' </summary>
    Public Function GetTransactionName(ByVal objCnn As MySqlConnection, ByVal tableID As Integer) As DataTable
        '***Usage To get the Table Detail from the Database
        '***Date Created 13/2/2008
        Dim strSQL As String
        strSQL = "Select * From TableNo Where TableID = " & tableID
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Reads the Staffs row for staffID with every column.
    ''' </summary>
    Public Function GetStaffDetail(ByVal objCnn As MySqlConnection, ByVal staffID As Integer) As DataTable
        '***Usage To get the Staff Detail from the Database
        '***Date Created 18/2/2008
        Dim strSQL As String
        strSQL = "Select * From Staffs Where StaffID = " & staffID
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Lists each order line of the transaction with the ordering staff's code and names, the
    ''' submit time and the name of the computer recorded in OrderComputerID.
    ''' </summary>
    Public Function DisplayOrderStaffAndSubmitTime(ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, _
                                                   ByVal isTempTable As Boolean) As DataTable
        '***Usage To get the Staff ID, Staff Code, Staff First Name and Staff Last Name from the Database and Submit Time
        '***Date Created 18/2/2008
        Dim strTempTableName As String
        Dim strSQL As String
        If isTempTable = True Then
            strTempTableName = " OrderDetailFront "
        Else
            strTempTableName = " OrderDetail "
        End If
        ' Both joins are LEFT OUTER, so a line whose OrderStaffID or OrderComputerID has no match
        ' still appears with NULL staff or computer columns. The filter uses od.ComputerID while
        ' the name is looked up by od.OrderComputerID, so the two can differ: a line with
        ' ComputerID 2 and OrderComputerID 5 is found with transComID 2 and shows computer 5's
        ' name.
        strSQL = "Select od.OrderDetailID, od.OrderStaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, " & _
                    " od.SubmitOrderDateTime, c.ComputerName From " & strTempTableName & " od LEFT OUTER JOIN Staffs s ON " & _
                    "od.OrderStaffID = s.StaffID " & _
                    " LEFT OUTER JOIN ComputerName c ON od.OrderComputerID = c.ComputerID " & _
                    "Where od.TransactionID = " & transID & " AND od.ComputerID = " & transComID
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Returns the process rows behind the transaction's order lines, limited to op.ProductLevelID
    ''' = shopID, with the finishing staff's code and names renamed Finish... so they do not collide
    ''' with same-named columns coming from op.*.
    ''' </summary>
    Public Function DisplayOrderProcessDetail(ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, _
                                               ByVal shopID As Integer, ByVal isTempTable As Boolean) As DataTable
        '***Date Created 18/2/2008
        Dim strSQL As String
        ' The two sources link differently: Front rows join OrderProcessDetailFront on ProcessID
        ' alone, final rows join OrderProcessDetail on TransactionID, ComputerID and OrderDetailID
        ' together. The staff join is LEFT OUTER, so a process row whose FinishStaffID matches no
        ' staff still appears with NULL Finish columns.
        If isTempTable = True Then
            strSQL = "Select od.OrderDetailID, od.TransactionID, od.ComputerID, op.*, " & _
                        " s.StaffCode as FinishStaffCode, s.StaffFirstName as FinishStaffFirstName, s.StaffLastName as FinishStaffLastName " & _
                        "From OrderDetailFront od JOIN OrderProcessDetailFront op ON od.ProcessID = op.ProcessID " & _
                        " LEFT OUTER JOIN Staffs s ON op.FinishStaffID = s.StaffID " & _
                        "Where  od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & _
                        " AND op.ProductLevelID = " & shopID
        Else
            strSQL = "Select od.OrderDetailID, od.TransactionID, od.ComputerID, op.*, " & _
                        " s.StaffCode as FinishStaffCode, s.StaffFirstName as FinishStaffFirstName, s.StaffLastName as FinishStaffLastName " & _
                        "From OrderDetail od JOIN OrderProcessDetail op ON od.TransactionID = op.TransactionID " & _
                        "AND od.ComputerID = op.ComputerID AND " & _
                        " od.OrderDetailID = op.OrderDetailID " & _
                        " LEFT OUTER JOIN Staffs s ON op.FinishStaffID = s.StaffID " & _
                        "Where od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & _
                        " AND op.ProductLevelID = " & shopID
        End If
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Same shape as GetTransactionDetail: every column of OrderBookRecordFront or OrderBookRecord
    ''' for the transaction pair, chosen by isTempTable.
    ''' </summary>
    Public Function DisplayOrderBookRecordDetail(ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, _
                                                  ByVal isTempTable As Boolean) As DataTable
        '***Date Created 27/6/2008
        Dim strSQL As String
        strSQL = "Select * "
        If isTempTable = True Then
            strSQL = strSQL & "From OrderBookRecordFront "
        Else
            strSQL = strSQL & "From OrderBookRecord "
        End If
        strSQL = strSQL & "Where TransactionID = " & transID & " AND ComputerID = " & transComID
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Same shape again, over OrderPrintNoRecordFront or OrderPrintNoRecord.
    ''' </summary>
    Public Function DisplayPrintNoRecordDetail(ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, _
                                                  ByVal isTempTable As Boolean) As DataTable
        '***Date Created 27/6/2008
        Dim strSQL As String
        strSQL = "Select * "
        If isTempTable = True Then
            strSQL = strSQL & "From OrderPrintNoRecordFront "
        Else
            strSQL = strSQL & "From OrderPrintNoRecord "
        End If
        strSQL = strSQL & "Where TransactionID = " & transID & " AND ComputerID = " & transComID
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Produces the display list for one transaction: each order line followed by its comments and,
    ''' for set types -3, 1, 6 and 7, its linked child items and their comments, numbered in display
    ''' order. The order is built row by row in the scratch table CurrentOrder&lt;posComID&gt;, then
    ''' joined back to the order detail table for amounts and prices, and the scratch table is
    ''' dropped before returning. langIDForProductName is a string here, and "0" means the base
    ''' ProductName column.
    ''' </summary>
    Public Function DisplayOrderDetail(ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, _
                                       ByVal isTempTable As Boolean, ByVal langIDForProductName As String, ByVal posComID As Integer) As DataTable
        '***Usage To get the Product Name, Product Group, Amount, Price, Total Price and Order Status from the Database
        '***Date Created 19/2/2008
        Dim dtOrderDetail, dtOrderCommentDetail, dtItemList As DataTable
        Dim intCount, intCount1, intCount2, intPosNo, k As Integer
        Dim strSQL, strTempTableName, strLangForProductName As String
        Dim strProductName, strProductNameAlias As String
        Dim arrSQL() As String

        If isTempTable = True Then
            strTempTableName = " OrderDetailFront "
        Else
            strTempTableName = " OrderDetail "
        End If

        ' For any value but "0" the name becomes an SQL expression that falls back to the base
        ' name when the language column is empty or NULL; "2" gives If ((p.ProductName2 = '' OR
        ' p.ProductName2 IS NULL), p.ProductName, p.ProductName2). The column name is built from
        ' the argument, so Products must have a column of that name or the queries using it fail.
        strLangForProductName = langIDForProductName
        If strLangForProductName = "0" Then
            strProductNameAlias = "p.ProductName"
        Else
            strProductName = "p.ProductName" & langIDForProductName
            arrSQL = {"If ((", strProductName, " = '' OR ", strProductName, " IS NULL), p.ProductName, ", strProductName, ") "}
            strProductNameAlias = String.Concat(arrSQL)
        End If

        ' Dropping first clears anything a previous call from this computer left behind, so the
        ' create below starts from an empty table.
        strSQL = "Drop Table If Exists CurrentOrder" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        ' OrderingNo receives the display position assigned by the loop below, and LinkToOrderID
        ' is 0 for a main line and the parent line's OrderDetailID for anything listed under it.
        ' None of the inserts set SplitNo, so every row keeps its default of -1.
        strSQL = "Create Table If Not Exists CurrentOrder" & posComID & " (OrderDetailID int NOT NULL, " & _
                 " OrderingNo int NOT NULL, SplitNo int NOT NULL DEFAULT '-1', ProductName varchar(100) NULL, " & _
                 " LinkToOrderID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Main lines come from two sources: products joined to Products and SaleMode, limited to
        ' the listed ProductSetType codes, and ProductID 0 lines, which carry their own
        ' OtherFoodName, no sale-mode prefix and no set-type limit. Deleted lines are excluded
        ' from both. The highest OrderDetailID comes first, and this order becomes the display
        ' order.
        arrSQL = {"Select od.OrderDetailID, od.ProductSetType, " & strProductNameAlias & " as ProductName, s.PositionPrefix, s.PrefixText From " & strTempTableName & _
                  " od, Products p, SaleMode s " & _
                  "Where od.ProductSetType IN (-4,-2, 0, 1, 3, 4, 6, 7, 16) AND " & _
                  " od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & " AND " & _
                  " od.ProductID = p.ProductID AND od.ProductID <> 0 AND " & _
                  "od.Deleted = 0 AND s.SaleModeID = od.SaleMode " & _
                  " UNION " & _
                  "Select od.OrderDetailID, od.ProductSetType, od.OtherFoodName as ProductName, 0 as PositionPrefix, '' as PrefixText From " & strTempTableName & " od " & _
                  "Where od.Deleted = 0 AND od.ProductID = 0 AND " & _
                  " od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & _
                  " Order by OrderDetailID DESC "}
        strSQL = String.Concat(arrSQL)
        dtOrderDetail = DBUtil.List(strSQL, objCnn)

        ' Comments for Front data come from OrderCommentLinkFront, where CommentForOrderID is the
        ' line the comment belongs to, and use the comment line's own name and sale-mode prefix.
        ' For final data they come from OrderCommentDetail matched to Products by Commentcode =
        ' Productcode; the owning line's OrderDetailID goes into CommentForOrderID, OrderDetailID
        ' is 0 and there is no prefix. Both are sorted by owning line, highest first.
        If isTempTable = True Then
            arrSQL = {"Select od.OrderDetailID, " & strProductNameAlias & " as ProductName, oc.CommentForOrderID, s.PositionPrefix, s.PrefixText From OrderDetailFront od, " & _
                      "Products p, OrderCommentLinkFront oc, SaleMode s " & _
                      "Where od.OrderDetailID = oc.OrderDetailID AND " & _
                      " od.TransactionID = oc.TransactionID AND od.ComputerID = oc.ComputerID AND " & _
                      " od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & " " & _
                      " AND od.ProductID = p.ProductID AND od.Deleted = 0 AND oc.CommentForOrderID <> 0 AND " & _
                      " od.SaleMode = s.SaleModeID Order by oc.CommentForOrderID DESC "}
            strSQL = String.Concat(arrSQL)
        Else
            arrSQL = {"Select 0 as OrderDetailID, " & strProductNameAlias & " as ProductName, oc.OrderDetailID as CommentForOrderID,  0 as PositionPrefix, '' as PrefixText From OrderDetail od, Products p, " & _
                      "OrderCommentDetail oc Where oc.TransactionID = " & transID & " AND oc.ComputerID = " & transComID & _
                      " AND od.TransactionID = oc.TransactionID AND od.ComputerID = oc.ComputerID AND od.OrderDetailID = oc.OrderDetailID " & _
                      " AND  oc.Commentcode = p.Productcode  Order by oc.OrderDetailID DESC "}
            strSQL = String.Concat(arrSQL)
        End If
        dtOrderCommentDetail = DBUtil.List(strSQL, objCnn)
        ' Both tables go through pRoMiSeUtil.SetProductNameBySaleMode with their ProductName and
        ' PrefixText columns before the loop reads ProductName, so whatever that call writes into
        ' ProductName is what reaches the scratch table.
        pRoMiSeUtil.SetProductNameBySaleMode(dtOrderDetail, "ProductName", "PrefixText")
        pRoMiSeUtil.SetProductNameBySaleMode(dtOrderCommentDetail, "ProductName", "PrefixText")


        ' One running counter numbers main lines, comments and children alike, going up by one per
        ' inserted row. Example: line A with one comment, then line B with none, gives A = 0, A's
        ' comment = 1, B = 2.
        intPosNo = 0  ' Start at zero
        For intCount = 0 To dtOrderDetail.Rows.Count - 1
            ' Lines of ProductSetType 16 are shown as *(name). Either form is passed through
            ' pRoMiSeUtil.ReplaceSuitableStringForSQL because it is placed between single quotes
            ' in the insert.
            If dtOrderDetail.Rows(intCount)("ProductSetType") = 16 Then
                strProductName = "*(" & pRoMiSeUtil.ReplaceSuitableStringForSQL(dtOrderDetail.Rows(intCount)("ProductName")) & ")"
            Else
                strProductName = pRoMiSeUtil.ReplaceSuitableStringForSQL(dtOrderDetail.Rows(intCount)("ProductName"))
            End If
            ' LinkToOrderID 0 marks this as a top-level row.
            strSQL = "Insert INTO CurrentOrder" & posComID & _
                    "(OrderDetailID, OrderingNo, ProductName, LinkToOrderID) " + _
                    "VALUES(" & dtOrderDetail.Rows(intCount)("OrderDetailID") & ", " & intPosNo & ", " & "'" & strProductName & "', " & _
                    "0) "
            DBUtil.sqlExecute(strSQL, objCnn)
            intPosNo = intPosNo + 1   ' Add 1 to PositionNo by one for Next Running No.

            ' Every comment whose CommentForOrderID equals this line's OrderDetailID is inserted
            ' right after it with the " |_" prefix and LinkToOrderID set to the line. The whole
            ' comment table is scanned for each line, so the work grows with lines times comments.
            For intCount1 = 0 To dtOrderCommentDetail.Rows.Count - 1
                If dtOrderDetail.Rows(intCount).Item("OrderDetailID") = dtOrderCommentDetail.Rows(intCount1).Item("CommentForOrderID") Then
                    strSQL = "Insert INTO CurrentOrder" & posComID & _
                            "(OrderDetailID, OrderingNo, ProductName, " + _
                            " LinkToOrderID) " + _
                            "VALUES(" & dtOrderCommentDetail.Rows(intCount1).Item("OrderDetailID") & ", " & intPosNo & ", " & "'" & _
                            pRoMiSeUtil.ReplaceSuitableStringForSQL(" |_" & dtOrderCommentDetail.Rows(intCount1).Item("ProductName")) & "', " & _
                            dtOrderDetail.Rows(intCount).Item("OrderDetailID") & " ) "
                    DBUtil.sqlExecute(strSQL, objCnn)
                    intPosNo = intPosNo + 1
                End If
            Next

            ' The set types listed here get their linked child items inserted below them; other
            ' types go straight on to the next line.
            Select Case dtOrderDetail.Rows(intCount)("ProductSetType")
                Case -3, 1, 7, 6
                    strSQL = "Select osp.OrderDetailID, p.ProductID, p.ProductName "
                    ' Front data reads OrderProductSetLinkDetailFront; final data reads the union
                    ' of OrderSpaProductSetLinkDetail and OrderProductLinkDetail, so links of
                    ' either kind are found. Children are those whose OrderLinkID is this line's
                    ' OrderDetailID, in ascending OrderDetailID order, named by the plain
                    ' p.ProductName rather than the language expression.
                    If isTempTable Then
                        strSQL = strSQL & "From OrderProductSetLinkDetailFront osp, Products p "
                    Else
                        strSQL = strSQL & "From (Select TransactionID, ComputerID, OrderDetailID, OrderLinkID, ProductID From OrderSpaProductSetLinkDetail " & _
                                 "UNION Select TransactionID, ComputerID, OrderDetailID, OrderLinkID, ProductID From OrderProductLinkDetail) osp, Products p "
                    End If

                    strSQL = strSQL & _
                            "Where TransactionID = " & transID & " AND ComputerID = " & transComID & " AND " & _
                               " OrderLinkID = " & dtOrderDetail.Rows(intCount).Item("OrderDetailID") & " AND " & _
                               "osp.ProductID = p.ProductID " & _
                               "Order by osp.OrderDetailID ASC "
                    dtItemList = DBUtil.List(strSQL, objCnn)
                    ' Each child is stored with a " -" prefix and, like the child comments after
                    ' it, with LinkToOrderID pointing at the parent line rather than at the child.
                    For intCount2 = 0 To dtItemList.Rows.Count - 1
                        strSQL = "Insert INTO CurrentOrder" & posComID & _
                                "(OrderDetailID, OrderingNo, ProductName, " + _
                                " LinkToOrderID) " + _
                                "VALUES(" & dtItemList.Rows(intCount2).Item("OrderDetailID") & ", " & intPosNo & ", " & ("' -" & pRoMiSeUtil.ReplaceSuitableStringForSQL(dtItemList.Rows(intCount2).Item("ProductName"))) & "', " & _
                                dtOrderDetail.Rows(intCount).Item("OrderDetailID") & ") "
                        DBUtil.sqlExecute(strSQL, objCnn)
                        intPosNo = intPosNo + 1
                        ' A child's comments are found by matching CommentForOrderID to the
                        ' child's OrderDetailID and get the deeper "   |_" indent, so the list
                        ' shows line, child and child comment at three levels.
                        For k = 0 To dtOrderCommentDetail.Rows.Count - 1
                            If dtItemList.Rows(intCount2).Item("OrderDetailID") = dtOrderCommentDetail.Rows(k).Item("CommentForOrderID") Then
                                strSQL = "Insert INTO CurrentOrder" & posComID & _
                                        "(OrderDetailID, OrderingNo, ProductName, " + _
                                        " LinkToOrderID) " + _
                                        "VALUES(" & dtOrderCommentDetail.Rows(k).Item("OrderDetailID") & ", " & intPosNo & ", " & ("'   |_" & pRoMiSeUtil.ReplaceSuitableStringForSQL(dtOrderCommentDetail.Rows(k).Item("ProductName"))) & "', " & _
                                        dtOrderDetail.Rows(intCount).Item("OrderDetailID") & ") "
                                DBUtil.sqlExecute(strSQL, objCnn)
                                intPosNo = intPosNo + 1
                            End If
                        Next
                    Next
            End Select
        Next

        ' Joins the scratch rows back to the order detail table for amount, price, TotalPrice
        ' (Amount × Price, e.g. 2 × 45 = 90), status and the other columns, sorted by OrderingNo.
        ' The first half covers lines whose PromotionNPriceID is found in PromotionPriceGroup; the
        ' second covers lines with PromotionNPriceID 0 and reports PriceGroupID and AmountType as
        ' 0. A non-zero PromotionNPriceID missing from PromotionPriceGroup fits neither half, and
        ' that line is left out. StaffID is returned under the name SeatID.
        strSQL = "Select od.OrderDetailID as OrderID, od.ProductID, co.ProductName, " & _
                                " od.Amount as Amount, od.Price as Price, (od.Amount * od.Price) as TotalPrice, " & _
                                " od.RetailPrice as RetailPrice, od.OrderStatusID, od.HasServiceCharge, " & _
                                " od.Comment as Comment, od.DiscountAllow as DiscountAllow, od.VATType, " & _
                                " ppg.PriceGroupID, ppg.AmountType, od.PromotionPriceID, od.ProductSetType, co.OrderingNo, " & _
                                " od.NoPrintBill, co.SplitNo, co.LinkToOrderID, od.StaffID as SeatID From " & strTempTableName & " od, PromotionPriceGroup ppg, " & _
                                "CurrentOrder" & posComID & " co " & _
                                "Where " & _
                                "ppg.PriceGroupID = od.PromotionNPriceID AND " & _
                                "od.OrderDetailID = co.OrderDetailID AND " & _
                                " od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & _
                                " UNION " & _
                               "Select od.OrderDetailID as OrderID, od.ProductID, co.ProductName, " & _
                               " od.Amount as Amount, od.Price as Price, (od.Amount * od.Price) as TotalPrice, " & _
                               " od.RetailPrice as RetailPrice, od.OrderStatusID, od.HasServiceCharge, " & _
                               " od.Comment as Comment, od.DiscountAllow as DiscountAllow, od.VATType, " & _
                               " 0 As PriceGroupID, 0 As AmountType, od.PromotionPriceID, od.ProductSetType, co.OrderingNo, " & _
                               " od.NoPrintBill, co.SplitNo, co.LinkToOrderID, od.StaffID as SeatID From " & strTempTableName & " od, " & _
                               "CurrentOrder" & posComID & " co " & _
                               "Where " & _
                               "od.OrderDetailID = co.OrderDetailID AND " & _
                               "od.PromotionNPriceID = 0 AND " & _
                               " od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & _
                               " Order by OrderingNo ASC"
        dtOrderDetail = DBUtil.List(strSQL, objCnn)

        ' This drop runs only when everything above succeeded; after an exception the table stays
        ' until the next call's opening drop removes it.
        strSQL = "Drop Table If Exists CurrentOrder" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        Return dtOrderDetail
    End Function

    ''' <summary>
    ''' Produces a summarised order list for one transaction, merging matching lines, and returns
    ''' comment rows separately through dtComment. Every non-deleted line is copied into
    ''' SummaryOrder&lt;posComID&gt;; comment links are then applied (Front data only), set
    ''' children's prices are optionally moved onto their parents, and the final query groups.
    ''' isGroupByName merges lines across submit times; without it, lines with different
    ''' SubmitOrderDateTime stay apart. Here langIDForProductName is an Integer and 0 means the base
    ''' name.
    ''' </summary>
    Public Function DisplayOrderSummaryDetail(ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, _
                                              ByVal isTempTable As Boolean, ByVal isGroupByName As Boolean, _
                                              ByVal isPriceAtProductSetParent As Boolean, ByVal langIDForProductName As Integer, _
                                              ByVal posComID As Integer, _
                                              ByRef dtComment As DataTable) As DataTable
        Dim dtOrderDetail, dtLinkSet As DataTable
        Dim intCount As Integer
        Dim intLangForProductName As Integer
        Dim strSQL, strTempTableName As String
        Dim strProductName, strProductNameAlias As String


        Dim decAmount As Decimal
        Dim arrSelectedLinkMenu() As DataRow
        Dim intLinkMenuCount As Integer
        ' Set-type codes allowed into the grouped result; rows of other types stay out of it but
        ' can still be returned in dtComment, which has no set-type filter.
        Dim strGroupOfProductCode As String = "-17,-15,-6,-4,-2, 0, 1, 3, 4, 6, 7, 16,17,18"
        Dim arrSQL() As String



        If isTempTable = True Then
            strTempTableName = " OrderDetailFront "
        Else
            strTempTableName = " OrderDetail "
        End If

        ' Same language fallback as DisplayOrderDetail, keyed on the number 0 instead of the
        ' string "0".
        intLangForProductName = langIDForProductName
        If intLangForProductName = 0 Then
            strProductNameAlias = "p.ProductName"
        Else
            strProductName = "p.ProductName" & langIDForProductName
            arrSQL = {"If ((", strProductName, " = '' OR ", strProductName, " IS NULL), p.ProductName, ", strProductName, ") "}
            strProductNameAlias = String.Concat(arrSQL)
        End If

        ' Dropping first clears rows left by a call from this computer that never reached the
        ' closing drop.
        strSQL = "Drop Table If Exists SummaryOrder" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        ' One row per order line. The insert below writes SplitNo as -1 and CommentForOrderID and
        ' HasComment as 0; only the Front-data step changes the latter two. Prices and amounts
        ' keep four decimal places.
        strSQL = "Create Table If Not Exists SummaryOrder" & posComID & " (OrderDetailID int NOT NULL, " & _
                 " ProductSetType int NOT NULL, SplitNo int NOT NULL DEFAULT '-1', ProductName varchar(100) NULL, SubmitOrderDateTime datetime NULL, " & _
                 " Price decimal(18,4), Amount decimal(18,4), RetailPrice decimal(18,4), OrderStatusID int NOT NULL, SaleMode int NOT NULL, " & _
                 " PositionPrefix tinyint, PrefixText varchar(30), CommentForOrderID int NOT NULL, HasComment int NOT NULL, " & _
                 " OrderComment varchar(255) NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Copies product lines, named through the language expression with their sale-mode prefix,
        ' and ProductID 0 lines, named by OtherFoodName with no prefix; deleted lines are skipped
        ' and, unlike DisplayOrderDetail, no set-type filter applies here. od.Comment is kept as
        ' OrderComment, which later keeps lines with different comments apart.
        arrSQL = {"Insert INTO SummaryOrder" & posComID & _
            "(OrderDetailID, ProductSetType, SplitNo, ProductName, SubmitOrderDateTime, " & _
            " Price, Amount, RetailPrice, OrderStatusID, SaleMode, PositionPrefix, PrefixText, CommentForOrderID, HasComment, OrderComment) " & _
           "Select od.OrderDetailID, od.ProductSetType, -1, " & strProductNameAlias & " as ProductName, od.SubmitOrderDateTime, od.Price, od.Amount, " & _
           " od.RetailPrice, od.OrderStatusID, od.SaleMode, s.PositionPrefix, s.PrefixText, 0, 0, od.Comment From " & strTempTableName & " od, Products p, SaleMode s " & _
           "Where " & _
           "od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & _
           " AND " & _
           " od.ProductID = p.ProductID AND od.ProductID <> 0 AND od.Deleted = 0 AND od.SaleMode = s.SaleModeID " & _
           " UNION " & _
         "Select od.OrderDetailID, od.ProductSetType, -1, od.OtherFoodName as ProductName, od.SubmitOrderDateTime, od.Price, od.Amount, " & _
         " od.RetailPrice, od.OrderStatusID, od.SaleMode, 0 as PositionPrefix, '' as PrefixText, 0, 0, od.Comment From " & strTempTableName & " od " & _
         "Where od.Deleted = 0 AND od.ProductID = 0 AND " & _
         " od.TransactionID = " & transID & " AND od.ComputerID = " & transComID}
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Only Front data has comment links applied. Each link writes the owning line's ID into
        ' CommentForOrderID on the comment's own row, which is what later routes that row into
        ' dtComment.
        If isTempTable = True Then
            arrSQL = {"Select CommentForOrderID, OrderDetailID From OrderCommentLinkFront " & _
                 "Where " & _
                 "TransactionID = " & transID & _
                 " AND ComputerID = " & transComID & " "}
            strSQL = String.Concat(arrSQL)
            dtOrderDetail = DBUtil.List(strSQL, objCnn)
            ' strProductName is reused here to collect the owning line IDs as "12, 15, "; Mid
            ' drops the trailing ", " before the list is used.
            strProductName = ""
            For intCount = 0 To dtOrderDetail.Rows.Count - 1
                strSQL = "Update SummaryOrder" & posComID & " Set CommentForOrderID = " & dtOrderDetail.Rows(intCount)("CommentForOrderID") & _
                         " Where OrderDetailID = " & dtOrderDetail.Rows(intCount)("OrderDetailID")
                DBUtil.sqlExecute(strSQL, objCnn)
                strProductName = strProductName & dtOrderDetail.Rows(intCount)("CommentForOrderID") & ", "
            Next
            ' Owning lines get HasComment = 1, which in the grouped-by-name query lists them one
            ' per row instead of merging them. IDs 12 and 15 give "... Set HasComment = 1  Where
            ' OrderDetailID IN (12, 15) ". With no links the list is empty and the update is
            ' skipped, so no IN () is ever sent.
            If strProductName <> "" Then
                arrSQL = {"Update SummaryOrder", posComID, " Set HasComment = 1 ", _
                          " Where OrderDetailID IN (", Mid(strProductName, 1, Len(strProductName) - 2), ") "}
                strSQL = String.Concat(arrSQL)
                DBUtil.sqlExecute(strSQL, objCnn)
            End If
        End If

        ' Moves child prices onto set parents of type 6, 7 or 1. Each child's price is scaled by
        ' its amount per parent unit, added to the parent, and the child's price is then zeroed.
        ' Example: parent Amount 2, Price 100; child Amount 4, Price 10 gives factor 4 / 2 = 2, so
        ' the parent becomes 100 + 10 × 2 = 120 and the child 0. RetailPrice is handled the same
        ' way.
        If isPriceAtProductSetParent = True Then
            strSQL = "Select * From SummaryOrder" & posComID & " Where ProductSetType IN (6,7,1) "
            dtOrderDetail = DBUtil.List(strSQL, objCnn)
            If dtOrderDetail.Rows.Count > 0 Then
                ' The Front query keeps only children whose price is not already 0; the
                ' final-table query takes all of them. The child's Price, Amount and RetailPrice
                ' come from the scratch table, not from the link table.
                If isTempTable = True Then
                    arrSQL = {"Select os.*, so.Price, so.Amount, so.RetailPrice From SummaryOrder" & posComID & " so, OrderProductSetLinkDetailFront os " & _
                              "Where so.OrderDetailID = os.OrderDetailID AND os.TransactionID = " & transID & " AND " & _
                              " os.ComputerID = " & transComID & " AND so.Price <> 0 "}
                    strSQL = String.Concat(arrSQL)
                Else
                    arrSQL = {"Select os.*, so.Price, so.Amount, so.RetailPrice From SummaryOrder", posComID, " so, OrderProductLinkDetail os " & _
                              "Where so.OrderDetailID = os.OrderDetailID AND os.TransactionID = " & transID & " AND " & _
                              " os.ComputerID = " & transComID}
                    strSQL = String.Concat(arrSQL)
                End If
                dtLinkSet = DBUtil.List(strSQL, objCnn)
                For intCount = 0 To dtOrderDetail.Rows.Count - 1
                    ' DataTable.Select picks the children whose OrderLinkID equals this parent's
                    ' OrderDetailID.
                    arrSelectedLinkMenu = dtLinkSet.Select("OrderLinkID = " & dtOrderDetail.Rows(intCount)("OrderDetailID"))
                    For intLinkMenuCount = 0 To arrSelectedLinkMenu.Length - 1
                        decAmount = CDec(arrSelectedLinkMenu(intLinkMenuCount)("Amount") / dtOrderDetail.Rows(intCount)("Amount"))
                        ' Totals build up in the in-memory parent row across the loop; each child
                        ' is zeroed in the scratch table as it is visited, and the parent's sum is
                        ' written once afterwards.
                        dtOrderDetail.Rows(intCount)("Price") = dtOrderDetail.Rows(intCount)("Price") + _
                                            (arrSelectedLinkMenu(intLinkMenuCount)("Price") * decAmount)
                        dtOrderDetail.Rows(intCount)("RetailPrice") = dtOrderDetail.Rows(intCount)("RetailPrice") + _
                                            (arrSelectedLinkMenu(intLinkMenuCount)("RetailPrice") * decAmount)

                        strSQL = "Update SummaryOrder" & posComID & _
                                " Set Price = 0, " & _
                                "RetailPrice = 0 " & _
                                "Where OrderDetailID = " & arrSelectedLinkMenu(intLinkMenuCount)("OrderDetailID")
                        DBUtil.sqlExecute(strSQL, objCnn)

                    Next
                    ' A parent with no children keeps its stored price untouched.
                    If arrSelectedLinkMenu.Length > 0 Then
                        strSQL = "Update SummaryOrder" & posComID & _
                                " Set Price = " & dtOrderDetail.Rows(intCount)("Price") & ", " & _
                                "RetailPrice = " & dtOrderDetail.Rows(intCount)("RetailPrice") & " " & _
                                "Where OrderDetailID = " & dtOrderDetail.Rows(intCount)("OrderDetailID")
                        DBUtil.sqlExecute(strSQL, objCnn)
                    End If
                Next
            End If
        End If

        If isGroupByName = True Then
            strSQL = "Select so.ProductName, so.ProductSetType, so.SplitNo, so.Price, so.SaleMode, so.PositionPrefix, so.PrefixText, " & _
                     " Sum(so.Amount) as Amount, Sum(so.Amount * so.Price) as TotalPrice, so.RetailPrice as RetailPrice, " & _
                     " so.OrderStatusID, Min(so.OrderDetailID) as OrderDetailID, OrderComment " & _
                     "From SummaryOrder" & posComID & " so Group By so.ProductName, so.ProductSetType, so.SplitNo, so.Price, so.RetailPrice, so.OrderStatusID, " & _
                     " so.SaleMode, so.PositionPrefix, so.PrefixText, so.OrderComment Order by so.SplitNo, OrderDetailID, so.ProductName, so.ProductSetType "
        Else
            strSQL = "Select so.ProductName, so.ProductSetType, so.SplitNo, so.Price, so.SaleMode, so.PositionPrefix, so.PrefixText, " & _
                     " Sum(so.Amount) as Amount, Sum(so.Amount * so.Price) as TotalPrice, so.RetailPrice as RetailPrice, " & _
                     " so.OrderStatusID, so.SubmitOrderDateTime, Min(so.OrderDetailID) as OrderDetailID, so.OrderComment " & _
                     "From SummaryOrder" & posComID & " so Group By so.ProductName, so.SubmitOrderDateTime, so.ProductSetType, so.SplitNo, so.Price, so.RetailPrice, so.OrderStatusID, " & _
                     " so.SaleMode, so.PositionPrefix, so.PrefixText, so.OrderComment Order by so.SplitNo, so.SubmitOrderDateTime, OrderDetailID, so.ProductName, so.ProductSetType "
        End If

        ' With isGroupByName, lines that own no comment are merged when name, set type, split,
        ' price, retail price, status, sale mode, prefix and OrderComment all match, summing
        ' Amount and Amount × Price and keeping the smallest OrderDetailID; lines that own a
        ' comment are listed one per row. Example: plain lines "Tea" 1 × 30 and 2 × 30 become
        ' Amount 3, TotalPrice 90.
        If isGroupByName = True Then
            arrSQL = {"Select so.ProductName, so.ProductSetType, so.SplitNo, so.Price, so.SaleMode, so.PositionPrefix, so.PrefixText, " & _
                     " Sum(so.Amount) as Amount, Sum(so.Amount * so.Price) as TotalPrice, so.RetailPrice as RetailPrice, " & _
                     " so.OrderStatusID, Min(so.OrderDetailID) as OrderDetailID, so.HasComment, so.OrderComment From SummaryOrder", posComID, " so " & _
                     "Where so.ProductSetType IN (", strGroupOfProductCode, ") AND so.HasComment = 0 " & _
                     "Group By so.ProductName, so.ProductSetType, so.SplitNo, so.Price, so.RetailPrice, so.OrderStatusID, " & _
                     " so.SaleMode, so.PositionPrefix, so.PrefixText, so.HasComment, so.OrderComment " & _
                     " UNION " & _
                     "Select so.ProductName, so.ProductSetType, so.SplitNo, so.Price, so.SaleMode, so.PositionPrefix, so.PrefixText, " & _
                     " so.Amount, (so.Amount * so.Price) as TotalPrice, so.RetailPrice as RetailPrice, " & _
                     " so.OrderStatusID, so.OrderDetailID as OrderDetailID, so.HasComment, so.OrderComment From SummaryOrder", posComID, " so " & _
                     "Where so.ProductSetType IN (", strGroupOfProductCode, ") AND so.HasComment = 1 " & _
                     "Order by SplitNo, OrderDetailID, ProductName, ProductSetType "}
            strSQL = String.Concat(arrSQL)
        Else
            ' Without isGroupByName the submit time is also a grouping key, so the same item sent
            ' at two different times stays as two rows.
            arrSQL = {"Select so.ProductName, so.ProductSetType, so.SplitNo, so.Price, so.SaleMode, so.PositionPrefix, so.PrefixText, " & _
                     " Sum(so.Amount) as Amount, Sum(so.Amount * so.Price) as TotalPrice, so.RetailPrice as RetailPrice, " & _
                     " so.OrderStatusID, so.SubmitOrderDateTime, Min(so.OrderDetailID) as OrderDetailID, so.HasComment, so.OrderComment From SummaryOrder", posComID, " so " & _
                     "Where so.ProductSetType IN (", strGroupOfProductCode, ") AND so.HasComment = 0 " & _
                     "Group By so.ProductName, so.SubmitOrderDateTime, so.ProductSetType, so.SplitNo, so.Price, so.RetailPrice, so.OrderStatusID, " & _
                     " so.SaleMode, so.PositionPrefix, so.PrefixText, so.HasComment, so.OrderComment " & _
                     " UNION " & _
                     "Select so.ProductName, so.ProductSetType, so.SplitNo, so.Price, so.SaleMode, so.PositionPrefix, so.PrefixText, " & _
                     " so.Amount as Amount, (so.Amount * so.Price) as TotalPrice, so.RetailPrice as RetailPrice, " & _
                     " so.OrderStatusID, so.SubmitOrderDateTime, so.OrderDetailID as OrderDetailID, so.HasComment, so.OrderComment From SummaryOrder", posComID, " so " & _
                     "Where so.ProductSetType IN (", strGroupOfProductCode, ") AND so.HasComment = 1 " & _
                     "Group By so.ProductName, so.SubmitOrderDateTime, so.ProductSetType, so.SplitNo, so.Price, so.RetailPrice, so.OrderStatusID, " & _
                     " so.SaleMode, so.PositionPrefix, so.PrefixText, so.OrderComment Order by SplitNo, SubmitOrderDateTime, OrderDetailID, ProductName, ProductSetType "}
            strSQL = String.Concat(arrSQL)
        End If
        ' Results sort by SplitNo, then (without isGroupByName) submit time, then the smallest
        ' OrderDetailID, so that smallest ID fixes a merged group's position.
        dtOrderDetail = DBUtil.List(strSQL, objCnn)

        ' dtComment gets every scratch row that was marked as a comment, ordered by owning line
        ' then its own ID, each with its own Amount × Price as TotalPrice. For final-table data
        ' nothing is marked, so this query matches no rows.
        strSQL = "Select s.*, (Amount * Price) as TotalPrice From SummaryOrder" & posComID & " s Where CommentForOrderID <> 0 Order By CommentForOrderID, OrderDetailID "
        dtComment = DBUtil.List(strSQL, objCnn)

        ' Dropped only after both results are read; an exception above leaves it for the next
        ' call's opening drop.
        strSQL = "Drop Table If Exists SummaryOrder" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        Return dtOrderDetail
    End Function

    ''' <summary>
    ''' Lists every bill print of the transaction in PrintDateTime order with the function code,
    ''' printing staff and computer name. FrontFunctionDescription is an inner join, so a print
    ''' whose FrontFunctionID is unknown is left out, while an unknown staff or computer only leaves
    ''' those columns NULL.
    ''' </summary>
    Public Function DisplayPrintBillDetailHisotry(ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer) As DataTable
        Dim strSQL As String

        strSQL = "Select hp.*, ff.FrontFunctionCode, s.StaffFirstName, s.StaffLastName, s.StaffCode, c.ComputerName " & _
                 "From HistoryOfPrintBillDetail hp " & _
                 "JOIN FrontFunctionDescription ff ON hp.FrontFunctionID = ff.FrontFunctionID " & _
                 " LEFT OUTER JOIN Staffs s ON hp.PrintStaffID = s.StaffID " & _
                 " LEFT OUTER JOIN ComputerName c ON hp.PrintComputerID = c.ComputerID " & _
                 "Where hp.TransactionID = " & transID & " AND hp.ComputerID = " & transComID & _
                 " Order by hp.PrintDateTime "
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Returns every SeatNoMapping row; any exception from the query, such as the table being
    ''' absent, yields an empty DataTable with no columns instead.
    ''' </summary>
    Public Function GetSeatName(ByVal objCnn As MySqlConnection) As DataTable
        '***Usage To get the Seat Name from the Database
        '***Date Created 7/10/2008
        Dim strSQL As String
        strSQL = "Select * From SeatNoMapping "
        Try
            Return DBUtil.List(strSQL, objCnn)
        Catch ex As Exception
            Return New DataTable
        End Try

    End Function

    ''' <summary>
    ''' Builds one time-ordered list of what happened to a transaction: tables moved, items moved,
    ''' items deleted and orders reprinted, each with the acting staff and receipt details for the
    ''' transactions involved. Each kind is staged in its own scratch table; every
    ''' TransactionID/ComputerID pair they mention is collected, looked up once in OrderTransaction,
    ''' and four shaped queries with the same columns are chained with UNION. Moves are picked up in
    ''' both directions, whether this transaction is the source or the target.
    ''' </summary>
    Public Function DisplayOrderHistory(ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, _
                                        ByVal fSystemType As Integer, ByVal posComID As Integer) As DataTable
        Dim dtDetail As DataTable
        Dim strSQL, strCloseComputID As String
        Dim arrSQL() As String

        ' Each scratch table is dropped then created, so rows from an earlier call on this
        ' computer never mix in.
        strSQL = "Drop Table If Exists MoveTableTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists MoveTableTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, TableID int NOT NULL, " & _
                 " TableName varchar(100), ToTransactionID int NOT NULL, ToComputerID int NOT NULL, " & _
                 " ToTableID int NOT NULL, ToTableName varchar(100), MoveStaffID int NOT NULL, " & _
                 " MoveStaffCode varchar(20) NULL, MoveStaffFirstName varchar(50), MoveStaffLastName varchar(50), " & _
                 " MoveDateTime datetime, FrontFunctionID int NOT NULL, HistoryNote varchar(255) NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Table moves where this transaction is source or target. Staffs and TableNo (twice, once
        ' per side) are inner joins, so a move whose staff or either table is missing from them is
        ' not copied; the table names are stored now so the final query needs no further join for
        ' them.
        arrSQL = {
                  "Insert INTO MoveTableTemp", posComID, " Select hmt.TransactionID, hmt.ComputerID, hmt.TableID, t1.TableName, hmt.ToTransactionID, " & _
                  " hmt.ToComputerID, hmt.ToTableID, t2.TableName, hmt.MoveStaffID, s.StaffCode, " & _
                  " s.StaffFirstName, s.StaffLastName, hmt.MoveDateTime, hmt.FrontFunctionID, hmt.HistoryNote From HistoryOfMoveTable hmt, Staffs s, TableNo t1, TableNo t2 " & _
                  "Where ((hmt.TransactionID = " & transID & " AND hmt.ComputerID = " & transComID & _
                  ") OR " & _
                  " (hmt.ToTransactionID = " & transID & " AND hmt.ToComputerID = " & transComID & ")) AND " & _
                  " s.StaffID = hmt.MoveStaffID AND t1.TableID = hmt.TableID AND t2.TableID = hmt.ToTableID "
        }
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists MoveOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists MoveOrderTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, TableID int NOT NULL, ProductID int NOT NULL, " & _
                 " ProductName varchar(100), OrderAmount decimal(18,4), ToTransactionID int NOT NULL, " & _
                 " ToComputerID int NOT NULL, ToTableID int NOT NULL, MoveAmount decimal(18,4), MoveStaffID int NOT NULL, " & _
                 " MoveStaffCode varchar(20) NULL, MoveStaffFirstName varchar(50), MoveStaffLastName varchar(50), " & _
                 " MoveDateTime datetime, FrontFunctionID int NOT NULL, HistoryNote varchar(255) NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Item moves of catalogued products, named from Products and limited to
        ' FrontUtility.FunctionID.MoveProduct and MoveMenuFood. The next insert adds the ProductID
        ' 0 moves with their OtherProductName, so both kinds of line end up in the one table.
        arrSQL = {
                  "Insert INTO MoveOrderTemp", posComID, " Select hmo.TransactionID, hmo.ComputerID, hmo.TableID, hmo.ProductID, p.ProductName, " & _
                  " hmo.OrderAmount, hmo.ToTransactionID, hmo.ToComputerID, hmo.ToTableID, hmo.MoveAmount, " & _
                  " hmo.MoveStaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hmo.MoveDateTime, " & _
                  " hmo.FrontFunctionID, hmo.HistoryNote From HistoryOfMoveOrderDetail hmo, Staffs s, Products p " & _
                  "Where ((hmo.TransactionID = " & transID & " AND hmo.ComputerID = " & transComID & ") " & _
                  "OR " & _
                  " (hmo.ToTransactionID = " & transID & " AND hmo.ToComputerID = " & transComID & ")) AND " & _
                  " s.StaffID = hmo.MoveStaffID AND p.ProductID = hmo.ProductID AND hmo.ProductID <> 0 AND " & _
                  " hmo.FrontFunctionID IN (", FrontUtility.FunctionID.MoveProduct, ", ", FrontUtility.FunctionID.MoveMenuFood, ") "
        }
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        arrSQL = {
                  "Insert INTO MoveOrderTemp", posComID, " Select hmo.TransactionID, hmo.ComputerID, hmo.TableID, hmo.ProductID, hmo.OtherProductName, " & _
                  " hmo.OrderAmount, hmo.ToTransactionID, hmo.ToComputerID, hmo.ToTableID, hmo.MoveAmount, " & _
                  " hmo.MoveStaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hmo.MoveDateTime, " & _
                  " hmo.FrontFunctionID, hmo.HistoryNote From HistoryOfMoveOrderDetail hmo, Staffs s " & _
                  "Where ((hmo.TransactionID = " & transID & " AND hmo.ComputerID = " & transComID & ") " & _
                  "OR " & _
                  " (hmo.ToTransactionID = " & transID & " AND hmo.ToComputerID = " & transComID & ")) AND " & _
                  " s.StaffID = hmo.MoveStaffID AND hmo.ProductID = 0 AND " & _
                  " hmo.FrontFunctionID IN (", FrontUtility.FunctionID.MoveProduct, ", ", FrontUtility.FunctionID.MoveMenuFood, ") "
        }
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists DeleteOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists DeleteOrderTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, TableID int NOT NULL, ProductID int NOT NULL, " & _
                 " ProductName varchar(100), DeleteAmount decimal(10,4) NOT NULL, DeleteStaffID int NOT NULL, " & _
                 " DeleteStaffCode varchar(20) NULL, DeleteStaffFirstName varchar(50), DeleteStaffLastName varchar(50), " & _
                 " DeleteDateTime datetime, FrontFunctionID int NOT NULL, HistoryNote varchar(255) NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Deletions are looked up only with this transaction as the one they happened to, for the
        ' three deletion function IDs listed; the history row's OrderAmount is kept as
        ' DeleteAmount and its ChangeDateTime as DeleteDateTime.
        arrSQL = {
                  "Insert INTO DeleteOrderTemp", posComID, " Select hcs.TransactionID, hcs.ComputerID, hcs.TableID, hcs.ProductID, hcs.ProductName, " & _
                  " hcs.OrderAmount, hcs.StaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, hcs.ChangeDateTime, " & _
                  " hcs.FrontFunctionID, hcs.HistoryNote From HistoryOfChangeDetailSubmitOrder hcs, Staffs s " & _
                  "Where hcs.TransactionID = " & transID & " AND hcs.ComputerID = " & transComID & " AND " & _
                  " s.StaffID = hcs.StaffID AND hcs.FrontFunctionID IN (", FrontUtility.FunctionID.DeleteFoodAfterSubmitOrder, ", ", FrontUtility.FunctionID.DeleteProductLinkBefore, ", ", FrontUtility.FunctionID.DeleteProductLinkAfter, ") "
        }
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists RePrintOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists RePrintOrderTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, TableID int NOT NULL, ProductID int NOT NULL, " & _
                 " ProductName varchar(100), OrderAmount decimal(10,4) NOT NULL, RePrintStaffID int NOT NULL, " & _
                 " RePrintStaffCode varchar(20) NULL, RePrintStaffFirstName varchar(50), RePrintStaffLastName varchar(50), " & _
                 " RePrintDateTime datetime, FrontFunctionID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Reprints have no function-ID filter, so every HistoryOfReprintOrderDetail row of the
        ' transaction is copied whatever its FrontFunctionID.
        arrSQL = {
                  "Insert INTO RePrintOrderTemp", posComID, " Select hcs.TransactionID, hcs.ComputerID, hcs.TableID, hcs.ProductID, hcs.ProductName, " & _
                  " hcs.OrderAmount, hcs.ReprintStaffID, s.StaffCode, s.StaffFirstName, s.StaffLastName, " & _
                  " hcs.ReprintDateTime, hcs.FrontFunctionID From HistoryOfReprintOrderDetail hcs, Staffs s " & _
                  "Where hcs.TransactionID = " & transID & " AND hcs.ComputerID = " & transComID & " AND " & _
                  " s.StaffID = hcs.RePrintStaffID "
        }
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists SelectTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        ' SelectTransactionTemp gathers every pair named by the staged history: both ends of table
        ' and item moves and the transaction of each delete and reprint. The same pair appears
        ' many times, so MoveTransTemp keeps one copy of each through Select Distinct.
        strSQL = "Create Table If Not Exists SelectTransactionTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From MoveTableTemp" & posComID
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Insert INTO SelectTransactionTemp" & posComID & " Select ToTransactionID, ToComputerID From MoveTableTemp" & posComID
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From MoveOrderTemp" & posComID
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Insert INTO SelectTransactionTemp" & posComID & " Select ToTransactionID, ToComputerID From MoveOrderTemp" & posComID
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From DeleteOrderTemp" & posComID
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Insert INTO SelectTransactionTemp" & posComID & " Select TransactionID, ComputerID From ReprintOrderTemp" & posComID
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists MoveTransTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists MoveTransTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Insert INTO MoveTransTemp" & posComID & " Select Distinct TransactionID, ComputerID From SelectTransactionTemp" & posComID
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists MoveTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Receipt facts per involved pair, indexed on the pair because the final query joins this
        ' table twice, once for the From side and once for the To side of each move.
        strSQL = "Create Table If Not Exists MoveTransactionDetailTemp" & posComID & " (TransactionID int NOT NULL, ComputerID int NOT NULL, DocType int NOT NULL, " & _
                 " ReceiptYear int NOT NULL, ReceiptMonth tinyint NOT NULL, ReceiptID int NOT NULL, " & _
                 " DocumentTypeHeader varchar(20) NULL, TransactionStatusID int NOT NULL, SaleDate Date NULL, " & _
                 " ShopID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "ALTER TABLE MoveTransactionDetailTemp" & posComID & " ADD INDEX MoveTransDetailIndex (TransactionID, ComputerID);"
        DBUtil.sqlExecute(strSQL, objCnn)

        ' fSystemType picks the DocumentType row that supplies the receipt header: OpenDayClosing
        ' uses the row with ComputerID 0, CloseDayClosing the row for the transaction's
        ' CloseComputerID, and any other value adds no computer condition.
        If fSystemType = FrontUtility.SystemType.OpenDayClosing Then
            strCloseComputID = " AND dt.ComputerID = 0 "
        ElseIf fSystemType = FrontUtility.SystemType.CloseDayClosing Then
            strCloseComputID = " AND dt.ComputerID = ot.CloseComputerID "
        Else
            strCloseComputID = " "
        End If
        ' Three inserts cover the pairs: those with a receipt get their DocumentTypeHeader from
        ' DocumentType of shop 0 and language 1, those with ReceiptID 0 get an empty header, and
        ' pairs with no OrderTransaction row get zeros, an empty header, status -1 and a NULL
        ' SaleDate. This lets the inner joins below keep history whose other side has no receipt
        ' or no transaction at all.
        arrSQL = {"Insert INTO MoveTransactionDetailTemp", posComID, " Select mt.TransactionID, mt.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                  " ot.ReceiptID, dt.DocumentTypeHeader, ot.TransactionStatusID, ot.SaleDate, ot.ShopID From MoveTransTemp", posComID, " mt, OrderTransaction ot, DocumentType dt " & _
                  "Where mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID AND " & _
                  " ot.DocType = dt.DocumentTypeID AND dt.ShopID = 0 AND dt.LangID = 1 ", strCloseComputID, " AND ot.ReceiptID <> 0 "}
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        arrSQL = {"Insert INTO MoveTransactionDetailTemp", posComID, " Select mt.TransactionID, mt.ComputerID, ot.DocType, ot.ReceiptYear, ot.ReceiptMonth, " & _
                  " ot.ReceiptID, '', ot.TransactionStatusID, ot.SaleDate, ot.ShopID From MoveTransTemp", posComID, " mt, OrderTransaction ot " & _
                  "Where mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID AND " & _
                  " ot.ReceiptID = 0 "}
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        arrSQL = {"Insert INTO MoveTransactionDetailTemp", posComID, " Select mt.TransactionID, mt.ComputerID, 0,0,0,0, '', -1, NULL, 0 From MoveTransTemp", posComID, " mt LEFT OUTER JOIN " & _
                  "OrderTransaction ot ON " & _
                  " mt.TransactionID = ot.TransactionID AND mt.ComputerID = ot.ComputerID " & _
                  "Where ot.TransactionID Is NULL "}
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Item moves are split by table: when both table IDs are non-zero the names come from
        ' TableNo; when either is 0 both names are empty. ot1 and ot2 are the same receipt table
        ' joined for the source pair and for the target pair.
        arrSQL = {
                  "Select  mt.TransactionID, mt.ComputerID, t1.TableName, mt.ToTransactionID, mt.ToComputerID, " & _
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
                  " ff.FrontFunctionID = mt.FrontFunctionID " & _
                  " UNION " & _
                  "Select  mt.TransactionID, mt.ComputerID, '', mt.ToTransactionID, mt.ToComputerID, '' as ToTableName, mt.MoveStaffCode, " & _
                  "mt.MoveStaffFirstName, mt.MoveStaffLastName, " & _
                  " mt.MoveDateTime, mt.FrontFunctionID, mt.ProductName, mt.OrderAmount, mt.MoveAmount, " & _
                  " ot1.DocType as FromDocType, ot1.ReceiptYear as FromReceiptYear, ot1.ReceiptMonth as FromReceiptMonth, " & _
                  " ot1.ReceiptID as FromReceiptID, ot1.DocumentTypeHeader as FromDocumentTypeHeader, " & _
                  " ot1.TransactionStatusID as FromTransactionStatusID, ot1.SaleDate as FromSaleDate, " & _
                  " ot2.DocType as ToDocType, ot2.ReceiptYear as ToReceiptYear, ot2.ReceiptMonth as ToReceiptMonth, " & _
                  " ot2.ReceiptID as ToReceiptID, ot2.DocumentTypeHeader as ToDocumentTypeHeader, " & _
                  " ot2.TransactionStatusID as ToTransactionStatusID, ot2.SaleDate as ToSaleDate, ff.FrontFunctionCode, " & _
                  " mt.HistoryNote From MoveOrderTemp", posComID, " mt, MoveTransactionDetailTemp", posComID, " ot1, " & _
                  " MoveTransactionDetailTemp", posComID, " ot2, FrontFunctionDescription ff Where mt.TransactionID = ot1.TransactionID AND mt.ComputerID = ot1.ComputerID AND " & _
                  " (mt.TableID = 0 OR mt.ToTableID = 0) AND " & _
                  "mt.ToTransactionID = ot2.TransactionID AND " & _
                  " mt.ToComputerID = ot2.ComputerID AND " & _
                  "ff.FrontFunctionID = mt.FrontFunctionID "
        }
        strSQL = String.Concat(arrSQL)

        ' All parts must keep the same columns in the same order because they are chained with
        ' UNION, which also merges rows identical in every column.
        strSQL = strSQL & " UNION "
        ' Table moves use the names stored at staging; the product columns are blank and zero.
        arrSQL = {strSQL, "Select mt.TransactionID, mt.ComputerID, mt.TableName, mt.ToTransactionID, mt.ToComputerID, " & _
                    "mt.ToTableName, mt.MoveStaffCode, mt.MoveStaffFirstName, mt.MoveStaffLastName, mt.MoveDateTime, " & _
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
        strSQL = String.Concat(arrSQL)

        strSQL = strSQL & " UNION "
        ' Deletions have no target, so every To column is a constant and DeleteAmount is reported
        ' as OrderAmount. Rows with a table take its name from TableNo; TableID 0 rows get an
        ' empty name.
        arrSQL = {strSQL, "Select dt.TransactionID, dt.ComputerID, t.TableName, 0 as ToTransactionID, 0 as ToComputerID, " & _
                    " '' as ToTableName, dt.DeleteStaffCode, dt.DeleteStaffFirstName, dt.DeleteStaffLastName, " & _
                    " dt.DeleteDateTime, dt.FrontFunctionID, dt.ProductName, DeleteAmount as OrderAmount, 0 as MoveAmount, " & _
                    "  ot.DocType as FromDocType, ot.ReceiptYear as FromReceiptYear, ot.ReceiptMonth as FromReceiptMonth, " & _
                    " ot.ReceiptID as FromReceiptID, ot.DocumentTypeHeader as FromDocumentTypeHeader, " & _
                    " ot.TransactionStatusID as FromTransactionStatusID, ot.SaleDate as FromSaleDate, " & _
                    " 0 as ToDocType, 0 as ToReceiptYear, 0 as ToReceiptMonth, 0 as ToReceiptID, '' as ToDocumentTypeHeader, " & _
                    " 0 as ToTransactionStatusID, NULL as ToSaleDate, ff.FrontFunctionCode, dt.HistoryNote " & _
                    "From DeleteOrderTemp", posComID, " dt, MoveTransactionDetailTemp", posComID, " ot, " & _
                    " TableNo t, FrontFunctionDescription ff Where dt.TransactionID = ot.TransactionID AND dt.ComputerID = ot.ComputerID AND " & _
                    " dt.TableID = t.TableID AND dt.TableID <> 0 AND " & _
                    "ff.FrontFunctionID = dt.FrontFunctionID " & _
                    " UNION " & _
                    "Select dt.TransactionID, dt.ComputerID, '' as TableName, 0 as ToTransactionID, 0 as ToComputerID, " & _
                    " '' as ToTableName, dt.DeleteStaffCode, dt.DeleteStaffFirstName, dt.DeleteStaffLastName, " & _
                    " dt.DeleteDateTime, dt.FrontFunctionID, dt.ProductName, DeleteAmount as OrderAmount, 0 as MoveAmount, " & _
                    "  ot.DocType as FromDocType, ot.ReceiptYear as FromReceiptYear, ot.ReceiptMonth as FromReceiptMonth, " & _
                    " ot.ReceiptID as FromReceiptID, ot.DocumentTypeHeader as FromDocumentTypeHeader, " & _
                    " ot.TransactionStatusID as FromTransactionStatusID, ot.SaleDate as FromSaleDate, " & _
                    " 0 as ToDocType, 0 as ToReceiptYear, 0 as ToReceiptMonth, 0 as ToReceiptID, '' as ToDocumentTypeHeader, " & _
                    " 0 as ToTransactionStatusID, NULL as ToSaleDate, ff.FrontFunctionCode, dt.HistoryNote " & _
                    "From DeleteOrderTemp", posComID, " dt, MoveTransactionDetailTemp", posComID, " ot, " & _
                    " FrontFunctionDescription ff Where dt.TransactionID = ot.TransactionID AND dt.ComputerID = ot.ComputerID AND " & _
                    " dt.TableID = 0 AND " & _
                    "ff.FrontFunctionID = dt.FrontFunctionID "}
        strSQL = String.Concat(arrSQL)

        strSQL = strSQL & " UNION "
        ' Reprints follow the delete shape with an empty HistoryNote, since RePrintOrderTemp has
        ' no note column.
        arrSQL = {strSQL, "Select dt.TransactionID, dt.ComputerID, t.TableName, 0 as ToTransactionID, 0 as ToComputerID, " & _
                    " '' as ToTableName, dt.ReprintStaffCode, dt.ReprintStaffFirstName, dt.ReprintStaffLastName, " & _
                    " dt.ReprintDateTime, dt.FrontFunctionID, dt.ProductName, dt.OrderAmount, 0 as MoveAmount, " & _
                    "  ot.DocType as FromDocType, ot.ReceiptYear as FromReceiptYear, ot.ReceiptMonth as FromReceiptMonth, " & _
                    " ot.ReceiptID as FromReceiptID, ot.DocumentTypeHeader as FromDocumentTypeHeader, " & _
                    " ot.TransactionStatusID as FromTransactionStatusID, ot.SaleDate as FromSaleDate, " & _
                    " 0 as ToDocType, 0 as ToReceiptYear, 0 as ToReceiptMonth, 0 as ToReceiptID, '' as ToDocumentTypeHeader, " & _
                    " 0 as ToTransactionStatusID, NULL as ToSaleDate, ff.FrontFunctionCode, '' as HistoryNote " & _
                    "From ReprintOrderTemp", posComID, " dt, MoveTransactionDetailTemp", posComID, " ot, " & _
                    " TableNo t, FrontFunctionDescription ff Where dt.TransactionID = ot.TransactionID AND dt.ComputerID = ot.ComputerID AND " & _
                    " dt.TableID = t.TableID AND dt.TableID <> 0 AND " & _
                    "ff.FrontFunctionID = dt.FrontFunctionID " & _
                    " UNION " & _
                    "Select dt.TransactionID, dt.ComputerID, '' as TableName, 0 as ToTransactionID, 0 as ToComputerID, " & _
                    " '' as ToTableName, dt.ReprintStaffCode, dt.ReprintStaffFirstName, dt.ReprintStaffLastName, " & _
                    " dt.ReprintDateTime, dt.FrontFunctionID, dt.ProductName, dt.OrderAmount, 0 as MoveAmount, " & _
                    "  ot.DocType as FromDocType, ot.ReceiptYear as FromReceiptYear, ot.ReceiptMonth as FromReceiptMonth, " & _
                    " ot.ReceiptID as FromReceiptID, ot.DocumentTypeHeader as FromDocumentTypeHeader, " & _
                    " ot.TransactionStatusID as FromTransactionStatusID, ot.SaleDate as FromSaleDate, " & _
                    " 0 as ToDocType, 0 as ToReceiptYear, 0 as ToReceiptMonth, 0 as ToReceiptID, '' as ToDocumentTypeHeader, " & _
                    " 0 as ToTransactionStatusID, NULL as ToSaleDate, ff.FrontFunctionCode, '' as HistoryNote " & _
                    "From ReprintOrderTemp", posComID, " dt, MoveTransactionDetailTemp", posComID, " ot, " & _
                    " FrontFunctionDescription ff Where dt.TransactionID = ot.TransactionID AND dt.ComputerID = ot.ComputerID AND " & _
                    " dt.TableID = 0 AND " & _
                    "ff.FrontFunctionID = dt.FrontFunctionID "}
        strSQL = String.Concat(arrSQL)

        ' MoveDateTime is the column name of the first part, so this sorts every kind of event by
        ' the time in that position; delete and reprint times sit there too.
        strSQL = strSQL & " Order by MoveDateTime "
        dtDetail = DBUtil.List(strSQL, objCnn)

        ' All seven scratch tables are dropped once the result is read; nothing here uses them
        ' afterwards, so the order of the drops does not matter.
        strSQL = "Drop Table If Exists SelectTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists MoveTableTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists MoveOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists MoveTransactionDetailTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists MoveTransTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists DeleteOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists RePrintOrderTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        Return dtDetail
    End Function

    ''' <summary>
    ''' Lists the timed items of a transaction (DurationTime not 0) with their assigned staff and
    ''' room, ordered by start time then OrderDetailID. Items, staff and rooms are staged in three
    ''' scratch tables keyed by TransactionID, ComputerID and OrderDetailID, then joined LEFT OUTER,
    ''' so an item without staff or room still appears, and an item with two staff rows appears
    ''' twice.
    ''' </summary>
    Public Function DisplaySpaOrderDetail(ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, _
                                          ByVal POSComID As Integer, ByVal isTempTable As Boolean) As DataTable
        '***Usage To get the List of Product(with Duration time) and Staff for Spa
        '***Date Created 14/1/2014
        Dim dt As DataTable, strSQL, strTempTableName As String
        Dim arrSQL() As String

        strSQL = "Drop Table If Exists DisplayOrderTemp" & POSComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists DisplayOrderTemp" & POSComID & " (TransactionID int Not Null, ComputerID int Not Null, OrderDetailID int Not Null, " & _
                 " ProductID int Not Null, ProductName varchar(50), OrderStatusID int, Amount decimal(18,4), " & _
                 " SubRoomID int NOT NULL, StartTime datetime NULL, DurationTime int NOT NULL ); "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Items come from OrderDetailFront or OrderDetail; the staff rows below come from the
        ' matching OrderStaffDetailFront or OrderStaffDetail.
        If isTempTable = True Then
            strTempTableName = " OrderDetailFront "
        Else
            strTempTableName = " OrderDetail "
        End If
        arrSQL = {"Insert INTO DisplayOrderTemp", POSComID, "(TransactionID, ComputerID, OrderDetailID, ProductID, " & _
                  " ProductName, OrderStatusID, Amount, SubRoomID, StartTime, DurationTime) " & _
                  "Select od.TransactionID, od.ComputerID, od.OrderDetailID, od.ProductID, p.ProductName, " & _
                  " od.OrderStatusID, od.Amount, od.SubRoomID, od.StartTime, od.DurationTime From ", strTempTableName, " od, Products p " & _
                  "Where od.TransactionID = ", transID, " AND od.ComputerID = ", transComID, " AND " & _
                  " od.ProductID = p.ProductID AND od.DurationTime <> 0 "}
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists DisplayOrderStaffTemp" & POSComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists DisplayOrderStaffTemp" & POSComID & " (TransactionID int Not Null, ComputerID int Not Null, OrderDetailID int Not Null, " & _
                 " StaffID int, StaffCode varchar(50), StaffFirstName varchar(50), StaffLastName varchar(50), " & _
                 " StaffStartTime datetime, StaffDurationTime int); "
        DBUtil.sqlExecute(strSQL, objCnn)

        If isTempTable = True Then
            strTempTableName = " OrderStaffDetailFront "
        Else
            strTempTableName = " OrderStaffDetail "
        End If
        ' Staff start times and durations are kept per staff row, separate from the item's own
        ' StartTime and DurationTime; staff IDs missing from Staffs are dropped by the inner join.
        arrSQL = {"Insert INTO DisplayOrderStaffTemp", POSComID, "(TransactionID, ComputerID, OrderDetailID, " & _
                  " StaffID, StaffCode, StaffFirstName, StaffLastName, StaffStartTime, StaffDurationTime) " & _
                 " Select os.TransactionID, os.ComputerID, os.OrderDetailID, os.StaffID, " & _
                  "  s.StaffCode, s.StaffFirstName, s.StaffLastName, os.StartTime, os.DurationTime " & _
                  " From ", strTempTableName, " os, Staffs s " & _
                  " Where os.TransactionID = ", transID, " AND os.ComputerID = ", transComID, " AND " & _
                  " os.StaffID = s.StaffID "}
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists DisplayOrderRoomTemp" & POSComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists DisplayOrderRoomTemp" & POSComID & " (TransactionID int Not Null, ComputerID int Not Null, OrderDetailID int Not Null, " & _
                 " SubRoomNumber int NOT NULL, RoomID int NOT NULL, RoomName varchar(100), RoomNumber int); "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Rooms are resolved from the staged items: SubRoom gives the sub-room number and RoomID,
        ' and RoomID is looked up in TableNo, whose TableName and TableNumber become RoomName and
        ' RoomNumber.
        arrSQL = {"Insert INTO DisplayOrderRoomTemp", POSComID, "(TransactionID, ComputerID, OrderDetailID, " & _
                  " SubRoomNumber, RoomID, RoomName, RoomNumber) " & _
                 " Select od.TransactionID, od.ComputerID, od.OrderDetailID, sr.SubRoomNumber, sr.RoomID, " & _
                  " t.TableName, t.TableNumber " & _
                  " From DisplayOrderTemp", POSComID, " od, SubRoom sr, TableNo t " & _
                  " Where od.SubRoomID = sr.SubRoomID AND sr.RoomID = t.TableID "}
        strSQL = String.Concat(arrSQL)
        DBUtil.sqlExecute(strSQL, objCnn)

        arrSQL = {"Select od.*, os.StaffCode, os.StaffFirstName, os.StaffLastName, os.StaffStartTime, " & _
                  " os.StaffDurationTime, sr.SubRoomNumber, sr.RoomID, sr.RoomName, sr.RoomNumber " & _
                  "From DisplayOrderTemp", POSComID, " od LEFT OUTER JOIN DisplayOrderStaffTemp", POSComID, " os ON " & _
                  "od.TransactionID = os.TransactionID AND od.ComputerID = os.ComputerID AND " & _
                  " od.OrderDetailID = os.OrderDetailID LEFT OUTER JOIN DisplayOrderRoomTemp", POSComID, " sr ON " & _
                  "od.TransactionID = sr.TransactionID AND od.ComputerID = sr.ComputerID AND " & _
                  " od.OrderDetailID = sr.OrderDetailID Order by od.StartTime, od.OrderDetailID "}
        strSQL = String.Concat(arrSQL)
        dt = DBUtil.List(strSQL, objCnn)

        ' The scratch tables are dropped after the read; on an exception above they remain until
        ' the next call's opening drops.
        strSQL = "Drop Table If Exists DisplayOrderTemp" & POSComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists DisplayOrderStaffTemp" & POSComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists DisplayOrderRoomTemp" & POSComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        Return dt
    End Function

    ''' <summary>
    ''' Payment rows with the pay type's code and display name, in PayDetailID order; a payment
    ''' whose PayTypeID is not in PayType is left out by the inner join.
    ''' </summary>
    Public Function DisplayPayDetail(ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer) As DataTable
        '***Usage To get the Payment Detail from the Database
        '***Date Created 28/2/2008
        Dim strSQL As String

        strSQL = "Select pd.*, pt.PayTypeCode, pt.DisplayName " & _
                 "From PayDetail pd, PayType pt " & _
                 "Where pd.PayTypeID = pt.TypeID AND " & _
                 "pd.TransactionID = " & transID & " AND " & _
                 " pd.ComputerID = " & transComID & _
                 " Order by pd.PayDetailID "
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' payType is a ready comma-separated list placed inside IN ( ); "1, 3" gives TypeID IN (1, 3).
    ''' An empty string produces IN ( ), which MySQL rejects.
    ''' </summary>
    Public Function LisPaymentType(ByVal objCnn As MySqlConnection, ByVal payType As String) As DataTable
        '***Usage To get the Payment Type for one or many by using in of condition
        Dim strSQL As String

        strSQL = "Select * From PayType Where TypeID IN (" & payType & ") "
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Lists the receipted transactions of one shop for one sale date with the paying staff and
    ''' table name. saleDate goes into the SQL as written, so it must already be a valid MySQL date
    ''' literal or expression. DocType 8 and all other document types are gathered by two separate
    ''' inserts with different DocumentType conditions.
    ''' </summary>
    Public Function SearchListOfOrderTransaction(ByVal objCnn As MySqlConnection, ByVal saleDate As String, _
                                                 ByVal curShopID As Integer, _
                                                 ByVal fSystemType As Integer, ByVal posComID As Integer) As DataTable
        '***Usage To get the List of Order Transaction From Open Staffs, Paid Staffs by using condition form Combo Box
        '***Date Created 13/02/2008
        Dim dtOrderTrans As DataTable
        Dim strSQL, strCloseComputID As String

        strSQL = "Drop Table If Exists SearchOrderTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists SearchOrderTransactionTemp" & posComID & " (TransactionID int Not Null, " & _
                 "ComputerID int Not Null, DocType int NOT NULL, " & _
                 " DocumentTypeHeader varchar(20), ReceiptYear int, ReceiptMonth int, " & _
                 "ReceiptID int, TransactionStatusID int, OpenTime datetime, OpenStaffID int, PaidTime datetime, " & _
                 " PaidStaffID int, TableID int, TransactionName varchar(50) NULL); "

        DBUtil.sqlExecute(strSQL, objCnn)

        ' The computer condition chosen here is applied only to the DocType 8 insert.
        If fSystemType = FrontUtility.SystemType.OpenDayClosing Then
            strCloseComputID = " AND dt.ComputerID = 0 "
        ElseIf fSystemType = FrontUtility.SystemType.CloseDayClosing Then
            strCloseComputID = " AND dt.ComputerID = ot.CloseComputerID "
        Else
            strCloseComputID = " "
        End If

        ' DocType 8: joined to DocumentType of language 1, narrowed by the computer condition
        ' above but not by shop. Both inserts skip rows whose ReceiptYear or ReceiptMonth is 0.
        strSQL = "Insert INTO SearchOrderTransactionTemp" & posComID & "(TransactionID, ComputerID, DocType, " & _
                 " DocumentTypeHeader, ReceiptYear, ReceiptMonth, ReceiptID, TransactionStatusID, " & _
                 " OpenTime, OpenStaffID, PaidTime, PaidStaffID, TableID, TransactionName) " & _
                 "Select ot.TransactionID, ot.ComputerID, ot.DocType, DocumentTypeHeader, ReceiptYear, ReceiptMonth, " & _
                 " ReceiptID, TransactionStatusID, OpenTime, OpenStaffID, PaidTime, PaidStaffID, ot.TableID, ot.TransactionName " & _
                 "From OrderTransaction ot, DocumentType dt " & _
                 "Where ot.DocType = dt.DocumentTypeID AND dt.LangID = 1 AND  " & _
                 " ot.DocType = 8 AND ot.ReceiptYear <> 0 AND ot.ReceiptMonth <> 0 AND  " & _
                 " ot.ShopID = " & curShopID & " AND SaleDate = " & saleDate & strCloseComputID
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Other document types: joined to the DocumentType row of the same shop, with no computer
        ' condition.
        strSQL = "Insert INTO SearchOrderTransactionTemp" & posComID & "(TransactionID, ComputerID, DocType, " & _
                 " DocumentTypeHeader, ReceiptYear, ReceiptMonth, ReceiptID, TransactionStatusID, " & _
                 " OpenTime, OpenStaffID, PaidTime, PaidStaffID, TableID, TransactionName) " & _
                 "Select ot.TransactionID, ot.ComputerID, ot.DocType, DocumentTypeHeader, ReceiptYear, ReceiptMonth, " & _
                 " ReceiptID, TransactionStatusID, OpenTime, OpenStaffID, PaidTime, PaidStaffID, ot.TableID, ot.TransactionName " & _
                 "From OrderTransaction ot, DocumentType dt " & _
                 "Where ot.DocType = dt.DocumentTypeID AND dt.LangID = 1 AND  " & _
                 " ot.DocType <> 8 AND ot.ReceiptYear <> 0 AND ot.ReceiptMonth <> 0 AND  " & _
                 " ot.ShopID = " & curShopID & " AND SaleDate = " & saleDate & " AND ot.ShopID = dt.ShopID "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Staff and table are LEFT OUTER joins, so rows stay with NULL names; TableID 0 never
        ' matches a table. Sorted by paid time, then document type and receipt number.
        strSQL = "Select ot.*, s.StaffCode as PaidStaffCode, s.StaffFirstName as PaidStaffFirstName, " & _
                " s.StaffLastName as PaidStaffLastName, t.TableName " & _
                 "From SearchOrderTransactionTemp" & posComID & " ot LEFT OUTER JOIN Staffs s ON " & _
                 " s.StaffID = ot.PaidStaffID LEFT OUTER JOIN TableNo t ON " & _
                 " t.TableID = ot.TableID AND ot.TableID <> 0 Order by ot.PaidTime, ot.DocType, ot.ReceiptID "
        dtOrderTrans = DBUtil.List(strSQL, objCnn)
        strSQL = "Drop Table If Exists SearchOrderTransactionTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        Return dtOrderTrans
    End Function

    '*********************************   NEW REPORT SALE BY PRODUCT  ****************************************
    Public Function DisplayOrderDiscountDetailOfPaidTransaction(ByVal objCnn As MySqlConnection, ByVal transID As Integer, _
                                                                ByVal transComID As Integer) As DataTable
        '***Usage To get the Order Discount Detail of a Paid Transaction from the Database
        '***Date Created 13/3/2009
        Dim strSQL, strOrderDetailID As String
        Dim intCount As Integer
        Dim dtOrderID As DataTable

        ' Lines with an OrderDiscountDetail row report its SalePrice and TotalPrice; lines without
        ' one are added with SalePrice 0 and TotalPrice = Price × Amount, found through a Not In
        ' list of the discounted IDs. Lines with OrderStatusID 2 are left out throughout, and
        ' ProductID 0 lines use OtherFoodName.
        strSQL = "Select OrderDetailID From OrderDiscountDetail odd " & _
                 "Where odd.TransactionID = " & transID & " AND odd.ComputerID = " & transComID

        dtOrderID = DBUtil.List(strSQL, objCnn)
        strOrderDetailID = ""
        For intCount = 0 To dtOrderID.Rows.Count - 1
            strOrderDetailID = strOrderDetailID & dtOrderID.Rows(intCount)("OrderDetailID") & ", "
        Next
        ' IDs 4 and 7 become "(4, 7)". With no discount rows the string stays empty and the two
        ' undiscounted parts are not added, as Not In () is not valid SQL.
        If strOrderDetailID <> "" Then strOrderDetailID = "(" & Mid(strOrderDetailID, 1, Len(strOrderDetailID) - 2) & ")"
        strSQL = "Select od.TransactionID, od.OrderDetailID, od.ComputerID, p.ProductName, od.Amount,  " & _
                 " od.Price as PricePerUnit, odd.SalePrice, odd.TotalPrice, od.OrderStatusID, od.VATType, " & _
                 "  ot.ServiceCharge, ot.ServiceChargeVAT, ot.TransactionExcludeVAT, ot.ServiceChargePercent, " & _
                 "  ot.VATPercent, ot.OtherAmountDiscount " & _
                 "From OrderDetail od, OrderDiscountDetail odd, Products p, OrderTransaction ot " & _
                 "Where od.OrderDetailID = odd.OrderDetailID AND od.TransactionID = odd.TransactionID AND " & _
                 "  od.ComputerID = odd.ComputerID AND od.OrderStatusID <> 2 AND " & _
                 "  od.ProductID = p.ProductID AND od.TransactionID = ot.TransactionID AND od.ComputerID = ot.ComputerID AND " & _
                 "  od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & _
                 " UNION " & _
                 "Select od.TransactionID, od.OrderDetailID, od.ComputerID, OtherFoodName as ProductName, " & _
                 "  od.Amount, od.Price as PricePerUnit, odd.SalePrice, odd.TotalPrice, od.OrderStatusID, od.VATType, " & _
                 "  ot.ServiceCharge, ot.ServiceChargeVAT, ot.TransactionExcludeVAT, ot.ServiceChargePercent, " & _
                 "  ot.VATPercent, ot.OtherAmountDiscount " & _
                 "From OrderDetail od, OrderDiscountDetail odd, OrderTransaction ot " & _
                 "Where od.OrderDetailID = odd.OrderDetailID AND od.TransactionID = odd.TransactionID AND " & _
                 "  od.ComputerID = odd.ComputerID AND od.OrderStatusID <> 2 AND " & _
                 "  od.ProductID = 0 And od.TransactionID = ot.TransactionID AND od.ComputerID = ot.ComputerID AND " & _
                 "  od.TransactionID = " & transID & " AND od.ComputerID = " & transComID
        If strOrderDetailID <> "" Then
            strSQL = strSQL & _
                     " UNION " & _
                 "Select od.TransactionID, od.OrderDetailID, od.ComputerID, p.ProductName, od.Amount,  " & _
                 "  od.Price as PricePerUnit, 0, (od.Price * od.Amount), od.OrderStatusID, od.VATType, " & _
                 "  ot.ServiceCharge, ot.ServiceChargeVAT, ot.TransactionExcludeVAT, ot.ServiceChargePercent, " & _
                 "  ot.VATPercent, ot.OtherAmountDiscount " & _
                 "From OrderDetail od, Products p, OrderTransaction ot " & _
                 "Where od.OrderStatusID <> 2 AND " & _
                 "  od.ProductID = p.ProductID AND od.TransactionID = ot.TransactionID AND od.ComputerID = ot.ComputerID AND " & _
                 "  od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & _
                 "  AND od.OrderDetailID Not In " & strOrderDetailID & _
                 " UNION " & _
                 "Select od.TransactionID, od.OrderDetailID, od.ComputerID, OtherFoodName as ProductName, " & _
                 "  od.Amount, od.Price as PricePerUnit, 0, (od.Price * od.Amount), od.OrderStatusID, od.VATType, " & _
                 "  ot.ServiceCharge, ot.ServiceChargeVAT, ot.TransactionExcludeVAT, ot.ServiceChargePercent, " & _
                 "  ot.VATPercent, ot.OtherAmountDiscount " & _
                 "From OrderDetail od, OrderTransaction ot " & _
                 "Where od.OrderStatusID <> 2 AND " & _
                 "  od.ProductID = 0 And od.TransactionID = ot.TransactionID AND od.ComputerID = ot.ComputerID AND " & _
                 "  od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & _
                 " AND od.OrderDetailID Not In " & strOrderDetailID
        End If
        ' The Order By closes whichever union was built, so all parts come back together in
        ' OrderDetailID order.
        strSQL = strSQL & " Order by OrderDetailID "
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Builds the sale-by-product report for one shop and an inclusive SaleDate range. Product rows
    ''' are returned; the ByRef tables receive the group/department list, ProductID 0 items, comment
    ''' items, per-key transaction totals, other income and the pay-type key list. Sort ranks for
    ''' groups, departments and products are fixed first in auto-numbered scratch tables, then
    ''' qualifying transactions are selected, set mixes optionally given CombineIDs, lines summed
    ''' per product and everything read back in rank order. Empty group, department or document-type
    ''' lists mean no filter; transStatusID and orderStatusID must not be empty.
    ''' </summary>
    Public Function DisplaySaleByProductReport(ByVal objCnn As MySqlConnection, ByVal dtOrderTransactionField As DataTable, _
                                              ByVal shopID As Integer, ByVal startSaleDate As String, ByVal endSaleDate As String, _
                                              ByVal selectedProductGroupID As String, ByVal selectedProductDeptID As String, ByVal transStatusID As String, _
                                              ByVal orderStatusID As String, ByVal receiptDocType As String, _
                                              ByVal isDisplayCommentOrder As Boolean, _
                                              ByVal groupFlexibleByChild As Boolean, ByVal posComID As Integer, _
                                              ByVal langIDForProductGroupName As Integer, _
                                              ByVal langIDForProductDeptName As Integer, _
                                              ByVal langIDForProductName As Integer, _
                                              ByVal isGroupByStockOnlyPayType As Boolean, _
                                              ByRef dtGroupDeptData As DataTable, _
                                              ByRef dtOtherProduct As DataTable, ByRef dtCommentOrder As DataTable, _
                                              ByRef dtTransSummary As DataTable, ByRef dtOtherIncome As DataTable, _
                                              ByRef dtStockOnlyPayType As DataTable) As DataTable
        Dim strSQL, strOrderTotalPrice As String
        Dim strProductGroupName, strProductDeptName, strProductName, strOrderTransactionField As String
        Dim dtSaleProduct As DataTable
        Dim intCount As Integer
        Dim dt As DataTable
        Dim drOtherProduct() As DataRow

        ' Each call returns the select expression for a name column in the given language; they
        ' are used as they are in the group, department and product queries below.
        strProductGroupName = POSDBSQLFront.POSProductSQL.StringForProductGroupNameInSQLStatement(langIDForProductGroupName)
        strProductDeptName = POSDBSQLFront.POSProductSQL.StringForProductDeptNameInSQLStatement(langIDForProductDeptName)
        strProductName = POSDBSQLFront.POSProductSQL.StringForProductNameInSQLStatement(langIDForProductName)

        strSQL = "Drop Table If Exists FrontProductGroupOrdering" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        ' The AUTO_INCREMENT key numbers the groups 1, 2, 3 in the order of the insert's Order By,
        ' turning the ordering, name, code and ID fields into one rank used by later Order By
        ' clauses. The extra index on ProductGroupID serves the joins on that column.
        strSQL = "Create Table If Not Exists FrontProductGroupOrdering" & posComID & " (ProductGroupOrdering int NOT NULL Primary Key AUTO_INCREMENT, " & _
                 "ProductGroupID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "ALTER TABLE FrontProductGroupOrdering" & posComID & " ADD INDEX " & _
                 " FrontProductGroupOrdering" & posComID & "Index (ProductGroupID);"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Insert INTO FrontProductGroupOrdering" & posComID & _
                 "(ProductGroupID) " & _
                 "Select ProductGroupID From ProductGroup Order by ProductGroupOrdering, ProductGroupName, ProductGroupCode, ProductGroupID "
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists FrontProductDeptOrdering" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists FrontProductDeptOrdering" & posComID & " (ProductDeptOrdering int NOT NULL Primary Key AUTO_INCREMENT, " & _
                 "ProductDeptID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "ALTER TABLE FrontProductDeptOrdering" & posComID & " ADD INDEX " & _
                 " FrontProductDeptOrdering" & posComID & "Index (ProductDeptID);"
        DBUtil.sqlExecute(strSQL, objCnn)
        ' Departments are ranked the same way, keeping only those whose group was ranked; products
        ' are then ranked through their departments. A product whose department is not in
        ' ProductDept gets no rank and so is missing from the product result.
        strSQL = "Insert INTO FrontProductDeptOrdering" & posComID & _
                 "(ProductDeptID) " & _
                 "Select pd.ProductDeptID From ProductDept pd, FrontProductGroupOrdering" & posComID & " pg " & _
                 "Where pd.ProductGroupID = pg.ProductGroupID Order by pd.ProductDeptOrdering, pd.ProductDeptName, pd.ProductDeptCode, pd.ProductDeptID "
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists FrontProductOrdering" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists FrontProductOrdering" & posComID & " (ProductOrdering int NOT NULL Primary Key AUTO_INCREMENT, " & _
                 "ProductID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "ALTER TABLE FrontProductOrdering" & posComID & " ADD INDEX " & _
                 " FrontProductOrdering" & posComID & "Index (ProductID);"
        DBUtil.sqlExecute(strSQL, objCnn)
        strSQL = "Insert INTO FrontProductOrdering" & posComID & _
                 "(ProductID) " & _
                 "Select p.ProductID From Products p, FrontProductDeptOrdering" & posComID & " pd " & _
                 "Where p.ProductDeptID = pd.ProductDeptID Order by p.ProductOrdering, p.ProductName, p.ProductCode, p.ProductID "
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists SelectTransactionForSaleByProductTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        ' One row per qualifying transaction with its totals; StockOnlyPayTypeID is the key every
        ' later summary groups by and is 0 when no pay-type grouping is asked for.
        strSQL = "Create Table If Not Exists SelectTransactionForSaleByProductTemp" & posComID & " (TransactionID int Not Null, " & _
                 "ComputerID int Not Null, ShopID int NOT NULL, TransactionStatusID int NOT NULL, " & _
                 " TransactionVATAble decimal(18,4) NOT NULL, TransactionVAT decimal(18,4) NOT NULL, TransactionExcludeVAT decimal(18,4), " & _
                 " ServiceCharge decimal(18,4), ServiceChargeVAT decimal(18,4), TransactionExemptVAT decimal(18,4), " & _
                 " OtherAmountDiscount decimal(18,4), SaleDate date, StockOnlyPayTypeID int NOT NULL); "
        DBUtil.sqlExecute(strSQL, objCnn)
        ' When dtOrderTransactionField has no TransactionExemptVAT column, 0 is selected under
        ' that name, so the insert's column list is the same either way.
        Dim strFieldOrderTransaction As String = ""
        If pRoMiSeUtil.HasFieldInDataTable(dtOrderTransactionField, "TransactionExemptVAT") = True Then
            strFieldOrderTransaction = strFieldOrderTransaction & ", TransactionExemptVAT "
        Else
            strFieldOrderTransaction = strFieldOrderTransaction & ", 0 as TransactionExemptVAT "
        End If

        If isGroupByStockOnlyPayType = False Then
            ' Transactions of the shop with SaleDate between the two dates inclusive, a status in
            ' transStatusID and a non-zero ReceiptID, each once with key 0; receiptDocType, when
            ' given, narrows the document types.
            strSQL = "Insert INTO SelectTransactionForSaleByProductTemp" & posComID & _
                     "(TransactionID, ComputerID, ShopID, " & _
                     " TransactionStatusID, TransactionVATAble, TransactionVAT, TransactionExcludeVAT, ServiceCharge, ServiceChargeVAT, OtherAmountDiscount, SaleDate, " & _
                     " StockOnlyPayTypeID, TransactionExemptVAT) " & _
                     "Select TransactionID, ComputerID, ShopID, TransactionStatusID, TransactionVATAble, TransactionVAT, TransactionExcludeVAT, " & _
                     " ServiceCharge, ServiceChargeVAT, OtherAmountDiscount, SaleDate, 0 " & strFieldOrderTransaction & _
                     " From OrderTransaction Where ShopID = " & shopID & " AND SaleDate >= " & startSaleDate & " AND SaleDate <= " & endSaleDate & _
                     " AND  TransactionStatusID IN (" & transStatusID & ") AND ReceiptID <> 0 "
            If receiptDocType <> "" Then strSQL = strSQL & " AND DocType IN (" & receiptDocType & ") "
        Else
            strSQL = "Insert INTO SelectTransactionForSaleByProductTemp" & posComID & _
                     "(TransactionID, ComputerID, ShopID, " & _
                     " TransactionStatusID, TransactionVATAble, TransactionVAT, TransactionExcludeVAT, ServiceCharge, ServiceChargeVAT, OtherAmountDiscount, SaleDate, " & _
                     " StockOnlyPayTypeID, TransactionExemptVAT) " & _
                     "Select ot.TransactionID, ot.ComputerID, ShopID, TransactionStatusID, TransactionVATAble, TransactionVAT, TransactionExcludeVAT, " & _
                     " ServiceCharge, ServiceChargeVAT, OtherAmountDiscount, SaleDate, pd.PayTypeID " & strFieldOrderTransaction & _
                     " From OrderTransaction ot, PayDetail pd Where ShopID = " & shopID & " AND SaleDate >= " & startSaleDate & " AND SaleDate <= " & endSaleDate & _
                     " AND  TransactionStatusID IN (" & transStatusID & ") AND ot.TransactionID = pd.TransactionID " & _
                     "AND ot.ComputerID = pd.ComputerID AND ot.ReceiptID <> 0 "
            If receiptDocType <> "" Then strSQL = strSQL & " AND DocType IN (" & receiptDocType & ") "

            ' Reads OrderTransaction alone and stores each transaction's DocType as its
            ' StockOnlyPayTypeID, one row per transaction; the pay-type list at the end matches
            ' this key to PaymentTypeMaterialDocument.SaleDocumentTypeID.
            strSQL = "Insert INTO SelectTransactionForSaleByProductTemp" & posComID & _
                     "(TransactionID, ComputerID, ShopID, " & _
                     " TransactionStatusID, TransactionVATAble, TransactionVAT, TransactionExcludeVAT, ServiceCharge, ServiceChargeVAT, OtherAmountDiscount, SaleDate, " & _
                     " StockOnlyPayTypeID, TransactionExemptVAT) " & _
                     "Select TransactionID, ComputerID, ShopID, TransactionStatusID, TransactionVATAble, TransactionVAT, TransactionExcludeVAT, " & _
                     " ServiceCharge, ServiceChargeVAT, OtherAmountDiscount, SaleDate, DocType " & strFieldOrderTransaction & _
                     " From OrderTransaction Where ShopID = " & shopID & " AND SaleDate >= " & startSaleDate & " AND SaleDate <= " & endSaleDate & _
                     " AND  TransactionStatusID IN (" & transStatusID & ") AND ReceiptID <> 0 "
            If receiptDocType <> "" Then strSQL = strSQL & " AND DocType IN (" & receiptDocType & ") "
        End If
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Flexible sets: every link row of the selected transactions is gathered from both link
        ' tables, so sets can be told apart by their exact mix of child products.
        If groupFlexibleByChild = True Then
            '***************Flexible******************
            strSQL = "Drop Table If Exists CombineFlexibleProductOrder" & posComID & ";"
            DBUtil.sqlExecute(strSQL, objCnn)
            strSQL = "Create Table If Not Exists CombineFlexibleProductOrder" & posComID & " (TransactionID int Not Null, " & _
                     "ComputerID int Not Null, OrderLinkID int NOT NULL, " & _
                     " OrderDetailID int NOT NULL, ProductID int NOT NULL); "
            DBUtil.sqlExecute(strSQL, objCnn)
            ' Holds one row per link, parent OrderLinkID and child OrderDetailID with the child's
            ' ProductID; the index on the pair plus OrderDetailID serves the later joins.
            strSQL = "ALTER TABLE CombineFlexibleProductOrder" & posComID & " ADD INDEX " & _
                     "LinkIndex (TransactionID, ComputerID, OrderDetailID);"
            DBUtil.sqlExecute(strSQL, objCnn)
            strSQL = "Insert INTO CombineFlexibleProductOrder" & posComID & _
                     "(TransactionID, ComputerID, OrderLinkID, OrderDetailID, ProductID) " & _
                     "Select od.TransactionID, od.ComputerID, od.OrderLinkID, od.OrderDetailID, od.ProductID From SelectTransactionForSaleByProductTemp" & posComID & " ot, " & _
                     "OrderSpaProductSetLinkDetail od Where ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID " & _
                     " UNION " & _
                     "Select od.TransactionID, od.ComputerID, od.OrderLinkID, od.OrderDetailID, od.ProductID From SelectTransactionForSaleByProductTemp" & posComID & " ot, " & _
                     "OrderProductLinkDetail od Where ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID "
            DBUtil.sqlExecute(strSQL, objCnn)

            strSQL = "Drop Table If Exists CombineFlexibleProductLink" & posComID & ";"
            DBUtil.sqlExecute(strSQL, objCnn)

            strSQL = "Create Table If Not Exists CombineFlexibleProductLink" & posComID & " (TransactionID int Not Null, " & _
                     "ComputerID int Not Null, OrderLinkID int NOT NULL, " & _
                     " GroupOfProductID varchar(50000)); "
            DBUtil.sqlExecute(strSQL, objCnn)

            ' Each parent (OrderLinkID) gets its children's ProductIDs joined by '|', so children
            ' with ProductIDs 5 and 9 give "5|9".
            strSQL = "Insert INTO CombineFlexibleProductLink" & posComID & _
                     "(TransactionID, ComputerID, OrderLinkID, GroupOfProductID) " & _
                     "Select TransactionID, ComputerID, OrderLinkID, Group_Concat(ProductID, '|') From CombineFlexibleProductOrder" & posComID & " od " & _
                     "Group By TransactionID, ComputerID, OrderLinkID "
            DBUtil.sqlExecute(strSQL, objCnn)

            strSQL = "Drop Table If Exists CombineFlexibleProductID" & posComID & ";"
            DBUtil.sqlExecute(strSQL, objCnn)

            strSQL = "Create Table If Not Exists CombineFlexibleProductID" & posComID & " (CombineID int NOT NULL AUTO_INCREMENT PRIMARY KEY, " & _
                     "GroupOfProductID varchar(50000)); "
            DBUtil.sqlExecute(strSQL, objCnn)

            ' Each distinct mix string gets its own CombineID, shared by every parent with that
            ' mix; parents "5|9", "5|9" and "7" give two CombineIDs.
            strSQL = "Insert INTO CombineFlexibleProductID" & posComID & "(GroupOfProductID) Select Distinct GroupOfProductID From CombineFlexibleProductLink" & posComID
            DBUtil.sqlExecute(strSQL, objCnn)

            strSQL = "Drop Table If Exists CombineFlexibleOrder" & posComID & ";"
            DBUtil.sqlExecute(strSQL, objCnn)

            strSQL = "Create Table If Not Exists CombineFlexibleOrder" & posComID & " (TransactionID int Not Null, " & _
                     "ComputerID int Not Null, OrderDetailID int NOT NULL, " & _
                     "CombineID int NOT NULL); "
            DBUtil.sqlExecute(strSQL, objCnn)
            strSQL = "ALTER TABLE CombineFlexibleOrder" & posComID & " ADD INDEX " & _
                     "LinkIndex (TransactionID, ComputerID, OrderDetailID);"
            DBUtil.sqlExecute(strSQL, objCnn)

            ' The parent and each of its children receive the mix's CombineID. The first half
            ' yields the parent once per child, and UNION merges those repeats into one row.
            strSQL = "Insert INTO CombineFlexibleOrder" & posComID & _
                     "(TransactionID, ComputerID, OrderDetailID, CombineID) " & _
                     "Select co.TransactionID, co.ComputerID, co.OrderLinkID, cd.CombineID From CombineFlexibleProductOrder" & posComID & " co, CombineFlexibleProductLink" & posComID & " cl, " & _
                     " CombineFlexibleProductID" & posComID & " cd Where co.TransactionID = cl.TransactionID AND co.ComputerID = cl.ComputerID AND co.OrderLinkID = cl.OrderLinkID AND " & _
                     " cl.GroupOfProductID = cd.GroupOfProductID " & _
                     " UNION " & _
                     "Select co.TransactionID, co.ComputerID, co.OrderDetailID, cd.CombineID From CombineFlexibleProductOrder" & posComID & " co, CombineFlexibleProductLink" & posComID & " cl, " & _
                     " CombineFlexibleProductID" & posComID & " cd Where co.TransactionID = cl.TransactionID AND co.ComputerID = cl.ComputerID AND co.OrderLinkID = cl.OrderLinkID AND " & _
                     " cl.GroupOfProductID = cd.GroupOfProductID "
            DBUtil.sqlExecute(strSQL, objCnn)
        End If

        strSQL = "Drop Table If Exists ProductForSaleByProductTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Summed product rows; CombineID and StockOnlyPayTypeID default to 0 and act as group
        ' keys.
        strSQL = "Create Table If Not Exists ProductForSaleByProductTemp" & posComID & " (ProductID int Not Null, " & _
                 "OtherProductName varchar(100) NULL, " & _
                 "OtherProductGroupID int NOT NULL, ProductSetType int NOT NULL, " & _
                 "  VATType int, Amount decimal(18,4) NOT NULL, TotalPrice decimal(18,4), SalePrice decimal(18,4), CombineID int NOT NULL DEFAULT '0', " & _
                 "  StockOnlyPayTypeID int NOT NULL DEFAULT '0'); "
        DBUtil.sqlExecute(strSQL, objCnn)

        If groupFlexibleByChild = False Then
            ' Only lines that have an OrderDiscountDetail row and a status in orderStatusID count.
            ' TotalPrice uses TotalRetailPrice for set types 0 and above and TotalPrice for
            ' negative types; two type-0 lines with TotalRetailPrice 50 and 70 sum to 120.
            ' Grouping by product, other-food name, other group, set type, VAT type and key keeps
            ' differently taxed or keyed sales of one product apart.
            strSQL = "Insert INTO ProductForSaleByProductTemp" & posComID & _
                     "(ProductID, OtherProductName, OtherProductGroupID, VATType, " & _
                     " ProductSetType, Amount, TotalPrice, SalePrice, CombineID, StockOnlyPayTypeID) " & _
                     "Select od.ProductID, od.OtherFoodName, od.OtherProductGroupID, od.VATType, od.ProductSetType, " & _
                     " Sum(od.Amount), Sum(IF (od.ProductSetType >=0, odd.TotalRetailPrice, odd.TotalPrice)) as TotalPrice, Sum(odd.SalePrice), 0, ot.StockOnlyPayTypeID " & _
                     "From SelectTransactionForSaleByProductTemp" & posComID & " ot, OrderDetail od, OrderDiscountDetail odd " & _
                     "Where ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID AND " & _
                     "od.TransactionID = odd.TransactionID AND " & _
                     " od.ComputerID = odd.ComputerID AND od.OrderDetailID = odd.OrderDetailID AND od.OrderStatusID IN (" & orderStatusID & ") " & _
                     "Group By od.ProductID, od.OtherFoodName, od.OtherProductGroupID, od.ProductSetType, od.VATType, ot.StockOnlyPayTypeID "
        Else
            ' Same sums, with a LEFT OUTER join to CombineFlexibleOrder adding CombineID as a key;
            ' lines outside any flexible set get 0 through IF(co.CombineID IS NULL, 0, ...).
            strSQL = "Insert INTO ProductForSaleByProductTemp" & posComID & _
                     "(ProductID, OtherProductName, OtherProductGroupID, VATType, " & _
                     " ProductSetType, Amount, TotalPrice, SalePrice, CombineID, StockOnlyPayTypeID) " & _
                     "Select od.ProductID, od.OtherFoodName, od.OtherProductGroupID, od.VATType, od.ProductSetType, " & _
                     " Sum(od.Amount), Sum(IF (od.ProductSetType >= 0, odd.TotalRetailPrice, odd.TotalPrice)) as TotalPrice, Sum(odd.SalePrice), " & _
                     " IF(co.CombineID IS NULL,0,co.CombineID), ot.StockOnlyPayTypeID " & _
                     "From SelectTransactionForSaleByProductTemp" & posComID & " ot INNER JOIN OrderDetail od  ON " & _
                     "ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID AND od.OrderStatusID IN (" & orderStatusID & ") " & _
                     " INNER JOIN OrderDiscountDetail odd ON od.TransactionID = odd.TransactionID AND " & _
                     " od.ComputerID = odd.ComputerID AND od.OrderDetailID = odd.OrderDetailID " & _
                     " LEFT OUTER JOIN CombineFlexibleOrder" & posComID & " co ON od.TransactionID = co.TransactionID AND " & _
                     " od.ComputerID = co.ComputerID AND od.OrderDetailID = co.OrderDetailID " & _
                     "Group By od.ProductID, od.OtherFoodName, od.OtherProductGroupID, od.ProductSetType, od.VATType, co.CombineID, ot.StockOnlyPayTypeID "
        End If
        DBUtil.sqlExecute(strSQL, objCnn)

        ' Comment lines are added as rows of ProductSetType.Comment, with CommentID in ProductID,
        ' summed Amount and zero prices, grouped by CommentID alone.
        If isDisplayCommentOrder = True Then
            strSQL = "Insert INTO ProductForSaleByProductTemp" & posComID & _
                     "(ProductID, OtherProductName, OtherProductGroupID, VATType, " & _
                     " ProductSetType, Amount, TotalPrice, SalePrice, CombineID, StockOnlyPayTypeID) " & _
                     "Select od.CommentID, '', 0, 0, " & ProductSetType.Comment & ", Sum(od.Amount), 0, 0, 0, ot.StockOnlyPayTypeID " & _
                     "From SelectTransactionForSaleByProductTemp" & posComID & " ot, OrderCommentDetail od " & _
                     "Where ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID " & _
                     "Group By od.CommentID "
            DBUtil.sqlExecute(strSQL, objCnn)
        End If

        ' Removes product rows outside the chosen groups and/or departments, leaving comment rows
        ' in place. With groups "1, 2" and no departments the subquery gains only AND
        ' pd.ProductGroupID IN (1, 2).
        If selectedProductGroupID <> "" Or selectedProductDeptID <> "" Then
            strSQL = "Delete From ProductForSaleByProductTemp" & posComID & " " & _
                        "Where ProductID NOT IN (Select p.ProductID " & _
                        "  From Products p, ProductDept pd " & _
                        "  Where p.ProductDeptID = pd.ProductDeptID "
            If selectedProductGroupID <> "" Then
                strSQL = strSQL & " AND pd.ProductGroupID IN (" & selectedProductGroupID & ") "
            End If
            If selectedProductDeptID <> "" Then
                strSQL = strSQL & " AND pd.ProductDeptID IN (" & selectedProductDeptID & ") "
            End If
            strSQL = strSQL & ") AND ProductSetType <> " & ProductSetType.Comment
            DBUtil.sqlExecute(strSQL, objCnn)
        End If

        ' Every ranked group/department pair in rank order, returned whether or not it sold
        ' anything.
        strSQL = "Select pg.ProductGroupID, pg.ProductGroupCode, " & strProductGroupName & " as ProductGroupName, " & _
                 " pd.ProductDeptID, pd.ProductDeptCode, " & strProductDeptName & " as ProductDeptName " & _
                 "From FrontProductGroupOrdering" & posComID & " opg, FrontProductDeptOrdering" & posComID & " opd, ProductGroup pg, ProductDept pd " & _
                 "Where pg.ProductGroupID = pd.ProductGroupID AND " & _
                 "opg.ProductGroupID = pg.ProductGroupID AND opd.ProductDeptID = pd.ProductDeptID " & _
                 "Order By opg.ProductGroupOrdering, opd.ProductDeptOrdering "
        dtGroupDeptData = DBUtil.List(strSQL, objCnn)


        ' ProductUnitName is selected only when Products has that column, checked by
        ' POSDBSQLFront.POSUtilSQL.IsFieldNameExist; otherwise '' is selected under the same name
        ' so the column is present either way. strOrderTotalPrice holds this fragment despite its
        ' name.
        If POSDBSQLFront.POSUtilSQL.IsFieldNameExist(DBUtil, objCnn, "Products", "ProductUnitName") = True Then
            strOrderTotalPrice = ", p.ProductUnitName "
        Else
            strOrderTotalPrice = ", '' as ProductUnitName "
        End If
        ' Product rows: real products only (ProductID not 0, present in Products and ranked), no
        ' comments, ordered by product rank then CombineID so one product's rows stay together and
        ' are split by set mix.
        strSQL = "Select pd.ProductGroupID, p.ProductDeptID, p.ProductID, p.ProductCode, " & strProductName & " as ProductName, " & _
                 "od.ProductSetType, od.VATType, od.Amount, od.TotalPrice, od.SalePrice, od.CombineID, od.StockOnlyPayTypeID " & strOrderTotalPrice & _
                 "From FrontProductOrdering" & posComID & " op, ProductDept pd, Products p, ProductForSaleByProductTemp" & posComID & " od " & _
                 "Where p.ProductID = od.ProductID AND od.ProductID <> 0 AND op.ProductID = p.ProductID AND " & _
                 " od.ProductSetType <> " & ProductSetType.Comment & " AND pd.ProductDeptID = p.ProductDeptID Order By op.ProductOrdering, od.CombineID "
        dtSaleProduct = DBUtil.List(strSQL, objCnn)

        ' Comment rows get their group and department by looking up the CommentID as a ProductID,
        ' so a comment appears only when that ID exists as a ranked product.
        If isDisplayCommentOrder = True Then
            strSQL = "Select pg.ProductGroupID, pg.ProductGroupCode, " & strProductGroupName & " as ProductGroupName, " & _
                     " pd.ProductDeptID, pd.ProductDeptCode, " & strProductDeptName & " as ProductDeptName, " & _
                     " p.ProductID, p.ProductCode, " & strProductName & " as ProductName, od.ProductSetType, " & _
                     " od.VATType, od.Amount, od.TotalPrice, od.SalePrice, od.StockOnlyPayTypeID " & strOrderTotalPrice & _
                     "From FrontProductGroupOrdering" & posComID & " opg, FrontProductDeptOrdering" & posComID & " opd, " & _
                     " FrontProductOrdering" & posComID & " op, " & _
                     " ProductGroup pg, ProductDept pd, Products p, ProductForSaleByProductTemp" & posComID & " od " & _
                     "Where pg.ProductGroupID = pd.ProductGroupID AND pd.ProductDeptID = p.ProductDeptID AND " & _
                     " p.ProductID = od.ProductID AND od.ProductID <> 0 AND opg.ProductGroupID = pg.ProductGroupID AND " & _
                     " opd.ProductDeptID = pd.ProductDeptID AND op.ProductID = p.ProductID AND od.ProductSetType = " & ProductSetType.Comment & _
                     "  Order By opg.ProductGroupOrdering, opd.ProductDeptOrdering, op.ProductOrdering "
            dtCommentOrder = DBUtil.List(strSQL, objCnn)
        Else
            ' With comments off, dtCommentOrder is an empty DataTable with no columns.
            dtCommentOrder = New DataTable
        End If
        ' Transaction totals summed per key; without pay-type grouping everything falls under key
        ' 0.
        strSQL = "Select StockOnlyPayTypeID, Sum(TransactionVATAble) as TransactionVATAble, Sum(TransactionVAT) as TransactionVAT, " & _
                 " Sum(TransactionExcludeVAT) as TransactionExcludeVAT, " & _
                 " Sum(ServiceCharge) as ServiceCharge, Sum(ServiceChargeVAT) as ServiceChargeVAT, Sum(OtherAmountDiscount) as OtherAmountDiscount, " & _
                 " Sum(TransactionExemptVAT) as TransactionExemptVAT " & _
                 "From SelectTransactionForSaleByProductTemp" & posComID & " Group By StockOnlyPayTypeID "
        dtTransSummary = DBUtil.List(strSQL, objCnn)

        ' Other income per type and key, skipping IncomeStatus.VoidOtherIncome and
        ' DeleteOtherIncome rows. Any exception, for instance missing other-income tables, yields
        ' an empty DataTable so the rest of the report still runs.
        strSQL = "Select ot.StockOnlyPayTypeID, t.IncomeTypeID, t.DisplayName, Sum(oo.Income) as Income, Sum(oo.IncomeVAT) as IncomeVAT " & _
                 "From SelectTransactionForSaleByProductTemp" & posComID & " ot, OrderTransactionOtherIncomeDetail oo, OtherIncomeType t " & _
                 "Where ot.ComputerID = oo.ComputerID AND ot.TransactionID = oo.TransactionID AND " & _
                 "oo.IncomeTypeID = t.IncomeTypeID AND  oo.IncomeStatus  NOT IN (" & IncomeStatus.VoidOtherIncome & ", " & IncomeStatus.DeleteOtherIncome & ") " & _
                 "Group By t.IncomeTypeID, t.DisplayName, ot.StockOnlyPayTypeID Order By ot.StockOnlyPayTypeID, t.IncomeTypeID, t.DisplayName "
        Try
            dtOtherIncome = DBUtil.List(strSQL, objCnn)
        Catch ex As Exception
            dtOtherIncome = New DataTable
        End Try


        ' ProductID 0 items are listed separately with an InOtherProductGroup flag starting at 0.
        strSQL = "Select od.StockOnlyPayTypeID, od.OtherProductName, od.OtherProductGroupID, od.ProductSetType, od.VATType, od.Amount, od.TotalPrice, od.SalePrice, " & _
                 " 0 as InOtherProductGroup " & _
                 "From ProductForSaleByProductTemp" & posComID & " od " & _
                 "Where od.ProductID = 0 Order By od.StockOnlyPayTypeID, od.OtherProductGroupID, od.OtherProductName "
        dtOtherProduct = DBUtil.List(strSQL, objCnn)

        ' The flag is set to 1 in memory for items whose OtherProductGroupID is a product group
        ' with ProductLevelID equal to shopID. strOrderTransactionField is reused to gather those
        ' IDs as "3, 8, ", trimmed by Mid for DataTable.Select. With no such group every flag
        ' stays 0.
        If dtOtherProduct.Rows.Count <> 0 Then
            strSQL = "Select ProductGroupID From ProductGroup Where ProductLevelID = " & shopID
            dt = DBUtil.List(strSQL, objCnn)
            strOrderTransactionField = ""
            For intCount = 0 To dt.Rows.Count - 1
                strOrderTransactionField = strOrderTransactionField & dt.Rows(intCount)("ProductGroupID") & ", "
            Next
            If strOrderTransactionField <> "" Then
                drOtherProduct = dtOtherProduct.Select("OtherProductGroupID IN (" & Mid(strOrderTransactionField, 1, Len(strOrderTransactionField) - 2) & ") ")
                For intCount = 0 To drOtherProduct.Length - 1
                    drOtherProduct(intCount)("InOtherProductGroup") = 1
                Next
            End If
        End If

        If isGroupByStockOnlyPayType = True Then
            strSQL = "Select Distinct pt.TypeID as StockOnlyPayTypeID, pt.PayTypeCode, pt.DisplayName From SelectTransactionForSaleByProductTemp" & posComID & " ot, PayType pt " & _
                     "Where ot.StockOnlyPayTypeID = pt.TypeID Order By PayTypeCode, DisplayName "
            ' With grouping, each key is matched to PaymentTypeMaterialDocument.SaleDocumentTypeID
            ' and reported with its pay type's code and display name, sorted by code then name.
            strSQL = "Select Distinct pm.SaleDocumentTypeID as StockOnlyPayTypeID, pt.PayTypeCode, pt.DisplayName From SelectTransactionForSaleByProductTemp" & posComID & " ot, PaymentTypeMaterialDocument pm, PayType pt " & _
                     "Where ot.StockOnlyPayTypeID = pm.SaleDocumentTypeID AND pm.PayTypeID = pt.TypeID Order By PayTypeCode, DisplayName "
            dtStockOnlyPayType = DBUtil.List(strSQL, objCnn)
        Else
            ' Without grouping, a single row with key 0, empty code and display name 'No Group' is
            ' returned; Distinct over constants gives one row, or none when PayType is empty.
            strSQL = "Select Distinct 0 as StockOnlyPayTypeID, '' as PayTypeCode, 'No Group' as DisplayName From PayType "
            dtStockOnlyPayType = DBUtil.List(strSQL, objCnn)
        End If

        ' All scratch tables are dropped at the end; the four flexible ones exist only when
        ' groupFlexibleByChild was True, and only then are they dropped.
        strSQL = "Drop Table If Exists SelectTransactionForSaleByProductTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists ProductForSaleByProductTemp" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists FrontProductGroupOrdering" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists FrontProductDeptOrdering" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Drop Table If Exists FrontProductOrdering" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)


        If groupFlexibleByChild = True Then
            strSQL = "Drop Table If Exists CombineFlexibleProductOrder" & posComID & ";"
            DBUtil.sqlExecute(strSQL, objCnn)
            strSQL = "Drop Table If Exists CombineFlexibleProductLink" & posComID & ";"
            DBUtil.sqlExecute(strSQL, objCnn)
            strSQL = "Drop Table If Exists CombineFlexibleProductID" & posComID & ";"
            DBUtil.sqlExecute(strSQL, objCnn)
            strSQL = "Drop Table If Exists CombineFlexibleOrder" & posComID & ";"
            DBUtil.sqlExecute(strSQL, objCnn)
        End If

        Return dtSaleProduct
    End Function

    '*********************************   NEW REPORT TIME RANGE SALES REPORT  ****************************************
    Public Function CheckTimeRangeSettingTable(ByVal objCnn As MySqlConnection) As Integer
        Dim strSQL As String
        Dim dt As DataTable

        ' Show Fields fails when TimeRangeSettingForReport does not exist, and the Catch then
        ' creates it with an auto-numbered TimeRangeID, ReportID defaulting to 0 and nullable
        ' start and end times. Any other error from Show Fields also leads to this create attempt.
        strSQL = "Show Fields From TimeRangeSettingForReport "
        Try
            dt = DBUtil.List(strSQL, objCnn)
        Catch ex As Exception
            strSQL = "Create Table TimeRangeSettingForReport (  " & _
                     "TimeRangeID int NOT NULL Auto_Increment, ReportID tinyint NOT NULL DEFAULt '0', StartTime datetime NULL, " & _
                     "EndTime datetime NULL, " & _
                     "PRIMARY KEY  (TimeRangeID)" & _
                     ") ENGINE=InnoDB; "
            DBUtil.sqlExecute(strSQL, objCnn)
        End Try
    End Function

    ''' <summary>
    ''' Returns sales totals per paid minute for receipted transactions in the range and, through
    ''' dtTimeRange, the configured ranges, both expressed in minutes from midnight so they can be
    ''' compared directly.
    ''' </summary>
    Public Function DisplayTimeRangeSaleReport(ByVal objCnn As MySqlConnection, ByVal shopID As Integer, _
                                               ByVal startSaleDate As String, ByVal endSaleDate As String, _
                                               ByVal transStatusID As String, ByVal orderStatusID As String, _
                                               ByVal receiptDocType As String, ByVal posComID As Integer, _
                                               ByRef dtTimeRange As DataTable) As DataTable
        Dim strSQL As String
        Dim arrSQL() As String

        strSQL = "Drop Table If Exists SelectTransactionForTimeRangeSaleReport" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Create Table If Not Exists SelectTransactionForTimeRangeSaleReport" & posComID & " (TransactionID int Not Null, " & _
                 "ComputerID int Not Null, PaidTime datetime, PaidHour int NULL, PaidMinute int NULL, " & _
                 " PaidTimeInMinute int NOT NULL, ShopID int NOT NULL, " & _
                 "TransactionStatusID int NOT NULL, TransactionVATAble decimal(18,4) NOT NULL, TransactionVAT decimal(18,4) NOT NULL, TransactionExcludeVAT decimal(18,4), " & _
                 " ServiceCharge decimal(18,4), ServiceChargeVAT decimal(18,4), OtherAmountDiscount decimal(18,4), SaleDate date, " & _
                 " NoCustomer int NOT NULL, ReceiptPayPrice decimal(18,4)); "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' PaidTimeInMinute is hour × 60 + minute, so a bill paid at 13:45 gets 825. The shop,
        ' range, status and document-type filters match those of the sale-by-product report.
        arrSQL = {"Insert INTO SelectTransactionForTimeRangeSaleReport", posComID, "(TransactionID, ComputerID, PaidTime, PaidHour, PaidMinute, " & _
                  " PaidTimeInMinute, ShopID, " & _
                  " TransactionStatusID, TransactionVATAble, TransactionVAT, TransactionExcludeVAT, ServiceCharge, ServiceChargeVAT, OtherAmountDiscount, SaleDate, " & _
                  " NoCustomer, ReceiptPayPrice) " & _
                  "Select TransactionID, ComputerID, PaidTime, Hour(PaidTime), Minute(PaidTime), ((Hour(PaidTime) * 60) + Minute(PaidTime)) as PaidTimeInMinute, " & _
                  " ShopID, TransactionStatusID, TransactionVATAble, " & _
                  " TransactionVAT, TransactionExcludeVAT, ServiceCharge, ServiceChargeVAT, OtherAmountDiscount, SaleDate, NoCustomer, ReceiptPayPrice " & _
                  "From OrderTransaction Where ShopID = ", shopID, " AND SaleDate >= ", startSaleDate, " AND SaleDate <= ", endSaleDate, _
                  " AND  TransactionStatusID IN (", transStatusID, ") AND ReceiptID <> 0 "}
        strSQL = String.Concat(arrSQL)
        If receiptDocType <> "" Then strSQL = strSQL & " AND DocType IN (" & receiptDocType & ") "
        DBUtil.sqlExecute(strSQL, objCnn)

        ' A range with StartTime <= EndTime gives one row; one with StartTime > EndTime crosses
        ' midnight and gives two, from its start up to 25 × 60 = 1500 and from 0 to its end.
        ' Example: 22:00 to 02:00 becomes 1320–1500 and 0–120.
        strSQL = "Select TimeRangeID, StartTime, EndTime, ((Hour(StartTime) * 60) + Minute(StartTime)) as StartTimeInMinute, " & _
                 "((Hour(EndTime) * 60) + Minute(EndTime)) as EndTimeInMinute From TimeRangeSettingForReport Where ReportID = " & _
                 FrontUtility.RepID.TimeRangeSaleReport & " AND StartTime <= EndTime " & _
                 " UNION "
        arrSQL = {strSQL, "Select TimeRangeID, StartTime, EndTime, ((Hour(StartTime) * 60) + Minute(StartTime)) as StartTimeInMinute, " & _
                  "(25 * 60) as EndTimeInMinute From TimeRangeSettingForReport Where ReportID = " & _
                   FrontUtility.RepID.TimeRangeSaleReport & " AND StartTime > EndTime " & _
                   " UNION " & _
                   "Select TimeRangeID, StartTime, EndTime, 0 as StartTimeInMinute, " & _
                   "((Hour(EndTime) * 60) + Minute(EndTime)) as EndTimeInMinute From TimeRangeSettingForReport Where ReportID = " & _
                   FrontUtility.RepID.TimeRangeSaleReport & " AND StartTime > EndTime Order By StartTime, Endtime, TimeRangeID "}
        strSQL = String.Concat(arrSQL)
        dtTimeRange = DBUtil.List(strSQL, objCnn)

        ' NULL hours and minutes become 0, so such transactions are counted at 00:00 instead of
        ' forming a separate NULL group.
        strSQL = "Update SelectTransactionForTimeRangeSaleReport" & posComID & " Set PaidHour = 0 Where PaidHour IS NULL"
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Update SelectTransactionForTimeRangeSaleReport" & posComID & " Set PaidMinute = 0 Where PaidMinute IS NULL"
        DBUtil.sqlExecute(strSQL, objCnn)

        ' One row per paid minute with customers, bill count, sale, service charge including its
        ' VAT and excluded VAT, plus a constant AlreadyProcess column of 0.
        strSQL = "Select PaidHour, PaidMinute, PaidTimeInMinute, Sum(NoCustomer) as TotalCustomer, Count(*) as TotalBill, " & _
                 "Sum(ReceiptPayPrice) as TotalSale, " & _
                 " Sum(ServiceCharge + ServiceChargeVAT) as ServiceCharge, Sum(TransactionExcludeVAT) as TransactionExcludeVAT, " & _
                 "0 as AlreadyProcess From SelectTransactionForTimeRangeSaleReport" & posComID & " Group By PaidHour, PaidMinute, PaidTimeInMinute Order By PaidHour, PaidMinute, PaidTimeInMinute "
        Dim dt As DataTable = DBUtil.List(strSQL, objCnn)

        strSQL = "Drop Table If Exists SelectTransactionForTimeRangeSaleReport" & posComID & ";"
        DBUtil.sqlExecute(strSQL, objCnn)

        Return dt
    End Function

    ''' <summary>
    ''' Before listing, deletes every setting row of any report that lacks a start or end time, so
    ''' reading the list also tidies the table.
    ''' </summary>
    Public Function ListTimeRangeSettingForReport(ByVal objCnn As MySqlConnection, ByVal reportID As Integer) As DataTable
        Dim strSQL As String

        strSQL = "Delete From TimeRangeSettingForReport Where (StartTime IS NULL) OR (EndTime IS NULL) "
        DBUtil.sqlExecute(strSQL, objCnn)

        strSQL = "Select * From TimeRangeSettingForReport Where ReportID = " & reportID & " Order By StartTime, EndTime "
        Return DBUtil.List(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' Matches by hour and minute only, so every row of the report with the same start and end
    ''' clock times is deleted whatever its date or seconds; returns whatever DBUtil.sqlExecute
    ''' returns.
    ''' </summary>
    Public Function DeleteTimeRangeSettingForReport(ByVal objCnn As MySqlConnection, ByVal reportID As Integer, ByVal startTime As DateTime, ByVal endTime As DateTime) As Integer
        Dim strSQL As String

        strSQL = "Delete From TimeRangeSettingForReport Where ReportID = " & reportID & " AND Hour(StartTime) = " & Hour(startTime) & _
                 " AND Minute(StartTime) = " & Minute(startTime) & " AND " & _
                " Hour(EndTime) = " & Hour(endTime) & " AND Minute(EndTime) = " & Minute(endTime)
        Return DBUtil.sqlExecute(strSQL, objCnn)
    End Function

    ''' <summary>
    ''' startTime and endTime are written into VALUES as given, so they must already be quoted
    ''' datetime literals or SQL expressions.
    ''' </summary>
    Public Function InsertTimeRangeSettingReport(ByVal objCnn As MySqlConnection, ByVal reportID As Integer, _
                                             ByVal startTime As String, ByVal endTime As String) As Integer
        Dim strSQL As String

        strSQL = "Insert INTO TimeRangeSettingForReport(ReportID, StartTime, EndTime) VALUES(" & reportID & ", " & startTime & ", " & endTime & ") "
        Return DBUtil.sqlExecute(strSQL, objCnn)
    End Function

    '***************************** CHECK DEPOSIT LISTING REPORT ****************************************
    Public Function GetProductFromDepositTransactionList(ByVal objCnn As MySqlConnection, _
                                                         ByVal shopID As Integer, _
                                                         ByVal startDate As DateTime, ByVal endDate As DateTime, _
                                                         ByVal depositStatus As String, ByVal viewFromPickupDate As Boolean, _
                                                         ByVal isListByCustomer As Boolean, _
                                                         ByRef dtComment As DataTable, ByRef dtOrderLink As DataTable) As DataTable
        Dim strDateRange, strDate, strQuery, strOrderStatusID, strNotInProductSetType As String
        Dim arrSQL() As String

        ' Lists deposit order items of one shop whose PickupDate or DepositDate, chosen by
        ' viewFromPickupDate, lies within startDate and endDate inclusive, plus comment links in
        ' dtComment and product links in dtOrderLink. isListByCustomer chooses between a
        ' per-product layout and a per-customer layout with delivery contact and pickup time.
        ' depositStatus is a comma-separated list placed in IN ( ).
        If viewFromPickupDate = True Then
            strDateRange = " AND PickupDate >= " & pRoMiSeUtil.FormatDateForMySQL(startDate) & " AND PickupDate <= " & pRoMiSeUtil.FormatDateForMySQL(endDate)
        Else
            strDateRange = " AND DepositDate >= " & pRoMiSeUtil.FormatDateForMySQL(startDate) & " AND DepositDate <= " & pRoMiSeUtil.FormatDateForMySQL(endDate)
        End If
        If viewFromPickupDate = True Then
            strDate = "PickupDate"
        Else
            strDate = "DepositDate"
        End If
        ' This status list is used only by the per-customer branch.
        strOrderStatusID = OrderStatus.OrderStatus_Deposit & ", " & OrderStatus.OrderStatus_Served & ", " & _
                    OrderStatus.OrderStatus_UnPaid & ", " & OrderStatus.OrderStatus_Paid

        If isListByCustomer = False Then
            ' Comment, other-product-set and other-order-product lines are excluded from the item
            ' lists.
            strNotInProductSetType = ProductSetType.Comment & ", " & ProductSetType.OtherProductSet & ", " & _
                                ProductSetType.OtherOrderProduct
            arrSQL = {"Select ", strDate, " as ViewDate, p.ProductID, p.ProductCode, p.ProductName, od.ProductSetType, Sum(od.Amount) as TotalAmount " & _
                      "From DepositTransaction ot, DepositOrderDetail od, Products p, ProductDept pd, ProductGroup pg " & _
                      "Where ot.DepositStatus IN (", depositStatus, ") AND od.ProductSetType NOT IN (", strNotInProductSetType, ") AND " & _
                      " ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID AND od.ProductID = p.ProductID AND " & _
                      " od.ProductID <> 0 AND ot.ShopID = ", shopID, " AND p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = pg.ProductGroupID ", strDateRange, _
                      " Group By ", strDate, ", p.ProductID, p.ProductCode, p.ProductName, od.ProductSetType " & _
                      " UNION " & _
                      "Select ", strDate, " as ViewDate, od.ProductID, '' as ProductCode, od.OtherProductName, od.ProductSetType, Sum(od.Amount) as TotalAmount " & _
                      "From DepositTransaction ot, DepositOrderDetail od Where ot.DepositStatus IN (", depositStatus, ") AND " & _
                      "od.ProductSetType NOT IN (", strNotInProductSetType, ") AND " & _
                      " ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID AND " & _
                      "od.ProductID = 0 AND  ot.ShopID = ", shopID, strDateRange, _
                      " Group By ", strDate, ", od.ProductID, od.OtherProductName, od.ProductSetType Order by ViewDate, ProductCode, ProductName "}
            strQuery = String.Concat(arrSQL)

            ' Per-product branch: one row per deposit line with its group, department, catalogue
            ' orderings and the year, month and day of the chosen date. Groups marked IsComment
            ' are left out. ProductID 0 lines get group and department -999 and orderings
            ' 100000/10000, placing them after items with smaller ordering values on the same
            ' date.
            arrSQL = {"Select ", strDate, " as ViewDate, p.ProductID, p.ProductCode, p.ProductName, od.ProductSetType, od.Amount as TotalAmount, " & _
                      " od.TotalPrice, od.SalePrice, od.OrderStatusID, ot.DepositStatus, pg.ProductGroupID, pg.ProductGroupCode, pg.ProductGroupName, " & _
                      " pd.ProductDeptID, pd.ProductDeptCode, pd.ProductDeptName, od.TransactionID, od.ComputerID, od.DepositOrderID as OrderDetailID, " & _
                      " pg.ProductGroupOrdering, pd.ProductDeptOrdering, p.ProductOrdering, Year(", strDate, ") as ViewYear, " & _
                      " Month(", strDate, ") as ViewMonth, Day(", strDate, ") as ViewDay From DepositTransaction ot, DepositOrderDetail od, " & _
                      "Products p, ProductDept pd, ProductGroup pg " & _
                      "Where ot.DepositStatus IN (", depositStatus, ") AND od.ProductSetType NOT IN (", strNotInProductSetType, ") AND " & _
                      " ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID AND od.ProductID = p.ProductID AND " & _
                      " od.ProductID <> 0 AND ot.ShopID = ", shopID, " AND p.ProductDeptID = pd.ProductDeptID AND pd.ProductGroupID = pg.ProductGroupID AND " & _
                      " pg.IsComment = 0 ", strDateRange, _
                      " UNION " & _
                      "Select ", strDate, " as ViewDate, od.ProductID, '' as ProductCode, od.OtherProductName as ProductName, " & _
                      "od.ProductSetType, od.Amount as TotalAmount, " & _
                      " od.TotalPrice, od.SalePrice, od.OrderStatusID, ot.DepositStatus, " & _
                      "-999 as ProductGroupID, '' as ProductGroupCode, '' as ProductGroupName, " & _
                      " -999 as ProductDeptID, '' as ProductDeptCode, '' as ProductDeptName, od.TransactionID, od.ComputerID, od.DepositOrderID as OrderDetailID, " & _
                      " 100000 as ProductGroupOrdering, 100000 as ProductDeptOrdering, 10000 as ProductOrdering, Year(", strDate, ") as ViewYear, " & _
                      " Month(", strDate, ") as ViewMonth, Day(", strDate, ") as ViewDay From DepositTransaction ot, DepositOrderDetail od " & _
                      "Where ot.DepositStatus IN (", depositStatus, ") AND od.ProductSetType NOT IN (", strNotInProductSetType, ") AND " & _
                      " ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID AND " & _
                      "od.ProductID = 0 AND  ot.ShopID = ", shopID, strDateRange, _
                      " Group By ", strDate, ", od.ProductID, od.OtherProductName, od.ProductSetType Order by ViewDate, ProductGroupOrdering, ProductGroupCode, " & _
                      "ProductDeptOrdering, ProductDeptCode, ProductOrdering, ProductCode, ProductName "}
            strQuery = String.Concat(arrSQL)
            ' Assigning to the function name sets the return value; execution goes on to fill
            ' dtComment and dtOrderLink before End Function returns it.
            GetProductFromDepositTransactionList = DBUtil.List(strQuery, objCnn)
            ' Comment links: each DepositOrderCommentDetailLink row whose line belongs to a
            ' matching deposit, with that line's product, amount and prices, sorted by transaction
            ' then line. This query and the product-link query below appear unchanged in the other
            ' branch.
            arrSQL = {"Select ol.*, p.ProductCode, p.ProductName, od.Amount, od.TotalPrice, od.SalePrice From DepositTransaction ot, DepositOrderDetail od, " & _
                      "DepositOrderCommentDetailLink ol, Products p " & _
                     "Where ot.DepositStatus IN (", depositStatus, ") AND ot.TransactionID = ol.TransactionID AND ot.ComputerID = ol.ComputerID AND " & _
                     " od.TransactionID = ol.TransactionID AND od.ComputerID = ol.ComputerID AND od.DepositOrderID = ol.OrderDetailID AND " & _
                     " od.ProductID = p.ProductID AND ot.ShopID = ", shopID, strDateRange, _
                     " Order By ol.TransactionID, ol.ComputerID, ol.OrderDetailID "}
            strQuery = String.Concat(arrSQL)
            dtComment = DBUtil.List(strQuery, objCnn)

            arrSQL = {"Select ol.*, p.ProductCode, p.ProductName, od.Amount, od.TotalPrice, od.SalePrice From DepositTransaction ot, " & _
                      "DepositOrderDetail od, DepositOrderProductLinkDetail ol, Products p " & _
                     "Where ot.DepositStatus IN (", depositStatus, ") AND ot.TransactionID = ol.TransactionID AND ot.ComputerID = ol.ComputerID AND " & _
                     " od.TransactionID = ol.TransactionID AND od.ComputerID = ol.ComputerID AND od.DepositOrderID = ol.OrderDetailID AND " & _
                     " od.ProductID = p.ProductID AND ot.ShopID = ", shopID, strDateRange, _
                     " Order By ol.TransactionID, ol.ComputerID, ol.OrderDetailID "}
            strQuery = String.Concat(arrSQL)
            dtOrderLink = DBUtil.List(strQuery, objCnn)
        Else
            strNotInProductSetType = ProductSetType.Comment & ", " & ProductSetType.OtherProductSet & ", " & _
                                ProductSetType.OtherOrderProduct
            ' Per-customer branch: the inner join to OrderTransactionDeliveryDetail means deposits
            ' with no delivery row are not listed; lines are limited to the four statuses above
            ' and sorted by date, pickup date and time, TransactionName, then transaction and
            ' line.
            arrSQL = {"Select ", strDate, " as ViewDate, ot.TransactionName, dd.DeliveryTelephone, dd.DeliveryMobile, " & _
                      "ot.PickupDate, ot.PickupTime, " & _
                      " od.TransactionID, od.ComputerID, od.DepositOrderID as OrderDetailID, " & _
                      " p.ProductID, p.ProductCode, p.ProductName, od.ProductSetType, od.Amount, od.TotalPrice, od.SalePrice, " & _
                      " ot.DepositStatus, od.OrderStatusID From DepositTransaction ot, OrderTransactionDeliveryDetail dd, " & _
                      "DepositOrderDetail od, Products p " & _
                      "Where ot.DepositStatus IN (", depositStatus, ") AND ot.TransactionID = dd.TransactionID AND " & _
                      "ot.ComputerID = dd.ComputerID AND " & _
                      " ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID AND od.ProductID = p.ProductID AND " & _
                      " od.ProductID <> 0 AND ot.ShopID = ", shopID, " AND od.OrderStatusID IN (", strOrderStatusID, ") ", strDateRange, _
                      " UNION " & _
                      "Select ", strDate, " as ViewDate, ot.TransactionName, dd.DeliveryTelephone, dd.DeliveryMobile, " & _
                      "ot.PickupDate, ot.PickupTime, " & _
                      " od.TransactionID, od.ComputerID, od.DepositOrderID as OrderDetailID, " & _
                      " od.ProductID, '' as ProductCode, od.OtherProductName as ProductName, od.ProductSetType, od.Amount, od.TotalPrice, od.SalePrice, " & _
                      " ot.DepositStatus, od.OrderStatusID From DepositTransaction ot, OrderTransactionDeliveryDetail dd, " & _
                      "DepositOrderDetail od " & _
                      "Where ot.DepositStatus IN (", depositStatus, ") AND ot.TransactionID = dd.TransactionID AND " & _
                      "ot.ComputerID = dd.ComputerID AND " & _
                      " ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID AND " & _
                      " od.ProductID = 0 AND ot.ShopID = ", shopID, " AND od.OrderStatusID IN (", strOrderStatusID, ") ", strDateRange, _
                      " Order by ViewDate, PickupDate, PickupTime, TransactionName, TransactionID, ComputerID, OrderDetailID "}
            strQuery = String.Concat(arrSQL)
            GetProductFromDepositTransactionList = DBUtil.List(strQuery, objCnn)

            arrSQL = {"Select ol.*, p.ProductCode, p.ProductName, od.Amount, od.TotalPrice, od.SalePrice From DepositTransaction ot, DepositOrderDetail od, " & _
                      "DepositOrderCommentDetailLink ol, Products p " & _
                     "Where ot.DepositStatus IN (", depositStatus, ") AND ot.TransactionID = ol.TransactionID AND ot.ComputerID = ol.ComputerID AND " & _
                     " od.TransactionID = ol.TransactionID AND od.ComputerID = ol.ComputerID AND od.DepositOrderID = ol.OrderDetailID AND " & _
                     " od.ProductID = p.ProductID AND ot.ShopID = ", shopID, strDateRange, _
                     " Order By ol.TransactionID, ol.ComputerID, ol.OrderDetailID "}
            strQuery = String.Concat(arrSQL)
            dtComment = DBUtil.List(strQuery, objCnn)

            arrSQL = {"Select ol.*, p.ProductCode, p.ProductName, od.Amount, od.TotalPrice, od.SalePrice From DepositTransaction ot, " & _
                      "DepositOrderDetail od, DepositOrderProductLinkDetail ol, Products p " & _
                     "Where ot.DepositStatus IN (", depositStatus, ") AND ot.TransactionID = ol.TransactionID AND ot.ComputerID = ol.ComputerID AND " & _
                     " od.TransactionID = ol.TransactionID AND od.ComputerID = ol.ComputerID AND od.DepositOrderID = ol.OrderDetailID AND " & _
                     " od.ProductID = p.ProductID AND ot.ShopID = ", shopID, strDateRange, _
                     " Order By ol.TransactionID, ol.ComputerID, ol.OrderDetailID "}
            strQuery = String.Concat(arrSQL)
            dtOrderLink = DBUtil.List(strQuery, objCnn)
        End If
    End Function

    ''' <summary>
    ''' Returns X/Z report totals for closing-billed, receipted transactions of a shop between
    ''' startDate and endDate, plus the first and last receipt numbers per closing computer and, for
    ''' anything but an X report, totals for all earlier sale dates. A computerID above 0 limits
    ''' every query to transactions closed on that computer; 0 or less covers all computers.
    ''' </summary>
    Public Function DisplayXZReport(ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal computerID As Integer, ByVal startDate As String, _
                           ByVal endDate As String, ByVal reportType As SaleXZReportModule.XZReportType, ByRef dtMinReceipt As DataTable, _
                           ByRef dtMaxReceipt As DataTable, ByRef dtPreviousGrandTotal As DataTable) As DataTable
        Dim strSQL, strComputerID, strMinSaleDate, strMaxSaleDate, strTransactionStatus As String
        Dim dtXZReport As DataTable
        Dim dtMinSaleDate, dtMaxSaleDate As Date

        ' Only OrderTransactionStatus.Status_ClosingBilled counts, placed inside IN ( ) in each
        ' query.
        strTransactionStatus = OrderTransactionStatus.Status_ClosingBilled


        If computerID > 0 Then
            strComputerID = " AND ot.CloseComputerID = " & computerID & " "
        Else
            strComputerID = ""
        End If

        strSQL = "Select Sum(TransactionVAT) as TransactionVAT, Sum(TransactionExcludeVAT) as TransactionExcludeVAT, Sum(ServiceCharge) as ServiceCharge, " & _
                 " Sum(ServiceChargeVAT) as ServiceChargeVAT, Sum(OtherIncome) as OtherIncome, Sum(OtherIncomeVAT) as OtherIncomeVAT, " & _
                 " Sum(TransactionExemptVAT) as TransactionExemptVAT, Sum(TransactionVATAble) as TransactionVATAble, Sum(ReceiptSalePrice) as ReceiptSalePrice, " & _
                 " Sum(ReceiptDiscount) as ReceiptDiscount, Sum(ReceiptProductRetailPrice) as ReceiptProductRetailPrice, Sum(NoCustomer) as NoCustomer, " & _
                 " Count(*) as NoBill, Min(SaleDate) as MinSaleDate, Max(SaleDate) as MaxSaleDate From OrderTransaction ot Where ot.TransactionStatusID IN (" & strTransactionStatus & ") AND ot.SaleDate >= " & startDate & " AND ot.SaleDate <= " & endDate & _
                 " AND  ot.ReceiptID <> 0 AND ot.ShopID = " & shopID & strComputerID
        dtXZReport = DBUtil.List(strSQL, objCnn)
        ' The first and last receipts are looked up on the first and last sale dates that actually
        ' have sales; with no matching sales, Min and Max are NULL and the given startDate and
        ' endDate are used instead.
        If dtXZReport.Rows.Count = 0 Then
            strMaxSaleDate = endDate
            strMinSaleDate = startDate
        Else
            If IsDBNull(dtXZReport.Rows(0)("MinSaleDate")) = True Then
                strMinSaleDate = startDate
            Else
                dtMinSaleDate = dtXZReport.Rows(0)("MinSaleDate")
                ' The date read back is formatted by pRoMiSeUtil.FormatDateForMySQL so it can be
                ' placed in the SQL text like startDate and endDate.
                strMinSaleDate = pRoMiSeUtil.FormatDateForMySQL(dtMinSaleDate)
            End If
            If IsDBNull(dtXZReport.Rows(0)("MaxSaleDate")) = True Then
                strMaxSaleDate = endDate
            Else
                dtMaxSaleDate = dtXZReport.Rows(0)("MaxSaleDate")
                strMaxSaleDate = pRoMiSeUtil.FormatDateForMySQL(dtMaxSaleDate)
            End If
        End If

        ' Per closing computer, the smallest ReceiptYear, ReceiptMonth and ReceiptID on the first
        ' sale date, with the header from the DocumentType row of that computer, shop 0 and
        ' language 1. The next query does the same with Max on the last sale date.
        strSQL = "Select ot.CloseComputerID, dt.DocumentTypeHeader, Min(ot.ReceiptYear) as ReceiptYear, Min(ot.ReceiptMonth) as ReceiptMonth, " & _
                 " Min(ot.ReceiptID) as ReceiptID From OrderTransaction ot, DocumentType dt Where ot.TransactionStatusID IN (" & strTransactionStatus & ") AND ot.SaleDate = " & strMinSaleDate & _
                 " AND  ot.ReceiptID <> 0 AND ot.ShopID = " & shopID & " AND dt.DocumentTypeID = ot.DocType AND dt.ComputerID = ot.CloseComputerID " & _
                 "AND dt.LangID = 1 AND  dt.ShopID = 0 " & strComputerID & "Group By ot.CloseComputerID Order By DocumentTypeHeader "
        dtMinReceipt = DBUtil.List(strSQL, objCnn)

        strSQL = "Select ot.CloseComputerID, dt.DocumentTypeHeader, Max(ot.ReceiptYear) as ReceiptYear, Max(ot.ReceiptMonth) as ReceiptMonth, " & _
                 " Max(ot.ReceiptID) as ReceiptID From OrderTransaction ot, DocumentType dt Where ot.TransactionStatusID IN (" & strTransactionStatus & ") AND ot.SaleDate = " & strMaxSaleDate & _
                 " AND  ot.ReceiptID <> 0 AND ot.ShopID = " & shopID & " AND dt.DocumentTypeID = ot.DocType AND dt.ComputerID = ot.CloseComputerID " & _
                 "AND dt.LangID = 1 AND  dt.ShopID = 0 " & strComputerID & "Group By ot.CloseComputerID Order By DocumentTypeHeader "
        dtMaxReceipt = DBUtil.List(strSQL, objCnn)


        ' An X report gets an empty dtPreviousGrandTotal; any other type sums every qualifying
        ' transaction with SaleDate before startDate, under the same shop and computer limits.
        If reportType = XZReportType.XReport Then
            dtPreviousGrandTotal = New DataTable
        Else
            strSQL = "Select Sum(TransactionVAT) as TransactionVAT, Sum(TransactionExcludeVAT) as TransactionExcludeVAT, Sum(ServiceCharge) as ServiceCharge, " & _
                     " Sum(ServiceChargeVAT) as ServiceChargeVAT, Sum(OtherIncome) as OtherIncome, Sum(OtherIncomeVAT) as OtherIncomeVAT, " & _
                     " Sum(TransactionExemptVAT) as TransactionExemptVAT, Sum(TransactionVATAble) as TransactionVATAble, Sum(ReceiptSalePrice) as ReceiptSalePrice, " & _
                     " Sum(ReceiptDiscount) as ReceiptDiscount, Sum(ReceiptProductRetailPrice) as ReceiptProductRetailPrice, Sum(NoCustomer) as NoCustomer, " & _
                     " Count(*) as NoBill From OrderTransaction ot Where ot.TransactionStatusID IN (" & strTransactionStatus & ") AND ot.SaleDate < " & startDate & _
                     " AND  ot.ReceiptID <> 0 AND ot.ShopID = " & shopID & strComputerID
            dtPreviousGrandTotal = DBUtil.List(strSQL, objCnn)
        End If

        Return dtXZReport
    End Function

    ''' <summary>
    ''' Returns the ComputerName for computerID, or "" when no row matches; if several rows match,
    ''' the first row's name is used.
    ''' </summary>
    Public Function GetComputerName(ByVal objCnn As MySqlConnection, ByVal computerID As Integer) As String
        Dim strSQL As String
        Dim dt As DataTable

        strSQL = "Select ComputerName From ComputerName Where ComputerID = " & computerID
        dt = DBUtil.List(strSQL, objCnn)
        If dt.Rows.Count = 0 Then Return ""
        Return dt.Rows(0)("ComputerName")
    End Function

End Class
