Imports System.Text.RegularExpressions

''' <summary>
''' Drives the stock report forms, the summary stock print calls and the session lists against a
''' database that TestHost.Reset rebuilds in every test, then checks both the list view rows and the
''' text written to the OPOS printer file.
''' </summary>
Public Class StockAndSessionTests

    ' Store 3 (the computer's stock location) holds Wheat (group Dry, dept Flour): 10 in on 1 Dec,
    ' 2 sold on 10 Dec and 3 on 14 Dec.
    Private Shared ReadOnly Stock() As String = {
        "INSERT INTO ProductLevel (ProductLevelID, ProductLevelName, IsInv) VALUES (3, 'Store', 1)",
        "UPDATE ComputerAccess SET StockToInvID = 3",
        "INSERT INTO MaterialGroup VALUES (1, 'G1', 'Dry', 0, 0)",
        "INSERT INTO MaterialDept VALUES (1, 1, 'D1', 'Flour', 0)",
        "INSERT INTO Materials VALUES (1, 1, 'M1', 'Wheat', 0)",
        "INSERT INTO MonthlyStockMaterial VALUES (3, 3, 1)",
        "INSERT INTO DocumentType (DocumentTypeID, LangID, ShopID) VALUES (1, 1, 3), (20, 1, 3)",
        "INSERT INTO DocumentTypeGroup VALUES (1, 'Receive', '', 1, 0, 0), (2, 'Sale', '', 2, 2, 1)",
        "INSERT INTO DocumentTypeGroupValue VALUES (1, 1), (2, 20)",
        "INSERT INTO Document VALUES (1, 3, 1, 3, '2026-12-01', 2, 0, 0), (2, 3, 20, 3, '2026-12-14', 2, 0, 0), (3, 3, 20, 3, '2026-12-10', 2, 0, 0)",
        "INSERT INTO DocDetail VALUES (1, 3, 1, 1, 10), (2, 3, 1, -1, 3), (3, 3, 1, -1, 2)"}

    ''' <summary>
    ''' The 42-dash separator that the tests expect as the printed line just before the first group
    ''' heading.
    ''' </summary>
    Private Shared ReadOnly Rule As New String("-"c, 42)
    ''' <summary>
    ''' Date of the last sale, one day before the business day that Reset sets (15 Dec); a form
    ''' without the current-date permission still reports on it.
    ''' </summary>
    Private Shared ReadOnly Day As New Date(2026, 12, 14)

    ''' <summary>The printed lines below the print date in ASCII, single-spaced, joined by "/".</summary>
    Private Shared Function PrintedBody() As String
        ' Every character outside printable ASCII (0x20 to 0x7E) is removed, runs of spaces become
        ' one space and each line is trimmed, so "  Wheat    8.00 " becomes "Wheat 8.00".
        Dim lines = TestHost.PrintedText().Split(CChar(vbLf)).Select(Function(l) Regex.Replace(Regex.Replace(l, "[^\x20-\x7E]", ""), " +", " ").Trim())
        ' Drops every line up to and including the first one that starts with "Print Date", then
        ' drops blank lines; with no such line the result is an empty string.
        Return String.Join("/", lines.SkipWhile(Function(l) Not l.StartsWith("Print Date")).Skip(1).Where(Function(l) l <> ""))
    End Function

    ''' <summary>
    ''' Searches nested controls too and takes the first match. It throws if no control has the name
    ''' or if that match is not a T. Used where only a Form is known: the form factories and the
    ''' dialogs.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Builds the expected printed block for one material or group, one "/"-joined line per figure.
    ''' Receive is fixed at 0.00 because no receive falls on the reported day in these seeds.
    ''' </summary>
    Private Shared Function Block(ByVal beginning As String, ByVal sale As String, ByVal current As String) As String
        Return "Beginning " & beginning & " Unit/Receive 0.00 Unit/Sale " & sale & " Unit/Current Balance " & current & " Unit"
    End Function

    <Fact>
    Public Sub StockInSaleShowsAndPrintsBalances()
        TestHost.Reset(Stock)
        Using form As New POSFrontReport.frmDisplayStockInSale(TestHost.NewVariable())
            form.Show()
            form.dtpStartDate.Value = Day
            form.xcmdCreateStockReport.PerformClick()
            ' Beginning 8.00 is the 10 received on 1 Dec less the 2 sold on 10 Dec. The 3 sold on
            ' the reported day shows as -3.00, leaving 5.00.
            Assert.Equal("|Wheat|8.00|-3.00|5.00", TestHost.Rows(form.lvwReportDetail).Last())
            form.xcmdPrintReport.PerformClick()
            Assert.Contains("Stockcard In Sale Report", TestHost.PrintedText())
            ' In print the material follows its group line (":Dry") and its department line
            ' (":Flour").
            Assert.EndsWith(Rule & "/:Dry/:Flour/Wheat 8.00 -3.00 5.00", PrintedBody())
        End Using
    End Sub

    <Fact>
    Public Sub SummaryStockByDocumentTypeShowsAndPrints()
        TestHost.Reset(Stock)
        ' Declared outside the callback so that the rows read inside the dialog can be asserted
        ' after WithDialog returns.
        Dim rows As List(Of String) = Nothing, firstOfMonth As List(Of String) = Nothing
        TestHost.WithDialog(Sub() TestHost.NewReport().DisplayFrontSummaryStockByDocumentTypeReport(),
                            Sub(shown)
                                Dim form = DirectCast(shown, POSFrontReport.frmDisplayStockByEachDocumentType)
                                form.dtpStartDate.Value = Day
                                form.xcmdCreateStockReport.PerformClick()
                                rows = TestHost.Rows(form.lvwReportDetail)
                                form.xcmdPrintReport.PerformClick()
                                ' With no opening document on the 1st, the balance carries last month's movements.
                                form.dtpStartDate.Value = New Date(2027, 1, 1)
                                form.xcmdCreateStockReport.PerformClick()
                                firstOfMonth = TestHost.Rows(form.lvwReportDetail)
                            End Sub)
        ' After the first two rows comes one material block, with the same 8, -3 and 5 as the
        ' stock-in-sale form.
        Assert.Equal({"|Wheat||", "|Beginning|8.00|Unit", "|Receive|0.00|Unit", "|Sale|-3.00|Unit", "|Current Balance|5.00|Unit"}, rows.Skip(2))
        ' Beginning 5.00 is the whole December result (10 - 2 - 3), and January has no movement,
        ' so Sale is 0.00.
        Assert.Equal({"|Wheat||", "|Beginning|5.00|Unit", "|Receive|0.00|Unit", "|Sale|0.00|Unit", "|Current Balance|5.00|Unit"}, firstOfMonth.Skip(2))
        Assert.Contains("Summary Stock By DocumentGroup Report", TestHost.PrintedText())
        ' Only the print made before the date changed is in the file, so the body holds the 14 Dec
        ' figures.
        Assert.Equal(":Dry/:Flour/Wheat/" & Block("8.00", "-3.00", "5.00"), PrintedBody())
    End Sub

    <Fact>
    Public Sub FrontStockReportFormFollowsProperty56()
        Dim opened As Form = Nothing
        ' Value 2 runs first and is checked inside the loop; opened keeps the form from the last
        ' pass, so the assertion after the loop checks value 1.
        For Each value As Integer In {2, 1}
            ' Reset runs this row before it reloads POSProgramPropertyList (ProgramTypeID 1, KeyID
            ' 2), so property 56 holds this pass's value. No stock rows are needed because only
            ' the form type is checked.
            TestHost.Reset("INSERT INTO ProgramPropertyValue (ProgramTypeID, PropertyID, KeyID, PropertyValue) VALUES (1, 56, 2, " & value & ")")
            TestHost.WithDialog(Sub() TestHost.NewReport().DisplayFrontStockReport(), Sub(shown) opened = shown)
            If value = 2 Then Assert.IsType(Of POSFrontReport.frmDisplayStockByEachDocumentType)(opened)
        Next
        Assert.IsType(Of POSFrontReport.frmDisplayStockInSale)(opened)
    End Sub

    ' Bakery (group type 1) dept B01 holds Bun (5 in, 1 sold on 14 Dec) and Roll (4 in, 2 sold).
    <Fact>
    Public Sub TelralixSumsBakeryPerDeptAndPrints()
        TestHost.Reset(Stock.Concat({"INSERT INTO MaterialGroup VALUES (2, 'BK', 'Bakery', 1, 0)",
                                     "INSERT INTO MaterialDept VALUES (2, 2, 'B01', 'Buns', 0)",
                                     "INSERT INTO Materials VALUES (2, 2, 'M2', 'Bun', 0), (3, 2, 'M3', 'Roll', 0)",
                                     "INSERT INTO DocDetail VALUES (1, 3, 2, 1, 5), (1, 3, 3, 1, 4), (2, 3, 2, -1, 1), (2, 3, 3, -1, 2)"}).ToArray())
        Using form As New POSFrontReport.frmDisplayTelralixStockInSale(TestHost.NewVariable())
            form.Show()
            form.dtpStartDate.Value = Day
            form.xcmdCreateStockReport.PerformClick()
            ' Per material the day's sale comes off the beginning: Bun 5 - 1 = 4, Roll 4 - 2 = 2.
            Assert.Equal({"|Bun|5.00|-1.00|4.00", "|Roll|4.00|-2.00|2.00"}, TestHost.Rows(form.lvwReportDetail).Skip(2))
            ' Once unchecked, the bakery materials are summed into one row per department instead
            ' of one row per material.
            form.chkDisplayBakeryByEachMaterial.Checked = False
            form.xcmdCreateStockReport.PerformClick()
            ' For the department: beginning 5 + 4 = 9, sale -1 - 2 = -3, balance 4 + 2 = 6.
            Assert.Equal("|Bakery 01|9.00|-3.00|6.00", TestHost.Rows(form.lvwReportDetail).Last())
            form.xcmdPrintReport.PerformClick()
            ' In print the department row follows the group line directly, with no department
            ' heading.
            Assert.EndsWith(Rule & "/:Bakery/Bakery 01 9.00 -3.00 6.00", PrintedBody())
        End Using
    End Sub

    <Fact>
    Public Sub StockFormsRefuseTheCurrentDateWithoutPermission()
        TestHost.Reset(Stock.Concat({"INSERT INTO StockCountMaterial VALUES (3, 3, 1, 99)"}).ToArray())
        ' NewVariable(False) clears CanViewCurrentDate. Each factory builds a fresh form and
        ' variable, and all three forms are checked the same way.
        For Each newForm In New Func(Of Form)() {Function() New POSFrontReport.frmDisplayStockInSale(TestHost.NewVariable(False)),
                                                 Function() New POSFrontReport.frmDisplayTelralixStockInSale(TestHost.NewVariable(False)),
                                                 Function() New POSFrontReport.frmDisplayStockByEachDocumentType(TestHost.NewVariable(False))}
            Using form As Form = newForm()
                form.Show()
                Dim create = Find(Of Button)(form, "xcmdCreateStockReport")
                ' The first click uses the date the form opens with. The form rejects it with an
                ' "Invalid Data" message box, which WithDialog closes.
                TestHost.WithDialog(Sub() create.PerformClick(), Sub(message) Assert.Equal("Invalid Data", message.Text))
                ' A refused date leaves the list empty; after moving to 14 Dec the same button
                ' fills it.
                Assert.Empty(Find(Of ListView)(form, "lvwReportDetail").Items)
                Find(Of DateTimePicker)(form, "dtpStartDate").Value = Day
                create.PerformClick()
                Assert.NotEmpty(Find(Of ListView)(form, "lvwReportDetail").Items)
            End Using
        Next
    End Sub

    ' Wheat is in the monthly list, Rice (4 in) in the daily list, and dept Flour in the store's
    ' report setting.
    <Fact>
    Public Sub FiveSummaryStockPrintCallsPickTheirMaterialsAndGrouping()
        TestHost.Reset(Stock.Concat({"INSERT INTO Materials VALUES (4, 1, 'M4', 'Rice', 0)", "INSERT INTO DailyStockMaterial VALUES (3, 3, 4)",
                                     "INSERT INTO MaterialDeptForViewFrontSaleStock VALUES (1, 3)", "INSERT INTO DocDetail VALUES (1, 3, 4, 1, 4)"}).ToArray())
        Dim report = TestHost.NewReport()
        ' both is Wheat plus Rice: beginning 8 + 4 = 12, sale -3 + 0 = -3, balance 5 + 4 = 9.
        Dim wheat = Block("8.00", "-3.00", "5.00"), rice = Block("4.00", "0.00", "4.00"), both = Block("12.00", "-3.00", "9.00")
        ' Each key is the body its call must print. The monthly list gives only Wheat and the
        ' daily list only Rice. The view-stock list gives both, summed per group, summed per group
        ' and department, or listed per material.
        Dim calls As New Dictionary(Of String, Action) From {
            {":Dry/" & wheat, Sub() report.PrintSummaryStockByDocumentTypeReport_GroupByMaterialGroupListMaterialFromMonthlyStock(3, "Store", Day, 1)},
            {":Dry/" & rice, Sub() report.PrintSummaryStockByDocumentTypeReport_GroupByMaterialGroupListMaterialFromDailylyStock(3, "Store", Day, 1)},
            {":Dry/" & both, Sub() report.PrintSummaryStockByDocumentTypeReport_GroupByMaterialGroupListMaterialFromViewStockStock(3, "Store", Day, 1)},
            {":Dry/:Flour/" & both, Sub() report.PrintSummaryStockByDocumentTypeReport_GroupByMaterialDeptListMaterialFromViewStockStock(3, "Store", Day, 1)},
            {":Dry/:Flour/Wheat/" & wheat & "/Rice/" & rice, Sub() report.PrintSummaryStockByDocumentTypeReport_GroupByMaterialListMaterialFromViewStockStock(3, "Store", Day, 1)}}
        For Each expected In calls
            ' The printer file is deleted first, so PrintedBody sees only this call's lines.
            IO.File.Delete(TestHost.OposFile)
            expected.Value.Invoke()
            Assert.Equal(expected.Key, PrintedBody())
        Next
    End Sub

    ''' <summary>
    ''' Opens a session list for the given staff and returns the first column of its lvwSession rows
    ''' joined by spaces, such as "2 1". WithDialog fails the test if no dialog appears.
    ''' </summary>
    Private Shared Function SessionIDs(ByVal display As Action(Of POSFrontReport.POSDisplayFrontReport), ByVal staffID As Integer) As String
        Dim shownIDs As String = Nothing
        TestHost.WithDialog(Sub() display(TestHost.NewReport(staffID)),
                            Sub(shown) shownIDs = String.Join(" ", TestHost.Rows(Find(Of ListView)(shown, "lvwSession")).Select(Function(r) r.Split("|"c)(0))))
        Return shownIDs
    End Function

    ' Staff 2 may not view the current date (15 Dec), staff 3 may by role permission.
    <Fact>
    Public Sub SessionListsShowWhatTheStaffMayView()
        TestHost.Reset("INSERT INTO SessionEnddayDetail VALUES (1, 1, '2026-12-14', '2026-12-14 08:00', '2026-12-14 20:00', 1), (2, 1, '2026-12-15', '2026-12-15 08:00', '2026-12-15 12:00', 1)",
                       "INSERT INTO SessionEnddayDetail VALUES (3, 1, '2026-12-15', '2026-12-15 12:30', NULL, NULL), (4, 2, '2026-12-15', '2026-12-15 08:00', '2026-12-15 12:00', 1)",
                       "INSERT INTO Staffs (StaffID, StaffRoleID) VALUES (2, 2), (3, 3)",
                       "INSERT INTO StaffRole VALUES (2), (3)",
                       "INSERT INTO PermissionItem VALUES (1, 'FrontReport_CanViewCurrentDate')",
                       "INSERT INTO StaffPermission VALUES (3, 1)")
        ' Complete sessions leave out session 3, whose end is NULL, and list the newer one first.
        Assert.Equal("2 1", SessionIDs(Sub(report) report.DisplayCompleteSession(), 1))
        ' The one-day list shows both 15 Dec sessions whose second column is 1, including the open
        ' one; neither call lists session 4.
        Assert.Equal("2 3", SessionIDs(Sub(report) report.DisplayAllSessionInOneDay(), 1))
        ' Without the permission, staff 2 sees only the 14 Dec session, in both lists.
        Assert.Equal("1", SessionIDs(Sub(report) report.DisplayCompleteSession(), 2))
        Assert.Equal("1", SessionIDs(Sub(report) report.DisplayAllSessionInOneDay(), 2))
        ' Staff 3 holds the permission through role 3 and sees the same as staff 1.
        Assert.Equal("2 1", SessionIDs(Sub(report) report.DisplayCompleteSession(), 3))
    End Sub

End Class
