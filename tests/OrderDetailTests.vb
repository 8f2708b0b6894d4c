Imports POSFrontReport

Public Class OrderDetailTests

    ''' <summary>
    ''' Two products in department 1: Soup (ID 1) and Rice (ID 2).
    ''' </summary>
    Private Const Menu As String = "INSERT INTO Products (ProductID, ProductDeptID, ProductCode, ProductName) VALUES (1, 1, 'P1', 'Soup'), (2, 1, 'P2', 'Rice')"
    Private Const SaleMode As String = "INSERT INTO SaleMode (SaleModeID, PositionPrefix, PrefixText) VALUES (1, 0, '')"

    ''' <summary>Open bill 5 of computer 1 at table T2: two soups with a comment, one rice.</summary>
    Private Shared Sub ResetOpenBill(ByVal ParamArray more() As String)
        ' Transaction 5 of computer 1 is open (status 1) in the front tables. It holds Soup 2 × 50
        ' at 11:05 with a comment and Rice 1 × 20 at 11:10. The caller's extra statements run
        ' after these.
        TestHost.Reset(New String() {Menu, SaleMode,
            "INSERT INTO OrderTransactionFront (TransactionID, ComputerID, ShopID, TransactionStatusID, TransactionName, OpenTime, OpenStaffID) VALUES (5, 1, 2, 1, 'Ann', '2026-12-15 11:00', 1)",
            "INSERT INTO OrderDetailFront (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, Price, OrderStaffID, OrderComputerID, SubmitOrderDateTime, Comment) VALUES " &
            "(5, 1, 1, 1, 2, 50, 1, 1, '2026-12-15 11:05', 'no salt'), (5, 1, 2, 2, 1, 20, 1, 1, '2026-12-15 11:10', NULL)"}.Concat(more).ToArray())
    End Sub

    <Fact>
    Public Sub OpenBillShowsSummaryDetailAndHistory()
        ' Adds tables T1 and T2, a move of transaction 4 at T1 to transaction 5 at T2 at 10:50,
        ' and one bill print at 11:30 with the note "check".
        ResetOpenBill("INSERT INTO TableNo (TableID, TableName) VALUES (1, 'T1'), (2, 'T2')",
                      "INSERT INTO FrontFunctionDescription (FrontFunctionID, FrontFunctionCode, Description) VALUES (3, 'PB', 'Print bill'), (8, 'MT', 'Move table')",
                      "INSERT INTO HistoryOfMoveTable (TransactionID, ComputerID, TableID, ToTransactionID, ToComputerID, ToTableID, MoveStaffID, MoveDateTime, FrontFunctionID) VALUES (4, 1, 1, 5, 1, 2, 1, '2026-12-15 10:50', 8)",
                      "INSERT INTO HistoryOfPrintBillDetail (TransactionID, ComputerID, PrintDateTime, PrintStaffID, PrintComputerID, FrontFunctionID, HistoryNote) VALUES (5, 1, '2026-12-15 11:30', 1, 1, 3, 'check')")
        ' The form gets False, then transaction 5, computer 1 and table name T2. The summary list
        ' is filled on show without any click.
        Using form As New frmDisplayOrderDetail(TestHost.NewVariable(), False, 5, 1, "T2")
            form.Show()
            ' Soup 2 × 50.00 = 100.00, followed by its comment as a zero-value row prefixed "--".
            ' Rice 1 × 20.00 = 20.00.
            Assert.Equal({"|Soup|2.00|50.00|100.00|", "|--no salt|0.00|0.00|0.00|", "|Rice|1.00|20.00|20.00|"}, TestHost.Rows(form.lvwViewSummaryOrder))

            form.xcmdDisplayOrderDetail.PerformClick()
            Assert.Equal("T2", form.txtTableName.Text)
            Assert.Equal("Ann  Lee", form.txtOpenStaff.Text)
            ' The later order comes first: Rice at 11:10 as 1., then Soup at 11:05 as 2. Soup's
            ' comment follows on an unnumbered row. The two-space staff name and the computer name
            ' come from the host's seed data.
            Assert.Equal({"1.|Rice|1.00|20.00|Ann  Lee|POS1|11:10", "2.|Soup|2.00|50.00|Ann  Lee|POS1|11:05", "||_no salt|||||"}, TestHost.Rows(form.lvwDisplayOrderDetail))

            form.xcmdDisplayOrderHistory.PerformClick()
            ' The move row shows code MT, tables T1 to T2, and both transactions as
            ' (transaction/computer): (4/1) to (5/1).
            Assert.Equal({"|MT|T1|T2||||Ann  Lee|15/12/2026 10:50|(4/1)|(5/1)|"}, TestHost.Rows(form.lvwOrderHistory))
            ' The print row carries code PB, the print time, staff, computer and the note.
            Assert.Equal({"|PB|15/12/2026 11:30|Ann  Lee|POS1|check"}, TestHost.Rows(form.lvwPrintTransactionHistory))

            form.xcmdOpCodeDescription.PerformClick()
            Using codes As frmOperationCodeDescription = Application.OpenForms.OfType(Of frmOperationCodeDescription).Single()
                ' PB (ID 3) is listed before MT (ID 8).
                Assert.Equal({"PB|Print bill", "MT|Move table"}, TestHost.Rows(codes.lvwOperationCode))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SaunaBillListsServicesAndSortsByRemainingTime()
        ' Massage (product 3) is booked in sub room 1 of room R1 from 08:00 for 90 minutes with
        ' staff 1. Soup and Rice have status 6 and start times relative to NOW(), so their
        ' remaining minutes do not depend on when the test runs.
        TestHost.Reset(Menu, SaleMode, "INSERT INTO Products (ProductID, ProductDeptID, ProductName) VALUES (3, 1, 'Massage')",
                       "INSERT INTO TableNo (TableID, TableName) VALUES (1, 'R1')", "INSERT INTO SubRoom (SubRoomID, RoomID) VALUES (1, 1)",
                       "INSERT INTO OrderTransactionFront (TransactionID, ComputerID, ShopID, TransactionStatusID) VALUES (5, 1, 2, 1)",
                       "INSERT INTO OrderDetailFront (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, OrderStatusID, SubRoomID, StartTime, DurationTime) VALUES " &
                       "(5, 1, 1, 3, 1, 1, 1, '2026-12-15 08:00', 90), (5, 1, 2, 1, 1, 6, 0, NOW() - INTERVAL 10 MINUTE, 60), (5, 1, 3, 2, 1, 6, 0, NOW() - INTERVAL 40 MINUTE, 60)",
                       "INSERT INTO OrderStaffDetailFront (TransactionID, ComputerID, OrderDetailID, StaffID) VALUES (5, 1, 1, 1)")
        ' POSCurrentInterface is shared static state read by the form. The Finally puts back the
        ' restaurant type so other tests see it.
        FrontUtil.clsUtilData.POSCurrentInterface = POSTypeClass.ShopType.ShopTypeSauna
        Try
            Using form As New frmDisplayOrderDetail(TestHost.NewVariable(), False, 5, 1, "")
                form.Show()
                form.xcmdDisplaySpaOrderDetail.PerformClick()
                ' 08:00 + 90 minutes gives the 09:30 end.
                Assert.Equal("1.|Massage|R1|S01 Ann|08:00|09:30||1|1", TestHost.Rows(form.lvwDisplaySpaOrderDetail)(0))
                Assert.Equal({"Massage", "Rice", "Soup"}, SpaNames(form))

                ' By remaining time: Rice ends in 20 minutes, Soup in 50.
                GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.lvwDisplaySpaOrderDetail, {New ColumnClickEventArgs(6)})
                ' Massage stays first, and the order after the sort equals the order before it.
                Assert.Equal({"Massage", "Rice", "Soup"}, SpaNames(form))
            End Using
        Finally
            FrontUtil.clsUtilData.POSCurrentInterface = POSTypeClass.ShopType.ShopTypeRestaurant
        End Try
    End Sub

    Private Shared Function SpaNames(ByVal form As frmDisplayOrderDetail) As String()
        ' Column 1 of the spa list holds the product name.
        Return form.lvwDisplaySpaOrderDetail.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub PaidBillSearchShowsDetailAndPayments()
        ' PaidBill here is this class's function; 0 goes into CalculateProductFromMainPrice.
        TestHost.Reset(PaidBill(0))
        ' True with transaction and computer 0 opens the form in search mode.
        Using form As New frmDisplayOrderDetail(TestHost.NewVariable(), True, 0, 0, "")
            form.Show()
            ' The first search runs on the form's preset sale date and finds the bill of the 15th:
            ' receipt RA/3, paid 12:10, table T1.
            form.xcmdSearchTransaction.PerformClick()
            Assert.Equal({"1.|RA/3|12:10|Ann  Lee|T1"}, TestHost.Rows(form.lvwSearchTransactionResult))

            ' Select works on the highlighted search row, so one must be selected first.
            form.lvwSearchTransactionResult.Items(0).Selected = True
            form.xcmdSelectBill.PerformClick()
            Assert.Equal("Bob", form.txtCustomerName.Text)
            ' The last column is the OrderDetailID (1, 2) for items and -1 for the blank, discount
            ' and service rows. The 10.00 discount is Soup's TotalPrice 100 less its SalePrice 90.
            ' The service row reflects the bill's ServiceCharge 10 at 10%.
            Assert.Equal({"|Soup(n)|2.00|50.00|100.00|1", "|Rice|1.00|20.00|20.00|2", "|||||-1",
                          "|Promotion & Discount :|||10.00|-1", "|Service charge 10%|||10.00|-1"}, TestHost.Rows(form.lvwShowBillDetail))
            Assert.Equal("120.00", form.txtBillTotalPrice.Text)
            ' The cheque type has no display name yet shows as "Cheque" with its number CH1. QR
            ' shows its display name.
            Assert.Equal({"|Cheque CH1|100.00", "|QR pay|20.00"}, TestHost.Rows(form.lvwShowPayDetail))
            Assert.True(form.xcmdDisplayOrderDetail.Enabled)

            ' A day without bills leaves nothing to select and no bill pages.
            form.dtpSaleDate.Value = New Date(2026, 12, 14)
            form.xcmdSearchTransaction.PerformClick()
            Assert.Empty(TestHost.Rows(form.lvwSearchTransactionResult))
            Assert.Empty(TestHost.Rows(form.lvwShowBillDetail))
            ' OrElse joins the three states, so any one enabled button fails the check.
            Assert.False(form.xcmdSelectBill.Enabled OrElse form.xcmdDisplayOrderDetail.Enabled OrElse form.xcmdDisplaySummaryOrder.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BillPaidAtFrontIsReadFromPaidTablesAtItsPriceMode()
        ' Front copy paid (11): the detail comes from OrderDetail; price mode 1 shows RetailPrice.
        ' Set A's Soup is linked through the product link table.
        TestHost.Reset(PaidBill(1).Concat({"INSERT INTO OrderTransactionFront (TransactionID, ComputerID, ShopID, TransactionStatusID) VALUES (7, 1, 2, 11)",
                                           "INSERT INTO Products (ProductID, ProductDeptID, ProductName) VALUES (3, 1, 'Set A')",
                                           "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, ProductSetType, Amount, RetailPrice) VALUES (7, 1, 3, 3, 7, 1, 80), (7, 1, 4, 1, -6, 1, 0)",
                                           "INSERT INTO OrderProductLinkDetail VALUES (7, 1, 4, 3, 1, 1)"}).ToArray())
        ' The customer name shown comes from the paid OrderTransaction row, since the front row
        ' sets none.
        Using form As New frmDisplayOrderDetail(TestHost.NewVariable(), False, 7, 1, "T1")
            form.Show()
            form.xcmdDisplayOrderDetail.PerformClick()
            Assert.Equal("Bob", form.txtCustomerName.Text)
            ' Rows come newest detail first (IDs 3, 2, 1). Set A shows 80.00, with its linked Soup
            ' child as "-Soup" at 0.00 right under it. Rice 25.00 and Soup 55.00 are the
            ' RetailPrice values, not the Price values of 20 and 50.
            Assert.Equal({"1.|Set A|1.00|80.00|||-", "|-Soup|1.00|0.00|||-", "2.|Rice|1.00|25.00|||-", "3.|Soup|2.00|55.00|||-"}, TestHost.Rows(form.lvwDisplayOrderDetail))
        End Using
    End Sub

    ''' <summary>Paid bill 7 (receipt RA/3, table T1) of 2026-12-15: soup and rice, paid by cheque and QR.</summary>
    Private Shared Function PaidBill(ByVal calculateFrom As Integer) As String()
        ' Seeds everything the paid-bill tests read: menu, sale mode, table T1, the RA header of
        ' doc type 8, the bill, its items with Price and RetailPrice, per-item sale and total
        ' prices, two pay types and two payments. calculateFrom lands in
        ' CalculateProductFromMainPrice, so each caller picks the price mode.
        Return {Menu, SaleMode, "INSERT INTO TableNo (TableID, TableName) VALUES (1, 'T1')",
                "INSERT INTO DocumentType (DocumentTypeID, LangID, DocumentTypeHeader) VALUES (8, 1, 'RA')",
                "INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, ReceiptYear, ReceiptMonth, ReceiptID, TransactionStatusID, TableID, TransactionName, " &
                "OpenStaffID, PaidTime, PaidStaffID, CalculateProductFromMainPrice, ServiceCharge, ServiceChargePercent) VALUES (7, 1, 2, '2026-12-15', 8, 2026, 12, 3, 2, 1, 'Bob', 1, '2026-12-15 12:10', 1, " & calculateFrom & ", 10, 10)",
                "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, Price, RetailPrice, VATType) VALUES (7, 1, 1, 1, 2, 50, 55, 0), (7, 1, 2, 2, 1, 20, 25, 1)",
                "INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID, SalePrice, TotalPrice) VALUES (7, 1, 1, 90, 100), (7, 1, 2, 20, 20)",
                "INSERT INTO PayType (TypeID, PayTypeCode, DisplayName) VALUES (3, 'CHQ', NULL), (9, 'QR', 'QR pay')",
                "INSERT INTO PayDetail (PayDetailID, TransactionID, ComputerID, PayTypeID, Amount, ChequeNumber) VALUES (1, 7, 1, 3, 100, 'CH1'), (2, 7, 1, 9, 20, NULL)"}
    End Function

    <Fact>
    Public Sub OrderSummaryListsByNameAndByTime()
        ' A third order, Rice 2 × 20 at 11:20, which the by-name list must merge with the first
        ' Rice.
        ResetOpenBill("INSERT INTO OrderDetailFront (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, Price, SubmitOrderDateTime) VALUES (5, 1, 3, 2, 2, 20, '2026-12-15 11:20')")
        ' The calls fill list and text through their arguments.
        Dim list As List(Of POSTypeClass.Data_DisplayOrderSummary) = Nothing
        Dim text As String = Nothing
        Assert.True(TestHost.NewReport().GetOrderSummaryListByOrderName(5, 1, True, list, text))
        ' By name, Rice merges 1 + 2 = 3 and 20 + 40 = 60. No order time is kept, so the default
        ' time formats as 00:00.
        Assert.Equal({"Soup|2|100|00:00", " --no salt|0|0|00:00", "Rice|3|60|00:00"}, Summary(list))
        Assert.True(TestHost.NewReport().GetOrderSummaryListByTime(5, 1, True, list, text))
        ' By time, each order stays its own row with its submit time, and the comment row takes
        ' Soup's 11:05.
        Assert.Equal({"Soup|2|100|11:05", " --no salt|0|0|11:05", "Rice|1|20|11:10", "Rice|2|40|11:20"}, Summary(list))
    End Sub

    <Fact>
    Public Sub SummaryFoldsSetChildPricesIntoTheParent()
        ' Set A (ProductSetType 7) at 100, with two children (type -6): Soup at 10 and Rice at 5.
        ' OrderLinkID 1 ties the children to the set.
        TestHost.Reset(Menu, SaleMode, "INSERT INTO Products (ProductID, ProductDeptID, ProductName) VALUES (3, 1, 'Set A')",
                       "INSERT INTO OrderDetailFront (TransactionID, ComputerID, OrderDetailID, ProductID, ProductSetType, Amount, Price) VALUES (5, 1, 1, 3, 7, 1, 100), (5, 1, 2, 1, -6, 1, 10), (5, 1, 3, 2, -6, 1, 5)",
                       "INSERT INTO OrderProductSetLinkDetailFront (TransactionID, ComputerID, OrderDetailID, OrderLinkID, ProductID, Amount) VALUES (5, 1, 2, 1, 1, 1), (5, 1, 3, 1, 2, 1)")
        ' The flag is shared static state; the Finally clears it again.
        FrontUtil.clsUtilData.POSDisplayPriceAtProductSetParent = True
        Try
            Dim list As List(Of POSTypeClass.Data_DisplayOrderSummary) = Nothing
            Assert.True(TestHost.NewReport().GetOrderSummaryListByOrderName(5, 1, True, list, Nothing))
            ' With the flag on, the parent shows 100 + 10 + 5 = 115 and each child shows 0.
            Assert.Equal({"Set A|1|115|00:00", "-Soup|1|0|00:00", "-Rice|1|0|00:00"}, Summary(list))
        Finally
            FrontUtil.clsUtilData.POSDisplayPriceAtProductSetParent = False
        End Try
    End Sub

    Private Shared Function Summary(ByVal list As List(Of POSTypeClass.Data_DisplayOrderSummary)) As String()
        ' Amounts and prices keep up to two decimals, so 2.00 prints as 2.
        Return list.Select(Function(o) $"{o.szProductName}|{o.fAmount:0.##}|{o.fTotalPrice:0.##}|{o.dOrderTime:HH:mm}").ToArray()
    End Function

End Class
