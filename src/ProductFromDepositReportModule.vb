' Builds a deposit report as a flat list of three-column lines, each tagged with a line type, and
' then turns that list into printer rows. CreateProductFromDepositTransactionReportList makes one
' query call that returns the main order rows and also fills an order-link table and a comment
' table. It then walks the rows either per customer transaction or per product group, department
' and product, and hands the detail lines to two private helpers, which both append through
' InsertProductFromDepositDataIntoReportList. The per-customer helper rewrites ProductSetType on
' rows of the shared table to mark linked and comment rows, so those rows only appear nested under
' their parent. PrintProductFromDepositReportToPrinter converts the finished list with
' PrepareDataForPrintReportToPrint into one or more row lists and sends each list to the shared
' print object in turn.
Imports POSDBSQLFront
Imports FrontUtil
Imports pRoMiSeUtil
Imports POSTypeClass

Module ProductFromDepositReportModule
    ''' <summary>
    ''' Returns the report lines and sets reportHeader to the title plus the date text. The row
    ''' order of the query result drives all grouping: a heading is emitted whenever a key column
    ''' differs from the previous row. Rows that share a date, transaction, group, department or
    ''' product must therefore arrive together for each heading to appear once. Both branches write
    ''' only through the private helpers below, which append to dResultList in call order.
    ''' </summary>
    Friend Function CreateProductFromDepositTransactionReportList(ByVal clsVariable As ClassGlobalVariable, _
                                                           ByVal shopID As Integer, _
                                                           ByVal startDate As Date, _
                                                           ByVal endDate As Date, _
                                                           ByVal viewFromPickupDate As Boolean, _
                                                           ByVal viewByEachCustomer As Boolean, _
                                                           ByVal isIncludeFinishDepositStatus As Boolean, _
                                                           ByRef reportHeader As String) As List(Of ProductFromDepositTransaction_Data)

        Dim dResultList As New List(Of ProductFromDepositTransaction_Data)

        ' Keys of the previous row in the customer view; comparing the current row with them
        ' decides when a new date heading or a new transaction block starts.
        Dim oldViewDate As Date
        Dim oldTransactionID As Integer
        Dim oldComputerID As Integer

        ' Group, department and product keys of the previous row in the product view. They are
        ' reset to -1 below, so a row with any other ID opens a new heading.
        Dim oldProductGroupID As Integer
        Dim oldProductGroupName As String
        Dim oldProductDeptID As Integer
        Dim oldProductDeptName As String
        Dim oldProductID As Integer
        Dim oldProductName As String
        ' isNewPage suppresses the blank line before a group that comes right after a date
        ' heading, and isNewDept suppresses the blank line before a department that comes right
        ' after a group change.
        Dim isNewPage, isNewDept As Boolean
        Dim showHeader As String

        Dim transDataTable As DataTable
        ' Created empty and passed to the query call. The helpers then select from them: link rows
        ' point at a parent through OrderLinkID, and comment rows point at a parent through
        ' CommentForOrderID.
        Dim orderLinkDataTable As New DataTable
        Dim commentDataTable As New DataTable
        Dim leftColumn, centerColumn, rightColumn As String

        ' Comma-separated status codes handed to the query. With isIncludeFinishDepositStatus the
        ' text is "1, 3, 2"; otherwise it is "1, 3".
        Dim orderStatusText As String = CStr(1) & ", " & CStr(3)

        If isIncludeFinishDepositStatus = True Then
            orderStatusText &= ", " & CStr(2)
        End If

        ' viewFromPickupDate and viewByEachCustomer are passed through to the query; the loops
        ' below only read the resulting ViewDate and key columns.
        transDataTable = clsVariable.clsOrderDetailSQL.GetProductFromDepositTransactionList(clsVariable.reportConn, shopID, startDate, endDate, orderStatusText, viewFromPickupDate, viewByEachCustomer, commentDataTable, orderLinkDataTable)

        ' The title depends on the view, and the date text is appended below it after a line feed.
        If viewByEachCustomer = True Then
            showHeader = "สรุปรายการมัดจำ"

        Else
            showHeader = "สรุปรายการมัดจำตามสินค้า"

        End If
        ' Equal start and end dates print one formatted date after the single-day label. Otherwise
        ' both dates are printed, joined by a hyphen, after the range label.
        If startDate = endDate Then
            showHeader = showHeader & vbLf & " " & FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_ProductSaleReport, 10, "ประจำวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)

        Else
            showHeader = showHeader & vbLf & " " & FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_ProductSaleReport, 11, "ระหว่างวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString) & "-" & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(endDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)

        End If

        ' Handed back through ByRef. The print path builds its own heading from the dates instead
        ' of using this text.
        reportHeader = showHeader

        If viewByEachCustomer = True Then
            ' Starting from Nothing and -1 makes the first row open both a date heading and a
            ' transaction block.
            oldViewDate = Nothing
            oldTransactionID = -1
            oldComputerID = -1

            For tranIndex As Integer = 0 To transDataTable.Rows.Count - 1
                Dim totalAmount As Decimal = 0
                Dim totalProductSetAmount As Decimal = 0
                Dim totalGroup10Amount As Decimal = 0
                Dim vatAmount As Decimal = 0
                Dim serviceChargeAmount As Decimal = 0
                Dim totalNetSalesAmount As Decimal = 0


                ' A change of ViewDate starts a date heading. A blank line separates it from
                ' earlier output, but none is written before the very first line of the report.
                If transDataTable.Rows(tranIndex).Item("ViewDate") <> oldViewDate Then
                    If tranIndex > 0 Then
                        InsertProductFromDepositDataIntoReportList(dResultList, "", "", "", ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_BlankLine)
                    End If
                    ' The date heading text is ViewDate formatted with the date-only pattern.
                    leftColumn = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CDate(transDataTable.Rows(tranIndex).Item("ViewDate")), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
                    centerColumn = ""
                    rightColumn = ""

                    InsertProductFromDepositDataIntoReportList(dResultList, leftColumn, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDate)

                    oldViewDate = CDate(transDataTable.Rows(tranIndex).Item("ViewDate"))
                End If

                ' A block is keyed by the TransactionID and ComputerID pair, so equal transaction
                ' IDs from different computers get separate blocks. Later rows of the same
                ' transaction add nothing here, because the helper called at the end of this block
                ' lists the whole transaction at once.
                If Not (oldTransactionID = transDataTable.Rows(tranIndex).Item("TransactionID") And oldComputerID = transDataTable.Rows(tranIndex).Item("ComputerID")) Then
                    If tranIndex > 0 Then
                        InsertProductFromDepositDataIntoReportList(dResultList, "", "", "", ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_BlankLine)
                    End If
                    ' Null name and phone fields are replaced with empty strings in the table
                    ' itself, so the string joins below do not fail on DBNull.
                    If IsDBNull(transDataTable.Rows(tranIndex).Item("TransactionName")) = True Then
                        transDataTable.Rows(tranIndex).Item("TransactionName") = ""
                    End If

                    If IsDBNull(transDataTable.Rows(tranIndex).Item("DeliveryTelephone")) = True Then
                        transDataTable.Rows(tranIndex).Item("DeliveryTelephone") = ""
                    End If

                    If IsDBNull(transDataTable.Rows(tranIndex).Item("DeliveryMobile")) = True Then
                        transDataTable.Rows(tranIndex).Item("DeliveryMobile") = ""
                    End If
                    ' The telephone and mobile are joined with a comma only when the telephone is
                    ' present: telephone A with mobile B gives "A, B", and an empty telephone
                    ' gives just "B". Trim then removes edge spaces before the result is placed
                    ' after the name and " : ".
                    centerColumn = transDataTable.Rows(tranIndex).Item("DeliveryTelephone")
                    If centerColumn <> "" Then
                        centerColumn &= ", "
                    End If
                    centerColumn &= transDataTable.Rows(tranIndex).Item("DeliveryMobile")

                    leftColumn = transDataTable.Rows(tranIndex).Item("TransactionName") & " : " & Trim(centerColumn)
                    centerColumn = ""
                    rightColumn = ""
                    InsertProductFromDepositDataIntoReportList(dResultList, leftColumn, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDepositTransaction)
                    ' The second line of the block holds the fixed label followed by PickupTime,
                    ' formatted with the date-time pattern rather than the date-only one.
                    leftColumn = "วันมารับของ " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CDate(transDataTable.Rows(tranIndex).Item("PickupTime")), clsUtilData.StringFormat_DateTime, clsUtilData.CurrentCultureString)
                    centerColumn = ""
                    rightColumn = ""
                    InsertProductFromDepositDataIntoReportList(dResultList, leftColumn, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_DepositTransaction)
                    ' Stored before the helper call because the helper takes these values as its
                    ' transaction key, and the next row is compared against them.
                    oldTransactionID = transDataTable.Rows(tranIndex).Item("TransactionID")
                    oldComputerID = transDataTable.Rows(tranIndex).Item("ComputerID")

                    ' Appends every order line of this transaction with its nested comments and
                    ' linked items. It also rewrites ProductSetType on this transaction's rows in
                    ' transDataTable.
                    InsertDepositOrderByTransactionInReportList(oldTransactionID, oldComputerID, transDataTable, orderLinkDataTable, commentDataTable, dResultList)


                End If
            Next

        Else
            oldViewDate = Nothing
            oldProductGroupID = -1
            oldProductDeptID = -1
            oldProductID = -1
            oldProductGroupName = ""
            oldProductDeptName = ""
            oldProductName = ""
            isNewPage = False
            isNewDept = False

            ' Date handling matches the customer view, except that a date heading also resets the
            ' group, department and product keys.
            For tranIndex As Integer = 0 To transDataTable.Rows.Count - 1
                Dim totalAmount As Decimal = 0
                Dim totalProductSetAmount As Decimal = 0
                Dim totalGroup10Amount As Decimal = 0
                Dim vatAmount As Decimal = 0
                Dim serviceChargeAmount As Decimal = 0
                Dim totalNetSalesAmount As Decimal = 0

                If transDataTable.Rows(tranIndex).Item("ViewDate") <> oldViewDate Then
                    If tranIndex > 0 Then
                        InsertProductFromDepositDataIntoReportList(dResultList, "", "", "", ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_BlankLine)
                    End If
                    leftColumn = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CDate(transDataTable.Rows(tranIndex).Item("ViewDate")), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
                    centerColumn = ""
                    rightColumn = ""

                    InsertProductFromDepositDataIntoReportList(dResultList, leftColumn, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDate)

                    oldViewDate = CDate(transDataTable.Rows(tranIndex).Item("ViewDate"))
                    ' isNewPage stops the group header from adding a blank line right after the
                    ' date line. Resetting the IDs to -1 makes the first group, department and
                    ' product of each date print, even if they match the last ones of the
                    ' previous date.
                    isNewPage = True
                    oldProductGroupID = -1
                    oldProductDeptID = -1
                    oldProductID = -1

                End If
                ' A new product group adds a blank line unless a date heading was just written; in
                ' that case isNewPage is consumed instead. No line is written for the group
                ' itself; its name is kept for the department heading.
                If transDataTable.Rows(tranIndex).Item("ProductGroupID") <> oldProductGroupID Then
                    If tranIndex > 0 And isNewPage = False Then
                        InsertProductFromDepositDataIntoReportList(dResultList, "", "", "", ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_BlankLine)
                    Else
                        isNewPage = False
                    End If

                    ' Group ID -999 takes the language text labelled for other products instead of
                    ' the row's ProductGroupName.
                    If transDataTable.Rows(tranIndex).Item("ProductGroupID") = -999 Then

                        oldProductGroupName = FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_DepositReport, 14, "Other Product")
                    Else
                        oldProductGroupName = transDataTable.Rows(tranIndex).Item("ProductGroupName")
                    End If

                    leftColumn = oldProductGroupName
                    centerColumn = ""
                    rightColumn = ""

                    ' Resetting the department key forces a department heading for the new group,
                    ' and isNewDept stops that heading from adding a second blank line after the
                    ' one just written. For example, group 1 dept 2 followed by group 3 dept 2
                    ' produces one blank line and then the heading for group 3 and dept 2.
                    oldProductGroupID = transDataTable.Rows(tranIndex).Item("ProductGroupID")
                    oldProductDeptID = -1
                    isNewDept = True
                End If

                ' The department heading is written as group name : department name with the
                ' NewDept line type. It gets a blank line before it only when the department
                ' changes within the same group.
                If transDataTable.Rows(tranIndex).Item("ProductDeptID") <> oldProductDeptID Then
                    'showing   product group - product dept true
                    If tranIndex > 0 And isNewDept = False Then
                        InsertProductFromDepositDataIntoReportList(dResultList, "", "", "", ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_BlankLine)
                    Else
                        isNewDept = False
                    End If
                    ' Department ID -999 uses the same other-product language text as the group
                    ' case above.
                    If transDataTable.Rows(tranIndex).Item("ProductDeptID") = -999 Then

                        oldProductDeptName = FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_DepositReport, 14, "Other Product")
                    Else
                        oldProductDeptName = transDataTable.Rows(tranIndex).Item("ProductDeptName")
                    End If

                    leftColumn = oldProductGroupName & " : " & oldProductDeptName
                    centerColumn = ""
                    rightColumn = ""
                    InsertProductFromDepositDataIntoReportList(dResultList, leftColumn, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDept)

                    oldProductDeptID = transDataTable.Rows(tranIndex).Item("ProductDeptID")

                End If

                ' A product run is keyed by both ProductID and ProductName, because the helper
                ' matches rows with ProductID 0 by name. The helper collects every row of that
                ' product for the current date in one pass, so it is only called when the pair
                ' changes from the previous row.
                If Not (oldProductID = transDataTable.Rows(tranIndex).Item("ProductID") And oldProductName = transDataTable.Rows(tranIndex).Item("ProductName")) Then
                    InsertSummaryDepositProductInReportList(transDataTable.Rows(tranIndex).Item("ProductID"), transDataTable.Rows(tranIndex).Item("ProductName"), oldViewDate, transDataTable, orderLinkDataTable, commentDataTable, dResultList)
                End If

                ' Updated after every row, including rows that did not start a new run.
                oldProductID = transDataTable.Rows(tranIndex).Item("ProductID")
                oldProductName = transDataTable.Rows(tranIndex).Item("ProductName")
            Next
        End If
        Return dResultList

    End Function

    ''' <summary>
    ''' Lists one customer transaction. It first marks rows of dtDeposit whose OrderDetailID appears
    ''' in the link table with ProductSetType -6, and rows whose OrderDetailID appears in the
    ''' comment table with 14. The listing loop then skips marked rows and type 15, so those items
    ''' only appear nested under their parent order. The marks stay in the caller's table.
    ''' </summary>
    Private Sub InsertDepositOrderByTransactionInReportList(ByVal transID As Integer, _
                                                            ByVal transComID As Integer, _
                                                            ByRef dtDeposit As DataTable, _
                                                            ByVal dtOrderLink As DataTable, _
                                                            ByVal dtComment As DataTable, _
                                                            ByRef dDepositReportList As List(Of ProductFromDepositTransaction_Data))

        'need to know data table 
        ' orderDeposit - > from this office will know there are how many order and also know the depositAmount
        Dim drOrderLink() As DataRow = dtOrderLink.Select("TransactionID = " & transID & " AND ComputerID = " & transComID)
        ' Link and comment rows of this transaction; their OrderDetailIDs identify which main rows
        ' are children or comments.
        Dim drComment() As DataRow = dtComment.Select("TransactionID = " & transID & " AND ComputerID = " & transComID)
        Dim drOrderDetail() As DataRow
        Dim orderDetailIDs As String = ""

        ' Builds a comma list for an IN filter. IDs 5 and 9 give "5, 9, ", and Mid cuts the last
        ' two characters to leave "5, 9". An empty list skips the filter entirely.
        For index As Integer = 0 To drOrderLink.Length - 1
            orderDetailIDs &= drOrderLink(index).Item("OrderDetailID") & ", "

        Next
        If orderDetailIDs <> "" Then
            orderDetailIDs = Mid(orderDetailIDs, 1, Len(orderDetailIDs) - 2)

            ' DataTable.Select expression limited to this transaction and the collected IDs; each
            ' matching row is overwritten in place.
            drOrderDetail = dtDeposit.Select("TransactionID = " & transID & " AND ComputerID = " & transComID & " AND OrderDetailID IN (" & orderDetailIDs & ")")

            For index As Integer = 0 To drOrderDetail.Length - 1
                drOrderDetail(index).Item("ProductSetType") = -6

            Next

        End If
        ' Comment rows are marked after link rows, so a row found in both tables ends with 14.
        ' Either mark excludes the row from the top-level listing.
        orderDetailIDs = ""
        For index As Integer = 0 To drComment.Length - 1
            orderDetailIDs &= drComment(index).Item("OrderDetailID") & ", "

        Next
        If orderDetailIDs <> "" Then
            orderDetailIDs = Mid(orderDetailIDs, 1, Len(orderDetailIDs) - 2)

            ' Same IN filter, now built from the comment table's OrderDetailIDs.
            drOrderDetail = dtDeposit.Select("TransactionID = " & transID & " AND ComputerID = " & transComID & " AND OrderDetailID IN (" & orderDetailIDs & ")")

            For index As Integer = 0 To drOrderDetail.Length - 1
                drOrderDetail(index).Item("ProductSetType") = 14

            Next

        End If

        ' All rows of the transaction in table order, including the rows just marked.
        drOrderDetail = dtDeposit.Select("TransactionID = " & transID & " AND ComputerID = " & transComID)

        For index As Integer = 0 To drOrderDetail.Length - 1
            ' Kept as Object and compared with the numeric codes through late binding.
            Dim productSetType As Object = drOrderDetail(index).Item("ProductSetType")
            Dim productName, centerColumn, rightColumn As String
            If productSetType = 14 OrElse productSetType = 15 Then
                Continue For
            End If
            If productSetType = -6 Then
                Continue For
            End If
            ' A top-level order line shows the product name on the left and Amount, formatted with
            ' StringFormat_Amount, on the right.
            productName = CStr(drOrderDetail(index).Item("ProductName"))
            centerColumn = ""

            rightColumn = Format(drOrderDetail(index).Item("Amount"), clsUtilData.StringFormat_Amount)
            InsertProductFromDepositDataIntoReportList(dDepositReportList, productName, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Data)


            'for find the any comment to that order
            'If comment is exist then add comment into 
            If dtComment.Rows.Count <> 0 Then
                drComment = dtComment.Select("TransactionID = " & transID & " AND ComputerID = " & transComID & " AND CommentForOrderID = " & drOrderDetail(index).Item("OrderDetailID"))
                For commentIndex As Integer = 0 To drComment.Length - 1
                    productName = " ** " & drComment(commentIndex).Item("ProductName")
                    centerColumn = ""
                    rightColumn = Format(drComment(commentIndex).Item("Amount"), clsUtilData.StringFormat_Amount)
                    InsertProductFromDepositDataIntoReportList(dDepositReportList, productName, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Data)
                Next
            End If

            'if there is the set or the flex 
            If productSetType = 6 OrElse productSetType = 7 Then
                'find that order if is the flex
                drOrderLink = dtOrderLink.Select("TransactionID = " & transID & " AND ComputerID = " & transComID & " AND OrderLinkID = " & drOrderDetail(index).Item("OrderDetailID"))
                'insert into deposit report
                For linkIndex As Integer = 0 To drOrderLink.Length - 1
                    productName = " - " & drOrderLink(linkIndex).Item("ProductName")
                    centerColumn = ""
                    rightColumn = Format(drOrderLink(linkIndex).Item("Amount"), clsUtilData.StringFormat_Amount)
                    InsertProductFromDepositDataIntoReportList(dDepositReportList, productName, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Data)

                    'find the comment of the flex product 
                    drComment = dtComment.Select("TransactionID = " & transID & " AND ComputerID = " & transComID & " AND CommentForOrderID = " & drOrderLink(linkIndex).Item("OrderDetailID"))
                    For commentIndex As Integer = 0 To drComment.Length - 1
                        productName = "   ** " & drComment(commentIndex).Item("ProductName")
                        centerColumn = ""
                        rightColumn = Format(drComment(commentIndex).Item("Amount"), clsUtilData.StringFormat_Amount)
                        InsertProductFromDepositDataIntoReportList(dDepositReportList, productName, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Data)
                    Next
                Next

            End If
        Next

    End Sub


    ''' <summary>
    ''' Appends the summary lines for one product on one date in the product view. Rows are taken
    ''' from dtDeposit by ProductID, or by name when the ID is 0. The ProductSetType of the first
    ''' matching row picks one of three treatments for all of them. Lines are first collected into
    ''' Data_ProductInDepositReport entries and then written out by the final loop.
    ''' </summary>
    Private Sub InsertSummaryDepositProductInReportList(ByVal productID As Integer, _
                                                        ByVal otherProductName As String, _
                                                        ByVal depositDate As Date, _
                                                        ByRef dtDeposit As DataTable, _
                                                         ByVal dtOrderLink As DataTable, _
                                                         ByVal dtComment As DataTable, _
                                                         ByRef dDepositReportList As List(Of ProductFromDepositTransaction_Data))

        Dim drOrderDeposit() As DataRow
        Dim condition As String

        ' For example, ID 0 with name X gives "ProductName = 'X' " followed by the date terms. The
        ' name passes through ReplaceSuitableStringForSQL before it is quoted into the filter.
        If productID <> 0 Then
            condition = "ProductID = " & productID
        Else
            condition = "ProductName = '" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(otherProductName) & "' "
        End If
        ' The date is matched on the ViewYear, ViewMonth and ViewDay columns, so any time part of
        ' depositDate has no effect.
        condition &= " AND ViewYear = " & Year(depositDate) & " AND ViewMonth = " & Month(depositDate) & " AND ViewDay = " & depositDate.Day
        drOrderDeposit = dtDeposit.Select(condition)

        ' With no rows for this product and date, nothing is appended.
        If drOrderDeposit.Length = 0 Then
            Exit Sub
        End If

        Dim dProductInDeposit As Data_ProductInDepositReport
        Dim dCommentedProduct As Data_ProductInDepositReport
        Dim dListProduct As New List(Of Data_ProductInDepositReport)
        Dim dProductInFlex As Data_ProductInFlexInDepositReport
        Dim linkDataRow() As DataRow
        Dim commentDataRow() As DataRow

        ' Only the first row's ProductSetType is checked; every row of the product goes through
        ' the branch it selects.
        Select Case drOrderDeposit(0).Item("ProductSetType")
            ' For types 6 and 7, each row becomes its own entry with its own TotalAmount and holds
            ' its linked items from dtOrderLink, each with its comments. Rows are not summed.
            Case 6, 7
                For prdIndex As Integer = 0 To drOrderDeposit.Length - 1


                    dProductInDeposit = Data_ProductInDepositReport.NewProductInDeposit(drOrderDeposit(prdIndex).Item("ProductID"), _
                                                                                        drOrderDeposit(prdIndex).Item("ProductCode"), _
                                                                                        drOrderDeposit(prdIndex).Item("ProductName"), _
                                                                                        drOrderDeposit(prdIndex).Item("ProductSetType"), _
                                                                                        drOrderDeposit(prdIndex).Item("TotalAmount"))
                    dListProduct.Add(dProductInDeposit)

                    'find the flex product 
                    linkDataRow = dtOrderLink.Select("TransactionID = " & drOrderDeposit(prdIndex).Item("TransactionID") & _
                                                    " AND ComputerID = " & drOrderDeposit(prdIndex).Item("ComputerID") & _
                                                    " AND " & " OrderLinkID = " & drOrderDeposit(prdIndex).Item("OrderDetailID"))
                    For linkIndex As Integer = 0 To linkDataRow.Length - 1

                        dProductInFlex = Data_ProductInFlexInDepositReport.NewProductInDeposit(linkDataRow(linkIndex).Item("ProductID"), _
                                                                                               linkDataRow(linkIndex).Item("ProductCode"), _
                                                                                                linkDataRow(linkIndex).Item("ProductName"), _
                                                                                                linkDataRow(linkIndex).Item("Amount"))
                        dProductInDeposit.ProductInLink.Add(dProductInFlex)
                        'find the comment of the flex product 
                        commentDataRow = dtComment.Select("TransactionID = " & linkDataRow(linkIndex).Item("TransactionID") & _
                                        " AND ComputerID = " & linkDataRow(linkIndex).Item("ComputerID") & _
                                        " AND " & " CommentForOrderID = " & linkDataRow(linkIndex).Item("OrderDetailID"))

                        ' A comment entry keeps the comment row's ProductName, SalePrice and
                        ' Amount.
                        For commentIndex As Integer = 0 To commentDataRow.Length - 1
                            dProductInFlex.CommentList.Add(Data_CommentProductInDepositReport.NewCommentProductInDeposit(commentDataRow(commentIndex).Item("ProductName"), _
                                                                                           commentDataRow(commentIndex).Item("SalePrice"), _
                                                                                           commentDataRow(commentIndex).Item("Amount")))
                        Next
                    Next



                Next
            ' These types add no entries, so nothing is printed for the product.
            Case -6, 14, 15
            ' For other types, one base entry, built from the first row with a total of 0, sums
            ' every row that has no comment. Each commented row becomes a separate entry carrying
            ' its comments. For example, rows of 100, 50 and 30 where only the 30 row has a
            ' comment give a base entry of 150 and a second entry of 30 with its comment lines.
            Case Else
                dProductInDeposit = Data_ProductInDepositReport.NewProductInDeposit(drOrderDeposit(0).Item("ProductID"), _
                                                                                       drOrderDeposit(0).Item("ProductCode"), _
                                                                                       drOrderDeposit(0).Item("ProductName"), _
                                                                                       drOrderDeposit(0).Item("ProductSetType"), _
                                                                                       0)
                dListProduct.Add(dProductInDeposit)
                Dim oldProduct As Data_ProductInDepositReport
                For prdIndex As Integer = 0 To drOrderDeposit.Length - 1
                    commentDataRow = dtComment.Select("TransactionID = " & drOrderDeposit(prdIndex).Item("TransactionID") & _
                                    " AND ComputerID = " & drOrderDeposit(prdIndex).Item("ComputerID") & _
                                    " AND " & " CommentForOrderID = " & drOrderDeposit(prdIndex).Item("OrderDetailID"))
                    If commentDataRow.Length = 0 Then
                        'not any comment to this product
                        oldProduct = dProductInDeposit
                        ' Adds this row's TotalAmount to the base entry's running total.
                        oldProduct.TotalAmount += drOrderDeposit(prdIndex).Item("TotalAmount")
                    Else
                        dCommentedProduct = Data_ProductInDepositReport.NewProductInDeposit(drOrderDeposit(prdIndex).Item("ProductID"), _
                                                                                       drOrderDeposit(prdIndex).Item("ProductCode"), _
                                                                                       drOrderDeposit(prdIndex).Item("ProductName"), _
                                                                                       drOrderDeposit(prdIndex).Item("ProductSetType"), _
                                                                                       drOrderDeposit(prdIndex).Item("TotalAmount"))
                        dListProduct.Add(dCommentedProduct)
                        For commentIndex As Integer = 0 To commentDataRow.Length - 1
                            dCommentedProduct.CommentList.Add(Data_CommentProductInDepositReport.NewCommentProductInDeposit(commentDataRow(commentIndex).Item("ProductName"), _
                                                                                           commentDataRow(commentIndex).Item("SalePrice"), _
                                                                                           commentDataRow(commentIndex).Item("Amount")))
                        Next

                    End If

                Next

        End Select
        'insert product after convert to the Linetype
        For Each dataProduct As Data_ProductInDepositReport In dListProduct
            ' Entries with a zero total are dropped, which removes the base entry when every row
            ' had a comment. For example, two commented rows of 40 leave the base at 0, so only
            ' the two commented entries print.
            If dataProduct.TotalAmount = 0 Then
                Continue For
            End If
            'add to report list

            Dim leftColumn, centerColumn, rightColumn As String
            ' Output order per entry is the product line, then its own comments with " ** ", then
            ' each linked item with " - " followed by that item's comments with "   ** ". All of
            ' them use the Data line type.
            leftColumn = dataProduct.ProductName
            centerColumn = ""
            rightColumn = Format(dataProduct.TotalAmount, clsUtilData.StringFormat_Amount)
            InsertProductFromDepositDataIntoReportList(dDepositReportList, leftColumn, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Data)
            'add comment to  the report list
            Dim dCommentProduct As Data_CommentProductInDepositReport
            For Each dCommentProduct In dataProduct.CommentList
                leftColumn = " ** " & dCommentProduct.CommentName
                centerColumn = ""
                rightColumn = Format(dCommentProduct.Amount, clsUtilData.StringFormat_Amount)
                InsertProductFromDepositDataIntoReportList(dDepositReportList, leftColumn, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Data)
            Next
            'add flex product link and the comments of the flex product to the report list
            Dim productLink As Data_ProductInFlexInDepositReport
            For Each productLink In dataProduct.ProductInLink
                leftColumn = " - " & productLink.ProductName
                centerColumn = ""
                rightColumn = Format(productLink.TotalAmount, clsUtilData.StringFormat_Amount)
                InsertProductFromDepositDataIntoReportList(dDepositReportList, leftColumn, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Data)
                For Each dCommentProduct In productLink.CommentList

                    leftColumn = "   ** " & dCommentProduct.CommentName
                    centerColumn = ""
                    rightColumn = Format(dCommentProduct.Amount, clsUtilData.StringFormat_Amount)
                    InsertProductFromDepositDataIntoReportList(dDepositReportList, leftColumn, centerColumn, rightColumn, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Data)
                Next

            Next

        Next


    End Sub
    ''' <summary>
    ''' Builds one report line from the three column texts and the line type, appends it to the list
    ''' and returns the same object.
    ''' </summary>
    Private Function InsertProductFromDepositDataIntoReportList(ByRef productFromDepositReportList As List(Of ProductFromDepositTransaction_Data), _
                                                    ByVal leftColumn As String, _
                                                    ByVal centerColumn As String, _
                                                    ByVal rightColumn As String, _
                                                    ByVal lineType As ProductFromDepositTransaction_Data.ProductDepositLineType) As ProductFromDepositTransaction_Data

        Dim newSaleData As New ProductFromDepositTransaction_Data

        newSaleData.LeftColumn = leftColumn
        newSaleData.CenterColumn = centerColumn
        newSaleData.RightColumn = rightColumn
        newSaleData.LineType = lineType

        productFromDepositReportList.Add(newSaleData)

        Return newSaleData

    End Function

#Region "Print Report Part"

    ''' <summary>
    ''' Prints the finished report. The list is converted into one or more row lists, and each one
    ''' is assigned to the shared print object's _printReportList before PrintReport is called. The
    ''' assignment must therefore come first, and each list is printed by a separate call.
    ''' </summary>
    Friend Sub PrintProductFromDepositReportToPrinter(ByVal clsVariable As ClassGlobalVariable, _
                                                            ByVal reportShopName As String, _
                                                            ByVal reportBranchName As String, _
                                                            ByVal viewByEachCustomer As Boolean, _
                                                            ByVal printForEachCustomer As Boolean, _
                                                            ByVal startDate As Date, _
                                                            ByVal endDate As Date, _
                                                            ByVal productFromDepositReportList As List(Of ProductFromDepositTransaction_Data))

        Dim printReportList As List(Of List(Of POSTypeClass.PrintReceiptOrder_Data))

        printReportList = PrepareDataForPrintReportToPrint(clsVariable, reportShopName, reportBranchName, viewByEachCustomer, printForEachCustomer, startDate, endDate, productFromDepositReportList)

        'after add data into list 
        'after that print report
        For printIndex As Integer = 0 To printReportList.Count - 1
            'add to print report list
            clsVariable.clsPrintReport._printReportList = printReportList(printIndex)
            clsVariable.clsPrintReport.PrintReport(FrontReportGlobal.PrintReportType.ProductFromDeposit)

        Next
    End Sub

    ''' <summary>
    ''' Turns report lines into printer lines. In product view, or in customer view without
    ''' per-customer paging, everything goes into one list with a heading block. Otherwise a new
    ''' list starts at each customer's name line.
    ''' </summary>
    Private Function PrepareDataForPrintReportToPrint(ByVal clsVariable As ClassGlobalVariable, _
                                                            ByVal reportShopName As String, _
                                                            ByVal reportBranchName As String, _
                                                            ByVal viewByEachCustomer As Boolean, _
                                                            ByVal printForEachCustomer As Boolean, _
                                                            ByVal startDate As Date, _
                                                            ByVal endDate As Date, _
                                                            ByVal productFromDepositReportList As List(Of ProductFromDepositTransaction_Data)) As List(Of List(Of POSTypeClass.PrintReceiptOrder_Data))

        'function to prepare data into list 
        'main part

        'in report by each customer 
        '= when print for each customer is false then print all customer in one page
        '= when print for each customer is true then print each customer in one page


        'same sale product
        Dim printReportList As New List(Of List(Of POSTypeClass.PrintReceiptOrder_Data))

        ' A single combined list is used for the product view, and for the customer view when
        ' printForEachCustomer is False.
        If viewByEachCustomer = False Or (viewByEachCustomer = True And printForEachCustomer = False) Then

            Dim saleProduct As ProductFromDepositTransaction_Data
            Dim dtPrintData As New List(Of POSTypeClass.PrintReceiptOrder_Data)

            ' The list is added to the result before it is filled; the Add calls below fill the
            ' same list object.
            printReportList.Add(dtPrintData)


            Dim showHeader As String
            ' The print title comes from the deposit-report language texts and is chosen by view.
            If viewByEachCustomer = True Then
                showHeader = FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_DepositReport, 15, "รายงานมัดจำ")

            Else
                showHeader = FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_DepositReport, 16, "รายงานสรุปสินค้าจากมัดจำ")

            End If

            ' Heading rows are added in a fixed order: title, date text, shop, branch (only when
            ' reportBranchName is not empty), then the print date.
            dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, "", showHeader, "", True))

            ' Same single-date or range rule as the builder's header, but it uses different
            ' language text entries.
            If startDate = endDate Then
                showHeader = " " & FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_ProductSaleReport, 22, "ประจำวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)

            Else
                showHeader = " " & FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_ProductSaleReport, 23, "ระหว่างวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString) & "-" & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(endDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)


            End If

            dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(9, 5, showHeader, "", ""))

            showHeader = FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_ProductSaleReport, 31, "Shop :") & " " & reportShopName


            dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, showHeader, "", ""))

            If reportBranchName <> "" Then
                showHeader = FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_ProductSaleReport, 32, "Branch :") & " " & reportBranchName
                dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, showHeader, "", ""))
            End If

            ' The print date is read from the database server's current time through the report
            ' connection, not from the local clock.
            showHeader = FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_ProductSaleReport, 24, "Print Date") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(POSUtilSQL.GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString)

            dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, showHeader, "", ""))

            If productFromDepositReportList.Count > 0 Then
                ' A row of the same layout as a blank line separates the heading from the body,
                ' but only when the report has at least one line.
                dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(6, 5, "", "", ""))
            End If
            For index As Integer = 0 To productFromDepositReportList.Count - 1
                saleProduct = productFromDepositReportList(index)

                ' Each line type maps to a fixed row layout. Department and customer-name lines
                ' share one layout, and Header and DepositTransaction share another.
                Select Case saleProduct.LineType
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_BlankLine
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(6, 5, "", "", ""))
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Line
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDate
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, saleProduct.LeftColumn, "", "", True))
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDept, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDepositTransaction
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 1, saleProduct.LeftColumn, "", "", True))
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Header, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_DepositTransaction
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(9, 5, saleProduct.LeftColumn, "", "", False))

                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Data
                        ' Only Data lines carry the center and right column texts; every other
                        ' type prints just the left text.
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(4, 5, saleProduct.LeftColumn, saleProduct.CenterColumn, saleProduct.RightColumn, "", False))


                End Select
            Next
        Else
            'case that want to print by each customer
            Dim saleProduct As ProductFromDepositTransaction_Data
            ' po table in report is follow by customer
            Dim dtPrintData As List(Of POSTypeClass.PrintReceiptOrder_Data)
            ' different part from the same product part is This part have to follow customer of report.

            dtPrintData = New List(Of POSTypeClass.PrintReceiptOrder_Data)
            ' In per-customer mode each customer's name line starts a new list, and each list
            ' becomes its own print call. If no such line exists, the result is empty and nothing
            ' is printed.
            For index As Integer = 0 To productFromDepositReportList.Count - 1
                saleProduct = productFromDepositReportList(index)

                ' Line types map to the same layouts as in the combined branch, except
                ' DepositTransaction, which uses its own layout here.
                Select Case saleProduct.LineType
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDepositTransaction

                        ' The new list is added to the result immediately and receives every
                        ' following line until the next customer-name line.
                        dtPrintData = New List(Of POSTypeClass.PrintReceiptOrder_Data)
                        printReportList.Add(dtPrintData)

                        Dim showHeader As String
                        showHeader = FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_ProductSaleReport, 31, "Shop :") & " " & reportShopName
                        If reportBranchName <> "" Then
                            showHeader = FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_ProductSaleReport, 32, "Branch :") & " " & reportBranchName
                        End If
                        showHeader = FrontUtil.POSLanguageFunction.GetLanguageText(POSLanguageType.Language_ProductSaleReport, 24, "Print Date") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(POSUtilSQL.GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString)
                        ' The name line is the first line of each customer's page.
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 1, saleProduct.LeftColumn, "", "", True))
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_DepositTransaction
                        ' The pickup line uses a different layout from the one in the combined
                        ' branch.
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(9, 4, saleProduct.LeftColumn, "", "", True))

                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_BlankLine
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(6, 5, "", "", ""))
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Line
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDate
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, saleProduct.LeftColumn, "", "", True))
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDept
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 1, saleProduct.LeftColumn, "", "", True))
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Header
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(9, 5, saleProduct.LeftColumn, "", "", False))
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Data
                        dtPrintData.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(4, 5, saleProduct.LeftColumn, saleProduct.CenterColumn, saleProduct.RightColumn, "", False))

                End Select
            Next


        End If

        ' The result holds one list in the combined branch, even for an empty report, and one list
        ' per customer-name line otherwise.
        Return printReportList

    End Function


#End Region


End Module
