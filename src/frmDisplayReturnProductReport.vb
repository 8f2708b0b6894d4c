' Shows and prints the returned-product report for one shop on one day. Loading the form fills the
' shop combo and a parallel array of shop IDs. The Create report button queries the database,
' turns each detail row and each summary row into an object in one of two ArrayLists, and then
' redraws the list view from those lists. The Print button copies the same two lists, plus the
' shop name and date saved at the last Create, into the shared print list of
' clsVariable.clsPrintReport before printing. Load must run before Create, since Load creates both
' lists.
Option Explicit On 

Imports System.Windows.Forms

Imports FrontUtil
Imports pRoMiSeUtil
Imports POSDBSQLFront
Imports POSAuthorizeAndMessageModule
Imports POSTypeClass

Friend Class frmDisplayReturnProductReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared settings and services handed in by the caller; it supplies the report connection, the
    ''' SQL helper and the print helper used throughout the form.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Design-time size, scaled to the screen resolution in the constructor.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 968
    Private Const FORM_HEIGHT As Integer = 736

    ''' <summary>
    ''' Parallel to the items of cboProductLevel: index i holds the ProductLevelID of the i-th combo
    ''' entry, which is how the selected shop name is turned back into an ID.
    ''' </summary>
    Private reportShopID() As Integer
    ''' <summary>
    ''' Filled by the Create report handler and read by both the list view and the print code, so
    ''' screen and printout come from the same last query.
    ''' </summary>
    Private returnProductReportList As ArrayList
    Private returnProductSummaryReportList As ArrayList
    ''' <summary>
    ''' Captured at Create time, so a later change to the combo or date picker does not alter the
    ''' heading or printout until Create is pressed again.
    ''' </summary>
    Private reportShopName As String
    Private reportViewDate As Date

    ''' <summary>
    ''' Subitem positions in lvwReportDetail. Position 0 is the item's own text, which the insert
    ''' helper leaves empty, so the data starts at 1.
    ''' </summary>
    Private Const POSITION_TABLENAME As Integer = 1
    Private Const POSITION_RECEIPTNO As Integer = 2
    Private Const POSITION_PRODUCTNAME As Integer = 3
    Private Const POSITION_PRODUCTAMOUNT As Integer = 4

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        clsVariable = clsGlobalVariable
        Call SetControlPropertyInForm()
        '-- For AdjustScreen
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbSearchMoveTransaction)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbReportDetail)
        '-- End AdjustScreen
    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    Private Sub xcmdCrateReport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCreateReport.Click
        ' Date formatted for the SQL query; reportViewDate below keeps the raw picker value for
        ' display.
        Dim sPrevTransactionDate As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpViewDate.Value)
        Dim returnProductDataReport As DataTable
        Dim returnProductSummaryDataReport As New DataTable
        Dim returnProductMinusAmount As Decimal
        ' Group and department IDs of the previous summary row; the summary loop adds a header
        ' only when these change.
        Dim returnProductGroupID As Integer = 0
        Dim returnProductDeptID As Integer = 0
        Dim returnProductName As String = ""

        reportViewDate = dtpViewDate.Value

        ' Unless the user may view the current date, any date on or after the POS sales date is
        ' rejected before querying. Nothing is cleared on that path, so the previous report stays
        ' on screen.
        If Not clsVariable.CanViewCurrentDate Then
            If reportViewDate >= clsUtilData.POSCurrentDate Then
                POSFrontAuthorizeAndMessage.MessageDialog(FrontUtil.POSLanguageFunction.GetLanguageText(41, 13, "ไม่อนุญาตให้เลือกดูรายงานของวันที่มากกว่าหรือเท่ากับวันที่ขายปัจจุบันได้"), _
                                                          FrontUtil.POSLanguageFunction.GetLanguageText(41, 12, "Invalid Data"), _
                                                          MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' The combo index picks the shop ID from the parallel array. This relies on a selection
        ' existing, which LoadAllProductLevelIntoCombo sets whenever it enables this button.
        Dim shopID As Integer = reportShopID(cboProductLevel.SelectedIndex)
        reportShopName = CStr(cboProductLevel.Items(cboProductLevel.SelectedIndex))
        ' The summary table is passed in empty and its rows are read after the call, so this one
        ' query supplies both the detail rows and the summary rows.
        returnProductDataReport = clsVariable.clsReportSQL.CreateReturnProductReport(clsVariable.reportConn, shopID, _
                                                                           sPrevTransactionDate, _
                                                                           CInt(FrontUtil.clsUtilData.POSMainProperty("FrontSystemType")), FrontUtil.clsUtilData.POSComputerID, _
                                                                           FrontUtil.clsUtilData.GetCurrentLangIDForProductGroupName, _
                                                                           FrontUtil.clsUtilData.GetCurrentLangIDForProductDeptName, _
                                                                           FrontUtil.clsUtilData.GetCurrentLangIDForProductName, returnProductSummaryDataReport)

        ' Cleared on every run so repeated clicks replace the report rather than appending to it.
        returnProductReportList.Clear()
        returnProductSummaryReportList.Clear()
        For cnt As Integer = 0 To returnProductDataReport.Rows.Count - 1

            Dim tableName As String
            Dim receiptNo As String
            Dim minusAmount As Decimal


            ' A null table name becomes empty text, so the list view row and the print heading
            ' still build.
            If Not IsDBNull(returnProductDataReport.Rows(cnt).Item("TableName")) Then
                tableName = CStr(returnProductDataReport.Rows(cnt).Item("TableName"))
            Else
                tableName = ""
            End If

            ' Receipt text: with ReceiptID 0 it is the transaction and computer pair, e.g.
            ' TransactionID 15 on ComputerID 2 gives (15/2). Otherwise it is a # prefix, the
            ' document type header if present, and the receipt ID, e.g. header INV and receipt 37
            ' give #INV/37, or #/37 when the header is null.
            If returnProductDataReport.Rows(cnt).Item("ReceiptID") = 0 Then
                receiptNo = "(" & returnProductDataReport.Rows(cnt).Item("TransactionID") & _
                            "/" & returnProductDataReport.Rows(cnt).Item("ComputerID") & ")"
            Else
                If Not IsDBNull(returnProductDataReport.Rows(cnt).Item("DocumentTypeHeader")) Then
                    receiptNo = "#" & returnProductDataReport.Rows(cnt).Item("DocumentTypeHeader")
                Else
                    receiptNo = "#"
                End If
                receiptNo &= "/" & returnProductDataReport.Rows(cnt).Item("ReceiptID")
            End If

            ' The stored amount is negated for display, so a row stored as -3 is shown as a return
            ' of 3.
            minusAmount = CDec(-returnProductDataReport.Rows(cnt).Item("Amount"))
            If Not IsDBNull(returnProductDataReport.Rows(cnt).Item("ProductName")) Then
                returnProductName = CStr(returnProductDataReport.Rows(cnt).Item("ProductName"))
            Else
                returnProductName = ""
            End If

            ' TransactionID and ComputerID are kept on each row so the display and print code can
            ' tell where one transaction's lines end.
            InsertReturnProductDataIntoReportList(tableName, receiptNo, returnProductName, minusAmount, _
                            CInt(returnProductDataReport.Rows(cnt).Item("TransactionID")), CInt(returnProductDataReport.Rows(cnt).Item("ComputerID")))

        Next

        ' Summary rows become a flat list of group headers, department headers and product lines.
        ' A header is added only when its ID differs from the previous row's, so rows must arrive
        ' ordered by group and then department for each header to appear once.
        For cntSummary As Integer = 0 To returnProductSummaryDataReport.Rows.Count - 1

            If returnProductGroupID <> returnProductSummaryDataReport.Rows(cntSummary).Item("ProductGroupID") Then
                If Not IsDBNull(returnProductSummaryDataReport.Rows(cntSummary).Item("ProductGroupName")) Then
                    ' Group ID -99 takes its label from the language text instead of the group
                    ' name column, and only when that column is not null.
                    If returnProductSummaryDataReport.Rows(cntSummary).Item("ProductGroupID") = -99 Then
                        returnProductName = POSLanguageFunction.GetLanguageText(41, 21, "สินค้านอกรายการ")
                    Else
                        returnProductName = CStr(returnProductSummaryDataReport.Rows(cntSummary).Item("ProductGroupName"))
                    End If
                Else
                    returnProductName = ""
                End If
                InsertReturnProductSummaryDataIntoReportList(CInt(returnProductSummaryDataReport.Rows(cntSummary).Item("ProductGroupID")), _
                                                        returnProductName, 0, True)
                returnProductGroupID = CInt(returnProductSummaryDataReport.Rows(cntSummary).Item("ProductGroupID"))
            End If

            If returnProductDeptID <> returnProductSummaryDataReport.Rows(cntSummary).Item("ProductDeptID") Then
                ' Department ID -99 gets no header line, but its ID is still recorded, so
                ' consecutive -99 rows add nothing.
                If returnProductSummaryDataReport.Rows(cntSummary).Item("ProductDeptID") <> -99 Then
                    If Not IsDBNull(returnProductSummaryDataReport.Rows(cntSummary).Item("ProductDeptName")) Then
                        returnProductName = CStr(returnProductSummaryDataReport.Rows(cntSummary).Item("ProductDeptName"))
                    Else
                        returnProductName = ""
                    End If
                    InsertReturnProductSummaryDataIntoReportList(CInt(returnProductSummaryDataReport.Rows(cntSummary).Item("ProductDeptID")), _
                                                            returnProductName, 0, True)
                End If
                returnProductDeptID = CInt(returnProductSummaryDataReport.Rows(cntSummary).Item("ProductDeptID"))
            End If

            If Not IsDBNull(returnProductSummaryDataReport.Rows(cntSummary).Item("ProductName")) Then
                returnProductName = CStr(returnProductSummaryDataReport.Rows(cntSummary).Item("ProductName"))
            Else
                returnProductName = ""
            End If
            ' Null amounts count as 0; other amounts are negated as in the detail rows.
            If Not IsDBNull(returnProductSummaryDataReport.Rows(cntSummary).Item("Amount")) Then
                returnProductMinusAmount = CDec(-returnProductSummaryDataReport.Rows(cntSummary).Item("Amount"))
            Else
                returnProductMinusAmount = 0
            End If
            ' Product lines pass False for isGroupOrDept, which is how the display picks a black
            ' line with an amount instead of a red header.
            InsertReturnProductSummaryDataIntoReportList(CInt(returnProductSummaryDataReport.Rows(cntSummary).Item("ProductID")), _
                                                    returnProductName, returnProductMinusAmount, False)

        Next


        DisplayReturnProductReportListInListview()

    End Sub

    ''' <summary>
    ''' Wraps one detail row in a ReturnProductByTransactionReport_Data and appends it, keeping
    ''' query order.
    ''' </summary>
    Private Sub InsertReturnProductDataIntoReportList(ByVal tableName As String,
                                           ByVal receiptNo As String, _
                                           ByVal productName As String, _
                                           ByVal returnAmount As Decimal, _
                                           ByVal transID As Integer, _
                                           ByVal transComID As Integer)
        Dim returnProductInfo As New ReturnProductByTransactionReport_Data

        returnProductInfo.TableName = tableName
        returnProductInfo.ReceiptNo = receiptNo
        returnProductInfo.ProductName = productName
        returnProductInfo.ReturnAmount = returnAmount
        returnProductInfo.TransactionID = transID
        returnProductInfo.ComputerID = transComID

        returnProductReportList.Add(returnProductInfo)
    End Sub

    ''' <summary>
    ''' Appends one summary entry. Headers pass amount 0 and True, so the display and print code
    ''' treat them as labels without an amount.
    ''' </summary>
    Private Sub InsertReturnProductSummaryDataIntoReportList(ByVal productID As Integer, ByVal productName As String, _
                                                             ByVal returnAmount As Decimal, ByVal isGroupOrDept As Boolean)

        Dim returnProductInfo As New ReturnProductBySummaryProductReport_Data

        ' IDs are stored as text on the summary object.
        returnProductInfo.ProductID = CStr(productID)
        returnProductInfo.ProductName = productName
        returnProductInfo.ReturnAmount = returnAmount
        returnProductInfo.IsGroupOrDept = isGroupOrDept

        returnProductSummaryReportList.Add(returnProductInfo)

    End Sub

    ''' <summary>
    ''' Rebuilds the list view from both lists: detail lines first, then, when there is a summary,
    ''' two blank rows, a summary title and the summary entries.
    ''' </summary>
    Private Sub DisplayReturnProductReportListInListview()
        Dim returnProductReportInfo As ReturnProductByTransactionReport_Data
        Dim showTableName As String
        Dim showReceiptNo As String
        Dim prevID As Integer = -1
        Dim prevComputerID As Integer = -1
        Dim returnProductSummaryInfo As ReturnProductBySummaryProductReport_Data

        ' The heading uses the shop name and date saved at Create, not the current control values.
        Me.grbReportDetail.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 14, "รายละเอียดการคืนสินค้าของ") & " " & Me.reportShopName & _
                                              " " & FrontUtil.POSLanguageFunction.GetLanguageText(41, 15, "ประจำวันที่") & _
                                              " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(Me.reportViewDate, FrontUtil.clsUtilData.StringFormat_Date, FrontUtil.clsUtilData.CurrentCultureString)

        Me.lvwReportDetail.Items.Clear()

        For cntList As Integer = 0 To returnProductReportList.Count - 1
            returnProductReportInfo = CType(Me.returnProductReportList.Item(cntList), ReturnProductByTransactionReport_Data)
            ' Table and receipt appear only on the first of consecutive lines from the same
            ' TransactionID and ComputerID pair, and the -1 starting values make the first line
            ' show them. For pairs (15,2),(15,2),(16,2), the first and third lines show them and
            ' the second shows blanks.
            If prevID <> returnProductReportInfo.TransactionID Or prevComputerID <> returnProductReportInfo.ComputerID Then
                showTableName = returnProductReportInfo.TableName
                showReceiptNo = returnProductReportInfo.ReceiptNo
                prevID = returnProductReportInfo.TransactionID
                prevComputerID = returnProductReportInfo.ComputerID
            Else
                showTableName = ""
                showReceiptNo = ""
            End If

            Call Me.InsertReturnProductIntoListView(showTableName, showReceiptNo, returnProductReportInfo.ProductName, _
                                                    CStr(Format(returnProductReportInfo.ReturnAmount, clsUtilData.StringFormat_Amount)), Color.Black)
        Next

        ' The summary title and its spacing rows are added only when there is at least one summary
        ' entry.
        If returnProductSummaryReportList.Count > 0 Then
            InsertReturnProductIntoListView()
            InsertReturnProductIntoListView()
            InsertReturnProductIntoListView("", "", FrontUtil.POSLanguageFunction.GetLanguageText(41, 16, "สรุปการคืนสินค้าตามตัวสินค้า"), "", Color.Black)
        End If

        For cntSummary As Integer = 0 To Me.returnProductSummaryReportList.Count - 1
            returnProductSummaryInfo = CType(Me.returnProductSummaryReportList.Item(cntSummary), ReturnProductBySummaryProductReport_Data)
            If returnProductSummaryInfo.IsGroupOrDept Then
                Call Me.InsertReturnProductIntoListView("", "", returnProductSummaryInfo.ProductName, "", Color.Red)
            Else
                Call Me.InsertReturnProductIntoListView("", "", returnProductSummaryInfo.ProductName, _
                                                    CStr(Format(returnProductSummaryInfo.ReturnAmount, clsUtilData.StringFormat_Amount)), Color.Black)
            End If
        Next

        ' Printing is allowed only when something was drawn, which also covers an empty result.
        If Me.lvwReportDetail.Items.Count > 0 Then
            xcmdPrintReport.Enabled = True
        Else
            xcmdPrintReport.Enabled = False
        End If

    End Sub

    Private Sub InsertReturnProductIntoListView(ByVal tableName As String, _
                                     ByVal receiptNo As String, _
                                     ByVal productName As String, _
                                     ByVal returnAmount As String, ByVal displayColor As System.Drawing.Color)
        ' The new item's own text stays empty, so the four values land in subitems 1 to 4,
        ' matching the POSITION constants. The color applies to the whole row.
        Dim newLVI As ListViewItem
        newLVI = New ListViewItem

        newLVI.SubItems.Add(tableName)
        newLVI.SubItems.Add(receiptNo)
        newLVI.SubItems.Add(productName)
        newLVI.SubItems.Add(returnAmount)
        newLVI.ForeColor = displayColor

        Me.lvwReportDetail.Items.Add(newLVI)

    End Sub

    ''' <summary>
    ''' Blank spacer row used before the summary title.
    ''' </summary>
    Private Sub InsertReturnProductIntoListView()
        Call Me.InsertReturnProductIntoListView("", "", "", "", Color.Black)
    End Sub

    ''' <summary>
    ''' Fills the shop combo and reportShopID in step, from the shops this computer can access.
    ''' </summary>
    Private Sub LoadAllProductLevelIntoCombo()
        Dim dtProductLevel As DataTable = clsVariable.clsReportSQL.ListAllAccessShop(clsVariable.reportConn, clsUtilData.POSComputerID)
        Dim defaultLocationIndex As Integer

        ' ReDim to -1 empties the array before it is regrown by one slot per row with ReDim
        ' Preserve.
        ReDim Me.reportShopID(-1)
        Me.cboProductLevel.Items.Clear()

        For cntRow As Integer = 0 To dtProductLevel.Rows.Count - 1
            cboProductLevel.Items.Add(dtProductLevel.Rows(cntRow).Item("ProductLevelName"))

            ReDim Preserve Me.reportShopID((cntRow))
            Me.reportShopID(cntRow) = CInt(dtProductLevel.Rows(cntRow).Item("ProductLevelID"))

            ' The shop matching this POS shop becomes the default. If none matches, index 0, the
            ' first shop, is selected.
            If clsUtilData.POSShopID = dtProductLevel.Rows(cntRow).Item("ProductLevelID") Then
                defaultLocationIndex = cntRow
            End If
        Next

        ' With no shops the create button is disabled and cannot be clicked, so the handler does
        ' not index an empty reportShopID.
        If cboProductLevel.Items.Count > 0 Then
            cboProductLevel.SelectedIndex = defaultLocationIndex
            Me.xcmdCreateReport.Enabled = True
        Else
            Me.xcmdCreateReport.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Sets the date format, disables printing until a report exists, defaults the date, fills the
    ''' shops, and then creates the two lists that the Create handler clears and fills.
    ''' </summary>
    Private Sub frmDisplayOrderBookRecordReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.dtpViewDate.Format = DateTimePickerFormat.Custom
        Me.dtpViewDate.CustomFormat = clsUtilData.StringFormat_Date

        xcmdPrintReport.Enabled = False
        ' Because the date defaults to the sales date, a user without CanViewCurrentDate has
        ' Create rejected until an earlier date is picked.
        dtpViewDate.Value = clsUtilData.POSCurrentDate

        LoadAllProductLevelIntoCombo()

        returnProductReportList = New ArrayList
        returnProductSummaryReportList = New ArrayList

    End Sub

    ''' <summary>
    ''' Runs from the constructor after InitializeComponent, so the controls exist when their text
    ''' is set.
    ''' </summary>
    Private Sub SetControlPropertyInForm()
        'Setting All Text in Form
        Call Me.SetTextInControl()
        'Setting All Font in Form
        Call Me.SetFontInControl()
        'Setting Eanble or Disable for Button
        Call Me.SetFunctionButtonProperty()
    End Sub

    Private Sub SetFontInControl()

    End Sub

    ''' <summary>
    ''' Captions are looked up by language group 41 and an item number. The same group supplies the
    ''' report and print headings used elsewhere in this form.
    ''' </summary>
    Private Sub SetTextInControl()
        Me.lblSearchMoveTransaction.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 1, "วันที่ต้องการดู")
        Me.lblProductLevel.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 2, "ร้าน")
        Me.xcmdCreateReport.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 3, "สร้างรายงาน")

        Me.grbReportDetail.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 4, "รายละเอียดของการคืนสินค้า")
        Me.xcmdPrintReport.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 5, "สั่งพิมพ์")
        Me.xcmdClose.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 11, "ปิด")

        'Set Text in ListView
        Me.chdTableNo.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 6, "โต๊ะ")
        Me.chdReceiptNo.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 7, "ใบเสร็จ")
        Me.chdProductName.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 8, "รายการ")
        Me.chdProductAmount.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 9, "จำนวนที่คืน")

        Me.Text = FrontUtil.POSLanguageFunction.GetLanguageText(41, 10, "รายงานการคืนสินค้า")

    End Sub

    Private Sub SetFunctionButtonProperty()

    End Sub

    ''' <summary>
    ''' Builds the print lines from the two lists and from the shop name and date saved at the last
    ''' Create. It first clears the shared print list, replacing whatever it held before.
    ''' </summary>
    Private Sub PrepareDataForPrintReportToPrint()
        Dim returnProductReportInfo As ReturnProductByTransactionReport_Data
        Dim prevID As Integer = -1
        Dim prevComputerID As Integer = -1
        Dim returnProductSummaryInfo As ReturnProductBySummaryProductReport_Data
        Dim showData As String

        clsVariable.clsPrintReport._printReportList.Clear()
        ' Print Header ShopName
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(3, _
                                          5, "", Me.reportShopName, ""))
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(3, _
                                          5, "", FrontUtil.POSLanguageFunction.GetLanguageText(41, 17, "รายงานการคืนสินค้า"), "", True))

        showData = " " & FrontUtil.POSLanguageFunction.GetLanguageText(41, 18, "ประจำวันที่") & _
                   " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(Me.reportViewDate, FrontUtil.clsUtilData.StringFormat_Date, FrontUtil.clsUtilData.CurrentCultureString)

        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, _
                                          5, showData, "", ""))

        ' The print date comes from the database server clock, not from this computer.
        showData = FrontUtil.POSLanguageFunction.GetLanguageText(41, 19, "Print Date") & " " & _
            pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), _
                                                 FrontUtil.clsUtilData.StringFormat_PrintReceiptDateTime, FrontUtil.clsUtilData.CurrentCultureString)
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, _
                                          5, showData, "", ""))

        For cntList As Integer = 0 To returnProductReportList.Count - 1
            returnProductReportInfo = CType(Me.returnProductReportList.Item(cntList), ReturnProductByTransactionReport_Data)
            ' Same grouping as the list view: one heading line per transaction pair. A separator
            ' goes before every heading except the first, which prevID -1 marks.
            If prevID <> returnProductReportInfo.TransactionID Or prevComputerID <> returnProductReportInfo.ComputerID Then
                If prevID <> -1 Then
                    ' Puting the New line
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(8, _
                                              5, "", "", ""))
                End If

                ' The heading joins table and receipt, e.g. table 5 and receipt #INV/37 print as T
                ' 5 - #INV/37.
                showData = "T " & returnProductReportInfo.TableName & " - " & returnProductReportInfo.ReceiptNo
                clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, _
                                          5, showData, "", ""))
                prevID = returnProductReportInfo.TransactionID
                prevComputerID = returnProductReportInfo.ComputerID
            End If

            ' Print List Menu Name and Order Amount
            clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(5, _
                                          5, returnProductReportInfo.ProductName, "", _
                                          CStr(Format(returnProductReportInfo.ReturnAmount, clsUtilData.StringFormat_Amount))))
        Next

        ' The summary title is printed only when summary entries exist, mirroring the list view.
        If returnProductSummaryReportList.Count > 0 Then
            ' Print New line and print Summary Header
            clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(6, _
                                      5, "", "", ""))
            clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(3, _
                                    5, "", FrontUtil.POSLanguageFunction.GetLanguageText(41, 20, "สรุปการคืนสินค้าตามตัวสินค้า"), "", True))
        End If

        For cntSummary As Integer = 0 To Me.returnProductSummaryReportList.Count - 1
            returnProductSummaryInfo = CType(Me.returnProductSummaryReportList.Item(cntSummary), ReturnProductBySummaryProductReport_Data)
            ' Headers print as a name only; product lines print the name with the formatted
            ' amount.
            If returnProductSummaryInfo.IsGroupOrDept Then
                clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, _
                                  5, returnProductSummaryInfo.ProductName, "", ""))
            Else
                clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(5, _
                                                      5, returnProductSummaryInfo.ProductName, "", _
                                                      CStr(Format(returnProductSummaryInfo.ReturnAmount, clsUtilData.StringFormat_Amount))))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Printing uses the lists from the last Create, not the current combo or date. The button is
    ''' enabled only after a Create that drew rows.
    ''' </summary>
    Private Sub xcmdPrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintReport.Click
        Call Me.PrepareDataForPrintReportToPrint()
        clsVariable.clsPrintReport.PrintReport(FrontReportGlobal.PrintReportType.ReturnProduct)
    End Sub
End Class
