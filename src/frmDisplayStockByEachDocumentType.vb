' This form builds a stock summary for one inventory and date, broken down by document type, and
' shows it in a list view under heading rows. The constructor sets texts, scales the form to the
' screen and shows the print button only for staff who have the print permission. Load fills the
' combos and the parallel arrays reportShopID, viewMaterialType and groupStockType, whose indexes
' match the combo item indexes. Clicking create maps the selections through those arrays, fetches
' the rows, stores them with the shop name, date and grouping level, and renders them. Printing
' reuses those stored values, so it prints the last report built, not the current selections.
Imports pRoMiSeProgramProperty.ProgramPropertyFunction
Imports POSTypeClass.ClassGlobalVariable
Imports POSFrontReport.StockReportModule
Imports System.Windows.Forms.ListView
Imports System.Windows.Forms.ListViewItem
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Imports FrontUtil.clsUtilData
Imports FrontUtil.POSLanguageFunction
Imports clsAdjustFormAndControl.AdjustForm
Imports System.Windows.Forms.ColumnHeader
Imports System.Drawing.Color
Imports System.Data.DataTable
Friend Class frmDisplayStockByEachDocumentType
    Private _searchSessionComputerID As Integer
    Private _comRegisID As String
    Private clsVariable As ClassGlobalVariable
    Private Const FORM_WIDTH As Integer = 936
    Private Const FORM_HEIGHT As Integer = 736
    ''' <summary>
    ''' Parallel to cboProductLevel items: element i holds the ProductLevelID of combo item i,
    ''' filled by LoadAllInventoryIntoCombo.
    ''' </summary>
    Private reportShopID() As Integer
    ''' <summary>
    ''' Maps cboViewMaterialFrom index to the value passed to the report builder: index 0 gives 0, 1
    ''' gives 2, 2 gives 3.
    ''' </summary>
    Private viewMaterialType() As Integer
    ''' <summary>
    ''' Maps cboStockGroupBy index to a grouping level (0 group, 1 dept, 2 material), which chooses
    ''' where blank separator rows go and is passed to printing.
    ''' </summary>
    Private groupStockType() As Integer
    Private selGroupStockType As Integer
    ''' <summary>
    ''' The display adds a heading whenever an ID differs from the previous row's, so rows ordered
    ''' by group, dept and material give one heading per block.
    ''' </summary>
    Private stockDataReportList As List(Of SummaryStockReport_Data)
    Private reportShopName As String
    Private reportViewDate As DateTime

    Private Const POSITION_MATERIALNAME As Integer = 1
    Private Const POSITION_AMOUNT As Integer = 2
    Private Const POSITION_UNITNAME As Integer = 3

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        clsVariable = clsGlobalVariable
        SetControlPropertyInForm()

        ' Scaling happens after InitializeComponent so the controls exist, and each group box is
        ' adjusted separately from the form.
        Me.Size = AdjustSizeByScreenResolution(New System.Drawing.Size(FORM_WIDTH, FORM_HEIGHT))
        AdjustControlByScreenResolution(Me)
        AdjustControlByScreenResolution(grbSearchMoveTransaction)
        AdjustControlByScreenResolution(grbReportDetail)

        'Check staff permission
        If clsVariable.clsReportSQL.IsStaffHasThisPermission(clsVariable.reportConn, clsVariable.reportStaff.iStaffID, "FrontReport_PrintStockcard") Then
            xcmdPrintReport.Visible = True
        Else
            xcmdPrintReport.Visible = False
        End If
    End Sub 'New

    Private Sub xcmdClose_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    Private Sub xcmdCreateStockReport_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles xcmdCreateStockReport.Click
        Dim reportShopID As Integer
        'Stock ViewType
        '0=Stock Monthly
        '2=Material StockType
        '3=Material Dept StockType
        Dim groupSummaryStock As SummaryStockReport_Data.GroupSummaryStockBy
        Dim i As Integer

        'Check From
        Select Case cboStockGroupBy.SelectedIndex
            Case 0
                groupSummaryStock = SummaryStockReport_Data.GroupSummaryStockBy.MaterialGroup
            Case 1
                groupSummaryStock = SummaryStockReport_Data.GroupSummaryStockBy.MaterialDept
            Case 2
                groupSummaryStock = SummaryStockReport_Data.GroupSummaryStockBy.Material
            Case Else
                groupSummaryStock = SummaryStockReport_Data.GroupSummaryStockBy.Material
        End Select

        'Check date
        If clsVariable.CanViewCurrentDate = False Then
            If dtpStartDate.Value >= POSCurrentDate Then
                MessageDialog(GetLanguageText(43, 14, "ไม่อนุญาตให้เลือกดูรายงานของวันที่มากกว่าหรือเท่ากับวันที่ขายปัจจุบันได้"), GetLanguageText(43, 13, "Invalid Data"), MessageBoxIcon.Warning)
                Exit Sub
            End If
        End If
        ' Date, grouping level and shop name are kept in fields because the print button uses them
        ' later.
        reportViewDate = dtpStartDate.Value

        selGroupStockType = groupStockType(cboStockGroupBy.SelectedIndex)

        'Check Shop
        reportShopID = Me.reportShopID(cboProductLevel.SelectedIndex)

        ' For example, choosing the daily stock-count setting (index 1) passes 2.
        i = viewMaterialType(cboViewMaterialFrom.SelectedIndex)

        reportShopName = CStr(cboProductLevel.Items(cboProductLevel.SelectedIndex))
        Me.stockDataReportList = CreateSummaryStockReportList(clsVariable, reportShopID, reportShopName, reportViewDate, i, groupSummaryStock, chkDisplayAllMaterial.Checked, grbReportDetail.Text)

        'Display Summary List
        DisplaySummarytockReportListInListview()

    End Sub

    Private Sub DisplaySummarytockReportListInListview()
        ' Starting at -1 makes the first row emit all three headings unless one of its IDs is -1.
        Dim currentMaterialGroupID As Integer = -1
        Dim currentMaterialDeptID As Integer = -1
        Dim currentMaterialID As Integer = -1

        lvwReportDetail.Items.Clear()

        For i As Integer = 0 To stockDataReportList.Count - 1
            Dim currentRowData As SummaryStockReport_Data = stockDataReportList(i)

            'Material Group
            If currentMaterialGroupID <> currentRowData.MaterialGroupID Then
                ' A blank separator is added before a new block only at the chosen grouping level
                ' and never before the first row. For example, with level 1 each new dept heading
                ' after the first is preceded by an empty row.
                If i <> 0 And Me.selGroupStockType = 0 Then InsertStockReportIntoListView() 'Insert as to line

                InsertStockReportIntoListView(GetLanguageText(43, 17, "กลุ่ม :") & " " & currentRowData.MaterialGroupName, "", "", Drawing.Color.Red)
                currentMaterialGroupID = currentRowData.MaterialGroupID
            End If

            'Material Dept
            If currentMaterialDeptID <> currentRowData.MaterialDeptID Then
                If i <> 0 And Me.selGroupStockType = 1 Then InsertStockReportIntoListView() 'Insert as to line

                InsertStockReportIntoListView(GetLanguageText(43, 18, "หมวด :") & " " & currentRowData.MaterialDeptName, "", "", Drawing.Color.Red)
                currentMaterialDeptID = currentRowData.MaterialDeptID
            End If

            'Material
            If currentMaterialID <> currentRowData.MaterialID Then
                If i <> 0 And Me.selGroupStockType = 2 Then InsertStockReportIntoListView() 'Insert as to line

                InsertStockReportIntoListView(currentRowData.materialName, "", "", Drawing.Color.Red)
                currentMaterialID = currentRowData.MaterialID
            End If

            ' One detail row per data item shows the document type name with its amount and unit.
            InsertStockReportIntoListView(currentRowData.DocumentTypeName, currentRowData.Amount, currentRowData.UnitName, Drawing.Color.Black)

        Next

        ' Print is enabled only when at least one row was rendered, so an empty result blocks
        ' printing.
        If lvwReportDetail.Items.Count > 0 Then
            xcmdPrintReport.Enabled = True
        Else
            xcmdPrintReport.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The item is created with no text, so column 0 stays blank and the sub items fill columns 1
    ''' to 3, matching the POSITION constants.
    ''' </summary>
    Private Sub InsertStockReportIntoListView(ByVal materialName As String, ByVal amount As String, ByVal unitName As String, ByVal displayColor As System.Drawing.Color)
        Dim listItem As ListViewItem = New ListViewItem

        listItem.SubItems.Add(materialName)
        listItem.SubItems.Add(amount)
        listItem.SubItems.Add(unitName)

        listItem.ForeColor = displayColor

        lvwReportDetail.Items.Add(listItem)
    End Sub

    ''' <summary>
    ''' Overload that adds an empty black row, used as a block separator.
    ''' </summary>
    Private Sub InsertStockReportIntoListView()
        InsertStockReportIntoListView("", "", "", Drawing.Color.Black)
    End Sub

    Private Sub LoadViewStockReportByIntoCombo()
        Dim materialStockBy As Integer


        cboViewMaterialFrom.Items.Clear()
        cboViewMaterialFrom.Items.Add(GetLanguageText(43, 19, "การตั้งค่านับสต๊อกรายเดือน"))
        cboViewMaterialFrom.Items.Add(GetLanguageText(43, 20, "การตั้งค่านับสต๊อกรายวัน"))
        cboViewMaterialFrom.Items.Add(GetLanguageText(43, 21, "การตั้งค่าตามหมวดวัตถุดิบสำหรับรายงานนี้"))
        ' ReDim with upper bound 2 gives three elements, one for each item just added.
        ReDim viewMaterialType(2)
        viewMaterialType(0) = 0
        viewMaterialType(1) = 2
        viewMaterialType(2) = 3

        'Select case option List
        cboStockGroupBy.Items.Clear()
        cboStockGroupBy.Items.Add("Group ตามกลุ่มวัตถุดิบ")
        cboStockGroupBy.Items.Add("Group ตามหมวดวัตถุดิบ")
        cboStockGroupBy.Items.Add("Group ตามวัตถุดิบ")
        ReDim groupStockType(2)
        groupStockType(0) = 0
        groupStockType(1) = 1
        groupStockType(2) = 2

        'Read StockBy program property (56, as POSDisplayFrontReport.DisplayFrontStockReport reads it)
        materialStockBy = GetProgramPropertyValue(POSProgramPropertyList, 56, 0)
        If materialStockBy = 2 Then
            cboViewMaterialFrom.SelectedIndex = 2
            cboStockGroupBy.SelectedIndex = 1
        Else
            cboViewMaterialFrom.SelectedIndex = 0
            cboStockGroupBy.SelectedIndex = 2
        End If
    End Sub

    Private Sub LoadAllInventoryIntoCombo()
        Dim i As Integer
        Dim n As Integer
        ' Lists the inventories that this computer may access.
        Dim dt As DataTable = clsVariable.clsReportSQL.ListAllAccessInventory(clsVariable.reportConn, POSComputerID)

        ' ReDim with -1 leaves an empty array, which is then grown by one element per row.
        ' Preserve keeps the IDs already stored.
        ReDim reportShopID(-1) 'Clear Array
        cboProductLevel.Items.Clear()
        For i = 0 To dt.Rows.Count - 1
            cboProductLevel.Items.Add(dt.Rows(i).Item("ProductLevelName"))
            ReDim Preserve reportShopID(i)
            reportShopID(i) = CInt(dt.Rows(i).Item("ProductLevelID"))

            ' n marks the row whose ID equals POSShopID. If no row matches, n stays 0 and the
            ' first inventory is selected.
            If POSShopID = dt.Rows(i).Item("ProductLevelID") Then n = i
        Next

        ' With no accessible inventory nothing can be selected, so creating a report is disabled.
        If cboProductLevel.Items.Count > 0 Then
            cboProductLevel.SelectedIndex = n
            xcmdCreateStockReport.Enabled = True
        Else
            xcmdCreateStockReport.Enabled = False
        End If
    End Sub

    Private Sub frmDisplayMoveTransactionReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpStartDate.Format = DateTimePickerFormat.Custom
        dtpStartDate.CustomFormat = StringFormat_Date

        xcmdPrintReport.Enabled = False
        chkDisplayAllMaterial.Checked = False
        dtpStartDate.Value = POSCurrentDate

        ' The combos must be filled here, because the create handler indexes the arrays using
        ' their selected indexes.
        LoadAllInventoryIntoCombo()
        LoadViewStockReportByIntoCombo()

        ' Starts with an empty list. Print stays disabled until a report is created.
        stockDataReportList = New List(Of SummaryStockReport_Data)
    End Sub

    Private Sub SetControlPropertyInForm()
        SetTextInControl()
        SetFontInControl()
        SetFunctionButtonProperty()
    End Sub

    Private Sub SetFontInControl()
    End Sub

    Private Sub SetTextInControl()
        lblViewDate.Text = GetLanguageText(43, 1, "วันที่ต้องการดู")
        lblProductLevel.Text = GetLanguageText(43, 2, "คลัง")
        xcmdCreateStockReport.Text = GetLanguageText(43, 3, "สร้างรายงาน")
        xcmdPrintReport.Text = GetLanguageText(43, 4, "สั่งพิมพ์")
        xcmdClose.Text = GetLanguageText(43, 12, "ปิด")

        grbReportDetail.Text = GetLanguageText(43, 5, "รายละเอียดของการใช้วัตถุดิบ")
        chdMaterialName.Text = GetLanguageText(43, 6, "ชื่อวัตถุดิบ")
        chdAmount.Text = "จำนวน"
        chdUnitName.Text = "หน่วย"
        lblViewMaterialFrom.Text = GetLanguageText(43, 10, "วัตถุดิบจาก")
        chkDisplayAllMaterial.Text = GetLanguageText(43, 29, "แสดงทุกวัตถุดิบ")

        Me.Text = "Display Summary Stock"
    End Sub

    Private Sub SetFunctionButtonProperty()
    End Sub

    Private Sub xcmdPrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintReport.Click

        ' Passes the values stored by the last create click, not the current control values.
        PrintStockSummaryReportToPrinter(Me.clsVariable, Me.reportShopName, Me.reportViewDate, Me.selGroupStockType, stockDataReportList)
    End Sub

End Class
