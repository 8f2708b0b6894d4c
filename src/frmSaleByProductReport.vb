' A report form where the user picks a shop, a date range, a receipt account and a report type,
' then views sales by product. On load it fills the combos and sets the dates to the POS current
' date. Clicking view reads those choices and calls CreateSaleByProductReportList to build a list
' of typed report lines. That list is drawn into the list view, one row per recognised line type.
' The list and the shop, branch and date fields set at view time are shared with print, so the
' print button is enabled only after a view produces rows.
Imports POSTypeClass
Imports FrontUtil

Friend Class frmSaleByProductReport
    Inherits System.Windows.Forms.Form

    Private clsVariable As ClassGlobalVariable
    'Set Const Variable

    Private Const FORM_WIDTH As Integer = 768
    Private Const FORM_HEIGHT As Integer = 736
    Private saleByProductReportList As List(Of SaleByProductReport_Data)
    Private reportShopName As String
    Private reportBranchName As String
    Private reportShopIndex As Integer
    Private reportStartDate As Date
    Private reportEndDate As Date
    Private dtShopName As DataTable
    Private Const VIEWRECEIPT_ALLACCOUNT As Integer = 0
    Private Const VIEWRECEIPT_ACCOUNTA As Integer = 1
    Private Const VIEWRECEIPT_ACCOUNTB As Integer = 2
    Private Const REPORTTYPE_SALEBYREPORT As Integer = 0
    Private Const REPORTTYPE_STOCKONLY As Integer = 1
    Private Const REPORTTYPE_SUMMARYSTOCKONLY As Integer = 2


    ''' <summary>
    ''' Control texts are set right after InitializeComponent. The form and its groups are then
    ''' resized for the screen resolution, starting from the 768 by 736 base size.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.clsVariable = clsGlobalVariable
        'Add any initialization after the InitializeComponent() call
        SetControlPropertyInForm()


        Dim formSize As New Size(FORM_WIDTH, FORM_HEIGHT)
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(formSize)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbSearchSaleDate)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbDisplaySaleReport)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwSaleByProduct)

    End Sub

    ''' <summary>
    ''' The item order must follow the VIEWRECEIPT constants, because the view handler maps
    ''' SelectedIndex to an account code. On a POS without two receipt accounts there is only the
    ''' first item and the combo is hidden. Index 0 is then always chosen, which gives an empty
    ''' account code.
    ''' </summary>
    Private Sub InitViewReceiptDocType()
        cboViewReceiptDocType.Items.Clear()
        If clsUtilData.POSHas2ReceiptAccount = False Then
            cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 10, "ทุกบัญชี"))
            cboViewReceiptDocType.Visible = False
        Else
            cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 10, "ทุกบัญชี"))
            cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 11, "บัญชี A"))
            cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 12, "บัญชี B"))
            cboViewReceiptDocType.Visible = True
        End If
        cboViewReceiptDocType.SelectedIndex = 0
    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Combo positions match row positions in dtShopName, and the view handler relies on this to
    ''' read ProductLevelName, AccountingCode and ProductLevelID. If no shop rows come back, nothing
    ''' is selected and SelectedIndex stays -1, so viewing does nothing. The report type items must
    ''' stay in the 0, 1, 2 order that the view handler switches on.
    ''' </summary>
    Private Sub InitialShopNameInCombo()
        dtShopName = clsVariable.clsReportSQL.ListAllAccessShop(clsVariable.reportConn, clsUtilData.POSComputerID)

        cboShopName.Items.Clear()
        reportShopIndex = -1
        For i As Integer = 0 To dtShopName.Rows.Count - 1
            cboShopName.Items.Add(dtShopName.Rows(i)("ProductLevelName"))
        Next
        If dtShopName.Rows.Count <> 0 Then
            cboShopName.SelectedIndex = 0
        End If
        'Init Report Type
        cboDisplayReportType.Items.Clear()
        cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 34, "Sale By Product"))
        cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 36, "Stock Only"))
        cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 37, "Group All Stock Only"))
        cboDisplayReportType.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Captures the chosen shop, branch and dates into form fields so that print uses the same
    ''' values, then rebuilds and redraws the report list.
    ''' </summary>
    Private Sub xcmdViewReport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdViewReport.Click
        Dim receiptAccountCode As String


        Dim reportType As SaleByProductModule.SaleByProductViewReport
        Dim showStockOnly As Boolean

        'Set ReportShopName
        reportShopIndex = Me.cboShopName.SelectedIndex
        ' No shop selected, so no report is built and the previous list and list view stay as they
        ' were.
        If reportShopIndex < 0 Then Exit Sub
        reportShopName = CStr(dtShopName.Rows(reportShopIndex)("ProductLevelName"))

        'Find ReportBranchName
        If Not IsDBNull(dtShopName.Rows(reportShopIndex)("AccountingCode")) Then
            reportBranchName = CStr(dtShopName.Rows(reportShopIndex)("AccountingCode"))
        Else
            reportBranchName = ""
        End If

        'Set ReportStart And End Date
        If dtpStartDate.Value > dtpEndDate.Value Then
            reportStartDate = dtpEndDate.Value
            reportEndDate = dtpStartDate.Value
        Else
            reportStartDate = dtpStartDate.Value
            reportEndDate = dtpEndDate.Value
        End If

        ' Index 1 passes account code "8", index 2 passes "4", and all-accounts or any other index
        ' passes an empty code.
        Select Case Me.cboViewReceiptDocType.SelectedIndex
            Case VIEWRECEIPT_ACCOUNTA : receiptAccountCode = CStr(8)
            Case VIEWRECEIPT_ACCOUNTB : receiptAccountCode = CStr(4)
            Case Else : receiptAccountCode = ""
        End Select

        ' Items 1 and 2 both ask for the StockOnly report and differ only in the showStockOnly
        ' flag passed to the list builder.
        Select Case Me.cboDisplayReportType.SelectedIndex
            Case 0
                reportType = SaleByProductModule.SaleByProductViewReport.NormalSale : showStockOnly = False
            Case 1
                reportType = SaleByProductModule.SaleByProductViewReport.StockOnly : showStockOnly = True
            Case 2
                reportType = SaleByProductModule.SaleByProductViewReport.StockOnly : showStockOnly = False
        End Select

        'Create Sale By Product ReportList
        saleByProductReportList = CreateSaleByProductReportList(Me.clsVariable, CInt(dtShopName.Rows(reportShopIndex)("ProductLevelID")), reportStartDate, reportEndDate, "", _
                                                                "", receiptAccountCode, Me.chkGroupByProductDept.Checked, reportType, showStockOnly, False, lblReportHeader.Text)
        DisplaySaleByProductListInListview()
    End Sub

    ''' <summary>
    ''' Rebuilds the list view from scratch. Line types not named in the Select Case add no row. The
    ''' print button follows whether any row was added, so an empty result disables printing.
    ''' </summary>
    Private Sub DisplaySaleByProductListInListview()
        Dim reportData As SaleByProductReport_Data
        lvwSaleByProduct.Items.Clear()
        For i As Integer = 0 To saleByProductReportList.Count - 1
            reportData = saleByProductReportList.Item(i)
            Select Case reportData.LineType
                ' Blank and separator lines are shown as empty rows.
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine, SaleByProductReport_Data.SaleByProductLineType.LineType_Line
                    InsertDataIntoListview("", "", "", False, False)

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_NewStockOnlyPayType
                    InsertDataIntoListview(reportData.LeftColumn, reportData.CenterColumn, reportData.RightColumn, False, False)

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_Summary, _
                     SaleByProductReport_Data.SaleByProductLineType.LineType_GroupSummary, SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary
                    ' Summary and subtotal rows are drawn in red. LineType_AllStockOnlyPayTypeSummary passes
                    ' isForPayType and is drawn in green instead.
                    InsertDataIntoListview(reportData.LeftColumn, reportData.CenterColumn, reportData.RightColumn, True, False)

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_AllStockOnlyPayTypeSummary
                    InsertDataIntoListview(reportData.LeftColumn, reportData.CenterColumn, reportData.RightColumn, True, True)

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_Data, SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup, SaleByProductReport_Data.SaleByProductLineType.LineType_NewDept
                    InsertDataIntoListview(reportData.LeftColumn, reportData.CenterColumn, reportData.RightColumn, False, False)

            End Select
        Next
        If lvwSaleByProduct.Items.Count > 0 Then
            xcmdPrintSaleByProduct.Enabled = True
        Else
            xcmdPrintSaleByProduct.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The new item's own text stays empty, so the three values go into the sub-item columns after
    ''' it. isForPayType only matters when isRedColor is True; otherwise the row keeps the default
    ''' color.
    ''' </summary>
    Private Sub InsertDataIntoListview(ByVal leftData As String, ByVal centerData As String, ByVal rightData As String, ByVal isRedColor As Boolean, ByVal isForPayType As Boolean)
        Dim objItems As ListViewItem = New ListViewItem

        objItems.SubItems.Add(leftData)
        objItems.SubItems.Add(centerData)
        objItems.SubItems.Add(rightData)

        If isRedColor = True Then
            If isForPayType = True Then
                objItems.ForeColor = Color.Green
            Else
                objItems.ForeColor = Color.Red
            End If
        End If

        lvwSaleByProduct.Items.Add(objItems)

    End Sub

    ''' <summary>
    ''' Both pickers show dates in the shared POS date format and start at the POS current date.
    ''' Printing stays disabled until a view produces rows.
    ''' </summary>
    Private Sub frmSaleByProductReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpStartDate.Format = DateTimePickerFormat.Custom
        dtpEndDate.Format = DateTimePickerFormat.Custom
        dtpStartDate.CustomFormat = clsUtilData.StringFormat_Date
        dtpEndDate.CustomFormat = clsUtilData.StringFormat_Date
        Me.xcmdPrintSaleByProduct.Enabled = False

        dtpStartDate.Value = clsUtilData.POSCurrentDate
        dtpEndDate.Value = clsUtilData.POSCurrentDate

        ' The report list starts empty so it exists before any view.
        saleByProductReportList = New List(Of SaleByProductReport_Data)
        InitialShopNameInCombo()

        InitViewReceiptDocType()

        ' Group by dept starts checked only when the main system company value is 2; the user can
        ' still change it before viewing.
        If clsUtilData.POSMainSystemCompany = CType(2, MainSystemForCompany) Then
            chkGroupByProductDept.Checked = True
        Else
            chkGroupByProductDept.Checked = False
        End If
    End Sub

    Private Sub SetControlPropertyInForm()
        SetTextInControl()
        SetFunctionButtonProperty()
    End Sub

    Private Sub SetTextInControl()
        lblStartDate.Text = POSLanguageFunction.GetLanguageText(42, 1, "วันที่ต้องการดู")
        lblShopName.Text = POSLanguageFunction.GetLanguageText(42, 2, "ร้าน")
        lblEndDate.Text = POSLanguageFunction.GetLanguageText(42, 3, "ถึง")
        chkGroupByProductDept.Text = POSLanguageFunction.GetLanguageText(42, 33, "Group By Dept")
        xcmdViewReport.Text = POSLanguageFunction.GetLanguageText(42, 4, "สร้างรายงาน")
        xcmdPrintSaleByProduct.Text = POSLanguageFunction.GetLanguageText(42, 5, "สั่งพิมพ์")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(42, 8, "ปิด")
        grbDisplaySaleReport.Text = POSLanguageFunction.GetLanguageText(42, 6, "แสดงรายงาน")
        Me.Text = POSLanguageFunction.GetLanguageText(42, 7, "Sale By Product")
    End Sub

    Private Sub SetFunctionButtonProperty()
    End Sub

    ''' <summary>
    ''' Prints the list from the last view using the shop, branch and dates captured then. Changing
    ''' the controls afterwards has no effect until view is clicked again.
    ''' </summary>
    Private Sub xcmdPrintSaleByProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintSaleByProduct.Click
        PrintSaleByProductReportToPrinter(Me.clsVariable, Me.reportShopName, Me.reportBranchName, Me.reportStartDate, Me.reportEndDate, saleByProductReportList)
    End Sub

End Class
