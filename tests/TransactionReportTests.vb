Imports POSFrontReport

''' <summary>
''' Checks the transaction report forms and the payment note print call against bill RA/5 of 14 Dec,
''' comparing list view rows and printed text.
''' </summary>
Public Class TransactionReportTests

    Private Shared ReadOnly Day14 As New Date(2026, 12, 14)

    ''' <summary>Bill RA/5 of table T1 in shop 2, paid on the 14th, and product 7 Soup (Food : Bowls).</summary>
    Private Shared ReadOnly PaidBill() As String = {
        "INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, ReceiptYear, ReceiptMonth, ReceiptID, TransactionStatusID, CloseComputerID, TableID) VALUES (1, 1, 2, '2026-12-14', 8, 2026, 12, 5, 2, 1, 1)",
        "INSERT INTO DocumentType (DocumentTypeID, LangID, ShopID, ComputerID, DocumentTypeHeader) VALUES (8, 1, 0, 0, 'RA'), (8, 2, 0, 0, 'RA')",
        "INSERT INTO TableNo (TableID, TableName) VALUES (1, 'T1')",
        "INSERT INTO ProductGroup (ProductGroupID, ProductGroupName) VALUES (1, 'Food')",
        "INSERT INTO ProductDept (ProductDeptID, ProductGroupID, ProductDeptName) VALUES (1, 1, 'Bowls')",
        "INSERT INTO Products (ProductID, ProductDeptID, ProductCode, ProductName) VALUES (7, 1, 'P7', 'Soup')"}

    ''' <summary>Cash (pay types of property 0) paid 100 with a note; a card payment of 7 outside the list.</summary>
    Private Shared ReadOnly PaymentNotes() As String = PaidBill.Concat({
        "INSERT INTO PayType VALUES (1, 'CASH', 'Cash', 'Cash'), (2, 'CC', 'Card', 'Card')",
        "INSERT INTO PayTypeProperty VALUES (1, 0)",
        "INSERT INTO PayDetail (PayDetailID, TransactionID, ComputerID, PayTypeID, Amount, PaidByName) VALUES (1, 1, 1, 1, 100, 'note one'), (2, 1, 1, 2, 7, 'card note')"}).ToArray()

    ''' <summary>The printed text with each run of spaces made one space.</summary>
    Private Shared Function Printed() As String
        ' Unlike a line-by-line cleanup, this keeps line breaks and form feeds, so each Contains
        ' check matches text within one printed line whatever column padding was used.
        Return Text.RegularExpressions.Regex.Replace(TestHost.PrintedText(), " +", " ")
    End Function

    <Fact>
    Public Sub OrderBookRecordViewAndPrint()
        ' Two book records for the bill: B-01 with last value 1 and B-02 with 0.
        TestHost.Reset(PaidBill.Concat({"INSERT INTO OrderBookRecord VALUES (1, 1, 1, 'B-01', 1), (1, 1, 2, 'B-02', 0)"}).ToArray())
        Using form As New frmDisplayOrderBookRecordReport(TestHost.NewVariable())
            form.Show()
            form.dtpViewDate.Value = Day14
            form.xcmdCreateReport.PerformClick()
            Dim rows As List(Of String) = TestHost.Rows(form.lvwReportDetail)
            ' The bill row counts the two records (2.00) and joins their codes; B-01, whose last
            ' value is 1, shows as "B-01/1".
            Assert.Equal("|T1|#RA/5|2.00|B-01/1, B-02", rows(0))
            ' The rows after the first two carry 1.00 and 2.00 in their fourth column, one per
            ' record.
            Assert.Equal({"1.00", "2.00"}, rows.Skip(2).Select(Function(row) row.Split("|"c)(3)))

            form.xcmdPrintReport.PerformClick()
            ' The printed bill line puts "T " before the table name.
            Assert.Contains("T T1 - #RA/5 2.00", Printed())
            Assert.Contains(" B-01/1, B-02", Printed())
        End Using
    End Sub

    <Fact>
    Public Sub ReturnProductViewAndPrint()
        ' Two lines of product 7: amount -2 with status 1 and amount 3 with status 0.
        TestHost.Reset(PaidBill.Concat({"INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, OrderStatusID) VALUES (1, 1, 1, 7, -2, 1), (1, 1, 2, 7, 3, 0)"}).ToArray())
        Using form As New frmDisplayReturnProductReport(TestHost.NewVariable())
            form.Show()
            form.dtpViewDate.Value = Day14
            form.xcmdCreateReport.PerformClick()
            Dim rows As List(Of String) = TestHost.Rows(form.lvwReportDetail)
            ' Only the -2 line is reported, and its amount shows as 2.00.
            Assert.Equal("|T1|#RA/5|Soup|2.00", rows(0))
            ' From the fifth row on, the product is listed under its group and department rows.
            Assert.Equal({"|||Food|", "|||Bowls|", "|||Soup|2.00"}, rows.Skip(4))

            form.xcmdPrintReport.PerformClick()
            For Each line As String In {"T T1 - #RA/5", "Soup 2.00", "Food", "Bowls"}
                Assert.Contains(line, Printed())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ListPaymentNoteViewAndPrint()
        TestHost.Reset(PaymentNotes)
        Using form As New frmListPaymentNote(TestHost.NewVariable())
            form.Show()
            form.dtpStartDate.Value = Day14
            form.dtpEndDate.Value = Day14
            form.xcmdViewReport.PerformClick()
            ' Only Cash is listed, because only pay type 1 has a PayTypeProperty row. The rows are
            ' the pay type heading, the bill with its note and amount, its summary, a blank row
            ' and the total.
            Assert.Equal({"|Cash||", "|RA/5|note one|100.00", "|Summary||100.00", "|||", "|Total Summary :||100.00"}, TestHost.Rows(form.lvwPaymentNote))

            form.xcmdPrintPaymentNote.PerformClick()
            For Each line As String In {"Shop : Shop One", "Cash", "RA/5 note one 100.00", "Summary 100.00", "Total Summary : 100.00"}
                Assert.Contains(line, Printed())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PrintPaymentNoteReportPrintsTheNotes()
        TestHost.Reset(PaymentNotes)
        ' Called directly with shop 2, its name, branch code and a one-day range on the 14th.
        TestHost.NewReport().PrintPaymentNoteReport(2, "Shop One", "BR1", Day14, Day14, 1)
        For Each line As String In {"Shop : Shop One", "Branch : BR1", "RA/5 note one 100.00", "Total Summary : 100.00"}
            Assert.Contains(line, Printed())
        Next
        ' The card payment's note stays out for the same reason that Card is missing from the
        ' form's list.
        Assert.DoesNotContain("card note", Printed())
    End Sub

    ''' <summary>Mr A picks up 2 Soup on the 14th; Mr B 1.5 Soup (a set, type 6) on the 15th.</summary>
    Private Shared ReadOnly Deposits() As String = PaidBill.Concat({
        "INSERT INTO DepositTransaction VALUES (1, 1, 2, 1, '2026-12-10', '2026-12-14', '2026-12-14 09:00', 'Mr A'), (2, 1, 2, 1, '2026-12-10', '2026-12-15', '2026-12-15 10:00', 'Mr B')",
        "INSERT INTO OrderTransactionDeliveryDetail VALUES (1, 1, '111', NULL), (2, 1, '222', NULL)",
        "INSERT INTO DepositOrderDetail (TransactionID, ComputerID, DepositOrderID, ProductID, ProductSetType, Amount, OrderStatusID) VALUES (1, 1, 1, 7, 0, 2, 1), (2, 1, 1, 7, 6, 1.5, 1)"}).ToArray()

    <Fact>
    Public Sub ProductFromDepositViewAndPrint()
        TestHost.Reset(Deposits)
        Using form As New frmDisplayProductFromDepositTransactiont(TestHost.NewVariable())
            form.Show()
            form.dtpStartDate.Value = Day14
            form.dtpEndDate.Value = Day14
            form.xcmdViewReport.PerformClick()
            ' Only the first pickup date falls in the range. Its rows go date, then "group :
            ' department", then the product with 2.00 in the last column.
            Assert.Equal({"|14/12/2026||", "|Food : Bowls||", "|Soup||2.00"}, TestHost.Rows(form.lvwProductFromDeposit))

            form.xcmdPrintReport.PerformClick()
            For Each line As String In {"Shop : Shop One", "Food : Bowls", "Soup 2.00"}
                Assert.Contains(line, Printed())
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Over two days a product that ends one day and starts the next is listed on both, with its
    ''' fractional amount; printed per customer, each page carries its own customer's name.
    ''' </summary>
    <Fact>
    Public Sub DepositReportOverDaysAndPerCustomer()
        ' Mr B's set (type 6) holds Noodle.
        TestHost.Reset(Deposits.Concat({"INSERT INTO Products (ProductID, ProductDeptID, ProductCode, ProductName) VALUES (8, 1, 'P8', 'Noodle')",
                                        "INSERT INTO DepositOrderDetail (TransactionID, ComputerID, DepositOrderID, ProductID, ProductSetType, Amount, OrderStatusID) VALUES (2, 1, 2, 8, -6, 1, 1)",
                                        "INSERT INTO DepositOrderProductLinkDetail VALUES (2, 1, 2, 1, 8)"}).ToArray())
        Using form As New frmDisplayProductFromDepositTransactiont(TestHost.NewVariable())
            form.Show()
            form.dtpStartDate.Value = Day14
            ' The two-day range adds the 15 Dec pickup.
            form.dtpEndDate.Value = Day14.AddDays(1)
            form.xcmdViewReport.PerformClick()
            ' After the two heading rows of the 14th, that day's block ends with Soup and a blank
            ' row. The 15th lists the set's Soup as 1.50, and the Noodle row of type -6 marked
            ' with "- ".
            Assert.Equal({"|Soup||2.00", "|||", "|15/12/2026||", "|Food : Bowls||", "|Soup||1.50", "|- Noodle||1.00"}, TestHost.Rows(form.lvwProductFromDeposit).Skip(2))

            ' Index 1 switches to the per-customer display, which still ends with the set's Noodle
            ' row.
            form.cboDisplayReportType.SelectedIndex = 1
            form.xcmdViewReport.PerformClick()
            Assert.Equal("|- Noodle||1.00", TestHost.Rows(form.lvwProductFromDeposit).Last())
            form.xcmdPrintReport.PerformClick()
            ' Chr(12) is the form feed between printed pages, so pages(0) belongs to the first
            ' customer.
            Dim pages() As String = TestHost.PrintedText().Split(Chr(12))
            ' Each page shows its customer's name followed by the value from
            ' OrderTransactionDeliveryDetail, and the first page never mentions the second
            ' customer.
            Assert.Contains("Mr A : 111", pages(0))
            Assert.DoesNotContain("Mr B", pages(0))
            Assert.Contains("Mr B : 222", pages(1))
        End Using
    End Sub

End Class
