' Builds a one-day report of material stock against sales for a chosen inventory, shows it in a
' list view, and can print it. The create handler checks the date and asks the report SQL helper
' for a data table. It then walks the table once to fill stockDataReportList, summing group type 1
' rows per department unless the bakery checkbox asks for them one by one. The list view and the
' print list both render that same list and add group and department headings as IDs change, so a
' report must be created before it can be printed. The load handler fills the shop and
' material-source combos, whose parallel arrays turn a selected index into an ID.
Imports POSTypeClass.clsReportGlobalVariable
Imports POSMySQL
Imports POSOPOSPrintUtil.OposPrintUtil
Imports MyXPButton.EmunType
Imports FrontUtil

Partial Friend Class frmDisplayTelralixStockInSale

    ''' <summary>
    ''' Takes the shared global variable object, which holds the report connection, the report SQL
    ''' helper and the print report. Control texts are set first, then the form and its two group
    ''' boxes are scaled from the FORM_WIDTH by FORM_HEIGHT design size to the screen resolution.
    ''' </summary>
    Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        '<2> source code
        clsVariable = clsGlobalVariable
        SetControlPropertyInForm()
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbSearchMoveTransaction)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbReportDetail)
    End Sub

    Private _searchSessionComputerID As Integer
    Private _comRegisID As String
    ''' <summary>
    ''' Shared state from the caller, used for the database connection, the report queries and the
    ''' print report list.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable
    ''' <summary>
    ''' Design size of the form, scaled to the screen in the constructor.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 936
    Private Const FORM_HEIGHT As Integer = 736

    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Produces the report in stockDataReportList and then redraws the list view from it. Each
    ''' earlier list entry is dropped before the rebuild, so pressing the button again replaces the
    ''' report and does not append to it.
    ''' </summary>
    Private Sub xcmdCreateStockReport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCreateStockReport.Click
        Dim currentMaterialAmount, saleAmount As Decimal
        Dim isAddMaterialDepartment As Boolean
        Dim oldMaterialDeptID As Integer
        Dim materialDepartmentCode As String
        Dim materialDepartmentName As String
        Dim isAddMaterialGroup As Boolean
        Dim afterBalanceText As String
        Dim saleAmountText As String
        Dim previousBalanceText As String
        Dim displayMaterialDeptCode As String = ""
        Dim displayMaterialDeptName As String = ""

        reportViewDate = dtpStartDate.Value
        ' Without the CanViewCurrentDate right, only days before the POS business date can be
        ' viewed. The load handler sets the picker to POSCurrentDate, so such a user must first
        ' pick an earlier day or this message appears.
        If (clsVariable.CanViewCurrentDate = False) Then
            If (clsUtilData.POSCurrentDate <= reportViewDate) Then
                'ไม่อนุญาตให้เลือกดูรายงานของวันที่มากกว่าหรือเท่ากับวันที่ขายปัจจุบันได้
                POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(43, 14, "ไม่อนุญาตให้เลือกดูรายงานของวันที่มากกว่าหรือเท่ากับวันที่ขายปัจจุบันได้"), POSLanguageFunction.GetLanguageText(43, 13, "Invalid Data"), MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' The create button is only enabled when the shop combo has items, and loading selects an
        ' index, so SelectedIndex points into the parallel reportShopID array. viewMaterialType
        ' maps the source combo the same way, where index 3 gives type 4.
        Dim inventoryShopID As Integer = reportShopID(cboProductLevel.SelectedIndex)
        Dim materialTakeFromType As Integer = viewMaterialType(cboViewMaterialFrom.SelectedIndex)
        reportShopName = CStr(cboProductLevel.Items(cboProductLevel.SelectedIndex))
        Dim dtbData As DataTable = clsVariable.clsReportSQL.CreateMaterialStockInSaleReport(clsVariable.reportConn, inventoryShopID, reportViewDate, clsUtilData.POSComputerID, materialTakeFromType, True)

        ' This pass leaves currentMaterialAmount and saleAmount holding the last row's values, or
        ' 0 for a null. The main loop below resets or overwrites both before it first reads them.
        For i As Integer = 0 To dtbData.Rows.Count - 1
            If (i = dtbData.Rows.Count) Then
                Exit For
            End If
            If Not IsDBNull(dtbData.Rows(i)("CurrentMaterialAmount")) Then
                currentMaterialAmount = CDec(dtbData.Rows(i)("CurrentMaterialAmount"))
            Else
                currentMaterialAmount = 0
            End If
            If Not IsDBNull(dtbData.Rows(i)("SaleAmount")) Then
                saleAmount = CDec(dtbData.Rows(i)("SaleAmount"))
            Else
                saleAmount = 0
            End If
        Next
        stockDataReportList.Clear()

        ' Running state for the main loop: oldMaterialDeptID and the cached department code and
        ' name describe the department being summed, and the two amounts hold its running totals.
        ' Starting at -1 makes the first type 1 row count as a department change.
        isAddMaterialDepartment = False
        oldMaterialDeptID = -1
        For i As Integer = 0 To dtbData.Rows.Count - 1
            Dim materialGroupType As Object = dtbData.Rows(i)("MaterialGroupType")
            ' Only rows of group type 1 are summed by department. When the bakery checkbox is
            ' ticked, the row's type is changed to 0 in the table itself. Later checks against row
            ' i-1 and the last row then see 0, so no department total is flushed for such rows.
            If (materialGroupType = 1) Then
                If (chkDisplayBakeryByEachMaterial.Checked = True) Then
                    dtbData.Rows(i)("MaterialGroupType") = 0
                    isAddMaterialGroup = False
                Else
                    isAddMaterialGroup = True
                End If
            Else
                isAddMaterialGroup = False
            End If

            If (isAddMaterialGroup = True) Then
                ' The first row never flushes a total. A department change does, and the
                ' department that ends the table is flushed after the loop.
                If (i = 0) Then
                    isAddMaterialDepartment = False
                Else
                    ' The comparison is between an Integer and a field Object, so the value is
                    ' converted at run time. A change of department ID flushes the total built so
                    ' far, before this row's amounts are added.
                    If (oldMaterialDeptID <> dtbData.Rows(i)("MaterialDeptID")) Then
                        isAddMaterialDepartment = True
                    Else
                        isAddMaterialDepartment = False
                    End If
                End If

                If (isAddMaterialDepartment = True) Then
                    afterBalanceText = Format(currentMaterialAmount, clsUtilData.StringFormat_Amount)
                    saleAmountText = Format(saleAmount, clsUtilData.StringFormat_Amount)
                    If (currentMaterialAmount = saleAmount) Then
                        currentMaterialAmount = 0
                    Else
                        currentMaterialAmount = currentMaterialAmount - saleAmount
                    End If
                    previousBalanceText = Format(currentMaterialAmount, clsUtilData.StringFormat_Amount)

                    ' The balance before the sale is the summed current amount minus the sale. For
                    ' example, a current amount of 10 and a sale of 3 are stored as
                    ' PreviousBalance 7, SaleAmount 3 and AfterBalance 10. The group fields come
                    ' from row i, but the department fields are the cached ones of the department
                    ' that just ended.
                    InsertFrontSaleStockIntoReportList(dtbData.Rows(i)("MaterialGroupID"), dtbData.Rows(i)("MaterialGroupCode"), dtbData.Rows(i)("MaterialGroupName"), dtbData.Rows(i)("MaterialGroupType"), oldMaterialDeptID, displayMaterialDeptCode, displayMaterialDeptName, 1, "", "", previousBalanceText, saleAmountText, afterBalanceText, chkDisplayAllMaterial.Checked)
                End If
                ' The department that this row starts is cached here, and its totals start again
                ' from zero. That is why the flush above must come first: it needs the old totals
                ' and the old department fields.
                If (oldMaterialDeptID <> dtbData.Rows(i)("MaterialDeptID")) Then
                    oldMaterialDeptID = dtbData.Rows(i)("MaterialDeptID")
                    displayMaterialDeptCode = CStr(dtbData.Rows(i)("MaterialDeptCode"))
                    displayMaterialDeptName = CStr(dtbData.Rows(i)("MaterialDeptName"))
                    currentMaterialAmount = 0
                    saleAmount = 0
                End If
                ' Null amounts add nothing, so a department whose rows are all null gets totals of
                ' 0. It may then be dropped by the zero filter unless "display all" is ticked.
                If Not IsDBNull(dtbData.Rows(i)("CurrentMaterialAmount")) Then
                    currentMaterialAmount = currentMaterialAmount + dtbData.Rows(i)("CurrentMaterialAmount")
                End If
                If Not IsDBNull(dtbData.Rows(i)("SaleAmount")) Then
                    saleAmount = saleAmount + dtbData.Rows(i)("SaleAmount")
                End If
            Else
                ' When a run of summed type 1 rows ends on a row of another type, the run's last
                ' department has not been flushed yet, so it is flushed here. It takes the group
                ' fields of row i-1, the last summed row. For example, summed rows with current 5
                ' and 8 and sales 2 and 1 give After 13, Sale 3 and Previous 10.
                If (i > 0) Then
                    If ((dtbData.Rows(i - 1)("MaterialGroupType") = 1) And (dtbData.Rows(i)("MaterialGroupType") <> 1)) Then

                        afterBalanceText = Format(currentMaterialAmount, clsUtilData.StringFormat_Amount)
                        saleAmountText = Format(saleAmount, clsUtilData.StringFormat_Amount)
                        If (currentMaterialAmount = saleAmount) Then
                            currentMaterialAmount = 0
                        Else
                            currentMaterialAmount = currentMaterialAmount - saleAmount
                        End If
                        previousBalanceText = Format(currentMaterialAmount, clsUtilData.StringFormat_Amount)
                        InsertFrontSaleStockIntoReportList(dtbData.Rows(i - 1)("MaterialGroupID"), dtbData.Rows(i - 1)("MaterialGroupCode"), dtbData.Rows(i - 1)("MaterialGroupName"), dtbData.Rows(i - 1)("MaterialGroupType"), oldMaterialDeptID, displayMaterialDeptCode, displayMaterialDeptName, 1, "", "", previousBalanceText, saleAmountText, afterBalanceText, chkDisplayAllMaterial.Checked)
                    End If
                End If
                ' A row that is not summed becomes its own entry. With current 10 and a null sale,
                ' the sale text is blank, the sale counts as 0, and Previous and After both show
                ' 10.
                If Not IsDBNull(dtbData.Rows(i)("CurrentMaterialAmount")) Then
                    afterBalanceText = Format(dtbData.Rows(i)("CurrentMaterialAmount"), clsUtilData.StringFormat_Amount)
                    currentMaterialAmount = CDec(dtbData.Rows(i)("CurrentMaterialAmount"))
                    If Not IsDBNull(dtbData.Rows(i)("SaleAmount")) Then
                        saleAmountText = Format(dtbData.Rows(i)("SaleAmount"), clsUtilData.StringFormat_Amount)
                        saleAmount = CDec(dtbData.Rows(i)("SaleAmount"))
                    Else
                        saleAmountText = ""
                        saleAmount = 0
                    End If
                    If (currentMaterialAmount = saleAmount) Then
                        currentMaterialAmount = 0
                    Else
                        currentMaterialAmount = currentMaterialAmount - saleAmount
                    End If
                    previousBalanceText = Format(currentMaterialAmount, clsUtilData.StringFormat_Amount)
                Else
                    previousBalanceText = ""
                    afterBalanceText = ""
                    If Not IsDBNull(dtbData.Rows(i)("SaleAmount")) Then
                        saleAmountText = Format(dtbData.Rows(i)("SaleAmount"), clsUtilData.StringFormat_Amount)
                    Else
                        saleAmountText = ""
                    End If
                End If
                ' Unlike the summed entries, this one uses the row's own department and material
                ' fields.
                InsertFrontSaleStockIntoReportList(dtbData.Rows(i)("MaterialGroupID"), dtbData.Rows(i)("MaterialGroupCode"), dtbData.Rows(i)("MaterialGroupName"), dtbData.Rows(i)("MaterialGroupType"), dtbData.Rows(i)("MaterialDeptID"), CStr(dtbData.Rows(i)("MaterialDeptCode")), CStr(dtbData.Rows(i)("MaterialDeptName")), dtbData.Rows(i)("MaterialID"), CStr(dtbData.Rows(i)("MaterialCode")), CStr(dtbData.Rows(i)("MaterialName")), previousBalanceText, saleAmountText, afterBalanceText, chkDisplayAllMaterial.Checked)
            End If
        Next
        ' A department of summed type 1 rows that ends the table is flushed here, after its last row.
        Dim lastRow As Integer = dtbData.Rows.Count - 1
        If (lastRow >= 0) AndAlso (dtbData.Rows(lastRow)("MaterialGroupType") = 1) Then
            afterBalanceText = Format(currentMaterialAmount, clsUtilData.StringFormat_Amount)
            saleAmountText = Format(saleAmount, clsUtilData.StringFormat_Amount)
            previousBalanceText = Format(currentMaterialAmount - saleAmount, clsUtilData.StringFormat_Amount)
            InsertFrontSaleStockIntoReportList(dtbData.Rows(lastRow)("MaterialGroupID"), dtbData.Rows(lastRow)("MaterialGroupCode"), dtbData.Rows(lastRow)("MaterialGroupName"), 1, oldMaterialDeptID, displayMaterialDeptCode, displayMaterialDeptName, 1, "", "", previousBalanceText, saleAmountText, afterBalanceText, chkDisplayAllMaterial.Checked)
        End If
        DisplaySaleStockReportListInListview()
    End Sub

    ''' <summary>
    ''' Adds one entry to stockDataReportList from already formatted texts. When isDisplayZeroAmount
    ''' is False, an entry is dropped if all three texts are zero or not numeric. A blank text
    ''' counts as 0, so an entry with blank balances and no sale is skipped.
    ''' </summary>
    Private Sub InsertFrontSaleStockIntoReportList(ByVal materialGroupID As Integer, ByVal materialGroupCode As String, ByVal materialGroupName As String, ByVal materialGroupType As Integer, ByVal materialDeptID As Integer, ByVal materialDeptCode As String, ByVal materialDeptName As String, ByVal materialID As Integer, ByVal materialCode As String, ByVal materialName As String, ByVal previousBalance As String, ByVal saleAmount As String, ByVal afterBalance As String, ByVal isDisplayZeroAmount As Boolean)
        If (isDisplayZeroAmount = False) Then
            Dim countAmount As Decimal
            Dim saleAmountNUmber As Decimal
            Dim afterAmount As Decimal

            ' IsNumeric screens each text so that CDec never sees a blank or other non-numeric
            ' string.
            If (IsNumeric(previousBalance) = True) Then
                countAmount = CDec(previousBalance)
            Else
                countAmount = 0
            End If
            If (IsNumeric(saleAmount) = True) Then
                saleAmountNUmber = CDec(saleAmount)
            Else
                saleAmountNUmber = 0
            End If
            If (IsNumeric(afterBalance) = True) Then
                afterAmount = CDec(afterBalance)
            Else
                afterAmount = 0
            End If
            If ((countAmount = 0) And (saleAmountNUmber = 0) And (afterAmount = 0)) Then
                Exit Sub
            End If
        End If

        Dim stockData As New SaleStockReport_Data()
        stockData.MaterialGroupID = materialGroupID
        stockData.MaterialGroupCode = materialGroupCode
        stockData.MaterialGroupName = materialGroupName
        stockData.MaterialGroupType = materialGroupType
        stockData.MaterialDeptID = materialDeptID
        stockData.MaterialDeptCode = materialDeptCode
        stockData.MaterialDeptName = materialDeptName
        stockData.MaterialID = materialID
        stockData.MaterialCode = materialCode
        stockData.materialName = materialName
        stockData.PreviousBalance = previousBalance
        stockData.SaleAmount = saleAmount
        stockData.AfterBalance = afterBalance
        stockDataReportList.Add(stockData)
    End Sub

    ''' <summary>
    ''' Redraws the list view from stockDataReportList, in list order. Each new group ID adds a red
    ''' "group" heading, with a blank line before it except at the top. Summed type 1 entries show
    ''' the department name as their label. Other entries get a red "department" heading whenever
    ''' their department ID differs from the last one shown, and that check ignores group changes.
    ''' </summary>
    Private Sub DisplaySaleStockReportListInListview()
        grbReportDetail.Text = POSLanguageFunction.GetLanguageText(43, 15, "รายงานจำนวนสินค้าในการขายของ ") & reportShopName & " " & POSLanguageFunction.GetLanguageText(43, 16, "ประจำวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(reportViewDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        ' The remembered IDs are Strings, so each comparison with an Integer ID converts between
        ' text and number at run time.
        Dim oldMaterialGroupID As String = CStr(-1)
        Dim oldMaterialDeptID As String = CStr(-1)
        lvwReportDetail.Items.Clear()
        For i As Integer = 0 To stockDataReportList.Count - 1
            Dim saleStockData As SaleStockReport_Data = CType(stockDataReportList(i), SaleStockReport_Data)
            Select Case saleStockData.MaterialGroupType
                Case 1
                    If (oldMaterialGroupID <> saleStockData.MaterialGroupID) Then
                        If (i <> 0) Then
                            InsertStockReportIntoListView()
                        End If
                        InsertStockReportIntoListView(POSLanguageFunction.GetLanguageText(43, 17, "กลุ่ม :") & " " & saleStockData.MaterialGroupName, "", "", "", Color.Red)
                        oldMaterialGroupID = saleStockData.MaterialGroupID
                    End If
                    InsertStockReportIntoListView(saleStockData.MaterialDeptName, saleStockData.PreviousBalance, saleStockData.SaleAmount, saleStockData.AfterBalance, Color.Black)
                Case Else
                    If (oldMaterialGroupID <> saleStockData.MaterialGroupID) Then
                        If (i <> 0) Then
                            InsertStockReportIntoListView()
                        End If
                        InsertStockReportIntoListView(POSLanguageFunction.GetLanguageText(43, 17, "กลุ่ม :") & " " & saleStockData.MaterialGroupName, "", "", "", Color.Red)
                        oldMaterialGroupID = saleStockData.MaterialGroupID
                    End If
                    If (oldMaterialDeptID <> saleStockData.MaterialDeptID) Then
                        InsertStockReportIntoListView(POSLanguageFunction.GetLanguageText(43, 18, "หมวด :") & " " & saleStockData.MaterialDeptName, "", "", "", Color.Red)
                        oldMaterialDeptID = saleStockData.MaterialDeptID
                    End If
                    InsertStockReportIntoListView(saleStockData.materialName, saleStockData.PreviousBalance, saleStockData.SaleAmount, saleStockData.AfterBalance, Color.Black)
            End Select
        Next
        ' Printing reads stockDataReportList, so the print button is only enabled when this redraw
        ' put at least one line on screen.
        If (lvwReportDetail.Items.Count > 0) Then
            xcmdPrintReport.Enabled = True
        Else
            xcmdPrintReport.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The new item's own text stays empty, so the four values fill columns 1 to 4, which match the
    ''' POSITION constants.
    ''' </summary>
    Private Sub InsertStockReportIntoListView(ByVal materialName As String, ByVal previousAmount As String, ByVal saleAmount As String, ByVal afterAmount As String, ByVal displayColor As Color)
        Dim lvwTransactionItem As New System.Windows.Forms.ListViewItem
        lvwTransactionItem.SubItems.Add(materialName)
        lvwTransactionItem.SubItems.Add(previousAmount)
        lvwTransactionItem.SubItems.Add(saleAmount)
        lvwTransactionItem.SubItems.Add(afterAmount)
        lvwTransactionItem.ForeColor = displayColor
        lvwReportDetail.Items.Add(lvwTransactionItem)
    End Sub

    ''' <summary>
    ''' Adds a blank black line, used to separate groups.
    ''' </summary>
    Private Sub InsertStockReportIntoListView()
        InsertStockReportIntoListView("", "", "", "", Color.Black)
    End Sub

    ''' <summary>
    ''' Fills the shop combo from the inventories this POS computer may access. reportShopID is kept
    ''' in step with the items, so both use the same index. The item whose ID equals POSShopID is
    ''' selected. If there is no match, index 0 is selected, and if there are several, the last one
    ''' wins.
    ''' </summary>
    Private Sub LoadAllInventoryIntoCombo()
        Dim dtbData As DataTable = clsVariable.clsReportSQL.ListAllAccessInventory(clsVariable.reportConn, clsUtilData.POSComputerID)
        ' ReDim to -1 leaves an empty array, so old IDs from an earlier load cannot stay next to
        ' the new items.
        ReDim reportShopID(-1)
        Dim currentSelectedIndex As Integer
        cboProductLevel.Items.Clear()
        For i As Integer = 0 To dtbData.Rows.Count - 1
            cboProductLevel.Items.Add(dtbData.Rows(i)("ProductLevelName"))
            ReDim Preserve reportShopID(i)
            reportShopID(i) = dtbData.Rows(i)("ProductLevelID")

            If (clsUtilData.POSShopID = dtbData.Rows(i)("ProductLevelID")) Then
                currentSelectedIndex = i
            End If
        Next
        ' With no inventory there is nothing to report, so the create button is disabled and
        ' SelectedIndex is never set.
        If (cboProductLevel.Items.Count > 0) Then
            cboProductLevel.SelectedIndex = currentSelectedIndex
            xcmdCreateStockReport.Enabled = True
        Else
            xcmdCreateStockReport.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the material-source combo with four fixed choices and the parallel viewMaterialType
    ''' codes, then selects the fourth one. The codes are 0, 1, 2 and 4, so the index is not the
    ''' code for the last entry and must always be read from the array.
    ''' </summary>
    Private Sub LoadViewStockReportByIntoCombo()
        cboViewMaterialFrom.Items.Clear()
        cboViewMaterialFrom.Items.Add(POSLanguageFunction.GetLanguageText(43, 19, "การตั้งค่านับสต๊อกรายเดือน"))
        cboViewMaterialFrom.Items.Add(POSLanguageFunction.GetLanguageText(43, 30, "การตั้งค่านับสต๊อกรายสัปดาห์"))
        cboViewMaterialFrom.Items.Add(POSLanguageFunction.GetLanguageText(43, 20, "การตั้งค่านับสต๊อกรายวัน"))
        cboViewMaterialFrom.Items.Add(POSLanguageFunction.GetLanguageText(43, 21, "การตั้งค่าตามหมวดวัตถุดิบสำหรับรายงานนี้"))
        ReDim viewMaterialType(3)
        viewMaterialType(0) = 0
        viewMaterialType(1) = 1
        viewMaterialType(2) = 2
        viewMaterialType(3) = 4
        cboViewMaterialFrom.SelectedIndex = 3
    End Sub

    ''' <summary>
    ''' Inventory IDs in the order of the cboProductLevel items.
    ''' </summary>
    Private reportShopID() As Integer
    ''' <summary>
    ''' Material-source codes in the order of the cboViewMaterialFrom items.
    ''' </summary>
    Private viewMaterialType() As Integer
    ''' <summary>
    ''' Report entries built by the create handler and read by both the list view redraw and the
    ''' print preparation. The load handler creates the list.
    ''' </summary>
    Private stockDataReportList As List(Of SaleStockReport_Data)
    ''' <summary>
    ''' Set when the report is created, and used in the list view title and the printed header, so
    ''' both describe the last created report.
    ''' </summary>
    Private reportShopName As String
    Private reportViewDate As Date

    ''' <summary>
    ''' Column indexes of the list view. Index 0 is the item's own empty text.
    ''' </summary>
    Private Const POSITION_MATERIALNAME As Integer = 1
    Private Const POSITION_PREVIOUSAMOUNT As Integer = 2
    Private Const POSITION_SALEAMOUNT As Integer = 3
    Private Const POSITION_AFTERAMOUNT As Integer = 4

    ''' <summary>
    ''' The order of steps matters. The print button stays disabled until a report exists, both
    ''' combos are filled before the user can press create, and the report list must exist before
    ''' the create handler clears it.
    ''' </summary>
    Private Sub frmDisplayMoveTransactionReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '--- Initial Form --- 
        dtpStartDate.Format = DateTimePickerFormat.Custom
        dtpStartDate.CustomFormat = clsUtilData.StringFormat_Date
        xcmdPrintReport.Enabled = False
        dtpStartDate.Value = clsUtilData.POSCurrentDate
        chkDisplayAllMaterial.Checked = False
        ' Bakery items are shown one by one by default, so type 1 rows are not summed unless the
        ' user clears this box.
        chkDisplayBakeryByEachMaterial.Checked = True
        LoadAllInventoryIntoCombo()
        LoadViewStockReportByIntoCombo()
        stockDataReportList = New List(Of SaleStockReport_Data)
    End Sub

    ''' <summary>
    ''' Runs in the constructor before the form is scaled, so texts are set while the controls still
    ''' have their design sizes.
    ''' </summary>
    Private Sub SetControlPropertyInForm()
        SetTextInControl()
        SetFontInControl()
        SetFunctionButtonProperty()
    End Sub

    Private Sub SetFontInControl()
    End Sub

    Private Sub SetTextInControl()
        '--- Set Control Text ---
        lblViewDate.Text = POSLanguageFunction.GetLanguageText(43, 1, "วันที่ต้องการดู")
        lblProductLevel.Text = POSLanguageFunction.GetLanguageText(43, 2, "คลัง")
        lblViewMaterialFrom.Text = POSLanguageFunction.GetLanguageText(43, 10, "วัตถุดิบจาก")
        chkDisplayBakeryByEachMaterial.Text = "แสดงสินค้า Bakery เป็นตัว ๆ"
        chkDisplayAllMaterial.Text = POSLanguageFunction.GetLanguageText(43, 29, "แสดงทุกวัตถุดิบ")

        xcmdCreateStockReport.Text = POSLanguageFunction.GetLanguageText(43, 3, "สร้างรายงาน")
        xcmdPrintReport.Text = POSLanguageFunction.GetLanguageText(43, 4, "สั่งพิมพ์")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(43, 12, "ปิด")
        grbReportDetail.Text = POSLanguageFunction.GetLanguageText(43, 5, "รายละเอียดของการใช้วัตถุดิบ")
        chdMaterialName.Text = POSLanguageFunction.GetLanguageText(43, 6, "ชื่อวัตถุดิบ")
        chdPreviousBalance.Text = POSLanguageFunction.GetLanguageText(43, 7, "Previous Balance")
        chdSaleAmount.Text = POSLanguageFunction.GetLanguageText(43, 8, "จำนวนที่ขาย")
        chdAfterBalance.Text = POSLanguageFunction.GetLanguageText(43, 9, "คงเหลือ")
        lblHeader.Text = POSLanguageFunction.GetLanguageText(43, 10, "รายงานการใช้วัตถุดิบเรียงลำดับตามที่กำหนดไว้")
        Me.Text = POSLanguageFunction.GetLanguageText(43, 11, "Display Stock In Sale")
    End Sub

    Private Sub SetFunctionButtonProperty()
    End Sub

    ''' <summary>
    ''' Rebuilds the print report list from stockDataReportList with the same grouping as the list
    ''' view. Group and department headings appear when an ID changes, and type 1 entries are
    ''' labelled by department name. The print date comes from the database server's clock, not the
    ''' local one.
    ''' </summary>
    Private Sub PrepareDataForPrintReportToPrint()
        'Print To Printer
        clsVariable.clsPrintReport._printReportList.Clear()
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, "", reportShopName, ""))
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, "", POSLanguageFunction.GetLanguageText(43, 22, "Stockcard In Sale Report"), "", True))
        Dim displayText As String = " " & POSLanguageFunction.GetLanguageText(43, 23, "ประจำวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(reportViewDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, displayText, "", ""))
        displayText = POSLanguageFunction.GetLanguageText(43, 24, "Print Date") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString)
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, displayText, "", ""))
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(11, 5, POSLanguageFunction.GetLanguageText(43, 25, "P. Qty"), POSLanguageFunction.GetLanguageText(43, 26, "จน.ที่ขาย"), POSLanguageFunction.GetLanguageText(43, 27, "คงเหลือ"), POSLanguageFunction.GetLanguageText(43, 28, "รายการ"), True))
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))

        ' Unlike the list view redraw, the remembered IDs here are Integers. Each separator entry
        ' is added where the list view gets a blank line, before every group heading except the
        ' first.
        Dim oldMaterialGroupID As Integer = -1
        Dim oldMaterialDeptID As Integer = -1
        For i As Integer = 0 To stockDataReportList.Count - 1
            Dim saleStockData As SaleStockReport_Data = CType(stockDataReportList(i), SaleStockReport_Data)
            Select Case saleStockData.MaterialGroupType
                Case 1
                    If (oldMaterialGroupID <> saleStockData.MaterialGroupID) Then
                        If (i <> 0) Then
                            clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))
                        End If
                        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, "", POSLanguageFunction.GetLanguageText(43, 17, "กลุ่ม :") & saleStockData.MaterialGroupName, "", True))
                        oldMaterialGroupID = saleStockData.MaterialGroupID
                    End If
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(11, 5, saleStockData.PreviousBalance, saleStockData.SaleAmount, saleStockData.AfterBalance, saleStockData.MaterialDeptName, False))
                Case Else
                    If (oldMaterialGroupID <> saleStockData.MaterialGroupID) Then
                        If (i <> 0) Then
                            clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))
                        End If
                        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, "", POSLanguageFunction.GetLanguageText(43, 17, "กลุ่ม :") & saleStockData.MaterialGroupName, "", True))
                        oldMaterialGroupID = saleStockData.MaterialGroupID
                    End If
                    If (oldMaterialDeptID <> saleStockData.MaterialDeptID) Then
                        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, "", POSLanguageFunction.GetLanguageText(43, 18, "หมวด :") & saleStockData.MaterialDeptName, "", True))
                        oldMaterialDeptID = saleStockData.MaterialDeptID
                    End If
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(11, 5, saleStockData.PreviousBalance, saleStockData.SaleAmount, saleStockData.AfterBalance, saleStockData.materialName, False))
            End Select

        Next
    End Sub

    ''' <summary>
    ''' The print list is built just before it is printed, so it always matches the last created
    ''' report.
    ''' </summary>
    Private Sub xcmdPrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintReport.Click
        PrepareDataForPrintReportToPrint()
        clsVariable.clsPrintReport.PrintReport(FrontReportGlobal.PrintReportType.StockInSale)
    End Sub

End Class
