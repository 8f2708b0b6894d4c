''' <summary>
''' A Windows form that lets the user pick a shop, a computer and a date range, builds an X or Z
''' reading report through SaleXZReportModule, lists its lines in a list view and can send them to
''' the printer. On load the shop combo is filled, and each shop selection reloads the computer
''' combo, whose first entry stands for all computers. Clicking view copies the selections into the
''' report fields and rebuilds saleXZReportList, and printing reuses those same fields and that
''' list. The print button is enabled only while the list view holds rows. The report type is fixed
''' at construction and also chooses the window title.
''' </summary>
Friend Class frmSaleStaticXZReport
    Inherits System.Windows.Forms.Form
    Dim clsVariable As ClassGlobalVariable
    ''' <summary>
    ''' Base size in pixels, scaled to the screen resolution in the constructor.
    ''' </summary>
    Const FORM_WIDTH As Integer = 768
    Const FORM_HEIGHT As Integer = 736

    ''' <summary>
    ''' Rebuilt on each view and sent as is to the printer, so printing reflects the last view
    ''' rather than the current control values.
    ''' </summary>
    Private saleXZReportList As List(Of SaleByProductReport_Data)
    Private _reportType As SaleXZReportModule.XZReportType

    ''' <summary>
    ''' These report fields hold the selections captured at view time, so changing the controls
    ''' afterwards does not change what is printed.
    ''' </summary>
    Private reportShopName As String
    Private reportBranchName As String
    ''' <summary>
    ''' Stays -1 until a report has been viewed.
    ''' </summary>
    Private reportShopIndex As Integer
    Private reportStartDate As Date
    Private reportEndDate As Date

    ''' <summary>
    ''' 0 means all computers.
    ''' </summary>
    Private reportComputerID As Integer
    Private reportComputerName As String

    ''' <summary>
    ''' Row n matches cboShopName item n, so the combo's SelectedIndex indexes straight into this
    ''' table.
    ''' </summary>
    Private dtShopName As DataTable
    ''' <summary>
    ''' Row n matches cboComputerName item n + 1, because item 0 is the all-computers entry.
    ''' </summary>
    Private dtComputerName As DataTable
    ''' <summary>
    ''' The report type is stored before SetControlPropertyInForm runs, because SetTextInControl
    ''' reads it to choose the window title.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal reportType As SaleXZReportModule.XZReportType)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        clsVariable = clsGlobalVariable
        _reportType = reportType
        'Add any initialization after the InitializeComponent() call

        SetControlPropertyInForm()

        Dim reasonableSize As Size = New Size(FORM_WIDTH, FORM_HEIGHT)
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(reasonableSize)

        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbSearchSaleDate)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbDisplaySaleReport)

        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwXZSale)
    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    Private Sub InitialShopNameInCombo()
        ' Setting SelectedIndex to 0 at the end raises SelectedIndexChanged, which loads the
        ' computer combo for the first shop; with no rows nothing is selected and viewing exits
        ' early.
        dtShopName = clsVariable.clsReportSQL.ListAllAccessShop(clsVariable.reportConn, FrontUtil.clsUtilData.POSComputerID)
        cboShopName.Items.Clear()
        reportShopIndex = -1
        Dim n As Integer
        For n = 0 To dtShopName.Rows.Count - 1
            cboShopName.Items.Add(dtShopName.Rows(n)("ProductLevelName"))
        Next
        If dtShopName.Rows.Count() <> 0 Then cboShopName.SelectedIndex = 0
    End Sub

    Private Sub LoadComputerNameInCombo(ByVal shopID As Integer)
        dtComputerName = clsVariable.clsReportSQL.ListAllAccessComputerName(clsVariable.reportConn, shopID)
        cboComputerName.Items.Clear()
        ' Item 0 is the all-computers choice, and the table rows follow it.
        cboComputerName.Items.Add(FrontUtil.POSLanguageFunction.GetLanguageText(42, 61, "------- All Computer -------"))

        Dim n As Integer
        Dim posComputerIndex As Integer = 0
        For n = 0 To dtComputerName.Rows.Count - 1
            cboComputerName.Items.Add(dtComputerName.Rows(n)("ComputerName"))
            ' Preselects the current POS computer: if it is row 2, posComputerIndex becomes 3; if
            ' it is absent, the index stays 0, meaning all computers.
            If FrontUtil.clsUtilData.POSComputerID = dtComputerName.Rows(n)("ComputerID") Then
                posComputerIndex = n + 1
            End If
        Next
        cboComputerName.SelectedIndex = posComputerIndex
    End Sub

    Private Sub cboShopName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboShopName.SelectedIndexChanged
        LoadComputerNameInCombo(dtShopName.Rows(cboShopName.SelectedIndex)("ProductLevelID"))
    End Sub
    Private Sub xcmdViewReport_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdViewReport.Click
        If cboShopName.SelectedIndex < 0 Then Exit Sub
        reportShopIndex = cboShopName.SelectedIndex
        reportShopName = dtShopName.Rows(reportShopIndex)("ProductLevelName")

        ' A null AccountingCode gives an empty branch name instead of failing the conversion.
        If IsDBNull(dtShopName.Rows(reportShopIndex)("AccountingCode")) = False Then
            reportBranchName = dtShopName.Rows(reportShopIndex)("AccountingCode")
        Else
            reportBranchName = ""
        End If

        ' Reversed dates are swapped, so a start of the 10th and an end of the 5th report from the
        ' 5th to the 10th.
        If Me.dtpStartDate.Value > Me.dtpEndDate.Value Then
            reportStartDate = Me.dtpEndDate.Value
            reportEndDate = Me.dtpStartDate.Value
        Else
            reportStartDate = Me.dtpStartDate.Value
            reportEndDate = Me.dtpEndDate.Value
        End If

        ' Index 0 maps to computer ID 0 (all computers); other indexes step back one to reach
        ' their table row.
        If (Me.cboComputerName.SelectedIndex = 0) Then
            reportComputerID = 0
            reportComputerName = ""
        Else
            reportComputerID = dtComputerName.Rows(Me.cboComputerName.SelectedIndex - 1)("ComputerID")
            reportComputerName = dtComputerName.Rows(Me.cboComputerName.SelectedIndex - 1)("ComputerName")
        End If

        ' The header label text is passed in along with the shop ID, computer ID, ordered dates
        ' and report type.
        saleXZReportList = SaleXZReportModule.CreateSaleXZReportList( _
                                clsVariable, _
                                dtShopName.Rows(reportShopIndex)("ProductLevelID"), _
                                reportComputerID, _
                                reportStartDate, reportEndDate, _
                                _reportType, _
                                Me.lblReportHeader.Text)
        DisplayXZSaleReportInListInListview()
    End Sub
    ''' <summary>
    ''' Clears the list view, then adds one row for each listed line type; a line type not named in
    ''' the Select adds no row.
    ''' </summary>
    Private Sub DisplayXZSaleReportInListInListview()
        lvwXZSale.Items.Clear()

        Dim i As Integer
        Dim saleXZReport As SaleByProductReport_Data

        For i = 0 To saleXZReportList.Count - 1
            saleXZReport = saleXZReportList(i)
            Select Case saleXZReport.LineType

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine, _
                     SaleByProductReport_Data.SaleByProductLineType.LineType_Line
                    ' Blank and separator lines show as empty rows.
                    InsertDataIntoListview("", "", "", False, False)

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_Data
                    InsertDataIntoListview(saleXZReport.LeftColumn, saleXZReport.CenterColumn, saleXZReport.RightColumn, False, False)

                ' Group, department and overall summaries show in red.
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_GroupSummary, _
                     SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary, _
                     SaleByProductReport_Data.SaleByProductLineType.LineType_Summary
                    InsertDataIntoListview(saleXZReport.LeftColumn, saleXZReport.CenterColumn, saleXZReport.RightColumn, True, False)

                ' Pay type lines pass both flags, which turns them green.
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_NewStockOnlyPayType
                    InsertDataIntoListview(saleXZReport.LeftColumn, saleXZReport.CenterColumn, saleXZReport.RightColumn, True, True)

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup, _
                     SaleByProductReport_Data.SaleByProductLineType.LineType_NewDept
                    InsertDataIntoListview(saleXZReport.LeftColumn, saleXZReport.CenterColumn, saleXZReport.RightColumn, False, False)
            End Select
        Next

        ' Printing is allowed only when the last view produced at least one row.
        If Me.lvwXZSale.Items.Count > 0 Then
            Me.xcmdPrintSaleByProduct.Enabled = True
        Else
            Me.xcmdPrintSaleByProduct.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The item's own text stays empty, so the three values fill the second to fourth columns.
    ''' Green needs both flags; isForPayType alone leaves the default color.
    ''' </summary>
    Private Sub InsertDataIntoListview(ByVal leftData As String, ByVal centerData As String, ByVal rightData As String, ByVal isRedColor As Boolean, ByVal isForPayType As Boolean)
        Dim lvwItem As ListViewItem = New ListViewItem()
        lvwItem.SubItems.Add(leftData)
        lvwItem.SubItems.Add(centerData)
        lvwItem.SubItems.Add(rightData)
        If isRedColor = True Then
            If (isForPayType = True) Then
                lvwItem.ForeColor = System.Drawing.Color.Green
            Else
                lvwItem.ForeColor = System.Drawing.Color.Red
            End If
        End If
        lvwXZSale.Items.Add(lvwItem)
    End Sub
    ''' <summary>
    ''' Sets the date format, defaults both dates to the POS current date and starts with an empty
    ''' report list. It then fills the shop combo, which cascades into the computer combo.
    ''' </summary>
    Private Sub frmSaleStaticXZReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpStartDate.Format = DateTimePickerFormat.Custom
        dtpEndDate.Format = DateTimePickerFormat.Custom
        dtpStartDate.CustomFormat = FrontUtil.clsUtilData.StringFormat_Date
        dtpEndDate.CustomFormat = FrontUtil.clsUtilData.StringFormat_Date

        Me.xcmdPrintSaleByProduct.Enabled = False
        dtpStartDate.Value = FrontUtil.clsUtilData.POSCurrentDate
        dtpEndDate.Value = FrontUtil.clsUtilData.POSCurrentDate

        saleXZReportList = New List(Of SaleByProductReport_Data)

        InitialShopNameInCombo()
    End Sub

    Private Sub SetControlPropertyInForm()
        SetTextInControl()
        SetFunctionButtonProperty()
    End Sub
    Private Sub SetTextInControl()
        ' Each text is looked up in language group 42, with the literal as fallback when no
        ' translation exists.
        Me.lblStartDate.Text = FrontUtil.POSLanguageFunction.GetLanguageText(42, 1, "วันที่ต้องการดู")
        Me.lblShopName.Text = FrontUtil.POSLanguageFunction.GetLanguageText(42, 2, "ร้าน")
        Me.lblEndDate.Text = FrontUtil.POSLanguageFunction.GetLanguageText(42, 3, "ถึง")
        Me.xcmdViewReport.Text = FrontUtil.POSLanguageFunction.GetLanguageText(42, 4, "สร้างรายงาน")
        Me.xcmdPrintSaleByProduct.Text = FrontUtil.POSLanguageFunction.GetLanguageText(42, 5, "สั่งพิมพ์")
        Me.xcmdClose.Text = FrontUtil.POSLanguageFunction.GetLanguageText(42, 8, "ปิด")
        Me.grbDisplaySaleReport.Text = FrontUtil.POSLanguageFunction.GetLanguageText(42, 6, "แสดงรายงาน")

        ' Any report type other than X or Z leaves the title unchanged.
        Select Case _reportType
            Case SaleXZReportModule.XZReportType.XReport
                Me.Text = FrontUtil.POSLanguageFunction.GetLanguageText(42, 59, "Sale Static Report - POS X Reading Report")

            Case SaleXZReportModule.XZReportType.ZReport
                Me.Text = FrontUtil.POSLanguageFunction.GetLanguageText(42, 60, "Sale Static Report - POS Z Reading Report")
        End Select
    End Sub

    Private Sub SetFunctionButtonProperty()
    End Sub

    Private Sub xcmdPrintSaleByProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintSaleByProduct.Click
        ' Uses the shop, branch and dates captured at the last view together with that view's
        ' list.
        SaleXZReportModule.PrintSaleXZReportToPrinter(clsVariable, _reportType, reportShopName, reportBranchName, reportStartDate, reportEndDate, saleXZReportList)
    End Sub

End Class
