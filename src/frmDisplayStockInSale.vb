' Builds a per-material stock-in-sale report for one inventory on one chosen day, shows it in a
' list view and can send it to the printer. The Load handler fills the inventory and view-type
' combos and creates stockDataReportList. The create button queries the report table, works out
' each row's previous balance, optionally drops all-zero rows and stores the rest in that list. It
' then redraws the list view with group and department heading rows. The print button rebuilds the
' shared print list from the same stored rows, so printing always reflects the last report
' created, along with the shop name and date captured at that time.
Imports FrontUtil

Friend Class frmDisplayStockInSale

    'Fix Code Section
    '------------------------
    Private _searchSessionComputerID As Integer
    Private _comRegisID As String

    'Declare to show report Class
    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Design-time size, scaled by the screen-resolution helper in the constructor before being
    ''' applied to the form.
    ''' </summary>
    Const FORM_WIDTH As Integer = 936
    Const FORM_HEIGHT As Integer = 736

    ''' <summary>
    ''' Parallel to cboProductLevel's items: entry i is the ProductLevelID of combo item i, so a
    ''' SelectedIndex can be used directly as an index here.
    ''' </summary>
    Dim reportShopID() As Integer
    ''' <summary>
    ''' Maps cboViewMaterialFrom's SelectedIndex to the view-type value passed to the report query;
    ''' it must stay in step with the order in which the combo items are added.
    ''' </summary>
    Dim viewMaterialType() As Integer

    ''' <summary>
    ''' Rows of the last created report, in query order, after zero-row filtering; both the list
    ''' view display and the print preparation read from it.
    ''' </summary>
    Dim stockDataReportList As List(Of SaleStockReport_Data)
    ''' <summary>
    ''' Captured when the report is created, so later changes to the combo or date picker do not
    ''' affect the heading or the printout until the report is rebuilt.
    ''' </summary>
    Dim reportShopName As String
    Dim reportViewDate As Date

    ''' <summary>
    ''' Column positions in a list view row: each ListViewItem starts with an empty subitem 0, and
    ''' the four added subitems then land at indexes 1 to 4 in this order.
    ''' </summary>
    Const POSITION_MATERIALNAME = 1
    Const POSITION_PREVIOUSAMOUNT = 2
    Const POSITION_SALEAMOUNT = 3
    Const POSITION_AFTERAMOUNT = 4

    ''' <summary>
    ''' Stores the shared global object first, because the permission check below reads the report
    ''' connection and staff from it.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        InitializeComponent()

        clsVariable = clsGlobalVariable

        'Set Control Properties Section
        '------------------------------
        SetControlPropertyInForm()

        'Adjust Form and Control by Screen Resolution
        '------------------------------
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New System.Drawing.Size(FORM_WIDTH, FORM_HEIGHT))
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)

        ' The two group boxes are adjusted on their own as well as the form, so that their child
        ' controls are scaled too.
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbSearchMoveTransaction)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbReportDetail)

        'Set Enable on PrintReport Button
        If clsVariable.clsReportSQL.IsStaffHasThisPermission(clsVariable.reportConn, clsVariable.reportStaff.iStaffID, "FrontReport_PrintStockcard") Then
            xcmdPrintReport.Visible = True
        Else
            xcmdPrintReport.Visible = False
        End If
    End Sub

#Region " OTHER Sub Control Section "
    Private Sub xcmdClose_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Queries the stock data for the selected inventory, date and view type, converts each row
    ''' into display strings, stores the kept rows and redraws the list view.
    ''' </summary>
    Private Sub xcmdCreateStockReport_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdCreateStockReport.Click
        reportViewDate = dtpStartDate.Value

        Dim materialTransferAmount As Decimal
        Dim saleMaterialAmount As Decimal
        Dim currentInventoryAmount As Decimal

        Dim stockReportData As DataTable
        Dim reportShopIndex As Integer
        Dim i As Integer
        Dim viewMaterialTypeIndex As Integer

        Dim previousBalanceString As String
        Dim saleNumberString As String
        Dim currentNumberString As String

        ' When viewing the current date is not allowed, any date on or after the POS current date
        ' is refused and nothing is queried or cleared, so the previous report stays on screen.
        If clsVariable.CanViewCurrentDate = False Then
            If FrontUtil.clsUtilData.POSCurrentDate <= reportViewDate Then
                POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(FrontUtil.POSLanguageFunction.GetLanguageText(43, 14, "ไม่อนุญาตให้เลือกดูรายงานของวันที่มากกว่าหรือเท่ากับวันที่ขายปัจจุบันได้"), POSLanguageFunction.GetLanguageText(43, 13, "Invalid Data"), MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' The combo always has a selection here, because LoadAllInventoryIntoCombo disables the
        ' create button when no inventories are returned.
        reportShopIndex = reportShopID(cboProductLevel.SelectedIndex)
        viewMaterialTypeIndex = viewMaterialType(cboViewMaterialFrom.SelectedIndex)

        reportShopName = CStr(cboProductLevel.Items.Item(cboProductLevel.SelectedIndex))
        stockReportData = clsVariable.clsReportSQL.CreateMaterialStockInSaleReport(clsVariable.reportConn, reportShopIndex, reportViewDate, FrontUtil.clsUtilData.POSComputerID, viewMaterialTypeIndex, False)

        ' Clears the previous results so that repeated clicks replace the report instead of
        ' appending to it.
        stockDataReportList.Clear()

        For i = 0 To stockReportData.Rows.Count - 1
            ' When the current amount is null, the previous and after columns stay blank and only
            ' the sale amount, if any, is shown.
            If IsDBNull(stockReportData.Rows(i).Item("CurrentMaterialAmount")) = False Then
                ' The amounts are kept as formatted strings; InsertFrontSaleStockIntoReportList
                ' parses them back into numbers only for its zero filter.
                currentNumberString = Format(stockReportData.Rows(i).Item("CurrentMaterialAmount"), FrontUtil.clsUtilData.StringFormat_Amount)
                currentInventoryAmount = CDec(stockReportData.Rows(i).Item("CurrentMaterialAmount"))

                If IsDBNull(stockReportData.Rows(i).Item("SaleAmount")) = False Then
                    saleNumberString = Format(stockReportData.Rows(i).Item("SaleAmount"), FrontUtil.clsUtilData.StringFormat_Amount)
                    saleMaterialAmount = CDec(stockReportData.Rows(i).Item("SaleAmount"))
                Else
                    saleNumberString = ""
                    ' A null sale counts as zero, so the previous balance then equals the current
                    ' amount.
                    saleMaterialAmount = 0
                End If

                ' The balance before the sale is current minus sold. Sales are negative, so 5 - (-3)
                ' gives 8. Equal values give 0.
                If currentInventoryAmount = saleMaterialAmount Then
                    currentInventoryAmount = 0
                Else
                    currentInventoryAmount = currentInventoryAmount - saleMaterialAmount
                End If

                previousBalanceString = Format(currentInventoryAmount, FrontUtil.clsUtilData.StringFormat_Amount)

            Else
                previousBalanceString = ""
                currentNumberString = ""

                If IsDBNull(stockReportData.Rows(i).Item("SaleAmount")) = False Then
                    saleNumberString = Format(stockReportData.Rows(i).Item("SaleAmount"), FrontUtil.clsUtilData.StringFormat_Amount)
                Else
                    saleNumberString = ""
                End If
            End If

            ' The checkbox value acts as isDisplayZeroAmount: when it is checked every row is
            ' kept, and when it is unchecked rows whose three amounts are all zero or blank are
            ' dropped.
            InsertFrontSaleStockIntoReportList(CInt(stockReportData.Rows(i).Item("MaterialGroupID")), CStr(stockReportData.Rows(i).Item("MaterialGroupCode")), CStr(stockReportData.Rows(i).Item("MaterialGroupName")), CInt(stockReportData.Rows(i).Item("MaterialDeptID")), CStr(stockReportData.Rows(i).Item("MaterialDeptCode")), CStr(stockReportData.Rows(i).Item("MaterialDeptName")), CInt(stockReportData.Rows(i).Item("MaterialID")), CStr(stockReportData.Rows(i).Item("MaterialCode")), CStr(stockReportData.Rows(i).Item("MaterialName")), previousBalanceString, saleNumberString, currentNumberString, chkDisplayAllMaterial.Checked)
        Next

        DisplaySaleStockReportListInListview()
    End Sub

    ''' <summary>
    ''' Appends one report row to stockDataReportList unless filtering is on and all three amounts
    ''' are zero. Blank or non-numeric strings count as zero, so a row with no current amount and no
    ''' sale, or one reading "0.00", "", "0.00", is skipped.
    ''' </summary>
    Private Sub InsertFrontSaleStockIntoReportList(ByVal materialGroupID As Integer, ByVal materialGroupCode As String, ByVal materialGroupName As String, ByVal materialDeptID As Integer, ByVal materialDeptCode As String, ByVal materialDeptName As String, ByVal materialID As Integer, ByVal materialCode As String, ByVal materialName As String, ByVal previousBalance As String, ByVal saleAmount As String, ByVal afterBalance As String, ByVal isDisplayZeroAmount As Boolean)
        Dim stockItem As SaleStockReport_Data
        Dim afterMaterialAmountDec As Decimal, previousMaterialAmountDec As Decimal, saleMaterialAmountDec As Decimal

        If isDisplayZeroAmount = False Then
            If IsNumeric(previousBalance) = True Then
                previousMaterialAmountDec = CDec(previousBalance)
            Else
                previousMaterialAmountDec = 0
            End If

            If IsNumeric(saleAmount) = True Then
                saleMaterialAmountDec = CDec(saleAmount)
            Else
                saleMaterialAmountDec = 0
            End If

            If IsNumeric(afterBalance) = True Then
                afterMaterialAmountDec = CDec(afterBalance)
            Else
                afterMaterialAmountDec = 0
            End If

            If previousMaterialAmountDec = 0 And saleMaterialAmountDec = 0 And afterMaterialAmountDec = 0 Then Exit Sub
        End If

        ' The stored amounts are the original strings, not the parsed decimals, so blanks stay
        ' blank in the display and the printout.
        stockItem = New SaleStockReport_Data
        With stockItem
            .MaterialGroupID = materialGroupID
            .MaterialGroupCode = materialGroupCode
            .MaterialGroupName = materialGroupName

            .MaterialDeptID = materialDeptID
            .MaterialDeptCode = materialDeptCode
            .MaterialDeptName = materialDeptName

            .MaterialID = materialID
            .MaterialCode = materialCode
            .materialName = materialName

            .PreviousBalance = previousBalance
            .SaleAmount = saleAmount
            .AfterBalance = afterBalance
        End With

        stockDataReportList.Add(stockItem)
    End Sub

    ''' <summary>
    ''' Rebuilds the list view from stockDataReportList and inserts a red heading row whenever the
    ''' group or department ID differs from the previous row's. A group that appears again later in
    ''' the list gets a second heading. For groups 1/dept 10, 1/dept 11 and 2/dept 20 the output is:
    ''' group 1, dept 10, item, dept 11, item, blank, group 2, dept 20, item.
    ''' </summary>
    Private Sub DisplaySaleStockReportListInListview()
        Dim stockItem As SaleStockReport_Data
        Dim i As Integer
        Dim materialGroupID As String, materialDeptID As String

        grbReportDetail.Text = POSLanguageFunction.GetLanguageText(43, 15, "รายงานจำนวนสินค้าในการขายของ") & " " & reportShopName & " " & POSLanguageFunction.GetLanguageText(43, 16, "ประจำวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(reportViewDate, FrontUtil.clsUtilData.StringFormat_Date, FrontUtil.clsUtilData.CurrentCultureString)

        ' -1 is the starting value so that the first row always produces both headings; the IDs
        ' are held as strings and converted with CDbl for each comparison.
        materialGroupID = CStr(-1)
        materialDeptID = CStr(-1)

        lvwReportDetail.Items.Clear()

        For i = 0 To stockDataReportList.Count - 1
            stockItem = stockDataReportList.Item(i)

            If CDbl(materialGroupID) <> stockItem.MaterialGroupID Then
                If i <> 0 Then
                    'Insert Blank Line between Material Group
                    InsertStockReportIntoListView()
                End If

                InsertStockReportIntoListView(POSLanguageFunction.GetLanguageText(43, 17, "กลุ่ม :") & " " & stockItem.MaterialGroupName, "", "", "", Color.Red)

                materialGroupID = CStr(stockItem.MaterialGroupID)
            End If


            ' Only a change of department ID triggers this heading, so a new group whose first
            ' department ID matches the previous row's gets no department heading.
            If CDbl(materialDeptID) <> stockItem.MaterialDeptID Then
                InsertStockReportIntoListView(POSLanguageFunction.GetLanguageText(43, 18, "หมวด :") & " " & stockItem.MaterialDeptName, "", "", "", Color.Red)
                materialDeptID = CStr(stockItem.MaterialDeptID)
            End If

            InsertStockReportIntoListView(stockItem.materialName, stockItem.PreviousBalance, stockItem.SaleAmount, stockItem.AfterBalance, Color.Black)
        Next

        ' Printing is enabled only when at least one row, including a heading, was drawn, so an
        ' empty result leaves the print button disabled.
        If lvwReportDetail.Items.Count > 0 Then
            xcmdPrintReport.Enabled = True
        Else
            xcmdPrintReport.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Adds one row with an empty first column and the four given texts; the colour is set on the
    ''' item and therefore applies across the row.
    ''' </summary>
    Private Sub InsertStockReportIntoListView(ByVal materialName As String, ByVal previousAmount As String, ByVal saleAmount As String, ByVal afterAmount As String, ByVal displayColor As System.Drawing.Color)
        Dim lvsubitem As ListViewItem

        lvsubitem = New ListViewItem
        With lvsubitem
            .SubItems.Add(materialName)
            .SubItems.Add(previousAmount)
            .SubItems.Add(saleAmount)
            .SubItems.Add(afterAmount)
            .ForeColor = displayColor
        End With

        lvwReportDetail.Items.Add(lvsubitem)
    End Sub

    ''' <summary>
    ''' Adds a blank black row, used to separate material groups.
    ''' </summary>
    Private Sub InsertStockReportIntoListView()
        InsertStockReportIntoListView("", "", "", "", Color.Black)
    End Sub

    ''' <summary>
    ''' Fills the view-type combo; the four items are added in the same order as the values 0 to 3
    ''' stored in viewMaterialType, and the first one is selected by default.
    ''' </summary>
    Private Sub LoadViewStockReportByIntoCombo()
        cboViewMaterialFrom.Items.Clear()

        'Fill Type ของ Material Report ลงไป
        cboViewMaterialFrom.Items.Add(POSLanguageFunction.GetLanguageText(43, 19, "การตั้งค่านับสต๊อกรายเดือน"))

        cboViewMaterialFrom.Items.Add(POSLanguageFunction.GetLanguageText(43, 30, "การตั้งค่านับสต๊อกรายสัปดาห์"))

        cboViewMaterialFrom.Items.Add(POSLanguageFunction.GetLanguageText(43, 20, "การตั้งค่านับสต๊อกรายวัน"))

        cboViewMaterialFrom.Items.Add(POSLanguageFunction.GetLanguageText(43, 21, "การตั้งค่าตามหมวดวัตถุดิบสำหรับรายงานนี้"))

        ReDim viewMaterialType(3)

        viewMaterialType(0) = 0
        viewMaterialType(1) = 1
        viewMaterialType(2) = 2
        viewMaterialType(3) = 3

        cboViewMaterialFrom.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills the inventory combo from the inventories this computer can access and keeps
    ''' reportShopID index-aligned with it, preselecting the POS's own shop.
    ''' </summary>
    Private Sub LoadAllInventoryIntoCombo()
        Dim dtProductLevel As DataTable
        Dim i As Integer, indx As Integer

        dtProductLevel = clsVariable.clsReportSQL.ListAllAccessInventory(clsVariable.reportConn, FrontUtil.clsUtilData.POSComputerID)

        ' Starts with an empty array; each row then grows it by one with ReDim Preserve, so its
        ' length always matches the combo item count.
        ReDim reportShopID(-1)

        cboProductLevel.Items.Clear()
        For i = 0 To dtProductLevel.Rows.Count - 1
            cboProductLevel.Items.Add(dtProductLevel.Rows(i).Item("ProductLevelName"))

            ReDim Preserve reportShopID(i)
            reportShopID(i) = CInt(dtProductLevel.Rows(i).Item("ProductLevelID"))

            ' If the POS shop is not in the list, indx keeps its default of 0 and the first
            ' inventory is selected.
            If FrontUtil.clsUtilData.POSShopID = dtProductLevel.Rows(i).Item("ProductLevelID") Then indx = i
        Next

        If cboProductLevel.Items.Count > 0 Then
            cboProductLevel.SelectedIndex = indx
            xcmdCreateStockReport.Enabled = True
        Else
            xcmdCreateStockReport.Enabled = False
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Runs the combo loaders before the create button can be used, and creates the report list
    ''' that the create handler later clears and fills.
    ''' </summary>
    Private Sub frmDisplayMoveTransactionReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpStartDate.Format = DateTimePickerFormat.Custom
        dtpStartDate.CustomFormat = FrontUtil.clsUtilData.StringFormat_Date

        xcmdPrintReport.Enabled = False
        ' Unchecked by default, so all-zero rows are hidden unless the user asks for every
        ' material.
        chkDisplayAllMaterial.Checked = False

        dtpStartDate.Value = FrontUtil.clsUtilData.POSCurrentDate

        LoadAllInventoryIntoCombo()
        LoadViewStockReportByIntoCombo()

        stockDataReportList = New List(Of SaleStockReport_Data)
    End Sub

    '***********************************************
    'Set Control Property in Form
    '***********************************************
#Region "Set Control Property in Form"
    ''' <summary>
    ''' Texts are set before the constructor scales the form, so captions are in place when controls
    ''' are resized.
    ''' </summary>
    Private Sub SetControlPropertyInForm()
        SetTextInControl()
        SetFontInControl()
        SetFunctionButtonProperty()
    End Sub

    Private Sub SetFontInControl()
    End Sub

    Private Sub SetTextInControl()
        'Text Set Section
        '-----------------
        lblViewDate.Text = POSLanguageFunction.GetLanguageText(43, 1, "วันที่ต้องการดู")
        lblProductLevel.Text = POSLanguageFunction.GetLanguageText(43, 2, "คลัง")
        xcmdCreateStockReport.Text = POSLanguageFunction.GetLanguageText(43, 3, "สร้างรายงาน")
        xcmdPrintReport.Text = POSLanguageFunction.GetLanguageText(43, 4, "สั่งพิมพ์")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(43, 12, "ปิด")

        grbReportDetail.Text = POSLanguageFunction.GetLanguageText(43, 5, "รายละเอียดของการใช้วัตถุดิบ")
        chdMaterialName.Text = POSLanguageFunction.GetLanguageText(43, 6, "ชื่อวัตถุดิบ")
        chdPreviousBalance.Text = POSLanguageFunction.GetLanguageText(43, 7, "Previous Balance")
        chdSaleAmount.Text = POSLanguageFunction.GetLanguageText(43, 8, "จำนวนที่ขาย")
        chdAfterBalance.Text = POSLanguageFunction.GetLanguageText(43, 9, "คงเหลือ")

        lblViewMaterialFrom.Text = POSLanguageFunction.GetLanguageText(43, 10, "วัตถุดิบจาก")
        chkDisplayAllMaterial.Text = POSLanguageFunction.GetLanguageText(43, 29, "แสดงทุกวัตถุดิบ")

        Me.Text = POSLanguageFunction.GetLanguageText(43, 11, "Display Stock In Sale")
    End Sub

    Private Sub SetFunctionButtonProperty()
    End Sub
#End Region

    ''' <summary>
    ''' Clears the shared print list and refills it with header lines, a column header and then the
    ''' stored rows, grouped with the same rules as the list view. Here the IDs are compared as
    ''' integers starting from -1. Each item line passes previous, sale and after amounts before the
    ''' material name, the same order as the column header line.
    ''' </summary>
    Private Sub PrepareDataForPrintReportToPrint()
        Dim i As Integer
        Dim materialGroupID As Integer, materialDeptID As Integer

        Dim saleStockItem As SaleStockReport_Data

        clsVariable.clsPrintReport._printReportList.Clear()

        '** HEADER OF REPORT.
        '***********************************************************************************************
        'Add Shop Name into First Line
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, _
                                                                  "", reportShopName, ""))

        'Add Report Name to Second Line
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, _
                                                                  "", POSLanguageFunction.GetLanguageText(43, 22, "Stockcard In Sale Report"), "", True))

        'Add Current Date and Time Line
        Dim orderString As String

        orderString = " " & POSLanguageFunction.GetLanguageText(43, 23, "ประจำวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(reportViewDate, FrontUtil.clsUtilData.StringFormat_Date, FrontUtil.clsUtilData.CurrentCultureString)

        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, _
                                                                  orderString, "", ""))

        ' The print date comes from the database server clock, while the report date line above
        ' uses the date captured when the report was created.
        orderString = POSLanguageFunction.GetLanguageText(43, 24, "Print Date") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), FrontUtil.clsUtilData.StringFormat_PrintReceiptDateTime, FrontUtil.clsUtilData.CurrentCultureString)

        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, _
                                                                  orderString, "", ""))

        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, _
                                                                  "", "", ""))

        'Add Header List Into Report in 1 Line
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(11, 5, _
                                                                  FrontUtil.POSLanguageFunction.GetLanguageText(43, 25, "P. Qty"), _
                                                                  FrontUtil.POSLanguageFunction.GetLanguageText(43, 26, "จน.ที่ขาย"), _
                                                                  FrontUtil.POSLanguageFunction.GetLanguageText(43, 27, "คงเหลือ"), _
                                                                  FrontUtil.POSLanguageFunction.GetLanguageText(43, 28, "รายการ"), True))

        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, _
                                                                  "", "", ""))

        materialGroupID = -1
        materialDeptID = -1
        For i = 0 To stockDataReportList.Count - 1
            saleStockItem = stockDataReportList(i)

            ' A blank line precedes each group heading except the first, as in the list view.
            If materialGroupID <> saleStockItem.MaterialGroupID Then
                If i <> 0 Then
                    'Insert Blank Line between Material Group
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, _
                                                    "", "", ""))
                End If

                clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, _
                                                                "", FrontUtil.POSLanguageFunction.GetLanguageText(43, 17, "กลุ่ม :") & _
                                                                saleStockItem.MaterialGroupName, "", True))


                materialGroupID = saleStockItem.MaterialGroupID
            End If

            If materialDeptID <> saleStockItem.MaterialDeptID Then
                clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, _
                                                               "", FrontUtil.POSLanguageFunction.GetLanguageText(43, 18, "หมวด :") & _
                                                               saleStockItem.MaterialDeptName, "", True))

                materialDeptID = saleStockItem.MaterialDeptID
            End If

            clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(11, 5, _
                                                            saleStockItem.PreviousBalance, saleStockItem.SaleAmount, saleStockItem.AfterBalance, _
                                                            saleStockItem.materialName, False))

        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the print list from the last created report before printing. The button is enabled
    ''' only after a report with rows has been displayed, so stockDataReportList is already filled.
    ''' </summary>
    Private Sub xcmdPrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintReport.Click
        PrepareDataForPrintReportToPrint()
        clsVariable.clsPrintReport.PrintReport(FrontReportGlobal.PrintReportType.StockInSale)
    End Sub
End Class
