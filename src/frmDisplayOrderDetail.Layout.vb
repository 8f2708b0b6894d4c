' Builds and switches the pages of a form that shows one transaction's order detail, spa service
' detail, order history and order summary, or first a search page for completed receipts. On load,
' controls are placed by shop type and the per-page load flags are cleared. MoveToDisplayPage then
' opens either the search page, or the detail page followed by the summary page. MoveToDisplayPage
' is the one switch: it shows a single group box through SetVisibleDisplayFrame, highlights the
' matching button through SetDisplayButtonColor, and fills the page while that page's shared
' Boolean load flag is still False. Captions come from GetLanguageText with Thai text supplied in
' each call. The detail list view's columns are built with their indexes kept in shared
' column-number fields.
Imports POSTypeClass
Imports ProgramProperty = pRoMiSeProgramProperty.ProgramPropertyFunction
Imports FrontUtil.POSLanguageFunction
Imports FrontUtil

Partial Friend Class frmDisplayOrderDetail
    Inherits System.Windows.Forms.Form

    Private Sub SetControlPropertyInForm()
        SetTextInControl()

        SetFontInControl()
    End Sub

    Private Sub SetFontInControl()
    End Sub

    ''' <summary>
    ''' Each call pairs the fixed group 36 with a running item number from 1 to 66 and Thai text.
    ''' The column builder further down reuses 61–63 and adds 67–72, so a new caption needs a number
    ''' that is not already taken.
    ''' </summary>
    Private Sub SetTextInControl()
        lblSearchCompleteTransactionHeader.Text = GetLanguageText(36, 1, "ค้นหาและแสดงรายละเอียดใบเสร็จ")
        lblTableName.Text = GetLanguageText(36, 2, "โต๊ะ")
        lblCustomerName.Text = GetLanguageText(36, 3, "ชื่อลูกค้า")
        lblOpenTime.Text = GetLanguageText(36, 4, "เวลาเปิด")
        lblOpenStaff.Text = GetLanguageText(36, 5, "ผู้เปิด")
        lblPaidTime.Text = GetLanguageText(36, 6, "เวลาจ่ายเงิน")
        lblPaidStaff.Text = GetLanguageText(36, 7, "ผู้รับเงิน")
        grbTransactionDetail.Text = GetLanguageText(36, 8, "รายละเอียดรายการ")
        ' Leading and trailing spaces in several of these texts are part of the header string and
        ' shift the caption within its column, so keep them when editing.
        chdSpaOrder.Text = GetLanguageText(36, 9, "             รายการ")
        chdRoomNumber.Text = GetLanguageText(36, 10, "ห้องที่")
        chdStaffCode.Text = GetLanguageText(36, 11, "    พนักงาน")
        chdStartTime.Text = GetLanguageText(36, 12, " เวลาเริ่มต้น")
        chdEndTime.Text = GetLanguageText(36, 13, "  เวลาสิ้นสุด")
        chdTimeLeft.Text = GetLanguageText(36, 14, "  เวลาที่เหลือ")
        lblOrderHistory.Text = GetLanguageText(36, 15, "ประวัติรายการ")
        lblPrintHistoryHeader.Text = GetLanguageText(36, 16, "ประวัติการพิมพ์ใบเสร็จ")
        chdPrintOpCode.Text = GetLanguageText(36, 17, "Op. Code")
        chdPrintTime.Text = GetLanguageText(36, 18, "เวลา")
        chdPrintStaff.Text = GetLanguageText(36, 19, "ผู้สั่ง")
        chdPrintComputer.Text = GetLanguageText(36, 20, "จากเครื่อง")
        chdPrintReason.Text = GetLanguageText(36, 21, "เหตุผล")
        chdOperationCode.Text = GetLanguageText(36, 22, "Op. Code")
        chdFromTableName.Text = GetLanguageText(36, 23, "จากโต๊ะ")
        chdToTableName.Text = GetLanguageText(36, 24, "ไปยังโต๊ะ")
        chdHistoryOrderName.Text = GetLanguageText(36, 25, "รายการ")
        chdOriginalAmount.Text = GetLanguageText(36, 26, "จำนวน")
        chdMoveAmount.Text = GetLanguageText(36, 27, "ย้ายไป")
        chdMoveStaff.Text = GetLanguageText(36, 28, "พนักงาน")
        chdMoveDateTime.Text = GetLanguageText(36, 29, "เวลา")
        chdFromRef.Text = GetLanguageText(36, 30, "Ref.1")
        chdToRef.Text = GetLanguageText(36, 31, "Ref.2")
        chdReason.Text = GetLanguageText(36, 32, "เหตุผล")
        grbSearchCompleteTransactionDetail.Text = GetLanguageText(36, 33, "ค้นหาใบเสร็จที่ต้องการ")
        xcmdSearchTransaction.Text = GetLanguageText(36, 34, "ค้นหา")
        xcmdSelectBill.Text = GetLanguageText(36, 35, "เลือกใบเสร็จ")
        grbSearchTransactionResult.Text = GetLanguageText(36, 36, "ผลการค้นหา")
        chdResultReceiptNo.Text = GetLanguageText(36, 37, "เลขที่ใบเสร็จ")
        chdResultPaidTime.Text = GetLanguageText(36, 38, "เวลาที่จ่ายเงิน")
        chdResultPaidStaff.Text = GetLanguageText(36, 39, "พนักงานรับเงิน")
        ' The result list's table header depends on shop type. Restaurant gets item 40, sauna gets
        ' item 41, and ShopTypeOther gets an empty header; that column is also set to zero width
        ' in InitialFormAndColumnInListviewByShopProperty. Any other shop type keeps the
        ' designer's header.
        Select Case clsUtilData.POSCurrentInterface
            Case ShopType.ShopTypeRestaurant
                chdResultTableName.Text = GetLanguageText(36, 40, "โต๊ะ")
            Case ShopType.ShopTypeOther
                chdResultTableName.Text = ""
            Case ShopType.ShopTypeSauna
                chdResultTableName.Text = GetLanguageText(36, 41, "ลูกค้า")
        End Select
        grbDisplayTransactionDetail.Text = GetLanguageText(36, 42, "รายละเอียดของใบเสร็จที่เลือก")
        chdResultProductName.Text = GetLanguageText(36, 43, "             รายการ")
        chdResultAmount.Text = GetLanguageText(36, 44, "จำนวน   ")
        chdResultPricePerUnit.Text = GetLanguageText(36, 45, "ราคา/หน่วย   ")
        chdTotalPrice.Text = GetLanguageText(36, 46, "ราคารวม    ")
        lblSearchSaleDate.Text = GetLanguageText(36, 47, "วันที่ขาย")
        lblBillTotalPrice.Text = GetLanguageText(36, 48, "ราคารวมทั้งหมด")
        chdPayNo.Text = ""
        chdPaymentType.Text = GetLanguageText(36, 49, "วิธีชำระเงิน")
        chdPayAmount.Text = GetLanguageText(36, 50, "จำนวน   ")
        lblPaymentDetail.Text = GetLanguageText(36, 51, "วิธีชำระเงิน")
        xcmdOpCodeDescription.Text = GetLanguageText(36, 52, "Op. Code")
        xcmdClose.Text = GetLanguageText(36, 53, "ปิด")
        xcmdBackToSearchTransaction.Text = GetLanguageText(36, 54, "ค้นหาใบเสร็จ")
        xcmdDisplayOrderDetail.Text = GetLanguageText(36, 55, "รายละเอียดรายการ")
        xcmdDisplaySpaOrderDetail.Text = GetLanguageText(36, 56, "รายละเอียดบริการ")
        xcmdDisplayOrderHistory.Text = GetLanguageText(36, 57, "ประวัติรายการ")
        xcmdDisplaySummaryOrder.Text = GetLanguageText(36, 58, "สรุปรายการ")
        xcmdSummaryOrderByName.Text = GetLanguageText(36, 59, "ตามรายการที่สั่ง")
        xcmdSummaryOrderByOrderTime.Text = GetLanguageText(36, 60, "ตามเวลาที่สั่ง")
        chdSummaryProduct.Text = GetLanguageText(36, 61, "          รายการ")
        chdSummaryAmount.Text = GetLanguageText(36, 62, "  จำนวน")
        chdSummaryPricePerUnit.Text = GetLanguageText(36, 63, "ราคา/หน่วย     ")
        chdSummaryTotalPrice.Text = GetLanguageText(36, 64, "ราคารวม    ")
        chdSummaryOrderTime.Text = GetLanguageText(36, 65, "เวลาที่สั่ง")
        Me.Text = GetLanguageText(36, 66, "รายละเอียดของรายการ")
    End Sub

    ''' <summary>
    ''' Sauna and Other shops show no table, so the table label and box are hidden and the customer
    ''' label and box take over their position.
    ''' </summary>
    Private Sub SetControlPositionByShopType()
        Select Case FrontUtil.clsUtilData.POSCurrentInterface
            Case ShopType.ShopTypeSauna, ShopType.ShopTypeOther
                lblTableName.Visible = False
                txtTableName.Visible = False
                lblCustomerName.Left = lblTableName.Left
                lblCustomerName.Top = lblTableName.Top
                txtCustomerName.Left = txtTableName.Left
                txtCustomerName.Top = txtTableName.Top
        End Select

        ' Restaurant shows both detail and history. Every other type shows detail, hides history,
        ' and only sauna also shows the spa button. Buttons not set here keep their designer
        ' visibility.
        Select Case FrontUtil.clsUtilData.POSCurrentInterface
            Case ShopType.ShopTypeRestaurant
                xcmdDisplayOrderDetail.Visible = True
                xcmdDisplayOrderHistory.Visible = True
            Case Else
                If FrontUtil.clsUtilData.POSCurrentInterface = ShopType.ShopTypeSauna Then
                    xcmdDisplaySpaOrderDetail.Visible = True
                End If
                xcmdDisplayOrderDetail.Visible = True
                xcmdDisplayOrderHistory.Visible = False
        End Select
    End Sub

    Private Sub xcmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears the lazy-load flags of the four detail pages so the next visit to each page fills it
    ''' again. The search-page flag is not reset here, so InitialSearchCompleteTransactionPage runs
    ''' only while that flag is still False.
    ''' </summary>
    Private Sub ResetAllLoadDataVariable()
        bolLoadOrderDetail = False
        bolLoadSpaOrderDetail = False
        bolLoadOrderHistory = False
        bolLoadOrderSummary = False
    End Sub

    ''' <summary>
    ''' Sets each group box's visibility to its own argument. MoveToDisplayPage always passes
    ''' exactly one True, so exactly one page is visible.
    ''' </summary>
    Private Sub SetVisibleDisplayFrame(ByVal searchTransaction As Boolean, ByVal displayOrderDetail As Boolean, ByVal displaySpaOrderDetail As Boolean, ByVal displayOrderHistory As Boolean, ByVal displaySummaryOrder As Boolean)
        grbSearchCompleteTransaction.Visible = searchTransaction
        grbDisplayOrderDetail.Visible = displayOrderDetail
        grbDisplaySpaOrderDetail.Visible = displaySpaOrderDetail
        grbDisplayOrderHistory.Visible = displayOrderHistory
        grbViewSummaryOrder.Visible = displaySummaryOrder
    End Sub

    Private Sub SetProgramXPButtonButtonColor(ByVal xpButton As MyXPButton.MyXPButton, ByVal colorA As Color, ByVal colorB As Color)
        xpButton.ButtonColorA = colorA
        xpButton.ButtonColorB = colorB
    End Sub

    ''' <summary>
    ''' Highlights the active page button by giving both of its gradient colors the selection color,
    ''' and returns the others to the normal two-color gradient. MoveToDisplayPage passes the same
    ''' flag pattern here as to SetVisibleDisplayFrame, so the lit button matches the visible box.
    ''' </summary>
    Private Sub SetDisplayButtonColor(ByVal searchTransaction As Boolean, ByVal displayOrderDetail As Boolean, ByVal displaySpaOrderDetail As Boolean, ByVal displayOrderHistory As Boolean, ByVal displaySummaryOrder As Boolean)
        If searchTransaction = True Then
            SetProgramXPButtonButtonColor(xcmdBackToSearchTransaction, button_SelectColor, button_SelectColor)
        Else
            SetProgramXPButtonButtonColor(xcmdBackToSearchTransaction, button_XPColorA, button_XPColorB)
        End If

        If displayOrderDetail = True Then
            SetProgramXPButtonButtonColor(xcmdDisplayOrderDetail, button_SelectColor, button_SelectColor)
        Else
            SetProgramXPButtonButtonColor(xcmdDisplayOrderDetail, button_XPColorA, button_XPColorB)
        End If

        If displaySpaOrderDetail = True Then
            SetProgramXPButtonButtonColor(xcmdDisplaySpaOrderDetail, button_SelectColor, button_SelectColor)
        Else
            SetProgramXPButtonButtonColor(xcmdDisplaySpaOrderDetail, button_XPColorA, button_XPColorB)
        End If

        If displayOrderHistory = True Then
            SetProgramXPButtonButtonColor(xcmdDisplayOrderHistory, button_SelectColor, button_SelectColor)
        Else
            SetProgramXPButtonButtonColor(xcmdDisplayOrderHistory, button_XPColorA, button_XPColorB)
        End If

        If displaySummaryOrder = True Then
            SetProgramXPButtonButtonColor(xcmdDisplaySummaryOrder, button_SelectColor, button_SelectColor)
        Else
            SetProgramXPButtonButtonColor(xcmdDisplaySummaryOrder, button_XPColorA, button_XPColorB)
        End If

    End Sub

    Private Sub frmDisplayCurrentOrderDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters. Positions are fixed first, then the load flags are cleared so that
        ' MoveToDisplayPage will fill each page it opens.
        SetControlPositionByShopType()

        ResetAllLoadDataVariable()

        ' In search mode only the search page is prepared. Otherwise the detail page opens first,
        ' which loads the header and order detail and sets bolLoadOrderDetail. The summary page
        ' then opens, so the summary is what stays visible and highlighted, while the detail page
        ' is already filled for a later switch.
        If _IsSearchCompleteTransaction = True Then
            MoveToDisplayPage(DisplayPage.SearchCompleteTransaction)
        Else
            MoveToDisplayPage(DisplayPage.DisplayOrderDetail)
            MoveToDisplayPage(DisplayPage.DisplaySummaryOrder)
        End If
    End Sub

    ''' <summary>
    ''' Maps a slot number to a button's left edge. Slots are 200 pixels apart starting at 17, so
    ''' slot 3 gives 417. Any number outside 1–4, such as 0 or 6, lands on the last slot at 817.
    ''' </summary>
    Private Function ReturnDisplayButtonLeftPosition(ByVal buttonNo As Integer) As Integer
        Select Case buttonNo
            Case 1 '17, 217, 417, 617, 817
                Return 17
            Case 2
                Return 217
            Case 3
                Return 417
            Case 4
                Return 617
            Case 5
                Return 817
            Case Else
                Return 817
        End Select
    End Function

    Private Sub InitialFormAndColumnInListviewByShopProperty()
        'Button List
        'xcmdDisplayOrderDetail
        'xcmdDisplaySpaOrderDetail
        'xcmdDisplayOrderHistory
        'xcmdDisplaySummaryOrder

        Dim buttonNo As Integer = 1
        ' Buttons are packed left to right, and each placed button takes the next slot. Example:
        ' search mode in a sauna gives back 17, detail 217, spa 417, summary 617 and history 817.
        ' A restaurant outside search mode gives detail 17, summary 217 and history 417.
        With Me
            If _IsSearchCompleteTransaction = True Then
                .xcmdBackToSearchTransaction.Visible = True
                .xcmdBackToSearchTransaction.Left = ReturnDisplayButtonLeftPosition(buttonNo)
                buttonNo = buttonNo + 1
            Else
                .xcmdBackToSearchTransaction.Visible = False
            End If

            .xcmdDisplayOrderDetail.Left = ReturnDisplayButtonLeftPosition(buttonNo)
            buttonNo = buttonNo + 1

            If FrontUtil.clsUtilData.POSCurrentInterface = ShopType.ShopTypeSauna Then
                .xcmdDisplaySpaOrderDetail.Visible = True
                .xcmdDisplaySpaOrderDetail.Left = ReturnDisplayButtonLeftPosition(buttonNo)
                buttonNo = buttonNo + 1
            Else
                .xcmdDisplaySpaOrderDetail.Visible = False
            End If

            .xcmdDisplaySummaryOrder.Visible = True
            .xcmdDisplaySummaryOrder.Left = ReturnDisplayButtonLeftPosition(buttonNo)
            buttonNo = buttonNo + 1

            .xcmdDisplayOrderHistory.Left = ReturnDisplayButtonLeftPosition(buttonNo)

            '2. Initial display complete transaction page header
            If _IsSearchCompleteTransaction = True Then
                'a) if display complete transaction
                '1) display complete transaction and paid time
                If FrontUtil.clsUtilData.POSCurrentInterface = ShopType.ShopTypeOther Then
                    ' For ShopTypeOther the table column in the search results is collapsed to
                    ' zero width rather than removed, so the positions of the later columns do not
                    ' change.
                    .chdResultTableName.Width = 0
                End If

                ' Paid staff and paid time are shown only when the form was opened in search mode;
                ' in the other mode the same four controls are hidden.
                .lblPaidStaff.Visible = True
                .lblPaidTime.Visible = True
                .txtPaidStaff.Visible = True
                .txtPaidTime.Visible = True

            Else
                '2) Hide When Display Order Detail
                .lblPaidStaff.Visible = False
                .lblPaidTime.Visible = False
                .txtPaidStaff.Visible = False
                .txtPaidTime.Visible = False
            End If
        End With


        ' Repeats the table-to-customer move from SetControlPositionByShopType, here using
        ' Location, so either routine leaves the same layout.
        Select Case FrontUtil.clsUtilData.POSCurrentInterface
            Case ShopType.ShopTypeOther, ShopType.ShopTypeSauna
                'Move CustomerNameTextBox to TableNameTextbox
                Me.lblCustomerName.Location = Me.lblTableName.Location
                Me.txtCustomerName.Location = Me.txtTableName.Location
                Me.lblTableName.Visible = False
                Me.txtTableName.Visible = False
        End Select


        ' Rebuilds the detail list's columns from scratch. Every column-number field is first set
        ' to -1, so an optional column that is not added keeps -1 instead of an index from an
        ' earlier build.
        Me.lvwDisplayOrderDetail.Columns.Clear()
        colProductName = -1
        colProductAmount = -1
        colProductPrice = -1
        colOrderStaff = -1
        colOrderComputer = -1
        colOrderTime = -1
        colFinishTime = -1
        colBookRecord = -1
        colPrintNoRecord = -1

        ' Column 0 is an unnamed 45-pixel column, so counting starts at 1. With no optional
        ' columns: product 1, amount 2, price 3, staff 4, computer 5, order time 6. With all three
        ' options on: price 3, print 4, book 5, staff 6, computer 7, order time 8, finish 9.
        Dim intColumnNumber As Integer = 1

        Me.lvwDisplayOrderDetail.Columns.Add("", 45, HorizontalAlignment.Left)

        colProductName = intColumnNumber
        ' Reuses caption items 61–63, which are shared with the summary list headers.
        Me.lvwDisplayOrderDetail.Columns.Add(GetLanguageText(36, 61, "          รายการ"), 245, HorizontalAlignment.Left)
        intColumnNumber = intColumnNumber + 1

        colProductAmount = intColumnNumber
        Me.lvwDisplayOrderDetail.Columns.Add(GetLanguageText(36, 62, "  จำนวน"), 60, HorizontalAlignment.Center)
        intColumnNumber = intColumnNumber + 1

        colProductPrice = intColumnNumber
        Me.lvwDisplayOrderDetail.Columns.Add(GetLanguageText(36, 63, "ราคา/หน่วย     "), 90, HorizontalAlignment.Right)

        ' The print-number column is added only when the program property value read for item 22
        ' equals 1. The counter is advanced before use here because the price step left it
        ' pointing at the price column.
        If ProgramProperty.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 22, 0) = 1 Then
            intColumnNumber = intColumnNumber + 1
            colPrintNoRecord = intColumnNumber
            Me.lvwDisplayOrderDetail.Columns.Add(GetLanguageText(36, 67, "ใบที่พิมพ์"), 75, HorizontalAlignment.Center)
        End If

        ' The order-book number column is added for any non-zero RecordInOrderBook setting, not
        ' just 1.
        If clsUtilData.POSComputerProperty("RecordInOrderBook") <> 0 Then
            intColumnNumber = intColumnNumber + 1
            colBookRecord = intColumnNumber
            Me.lvwDisplayOrderDetail.Columns.Add(GetLanguageText(36, 68, "หมายเลขใบรายการ"), 110, HorizontalAlignment.Left)
        End If

        intColumnNumber = intColumnNumber + 1
        colOrderStaff = intColumnNumber
        Me.lvwDisplayOrderDetail.Columns.Add(GetLanguageText(36, 69, "ผู้สั่ง"), 115, HorizontalAlignment.Left)
        intColumnNumber = intColumnNumber + 1

        colOrderComputer = intColumnNumber
        Me.lvwDisplayOrderDetail.Columns.Add(GetLanguageText(36, 70, "เครื่องที่สั่ง"), 115, HorizontalAlignment.Left)
        intColumnNumber = intColumnNumber + 1

        colOrderTime = intColumnNumber
        Me.lvwDisplayOrderDetail.Columns.Add(GetLanguageText(36, 71, "เวลาที่สั่ง"), 100, HorizontalAlignment.Center)

        ' The finish-time column is added only when HasCheckerSystem is exactly 1.
        If clsUtilData.POSShopProperty("HasCheckerSystem") = 1 Then
            intColumnNumber = intColumnNumber + 1
            colFinishTime = intColumnNumber
            Me.lvwDisplayOrderDetail.Columns.Add(GetLanguageText(36, 72, "เวลาที่เสร็จ"), 100, HorizontalAlignment.Center)
        End If
        ' Receives the index of the last column added, which is one less than the column count: 6
        ' with no options, up to 9 with all of them.
        colTotalForDisplayOrder = intColumnNumber
    End Sub

    ''' <summary>
    ''' Single entry point for switching pages. Each case shows its box, fills the page only while
    ''' its load flag is False, then highlights its button. grbTransactionDetail, the header with
    ''' table, customer and times, is shown on every page except search, where
    ''' pnlSearchCompleteTransactionHeader takes its place.
    ''' </summary>
    Private Sub MoveToDisplayPage(ByVal toPage As DisplayPage)
        Select Case toPage
            Case DisplayPage.SearchCompleteTransaction
                SetVisibleDisplayFrame(True, False, False, False, False)

                ' The other page buttons are disabled only on the first entry, together with the
                ' search page's initialisation.
                If bolLoadSearchCompleteTransaction = False Then
                    InitialSearchCompleteTransactionPage()

                    '1. Disabled Other Page Button
                    xcmdDisplayOrderDetail.Enabled = False
                    xcmdDisplaySpaOrderDetail.Enabled = False
                    xcmdDisplayOrderHistory.Enabled = False
                    xcmdDisplaySummaryOrder.Enabled = False
                End If

                SetDisplayButtonColor(True, False, False, False, False)
                With Me
                    .grbTransactionDetail.Visible = False
                    .pnlSearchCompleteTransactionHeader.Visible = True
                End With
            Case DisplayPage.DisplayOrderDetail
                SetVisibleDisplayFrame(False, True, False, False, False)

                If bolLoadOrderDetail = False Then
                    DisplayTransactionAndOrderDetail()
                End If

                SetDisplayButtonColor(False, True, False, False, False)

                With Me
                    .grbTransactionDetail.Visible = True
                    .pnlSearchCompleteTransactionHeader.Visible = False
                End With

            Case DisplayPage.DisplaySpaOrderDetail
                SetVisibleDisplayFrame(False, False, True, False, False)

                If bolLoadSpaOrderDetail = False Then
                    ' The spa data is prepared into dtDisplaySpaOrderDetail first, then displayed
                    ' through its DefaultView.
                    PrepareDisplaySpaOrderDetail()
                    DisplaySpaOrderDetail(dtDisplaySpaOrderDetail.DefaultView)
                End If

                SetDisplayButtonColor(False, False, True, False, False)

                With Me
                    .grbTransactionDetail.Visible = True
                    .pnlSearchCompleteTransactionHeader.Visible = False
                End With
            Case DisplayPage.DisplayOrderHistory
                SetVisibleDisplayFrame(False, False, False, True, False)

                If bolLoadOrderHistory = False Then
                    DisplayOrderHistory()
                End If

                SetDisplayButtonColor(False, False, False, True, False)

                With Me
                    .grbTransactionDetail.Visible = True
                    .pnlSearchCompleteTransactionHeader.Visible = False
                End With
            Case DisplayPage.DisplaySummaryOrder
                SetVisibleDisplayFrame(False, False, False, False, True)

                If bolLoadOrderSummary = False Then
                    ' The first fill of the summary uses ordering by order name.
                    DisplaySummaryOrder(DisplayOrderDetailModule.DisplaySummaryOrderBy.ByOrderName)
                End If

                SetDisplayButtonColor(False, False, False, False, True)

                With Me
                    .grbTransactionDetail.Visible = True
                    .pnlSearchCompleteTransactionHeader.Visible = False
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Resets the search page: the sale date becomes the POS current date, all three lists and the
    ''' total are cleared, and Select Bill is disabled. Setting the flag at the end means later
    ''' visits keep the page's existing contents instead of resetting them.
    ''' </summary>
    Private Sub InitialSearchCompleteTransactionPage()
        dtpSaleDate.Value = FrontUtil.clsUtilData.POSCurrentDate
        lvwSearchTransactionResult.Items.Clear()

        xcmdSelectBill.Enabled = False

        txtBillTotalPrice.Text = ""
        lvwShowBillDetail.Items.Clear()
        lvwShowPayDetail.Items.Clear()

        bolLoadSearchCompleteTransaction = True
    End Sub


    Private Sub DisplayTransactionAndOrderDetail()
        ' Reads the header for _transactionID and _computerID, passing _FromFrontTable to the
        ' query. Every field is read from Rows(0), so the query is expected to return at least one
        ' row.
        Dim dtTransaction As DataTable = clsVariable.clsOrderDetailSQL.GetTransactionDetail(clsVariable.reportConn, _transactionID, _computerID, _FromFrontTable)

        'Print Transaction Header
        txtTableName.Text = _tableName

        Dim dtStaff As DataTable


TransactionNameCondition:
        ' The customer text combines transaction name and queue name. Name "A" with queue "Q"
        ' gives "A(Q)", a queue alone gives "Q", and both null give an empty string.
        Dim strTransactionName As String = ""
        If IsDBNull(dtTransaction.Rows(0)("TransactionName")) = False Then
            strTransactionName = CStr(dtTransaction.Rows(0)("TransactionName"))
        End If

        If IsDBNull(dtTransaction.Rows(0)("QueueName")) = False Then
            If strTransactionName <> "" Then
                strTransactionName = strTransactionName & "(" & dtTransaction.Rows(0)("QueueName") & ")"
            Else
                strTransactionName = CStr(dtTransaction.Rows(0)("QueueName"))
            End If
        End If

        txtCustomerName.Text = strTransactionName

OpenTimeCondition:
        If IsDBNull(dtTransaction.Rows(0)("OpenTime")) = False Then
            ' A null open time leaves the box empty; otherwise the time is formatted with the
            ' application's date-time format and culture string.
            txtOpenTime.Text = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CDate(dtTransaction.Rows(0)("OpenTime")), clsUtilData.StringFormat_DateTime, clsUtilData.CurrentCultureString)
        Else
            txtOpenTime.Text = ""
        End If


OpenStaffCondition:
        ' Staff ID 0 skips the lookup. A lookup that finds no staff row also leaves the box empty.
        ' First and last names are joined with two spaces.
        If dtTransaction.Rows(0)("OpenStaffID") <> 0 Then
            dtStaff = clsVariable.clsOrderDetailSQL.GetStaffDetail(clsVariable.reportConn, CInt(dtTransaction.Rows(0)("OpenStaffID")))

            If dtStaff.Rows.Count <> 0 Then
                txtOpenStaff.Text = dtStaff.Rows(0)("StaffFirstName") & "  " & dtStaff.Rows(0)("StaffLastName")
            Else
                txtOpenStaff.Text = ""
            End If
        Else
            txtOpenStaff.Text = ""
        End If

SplitCondition:
        ' Only a value of exactly 1 marks a split transaction; any other value sets
        ' _IsSplitTransaction to False.
        If dtTransaction.Rows(0)("IsSplitTransaction") = 1 Then
            _IsSplitTransaction = True
        Else
            _IsSplitTransaction = False
        End If

DiscountCondition:
        ' Maps the stored mode as follows: 0 becomes CalculateByUnit, 2 becomes
        ' CalculateByUnitForRestaurant, and every other value, including 1, becomes
        ' CalculateByManagePrice.
        Select Case dtTransaction.Rows(0)("CalculateProductFromMainPrice")
            Case 0
                _calculateDiscountFrom = CalculateDiscountProductBy.CalculateByUnit
            Case 2
                _calculateDiscountFrom = CalculateDiscountProductBy.CalculateByUnitForRestaurant
            Case Else
                _calculateDiscountFrom = CalculateDiscountProductBy.CalculateByManagePrice
        End Select


        '2. Display Order Detail
        PrepareDisplayOrderDetail()


        ' Clearing the sort means DisplayOrderDetail receives the rows in table order, dropping
        ' any sort left on the view.
        dtDisplayOrderDetail.DefaultView.Sort = ""
        DisplayOrderDetail(dtDisplayOrderDetail.DefaultView)

        ' The flag is set last, so if an earlier step throws it stays False and the page is filled
        ' again on the next visit.
        bolLoadOrderDetail = True
    End Sub

End Class
