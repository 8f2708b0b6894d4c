' A Windows form that builds, shows and prints a report of products from deposit transactions for
' one shop and date range. Loading the form sets both date pickers to the current POS date and
' fills the shop, report-type and date-type combos. The view button copies these choices into form
' fields, gets a list of typed report lines from ProductFromDepositReportModule, and draws them in
' the list view. Print is enabled only when that list view has rows. Printing reuses the shop,
' dates, grouping and list saved by the last view, but reads the print-by-customer box at print
' time.
Imports FrontUtil

Partial Friend Class frmDisplayProductFromDepositTransactiont
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared settings passed in by the caller: supplies the report connection and SQL helper for
    ''' the shop query, and is handed on to the report module.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Base form size, before it is scaled to the screen resolution in the constructor.
    ''' </summary>
    Const FORM_WIDTH = 768
    Const FORM_HEIGHT = 736

    ''' <summary>
    ''' Holds the lines from the last view; Load sets it to an empty list so drawing and printing
    ''' never see Nothing.
    ''' </summary>
    Private productFromDepositReportList As List(Of ProductFromDepositTransaction_Data)

    ''' <summary>
    ''' The fields below are a snapshot taken by the view button, so printing matches what was shown
    ''' even if the controls change afterwards.
    ''' </summary>
    Private reportShopName As String
    Private reportBranchName As String
    Private reportShopIndex As Integer
    Private reportStartDate As Date
    Private reportEndDate As Date
    Private reportViewByEachCustomer As Boolean

    ''' <summary>
    ''' Shop rows from ListAllAccessShop; a combo index equals a row index here, which the view
    ''' button relies on.
    ''' </summary>
    Private dtShopName As DataTable

    ''' <summary>
    ''' These values must match the order of items added to cboDisplayFromDateType.
    ''' </summary>
    Const VIEWDATE_PICKUPDATE = 0
    Const VIEWDATE_DEPOSITDATE = 1

    ''' <summary>
    ''' These values must match the order of items added to cboDisplayReportType.
    ''' </summary>
    Const REPORTTYPE_GROUPBYPRODUCT = 0
    Const REPORTTYPE_GROUPBYCUSTOMER = 1

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        clsVariable = clsGlobalVariable

        ' Runs after InitializeComponent because it sets text on controls that the designer
        ' creates.
        SetControlPropertyInForm()

        'Adjust Form And Control
        Dim FormSizeBeforeAdjust As New Size(FORM_WIDTH, FORM_HEIGHT)
        ' Scales the form first, then the controls inside the form, the two group boxes and the
        ' list view columns.
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(FormSizeBeforeAdjust)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbSearchSaleDate)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbDisplaySaleReport)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwProductFromDeposit)
    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub


    Private Sub InitialShopNameInCombo()

        dtShopName = clsVariable.clsReportSQL.ListAllAccessShop(clsVariable.reportConn, clsUtilData.POSComputerID)

        Me.cboShopName.Items.Clear()
        ' Resets the index so a stale index from an earlier fill is never used.
        reportShopIndex = -1

        For i As Integer = 0 To dtShopName.Rows.Count - 1
            Me.cboShopName.Items.Add(dtShopName.Rows(i)("ProductLevelName"))
        Next

        ' With no shops the combo keeps no selection, and the view button then exits at once.
        If dtShopName.Rows.Count <> 0 Then
            Me.cboShopName.SelectedIndex = 0
        End If

        Me.cboDisplayReportType.Items.Clear()
        Me.cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(59, 10, "สรุปสินค้าทั้งหมด"))
        Me.cboDisplayReportType.Items.Add(POSLanguageFunction.GetLanguageText(59, 11, "สรุปสินค้าตามลูกค้า"))
        ' Index 0 is group-by-product; setting it fires SelectedIndexChanged, which hides the
        ' print-by-customer box.
        Me.cboDisplayReportType.SelectedIndex = 0

        Me.cboDisplayFromDateType.Items.Clear()
        Me.cboDisplayFromDateType.Items.Add(POSLanguageFunction.GetLanguageText(59, 12, "ตามวันที่มารับของ"))
        Me.cboDisplayFromDateType.Items.Add(POSLanguageFunction.GetLanguageText(59, 13, "ตามวันที่ทำการมัดจำ"))
        Me.cboDisplayFromDateType.SelectedIndex = 0

    End Sub

    Private Sub xcmdViewReport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdViewReport.Click
        ' No shop selected means no row to read, so nothing is built.
        If Me.cboShopName.SelectedIndex < 0 Then
            Exit Sub
        End If
        reportShopIndex = Me.cboShopName.SelectedIndex
        reportShopName = dtShopName.Rows(reportShopIndex)("ProductLevelName")

        ' A null AccountingCode becomes an empty branch name.
        If IsDBNull(dtShopName.Rows(reportShopIndex)("AccountingCode")) = False Then
            reportBranchName = dtShopName.Rows(reportShopIndex)("AccountingCode")
        Else
            reportBranchName = ""
        End If

        ' Swaps reversed dates, e.g. start 10th and end 5th gives a range of 5th to 10th.
        If dtpStartDate.Value > dtpEndDate.Value Then
            reportStartDate = dtpEndDate.Value
            reportEndDate = dtpStartDate.Value
        Else
            reportStartDate = dtpStartDate.Value
            reportEndDate = dtpEndDate.Value
        End If


        Select Case cboDisplayReportType.SelectedIndex
            Case REPORTTYPE_GROUPBYCUSTOMER
                reportViewByEachCustomer = True
            Case REPORTTYPE_GROUPBYPRODUCT
                reportViewByEachCustomer = False
        End Select

        Dim isViewRecordByPickupDate As Boolean

        Select Case cboDisplayFromDateType.SelectedIndex
            Case VIEWDATE_DEPOSITDATE
                isViewRecordByPickupDate = False
            Case VIEWDATE_PICKUPDATE
                isViewRecordByPickupDate = True
        End Select

        ' Passes ProductLevelID from the same row as the chosen shop name, plus the header label
        ' text.
        productFromDepositReportList = ProductFromDepositReportModule.CreateProductFromDepositTransactionReportList( _
         clsVariable, _
         dtShopName.Rows(reportShopIndex)("ProductLevelID"), _
         reportStartDate, _
         reportEndDate, _
         isViewRecordByPickupDate, _
         reportViewByEachCustomer, _
         chkIncludeFinishDepositStatus.Checked, _
         lblReportHeader.Text)

        DisplayProductFromDepositListInListview()

    End Sub

    Private Sub DisplayProductFromDepositListInListview()

        Me.lvwProductFromDeposit.Items.Clear()

        ' Each line type maps to one row; a line type not listed in the Select adds no row.
        For i As Integer = 0 To productFromDepositReportList.Count - 1
            With productFromDepositReportList(i)
                Select Case .LineType
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_BlankLine, _
                     ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Line
                        ' Blank and separator lines show as blank rows on screen.
                        InsertDataIntoListview("", "", "", False)
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_Data
                        InsertDataIntoListview(.LeftColumn, .CenterColumn, .RightColumn, False)
                    ' Headings for a new date or a new deposit transaction are shown in red.
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDate, _
                     ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDepositTransaction
                        ' Date and customer headings are shown in red.
                        InsertDataIntoListview(.LeftColumn, .CenterColumn, .RightColumn, True)
                    Case ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_DepositTransaction, _
                    ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewGroup, ProductFromDepositTransaction_Data.ProductDepositLineType.LineType_NewDept
                        InsertDataIntoListview(.LeftColumn, .CenterColumn, .RightColumn, False)
                End Select
            End With
        Next

        ' Print needs rows, so an empty result disables it again.
        If Me.lvwProductFromDeposit.Items.Count > 0 Then
            Me.xcmdPrintReport.Enabled = True
        Else
            Me.xcmdPrintReport.Enabled = False
        End If

    End Sub

    Private Sub InsertDataIntoListview(ByVal leftData As String, ByVal centerData As String, ByVal rightData As String, ByVal isRedColor As Boolean)
        ' The item's own text is the first column and stays empty, so the three values fill the
        ' second to fourth columns.
        Dim lviewItem As New ListViewItem
        lviewItem.SubItems.Add(leftData)
        lviewItem.SubItems.Add(centerData)
        lviewItem.SubItems.Add(rightData)
        If isRedColor = True Then
            lviewItem.ForeColor = Color.Red
        End If
        Me.lvwProductFromDeposit.Items.Add(lviewItem)
    End Sub

    Private Sub frmDisplayProductFromDepositTransaction_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.dtpStartDate.Format = DateTimePickerFormat.Custom
        Me.dtpEndDate.Format = DateTimePickerFormat.Custom

        Me.dtpStartDate.CustomFormat = clsUtilData.StringFormat_Date
        Me.dtpEndDate.CustomFormat = clsUtilData.StringFormat_Date

        ' Print stays off until a report has been viewed.
        xcmdPrintReport.Enabled = False
        Me.dtpStartDate.Value = clsUtilData.POSCurrentDate
        Me.dtpEndDate.Value = clsUtilData.POSCurrentDate

        ' Checked by default, though visible only when grouping by customer is chosen.
        chkPrintByEachCustomer.Checked = True

        ' Created before the combos are filled.
        productFromDepositReportList = New List(Of ProductFromDepositTransaction_Data)

        InitialShopNameInCombo()

        ' Finished deposits are included by default.
        chkIncludeFinishDepositStatus.Checked = True

    End Sub

    Private Sub SetControlPropertyInForm()
        SetTextInControl()
        SetFunctionButtonProperty()
    End Sub

    Private Sub SetTextInControl()
        lblStartDate.Text = POSLanguageFunction.GetLanguageText(59, 1, "วันที่ต้องการดู")
        lblShopName.Text = POSLanguageFunction.GetLanguageText(59, 2, "ร้าน")
        lblEndDate.Text = POSLanguageFunction.GetLanguageText(59, 3, "ถึง")
        chkIncludeFinishDepositStatus.Text = POSLanguageFunction.GetLanguageText(59, 4, "รวมรายการมัดจำที่รับของเรียบร้อยแล้ว")

        chkPrintByEachCustomer.Text = POSLanguageFunction.GetLanguageText(59, 16, "แยกตามลูกค้า")

        xcmdViewReport.Text = POSLanguageFunction.GetLanguageText(59, 5, "สร้างรายงาน")
        xcmdPrintReport.Text = POSLanguageFunction.GetLanguageText(59, 6, "สั่งพิมพ์")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(59, 8, "ปิด")

        grbDisplaySaleReport.Text = POSLanguageFunction.GetLanguageText(59, 7, "แสดงรายงาน")
        Me.Text = POSLanguageFunction.GetLanguageText(59, 9, "รายงานแสดงรายการจากการมัดจำ")
    End Sub

    Private Sub SetFunctionButtonProperty()

    End Sub

    Private Sub xcmdPrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintReport.Click
        ' Uses the snapshot fields and list from the last view, so a report must be viewed before
        ' printing.
        ProductFromDepositReportModule.PrintProductFromDepositReportToPrinter(clsVariable, _
         reportShopName, reportBranchName, reportViewByEachCustomer, chkPrintByEachCustomer.Checked, reportStartDate, reportEndDate, productFromDepositReportList)
    End Sub

    Private Sub cboDisplayReportType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDisplayReportType.SelectedIndexChanged
        ' The print-by-customer choice applies only to the group-by-customer report, so the box is
        ' shown only for that type.
        If cboDisplayReportType.SelectedIndex = REPORTTYPE_GROUPBYCUSTOMER Then
            chkPrintByEachCustomer.Visible = True
        Else
            chkPrintByEachCustomer.Visible = False
        End If
    End Sub

End Class
