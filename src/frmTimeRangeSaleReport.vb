Imports FrontUtil
Imports FrontUtil.POSLanguageFunction
Imports clsAdjustFormAndControl


''' <summary>
''' Builds a sale report grouped by time range for one shop and date range, shows it in a list and
''' prints it.
''' </summary>
Friend Class frmTimeRangeSaleReport

    ' ClassGlobalVariable
    Private clsVariable As ClassGlobalVariable

    ' กำหนดขนาดความกว้าง ความสูง ของหน้าจอ
    Private Const FORM_WIDTH As Integer = 768
    Private Const FORM_HEIGHT As Integer = 736

    ''' <summary>
    ''' Replaced on every view and read by both the list display and printing.
    ''' </summary>
    Private timeRangeReportList As List(Of TimeRangeSaleReport_Data)

    Private reportShopName As String
    Private reportBranchName As String
    Private reportShopIndex As Integer
    Private reportStartDate As Date
    Private reportEndDate As Date

    Private dtShopName As DataTable

    Private Const REPORTTYPE_SALEBYREPORT As Integer = 0
    Private Const REPORTTYPE_STOCKONLY As Integer = 1
    Private Const REPORTTYPE_COMBINESALEANDSTOCKONLY As Integer = 2

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' set ค่าตัวแปร clsVariable ที่รับมากำหนดค่าให้กับตัวแปรที่ global
        clsVariable = clsGlobalVariable

        ' set properties of control in form
        SetControlPropertyInForm()

        ' ปรับขนาด form ขนาดหน้าจอ โดยจะ map กับขนาดที่กำหนดไว้ตอนสร้าง
        Dim newSize As New Size(FORM_WIDTH, FORM_HEIGHT)
        ' Scales the 768 x 736 base size to the user's screen resolution.
        Me.Size = AdjustForm.AdjustSizeByScreenResolution(newSize)

        ' ปรับขนาดของ control ต่างๆ ให้เหมาะสมกับความละเอียดของจอภาพผู้ใช้
        AdjustForm.AdjustControlByScreenResolution(Me)
        AdjustForm.AdjustControlByScreenResolution(grbSearchSaleDate)
        AdjustForm.AdjustControlByScreenResolution(grbDisplaySaleReport)

        ' fixed column ความกว้าง ของ listview
        AdjustForm.AdjustColumnInListviewByScreenResolution(lvwTimeRangeSaleReport)

    End Sub

    ' ปุ่มปิด
    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    Private Sub InitialShopNameInCombo()
        ' get all shop
        dtShopName = clsVariable.clsReportSQL.ListAllAccessShop(clsVariable.reportConn, clsUtilData.POSComputerID)

        ' clear combobox
        Me.cboShopName.Items.Clear()
        ' Stays -1 until a report is viewed.
        reportShopIndex = -1

        ' add shop name into combobox
        For mCount As Integer = 0 To dtShopName.Rows.Count - 1
            ' Shops are added in dtShopName row order, so a combo SelectedIndex is also the row
            ' index into dtShopName when viewing.
            cboShopName.Items.Add(dtShopName.Rows(mCount).Item("ProductLevelName"))
        Next

        If dtShopName.Rows.Count <> 0 Then
            cboShopName.SelectedIndex = 0
        End If

        ' set report type combobox
        cboDisplayReportType.Items.Clear()
        Dim reportDisplayingForm As Integer = FrontReportModule.ReportFormForDisplay(clsVariable)
        If reportDisplayingForm = 8 Then
            ' confirm bill
            cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 55, "Sale"))
            cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 56, "Non Sale"))
            cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 54, "Sale + Non Sale"))
        Else
            ' sale report
            cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 34, "Sale By Product"))
            cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(42, 36, "Stock Only"))
        End If

        ' set default value of reporty type
        cboDisplayReportType.SelectedIndex = 0

    End Sub

    Private Sub xcmdViewReport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdViewReport.Click

        ' get data from shop name combo 
        If cboShopName.SelectedIndex < 0 Then Exit Sub
        reportShopIndex = cboShopName.SelectedIndex
        ' Uses the combo index directly as the dtShopName row index, which relies on the combo and
        ' the table keeping the same order.
        reportShopName = dtShopName.Rows(reportShopIndex).Item("ProductLevelName")
        ' AccountingCode can be DBNull; the branch name then prints as an empty string.
        If IsDBNull(dtShopName.Rows(reportShopIndex).Item("AccountingCode")) = False Then
            reportBranchName = dtShopName.Rows(reportShopIndex).Item("AccountingCode")
        Else
            reportBranchName = ""
        End If

        ' start date, end date
        If dtpStartDate.Value > dtpEndDate.Value Then
            reportStartDate = dtpEndDate.Value
            reportEndDate = dtpStartDate.Value
        Else
            reportStartDate = dtpStartDate.Value
            reportEndDate = dtpEndDate.Value
        End If

        ' get report display type
        Dim reportViewType As TimeRangeSaleReportModule.TimeRangeViewReport

        ' get display report type
        Select Case cboDisplayReportType.SelectedIndex
            ' The constants are combo positions, not report ids, so they must follow the order
            ' items are added in InitialShopNameInCombo. Index 2 exists only in the three-item
            ' list.
            Case REPORTTYPE_SALEBYREPORT
                reportViewType = TimeRangeSaleReportModule.TimeRangeViewReport.Sale
            Case REPORTTYPE_STOCKONLY
                reportViewType = TimeRangeSaleReportModule.TimeRangeViewReport.StockOnly
            Case REPORTTYPE_COMBINESALEANDSTOCKONLY
                reportViewType = TimeRangeSaleReportModule.TimeRangeViewReport.SaleAndStockOnly
            ' Any other index, including -1 with nothing selected, falls back to a sale report.
            Case Else
                reportViewType = TimeRangeSaleReportModule.TimeRangeViewReport.Sale
        End Select

        ' create report list
        Me.timeRangeReportList = TimeRangeSaleReportModule.CreateTimeRangeSaleReportList(clsVariable, CInt(dtShopName.Rows(reportShopIndex).Item("ProductLevelID")), reportStartDate, reportEndDate, _
                                                                                        "", reportViewType, Me.lblReportHeader.Text)

        ' create report and display in listview
        Call DisplayTimeRageSaleReportListInListview()

    End Sub

    Private Sub DisplayTimeRageSaleReportListInListview()

        ' clear listview
        lvwTimeRangeSaleReport.Items.Clear()

        ' display sale report
        For i As Integer = 0 To timeRangeReportList.Count - 1
            ' get report data
            With timeRangeReportList(i)
                Select Case .LineType
                    Case TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_BlankLine, TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_Line    ' empty line
                        Call InsertDataIntoListview("", "", "", False)
                    Case TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_AveragePerBill, TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_AveragePerCustomer
                        Call InsertDataIntoListview(.LeftColumn, .CenterColumn, .RightColumn, False)
                    Case TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_SaleSummary
                        Call InsertDataIntoListview(.LeftColumn, "", .RightColumn, False)
                    Case TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_TimeRange
                        ' The time range text is shown in the Detail column in red, with the number
                        ' columns left blank.
                        Call InsertDataIntoListview(.CenterColumn, "", "", True)
                End Select
            End With

        Next

        ' check print button
        If lvwTimeRangeSaleReport.Items.Count > 0 Then
            xcmdPrintSaleByProduct.Enabled = True
        Else
            xcmdPrintSaleByProduct.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' A new ListViewItem's own text fills the first, unlabelled column, so the three subitems land
    ''' in Detail, Amount and TotalPrice.
    ''' </summary>
    Private Sub InsertDataIntoListview(ByVal leftData As String, ByVal centerData As String, ByVal rightData As String, ByVal isRedColor As Boolean)

        ' Create a new ListViewItem object.
        Dim lvwItem As New ListViewItem

        ' Add text to the subitems. The number of subitems must correspond
        ' to the number of columns specified in the details view of the listview.
        ' left column
        lvwItem.SubItems.Add(leftData)
        ' center column
        lvwItem.SubItems.Add(centerData)
        ' right column
        lvwItem.SubItems.Add(rightData)
        ' change record color
        If isRedColor = True Then
            lvwItem.ForeColor = Color.Red
        End If
        lvwTimeRangeSaleReport.Items.Add(lvwItem)


    End Sub

    Private Sub frmTimeRangeSaleProductReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' set display date format
        dtpStartDate.Format = DateTimePickerFormat.Custom
        dtpEndDate.Format = DateTimePickerFormat.Custom
        dtpStartDate.CustomFormat = clsUtilData.StringFormat_Date
        dtpEndDate.CustomFormat = clsUtilData.StringFormat_Date

        ' set print button
        xcmdPrintSaleByProduct.Enabled = False

        ' set date
        dtpStartDate.Value = clsUtilData.POSCurrentDate
        dtpEndDate.Value = clsUtilData.POSCurrentDate

        ' initial object
        timeRangeReportList = New List(Of TimeRangeSaleReport_Data)

        ' check time range setting table
        clsVariable.clsOrderDetailSQL.CheckTimeRangeSettingTable(clsVariable.reportConn)

        ' get shop name in combo
        Call InitialShopNameInCombo()

    End Sub

    Private Sub SetControlPropertyInForm()

        ' set text in control
        Call SetTextInControl()

        ' set property in function button
        Call SetFunctionButtonProperty()

    End Sub

    Private Sub SetTextInControl()

        ' set text in label
        lblStartDate.Text = GetLanguageText(42, 1, "วันที่ต้องการดู")
        lblShopName.Text = GetLanguageText(42, 2, "ร้าน")
        lblEndDate.Text = GetLanguageText(42, 3, "ถึง")

        ' set text in command button
        xcmdViewReport.Text = GetLanguageText(42, 4, "สร้างรายงาน")
        xcmdPrintSaleByProduct.Text = GetLanguageText(42, 5, "สั่งพิมพ์")
        xcmdClose.Text = GetLanguageText(42, 8, "ปิด")

        ' set text in Group box
        grbDisplaySaleReport.Text = GetLanguageText(42, 6, "แสดงรายงาน")

        ' set title
        Me.Text = GetLanguageText(42, 38, "Sale Report By Time Range")

    End Sub

    Private Sub SetFunctionButtonProperty()

    End Sub

    ''' <summary>
    ''' Prints the list and the shop, branch and dates captured at the last view, not the current
    ''' screen selections.
    ''' </summary>
    Private Sub xcmdPrintSaleByProduct_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdPrintSaleByProduct.Click

        ' print time range list
        Call TimeRangeSaleReportModule.PrintTimeRangeReportToPrinter(clsVariable, reportShopName, reportBranchName, reportStartDate, reportEndDate, timeRangeReportList)

    End Sub

    Private Sub cmdSetTimeRange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSetTimeRange.Click

        Dim setTime_form As New frmSetTimeRangeForReport(clsVariable)
        ' Modal; edited ranges take effect only when the report is viewed again, and the list on
        ' screen is not refreshed.
        setTime_form.ShowDialog()

    End Sub
End Class
