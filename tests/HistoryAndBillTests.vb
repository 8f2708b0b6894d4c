Imports POSFrontReport

Public Class HistoryAndBillTests

    ''' <summary>
    ''' The 14th is the day before the business day named in the refusal test's summary, so a report
    ''' on it can be built.
    ''' </summary>
    Private Shared ReadOnly Day14 As New Date(2026, 12, 14)

    ''' <summary>Bill RA/5 of table T1 in shop 2, paid on the 14th.</summary>
    Private Shared ReadOnly PaidBill() As String = {
        "INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, ReceiptYear, ReceiptMonth, ReceiptID, TransactionStatusID, CloseComputerID, TableID) VALUES (1, 1, 2, '2026-12-14', 8, 2026, 12, 5, 2, 1, 1)",
        "INSERT INTO DocumentType (DocumentTypeID, LangID, ShopID, ComputerID, DocumentTypeHeader) VALUES (8, 1, 0, 0, 'RA')",
        "INSERT INTO TableNo (TableID, TableName) VALUES (1, 'T1')"}

    ''' <summary>The printed text with each run of spaces made one space.</summary>
    Private Shared Function Printed() As String
        ' Printed columns are padded with spaces. Collapsing each run lets an assertion such as
        ' "Soup 1.00 2.00" match however wide each column prints.
        Return Text.RegularExpressions.Regex.Replace(TestHost.PrintedText(), " +", " ")
    End Function

    <Fact>
    Public Sub HistoryOfOrderViewPrintAndCodeList()
        ' Adds three function codes and one change record to the paid bill. The record has 1 Soup
        ' changed out of 3 ordered at 50, under code DEL (ID 1), with the note "spilt".
        TestHost.Reset(PaidBill.Concat({
            "INSERT INTO FrontFunctionDescription VALUES (1, 'DEL', 'Delete order', NULL, 1), (8, 'MT', 'Move table', NULL, 1), (3, 'PB', 'Print bill', NULL, 1)",
            "INSERT INTO HistoryOfChangeDetailSubmitOrder (TransactionID, ComputerID, TableID, ProductID, ProductName, OrderAmount, ChangeAmount, ProductPrice, StaffID, ChangeDateTime, ChangeComputerID, FrontFunctionID, HistoryNote) VALUES (1, 1, 1, 7, 'Soup', 3, 1, 50, 1, '2026-12-14 10:30', 1, 1, 'spilt')"}).ToArray())
        Using form As New frmDisplayHistoryOrderReport(TestHost.NewVariable())
            form.Show()
            ' Both ends of the range are on the 14th, so the paid bill and its 10:30 change fall
            ' inside it.
            form.dtpStartDate.Value = Day14
            form.dtpEndDate.Value = Day14
            form.xcmdCreateReport.PerformClick()
            ' The first row carries only the date. In the detail row, 50.00 is the price, 1.00 ×
            ' 50 = 50.00 is the changed part, and 3 − 1 = 2.00 × 50 = 100.00 is what remains. The
            ' receipt shows as #RA/5, from doc header RA and receipt 5.
            Assert.Equal({"||||14/12/2026||||||||||||||", "|DEL|T1||Soup|50.00|1.00|50.00|2.00|100.00|S01 Ann||10:30|0|#RA/5||||spilt"}, TestHost.Rows(form.lvwReportDetail))

            form.xcmdPrintReport.PerformClick()
            ' The printed report must hold the same table, code, receipt, amounts and time as the
            ' view.
            For Each line As String In {"T1 DEL", "#RA/5", "Soup 1.00 2.00", "10:30 S01 Ann"}
                Assert.Contains(line, Printed())
            Next

            form.xcmdOperationCodeDescription.PerformClick()
            ' The code list opens as a separate form, found through OpenForms. Single fails if
            ' none or more than one is open, and Using closes it. The list holds DEL and MT but
            ' not PB, though all three rows are in FrontFunctionDescription.
            Using codes As frmOperationCodeDescription = Application.OpenForms.OfType(Of frmOperationCodeDescription)().Single()
                Assert.Equal({"DEL|Delete order", "MT|Move table"}, TestHost.Rows(codes.lvwOperationCode))
            End Using

            ' A bill with no receipt number whose doc type has a header is listed once.
            TestHost.Exec("INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, ReceiptYear, ReceiptMonth, ReceiptID, TransactionStatusID, CloseComputerID, TableID) VALUES (2, 1, 2, '2026-12-14', 8, 2026, 12, 0, 2, 1, 1)",
                          "INSERT INTO HistoryOfChangeDetailSubmitOrder (TransactionID, ComputerID, TableID, ProductID, ProductName, OrderAmount, ChangeAmount, ProductPrice, StaffID, ChangeDateTime, ChangeComputerID, FrontFunctionID) VALUES (2, 1, 1, 8, 'Cake', 1, 1, 30, 1, '2026-12-14 11:30', 1, 1)")
            ' Building the report again after Exec reads the new rows from the database.
            form.xcmdCreateReport.PerformClick()
            Assert.Single(TestHost.Rows(form.lvwReportDetail), Function(r) r.Contains("Cake"))

            ' An order moved from table T1 to bill RA/6, which has no table, is listed.
            TestHost.Exec("INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, ReceiptYear, ReceiptMonth, ReceiptID, TransactionStatusID, CloseComputerID, TableID) VALUES (3, 1, 2, '2026-12-14', 8, 2026, 12, 6, 2, 1, 0)",
                          "INSERT INTO FrontFunctionDescription VALUES (10, 'MO', 'Move order', NULL, 1)",
                          "INSERT INTO HistoryOfMoveOrderDetail (TransactionID, ComputerID, OrderDetailID, TableID, ProductID, OtherProductName, OrderAmount, ToTransactionID, ToComputerID, ToTableID, MoveAmount, MoveStaffID, MoveDateTime, FrontFunctionID) VALUES (1, 1, 1, 1, 0, 'Tea', 2, 3, 1, 0, 1, 1, '2026-12-14 12:00', 10)")
            ' Tea has ProductID 0 and is known only by OtherProductName. Its row must still carry
            ' the target receipt #RA/6 of transaction 3, even though that bill's TableID is 0.
            form.xcmdCreateReport.PerformClick()
            Assert.Single(TestHost.Rows(form.lvwReportDetail), Function(r) r.Contains("Tea") AndAlso r.Contains("#RA/6"))

            ' A summary of deletes alone counts them and leaves no detail report to print.
            form.chkSummaryData.Checked = True
            ' View type index 3 is the deletes view here. The 2.00 is the Soup change of 1 plus
            ' the Cake change of 1, both under DEL; the MO move adds nothing.
            form.cboViewReportType.SelectedIndex = 3
            form.xcmdCreateReport.PerformClick()
            Assert.Equal({"|SH1:Shop One|2.00", "|Summary|2.00"}, TestHost.Rows(form.lvwSummaryReportDetail))
            ' With only a summary shown, printing stays disabled.
            Assert.False(form.xcmdPrintReport.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ReprintBillViewAndPrint()
        ' Three prints of bill 1: two under code 3 (PB) at 11:00 and 11:20, and one under code 5,
        ' which has no description row.
        TestHost.Reset(PaidBill.Concat({
            "INSERT INTO HistoryOfPrintBillDetail (TransactionID, ComputerID, PrintDateTime, PrintStaffID, FrontFunctionID) VALUES (1, 1, '2026-12-14 11:00', 1, 3), (1, 1, '2026-12-14 11:20', 1, 3), (1, 1, '2026-12-14 12:00', 1, 5)"}).ToArray())
        Using form As New frmDisplayReprintBillReport(TestHost.NewVariable())
            form.Show()
            form.dtpStartDate.Value = Day14
            form.dtpEndDate.Value = Day14
            ' 2 equals the number of PB prints the bill has.
            form.txtNoPrintBill.Text = "2"
            form.xcmdCreateReport.PerformClick()
            ' Only the two PB prints are listed. The date shows on the first row of the day and is
            ' blank after it, and each row shows 2.00 beside receipt RA/5 and code PB.
            Assert.Equal({"|14/12/2026|11:00|RA/5|S01 Ann  Lee|2.00|PB", "||11:20|RA/5|S01 Ann  Lee|2.00|PB"}, TestHost.Rows(form.lvwReportDetail))

            form.xcmdPrintReport.PerformClick()
            For Each line As String In {"Shop One", "14/12/2026", "11:00 RA/5 S01", "11:20 RA/5 S01"}
                Assert.Contains(line, Printed())
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Without CanViewCurrentDate a report whose end date (the later picked date) is on or after
    ''' the business day (the 15th) is refused with a message; the day before is accepted.
    ''' </summary>
    <Fact>
    Public Sub CurrentDayRefusedWithoutPermission()
        TestHost.Reset()
        ' Each form gets NewVariable(False), the variant the summary describes as lacking the
        ' current-date permission.
        Using history As New frmDisplayHistoryOrderReport(TestHost.NewVariable(False)), reprint As New frmDisplayReprintBillReport(TestHost.NewVariable(False)),
              orderBook As New frmDisplayOrderBookRecordReport(TestHost.NewVariable(False)), returned As New frmDisplayReturnProductReport(TestHost.NewVariable(False))
            ' Assert.All checks the four create buttons together, so a single form that accepts
            ' too early fails.
            Dim creates() As Button = {history.xcmdCreateReport, reprint.xcmdCreateReport, orderBook.xcmdCreateReport, returned.xcmdCreateReport}
            For Each form As Form In {history, reprint, orderBook, returned}
                form.Show()
            Next
            ' Only these two forms have an end picker. Moving it to the 14th while the start stays
            ' as the form set it still leaves the later picked date on the business day, so all
            ' four refuse.
            history.dtpEndDate.Value = Day14
            reprint.dtpEndDate.Value = Day14
            Assert.All(creates, Sub(create) Assert.True(ClickShowsMessage(create)))
            ' A refused order-book report leaves its list empty.
            Assert.Equal(0, orderBook.lvwReportDetail.Items.Count)

            ' The order-book and return forms have a single view date. With every start or view
            ' date on the 14th, each report ends before the business day.
            For Each picker As DateTimePicker In {history.dtpStartDate, reprint.dtpStartDate, orderBook.dtpViewDate, returned.dtpViewDate}
                picker.Value = Day14
            Next
            Assert.All(creates, Sub(create) Assert.False(ClickShowsMessage(create)))
            ' Once accepted, the order-book report fills its list.
            Assert.NotEqual(0, orderBook.lvwReportDetail.Items.Count)
        End Using
    End Sub

    ''' <summary>Clicks the button; tells whether a modal message came up (and closes it).</summary>
    Private Shared Function ClickShowsMessage(ByVal button As Button) As Boolean
        ' shown is set from the timer callback, which runs on the UI thread inside the modal loop.
        Dim shown As Boolean = False
        ' A Windows Forms timer ticks only while messages are pumped. A modal form opened by the
        ' click pumps them, so the tick can find and close it and let PerformClick return. If no
        ' modal opens, the click returns and Using disposes the timer before a later tick.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' Any open modal form counts as the message.
                                       Dim message As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                                       If message IsNot Nothing Then
                                           shown = True
                                           message.Close()
                                       End If
                                   End Sub
            timer.Start()
            button.PerformClick()
        End Using
        Return shown
    End Function

End Class
