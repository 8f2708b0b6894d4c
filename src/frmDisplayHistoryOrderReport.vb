' Builds a history report of order operations for one shop over a date range, shown either as a
' detail list or as a per-branch summary grid, and can send the detail list to the report printer.
' Load sets up the date pickers, hides some columns according to program property 127, and fills
' the shop and view-type combos. The create-report handler then queries through
' clsVariable.clsReportSQL. In detail mode it turns each returned row into a
' HistoryOfManageOrderReport_Data object in moveDataReportList, which
' DisplayMoveReportListInListview and PrepareDataForPrintReportToPrint both read, so printing
' reflects the last detail report. The shop name, date range and view type are saved in fields by
' the create handler and reused for display and print headings.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing
Imports pRoMiSeProgramProperty
Imports pRoMiSeUtil
Imports POSDBSQLFront
Imports POSTypeClass
Imports FrontUtil
Imports POSAuthorizeAndMessageModule


Friend Class frmDisplayHistoryOrderReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared context passed in by the caller; this form reads the report SQL object, report
    ''' connection, print object and the CanViewCurrentDate flag from it.
    ''' </summary>
    Dim clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Design size in pixels; the constructor scales it by screen resolution before applying it to
    ''' the form.
    ''' </summary>
    Const FORM_WIDTH As Integer = 968
    Const FORM_HEIGHT As Integer = 736

    ''' <summary>
    ''' Parallel to cboProductLevel's items: element n holds the ProductLevelID of combo item n. It
    ''' is rebuilt by LoadAllProductLevelIntoCombo and indexed by the combo's SelectedIndex when a
    ''' report is created.
    ''' </summary>
    Dim reportShopID() As Integer
    ''' <summary>
    ''' One HistoryOfManageOrderReport_Data per detail row, in query order. It is created in Load,
    ''' cleared at the start of each report, and read by both the list view display and the print
    ''' preparation.
    ''' </summary>
    Dim moveDataReportList As ArrayList

    'Report Display Attribute
    Dim reportShopName As String
    ''' <summary>
    ''' After the create handler runs, these hold the earlier picker value as start and the later as
    ''' end, so headings and day grouping can assume start is not after end.
    ''' </summary>
    Dim reportStartDate As Date
    Dim reportEndDate As Date
    ''' <summary>
    ''' Selected index of cboViewReportType, expected to match the HISTORYORDER_VIEWTYPE constants;
    ''' display and print headings switch on it.
    ''' </summary>
    Dim reportViewType As Integer
    ''' <summary>
    ''' True when the numeric value of program property 127 is non-zero. It turns on day subtotals
    ''' and the grand total in the list view, and the priced variant of the printed product lines.
    ''' </summary>
    Dim reportDisplayPriceAndOrderDateTime As Boolean

    ''' <summary>
    ''' Position in the "|"-separated text value of program property 127 whose field, when numeric
    ''' and equal to 1, keeps the pay type columns visible.
    ''' </summary>
    Dim DISPLAYDATA_PAYMENT As Integer = 0

    ''' <summary>
    ''' Numbering starts at 1 because subitem 0 of a ListViewItem is the item's own text, which
    ''' InsertMoveDataReportIntoListView leaves empty; operationCode is the first subitem added, and
    ''' historyNote the eighteenth, matching 18 below.
    ''' </summary>
    Const POSITION_OPERATIONCODE As Integer = 1
    Const POSITION_FROMTABLENAME As Integer = 2
    Const POSITION_TOTABLENAME As Integer = 3
    Const POSITION_PRODUCTNAME As Integer = 4
    Const POSITION_PRICEPERUNIT As Integer = 5
    Const POSITION_MOVEAMOUNT As Integer = 6
    Const POSITION_TOTALMOVEAMOUNTPRICE As Integer = 7
    Const POSITION_AFTERMOVEAMOUNT As Integer = 8
    Const POSITION_TOTALAFTERMOVEPRICE As Integer = 9
    Const POSITION_MOVESTAFF As Integer = 10
    Const POSITION_ORDERTIME As Integer = 11
    Const POSITION_MOVEDATETIME As Integer = 12
    Const POSITION_DIFFTIME As Integer = 13
    Const POSITION_REF1 As Integer = 14
    Const POSITION_REF1PAYMENT As Integer = 15
    Const POSITION_REF2 As Integer = 16
    Const POSITION_REF2PAYMENT As Integer = 17
    Const POSITION_HISTORYNOTE As Integer = 18

    ''' <summary>
    ''' These must equal the order in which LoadViewReportTypeIntoCombo adds its items, because the
    ''' combo's SelectedIndex is compared directly with them.
    ''' </summary>
    Const HISTORYORDER_VIEWTYPE_ALL As Integer = 0
    Const HISTORYORDER_VIEWTYPE_MOVETABLE As Integer = 1
    Const HISTORYORDER_VIEWTYPE_MOVEORDER As Integer = 2
    Const HISTORYORDER_VIEWTYPE_DELETEORDER As Integer = 3

    ''' <summary>
    ''' Stores the shared context before anything else reads it, sets localized control texts, then
    ''' sizes the form from the design constants and rescales the controls.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        clsVariable = clsGlobalVariable

        ' Needs the controls created by InitializeComponent, so it runs after it.
        SetControlPropertyInForm()

        Dim formNewSize As Size
        formNewSize = New Size(FORM_WIDTH, FORM_HEIGHT)

        ' The form size is set first; the control adjustment below depends on it, as the inline
        ' note says.
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(formNewSize)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me) 'Always put this code after set form size
        ' Each group box is passed on its own in addition to the form.
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbSearchMoveTransaction)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbReportDetail)
    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Produces the report: resolves opening hours, date range, shop and view type, then runs
    ''' either the summary query (grid) or the detail query, which is converted row by row into
    ''' moveDataReportList and displayed.
    ''' </summary>
    Private Sub xcmdCrateReport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCreateReport.Click
        Dim reportDateStart As String
        Dim reportDateEnd As String

        Dim viewMoveTableReport As Boolean
        Dim viewMoveOrderReport As Boolean
        Dim viewDeleteOrderReport As Boolean

        Dim addSummaryColumn As Boolean
        Dim displayOnNoCostSummaryColumn() As Boolean

        Dim returnDataTable As DataTable
        Dim fromTableName, toTableName As String
        Dim fromRef, toRef As String

        Dim fromPayType, toPayType As String

        Dim operationCode As String

        Dim i As Integer
        Dim moveAmount As Decimal
        Dim totalKeepAmount As Decimal
        Dim totalToTransReceiveAmount As Decimal
        Dim productName As String
        Dim fromTransactionOriginalAmount As Decimal
        Dim historyItemPrice As Decimal

        Dim orderDateTime As String

        Dim orderDateTimeValue, moveDateTimeValue As Date
        Dim diffSecond As Integer

        Dim openHour As Date
        Dim closeHour As Date
        Dim operateDay As Date

        Dim historyNote As String

        ' Opening and closing hours of the shop; when the property is DBNull they default to 08:00
        ' and 23:59 of today. They are only used by GetOperateDay to assign each row to an
        ' operating day.
        If IsDBNull(clsUtilData.POSShopProperty("OpenHour")) = False Then
            openHour = clsUtilData.POSShopProperty("OpenHour")
        Else
            openHour = New Date(Now.Year, Now.Month, Now.Day, 8, 0, 0)
        End If

        If IsDBNull(clsUtilData.POSShopProperty("CloseHour")) = False Then
            closeHour = clsUtilData.POSShopProperty("CloseHour")
        Else
            closeHour = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 0)
        End If

        ' Orders the two pickers so the query and the stored range always go from the earlier date
        ' to the later one; if start is later than end, the values are swapped before use.
        If dtpStartDate.Value.Date <= dtpEndDate.Value.Date Then
            reportDateStart = pRoMiSeUtil.FormatDateForMySQL(dtpStartDate.Value)
            reportDateEnd = pRoMiSeUtil.FormatDateForMySQL(dtpEndDate.Value)

            reportStartDate = dtpStartDate.Value
            reportEndDate = dtpEndDate.Value
        Else
            reportDateStart = pRoMiSeUtil.FormatDateForMySQL(dtpEndDate.Value)
            reportDateEnd = pRoMiSeUtil.FormatDateForMySQL(dtpStartDate.Value)

            reportStartDate = dtpEndDate.Value
            reportEndDate = dtpStartDate.Value
        End If

        'Ex. 2013-01-21 - Current = 2013-01-21'
        If clsVariable.CanViewCurrentDate = False Then
            ' When the user may not view the current date, any range whose end reaches
            ' POSCurrentDate or later is rejected with a message and nothing is queried.
            If clsUtilData.POSCurrentDate <= reportEndDate Then
                POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(37, 22, "ไม่อนุญาตให้เลือกดูรายงานของวันที่มากกว่าหรือเท่ากับวันที่ขายปัจจุบันได้"), POSLanguageFunction.GetLanguageText(37, 21, "Invalid Data"), MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        'หา Shop ID
        Dim reportShopID As Integer
        ' Me. is required because the local Integer reportShopID shadows the field array. The
        ' index is valid whenever the combo has items, since the create button is disabled when it
        ' is empty.
        reportShopID = Me.reportShopID(Me.cboProductLevel.SelectedIndex)
        ' The combo item text becomes the shop name used in the display and print headings.
        reportShopName = cboProductLevel.Items.Item(cboProductLevel.SelectedIndex)

        'หา View Report Type
        'ALL
        'MoveTable
        'MoveOrder
        'DeleteOrder
        reportViewType = Me.cboViewReportType.SelectedIndex

        ' Maps the view type to the three flags passed to the query; Case Else treats an unknown
        ' index the same as ALL.
        Select Case reportViewType
            Case HISTORYORDER_VIEWTYPE_ALL
                viewMoveTableReport = True
                viewMoveOrderReport = True
                viewDeleteOrderReport = True

            Case HISTORYORDER_VIEWTYPE_MOVETABLE
                viewMoveTableReport = True
                viewMoveOrderReport = False
                viewDeleteOrderReport = False

            Case HISTORYORDER_VIEWTYPE_MOVEORDER
                viewMoveTableReport = False
                viewMoveOrderReport = True
                viewDeleteOrderReport = False

            Case HISTORYORDER_VIEWTYPE_DELETEORDER
                viewMoveTableReport = False
                viewMoveOrderReport = False
                viewDeleteOrderReport = True

            Case Else
                viewMoveTableReport = True
                viewMoveOrderReport = True
                viewDeleteOrderReport = True
        End Select

        ' The detail path passes these unchanged, so the query sees no summary columns requested
        ' and an empty display array.
        addSummaryColumn = False
        ReDim displayOnNoCostSummaryColumn(-1)
        ' Summary mode: the query fills the two empty tables passed in and returns its own result,
        ' and GenerateResultAllHistoryOrderDataTable combines all three into the grid rows.
        If Me.chkSummaryData.Checked = True Then
            Dim dtFrontFunctionColumn As DataTable
            Dim dtHistoryOrderData As DataTable
            Dim dtAllHistoryOrderReport As DataTable

            dtHistoryOrderData = New DataTable
            dtFrontFunctionColumn = New DataTable

            addSummaryColumn = False
            moveDataReportList.Clear()
            lvwReportDetail.Items.Clear()
            ' The two empty tables created above are passed into the query and then read by
            ' GenerateResultAllHistoryOrderDataTable. The detail rows are cleared first, so
            ' printing has no earlier detail report left to print.
            dtAllHistoryOrderReport = clsVariable.clsReportSQL.CreateAllHistoryOfOrderReport(clsVariable.reportConn, reportShopID, reportDateStart, reportDateEnd, clsUtilData.POSMainProperty("FrontSystemType"), clsUtilData.POSComputerID, viewMoveTableReport, viewMoveOrderReport, viewDeleteOrderReport, clsUtilData.dtHistoryOfChangeDetailField, clsUtilData.dtHistoryOfMoveOrderDetailField, clsUtilData.dtHistoryOfMoveTableField, POSLanguageFunction.POSLangID, True, addSummaryColumn, _
                                                                    displayOnNoCostSummaryColumn, dtHistoryOrderData, dtFrontFunctionColumn)

            ' Only one of the two list views is visible at a time, matching the mode just chosen.
            lvwReportDetail.Visible = False
            lvwSummaryReportDetail.Visible = True

            returnDataTable = clsVariable.clsReportSQL.GenerateResultAllHistoryOrderDataTable(dtHistoryOrderData, dtFrontFunctionColumn, dtAllHistoryOrderReport)

            ' dtFrontFunctionColumn drives both the grid columns and the column names read from
            ' returnDataTable.
            DisplaySummaryMoveReportListInListview(dtFrontFunctionColumn, returnDataTable)
        Else
            ' Detail mode: returns one row per history entry with the columns read below.
            returnDataTable = clsVariable.clsReportSQL.CreateHistoryOfOrderReport(clsVariable.reportConn, reportShopID, reportDateStart, reportDateEnd, clsUtilData.POSMainProperty("FrontSystemType"), clsUtilData.POSComputerID, viewMoveTableReport, viewMoveOrderReport, viewDeleteOrderReport, clsUtilData.dtHistoryOfChangeDetailField, clsUtilData.dtHistoryOfMoveOrderDetailField, clsUtilData.dtHistoryOfMoveTableField, POSLanguageFunction.POSLangID, addSummaryColumn, displayOnNoCostSummaryColumn)

            lvwReportDetail.Visible = True
            lvwSummaryReportDetail.Visible = False

            ' Cleared so rows from a previous report are not displayed or printed again.
            moveDataReportList.Clear()

            'เก็บค่าของข้อมูลที่ได้แปลงแล้วใส่ลงใน collection
            For i = 0 To returnDataTable.Rows.Count - 1
                ' DBNull table names become empty strings so they can be stored and displayed.
                If IsDBNull(returnDataTable.Rows(i)("TableName")) = False Then
                    fromTableName = returnDataTable.Rows(i)("TableName")
                Else
                    fromTableName = ""
                End If

                If IsDBNull(returnDataTable.Rows(i)("ToTableName")) = False Then
                    toTableName = returnDataTable.Rows(i)("ToTableName")
                Else
                    toTableName = ""
                End If

                ' FrontFunctionCode is read without a DBNull check and is shown as the Op. Code
                ' column.
                operationCode = returnDataTable.Rows(i)("FrontFunctionCode")

                'ถ้าข้อมูล FrontFunctionID = 10, 13, 31
                'ในส่วน TotalAmount กับ AfterAmount การคำนวณจะแตกต่างกัน
                Select Case returnDataTable.Rows(i)("FrontFunctionID")
                    ' For these IDs the after-amount is what the receiving transaction holds:
                    ' MoveAmount 2 with ToTransactionOriginalAmount 4 gives
                    ' totalToTransReceiveAmount 6.
                    Case 10, 13, 31
                        productName = returnDataTable.Rows(i)("ProductName")

                        totalKeepAmount = returnDataTable.Rows(i)("OrderAmount")

                        moveAmount = returnDataTable.Rows(i)("MoveAmount")
                        fromTransactionOriginalAmount = returnDataTable.Rows(i)("ToTransactionOriginalAmount")
                        totalToTransReceiveAmount = moveAmount + fromTransactionOriginalAmount
                    ' For these IDs the after-amount is what stays on the source order:
                    ' OrderAmount 5 and MoveAmount 2 give 3, and the original amount is the
                    ' OrderAmount 5.
                    Case 1, 6, 7, 27, 28
                        productName = returnDataTable.Rows(i)("ProductName")

                        totalKeepAmount = returnDataTable.Rows(i)("OrderAmount")
                        moveAmount = returnDataTable.Rows(i)("MoveAmount")
                        fromTransactionOriginalAmount = totalKeepAmount
                        totalToTransReceiveAmount = totalKeepAmount - moveAmount
                    ' Here the MoveAmount column is read as the amount after the change and the
                    ' moved quantity is derived: OrderAmount 5 and MoveAmount 3 give an
                    ' after-amount of 3 and moveAmount -2.
                    Case 2
                        productName = returnDataTable.Rows(i)("ProductName")
                        totalKeepAmount = returnDataTable.Rows(i)("OrderAmount")
                        fromTransactionOriginalAmount = totalKeepAmount
                        totalToTransReceiveAmount = returnDataTable.Rows(i)("MoveAmount")
                        moveAmount = totalToTransReceiveAmount - totalKeepAmount
                    ' Other IDs carry no product figures; only when addSummaryColumn is set do IDs
                    ' 8, 9, 11 and 12 get the same calculation as 10, 13 and 31.
                    Case Else
                        productName = ""
                        totalKeepAmount = 0
                        moveAmount = 0
                        fromTransactionOriginalAmount = 0
                        If addSummaryColumn Then
                            Select Case returnDataTable.Rows(i)("FrontFunctionID")
                                Case 8, 9, 11, 12
                                    productName = returnDataTable.Rows(i)("ProductName")

                                    totalKeepAmount = returnDataTable.Rows(i)("OrderAmount")

                                    moveAmount = returnDataTable.Rows(i)("MoveAmount")
                                    fromTransactionOriginalAmount = returnDataTable.Rows(i)("ToTransactionOriginalAmount")
                                    totalToTransReceiveAmount = moveAmount + fromTransactionOriginalAmount
                            End Select
                        End If
                End Select

                'if fromtransaction is discounttotable then show like this
                '#11/2377 (1/6)
                '#11/2388 (2/6)
                If returnDataTable.Rows(i)("FromReceiptID") = 0 Then
                    ' A FromReceiptID of 0 yields "(TransactionID/ComputerID)", for example
                    ' TransactionID 2377 and ComputerID 11 give "(2377/11)", with no pay type.
                    fromRef = "(" & returnDataTable.Rows(i)("TransactionID") & "/" & returnDataTable.Rows(i)("ComputerID") & ")"
                    fromPayType = ""
                Else
                    ' A receipt reference is "#", the document type header if present, "/" and the
                    ' receipt ID: header "A" and receipt 15 give "#A/15", a null header gives
                    ' "#/15".
                    If IsDBNull(returnDataTable.Rows(i)("FromDocumentTypeHeader")) = False Then
                        fromRef = "#" & returnDataTable.Rows(i)("FromDocumentTypeHeader")
                    Else
                        fromRef = "#"
                    End If
                    fromRef = fromRef & "/" & returnDataTable.Rows(i)("FromReceiptID")

                    If IsDBNull(returnDataTable.Rows(i)("FromPayTypeName")) = True Then
                        ' Writes an empty string back into the row so the String assignment below
                        ' does not receive DBNull.
                        returnDataTable.Rows(i)("FromPayTypeName") = ""
                    End If
                    fromPayType = returnDataTable.Rows(i)("FromPayTypeName")
                End If

                ' These IDs show no target reference or target pay type; all other IDs build Ref.2
                ' from the To columns in the same way as Ref.1.
                If returnDataTable.Rows(i)("FrontFunctionID") = 1 Or returnDataTable.Rows(i)("FrontFunctionID") = 6 Or returnDataTable.Rows(i)("FrontFunctionID") = 7 Or returnDataTable.Rows(i)("FrontFunctionID") = 27 Or returnDataTable.Rows(i)("FrontFunctionID") = 28 Or _
                   returnDataTable.Rows(i)("FrontFunctionID") = 33 Or returnDataTable.Rows(i)("FrontFunctionID") = 34 Or returnDataTable.Rows(i)("FrontFunctionID") = 2 Then
                    toRef = ""
                    toPayType = ""
                Else
                    'if totransaction is not keepfordiscounttotable
                    If returnDataTable.Rows(i)("ToReceiptID") = 0 Then
                        ' Same shape as the source reference: "(ToTransactionID/ToComputerID)"
                        ' when ToReceiptID is 0.
                        toRef = "(" & returnDataTable.Rows(i)("ToTransactionID") & "/" & returnDataTable.Rows(i)("ToComputerID") & ")"
                        toPayType = ""
                    Else
                        'when move order print to reference which combine order print
                        If IsDBNull(returnDataTable.Rows(i)("ToDocumentTypeHeader")) = False Then
                            toRef = "#" & returnDataTable.Rows(i)("ToDocumentTypeHeader")
                        Else
                            toRef = "#"
                        End If
                        toRef = toRef & "/" & returnDataTable.Rows(i)("ToReceiptID")

                        If IsDBNull(returnDataTable.Rows(i)("ToPayTypeName")) = True Then
                            returnDataTable.Rows(i)("ToPayTypeName") = ""
                        End If
                        toPayType = returnDataTable.Rows(i)("ToPayTypeName")
                    End If
                End If

                ' MoveDateTime is read without a DBNull check, so every row must carry it; it
                ' feeds the displayed time, the time difference and the operating day.
                moveDateTimeValue = returnDataTable.Rows(i)("MoveDateTime")

                ' With no order time the order time column is blank and the difference is 0
                ' seconds.
                If IsDBNull(returnDataTable.Rows(i)("OrderDateTime")) = True Then
                    orderDateTime = ""
                    diffSecond = 0
                Else
                    orderDateTimeValue = returnDataTable.Rows(i)("OrderDateTime")
                    orderDateTime = Format(orderDateTimeValue, clsUtilData.StringFormat_Time)

                    ' Seconds from order to move: ordered at 10:00:00 and moved at 10:02:05 give
                    ' 125, shown later as "2:5".
                    diffSecond = DateDiff(DateInterval.Second, orderDateTimeValue, moveDateTimeValue)
                End If

                ' The operating day becomes MoveDate, the key that groups rows under date headers,
                ' subtotals and printed day headings.
                operateDay = pRoMiSeUtil.GetOperateDay(moveDateTimeValue, openHour, closeHour)

                If IsDBNull(returnDataTable.Rows(i)("HistoryNote")) = False Then
                    historyNote = returnDataTable.Rows(i)("HistoryNote")
                Else
                    historyNote = ""
                End If

                ' A ProductPrice of -99 is stored as 0; because price columns are only filled when
                ' PricePerUnit is non-zero, such rows show amounts but no prices.
                If returnDataTable.Rows(i)("ProductPrice") = -99 Then
                    historyItemPrice = 0
                Else
                    historyItemPrice = returnDataTable.Rows(i)("ProductPrice")
                End If

                'insert records to moveDataReportList
                'store row no. data to collection
                InsertMoveTableAndOrderDataIntoReportList(returnDataTable.Rows(i)("TransactionID"), returnDataTable.Rows(i)("ComputerID"), fromTableName, returnDataTable.Rows(i)("ToTransactionID"), returnDataTable.Rows(i)("ToComputerID"), toTableName, returnDataTable.Rows(i)("FrontFunctionID"), operationCode, returnDataTable.Rows(i)("MoveStaffCode"), returnDataTable.Rows(i)("MoveStaffFirstName"), returnDataTable.Rows(i)("MoveStaffLastName"), Format(moveDateTimeValue, clsUtilData.StringFormat_Time), productName, moveAmount, totalToTransReceiveAmount, fromTransactionOriginalAmount, historyItemPrice, orderDateTime, diffSecond, fromRef, fromPayType, toRef, toPayType, operateDay, historyNote)
            Next

            'display list
            DisplayMoveReportListInListview(addSummaryColumn)
        End If
    End Sub

    ''' <summary>
    ''' Copies one converted history row into a new data object and appends it, so
    ''' moveDataReportList keeps the order of the query result.
    ''' </summary>
    Private Sub InsertMoveTableAndOrderDataIntoReportList(ByVal fromTransID As Integer, ByVal fromComID As Integer, ByVal fromTableName As String, ByVal toTransID As Integer, ByVal toComID As Integer, ByVal toTableName As String, ByVal frontFunctionID As Integer, ByVal operationCode As String, ByVal moveStaffCode As String, ByVal moveStaffFirstName As String, ByVal moveStaffLastName As String, ByVal moveDateTime As String, ByVal productName As String, ByVal moveAmount As Decimal, ByVal afterMoveAmount As Decimal, ByVal toTransOriginalAmount As Decimal, ByVal pricePerUnit As Decimal, ByVal orderDateTime As String, ByVal diffSecond As Integer, ByVal moveFromRef As String, ByVal fromPayType As String, ByVal moveToRef As String, ByVal toPayType As String, ByVal moveDate As Date, ByVal historyNote As String)
        Dim clsData As New HistoryOfManageOrderReport_Data

        clsData.FromTransactionID = fromTransID
        clsData.FromComputerID = fromComID
        clsData.FromTableName = fromTableName
        clsData.ToTransactionID = toTransID
        clsData.ToComputerID = toComID
        clsData.ToTableName = toTableName
        clsData.FrontFunctionID = frontFunctionID
        clsData.OperationCode = operationCode
        clsData.MoveStaffCode = moveStaffCode
        clsData.MoveStaffFirstName = moveStaffFirstName
        clsData.MoveStaffLastName = moveStaffLastName
        clsData.MoveDateTime = moveDateTime
        clsData.ProductName = productName
        clsData.MoveAmount = moveAmount
        clsData.ToTransactionOriginalAmount = toTransOriginalAmount
        clsData.AfterAmount = afterMoveAmount
        clsData.PricePerUnit = pricePerUnit
        clsData.OrderDateTime = orderDateTime
        clsData.DiffSecond = diffSecond
        clsData.MoveFromRef = moveFromRef
        clsData.MoveFromPayType = fromPayType
        clsData.MoveToRef = moveToRef
        clsData.MoveToPayType = toPayType
        clsData.MoveDate = moveDate
        clsData.HistoryNote = historyNote

        moveDataReportList.Add(clsData)
    End Sub

    ''' <summary>
    ''' Rewrites lvwReportDetail from moveDataReportList: a heading built from view type, shop and
    ''' range, a red date header whenever the operating day changes, one black row per item, and
    ''' when reportDisplayPriceAndOrderDateTime is set a red subtotal per day plus a grand total
    ''' when more than one day was shown.
    ''' </summary>
    Private Sub DisplayMoveReportListInListview(ByVal displayDetailForChangeAndCombineTable As Boolean)
        Dim i As Integer
        Dim itemData As HistoryOfManageOrderReport_Data
        Dim prevDate As Date

        'SubTotal Amount No
        Dim subTotalAmount As Boolean
        Dim lastDate As Boolean

        'Sum Total Table Data
        Dim sumTotalAmountNo As Decimal
        Dim sumTotalKeepAmountNo As Decimal
        Dim sumTotalAmount As Decimal
        Dim sumTotalKeepAmount As Decimal

        'Sum Amount Data into SubTotal and Total
        Dim sumAmountNo As Decimal
        Dim sumKeepAmountNo As Decimal
        Dim sumAmount As Decimal
        Dim sumKeepAmount As Decimal

        Dim sumTotalText As String
        Dim sumTotalAmountNoString As String
        Dim sumTotalAmountPriceString As String
        Dim sumTotalKeepAmountNoString As String
        Dim sumTotalKeepAmountPriceString As String

        Dim productName, pricePerUnit, moveAmount, moveAmountPrice, afterAmount, afterAmountPrice As String
        Dim orderDiffMinute As String

        Dim itemPriceValue As Decimal

        ' Only view types 0 to 3 set a heading; another value would keep the previous text before
        ' the shop name is appended.
        Select Case reportViewType
            Case 0
                grbReportDetail.Text = POSLanguageFunction.GetLanguageText(37, 23, "รายละเอียดของการจัดการรายการของ") & " "
            Case 1
                grbReportDetail.Text = POSLanguageFunction.GetLanguageText(37, 24, "รายละเอียดของการย้ายโต๊ะของ") & " "
            Case 2
                grbReportDetail.Text = POSLanguageFunction.GetLanguageText(37, 25, "รายละเอียดของการย้ายรายการของ") & " "
            Case 3
                grbReportDetail.Text = POSLanguageFunction.GetLanguageText(37, 26, "รายละเอียดของการลบรายการของ") & " "
        End Select
        grbReportDetail.Text = grbReportDetail.Text & reportShopName

        ' A single-day range shows one date; otherwise "start - end", formatted with the current
        ' culture.
        If reportStartDate = reportEndDate Then
            grbReportDetail.Text = grbReportDetail.Text & " " _
                            & POSLanguageFunction.GetLanguageText(37, 27, "ประจำวันที่") _
                            & " " & FormatDateTimeForDisplay(CDate(reportStartDate), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        Else
            grbReportDetail.Text = grbReportDetail.Text & " " _
                            & POSLanguageFunction.GetLanguageText(37, 27, "ประจำวันที่") _
                            & " " & FormatDateTimeForDisplay(CDate(reportStartDate), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString) _
                            & " - " & FormatDateTimeForDisplay(CDate(reportEndDate), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        End If
        ' Starting prevDate one day before the start date lets a first item dated on the start day
        ' trigger its date header.
        prevDate = reportStartDate.AddDays(-1)

        lvwReportDetail.Items.Clear()

        ' Becomes True once a second day header is written, which is what allows the grand total
        ' at the end.
        subTotalAmount = False

        sumTotalAmountNo = 0
        sumTotalKeepAmountNo = 0
        sumTotalAmount = 0
        sumTotalKeepAmount = 0

        sumAmountNo = 0
        sumKeepAmountNo = 0
        sumAmount = 0
        sumKeepAmount = 0

        ' Runs one pass past the last item (i = Count) so the final day's subtotal and the grand
        ' total can be written. Example with two items on day A and one on day B: header A, two
        ' rows; at i = 2 subtotal A, blank, header B, row; at i = 3 subtotal B, blank and grand
        ' total.
        For i = 0 To moveDataReportList.Count
            'subtotal amount
            If reportDisplayPriceAndOrderDateTime = True Then
                ' The first pass has no previous day to close; an empty list reaches only this
                ' pass and exits below with nothing shown.
                If i = 0 Then
                    'เป็น record แรก จะยังไม่แสดง Subtotal
                    lastDate = False
                ElseIf i = moveDataReportList.Count Then
                    'เป็น record สุดท้าย
                    lastDate = True
                Else
                    lastDate = False

                    itemData = moveDataReportList.Item(i)

                    ' Looks ahead at item i: a different operating day means the previous day's
                    ' group is complete and its subtotal is written before the new header.
                    If prevDate <> itemData.MoveDate Then
                        'ถ้าวันที่ไม่เท่ากับวันก่อนหน้า ให้ ป้อน subtotal
                        lastDate = True
                    End If
                End If

                If lastDate = True Then
                    sumTotalText = POSLanguageFunction.GetLanguageText(37, 44, "รวมจำนวน")
                    sumTotalAmountNoString = Format(sumTotalAmountNo, clsUtilData.StringFormat_Amount)
                    sumTotalAmountPriceString = Format(sumTotalAmount, clsUtilData.StringFormat_Price)
                    sumTotalKeepAmountNoString = Format(sumTotalKeepAmountNo, clsUtilData.StringFormat_Amount)
                    sumTotalKeepAmountPriceString = Format(sumTotalKeepAmount, clsUtilData.StringFormat_Price)
                    ' The subtotal texts use the product, move amount, move price, after amount
                    ' and after price columns of the row layout.
                    InsertMoveDataReportIntoListView("", "", "", sumTotalText, "", sumTotalAmountNoString, sumTotalAmountPriceString, sumTotalKeepAmountNoString, sumTotalKeepAmountPriceString, "", "", "", "", "", "", "", "", "", Color.Red)

                    'SUM Summary Amount for display in final summary
                    sumAmountNo = sumAmountNo + sumTotalAmountNo
                    sumAmount = sumAmount + sumTotalAmount
                    sumKeepAmountNo = sumKeepAmountNo + sumTotalKeepAmountNo
                    sumKeepAmount = sumKeepAmount + sumTotalKeepAmount

                    ' The grand total is only written on the extra pass and only if a day break
                    ' occurred, so a single-day report shows just its day subtotal.
                    If i = moveDataReportList.Count And subTotalAmount = True Then
                        sumTotalText = POSLanguageFunction.GetLanguageText(37, 45, "รวมจำนวนทั้งหมด")
                        sumTotalAmountNoString = Format(sumAmountNo, clsUtilData.StringFormat_Amount)
                        sumTotalAmountPriceString = Format(sumAmount, clsUtilData.StringFormat_Price)
                        sumTotalKeepAmountNoString = Format(sumKeepAmountNo, clsUtilData.StringFormat_Amount)
                        sumTotalKeepAmountPriceString = Format(sumKeepAmount, clsUtilData.StringFormat_Price)
                        InsertMoveDataReportIntoListView()
                        InsertMoveDataReportIntoListView("", "", "", sumTotalText, "", sumTotalAmountNoString, sumTotalAmountPriceString, sumTotalKeepAmountNoString, sumTotalKeepAmountPriceString, "", "", "", "", "", "", "", "", "", Color.Red)
                    End If

                    'reset Amount data
                    sumTotalAmountNo = 0
                    ' Day accumulators start from zero for the next group; the grand totals above
                    ' keep their running sums.
                    sumTotalKeepAmountNo = 0
                    sumTotalAmount = 0
                    sumTotalKeepAmount = 0
                End If
            End If

            ' The extra pass exists only for totals, so it stops before reading an item that does
            ' not exist.
            If i = moveDataReportList.Count Then
                Exit For
            End If

            itemData = moveDataReportList.Item(i)

            ' A new operating day gets a blank spacer row (except before the first day) and a red
            ' date header, and is remembered for the next comparison.
            If prevDate <> itemData.MoveDate Then
                If i <> 0 Then
                    InsertMoveDataReportIntoListView()
                    subTotalAmount = True
                End If

                InsertMoveDataReportIntoListView("", "", "", FormatDateTimeForDisplay(CDate(itemData.MoveDate), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString), "", "", "", "", "", "", "", "", "", "", "", "", "", "", Color.Red)

                prevDate = itemData.MoveDate
            End If

            pricePerUnit = ""

            moveAmountPrice = ""
            afterAmountPrice = ""

            Select Case itemData.FrontFunctionID
                ' These IDs show product and amounts and add to the day totals. Prices appear only
                ' for a non-zero PricePerUnit: price 40, moved 2, after 3 give 80 and 120.
                Case 1, 2, 6, 7, 10, 13, 27, 28, 31
                    productName = itemData.ProductName
                    moveAmount = Format(itemData.MoveAmount, clsUtilData.StringFormat_Amount)
                    afterAmount = Format(itemData.AfterAmount, clsUtilData.StringFormat_Amount)
                    If itemData.PricePerUnit <> 0 Then
                        pricePerUnit = Format(itemData.PricePerUnit, clsUtilData.StringFormat_Price)

                        itemPriceValue = itemData.PricePerUnit * itemData.MoveAmount
                        moveAmountPrice = Format(itemPriceValue, clsUtilData.StringFormat_Price)
                        sumTotalAmount = sumTotalAmount + itemPriceValue

                        itemPriceValue = itemData.PricePerUnit * itemData.AfterAmount
                        afterAmountPrice = Format(itemPriceValue, clsUtilData.StringFormat_Price)
                        sumTotalKeepAmount = sumTotalKeepAmount + itemPriceValue
                    End If
                    orderDiffMinute = StringForOrderDiffMinute(itemData.DiffSecond)
                    sumTotalAmountNo = sumTotalAmountNo + itemData.MoveAmount
                    sumTotalKeepAmountNo = sumTotalKeepAmountNo + itemData.AfterAmount
                ' Rows of other IDs show "-" as product and blank amounts and add nothing to the
                ' totals unless the detail flag enables IDs 8, 9, 11 and 12.
                Case Else
                    productName = "-"
                    moveAmount = ""
                    afterAmount = ""
                    orderDiffMinute = ""

                    If displayDetailForChangeAndCombineTable = True Then
                        Select Case itemData.FrontFunctionID
                            Case 8, 9, 11, 12
                                productName = itemData.ProductName
                                moveAmount = Format(itemData.MoveAmount, clsUtilData.StringFormat_Amount)
                                afterAmount = Format(itemData.AfterAmount, clsUtilData.StringFormat_Amount)
                                If itemData.PricePerUnit <> 0 Then
                                    pricePerUnit = Format(itemData.PricePerUnit, clsUtilData.StringFormat_Price)

                                    itemPriceValue = itemData.PricePerUnit * itemData.MoveAmount
                                    moveAmountPrice = Format(itemPriceValue, clsUtilData.StringFormat_Price)
                                    sumTotalAmount = sumTotalAmount + itemPriceValue

                                    itemPriceValue = itemData.PricePerUnit * itemData.AfterAmount
                                    afterAmountPrice = Format(itemPriceValue, clsUtilData.StringFormat_Price)
                                    sumTotalKeepAmount = sumTotalKeepAmount + itemPriceValue
                                End If
                                orderDiffMinute = StringForOrderDiffMinute(itemData.DiffSecond)
                                sumTotalAmountNo = sumTotalAmountNo + itemData.MoveAmount
                                sumTotalKeepAmountNo = sumTotalKeepAmountNo + itemData.AfterAmount

                        End Select
                    End If
            End Select

            ' The staff column joins staff code and first name; the last name stored in the data
            ' object is not shown.
            InsertMoveDataReportIntoListView(itemData.OperationCode, itemData.FromTableName, itemData.ToTableName, productName, pricePerUnit, moveAmount, moveAmountPrice, afterAmount, afterAmountPrice, itemData.MoveStaffCode & " " & itemData.MoveStaffFirstName, itemData.OrderDateTime, itemData.MoveDateTime, orderDiffMinute, itemData.MoveFromRef, itemData.MoveFromPayType, itemData.MoveToRef, itemData.MoveToPayType, itemData.HistoryNote, Color.Black)
        Next

        ' Printing is enabled whenever the list view has any row, header rows included.
        If lvwReportDetail.Items.Count > 0 Then
            xcmdPrintReport.Enabled = True
        Else
            xcmdPrintReport.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills lvwSummaryReportDetail: a heading, columns rebuilt from dtFrontFunctionColumn, and one
    ''' row per branch of dtHistoryData with a value for each column.
    ''' </summary>
    Private Sub DisplaySummaryMoveReportListInListview(ByVal dtFrontFunctionColumn As DataTable, ByVal dtHistoryData As DataTable)
        Select Case reportViewType
            Case 0
                ' These headings are literal strings rather than GetLanguageText lookups.
                grbReportDetail.Text = "สรุปจำนวนการจัดการรายการของ "
            Case 1
                grbReportDetail.Text = "สรุปจำนวนการย้ายโต๊ะของ "
            Case 2
                grbReportDetail.Text = "สรุปจำนวนการย้ายรายการของ "
            Case 3
                grbReportDetail.Text = "สรุปจำนวนการลบรายการของ "
        End Select
        grbReportDetail.Text = grbReportDetail.Text & reportShopName

        If reportStartDate = reportEndDate Then
            grbReportDetail.Text = grbReportDetail.Text & " " _
                            & POSLanguageFunction.GetLanguageText(37, 27, "ประจำวันที่") _
                            & " " & FormatDateTimeForDisplay(CDate(reportStartDate), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        Else
            grbReportDetail.Text = grbReportDetail.Text & " " _
                            & POSLanguageFunction.GetLanguageText(37, 27, "ประจำวันที่") _
                            & " " & FormatDateTimeForDisplay(CDate(reportStartDate), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString) _
                            & " - " & FormatDateTimeForDisplay(CDate(reportEndDate), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        End If

        'สร้าง Header
        Dim itemColumn As ColumnHeader

        ' Columns are rebuilt on every report because the set of function columns comes from the
        ' query.
        lvwSummaryReportDetail.Columns.Clear()

        ' Empty first column matching the empty item text of each row; the branch name goes into
        ' the first subitem.
        itemColumn = New ColumnHeader
        itemColumn.Text = ""
        itemColumn.Width = 20
        lvwSummaryReportDetail.Columns.Add(itemColumn)

        itemColumn = New ColumnHeader
        itemColumn.Text = "สาขา"
        itemColumn.Width = 150
        lvwSummaryReportDetail.Columns.Add(itemColumn)

        Dim i As Integer
        ' One centred 85-pixel column per row of dtFrontFunctionColumn, titled by its
        ' FrontFunctionColumn value or blank if DBNull.
        For i = 0 To dtFrontFunctionColumn.Rows.Count - 1
            itemColumn = New ColumnHeader
            If IsDBNull(dtFrontFunctionColumn.Rows(i)("FrontFunctionColumn")) = False Then
                itemColumn.Text = dtFrontFunctionColumn.Rows(i)("FrontFunctionColumn")
            Else
                itemColumn.Text = ""
            End If
            itemColumn.Width = 85
            itemColumn.TextAlign = HorizontalAlignment.Center
            lvwSummaryReportDetail.Columns.Add(itemColumn)
        Next

        lvwSummaryReportDetail.Items.Clear()

        Dim itemLVW As ListViewItem
        Dim j As Integer

        Dim ProductLevelName As String

        For i = 0 To dtHistoryData.Rows.Count - 1
            itemLVW = New ListViewItem
            ' A ProductLevelID of -1 marks the total row and is labelled Summary; other rows show
            ' "code:name".
            If dtHistoryData.Rows(i)("ProductLevelID") = -1 Then
                ProductLevelName = "Summary"
            Else
                ProductLevelName = dtHistoryData.Rows(i)("ProductLevelCode") & ":" & dtHistoryData.Rows(i)("ProductLevelName")
            End If

            itemLVW.SubItems.Add(ProductLevelName)
            For j = 0 To dtFrontFunctionColumn.Rows.Count - 1
                ' The value comes from a column named "FrontFunction_" plus the ID, for example ID
                ' 5 reads "FrontFunction_5"; dtHistoryData needs one such column for every row of
                ' dtFrontFunctionColumn.
                itemLVW.SubItems.Add(dtHistoryData.Rows(i)("FrontFunction_" & dtFrontFunctionColumn.Rows(j)("FrontFunctionID")))
            Next
            lvwSummaryReportDetail.Items.Add(itemLVW)
        Next

        ' This tests lvwReportDetail, which the create handler emptied before the summary query,
        ' so printing is left disabled after a summary report.
        If lvwReportDetail.Items.Count > 0 Then
            xcmdPrintReport.Enabled = True
        Else
            xcmdPrintReport.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Splits seconds into whole minutes and remaining seconds: 125 gives "2:5" and 120 gives "2".
    ''' Seconds are not zero-padded, and a zero remainder drops the ":" part.
    ''' </summary>
    Private Function StringForOrderDiffMinute(ByVal diffSecond As Integer) As String
        Dim diffMinute As String
        Dim diffSec As String
        Dim diffSecCal As Integer

        diffMinute = diffSecond \ 60
        diffSecCal = diffSecond Mod 60

        If diffSecCal = 0 Then
            diffSec = ""
            StringForOrderDiffMinute = diffMinute
        Else
            diffSec = diffSecCal
            StringForOrderDiffMinute = diffMinute & ":" & diffSec
        End If
    End Function

    ''' <summary>
    ''' Appends one row to lvwReportDetail with the 18 values as subitems 1 to 18 after an empty
    ''' item text; callers pass red for date headers and totals and black for data rows.
    ''' </summary>
    Private Sub InsertMoveDataReportIntoListView(ByVal operationCode As String, ByVal fromTableName As String, ByVal toTableName As String, ByVal productName As String, ByVal pricePerUnit As String, ByVal moveAmount As String, ByVal moveAmountPrice As String, ByVal afterMoveAmount As String, ByVal afterMoveAmountPrice As String, ByVal moveStaff As String, ByVal orderDateTime As String, ByVal moveDateTime As String, ByVal diffMinute As String, ByVal moveRef1 As String, ByVal moveFromPayType As String, ByVal moveRef2 As String, ByVal moveToPayType As String, ByVal historyNote As String, ByVal displayColor As Color)
        Dim itemLVW As ListViewItem

        itemLVW = New ListViewItem
        itemLVW.SubItems.Add(operationCode)
        itemLVW.SubItems.Add(fromTableName)
        itemLVW.SubItems.Add(toTableName)
        itemLVW.SubItems.Add(productName)
        itemLVW.SubItems.Add(pricePerUnit)
        itemLVW.SubItems.Add(moveAmount)
        itemLVW.SubItems.Add(moveAmountPrice)
        itemLVW.SubItems.Add(afterMoveAmount)
        itemLVW.SubItems.Add(afterMoveAmountPrice)
        itemLVW.SubItems.Add(moveStaff)
        itemLVW.SubItems.Add(orderDateTime)
        itemLVW.SubItems.Add(moveDateTime)
        itemLVW.SubItems.Add(diffMinute)
        itemLVW.SubItems.Add(moveRef1)
        itemLVW.SubItems.Add(moveFromPayType)
        itemLVW.SubItems.Add(moveRef2)
        itemLVW.SubItems.Add(moveToPayType)
        itemLVW.SubItems.Add(historyNote)
        itemLVW.ForeColor = displayColor

        lvwReportDetail.Items.Add(itemLVW)
    End Sub

    ''' <summary>
    ''' Adds a blank spacer row, used between days and before the grand total.
    ''' </summary>
    Private Sub InsertMoveDataReportIntoListView()
        Call InsertMoveDataReportIntoListView("", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", Color.Black)
    End Sub

    ''' <summary>
    ''' Fills the shop combo and the parallel reportShopID array from the shops this computer can
    ''' access, preselecting the current shop.
    ''' </summary>
    Private Sub LoadAllProductLevelIntoCombo()
        Dim i As Integer
        Dim dtProductLevel As DataTable

        Dim selectedIndex As Integer

        dtProductLevel = clsVariable.clsReportSQL.ListAllAccessShop(clsVariable.reportConn, clsUtilData.POSComputerID)

        ' The array is emptied together with the combo so indexes stay aligned.
        ReDim reportShopID(-1)

        cboProductLevel.Items.Clear()
        For i = 0 To dtProductLevel.Rows.Count - 1
            cboProductLevel.Items.Add(dtProductLevel.Rows(i)("ProductLevelName"))

            ReDim Preserve reportShopID(i)
            reportShopID(i) = dtProductLevel.Rows(i)("ProductLevelID")

            ' Selects the entry equal to POSShopID; if none matches, the default index 0 is used,
            ' and if several match, the last wins.
            If clsUtilData.POSShopID = dtProductLevel.Rows(i)("ProductLevelID") Then
                selectedIndex = i
            End If
        Next

        ' Without any shop there is nothing to report on, so the create button is disabled.
        If cboProductLevel.Items.Count > 0 Then
            cboProductLevel.SelectedIndex = selectedIndex
            xcmdCreateReport.Enabled = True
        Else
            xcmdCreateReport.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Item order defines the view type indexes used by the HISTORYORDER_VIEWTYPE constants and the
    ''' heading selects; ALL is selected by default.
    ''' </summary>
    Private Sub LoadViewReportTypeIntoCombo()
        cboViewReportType.Items.Clear()

        cboViewReportType.Items.Add(POSLanguageFunction.GetLanguageText(37, 28, "--ทุกประเภท--"))
        cboViewReportType.Items.Add(POSLanguageFunction.GetLanguageText(37, 29, "เฉพาะย้ายโต๊ะ/รวมโต๊ะ"))
        cboViewReportType.Items.Add(POSLanguageFunction.GetLanguageText(37, 30, "เฉพาะย้ายรายการ"))
        cboViewReportType.Items.Add(POSLanguageFunction.GetLanguageText(37, 31, "เฉพาะลบ/ void รายการ"))

        cboViewReportType.SelectedIndex = HISTORYORDER_VIEWTYPE_ALL
    End Sub

    ''' <summary>
    ''' Sets column visibility and reportDisplayPriceAndOrderDateTime from program property 127,
    ''' using its numeric value for price and order-time columns and its text value for pay type
    ''' columns.
    ''' </summary>
    Private Sub CheckForDisplayReportColumn()
        Dim displayHistoryOrderReportResult As Boolean
        displayHistoryOrderReportResult = True
        ' A non-zero numeric value keeps the price and order time columns; zero hides them by
        ' setting their widths to 0.
        If GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 127, 0) <> 0 Then
            displayHistoryOrderReportResult = False
        Else
            displayHistoryOrderReportResult = True
        End If

        If displayHistoryOrderReportResult = True Then
            'ซ่อนราคา
            chdPricePerUnit.Width = 0
            chdMoveAmountPrice.Width = 0
            chdAfterMoveAmountPrice.Width = 0
            chdOrderDateTime.Width = 0
            chdDiffTime.Width = 0
        End If

        ' The flag is the inverse of the hide decision, so priced subtotals and print lines go
        ' together with visible price columns.
        Me.reportDisplayPriceAndOrderDateTime = Not displayHistoryOrderReportResult

        displayHistoryOrderReportResult = True

        Dim programPropertyCode As String
        Dim tempProgramProperty() As String

        ' The text value is split on "|" and the field at DISPLAYDATA_PAYMENT decides: "1|..."
        ' keeps the pay type columns, while "0", a non-numeric field or an empty text hides them.
        programPropertyCode = GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 127, "")
        tempProgramProperty = Split(programPropertyCode, "|")
        If tempProgramProperty.Length > 0 Then
            If IsNumeric(tempProgramProperty(Me.DISPLAYDATA_PAYMENT)) = True Then
                If CInt(tempProgramProperty(Me.DISPLAYDATA_PAYMENT)) = 1 Then
                    'display
                    displayHistoryOrderReportResult = False
                End If
            End If
        End If

        If displayHistoryOrderReportResult = True Then
            Me.chdFromPayType.Width = 0
            Me.chdToPayType.Width = 0
        End If
    End Sub

    ''' <summary>
    ''' Order matters: pickers are formatted and set to POSCurrentDate, the print button starts
    ''' disabled, columns are configured, and combos are filled before the report list exists.
    ''' </summary>
    Private Sub frmDisplayMoveTransactionReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpStartDate.Format = DateTimePickerFormat.Custom
        dtpEndDate.Format = DateTimePickerFormat.Custom
        dtpStartDate.CustomFormat = clsUtilData.StringFormat_Date
        dtpEndDate.CustomFormat = clsUtilData.StringFormat_Date

        xcmdPrintReport.Enabled = False

        dtpStartDate.Value = clsUtilData.POSCurrentDate
        dtpEndDate.Value = clsUtilData.POSCurrentDate

        CheckForDisplayReportColumn()

        LoadAllProductLevelIntoCombo()
        LoadViewReportTypeIntoCombo()

        ' The create and print handlers call Clear and Count on this list, so they rely on Load
        ' having run.
        moveDataReportList = New ArrayList
    End Sub

    ''' <summary>
    ''' Applies localized texts; the font and button property routines contain no statements.
    ''' </summary>
    Private Sub SetControlPropertyInForm()
        Call SetTextInControl()
        Call SetFontInControl()
        Call SetFunctionButtonProperty()
    End Sub

    Private Sub SetFontInControl()

    End Sub

    Private Sub SetTextInControl()
        lblSearchMoveTransaction.Text = POSLanguageFunction.GetLanguageText(37, 1, "วันที่ต้องการดู")
        lblNothing.Text = POSLanguageFunction.GetLanguageText(37, 2, "ถึง")
        lblProductLevel.Text = POSLanguageFunction.GetLanguageText(37, 3, "ร้าน")
        xcmdCreateReport.Text = POSLanguageFunction.GetLanguageText(37, 4, "สร้างรายงาน")
        xcmdPrintReport.Text = POSLanguageFunction.GetLanguageText(37, 5, "สั่งพิมพ์")
        xcmdOperationCodeDescription.Text = POSLanguageFunction.GetLanguageText(37, 6, "Op. Code")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(37, 7, "ปิด")

        chdOperationCode.Text = POSLanguageFunction.GetLanguageText(37, 8, "Op. Code")
        chdFromTableName.Text = POSLanguageFunction.GetLanguageText(37, 9, "จากโต๊ะ")
        chdToTableName.Text = POSLanguageFunction.GetLanguageText(37, 10, "ไปยังโต๊ะ")
        chdProductName.Text = POSLanguageFunction.GetLanguageText(37, 11, "สินค้า")
        chdPricePerUnit.Text = POSLanguageFunction.GetLanguageText(37, 46, "ราคา")
        chdMoveAmount.Text = POSLanguageFunction.GetLanguageText(37, 12, "จำนวน")
        chdMoveAmountPrice.Text = POSLanguageFunction.GetLanguageText(37, 41, "ราคารวม")
        chdAfterMoveAmount.Text = POSLanguageFunction.GetLanguageText(37, 47, "จน. หลังย้าย")
        chdAfterMoveAmountPrice.Text = POSLanguageFunction.GetLanguageText(37, 41, "ราคารวม")
        chdMoveStaff.Text = POSLanguageFunction.GetLanguageText(37, 14, "พนักงาน")
        chdOrderDateTime.Text = POSLanguageFunction.GetLanguageText(37, 42, "เวลาสั่ง")
        chdMoveDateTime.Text = POSLanguageFunction.GetLanguageText(37, 15, "เวลา")
        chdDiffTime.Text = POSLanguageFunction.GetLanguageText(37, 43, "ผลต่าง(นาที)")
        chdFromRef.Text = POSLanguageFunction.GetLanguageText(37, 16, "Ref.1")
        chdToRef.Text = POSLanguageFunction.GetLanguageText(37, 17, "Ref.2")

        chdFromPayType.Text = POSLanguageFunction.GetLanguageText(37, 48, "วิธีจ่ายเงิน")
        chdToPayType.Text = POSLanguageFunction.GetLanguageText(37, 48, "วิธีจ่ายเงิน")

        chdReason.Text = POSLanguageFunction.GetLanguageText(37, 18, "เหตุผล")

        grbReportDetail.Text = POSLanguageFunction.GetLanguageText(37, 19, "รายละเอียดของการจัดการรายการ")
        Me.Text = POSLanguageFunction.GetLanguageText(37, 20, "รายงานการจัดการรายการ")
    End Sub

    Private Sub SetFunctionButtonProperty()
    End Sub

    ''' <summary>
    ''' Rebuilds the shared print list from moveDataReportList: shop name, report title, date range,
    ''' server print time, a column heading, then per-day headings and per-item lines, each item
    ''' followed by a blank line.
    ''' </summary>
    Private Sub PrepareDataForPrintReportToPrint()
        ' Cleared first so content of a previous print does not remain in the shared list.
        clsVariable.clsPrintReport._printReportList.Clear()

        'Shop Name
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(3, 5, "", reportShopName, ""))

        'Report Header
        Dim reportHeaderString As String
        Select Case reportViewType
            Case 0
                reportHeaderString = POSLanguageFunction.GetLanguageText(37, 32, "รายงานการจัดการรายการ")
            Case 1
                reportHeaderString = POSLanguageFunction.GetLanguageText(37, 33, "รายงานการย้ายโต๊ะ")
            Case 2
                reportHeaderString = POSLanguageFunction.GetLanguageText(37, 34, "รายงานการย้ายรายการ")
            Case 3
                reportHeaderString = POSLanguageFunction.GetLanguageText(37, 35, "รายงานการลบรายการ")
            Case Else
                reportHeaderString = ""
        End Select
        ' An unknown view type prints an empty title.
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(3, 5, "", reportHeaderString, "", True))

        'Report Header Display Date
        Dim reportDateString As String
        If reportStartDate = reportEndDate Then
            reportDateString = " " _
                            & POSLanguageFunction.GetLanguageText(37, 36, "ประจำวันที่") _
                            & " " & FormatDateTimeForDisplay(CDate(reportStartDate), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        Else
            reportDateString = " " _
                            & POSLanguageFunction.GetLanguageText(37, 36, "ประจำวันที่") _
                            & " " & FormatDateTimeForDisplay(CDate(reportStartDate), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString) _
                            & "- " & FormatDateTimeForDisplay(CDate(reportEndDate), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        End If
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 5, reportDateString, "", ""))

        'Print Date Time
        reportHeaderString = POSLanguageFunction.GetLanguageText(37, 37, "Print Date") & " " & FormatDateTimeForDisplay(GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString)
        ' The print time is taken from the server through the report connection, not from the
        ' local clock.
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 5, reportHeaderString, "", ""))

        'Insert Empty Row before start report data
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))

        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(4, 5, POSLanguageFunction.GetLanguageText(37, 38, "จากโต๊ะ"), POSLanguageFunction.GetLanguageText(37, 39, "ไปยังโต๊ะ"), POSLanguageFunction.GetLanguageText(37, 40, "ชนิด"), True))
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))

        Dim itemData As HistoryOfManageOrderReport_Data
        Dim prevDate As Date
        ' Uses the same day grouping as the list view display.
        prevDate = reportStartDate.AddDays(-1)

        Dim i As Integer
        For i = 0 To moveDataReportList.Count - 1
            itemData = moveDataReportList.Item(i)
            ' A day change after the first item adds a separator entry before the new day's
            ' heading.
            If prevDate <> itemData.MoveDate Then
                If i <> 0 Then
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(6, 5, "", "", ""))
                End If
                clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(3, 5, "", FormatDateTimeForDisplay(CDate(itemData.MoveDate), clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString), "", True))

                prevDate = itemData.MoveDate
            End If

            clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(4, 5, itemData.FromTableName, itemData.ToTableName, itemData.OperationCode))
            clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(4, 5, itemData.MoveFromRef, itemData.MoveToRef, ""))

            ' When priced output is off, product lines show moved and after amounts; when on, the
            ' first ID group shows amount and price and the second shows "moved >> after" with the
            ' price of the moved amount.
            If reportDisplayPriceAndOrderDateTime = False Then
                Select Case itemData.FrontFunctionID
                    Case 1, 2, 6, 7, 27, 28
                        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(4, 5, itemData.ProductName, Format(itemData.MoveAmount, clsUtilData.StringFormat_Amount), Format(itemData.AfterAmount, clsUtilData.StringFormat_Amount)))

                    Case 10, 13, 31
                        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(4, 5, itemData.ProductName, Format(itemData.MoveAmount, clsUtilData.StringFormat_Amount), Format(itemData.AfterAmount, clsUtilData.StringFormat_Amount)))
                End Select

                clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(5, 5, itemData.MoveDateTime, "", itemData.MoveStaffCode & " " & itemData.MoveStaffFirstName))
            Else
                Dim reportMoveAmount As String
                Dim reportMoveAmountPrice As String

                Select Case itemData.FrontFunctionID
                    Case 1, 2, 6, 7, 27, 28
                        reportMoveAmount = Format(itemData.MoveAmount, clsUtilData.StringFormat_Amount)
                        ' Price of the moved amount: price 40 and moved 2 give 80; for IDs 10, 13
                        ' and 31 the amount text is, for example, "2 >> 6".
                        reportMoveAmountPrice = Format(itemData.PricePerUnit * itemData.MoveAmount, clsUtilData.StringFormat_Price)

                        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(4, 5, itemData.ProductName, reportMoveAmount, reportMoveAmountPrice))
                    Case 10, 13, 31
                        reportMoveAmount = Format(itemData.MoveAmount, clsUtilData.StringFormat_Amount) & " >> " & Format(itemData.AfterAmount, clsUtilData.StringFormat_Amount)
                        reportMoveAmountPrice = Format(itemData.PricePerUnit * itemData.MoveAmount, clsUtilData.StringFormat_Price)

                        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(4, 5, itemData.ProductName, reportMoveAmount, reportMoveAmountPrice))
                End Select

                clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(5, 5, itemData.MoveDateTime, "", itemData.MoveStaffCode & " " & itemData.MoveStaffFirstName))
            End If

            ' Every item ends with a blank entry, whether or not a product line was added.
            clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))
        Next
    End Sub

    ''' <summary>
    ''' The print list is rebuilt from the current detail data right before printing with the
    ''' HistoryOfOrder report type.
    ''' </summary>
    Private Sub xcmdPrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintReport.Click
        Call Me.PrepareDataForPrintReportToPrint()
        clsVariable.clsPrintReport.PrintReport(FrontReportGlobal.PrintReportType.HistoryOfOrder)
    End Sub

    ''' <summary>
    ''' Opens the operation code description form without blocking this form, passing the shared
    ''' context and three flags.
    ''' </summary>
    Private Sub xcmdOperationCodeDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdOperationCodeDescription.Click
        Dim frmOperationCodeDescriptionObj As frmOperationCodeDescription
        frmOperationCodeDescriptionObj = New frmOperationCodeDescription(clsVariable, True, False, False)
        frmOperationCodeDescriptionObj.Show()
    End Sub
End Class
