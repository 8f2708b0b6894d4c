' Lets the user choose a date range, a shop, a minimum print count and one of the enabled view
' types, then queries the print history and turns each result row into a PrintDetailReport_Data.
' These are held in printBillDataReportList and shown in the list view, grouped by date. The same
' list can be sent to the printer. The Create Report click stores the report fields (dates, shop
' name, view type, count), and both the display and the print preparation read them, so printing
' always reflects the last report created. The Load handler must run first: it fills the two
' combos with their parallel ID arrays and creates the list.
Imports FrontUtil.clsUtilData
Imports FrontUtil.POSLanguageFunction

Partial Friend Class frmDisplayReprintBillReport

    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Global context from the constructor. It supplies the report connection, the report SQL and
    ''' print helpers, and the CanViewCurrentDate permission.
    ''' </summary>
    Dim clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Design-time size; the constructor scales it with AdjustSizeByScreenResolution before the
    ''' controls are adjusted.
    ''' </summary>
    Const FORM_WIDTH As Integer = 936
    Const FORM_HEIGHT As Integer = 736


    ''' <summary>
    ''' Parallel to cboProductLevel items: combo item i belongs to shop reportShopID(i).
    ''' </summary>
    Dim reportShopID() As Integer
    ''' <summary>
    ''' Rows of the last Create Report in query order. It is created in Load, cleared on each run,
    ''' and read by both the list view display and the print preparation.
    ''' </summary>
    Dim printBillDataReportList As ArrayList
    Dim reportShopName As String
    ''' <summary>
    ''' The range actually reported, with start never after end, even when the pickers were entered
    ''' in reverse. Used in headings and as the base for date grouping.
    ''' </summary>
    Dim reportStartDate, reportEndDate As Date
    Dim reportViewType As Integer
    ''' <summary>
    ''' Minimum print count passed to the query; falls back to 1 for non-numeric input.
    ''' </summary>
    Dim reportNoPrintBill As Integer


    Const POSITION_PRINTDATE As Integer = 1
    Const POSITION_PRINTTIME As Integer = 2
    Const POSITION_RECEIPTNO As Integer = 3
    Const POSITION_PRINTSTAFF As Integer = 4
    Const POSITION_TOTALNOPRINTBILL As Integer = 5
    Const POSITION_OPCODE As Integer = 6

    ''' <summary>
    ''' View type codes stored in viewReportType; Create Report maps them to query report types 3
    ''' and 5.
    ''' </summary>
    Const PRINTBILLDETAIL_VIEWTYPE_PRINTBILLDETAIL As Integer = 0
    Const PRINTBILLDETAIL_VIEWTYPE_REPRINTBILL As Integer = 1
    ''' <summary>
    ''' Parallel to cboViewReportType items. It holds only the types enabled for this computer, so a
    ''' combo index is not itself a view type.
    ''' </summary>
    Dim viewReportType() As Integer


    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        clsVariable = clsGlobalVariable


        SetControlPropertyInForm()

        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))


        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbSearchMoveTransaction)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbReportDetail)


    End Sub


    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Normalizes the range, checks the permission, reads the selections, runs the query, rebuilds
    ''' printBillDataReportList and redraws the list view.
    ''' </summary>
    Private Sub xcmdCreateReport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCreateReport.Click
        Dim receiptDataSet As DataTable

        Dim startDateStr, endDateStr As String

        Dim selectShopID As Integer

        Dim winTitle As String
        Dim winMsg As String


        Dim reportType As Integer

        ' The earlier picker date becomes the start. The end string is one day past the later date
        ' so the whole last day can fall inside the query bounds. For example, picking the 5th to
        ' the 3rd gives start the 3rd, end string the 6th, and reportEndDate the 5th.
        If dtpStartDate.Value.Date <= dtpEndDate.Value.Date Then
            startDateStr = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpStartDate.Value)
            endDateStr = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpEndDate.Value.AddDays(1))
            reportStartDate = dtpStartDate.Value
            reportEndDate = dtpEndDate.Value
        Else
            startDateStr = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpEndDate.Value)
            endDateStr = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpStartDate.Value.AddDays(1))
            reportStartDate = dtpEndDate.Value
            reportEndDate = dtpStartDate.Value
        End If


        ' Without CanViewCurrentDate, a range ending on or after POSCurrentDate is refused before
        ' any query runs.
        If clsVariable.CanViewCurrentDate = False Then
            If POSCurrentDate <= reportEndDate Then
                winMsg = GetLanguageText(40, 16, "ไม่อนุญาตให้เลือกดูรายงานของวันที่มากกว่าหรือเท่ากับวันที่ขายปัจจุบันได้")
                winTitle = GetLanguageText(40, 15, "Invalid Data")  '"ข้อมูลไม่ถูกต้อง"
                POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(winMsg, winTitle, MessageBoxIcon.Warning)
                Exit Sub
            End If
        End If

        ' This relies on both combos having a selection. Load ensures that by enabling this button
        ' only when both have items.
        selectShopID = reportShopID(cboProductLevel.SelectedIndex)
        reportShopName = cboProductLevel.Items(cboProductLevel.SelectedIndex)
        reportViewType = viewReportType(cboViewReportType.SelectedIndex)

        ' Empty or non-numeric text becomes 1; numeric text is rounded by CInt, so "2.6" gives 3.
        If IsNumeric(txtNoPrintBill.Text) = False Then
            reportNoPrintBill = 1
        Else
            reportNoPrintBill = CInt(txtNoPrintBill.Text)
        End If

        ' Bill-detail view queries report type 3 and reprint view queries type 5.
        Select Case reportViewType
            Case PRINTBILLDETAIL_VIEWTYPE_PRINTBILLDETAIL
                reportType = 3
            Case PRINTBILLDETAIL_VIEWTYPE_REPRINTBILL
                reportType = 5
        End Select

        ' Returns the DataTable whose columns (ReceiptID, PrintDateTime, FrontFunctionID, staff
        ' fields, TotalNoPrint) are read below.
        receiptDataSet = clsVariable.clsReportSQL.CreatePrintBillDetailReport(clsVariable.reportConn, selectShopID, startDateStr, endDateStr, POSMainProperty("FrontSystemType"), POSComputerID, reportType, reportNoPrintBill)

        Dim i As Integer
        Dim printDateTime As Date
        Dim receiptNo As String
        Dim opCode As String

        ' Clearing makes a rerun replace the previous results instead of appending to them.
        printBillDataReportList.Clear()

        For i = 0 To receiptDataSet.Rows.Count - 1
            ' A zero ReceiptID is shown as "(TransactionID/ComputerID)", e.g. transaction 12 on
            ' computer 2 gives "(12/2)". Otherwise GetReceiptHeader builds the number from the
            ' header (empty when null), reset type, year, month and ID.
            If receiptDataSet.Rows(i)("ReceiptID") = 0 Then
                receiptNo = "(" & receiptDataSet.Rows(i)("TransactionID") & "/" & receiptDataSet.Rows(i)("ComputerID") & ")"
            Else
                If Not IsDBNull(receiptDataSet.Rows(i)("DocumentTypeHeader")) Then
                    receiptNo = receiptDataSet.Rows(i)("DocumentTypeHeader")
                Else
                    receiptNo = ""
                End If
                receiptNo = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(receiptNo, POSResetReceiptType, receiptDataSet.Rows(i)("ReceiptYear"), receiptDataSet.Rows(i)("ReceiptMonth"), receiptDataSet.Rows(i)("ReceiptID"))
            End If


            ' A missing print time falls back to today at midnight, so such a row is grouped under
            ' today's date.
            If Not IsDBNull(receiptDataSet.Rows(i)("PrintDateTime")) Then
                printDateTime = CDate(receiptDataSet.Rows(i)("PrintDateTime"))
            Else
                printDateTime = Now.Date
            End If

            ' FrontFunctionID 3, 4 and 5 become PB, PR and RPR; any other value shows as Unk.
            Select Case receiptDataSet.Rows(i)("FrontFunctionID")
                Case 3
                    opCode = "PB"
                Case 4
                    opCode = "PR"
                Case 5
                    opCode = "RPR"
                Case Else
                    opCode = "Unk"
            End Select

            ' Rows are appended in query order; the date grouping in display and print depends on
            ' that order.
            InsertPrintBillDataIntoReportList(receiptNo, printDateTime, receiptDataSet.Rows(i)("StaffID"), receiptDataSet.Rows(i)("StaffCode"), receiptDataSet.Rows(i)("StaffFirstName"), receiptDataSet.Rows(i)("StaffLastName"), receiptDataSet.Rows(i)("TotalNoPrint"), receiptDataSet.Rows(i)("FrontFunctionID"), opCode)


        Next

        DisplayPrintBillReportListInListview()

    End Sub
    ''' <summary>
    ''' Wraps one row's values in a new PrintDetailReport_Data and appends it to
    ''' printBillDataReportList.
    ''' </summary>
    Private Sub InsertPrintBillDataIntoReportList(ByVal receiptNo As String, ByVal printDateTime As Date, ByVal printStaffID As Integer, ByVal printStaffCode As String, ByVal printStaffFirstName As String, ByVal printStaffLastName As String, ByVal totalNoPrint As Integer, ByVal frontFunctionID As Integer, ByVal opCode As String)
        Dim oneReceiptData As PrintDetailReport_Data

        oneReceiptData = New PrintDetailReport_Data
        With oneReceiptData
            .ReceiptNo = receiptNo
            .PrintDateTime = printDateTime
            .PrintStaffID = printStaffID
            .PrintStaffCode = printStaffCode
            .PrintStaffFirstName = printStaffFirstName
            .PrintStaffLastName = printStaffLastName
            .TotalNoOfPrint = totalNoPrint
            .FrontFunctionID = frontFunctionID
            .OperationCode = opCode
        End With

        printBillDataReportList.Add(oneReceiptData)

    End Sub

    ''' <summary>
    ''' Rebuilds the group box heading and the list view from printBillDataReportList and the report
    ''' fields set by the last Create Report.
    ''' </summary>
    Private Sub DisplayPrintBillReportListInListview()
        Dim needCheckDate As Date
        Dim i As Integer
        Dim receiptData As PrintDetailReport_Data
        Dim printDate, printTime As String
        Dim printStaffName As String

        Select Case reportViewType
            Case PRINTBILLDETAIL_VIEWTYPE_PRINTBILLDETAIL
                grbReportDetail.Text = GetLanguageText(40, 17, "รายละเอียดของการพิมพ์ใบลองบิลให้ลูกค้าของ") & " " & reportShopName
            Case PRINTBILLDETAIL_VIEWTYPE_REPRINTBILL
                grbReportDetail.Text = GetLanguageText(40, 18, "รายละเอียดของการพิมพ์ใบเสร็จซ้ำของ") & " " & reportShopName
        End Select


        ' The heading shows one date when start equals end, otherwise "start - end", and then the
        ' minimum print count.
        If reportStartDate = reportEndDate Then
            grbReportDetail.Text = grbReportDetail.Text & " " & GetLanguageText(40, 19, "ของวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(reportStartDate, StringFormat_Date, CurrentCultureString)
        Else
            grbReportDetail.Text = grbReportDetail.Text & " " & GetLanguageText(40, 20, "ระหว่างวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(reportStartDate, StringFormat_Date, CurrentCultureString) & " - " _
                                                        & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(reportEndDate, StringFormat_Date, CurrentCultureString)
        End If

        grbReportDetail.Text = grbReportDetail.Text & " " & GetLanguageText(40, 21, "ที่มากกว่า") & " " & reportNoPrintBill


        ' The sentinel is one day before the start, so the first row dated in the range always
        ' shows its date. Later rows show a date only when it differs from the previous row's,
        ' leaving the cell blank within a day.
        needCheckDate = reportStartDate.AddDays(-1)

        lvwReportDetail.Items.Clear()

        For i = 0 To printBillDataReportList.Count - 1

            receiptData = printBillDataReportList(i)

            If needCheckDate <> receiptData.PrintDateTime.Date Then
                printDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(receiptData.PrintDateTime, StringFormat_Date, CurrentCultureString)
                needCheckDate = receiptData.PrintDateTime.Date
            Else
                printDate = ""
            End If

            ' The staff column joins code, first name and last name, with two spaces between the
            ' names.
            printTime = Format(receiptData.PrintDateTime, StringFormat_Time)

            printStaffName = receiptData.PrintStaffCode & " " & receiptData.PrintStaffFirstName & "  " & receiptData.PrintStaffLastName

            InsertPrintBillDataReportIntoListView(printDate, printTime, receiptData.ReceiptNo, printStaffName, Format(receiptData.TotalNoOfPrint, StringFormat_Amount), receiptData.OperationCode, Color.Black)


        Next

        ' Print is enabled only when rows are shown, so printing always has a prepared list behind
        ' it.
        If lvwReportDetail.Items.Count > 0 Then
            xcmdPrintReport.Enabled = True
        Else
            xcmdPrintReport.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' The item's own text stays empty and six sub-items follow. The print date lands at sub-item 1
    ''' and the op code at 6, matching the POSITION_ constants.
    ''' </summary>
    Private Sub InsertPrintBillDataReportIntoListView(ByVal printDate As String, ByVal printTime As String, ByVal receiptNo As String, ByVal printStaff As String, ByVal totalNoPrintBill As String, ByVal opCode As String, ByVal displayColor As Color)
        Dim newItem As ListViewItem

        newItem = New ListViewItem

        newItem.SubItems.Add(printDate)

        newItem.SubItems.Add(printTime)

        newItem.SubItems.Add(receiptNo)

        newItem.SubItems.Add(printStaff)

        newItem.SubItems.Add(totalNoPrintBill)

        newItem.SubItems.Add(opCode)

        newItem.ForeColor = displayColor

        lvwReportDetail.Items.Add(newItem)

    End Sub
    ''' <summary>
    ''' Adds a blank black row through the full overload.
    ''' </summary>
    Private Sub InsertPrintBillDataReportIntoListView()

        InsertPrintBillDataReportIntoListView("", "", "", "", "", "", Color.Black)

    End Sub
    ''' <summary>
    ''' Each enabled computer property adds a combo entry and grows viewReportType by one, storing
    ''' its code in the new last slot. ReDim to -1 starts with an empty array. If only
    ''' RePrintBillOption is set, the array is {1} and index 0 means reprint.
    ''' </summary>
    Private Sub LoadViewReportTypeIntoCombo()


        ReDim viewReportType(-1)
        cboViewReportType.Items.Clear()

        If POSComputerProperty("PrintBillDetail") <> 0 Then
            cboViewReportType.Items.Add(GetLanguageText(40, 22, "พิมพ์ใบลองบิลให้ลูกค้า"))
            ReDim Preserve viewReportType(viewReportType.Length)
            viewReportType(viewReportType.Length - 1) = PRINTBILLDETAIL_VIEWTYPE_PRINTBILLDETAIL
        End If

        If POSComputerProperty("RePrintBillOption") <> 0 Then
            cboViewReportType.Items.Add(GetLanguageText(40, 23, "พิมพ์ใบเสร็จซ้ำ"))
            ReDim Preserve viewReportType(viewReportType.Length)
            viewReportType(viewReportType.Length - 1) = PRINTBILLDETAIL_VIEWTYPE_REPRINTBILL
        End If


        ' When no type is enabled nothing is selected, and Load then disables Create Report.
        If cboViewReportType.Items.Count > 0 Then
            cboViewReportType.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Fills the shop combo from ListAllAccessShop and records each shop's ID at the same index.
    ''' The selected default is the row whose ID equals POSShopID. With no match the index stays 0
    ''' and the first shop is chosen; with several matches the last one wins.
    ''' </summary>
    Private Sub LoadAllProductLevelIntoCombo()
        Dim loadShopReport As DataTable
        Dim i As Integer
        Dim defaultShopLevelID As Integer

        loadShopReport = clsVariable.clsReportSQL.ListAllAccessShop(clsVariable.reportConn, POSComputerID)

        ReDim reportShopID(-1)
        cboProductLevel.Items.Clear()

        For i = 0 To loadShopReport.Rows.Count - 1
            cboProductLevel.Items.Add(loadShopReport.Rows(i)("ProductLevelName"))
            ReDim Preserve reportShopID(i)
            reportShopID(i) = loadShopReport.Rows(i)("ProductLevelID")
            If POSShopID = loadShopReport.Rows(i)("ProductLevelID") Then
                defaultShopLevelID = i
            End If
        Next

        If cboProductLevel.Items.Count > 0 Then
            cboProductLevel.SelectedIndex = defaultShopLevelID
        End If

    End Sub

    ''' <summary>
    ''' Pickers are formatted and set to POSCurrentDate, the combos are loaded, and the list is
    ''' created before any Create Report click. Create Report is enabled only when both combos have
    ''' entries.
    ''' </summary>
    Private Sub frmDisplayMoveTransactionReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom

        dtpStartDate.CustomFormat = StringFormat_Date
        dtpEndDate.CustomFormat = StringFormat_Date

        xcmdPrintReport.Enabled = False

        dtpStartDate.Value = POSCurrentDate
        dtpEndDate.Value = POSCurrentDate

        LoadAllProductLevelIntoCombo()

        LoadViewReportTypeIntoCombo()

        ' Must exist before Create Report, which clears it.
        printBillDataReportList = New ArrayList

        If cboProductLevel.Items.Count > 0 And cboViewReportType.Items.Count > 0 Then
            xcmdCreateReport.Enabled = True
        Else
            xcmdCreateReport.Enabled = False
        End If

    End Sub

    Private Sub SetControlPropertyInForm()

        Call SetTextInControl()
        Call SetFontInControl()
        Call SetFunctionButtonProperty()

    End Sub
    Private Sub SetFontInControl()

    End Sub
    Private Sub SetTextInControl()

        'Form
        lblSearchMoveTransaction.Text = GetLanguageText(40, 1, "วันที่ต้องการดู")  'Date
        lblNothing.Text = GetLanguageText(40, 2, "ถึง")
        lblProductLevel.Text = GetLanguageText(40, 3, "ร้าน") 'Shop
        lblNoPrintBill.Text = GetLanguageText(40, 4, "จำนวนที่พิมพ์ >=")
        grbReportDetail.Text = GetLanguageText(40, 5, "รายละเอียดของการพิมพ์ใบเสร็จ")
        chdPrintDate.Text = GetLanguageText(40, 6, "วันที่")  'Date
        chdPrintTime.Text = GetLanguageText(40, 7, "เวลาที่พิมพ์")  'Time
        chdReceiptNo.Text = GetLanguageText(40, 8, "เลขที่ใบเสร็จ")  'Receipt No.
        chdPrintStaff.Text = GetLanguageText(40, 9, "พนักงานผู้สั่ง")  'Print Staff
        chdNoPrintBill.Text = GetLanguageText(40, 10, "# ครั้งที่สั่งพิมพ์")
        xcmdCreateReport.Text = GetLanguageText(40, 11, "สร้างรายงาน") 'Create Report
        xcmdPrintReport.Text = GetLanguageText(40, 12, "สั่งพิมพ์") 'Print
        xcmdClose.Text = GetLanguageText(40, 13, "ปิด") 'Close
        Me.Text = GetLanguageText(40, 14, "รายงานการพิมพ์ใบเสร็จและใบลองบิลให้ลูกค้า")

    End Sub

    Private Sub SetFunctionButtonProperty()

    End Sub

    ''' <summary>
    ''' Builds a fresh print line list. It starts with the shop, view title, date range and server
    ''' print time, then kind-8 lines around a column heading line, then one line per row with a
    ''' date line whenever the date changes.
    ''' </summary>
    Private Sub PrepareDataForPrintReportToPrint()

        Dim totalString As String

        Dim i As Integer
        Dim receiptData As PrintDetailReport_Data
        Dim printDate As String


        ' A new list on every print stops lines from earlier prints from accumulating.
        clsVariable.clsPrintReport._printReportList = New List(Of POSTypeClass.PrintReceiptOrder_Data)

        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, "", reportShopName, ""))

        Select Case reportViewType
            Case PRINTBILLDETAIL_VIEWTYPE_PRINTBILLDETAIL
                totalString = GetLanguageText(40, 24, "รายละเอียดของการพิมพ์ใบลองบิลให้ลูกค้า")
            Case PRINTBILLDETAIL_VIEWTYPE_REPRINTBILL
                totalString = GetLanguageText(40, 25, "รายละเอียดของการพิมพ์ใบเสร็จซ้ำ")
            Case Else
                totalString = ""
        End Select

        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, "", totalString, "", True))

        If reportStartDate = reportEndDate Then
            totalString = " " & GetLanguageText(40, 26, "ของวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(reportStartDate, StringFormat_Date, CurrentCultureString)
        Else
            totalString = " " & GetLanguageText(40, 27, "ระหว่างวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(reportStartDate, StringFormat_Date, CurrentCultureString) & " - " _
                                                     & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(reportEndDate, StringFormat_Date, CurrentCultureString)
        End If

        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, "", totalString, ""))
        ' The print time comes from the database server's clock through reportConn, not the local
        ' machine.
        totalString = GetLanguageText(40, 28, "Print Date") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), StringFormat_PrintReceiptDateTime, CurrentCultureString)
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, totalString, "", ""))

        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))

        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(4, 5, GetLanguageText(40, 29, "เวลา"), GetLanguageText(40, 30, "ใบเสร็จ"), GetLanguageText(40, 31, "พนักงาน"), True))

        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))

        Dim needCheckDate As Date

        ' Same grouping as the list view: the sentinel is the day before the start, and a bold
        ' date line is added each time a row's date differs from the last.
        needCheckDate = reportStartDate.AddDays(-1)

        For i = 0 To printBillDataReportList.Count - 1

            receiptData = printBillDataReportList(i)

            If needCheckDate <> receiptData.PrintDateTime.Date Then
                clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(receiptData.PrintDateTime.Date, StringFormat_Date, CurrentCultureString), "", "", True))
                needCheckDate = receiptData.PrintDateTime.Date
            End If

            ' Despite its name, printDate holds the staff code, which fills the staff column;
            ' staff names are not printed.
            printDate = receiptData.PrintStaffCode

            clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(4, 5, Format(receiptData.PrintDateTime, StringFormat_Time), receiptData.ReceiptNo, printDate))


        Next

    End Sub
    ''' <summary>
    ''' Prepares the lines from the last created report, then prints them as the NumberOfReprintBill
    ''' report type.
    ''' </summary>
    Private Sub xcmdPrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintReport.Click
        PrepareDataForPrintReportToPrint()
        clsVariable.clsPrintReport.PrintReport(FrontReportGlobal.PrintReportType.NumberOfReprintBill)

    End Sub
End Class
