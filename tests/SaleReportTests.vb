Imports System.IO
Imports System.Text.RegularExpressions
Imports FrontUtil
Imports POSFrontReport

''' <summary>
''' Sale-by-product, time-range and X/Z reports of shop 2 on 2026-12-15: bill 1 is a sale (Latte 2,
''' 100.00 less 10.00 discount, paid 10:15, 2 customers), bill 2 is stock only (Mocha 3, 30.00,
''' paid 13:00, doc type 8 = pay type CS:Cash).
''' </summary>
Public Class SaleReportTests

    ''' <summary>
    ''' The sale day of every seeded bill.
    ''' </summary>
    Private Shared ReadOnly Day As New Date(2026, 12, 15)
    ''' <summary>
    ''' Doc type 8 maps to pay type CS. Bill 1 has status 2, and bill 2 has status 11, which these
    ''' tests treat as stock only.
    ''' </summary>
    Private Shared ReadOnly Sale As String() = {
        "INSERT INTO PayType (TypeID, PayTypeCode, DisplayName) VALUES (1, 'CS', 'Cash')",
        "INSERT INTO PaymentTypeMaterialDocument (SaleDocumentTypeID, PayTypeID) VALUES (8, 1)",
        "INSERT INTO ProductGroup (ProductGroupID, ProductGroupCode, ProductGroupName, ProductLevelID) VALUES (1, 'G1', 'Drinks', 2)",
        "INSERT INTO ProductDept (ProductDeptID, ProductGroupID, ProductDeptCode, ProductDeptName) VALUES (1, 1, 'D1', 'Coffee')",
        "INSERT INTO Products (ProductID, ProductDeptID, ProductCode, ProductName) VALUES (1, 1, 'P1', 'Latte'), (2, 1, 'P2', 'Mocha')",
        "INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, ReceiptID, TransactionStatusID, DocType, PaidTime, NoCustomer, ReceiptPayPrice) VALUES " &
            "(1, 1, 2, '2026-12-15', 1, 2, 8, '2026-12-15 10:15', 2, 90), (2, 1, 2, '2026-12-15', 2, 11, 8, '2026-12-15 13:00', 1, 30)",
        "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, OrderStatusID) VALUES (1, 1, 1, 1, 2, 2), (2, 1, 1, 2, 3, 2)",
        "INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID, SalePrice, TotalPrice, TotalRetailPrice) VALUES (1, 1, 1, 90, 100, 100), (2, 1, 1, 30, 30, 30)"}
    ''' <summary>
    ''' The bill of 2026-12-15 falls inside this range dated 2026-01-01, so only the time of day
    ''' counts.
    ''' </summary>
    Private Const Range10To12 As String = "INSERT INTO TimeRangeSettingForReport (ReportID, StartTime, EndTime) VALUES (1, '2026-01-01 10:00', '2026-01-01 12:00')"
    ''' <summary>
    ''' Column list shared by the X and Z tests. Callers append the values; the last three are the
    ''' VATable amount, the VAT and the receipt discount.
    ''' </summary>
    Private Const ClosedBill As String = "INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, ReceiptYear, ReceiptMonth, ReceiptID, TransactionStatusID, CloseComputerID, TransactionVATAble, TransactionVAT, ReceiptDiscount) VALUES "

    <Fact>
    Public Sub SaleByProductFormViewsAndPrints()
        TestHost.Reset(Sale)
        ' VATable 90 and VAT 5.89 give Sale Before VAT 90 − 5.89 = 84.11.
        TestHost.Exec("UPDATE OrderTransaction SET TransactionVATAble = 90, TransactionVAT = 5.89 WHERE TransactionID = 1")
        ' The display call shows the form modally, and Shown runs the callback while it is open.
        Shown(Of frmSaleByProductReport)(Sub() TestHost.NewReport().DisplaySaleByProductReport(), Sub(form)
            form.xcmdViewReport.PerformClick()
            Dim rows = TestHost.Rows(form.lvwSaleByProduct)
            ' Latte shows 2 at the 100.00 total price before discount; the grand total is after
            ' the 10.00 discount.
            Assert.Contains("|Latte|2.00|100.00", rows)
            Assert.Contains("|Grand Total||90.00", rows)
            ' SkipWhile drops everything before the grand total, so the list must end with exactly
            ' these three rows.
            Assert.Equal({"|Grand Total||90.00", "|Sale Before VAT||84.11", "|VAT||5.89"}, rows.SkipWhile(Function(r) Not r.StartsWith("|Grand Total")))
            form.xcmdPrintSaleByProduct.PerformClick()
        End Sub)
        ' The printed output is read after the dialog has closed.
        Assert.Matches("Latte +2\.00 +100\.00", TestHost.PrintedText())
        Assert.Matches("Grand Total +90\.00", TestHost.PrintedText())
    End Sub

    <Fact>
    Public Sub FenmeNixFormFiltersByDeptAndShowsAmounts()
        TestHost.Reset(Sale)
        ' Adds a second department, Tea, holding Chai, with 4 Chai on bill 1 at 40.
        TestHost.Exec("INSERT INTO ProductDept (ProductDeptID, ProductGroupID, ProductDeptCode, ProductDeptName) VALUES (2, 1, 'D2', 'Tea')",
                      "INSERT INTO Products (ProductID, ProductDeptID, ProductCode, ProductName) VALUES (3, 2, 'P3', 'Chai')",
                      "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, OrderStatusID) VALUES (1, 1, 2, 3, 4, 2)",
                      "INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID, SalePrice, TotalPrice) VALUES (1, 1, 2, 40, 40)")
        ' This shared setting makes the same display call open the other sale-by-product form, as
        ' the cast in Shown requires.
        clsUtilData.POSExportMemberTextFileWhenFinishPayment = 1
        Shown(Of frmFenmeNixSaleByProductReport)(Sub() TestHost.NewReport().DisplaySaleByProductReport(), Sub(form)
            ' Group index 1 and department index 2 narrow the list to Tea: Chai appears and Latte
            ' does not.
            form.cboProductGroup.SelectedIndex = 1
            form.cboProductDept.SelectedIndex = 2
            form.xcmdViewReport.PerformClick()
            Dim rows = TestHost.Rows(form.lvwSaleByProduct)
            Assert.Contains("|Chai||4.00", rows)
            Assert.DoesNotContain(rows, Function(r) r.Contains("Latte"))
            form.xcmdPrintSaleByProduct.PerformClick()
            ' The stock-only view of the Cash pay type ends with its amount summary.
            form.cboProductGroup.SelectedIndex = 0
            ' Group index 0 with view type 1 shows stock only. Bill 2's 3 Mocha under doc type 8
            ' end in the Cash summary of 3.00.
            form.cboDisplayReportType.SelectedIndex = 1
            form.xcmdViewReport.PerformClick()
            Assert.Equal("|Cash Summary||3.00", TestHost.Rows(form.lvwSaleByProduct).Last())
        End Sub)
        Assert.Matches("Chai +4\.00", TestHost.PrintedText())
    End Sub

    <Fact>
    Public Sub StockOnlyGroupedByDeptKeepsPayTypesApart()
        TestHost.Reset(Sale)
        ' Adds pay type CR, mapped from doc type 4, and stock-only bill 3 of that doc type with 5
        ' Mocha at 50.
        TestHost.Exec("INSERT INTO PayType (TypeID, PayTypeCode, DisplayName) VALUES (2, 'CR', 'Credit')",
                      "INSERT INTO PaymentTypeMaterialDocument (SaleDocumentTypeID, PayTypeID) VALUES (4, 2)",
                      "INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, ReceiptID, TransactionStatusID, DocType) VALUES (3, 1, 2, '2026-12-15', 3, 11, 4)",
                      "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, OrderStatusID) VALUES (3, 1, 1, 2, 5, 2)",
                      "INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID, SalePrice, TotalPrice, TotalRetailPrice) VALUES (3, 1, 1, 50, 50, 50)")
        ' The form is built directly rather than through the display call, so it is disposed by
        ' hand at the end.
        Dim form As New frmSaleByProductReport(TestHost.NewVariable())
        form.Show()
        form.cboDisplayReportType.SelectedIndex = 1
        form.chkGroupByProductDept.Checked = True
        form.xcmdViewReport.PerformClick()
        ' Keeps only the pay-type headers and the Coffee department lines.
        Dim rows = TestHost.Rows(form.lvwSaleByProduct).Where(Function(r) r.Contains("***") OrElse r.StartsWith("|Coffee|"))
        ' Each pay type keeps its own Coffee line: Credit 5 at 50.00 from bill 3, and Cash 3 at
        ' 30.00 from bill 2. CR comes before CS.
        Assert.Equal({"|***CR:Credit***||", "|Coffee|5.00|50.00", "|***CS:Cash***||", "|Coffee|3.00|30.00"}, rows)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub TimeRangeFormViewsAndPrints()
        TestHost.Reset(Sale.Concat({Range10To12}).ToArray())
        Shown(Of frmTimeRangeSaleReport)(Sub() TestHost.NewReport().DisplaySaleReportByTimeRange(), Sub(form)
            form.xcmdViewReport.PerformClick()
            ' Bill 1, paid 10:15, falls in the range: 90.00 net, 90 / 2 customers = 45.00, and 90
            ' / 1 bill = 90.00.
            Assert.Equal({"|1. 10:00 - 12:00||", "|Net Sale Total||90.00", "|Average Per Customer|2.00|45.00", "|Average Per Bill|1.00|90.00"},
                         TestHost.Rows(form.lvwTimeRangeSaleReport).Take(4))
            form.xcmdPrintSaleByProduct.PerformClick()
            ' A bill paid at 12:00, where two ranges meet, is counted once.
            TestHost.Exec("INSERT INTO TimeRangeSettingForReport (ReportID, StartTime, EndTime) VALUES (1, '2026-01-01 12:00', '2026-01-01 14:00')",
                          "UPDATE OrderTransaction SET PaidTime = '2026-12-15 12:00' WHERE TransactionID = 1")
            ' Builds the report again with the second range and the new paid time.
            form.xcmdViewReport.PerformClick()
            Dim rows = TestHost.Rows(form.lvwTimeRangeSaleReport)
            ' The second range block starts at row 5 and shows 0.00. Bill 1 at 12:00 went to the
            ' first range, and bill 2 at 13:00 is stock only, so neither adds to it.
            Assert.Equal({"|2. 12:00 - 14:00||", "|Net Sale Total||0.00"}, rows.Skip(5).Take(2))
            ' The total block still shows 90.00, so the bill is counted once.
            Assert.Equal({"|Total||", "|Net Sale Total||90.00"}, rows.Skip(11).Take(2))
        End Sub)
        Assert.Contains("1. 10:00 - 12:00", TestHost.PrintedText())
        Assert.Matches("Net Sale Total +90\.00", TestHost.PrintedText())
    End Sub

    <Fact>
    Public Sub SetTimeRangeFormAddsEditsAndDeletes()
        TestHost.Reset()
        ' The form is built directly and disposed by hand.
        Dim form As New frmSetTimeRangeForReport(TestHost.NewVariable())
        form.Show()
        ' Add is pressed before the first range is saved.
        form.xcmdAddTimeTable.PerformClick()
        SaveRange(form, 10, 0, 12)
        ' The row shows both times, then the raw start hour, start minute index, end hour and end
        ' minute index.
        Assert.Equal({"1.|10 : 00|12 : 00|10|0|12|0"}, TestHost.Rows(form.lvwDisplayTimeTable))
        Assert.Equal({"10:00-12:00"}, SavedRanges())
        form.lvwDisplayTimeTable.Items(0).Selected = True
        ' Edit works on the selected row.
        form.xcmdEditTimeTable.PerformClick()
        ' Start minute index 1 is half past, so 10:00 becomes 10:30.
        SaveRange(form, 10, 1, 12)
        Assert.Equal({"10:30-12:00"}, SavedRanges())
        ' Delete asks for confirmation; the callback answers Yes.
        TestHost.WithDialog(Sub() form.xcmdDeleteTimeTable.PerformClick(), Sub(confirm) confirm.DialogResult = DialogResult.Yes)
        ' The rows are read before Dispose, since the list goes away with the form.
        Dim rows = TestHost.Rows(form.lvwDisplayTimeTable)
        form.Dispose()
        Assert.Empty(rows)
        Assert.Empty(SavedRanges())
    End Sub

    <Fact>
    Public Sub SetTimeRangeRejectsEmptyAndOverlappingRanges()
        ' The 10:00–12:00 range is in place before the form opens.
        TestHost.Reset(Range10To12)
        Dim form As New frmSetTimeRangeForReport(TestHost.NewVariable())
        form.Show()
        form.xcmdAddTimeTable.PerformClick()
        Dim rejected As New List(Of String)
        ' Against 10–12, the ranges 11–13 and 9–11 each overlap one end, 9–13 encloses it, and
        ' 14–14 is empty. Each must raise a message.
        For Each hours In {({11, 13}), ({9, 11}), ({9, 13}), ({14, 14})}
            ' The message form's Text is collected for each rejected range.
            TestHost.WithDialog(Sub() SaveRange(form, hours(0), 0, hours(1)), Sub(message) rejected.Add(message.Text))
        Next
        ' 12–14 only meets the existing range at 12:00 and is saved without a message.
        SaveRange(form, 12, 0, 14)
        form.Dispose()
        Assert.Equal({"Invalid Data", "Invalid Data", "Invalid Data", "Invalid Data"}, rejected)
        Assert.Equal({"10:00-12:00", "12:00-14:00"}, SavedRanges())
    End Sub

    <Fact>
    Public Sub XReadingFormViewsAndPrints()
        ' Doc type 8 gets header RA for computer 1. The closed bill has receipt 5, VATable 107,
        ' VAT 7 and discount 3.
        TestHost.Reset("INSERT INTO DocumentType (DocumentTypeID, LangID, ShopID, ComputerID, DocumentTypeHeader) VALUES (8, 1, 0, 1, 'RA')",
                       ClosedBill & "(1, 1, 2, '2026-12-15', 8, 2026, 12, 5, 2, 1, 107, 7, 3)")
        Shown(Of frmSaleStaticXZReport)(Sub() TestHost.NewReport().DisplaySaleStatic_XReadingReport(), Sub(form)
            form.xcmdViewReport.PerformClick()
            Dim rows = TestHost.Rows(form.lvwXZSale)
            ' NET SALES equals the VATable 107.00, and the start check number joins header RA with
            ' receipt 5.
            Assert.Contains("|NET SALES||107.00", rows)
            Assert.Contains("|START CHECK NO||RA/5", rows)
            ' The X reading has no COLLECTIONS line.
            Assert.DoesNotContain(rows, Function(r) r.Contains("COLLECTIONS"))
            form.xcmdPrintSaleByProduct.PerformClick()
        End Sub)
        ' PrintedText is read after the dialog closes.
        Assert.Contains("POS X Reading Report", TestHost.PrintedText())
        Assert.Matches("NET SALES +107\.00", TestHost.PrintedText())
    End Sub

    <Fact>
    Public Sub ZReadingAddsCollectionsToTheOldGrandTotal()
        ' Two closed bills: 107 on the 15th and 50 on the 14th.
        TestHost.Reset(ClosedBill & "(1, 1, 2, '2026-12-15', 8, 2026, 12, 5, 2, 1, 107, 7, 3), (2, 1, 2, '2026-12-14', 8, 2026, 12, 4, 2, 1, 50, 0, 0)")
        Shown(Of frmSaleStaticXZReport)(Sub() TestHost.NewReport().DisplaySaleStatic_ZReadingReport(), Sub(form)
            form.xcmdViewReport.PerformClick()
            Dim rows = TestHost.Rows(form.lvwXZSale)
            ' Collections count only the 15th's bill, 1 at 107.00. The 14th's 50.00 is the old
            ' grand total, and 50 + 107 = 157.00 is the new one.
            Assert.Contains("|COLLECTIONS|1.00|107.00", rows)
            Assert.Contains("|OLD GRAND TOTAL||50.00", rows)
            Assert.Contains("|New GRAND TOTAL||157.00", rows)
        End Sub)
    End Sub

    <Fact>
    Public Sub PrintSaleByProductCallsPrintTheirView()
        TestHost.Reset(Sale)
        ' The normal view holds Latte but not the stock-only Mocha.
        TestHost.NewReport().PrintSaleByProductReport(2, "Shop One", "BR1", Day, Day)
        Dim text As String = TestHost.PrintedText()
        Assert.Contains("Shop : Shop One", text)
        Assert.Matches("Latte +2\.00 +100\.00", text)
        Assert.DoesNotContain("Mocha", text)
        ' Deleting the OPOS output file between prints leaves the next PrintedText holding only
        ' the stock-only print.
        File.Delete(TestHost.OposFile)
        ' The stock-only print puts Mocha under its pay-type header.
        TestHost.NewReport().PrintStockOnlyInSaleByProductReport(2, "Shop One", "BR1", Day, Day, 1, True)
        text = TestHost.PrintedText()
        Assert.Contains("***CS:Cash***", text)
        Assert.Matches("Mocha +3\.00 +30\.00", text)
        Assert.DoesNotContain("Latte", text)
    End Sub

    <Fact>
    Public Sub CreateReportPrintListFollowsTheViewType()
        TestHost.Reset(Sale)
        ' Builds the print list with the two view flags and keeps only the Latte and Mocha lines,
        ' in order.
        Dim products = Function(normalAndStock As Boolean, stockOnly As Boolean) As String
                           Dim list As List(Of POSTypeClass.PrintReceiptOrder_Data) = Nothing
                           Dim resultText As String = Nothing
                           Assert.True(TestHost.NewReport().SaleByProduct_CreateReportPrintList(2, Day, Day, "", "", normalAndStock, stockOnly, False, False, list, resultText))
                           Return String.Join(",", list.Select(Function(l) l.LeftText).Where(Function(t) t = "Latte" OrElse t = "Mocha"))
                       End Function
        ' With neither flag only normal sales are listed, with stockOnly only bill 2, and with
        ' normalAndStock both.
        Assert.Equal("Latte", products(False, False))
        Assert.Equal("Mocha", products(False, True))
        Assert.Equal("Latte,Mocha", products(True, False))
        ' Adds group 2 (Food), holding Brownie, with one Brownie on bill 1.
        TestHost.Exec("INSERT INTO ProductGroup (ProductGroupID, ProductGroupCode, ProductGroupName, ProductLevelID) VALUES (2, 'G2', 'Food', 2)",
                      "INSERT INTO ProductDept (ProductDeptID, ProductGroupID, ProductDeptCode, ProductDeptName) VALUES (2, 2, 'D2', 'Cake')",
                      "INSERT INTO Products (ProductID, ProductDeptID, ProductCode, ProductName) VALUES (3, 2, 'P3', 'Brownie')",
                      "INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount, OrderStatusID) VALUES (1, 1, 2, 3, 1, 2)",
                      "INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID, SalePrice, TotalPrice) VALUES (1, 1, 2, 20, 20)")
        Dim groupList As List(Of POSTypeClass.PrintReceiptOrder_Data) = Nothing
        ' "2" as the fourth argument limits the list to product group 2, which drops Latte of
        ' group 1.
        Assert.True(TestHost.NewReport().SaleByProduct_CreateReportPrintList(2, Day, Day, "2", "", False, False, False, False, groupList, Nothing))
        Dim texts = groupList.Select(Function(l) l.LeftText).ToList()
        Assert.Contains("Brownie", texts)
        Assert.DoesNotContain("Latte", texts)
    End Sub

    <Fact>
    Public Sub PrintSaleReportByTimeRangePrintsStockOnlyCopies()
        TestHost.Reset(Sale)
        ' No time ranges are seeded, and the stock-only report prints in two copies.
        TestHost.NewReport().PrintSaleReportByTimeRangeProcess(2, "Shop One", "BR1", Day, Day, 2, True)
        Dim text As String = TestHost.PrintedText()
        ' With no ranges, everything falls in "1. Other Range", printed once per copy.
        Assert.Equal(2, Regex.Matches(text, "1\. Other Range").Count)
        ' Bill 2's 30.00 appears twice per copy, once for the range and once for the total. Bill
        ' 1's 90.00 never appears.
        Assert.Equal(4, Regex.Matches(text, "Net Sale Total +30\.00").Count)
        Assert.DoesNotContain("90.00", text)
    End Sub

    <Fact>
    Public Sub ViewWithNoShopToChooseDoesNothing()
        ' With ComputerAccess empty there is no shop to choose.
        TestHost.Reset("DELETE FROM ComputerAccess")
        Dim report = TestHost.NewReport()
        For Each display As Action In {New Action(AddressOf report.DisplaySaleByProductReport), AddressOf report.DisplaySaleReportByTimeRange,
                                       AddressOf report.DisplaySaleStatic_XReadingReport, AddressOf report.DisplayListPaymentNoteReport,
                                       AddressOf report.DisplayProductFromDepositTransaction}
            ' The test passes when clicking view on each form raises nothing.
            TestHost.WithDialog(display, Sub(form) DirectCast(form.Controls.Find("xcmdViewReport", True).Single(), Button).PerformClick())
        Next
    End Sub

    Private Shared Sub Shown(Of T As Form)(ByVal showDialog As Action, ByVal onShown As Action(Of T))
        ' The cast fails if the dialog opened a form of another type.
        TestHost.WithDialog(showDialog, Sub(f) onShown(DirectCast(f, T)))
    End Sub

    Private Shared Sub SaveRange(ByVal form As frmSetTimeRangeForReport, ByVal startHour As Integer, ByVal startHalfHour As Integer, ByVal endHour As Integer)
        ' The hour combos take the hour as their index. On the minute combo index 0 is :00 and
        ' index 1 is :30, and the end minute is always :00.
        form.cboStartHour.SelectedIndex = startHour
        form.cboStartMinute.SelectedIndex = startHalfHour
        form.cboEndHour.SelectedIndex = endHour
        form.cboEndMinute.SelectedIndex = 0
        ' Update saves the range, or raises the Invalid Data message when the range is rejected.
        form.xcmdUpdateTimeTable.PerformClick()
    End Sub

    Private Shared Function SavedRanges() As List(Of String)
        ' DATE_FORMAT gives "HH:mm-" and "HH:mm", which are joined into "10:00-12:00", in
        ' start-time order.
        Return TestHost.DBUtil.List("SELECT DATE_FORMAT(StartTime, '%H:%i-') , DATE_FORMAT(EndTime, '%H:%i') FROM TimeRangeSettingForReport WHERE ReportID = 1 ORDER BY StartTime", TestHost.Connection) _
            .Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)) & CStr(r(1))).ToList()
    End Function

End Class
