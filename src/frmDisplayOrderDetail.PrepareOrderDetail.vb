' Builds the order-detail table for one transaction and re-sorts it when a list-view header is
' clicked. PrepareDisplayOrderDetail loads the order lines and adds display and sort-key columns.
' It fills those columns by matching each OrderID against side tables, some of which load only
' when a shop, computer or program setting is on. The column-click handlers set a sort on the
' table's DefaultView and pass that view to DisplayOrderDetail or DisplaySpaOrderDetail to redraw.
' The order-detail click handler needs PrepareDisplayOrderDetail to have run first, because it
' reads IsSubLink and writes the ordering columns that method adds.
Imports POSTypeClass
Imports POSDBSQLFront
Imports pRoMiSeProgramProperty
Imports FrontUtil
Partial Friend Class frmDisplayOrderDetail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Re-sorts the order-detail list by the clicked column. Each row gets a sort key in
    ''' StringOrdering, IntegerOrdering or TimeOrdering. A row with IsSubLink 0 uses its own value.
    ''' Any other row reuses the key of the row before it in table order, so sub-lines sort together
    ''' with the main line above them. OrderingNo is the second sort field, so rows with equal keys
    ''' keep their entry order.
    ''' </summary>
    Private Sub lvwDisplayOrderDetail_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwDisplayOrderDetail.ColumnClick
        Dim strSort As String = ""

        ' A click on column 0 sets an empty sort string, which puts the view back in plain table
        ' order.
        If e.Column <= 0 Then
            dtDisplayOrderDetail.DefaultView.Sort = strSort
            Call DisplayOrderDetail(dtDisplayOrderDetail.DefaultView)
        Else
            ' These three values carry over between loop passes, which is how sub-lines take on
            ' their parent's key. A sub-line in the first row gets "", 0 or the default DateTime.
            Dim strTemp As String = ""
            Dim monValue As Decimal = 0
            Dim timeValue As DateTime = Nothing
            For intCount As Integer = 0 To dtDisplayOrderDetail.Rows.Count - 1
                Select Case e.Column
                    Case colProductName
                        If dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 0 Then
                            strTemp = dtDisplayOrderDetail.Rows(intCount).Item("ProductName")
                        End If
                        dtDisplayOrderDetail.Rows(intCount).Item("StringOrdering") = strTemp
                    Case colProductAmount
                        If dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 0 Then
                            monValue = dtDisplayOrderDetail.Rows(intCount).Item("Amount")
                        End If
                        dtDisplayOrderDetail.Rows(intCount).Item("IntegerOrdering") = monValue
                    Case colProductPrice
                        If dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 0 Then
                            ' The price key follows the price the discount calculation is based
                            ' on. Any other _calculateDiscountFrom value leaves monValue as it was
                            ' from the previous row.
                            Select Case _calculateDiscountFrom
                                Case CalculateDiscountProductBy.DiscountPrice, CalculateDiscountProductBy.FinalProductprice
                                    monValue = dtDisplayOrderDetail.Rows(intCount).Item("Price")
                                Case CalculateDiscountProductBy.RetailPrice
                                    monValue = dtDisplayOrderDetail.Rows(intCount).Item("RetailPrice")
                            End Select
                        End If
                        dtDisplayOrderDetail.Rows(intCount).Item("IntegerOrdering") = monValue
                    Case colOrderStaff
                        If dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 0 Then
                            strTemp = dtDisplayOrderDetail.Rows(intCount).Item("OrderStaff")
                        End If
                        dtDisplayOrderDetail.Rows(intCount).Item("StringOrdering") = strTemp
                    Case colOrderComputer
                        If dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 0 Then
                            strTemp = dtDisplayOrderDetail.Rows(intCount).Item("OrderComputerName")
                        End If
                        dtDisplayOrderDetail.Rows(intCount).Item("StringOrdering") = strTemp
                    Case colOrderTime
                        If dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 0 Then
                            timeValue = dtDisplayOrderDetail.Rows(intCount).Item("SubmitOrderDateTime")
                        End If
                        dtDisplayOrderDetail.Rows(intCount).Item("TimeOrdering") = timeValue
                    Case colFinishTime
                        If dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 0 Then
                            timeValue = dtDisplayOrderDetail.Rows(intCount).Item("FinishDateTime")
                        End If
                        dtDisplayOrderDetail.Rows(intCount).Item("TimeOrdering") = timeValue
                    Case colBookRecord
                        If dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 0 Then
                            strTemp = dtDisplayOrderDetail.Rows(intCount).Item("OrderBookNo")
                        End If
                        dtDisplayOrderDetail.Rows(intCount).Item("StringOrdering") = strTemp
                    Case colPrintNoRecord
                        If dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 0 Then
                            ' For Ordering and ReturnSubProduct main lines, the key is the PrintNo
                            ' of the first row whose LinkToOrderID equals this row's OrderID. If
                            ' no row is linked, monValue keeps the previous row's value. Every
                            ' other type uses its own PrintNo.
                            Select Case dtDisplayOrderDetail.Rows(intCount).Item("ProductSetType")
                                Case ProductSetTypeFunction.Ordering, ProductSetTypeFunction.ReturnSubProduct
                                    For drwCount As Integer = 0 To dtDisplayOrderDetail.Rows.Count - 1
                                        If dtDisplayOrderDetail.Rows(intCount).Item("OrderID") = dtDisplayOrderDetail.Rows(drwCount).Item("LinkToOrderID") Then
                                            monValue = dtDisplayOrderDetail.Rows(drwCount).Item("PrintNo")
                                            Exit For
                                        End If
                                    Next

                                Case Else
                                    monValue = dtDisplayOrderDetail.Rows(intCount).Item("PrintNo")
                            End Select
                        End If
                        dtDisplayOrderDetail.Rows(intCount).Item("IntegerOrdering") = monValue
                End Select
            Next

            ' Each sort string names the ordering column that the loop above filled for this
            ' column group.
            Select Case e.Column
                Case colProductName, colOrderStaff, colOrderComputer, colBookRecord
                    strSort = " StringOrdering, OrderingNo ASC"
                Case colProductAmount, colProductPrice, colPrintNoRecord
                    strSort = " IntegerOrdering, OrderingNo ASC"
                Case colOrderTime, colFinishTime
                    strSort = " TimeOrdering, OrderingNo ASC"
                ' Column indices not listed here get an empty sort, so the view returns to table
                ' order.
                Case Else
                    strSort = ""
            End Select

            dtDisplayOrderDetail.DefaultView.Sort = strSort
            Call DisplayOrderDetail(dtDisplayOrderDetail.DefaultView)
        End If
    End Sub

    ''' <summary>
    ''' Loads the transaction's order lines into dtDisplayOrderDetail and enriches every row with
    ''' print number, order-book record, staff, computer, submit and finish times, and seat name. It
    ''' also prepares the ordering columns that the column-click handler overwrites later.
    ''' </summary>
    Private Sub PrepareDisplayOrderDetail()
        Dim complete As Boolean = False
        dtDisplayOrderDetail = New DataTable

        Dim tableErrorCheck As Integer = 0
        ' Tries the load at most three times and logs each failure with the transaction and
        ' computer IDs. For example, failures set tableErrorCheck to 1 and 2 and the load is
        ' retried; a third failure makes it 3, which is greater than 2, so the sub exits. In that
        ' case dtDisplayOrderDetail stays the empty table created above and none of the columns
        ' below are added.
        Do While complete = False
            Try
                dtDisplayOrderDetail = clsVariable.clsOrderDetailSQL.DisplayOrderDetail(clsVariable.reportConn, _transactionID, _computerID, _FromFrontTable, clsUtilData.GetCurrentLangIDForProductName, clsUtilData.POSComputerID)
                complete = True
            Catch ex As Exception
                tableErrorCheck += 1
                Dim strError As String = "Error At FrontReport - PrepareDisplayOrderDetail" & " For TransactionID = " & _transactionID & ", ComputerID = " & _computerID & ":" & ex.ToString
                POSUtilSQL.InsertErrorDetail(clsVariable.reportDBUtil, clsVariable.reportConn, strError)
                If tableErrorCheck > 2 Then
                    Exit Sub
                End If
            End Try
        Loop

        ' The added columns start as DBNull. The per-row loop further down gives each of them a
        ' value in every row.
        dtDisplayOrderDetail.Columns.Add("PrintNo", Type.GetType("System.Int32"))
        dtDisplayOrderDetail.Columns.Add("OrderBookNo", Type.GetType("System.String"))
        dtDisplayOrderDetail.Columns.Add("OrderStaff", Type.GetType("System.String"))
        dtDisplayOrderDetail.Columns.Add("OrderComputerName", Type.GetType("System.String"))
        dtDisplayOrderDetail.Columns.Add("SubmitOrderDateTime", Type.GetType("System.DateTime"))
        dtDisplayOrderDetail.Columns.Add("FinishDateTime", Type.GetType("System.DateTime"))
        dtDisplayOrderDetail.Columns.Add("SeatNo", Type.GetType("System.String"))
        dtDisplayOrderDetail.Columns.Add("IsSubLink", Type.GetType("System.Int32"))

        'Ordering
        dtDisplayOrderDetail.Columns.Add("IntegerOrdering", Type.GetType("System.Decimal"))
        dtDisplayOrderDetail.Columns.Add("StringOrdering", Type.GetType("System.String"))
        dtDisplayOrderDetail.Columns.Add("TimeOrdering", Type.GetType("System.DateTime"))

        ' Staff and submit times always load. The other side tables load only when their setting
        ' is on and are empty otherwise. The per-row loop checks the same settings again before
        ' reading them.
        Dim dtDisplayOrderStaffAndSubmitTime As DataTable = clsVariable.clsOrderDetailSQL.DisplayOrderStaffAndSubmitTime(clsVariable.reportConn, _transactionID, _computerID, _FromFrontTable)

        Dim dtDisplayRecordNo As DataTable
        If clsUtilData.POSComputerProperty("RecordInOrderBook") <> 0 Then
            dtDisplayRecordNo = clsVariable.clsOrderDetailSQL.DisplayOrderBookRecordDetail(clsVariable.reportConn, _transactionID, _computerID, _FromFrontTable)
        Else
            dtDisplayRecordNo = New DataTable
        End If

        Dim dtDisplayFinishTime As DataTable
        If clsUtilData.POSShopProperty("HasCheckerSystem") = 1 Then
            dtDisplayFinishTime = clsVariable.clsOrderDetailSQL.DisplayOrderProcessDetail(clsVariable.reportConn, _transactionID, _computerID, clsUtilData.POSShopID, _FromFrontTable)
        Else
            dtDisplayFinishTime = New DataTable
        End If

        Dim dtDisplayPrintNo As DataTable
        If ProgramPropertyFunction.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, ProgramPropertyFunction.ProgramPropertyNo.PrintNoValue, 0) = 1 Then
            dtDisplayPrintNo = clsVariable.clsOrderDetailSQL.DisplayPrintNoRecordDetail(clsVariable.reportConn, _transactionID, _computerID, _FromFrontTable)
        Else
            dtDisplayPrintNo = New DataTable
        End If

        Dim dtSeatName As DataTable
        If clsUtilData.POSAssignSeatWhenOrder = True Then
            dtSeatName = clsVariable.clsOrderDetailSQL.GetSeatName(clsVariable.reportConn)
        Else
            dtSeatName = New DataTable
        End If

        ' When prices are shown on the set parent, each FixProduct, Ordering or ReturnSubProduct
        ' line takes in the prices of its linked set sub-items. Linked rows are found by
        ' LinkToOrderID.
        If clsUtilData.POSDisplayPriceAtProductSetParent = True Then
            For i As Integer = 0 To dtDisplayOrderDetail.Rows.Count - 1
                Select Case dtDisplayOrderDetail.Rows(i).Item("ProductSetType")
                    Case ProductSetTypeFunction.FixProduct, ProductSetTypeFunction.Ordering, ProductSetTypeFunction.ReturnSubProduct
                        ' The filter is built by string concatenation, so it depends on OrderID
                        ' being a numeric value.
                        Dim drwOrderDetailRow As DataRow() = dtDisplayOrderDetail.Select("LinkToOrderID = " & dtDisplayOrderDetail.Rows(i).Item("OrderID"))
                        For drwCount As Integer = 0 To drwOrderDetailRow.Length - 1
                            Select Case drwOrderDetailRow(drwCount).Item("ProductSetType")
                                Case ProductSetTypeFunction.ReturnSetProduct, ProductSetTypeFunction.FreeProduct, ProductSetTypeFunction.OrderedSetDiscountProduct, ProductSetTypeFunction.PromotionInSet
                                    ' A zero parent Amount skips the roll-up and avoids a division
                                    ' by zero. Unit prices are scaled by child Amount divided by
                                    ' parent Amount; TotalPrice is added unscaled. For example,
                                    ' with parent Amount 2, child Amount 4 and child Price 10, the
                                    ' ratio is 2 and the parent Price rises by 20.
                                    If dtDisplayOrderDetail.Rows(i).Item("Amount") <> 0 Then
                                        Dim intRatio As Decimal = drwOrderDetailRow(drwCount).Item("Amount") / dtDisplayOrderDetail.Rows(i).Item("Amount")
                                        dtDisplayOrderDetail.Rows(i).Item("Price") += drwOrderDetailRow(drwCount).Item("Price") * intRatio
                                        dtDisplayOrderDetail.Rows(i).Item("RetailPrice") += drwOrderDetailRow(drwCount).Item("RetailPrice") * intRatio
                                        dtDisplayOrderDetail.Rows(i).Item("TotalPrice") += drwOrderDetailRow(drwCount).Item("TotalPrice")
                                    End If
                                Case Else
                                    dtDisplayOrderDetail.Rows(i).Item("IsSubLink") = 0
                            End Select
                        Next
                End Select
            Next

            ' After the roll-up, only FreeProduct and ReturnSetProduct lines have their prices set
            ' to 0, since their amounts now appear on the parent. OrderedSetDiscountProduct and
            ' PromotionInSet lines keep their own prices.
            For i As Integer = 0 To dtDisplayOrderDetail.Rows.Count - 1
                Select Case dtDisplayOrderDetail.Rows(i).Item("ProductSetType")
                    Case ProductSetTypeFunction.FreeProduct, ProductSetTypeFunction.ReturnSetProduct
                        dtDisplayOrderDetail.Rows(i).Item("Price") = 0
                        dtDisplayOrderDetail.Rows(i).Item("RetailPrice") = 0
                        dtDisplayOrderDetail.Rows(i).Item("TotalPrice") = 0
                End Select
            Next
        End If

        ' Fills every row. The sort keys start at neutral values so no row is left with DBNull
        ' before a column is clicked.
        For intCount As Integer = 0 To dtDisplayOrderDetail.Rows.Count - 1
            dtDisplayOrderDetail.Rows(intCount).Item("IntegerOrdering") = 0
            dtDisplayOrderDetail.Rows(intCount).Item("StringOrdering") = ""
            dtDisplayOrderDetail.Rows(intCount).Item("TimeOrdering") = DateTime.MinValue

            ' IsSubLink is 1 for set sub-items, 2 for ordered free products and 0 otherwise. This
            ' overwrites any value set during the price roll-up above.
            Select Case dtDisplayOrderDetail.Rows(intCount).Item("ProductSetType")
                Case ProductSetTypeFunction.ReturnSetProduct, ProductSetTypeFunction.FreeProduct, ProductSetTypeFunction.OrderedSetDiscountProduct, ProductSetTypeFunction.PromotionInSet
                    dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 1
                Case ProductSetTypeFunction.OrderedFreeProduct, ProductSetTypeFunction.OrderedSubFreeProduct
                    dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 2
                Case Else
                    dtDisplayOrderDetail.Rows(intCount).Item("IsSubLink") = 0
            End Select

            If IsDBNull(dtDisplayOrderDetail.Rows(intCount).Item("ProductName")) = True Then
                dtDisplayOrderDetail.Rows(intCount).Item("ProductName") = ""
            End If

            ' -1 marks a row with no print-number record, or one where the print-number setting is
            ' off.
            dtDisplayOrderDetail.Rows(intCount).Item("PrintNo") = -1
            If ProgramPropertyFunction.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, ProgramPropertyFunction.ProgramPropertyNo.PrintNoValue, 0) = 1 Then
                For drwCount As Integer = 0 To dtDisplayPrintNo.Rows.Count - 1
                    If dtDisplayOrderDetail.Rows(intCount).Item("OrderID") = dtDisplayPrintNo.Rows(drwCount).Item("OrderDetailID") Then
                        dtDisplayOrderDetail.Rows(intCount).Item("PrintNo") = dtDisplayPrintNo.Rows(drwCount).Item("PrintNo")
                        Exit For
                    End If
                Next
            End If

            ' The display value joins the book number and the order number with a slash. For
            ' example, book "A" with number 5 gives "A/5". An empty book number with 5 gives "/5",
            ' and a number of 0 gives just "A". Only the first matching record is used.
            dtDisplayOrderDetail.Rows(intCount).Item("OrderBookNo") = ""
            If clsUtilData.POSComputerProperty("RecordInOrderBook") <> 0 Then
                For drwCount As Integer = 0 To dtDisplayRecordNo.Rows.Count - 1
                    If dtDisplayOrderDetail.Rows(intCount).Item("OrderID") = dtDisplayRecordNo.Rows(drwCount).Item("OrderDetailID") Then
                        If dtDisplayRecordNo.Rows(drwCount).Item("OrderBookNo") <> "" Then
                            dtDisplayOrderDetail.Rows(intCount).Item("OrderBookNo") = dtDisplayRecordNo.Rows(drwCount).Item("OrderBookNo")
                        End If
                        If dtDisplayRecordNo.Rows(drwCount).Item("OrderNumber") <> 0 Then
                            dtDisplayOrderDetail.Rows(intCount).Item("OrderBookNo") &= "/" & dtDisplayRecordNo.Rows(drwCount).Item("OrderNumber")
                        End If
                        Exit For
                    End If
                Next
            End If

            ' The staff name is the first name, two spaces, then the last name, trimmed, so a
            ' missing part leaves no stray spaces. With no matching record, staff and computer
            ' stay "" and the submit time stays DateTime.MinValue.
            Dim strStaffName As String

            dtDisplayOrderDetail.Rows(intCount).Item("OrderStaff") = ""
            dtDisplayOrderDetail.Rows(intCount).Item("OrderComputerName") = ""
            dtDisplayOrderDetail.Rows(intCount).Item("SubmitOrderDateTime") = DateTime.MinValue
            For drwCount As Integer = 0 To dtDisplayOrderStaffAndSubmitTime.Rows.Count - 1
                If dtDisplayOrderDetail.Rows(intCount).Item("OrderID") = dtDisplayOrderStaffAndSubmitTime.Rows(drwCount).Item("OrderDetailID") Then
                    If IsDBNull(dtDisplayOrderStaffAndSubmitTime.Rows(drwCount).Item("ComputerName")) = False Then
                        dtDisplayOrderDetail.Rows(intCount).Item("OrderComputerName") = dtDisplayOrderStaffAndSubmitTime.Rows(drwCount).Item("ComputerName")
                    End If
                    If IsDBNull(dtDisplayOrderStaffAndSubmitTime.Rows(drwCount).Item("StaffFirstName")) = False Then
                        strStaffName = dtDisplayOrderStaffAndSubmitTime.Rows(drwCount).Item("StaffFirstName")
                    Else
                        strStaffName = ""
                    End If
                    If IsDBNull(dtDisplayOrderStaffAndSubmitTime.Rows(drwCount).Item("StaffLastName")) = False Then
                        strStaffName &= "  " & dtDisplayOrderStaffAndSubmitTime.Rows(drwCount).Item("StaffLastName")
                    End If
                    dtDisplayOrderDetail.Rows(intCount).Item("OrderStaff") = Trim(strStaffName)
                    If IsDBNull(dtDisplayOrderStaffAndSubmitTime.Rows(drwCount).Item("SubmitOrderDateTime")) = False Then
                        dtDisplayOrderDetail.Rows(intCount).Item("SubmitOrderDateTime") = dtDisplayOrderStaffAndSubmitTime.Rows(drwCount).Item("SubmitOrderDateTime")
                    End If
                    Exit For
                End If
            Next

            ' The finish time stays DateTime.MinValue unless the shop has the checker system on
            ' and the matching record has a non-null time.
            dtDisplayOrderDetail.Rows(intCount).Item("FinishDateTime") = DateTime.MinValue
            If clsUtilData.POSShopProperty("HasCheckerSystem") = 1 Then
                For drwCount As Integer = 0 To dtDisplayFinishTime.Rows.Count - 1
                    If dtDisplayOrderDetail.Rows(intCount).Item("OrderID") = dtDisplayFinishTime.Rows(drwCount).Item("OrderDetailID") Then
                        If IsDBNull(dtDisplayFinishTime.Rows(drwCount).Item("FinishDateTime")) = False Then
                            dtDisplayOrderDetail.Rows(intCount).Item("FinishDateTime") = dtDisplayFinishTime.Rows(drwCount).Item("FinishDateTime")
                        End If
                        Exit For
                    End If
                Next
            End If

            ' A DBNull comment becomes "" so later display code gets a string.
            If IsDBNull(dtDisplayOrderDetail.Rows(intCount).Item("Comment")) = True Then
                dtDisplayOrderDetail.Rows(intCount).Item("Comment") = ""
            End If

            ' The seat name stays "" when seat assignment is off, there are no seats, no SeatID
            ' matches, or the matched name is null.
            dtDisplayOrderDetail.Rows(intCount).Item("SeatNo") = ""
            If clsUtilData.POSAssignSeatWhenOrder = True Then
                If dtSeatName.Rows.Count > 0 Then
                    Dim drwSeatName As DataRow() = dtSeatName.Select("SeatID = " & dtDisplayOrderDetail.Rows(intCount).Item("SeatID"))
                    If drwSeatName.Length > 0 Then
                        If IsDBNull(drwSeatName(0).Item("SeatName")) = False Then
                            dtDisplayOrderDetail.Rows(intCount).Item("SeatNo") = drwSeatName(0).Item("SeatName")
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Re-sorts the spa list. The column index is shifted down by one, so column 1 sorts by
    ''' ProductName. Column 0 becomes -1 and falls to the StartTime default, as do columns 7 and
    ''' above. OrderDetailID breaks ties between equal values.
    ''' </summary>
    Private Sub lvwDisplaySpaOrderDetail_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwDisplaySpaOrderDetail.ColumnClick
        Dim strSort As String
        Select Case e.Column - 1
            Case 0
                strSort = " ProductName, OrderDetailID "
            Case 1
                strSort = " RoomName, OrderDetailID "
            Case 2
                strSort = " SpaStaff, OrderDetailID "
            Case 3
                strSort = " StartTime, OrderDetailID "
            Case 4
                strSort = " EndTime, OrderDetailID "
            Case 5
                strSort = " RemainingTime, OrderDetailID "
            Case Else
                strSort = " StartTime, OrderDetailID "
        End Select

        dtDisplaySpaOrderDetail.DefaultView.Sort = strSort
        Call DisplaySpaOrderDetail(dtDisplaySpaOrderDetail.DefaultView)

    End Sub

End Class
