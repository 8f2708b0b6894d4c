' Builds and shows a sale-by-product report for one shop, a date range, a report type and an
' optional product group and department, then prints that same result. Load fills the shop combo,
' and selecting its first entry fires the shop handler, which loads product groups; selecting "All
' Group" then fires the group handler, which resets the departments. The view button reads those
' selections into form fields, asks SaleByProductModule for the report lines and lists them. Print
' reuses the lines and the shop and date values kept by the last view.
Imports pRoMiSeUtil
Imports FrontUtil
Imports FrontUtil.clsUtilData

Friend Class frmFenmeNixSaleByProductReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared settings passed in by the caller; they supply the report connection, the DB utility
    ''' and the SQL helpers used by every query here.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable
    ''' <summary>
    ''' Base size in pixels before the constructor scales the form to the current screen resolution.
    ''' </summary>
    Private Const FORM_WIDTH = 768
    Private Const FORM_HEIGHT = 736

    '---------------------------------------
    Private saleByProductReportList As List(Of SaleByProductReport_Data)
    Private reportShopName As String    'Use for print report
    Private reportBranchName As String 'Use for print report
    ''' <summary>
    ''' Set to -1 each time the shop list is reloaded, then to the combo index of the shop used by
    ''' the last view.
    ''' </summary>
    Private reportShopIndex As Integer  'Use for print report
    Private reportStartDate As Date     'Use for print report
    Private reportEndDate As Date       'Use for print report

    ''' <summary>
    ''' Rows line up one-to-one with cboShopName items, so a shop combo index is also a row index
    ''' here.
    ''' </summary>
    Private dtShopName As DataTable
    ''' <summary>
    ''' Row i matches cboProductGroup item i + 1, because item 0 is the "All Group" entry.
    ''' </summary>
    Private dtProductGroup As DataTable
    ''' <summary>
    ''' Row i matches cboProductDept item i + 1, because item 0 is the "All Dept" entry.
    ''' </summary>
    Private dtProductDept As DataTable

    Private Const VIEWRECEIPT_ALLACCOUNT = 0
    Private Const VIEWRECEIPT_ACCOUNTA = 1
    Private Const VIEWRECEIPT_ACCOUNTB = 2

    ''' <summary>
    ''' Values follow the order of the items added to cboDisplayReportType, though the view handler
    ''' selects by literal index.
    ''' </summary>
    Private Const REPORTTYPE_SALEBYREPORT = 0
    Private Const REPORTTYPE_STOCKONLY = 1
    Private Const REPORTTYPE_SUMMARYSTOCKONLY = 2
    Private Const REPORTTYPE_SALEANDSTOCKONLY = 3

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        clsVariable = clsGlobalVariable

        ' Captions come from the language table before the form and its controls are resized.
        SetControlPropertyInForm()

        'Adjust Form for support multi screen resolution
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        ' Each group box is adjusted by its own call, and the list view's column widths are scaled
        ' separately.
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbSearchSaleDate)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbDisplaySaleReport)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwSaleByProduct)

    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click

        Me.Close()

    End Sub

    Private Sub InitialShopNameInCombo()

        ' Lists the shops this computer may access and refills the shop combo from those rows.
        dtShopName = clsVariable.clsReportSQL.ListAllAccessShop(clsVariable.reportConn, POSComputerID)

        Me.cboShopName.Items.Clear()

        reportShopIndex = -1
        For i As Integer = 0 To dtShopName.Rows.Count - 1

            Me.cboShopName.Items.Add(dtShopName.Rows(i)("ProductLevelName"))

        Next
        ' On an empty shop list nothing is selected, so the group combos stay unfilled and the
        ' view handler exits at once.
        If dtShopName.Rows.Count <> 0 Then
            Me.cboShopName.SelectedIndex = 0
        End If

        Me.cboDisplayReportType.Items.Clear()
        ' Item order matters: the view handler maps indexes 0 to 3 to a report type and a stock
        ' flag.
        Me.cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 34, "Sale By Product")) '0
        Me.cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 36, "Stock Only")) '1
        Me.cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 37, "Group All Stock Only")) '2
        Me.cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 54, "Sale + Non Sale")) '3
        Me.cboDisplayReportType.SelectedIndex = 0

    End Sub

    Private Sub xcmdViewReport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdViewReport.Click

        Dim groupCode As String
        Dim deptCode As String

        Dim showAllStock As Boolean = False
        Dim reportType As SaleByProductModule.SaleByProductViewReport

        Dim accountCode As String

        ' With no shop chosen, no report is built and the stored print values stay as they were.
        If Me.cboShopName.SelectedIndex < 0 Then
            Exit Sub
        End If

        'Keep for use to print report
        reportShopIndex = Me.cboShopName.SelectedIndex
        reportShopName = dtShopName.Rows(reportShopIndex)("ProductLevelName")
        ' AccountingCode may be null in the database, and a null is stored as an empty branch
        ' name.
        If Not IsDBNull(dtShopName.Rows(reportShopIndex)("AccountingCode")) Then
            reportBranchName = dtShopName.Rows(reportShopIndex)("AccountingCode")
        Else
            reportBranchName = ""
        End If

        ' Reversed dates are swapped. For example, a start of the 10th and an end of the 5th run
        ' the report from the 5th to the 10th. The pickers themselves keep their values.
        If dtpStartDate.Value > dtpEndDate.Value Then
            Me.reportStartDate = dtpEndDate.Value
            Me.reportEndDate = dtpStartDate.Value
        Else
            Me.reportStartDate = dtpStartDate.Value
            Me.reportEndDate = dtpEndDate.Value
        End If
        '--------------------------------------------------------------------------------------------------------------------
        accountCode = CStr(2) & ", " & CStr(11)
        '--------------------------------------------------------------------------------------------------------------------

        Select Case Me.cboDisplayReportType.SelectedIndex
            ' Indexes 1 and 2 both request StockOnly and differ only in showAllStock: True for
            ' "Stock Only", False for "Group All Stock Only".
            Case 0
                reportType = SaleByProductModule.SaleByProductViewReport.NormalSale
                showAllStock = False
            Case 1
                reportType = SaleByProductModule.SaleByProductViewReport.StockOnly
                showAllStock = True
            Case 2
                reportType = SaleByProductModule.SaleByProductViewReport.StockOnly
                showAllStock = False
            Case 3
                reportType = SaleByProductModule.SaleByProductViewReport.SaleAndStockOnly
                showAllStock = False
        End Select

        ' "All Group" clears both filters, so any department choice is ignored when no group is
        ' picked.
        If Me.cboProductGroup.SelectedIndex = 0 Then
            groupCode = ""
            deptCode = ""
        Else
            ' The combo index is shifted by one to skip the "All" entry. For example, combo index
            ' 3 reads group row 2.
            groupCode = dtProductGroup.Rows(Me.cboProductGroup.SelectedIndex - 1)("GroupID")
            If Me.cboProductDept.SelectedIndex = 0 Then 'กำหนดค่าที่แสดงในข้อมูลใน combobox
                deptCode = ""
            Else
                deptCode = dtProductDept.Rows(Me.cboProductDept.SelectedIndex - 1)("DeptID")
            End If
        End If


        ' Replaces the previous result with lines built from the selected shop's ProductLevelID,
        ' the ordered dates, the filters and the report type; the header label text is passed
        ' along.
        Me.saleByProductReportList = SaleByProductModule.CreateSaleByProductReportList(clsVariable, dtShopName.Rows(reportShopIndex)("ProductLevelID"), Me.reportStartDate, Me.reportEndDate, groupCode, deptCode, "", _
                False, reportType, showAllStock, True, Me.lblReportHeader.Text)

        DisplaySaleByProductListInListview()

    End Sub

    ''' <summary>
    ''' Turns each report line into one list view row, choosing the colour by line type. Line types
    ''' not named in the Select are skipped.
    ''' </summary>
    Private Sub DisplaySaleByProductListInListview()

        Dim saleByProductData As SaleByProductReport_Data

        Me.lvwSaleByProduct.Items.Clear()

        For index As Integer = 0 To Me.saleByProductReportList.Count - 1

            saleByProductData = Me.saleByProductReportList(index)

            Select Case saleByProductData.LineType
                ' Blank and rule lines become empty rows so the spacing of the report shows on
                ' screen.
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine, SaleByProductReport_Data.SaleByProductLineType.LineType_Line
                    InsertDataIntoListview("", "", "", False, False)
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_Data
                    InsertDataIntoListview(saleByProductData.LeftColumn, saleByProductData.CenterColumn, saleByProductData.RightColumn, False, False)
                ' All totals (overall, group and department) are shown in red.
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_Summary, SaleByProductReport_Data.SaleByProductLineType.LineType_GroupSummary, SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary
                    InsertDataIntoListview(saleByProductData.LeftColumn, saleByProductData.CenterColumn, saleByProductData.RightColumn, True, False)
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_AllStockOnlyPayTypeSummary
                    InsertDataIntoListview(saleByProductData.LeftColumn, saleByProductData.CenterColumn, saleByProductData.RightColumn, True, True)
                ' Group, department and pay-type header lines appear in the default colour.
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup, SaleByProductReport_Data.SaleByProductLineType.LineType_NewDept, SaleByProductReport_Data.SaleByProductLineType.LineType_NewStockOnlyPayType
                    InsertDataIntoListview(saleByProductData.LeftColumn, saleByProductData.CenterColumn, saleByProductData.RightColumn, False, False)
            End Select

        Next

        ' Printing is allowed only after a view that produced at least one row, so an empty result
        ' turns it off again.
        If Me.lvwSaleByProduct.Items.Count > 0 Then
            Me.xcmdPrintSaleByProduct.Enabled = True
        Else
            Me.xcmdPrintSaleByProduct.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Adds one row whose item text stays empty and whose three sub-items hold the left, centre and
    ''' right text. isForPayType only matters when isRedColor is True.
    ''' </summary>
    Private Sub InsertDataIntoListview(ByVal leftData As String, ByVal centerData As String, ByVal rightData As String, ByVal isRedColor As Boolean, ByVal isForPayType As Boolean)

        Dim lviSaleByProduct As ListViewItem
        lviSaleByProduct = New ListViewItem

        lviSaleByProduct.SubItems.Add(leftData) 'Colum 1
        lviSaleByProduct.SubItems.Add(centerData) 'Colum 2
        lviSaleByProduct.SubItems.Add(rightData) 'Colum 3

        If isRedColor Then
            If isForPayType Then 'Line Summary By payType (Cash, CreditCard, TB, GiftVoucher) Color Green 
                lviSaleByProduct.ForeColor = Color.Green
            Else 'Line All Summary or by Group Color Red
                lviSaleByProduct.ForeColor = Color.Red
            End If
        End If

        Me.lvwSaleByProduct.Items.Add(lviSaleByProduct)

    End Sub

    ''' <summary>
    ''' Handles the Load event of the frmSaleByProductReport control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub frmSaleByProductReport_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Both pickers use the shared date format string from clsUtilData.
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartDate.CustomFormat = clsUtilData.StringFormat_Date
        Me.dtpEndDate.CustomFormat = clsUtilData.StringFormat_Date

        ' Stays disabled until a view fills the list.
        Me.xcmdPrintSaleByProduct.Enabled = False

        ' Both dates start at the POS current date, so the first view covers a single day.
        Me.dtpStartDate.Value = POSCurrentDate
        Me.dtpEndDate.Value = POSCurrentDate

        ' An empty list is ready before any view is run.
        saleByProductReportList = New List(Of SaleByProductReport_Data)

        ' Runs last because selecting the first shop starts the group and department loading,
        ' which needs the report connection.
        InitialShopNameInCombo()

    End Sub


    ''' <summary>
    ''' Called from the constructor, before the resolution adjustments.
    ''' </summary>
    Private Sub SetControlPropertyInForm()

        SetTextInControl()
        SetFunctionButtonProperty()

    End Sub

    Private Sub SetTextInControl()
        ' Every caption comes from language section 42 by its item number.
        Me.lblStartDate.Text = POSLanguageFunction.GetLanguageText(42, 1, "วันที่ต้องการดู")
        Me.lblShopName.Text = POSLanguageFunction.GetLanguageText(42, 2, "ร้าน")
        Me.lblEndDate.Text = POSLanguageFunction.GetLanguageText(42, 3, "ถึง")
        Me.xcmdViewReport.Text = POSLanguageFunction.GetLanguageText(42, 4, "สร้างรายงาน")
        Me.xcmdPrintSaleByProduct.Text = POSLanguageFunction.GetLanguageText(42, 5, "สั่งพิมพ์")
        Me.xcmdClose.Text = POSLanguageFunction.GetLanguageText(42, 8, "ปิด")
        Me.grbDisplaySaleReport.Text = POSLanguageFunction.GetLanguageText(42, 6, "แสดงรายงาน")

        Me.Text = POSLanguageFunction.GetLanguageText(42, 7, "Sale By Product")


    End Sub

    Private Sub SetFunctionButtonProperty()

    End Sub


    ''' <summary>
    ''' Handles the Click event of the xcmdPrintSaleByProduct control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub xcmdPrintSaleByProduct_Click(sender As Object, e As EventArgs) Handles xcmdPrintSaleByProduct.Click

        ' Sends the values kept by the last view, not the current selections. Changing the shop or
        ' dates afterwards has no effect on printing until View is pressed again.
        SaleByProductModule.PrintSaleByProductReportToPrinter(clsVariable, Me.reportShopName, Me.reportBranchName, Me.reportStartDate, Me.reportEndDate, Me.saleByProductReportList)

    End Sub


    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cboShopName control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub cboShopName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboShopName.SelectedIndexChanged
        Dim masterShopID As Integer
        Dim orderBy As String

        ' The shop's ProductLevelID is the first ID used to look up product groups.
        masterShopID = dtShopName.Rows(cboShopName.SelectedIndex)("ProductLevelID") 'มาสเตอร์ไอดี
        orderBy = "ProductGroupOrdering, ProductGroupCode, ProductGroupName" 'หาค่าterm ordering

        dtProductGroup = POSDBSQLFront.POSProductSQL.ListProductGroup(clsVariable.reportDBUtil, clsVariable.reportConn, masterShopID, orderBy) 'ใช้คำสั่ง

        ' A shop with no groups of its own falls back to its master shop's groups. The second
        ' query runs only when the master ID differs, so a shop that is its own master keeps the
        ' empty table.
        If dtProductGroup.Rows.Count = 0 Then
            masterShopID = POSDBSQLFront.POSProductSQL.GetMasterShopID(clsVariable.reportDBUtil, clsVariable.reportConn, masterShopID)
            If masterShopID <> dtShopName.Rows(cboShopName.SelectedIndex)("ProductLevelID") Then
                dtProductGroup = POSDBSQLFront.POSProductSQL.ListProductGroup(clsVariable.reportDBUtil, clsVariable.reportConn, masterShopID, orderBy)
            End If
        End If

        cboProductGroup.Items.Clear()
        cboProductGroup.Items.Add("---- All Group ----")
        For i As Integer = 0 To dtProductGroup.Rows.Count - 1
            ' Each item reads "GroupCode:GroupName", for example "A1:Food", after the leading "All
            ' Group" entry.
            cboProductGroup.Items.Add(dtProductGroup.Rows(i)("GroupCode") & ":" & dtProductGroup.Rows(i)("GroupName"))
        Next
        ' Selecting "All Group" fires the group handler, which resets the department list.
        cboProductGroup.SelectedIndex = 0

    End Sub


    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cboProductGroup control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub cboProductGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProductGroup.SelectedIndexChanged
        Dim orderBy As String

        ' "All Group" gives an empty table, so the department combo holds only "All Dept".
        If cboProductGroup.SelectedIndex = 0 Then
            dtProductDept = New DataTable
        Else
            orderBy = "ProductDeptOrdering, ProductDeptCode, ProductDeptName" 'หาค่าterm ordering

            ' Departments are loaded for the selected group's GroupID, found through the same
            ' one-off index shift.
            dtProductDept = POSDBSQLFront.POSProductSQL.ListProductDept(clsVariable.reportDBUtil, clsVariable.reportConn, dtProductGroup.Rows(cboProductGroup.SelectedIndex - 1)("GroupID"), orderBy)
        End If

        ' เติม deptcode ในคอมบรีค่า
        cboProductDept.Items.Clear()
        cboProductDept.Items.Add("---- All Dept ----")
        For i As Integer = 0 To dtProductDept.Rows.Count - 1
            cboProductDept.Items.Add(dtProductDept.Rows(i)("DeptCode") & ":" & dtProductDept.Rows(i)("DeptName"))
        Next
        ' Each group change resets the department filter to "All Dept".
        cboProductDept.SelectedIndex = 0

    End Sub

End Class
