' Builds a per-day report of order-book records grouped by transaction for a chosen shop, shows it
' in a list view and can send it to the report printer. The Create button queries rows for the
' selected shop and date, folds consecutive rows of one transaction and computer into a single
' OrderBookRecordReport_Data entry, and keeps running totals in form fields. The display and print
' routines both read that shared list and those totals, so a report must be created before it is
' shown or printed. The Load handler fills the shop combo, sets the date and creates the list.
Imports FrontUtil.clsUtilData
Imports FrontUtil.POSLanguageFunction
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSDBSQLFront.POSUtilSQL
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Imports POSTypeClass.PrintReceiptOrder_Data
Imports FrontUtil.POSLanguageFunction.PosLanguageTextEnum
Imports clsAdjustFormAndControl.AdjustForm

Friend Class frmDisplayOrderBookRecordReport

    ''' <summary>
    ''' Shared global state that supplies the report SQL helper, its connection, the print helper
    ''' and the current-date permission flag.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Base form size in pixels; the constructor scales it to the screen resolution.
    ''' </summary>
    Private Const FORM_WIDTH = 968
    Private Const FORM_HEIGHT = 736

    ''' <summary>
    ''' Shop IDs kept in the same order as the combo items, so a combo index also indexes this
    ''' array.
    ''' </summary>
    Private reportShopID() As Integer
    ''' <summary>
    ''' Entries built by the Create button and read by both the display and the print routines; it
    ''' is created in the Load handler.
    ''' </summary>
    Private orderBookRecordReportList As ArrayList

    Private reportShopName As String
    Private reportViewDate As Date

    ''' <summary>
    ''' Running totals for the last created report: the number of transaction entries and the sum of
    ''' their order-book counts.
    ''' </summary>
    Private reportTotalNoReceipt As Integer
    Private reportTotalNoOrderBookRecord As Integer

    Private Const POSITION_TABLENAME As Integer = 1
    Private Const POSITION_RECEIPTNO As Integer = 2
    Private Const POSITION_NOOFORDERBOOKRECORD As Integer = 3
    Private Const POSITION_ORDERBOOKRECORDDETAIL As Integer = 4

    ''' <summary>
    ''' Text, fonts and buttons are set after InitializeComponent because the controls exist only
    ''' from that point. The form and each group box are then rescaled separately so that their
    ''' child controls follow the screen resolution too.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        clsVariable = clsGlobalVariable
        SetControlPropertyInForm()
        Me.Size = AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        AdjustControlByScreenResolution(Me)
        AdjustControlByScreenResolution(grbSearchMoveTransaction)
        AdjustControlByScreenResolution(grbReportDetail)
    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Turns the query result into one list entry per transaction, then redraws the list view. Rows
    ''' are grouped only while they stay adjacent, so the query must return each TransactionID and
    ''' ComputerID pair as a contiguous block, or one transaction shows up as several entries.
    ''' </summary>
    Private Sub xcmdCrateReport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCreateReport.Click
        Dim reportData As DataTable
        Dim shopID As Integer
        Dim i As Integer
        Dim currentTransactionID As Integer
        Dim currentComputerID As Integer
        Dim reportTableName As String = ""
        Dim reportReceiptNo As String = ""
        Dim reportDetail As String = ""
        Dim reportNoOrderBookRecord As Integer
        Dim orderbookDetailSB As New System.Text.StringBuilder
        Dim dateString As String
        dateString = FormatDateForMySQL(dtpViewDate.Value)
        reportViewDate = dtpViewDate.Value

        ' Without the current-date right, any date from the current sales date onward is rejected.
        ' For example, if the sales date is today, picking today or a later day stops here.
        If clsVariable.CanViewCurrentDate = False Then
            'ถ้าไม่มี สิทธ์การใ่ คีย์เงิน ให้ตรวจสอบว่าเลือกดูวันที่มากกว่า หรือเท่า กับ วันที่ขายปัจจุบันหรือเปล่า
            If POSCurrentDate <= reportViewDate Then
                MessageDialog(GetLanguageText(POSLanguageTextEnum.clsFrontReport, 13, "ไม่อนุญาตให้เลือกดูรายงานของวันที่มากกว่าหรือเท่ากับวันที่ขายปัจจุบันได้"), GetLanguageText(POSLanguageTextEnum.clsFrontReport, 12, "Invalid Data"), MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' The combo index maps straight into reportShopID. The Create button is disabled when no
        ' shop was loaded, so an index is normally selected here.
        shopID = reportShopID(cboProductLevel.SelectedIndex)
        reportShopName = cboProductLevel.Items(cboProductLevel.SelectedIndex)
        ' Totals are reset before each run so that repeated reports do not add up.
        reportTotalNoReceipt = 0
        reportTotalNoOrderBookRecord = 0
        reportData = clsVariable.clsReportSQL.CreateOrderBookRecordReport(clsVariable.reportConn, shopID, dateString, POSMainProperty("FrontSystemType"), POSComputerID)
        orderBookRecordReportList.Clear()
        ' The first row seeds the current group's key, table name and receipt label, so the loop's
        ' first iteration does not see a key change and does not emit an empty entry.
        If reportData.Rows.Count > 0 Then
            currentTransactionID = reportData.Rows(0)("TransactionID")
            currentComputerID = reportData.Rows(0)("ComputerID")
            reportNoOrderBookRecord = 0

            orderbookDetailSB = New System.Text.StringBuilder
            If IsDBNull(reportData.Rows(0)("TableName")) = False Then
                reportTableName = reportData.Rows(0)("TableName")
            Else
                reportTableName = ""
            End If
            ' A ReceiptID of 0 gives a label built from the transaction and computer, for example
            ' "(15/3)". Otherwise the label is "#" plus the document header when present, then "/"
            ' and the ID, for example "#/42" when the header is null.
            If reportData.Rows(0)("ReceiptID") = 0 Then
                reportReceiptNo = "(" & currentTransactionID & "/" & currentComputerID & ")"
            Else
                If IsDBNull(reportData.Rows(0)("DocumentTypeHeader")) = False Then
                    reportReceiptNo = "#" & reportData.Rows(0)("DocumentTypeHeader")
                Else
                    reportReceiptNo = "#"
                End If
                reportReceiptNo = reportReceiptNo & "/" & reportData.Rows(0)("ReceiptID")
            End If

        End If
        For i = 0 To reportData.Rows.Count - 1
            ' A change in either TransactionID or ComputerID closes the current group. The same
            ' TransactionID on another computer counts as a separate transaction.
            If currentTransactionID <> reportData.Rows(i)("TransactionID") Or currentComputerID <> reportData.Rows(i)("ComputerID") Then
                'record first record
                If Trim(orderbookDetailSB.ToString) <> "" Then
                    ' Drops the trailing ", " that follows every appended item. For example,
                    ' "12/7, 13, " becomes "12/7, 13".
                    reportDetail = Mid(orderbookDetailSB.ToString, 1, Len(orderbookDetailSB.ToString) - 2)
                End If
                InsertOrderBookRecordDataIntoReportList(reportTableName, reportReceiptNo, reportNoOrderBookRecord, reportDetail, currentTransactionID, currentComputerID)
                reportTotalNoReceipt = reportTotalNoReceipt + 1
                reportTotalNoOrderBookRecord = reportTotalNoOrderBookRecord + reportNoOrderBookRecord

                currentTransactionID = reportData.Rows(i)("TransactionID")
                currentComputerID = reportData.Rows(i)("ComputerID")
                reportNoOrderBookRecord = 0
                orderbookDetailSB = New System.Text.StringBuilder
                If IsDBNull(reportData.Rows(i)("TableName")) = False Then
                    reportTableName = reportData.Rows(i)("TableName")
                Else
                    reportTableName = ""
                End If
                If reportData.Rows(i)("ReceiptID") = 0 Then
                    reportReceiptNo = "(" & currentTransactionID & "/" & currentComputerID & ")"
                Else
                    If IsDBNull(reportData.Rows(i)("DocumentTypeHeader")) = False Then
                        reportReceiptNo = "#" & reportData.Rows(i)("DocumentTypeHeader")
                    Else
                        reportReceiptNo = "#"
                    End If
                    reportReceiptNo = reportReceiptNo & "/" & reportData.Rows(i)("ReceiptID")
                End If
            End If


            ' Each row's detail is its OrderBookNo, followed by "/OrderNumber" when that number is
            ' non-zero. For example, 12 and 7 give "12/7", 12 and 0 give "12", and a null
            ' OrderBookNo with 7 gives "7".
            reportDetail = ""
            If IsDBNull(reportData.Rows(i)("OrderBookNo")) = False Then
                reportDetail = reportData.Rows(i)("OrderBookNo")
            End If
            If IsDBNull(reportData.Rows(i)("OrderNumber")) = False Then
                If reportData.Rows(i)("OrderNumber") <> 0 Then
                    If reportDetail <> "" Then
                        reportDetail = reportDetail & "/"
                    End If
                    reportDetail = reportDetail & reportData.Rows(i)("OrderNumber")
                End If
            End If

            ' Only rows with some detail are counted, so a transaction whose rows are all empty
            ' still gets an entry, but with a count of 0.
            If reportDetail <> "" Then
                reportNoOrderBookRecord = reportNoOrderBookRecord + 1
                orderbookDetailSB.Append(reportDetail & ", ")
            End If
        Next
        ' The loop emits a group only when the key changes, so the last group has to be written
        ' here after the loop ends.
        If reportData.Rows.Count > 0 Then
            'record last record
            If Trim(orderbookDetailSB.ToString) <> "" Then
                reportDetail = Mid(orderbookDetailSB.ToString, 1, Len(orderbookDetailSB.ToString) - 2)
            End If
            InsertOrderBookRecordDataIntoReportList(reportTableName, reportReceiptNo, reportNoOrderBookRecord, reportDetail, currentTransactionID, currentComputerID)
            reportTotalNoReceipt = reportTotalNoReceipt + 1
            reportTotalNoOrderBookRecord = reportTotalNoOrderBookRecord + reportNoOrderBookRecord
        End If

        DisplayOrderBookRecordReportListInListview()
    End Sub

    ''' <summary>
    ''' Wraps one transaction's values in a data object and appends it to the shared report list, in
    ''' the order the groups were closed.
    ''' </summary>
    Private Sub InsertOrderBookRecordDataIntoReportList(ByVal tableName As String, ByVal receiptNo As String, ByVal noOrderBook As Integer, ByVal orderBookDetail As String, ByVal transID As Integer, ByVal transComID As Integer)
        Dim orderBookRecordReport As New OrderBookRecordReport_Data()
        With orderBookRecordReport
            .TableName = tableName
            .ReceiptNo = receiptNo
            .NoOfOrderBookRecord = noOrderBook
            .OrderBookRecordDetail = orderBookDetail
            .TransactionID = transID
            .ComputerID = transComID
        End With

        orderBookRecordReportList.Add(orderBookRecordReport)
    End Sub

    ''' <summary>
    ''' Redraws the list view from the shared list and totals. The title shows the shop name and
    ''' date saved at creation time, not the current control values.
    ''' </summary>
    Private Sub DisplayOrderBookRecordReportListInListview()
        Dim orderBookRecordData As OrderBookRecordReport_Data
        Dim i As Integer

        grbReportDetail.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 14, "รายละเอียดใบรายการของ ") & reportShopName & " " & GetLanguageText(POSLanguageTextEnum.clsFrontReport, 15, "ประจำวันที่") & " " & FormatDateTimeForDisplay(reportViewDate, StringFormat_Date, CurrentCultureString)

        lvwReportDetail.Items.Clear()
        For i = 0 To orderBookRecordReportList.Count - 1
            orderBookRecordData = orderBookRecordReportList.Item(i)
            Call InsertOrderBookRecordReportIntoListView(orderBookRecordData.TableName, orderBookRecordData.ReceiptNo, Format(orderBookRecordData.NoOfOrderBookRecord, StringFormat_Amount), orderBookRecordData.OrderBookRecordDetail, Color.Black)
        Next

        ' A blank row separates the entries from the two total rows: the transaction count and the
        ' summed order-book count.
        Call InsertOrderBookRecordReportIntoListView()
        Call InsertOrderBookRecordReportIntoListView("", GetLanguageText(POSLanguageTextEnum.clsFrontReport, 16, "# โต๊ะทั้งหมด"), Format(reportTotalNoReceipt, StringFormat_Amount), "", Color.Black)
        Call InsertOrderBookRecordReportIntoListView("", GetLanguageText(POSLanguageTextEnum.clsFrontReport, 17, "# ใบรายการทั้งหมด"), Format(reportTotalNoOrderBookRecord, StringFormat_Amount), "", Color.Black)

        If lvwReportDetail.Items.Count > 0 Then
            xcmdPrintReport.Enabled = True
        Else
            xcmdPrintReport.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A new ListViewItem already has an empty first subitem, so these four values fill the second
    ''' through fifth columns.
    ''' </summary>
    Private Sub InsertOrderBookRecordReportIntoListView(ByVal tableName As String, ByVal receiptNo As String, ByVal noOrderBook As String, ByVal orderbookDetail As String, ByVal displayColor As Color)
        Dim litOrderBookRecordReport As ListViewItem
        litOrderBookRecordReport = New ListViewItem()
        litOrderBookRecordReport.SubItems.Add(tableName)
        litOrderBookRecordReport.SubItems.Add(receiptNo)
        litOrderBookRecordReport.SubItems.Add(noOrderBook)
        litOrderBookRecordReport.SubItems.Add(orderbookDetail)
        litOrderBookRecordReport.ForeColor = displayColor
        lvwReportDetail.Items.Add(litOrderBookRecordReport)
    End Sub

    ''' <summary>
    ''' Adds an all-blank black row, used as a separator.
    ''' </summary>
    Private Sub InsertOrderBookRecordReportIntoListView()
        InsertOrderBookRecordReportIntoListView("", "", "", "", Color.Black)
    End Sub

    ''' <summary>
    ''' Fills the combo and reportShopID in step from the accessible shops for this computer, and
    ''' preselects the shop whose ID matches POSShopID. If no ID matches, preSelectedIndex stays 0
    ''' and the first shop is selected.
    ''' </summary>
    Private Sub LoadAllProductLevelIntoCombo()
        Dim accessShopData As DataTable
        Dim i As Integer
        Dim preSelectedIndex As Integer
        accessShopData = clsVariable.clsReportSQL.ListAllAccessShop(clsVariable.reportConn, POSComputerID)
        ' Resets the array to empty; it then grows by one element for each row so that it stays
        ' the same length as the combo.
        ReDim reportShopID(-1)
        cboProductLevel.Items.Clear()
        For i = 0 To accessShopData.Rows.Count - 1
            cboProductLevel.Items.Add(accessShopData.Rows(i)("ProductLevelName"))
            ReDim Preserve reportShopID(i)
            reportShopID(i) = accessShopData.Rows(i)("ProductLevelID")
            If POSShopID = accessShopData.Rows(i)("ProductLevelID") Then
                preSelectedIndex = i
            End If
        Next
        ' With no accessible shop, nothing can be selected, so report creation is disabled.
        If cboProductLevel.Items.Count > 0 Then
            cboProductLevel.SelectedIndex = preSelectedIndex
            xcmdCreateReport.Enabled = True
        Else
            xcmdCreateReport.Enabled = False
        End If
    End Sub

    Private Sub frmDisplayOrderBookRecordReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpViewDate.Format = DateTimePickerFormat.Custom
        dtpViewDate.CustomFormat = StringFormat_Date
        xcmdPrintReport.Enabled = False
        ' Starts the picker on the current sales date. Without the current-date right, the user
        ' has to move it to an earlier day before creating a report.
        dtpViewDate.Value = POSCurrentDate
        LoadAllProductLevelIntoCombo()
        ' The list is created here rather than in the constructor, so it exists before the Create
        ' button can be used.
        orderBookRecordReportList = New ArrayList
    End Sub

    Private Sub SetControlPropertyInForm()

        SetTextInControl()
        SetFontInControl()
        SetFunctionButtonProperty()
    End Sub

    Private Sub SetFontInControl()
    End Sub

    ''' <summary>
    ''' Each caption is looked up by its index in the front-report language set. The literal text is
    ''' used when no translation is found.
    ''' </summary>
    Private Sub SetTextInControl()
        lblSearchMoveTransaction.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 1, "วันที่ต้องการดู")
        lblProductLevel.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 2, "ร้าน")
        xcmdCreateReport.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 3, "สร้างรายงาน")
        grbReportDetail.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 4, "รายละเอียดของใบรายการของแต่ละโต๊ะ")
        xcmdPrintReport.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 5, "สั่งพิมพ์")
        xcmdClose.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 6, "ปิด")
        chdTableNo.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 7, "โต๊ะ")
        chdReceiptNo.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 8, "ใบเสร็จ")
        chdNoOrderBook.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 9, "# ใบรายการ")
        chdOrderBookDetail.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 10, "  ใบรายการ")

        Me.Text = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 11, "รายงานใบรายการของแต่ละโต๊ะ")
    End Sub

    Private Sub SetFunctionButtonProperty()
    End Sub

    ''' <summary>
    ''' Rebuilds the shared print list on clsPrintReport from the current report list and totals. It
    ''' clears whatever that list held before, so it must run right before PrintReport.
    ''' </summary>
    Private Sub PrepareDataForPrintReportToPrint()
        Dim orderBookRecordData As OrderBookRecordReport_Data
        Dim i As Integer
        Dim tmpString As String
        clsVariable.clsPrintReport._printReportList.Clear()

        ' Header lines give the shop name, the report title, the report date and the print time
        ' taken from the database server.
        clsVariable.clsPrintReport._printReportList.Add(NewReceiptData(3, 5, "", reportShopName, ""))
        clsVariable.clsPrintReport._printReportList.Add(NewReceiptData(3, 5, "", GetLanguageText(POSLanguageTextEnum.clsFrontReport, 18, "รายงานรายละเอียดใบรายการ"), "", True))
        tmpString = " " & GetLanguageText(POSLanguageTextEnum.clsFrontReport, 19, "ประจำวันที่") & " " & FormatDateTimeForDisplay(reportViewDate, StringFormat_Date, CurrentCultureString)
        clsVariable.clsPrintReport._printReportList.Add(NewReceiptData(3, 5, "", tmpString, ""))
        tmpString = GetLanguageText(POSLanguageTextEnum.clsFrontReport, 20, "Print Date") & " " & FormatDateTimeForDisplay(GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), StringFormat_PrintReceiptDateTime, CurrentCultureString)
        clsVariable.clsPrintReport._printReportList.Add(NewReceiptData(1, 5, tmpString, "", ""))

        For i = 0 To orderBookRecordReportList.Count - 1
            orderBookRecordData = orderBookRecordReportList.Item(i)
            ' Each entry prints a "T table - receipt" line carrying its count, an indented detail
            ' line only when the detail is not empty, and a separator line.
            tmpString = "T " & orderBookRecordData.TableName & " - " & orderBookRecordData.ReceiptNo
            clsVariable.clsPrintReport._printReportList.Add(NewReceiptData(5, 5, tmpString, "", Format(orderBookRecordData.NoOfOrderBookRecord, StringFormat_Amount)))
            If orderBookRecordData.OrderBookRecordDetail <> "" Then
                clsVariable.clsPrintReport._printReportList.Add(NewReceiptData(9, 5, "   " & orderBookRecordData.OrderBookRecordDetail, "", ""))
            End If
            clsVariable.clsPrintReport._printReportList.Add(NewReceiptData(8, 5, "", "", ""))
        Next
        ' The two total lines close the printout and repeat the counts shown at the bottom of the
        ' list view.
        clsVariable.clsPrintReport._printReportList.Add(NewReceiptData(5, 5, GetLanguageText(POSLanguageTextEnum.clsFrontReport, 21, "# โต๊ะทั้งหมด"), "", Format(reportTotalNoReceipt, StringFormat_Amount)))
        clsVariable.clsPrintReport._printReportList.Add(NewReceiptData(5, 5, GetLanguageText(POSLanguageTextEnum.clsFrontReport, 22, "# ใบรายการทั้งหมด"), "", Format(reportTotalNoOrderBookRecord, StringFormat_Amount)))
    End Sub

    Private Sub xcmdPrintReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdPrintReport.Click
        ' The print data is rebuilt on every click, so the printout always matches the report that
        ' was last created.
        PrepareDataForPrintReportToPrint()
        clsVariable.clsPrintReport.PrintReport(FrontReportGlobal.PrintReportType.OrderBookRecord)
    End Sub
End Class
