Imports FrontUtil

''' <summary>
''' The report menu. Each button makes the same call as the POSDisplayFrontReport method of the
''' same name, so every report opens the same form in the same way as when the host asks for it.
''' </summary>
Friend Class frmMainSelectReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 608 x 548 base size, scaled to the screen resolution in the constructor.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 608
    Private Const FORM_HEIGHT As Integer = 548

    ''' <summary>
    ''' Built from the caller's database utility, connection and staff, so it reads the staff's
    ''' permission and the print settings as the host's own POSDisplayFrontReport does.
    ''' </summary>
    Private displayReport As POSDisplayFrontReport

    ''' <summary>
    ''' InitializeComponent runs first because it creates the buttons that SetTextInControl labels
    ''' and the controls that the resize calls then scale; displayReport is built before any button
    ''' can be clicked, so no handler below finds it unset.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        InitializeComponent()

        ' This single instance serves all sixteen report buttons. Every handler forwards to it
        ' with no checks of its own, so each report reads the same database utility, connection
        ' and staff that the caller placed in clsGlobalVariable when the menu was opened.
        displayReport = New POSDisplayFrontReport(clsGlobalVariable.reportDBUtil, clsGlobalVariable.reportConn, clsGlobalVariable.reportStaff)

        SetTextInControl()
        ' The form size is set from the 608 x 548 base first; AdjustControlByScreenResolution then
        ' scales the controls on the form.
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
    End Sub

    Private Sub SetTextInControl()
        ' Every caption comes from language page 35. Texts 1 to 17 follow the button order and
        ' text 18 is the form title; the third argument is the default text handed to
        ' GetLanguageText. A new button needs the next free number, and an existing number must
        ' not be reused.
        xcmdOrderDetailForCompleteTransaction.Text = POSLanguageFunction.GetLanguageText(35, 1, "Order Detail Of Paid Bill")
        xcmdHistoryOfOrder.Text = POSLanguageFunction.GetLanguageText(35, 2, "History Of Order")
        xcmdPrintBillDetail.Text = POSLanguageFunction.GetLanguageText(35, 3, "Print Bill Detail")
        xcmdFrontStock.Text = POSLanguageFunction.GetLanguageText(35, 4, "Front Stock")
        xcmdSummaryStockByDocumentType.Text = POSLanguageFunction.GetLanguageText(35, 5, "Summary Stock By Document Type")
        xcmdOrderBookRecord.Text = POSLanguageFunction.GetLanguageText(35, 6, "Order Book Record")
        xcmdReturnProduct.Text = POSLanguageFunction.GetLanguageText(35, 7, "Return Product")
        xcmdTelralixFrontStock.Text = POSLanguageFunction.GetLanguageText(35, 8, "Telralix Front Stock")
        xcmdSaleByProduct.Text = POSLanguageFunction.GetLanguageText(35, 9, "Sale By Product")
        ' The button named ListPaymentNote shows text 10, "Payment Note". Its click calls
        ' DisplayListPaymentNoteReport.
        xcmdListPaymentNote.Text = POSLanguageFunction.GetLanguageText(35, 10, "Payment Note")
        xcmdSaleByTimeRange.Text = POSLanguageFunction.GetLanguageText(35, 11, "Sale By Time Range")
        xcmdProductFromDeposit.Text = POSLanguageFunction.GetLanguageText(35, 12, "Product From Deposit")
        xcmdXReading.Text = POSLanguageFunction.GetLanguageText(35, 13, "X Reading")
        xcmdZReading.Text = POSLanguageFunction.GetLanguageText(35, 14, "Z Reading")
        xcmdCompleteSession.Text = POSLanguageFunction.GetLanguageText(35, 15, "Complete Session")
        xcmdAllSessionInOneDay.Text = POSLanguageFunction.GetLanguageText(35, 16, "All Sessions In One Day")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(35, 17, "Close")
        ' The window title is the last text on the page, so it is number 18 and follows the close
        ' button's 17.
        Me.Text = POSLanguageFunction.GetLanguageText(35, 18, "Front Report")
    End Sub

    ''' <summary>
    ''' The button text reads "Order Detail Of Paid Bill", but the handler calls
    ''' DisplayOrderDetailForCompleteTransaction. Like every report handler here, it only forwards
    ''' the click, so the date ranges, permissions and printing are whatever POSDisplayFrontReport
    ''' does for that method.
    ''' </summary>
    Private Sub xcmdOrderDetailForCompleteTransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdOrderDetailForCompleteTransaction.Click
        displayReport.DisplayOrderDetailForCompleteTransaction()
    End Sub

    Private Sub xcmdHistoryOfOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdHistoryOfOrder.Click
        displayReport.DisplayHistoryOfOrderReport()
    End Sub

    Private Sub xcmdPrintBillDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintBillDetail.Click
        displayReport.DisplayPrintBillDetailReport()
    End Sub

    Private Sub xcmdFrontStock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdFrontStock.Click
        displayReport.DisplayFrontStockReport()
    End Sub

    ''' <summary>
    ''' This handler's method name adds "Front" and "Report" around the button's name:
    ''' DisplayFrontSummaryStockByDocumentTypeReport.
    ''' </summary>
    Private Sub xcmdSummaryStockByDocumentType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSummaryStockByDocumentType.Click
        displayReport.DisplayFrontSummaryStockByDocumentTypeReport()
    End Sub

    Private Sub xcmdOrderBookRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdOrderBookRecord.Click
        displayReport.DisplayOrderBookRecordReport()
    End Sub

    Private Sub xcmdReturnProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdReturnProduct.Click
        displayReport.DisplayReturnProductReport()
    End Sub

    Private Sub xcmdTelralixFrontStock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdTelralixFrontStock.Click
        displayReport.DisplayTelralixFrontStockReport()
    End Sub

    Private Sub xcmdSaleByProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSaleByProduct.Click
        displayReport.DisplaySaleByProductReport()
    End Sub

    Private Sub xcmdListPaymentNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdListPaymentNote.Click
        displayReport.DisplayListPaymentNoteReport()
    End Sub

    ''' <summary>
    ''' The word order differs from the button's name: the method is DisplaySaleReportByTimeRange.
    ''' </summary>
    Private Sub xcmdSaleByTimeRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSaleByTimeRange.Click
        displayReport.DisplaySaleReportByTimeRange()
    End Sub

    ''' <summary>
    ''' The method adds "Transaction" to the button's name: DisplayProductFromDepositTransaction.
    ''' </summary>
    Private Sub xcmdProductFromDeposit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdProductFromDeposit.Click
        displayReport.DisplayProductFromDepositTransaction()
    End Sub

    ''' <summary>
    ''' X and Z readings call the DisplaySaleStatic_ methods, whose names do not match the buttons.
    ''' </summary>
    Private Sub xcmdXReading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdXReading.Click
        displayReport.DisplaySaleStatic_XReadingReport()
    End Sub

    Private Sub xcmdZReading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdZReading.Click
        displayReport.DisplaySaleStatic_ZReadingReport()
    End Sub

    ''' <summary>
    ''' Complete Session and All Sessions In One Day call DisplayCompleteSession and
    ''' DisplayAllSessionInOneDay. The second button's caption is plural while the method name is
    ''' singular.
    ''' </summary>
    Private Sub xcmdCompleteSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCompleteSession.Click
        displayReport.DisplayCompleteSession()
    End Sub

    Private Sub xcmdAllSessionInOneDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdAllSessionInOneDay.Click
        displayReport.DisplayAllSessionInOneDay()
    End Sub

    ''' <summary>
    ''' This is the only handler that does not use displayReport; it closes this menu form alone.
    ''' </summary>
    Private Sub xcmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub
End Class
