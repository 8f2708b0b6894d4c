' Gathers the front-end report entry points behind one object. The constructor builds a shared
' ClassGlobalVariable from the database utility, connection and staff, stores whether that staff
' may view the current date, and sets up the print-report helper for either an OPOS printer or a
' Windows printer. Display methods open modal forms, and each form is handed that same shared
' object. Print methods build a report list once through a report module, send it to the printer
' as many times as copies were asked for, and log any exception instead of raising it. The
' list-building functions return their data through ByRef parameters, with a Boolean success flag
' and error text.
Imports POSDBSQLFront.POSUtilSQL
Imports POSDBSQLFront.POSReportSQL
Imports FrontUtil.clsUtilData
Imports POSTypeClass

''' <summary>
''' Every member reads clsVariable, which only the constructor sets, so each call depends on that
''' constructor having run.
''' </summary>
Public Class POSDisplayFrontReport
    ''' <summary>
    ''' Shared state handed to every form and report module this class opens: connection, database
    ''' utility, staff, permission flag and the print-report helper.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable

    Public Sub New(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal reportStaff As POSTypeClass.Data_StaffDetail)
        clsVariable = New ClassGlobalVariable(dbUtil, objCnn, reportStaff)
        ' The permission is read once here and cached. Later permission changes for the staff are
        ' not seen until a new instance is built.
        clsVariable.CanViewCurrentDate = clsVariable.clsReportSQL.IsStaffHasThisPermission(clsVariable.reportConn, clsVariable.reportStaff.iStaffID, "FrontReport_CanViewCurrentDate")

        'Set Print Property
        Dim printerWidth As Single
        Dim printerLeftMargin As Single
        Dim printerName As String
        ' An OPOS printer takes priority. The Windows-printer branch below runs only when OPOS
        ' receipt printing is off.
        If POSPrintReceiptFromOPOS = True Then
            clsVariable.clsPrintReport.SetPrintReportFromOPOS(OPOSReceiptPrinter, OPOSPrinterCodePage)
        Else
            If (Not POSReceiptPrinter Is Nothing) Then
                ' When POSPrintFunction is greater than zero, the custom receipt printer supplies
                ' width, margin and name. Otherwise the standard receipt printer supplies them.
                ' Both choices are made from the same test, so they always come from the same
                ' printer.
                If POSPrintFunction > 0 Then
                    printerWidth = POSCustomReceiptPrinter.PaperWidth
                    printerLeftMargin = POSCustomReceiptPrinter.MarginLeft
                Else
                    printerWidth = POSReceiptPrinter.PaperWidth
                    printerLeftMargin = POSReceiptPrinter.MarginLeft
                End If

                If POSPrintFunction > 0 Then
                    printerName = POSCustomReceiptPrinter.PrinterName
                Else
                    printerName = POSReceiptPrinter.PrinterName
                End If
            Else
                ' With no receipt printer configured, the report still gets a fixed width of 68, a
                ' zero left margin and an empty printer name, instead of failing here.
                printerWidth = 68
                printerLeftMargin = 0
                printerName = ""
            End If

            ' Width and margin are Single values taken from the chosen printer, and the font is
            ' always the receipt product-and-payment font.
            clsVariable.clsPrintReport.SetPrintReportFromWindowPrinter(printerName, POSReceiptProductAndPaymentFont, printerWidth, printerLeftMargin)
        End If
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the form closes, so each Display method returns only after the user
    ''' dismisses its form.
    ''' </summary>
    Public Sub DisplayFrontReportForm()
        Dim displayFrontReportForm As New frmMainSelectReport(clsVariable)
        displayFrontReportForm.ShowDialog()
    End Sub

    Public Sub DisplayCurrentOrderDetail(ByVal transactionID As Integer, ByVal computerID As Integer, ByVal tableName As String)
        ' Passes False with the caller's transaction, computer and table values.
        ' DisplayOrderDetailForCompleteTransaction opens the same form with True instead.
        Dim displayOrderDetail As New frmDisplayOrderDetail(clsVariable, False, transactionID, computerID, tableName)
        displayOrderDetail.BringToFront()
        displayOrderDetail.ShowDialog()
    End Sub

    Public Sub DisplayOrderDetailForCompleteTransaction()
        ' Uses the same form as DisplayCurrentOrderDetail, but with True, zero transaction and
        ' computer IDs, and an empty table name.
        Dim displayOrderDetailForCompleteTransaction As New frmDisplayOrderDetail(clsVariable, True, 0, 0, "")
        displayOrderDetailForCompleteTransaction.ShowDialog()
    End Sub

    Public Sub DisplayHistoryOfOrderReport()
        Dim DisplayHistoryOrderReport As New frmDisplayHistoryOrderReport(clsVariable)
        DisplayHistoryOrderReport.ShowDialog()
    End Sub

    Public Sub DisplayPrintBillDetailReport()
        Dim displayPrintBillDetailReport As New frmDisplayReprintBillReport(clsVariable)
        displayPrintBillDetailReport.ShowDialog()
    End Sub

    Public Sub DisplayFrontStockReport()
        ' Program property 56 is read from the loaded property list, with 0 passed as the last
        ' argument.
        Dim showBuiltInMenualStockReport As Integer = pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValue(POSProgramPropertyList, 56, 0)
        ' Only the value 2 picks the by-document-type stock form. Any other value, including 0,
        ' opens the stock-in-sale form.
        If showBuiltInMenualStockReport = 2 Then
            Dim displayFrontStockReport As New frmDisplayStockByEachDocumentType(clsVariable)
            displayFrontStockReport.ShowDialog()
        Else
            Dim displayFrontStockReport As New frmDisplayStockInSale(clsVariable)
            displayFrontStockReport.ShowDialog()
        End If
        
    End Sub

    Public Sub DisplayFrontSummaryStockByDocumentTypeReport()
        Dim displayFrontStockReport As New frmDisplayStockByEachDocumentType(clsVariable)
        displayFrontStockReport.ShowDialog()
    End Sub

    Public Sub DisplayCompleteSession()
        Dim registrationNo As String
        If IsDBNull(POSComputerProperty("RegistrationNumber")) = False Then
            registrationNo = POSComputerProperty("RegistrationNumber")
        Else
            registrationNo = ""
        End If

        ' A new session module is built on each call, from the report connection and database
        ' utility rather than from clsVariable itself.
        Dim clsSession As New POSSessionModule.POSSessionModule(clsVariable.reportDBUtil, clsVariable.reportConn)
        ' The session module must get the permission flag and current date before the search call.
        ' It uses them when deciding which dates the staff may view.
        clsSession.SetSessionReportProperty(clsVariable.CanViewCurrentDate, POSCurrentDate)
        clsSession.SearchAndReprintCompleteSession(POSComputerID, clsVariable.reportStaff)
    End Sub

    Public Sub DisplayAllSessionInOneDay()
        Dim clsSession As New POSSessionModule.POSSessionModule(clsVariable.reportDBUtil, clsVariable.reportConn)
        clsSession.SetSessionReportProperty(clsVariable.CanViewCurrentDate, POSCurrentDate)
        clsSession.SearchAndReprintAllSessionInOneDay(POSComputerID, clsVariable.reportStaff)
    End Sub

    Public Sub DisplayOrderBookRecordReport()
        Dim displayOrderBookRecordReport As New frmDisplayOrderBookRecordReport(clsVariable)
        displayOrderBookRecordReport.ShowDialog()
    End Sub

    Public Sub DisplayReturnProductReport()
        Dim displayReturnProductReport As New frmDisplayReturnProductReport(clsVariable)
        displayReturnProductReport.ShowDialog()
    End Sub

    Public Sub DisplayTelralixFrontStockReport()
        Dim displayTelralixFrontStockReport As New frmDisplayTelralixStockInSale(clsVariable)
        displayTelralixFrontStockReport.ShowDialog()
    End Sub

    Public Sub DisplaySaleByProductReport()
        ' A value of exactly 1 picks the FenmeNix form. Any other value falls back to the standard
        ' sale-by-product form.
        If POSExportMemberTextFileWhenFinishPayment = 1 Then
            Dim displayFenmeNixFormSaleByProductReport As New frmFenmeNixSaleByProductReport(clsVariable)
            displayFenmeNixFormSaleByProductReport.ShowDialog()
        Else
            Dim displaySaleByProductReport As New frmSaleByProductReport(clsVariable)
            displaySaleByProductReport.ShowDialog()
        End If
    End Sub

    Public Sub DisplayListPaymentNoteReport()
        Dim displayListPaymentNoteReport As New frmListPaymentNote(clsVariable)
        displayListPaymentNoteReport.ShowDialog()
    End Sub

#Region "Print Sale By Product"

    ''' <summary>
    ''' Defaults to one copy.
    ''' </summary>
    Public Sub PrintSaleByProductReport(ByVal shopID As Integer, ByVal shopName As String, ByVal branchName As String, ByVal startDate As Date, ByVal endDate As Date)
        PrintSaleByProductReport(shopID, shopName, branchName, startDate, endDate, 1)
    End Sub

    ''' <summary>
    ''' Prints the normal sale view. The stock-only and group-by-stock flags are both False.
    ''' </summary>
    Public Sub PrintSaleByProductReport(ByVal shopID As Integer, ByVal shopName As String, ByVal branchName As String, ByVal startDate As Date, ByVal endDate As Date, ByVal noCopy As Integer)
        PrintSaleByProductReportProcess(shopID, shopName, branchName, startDate, endDate, noCopy, False, False)
    End Sub

    ''' <summary>
    ''' Prints the stock-only view, and the caller chooses whether to group by each stock.
    ''' </summary>
    Public Sub PrintStockOnlyInSaleByProductReport(ByVal shopID As Integer, ByVal shopName As String, ByVal branchName As String, ByVal startDate As Date, ByVal endDate As Date, ByVal noCopy As Integer, ByVal isGroupByEachStockOnly As Boolean)
        PrintSaleByProductReportProcess(shopID, shopName, branchName, startDate, endDate, noCopy, True, isGroupByEachStockOnly)
    End Sub

    ''' <summary>
    ''' Shared worker for both sale-by-product print entry points. The group ID and department are
    ''' empty strings, so the report is not narrowed by them.
    ''' </summary>
    Private Sub PrintSaleByProductReportProcess(ByVal shopID As Integer, ByVal shopName As String, ByVal branchName As String, ByVal startDate As Date, ByVal endDate As Date, ByVal noCopy As Integer, ByVal isForStockOnly As Boolean, ByVal isGroupByEachStockOnly As Boolean)
        ' A copy count of zero or less prints nothing and skips the database query entirely.
        If noCopy <= 0 Then
            Exit Sub
        End If

        Dim productDeptID As String = ""
        Dim viewReportType As SaleByProductModule.SaleByProductViewReport
        If isForStockOnly = True Then
            viewReportType = SaleByProductModule.SaleByProductViewReport.StockOnly
        Else
            viewReportType = SaleByProductModule.SaleByProductViewReport.NormalSale
        End If

        Dim resultText As String = ""
        Try
            ' The list is built once, outside the copy loop. Every copy prints the same data, even
            ' if sales change while printing.
            Dim saleByProductList As List(Of SaleByProductReport_Data) = SaleByProductModule.CreateSaleByProductReportList(clsVariable, shopID, startDate, endDate, "", "", productDeptID, False, viewReportType, isGroupByEachStockOnly, False, resultText)

            ' With noCopy = 3, i runs 0, 1, 2, giving three identical printouts.
            For i As Integer = 0 To noCopy - 1
                SaleByProductModule.PrintSaleByProductReportToPrinter(clsVariable, shopName, branchName, startDate, endDate, saleByProductList)
            Next
        Catch ex As Exception
            ' Failures are only written to the log file. The caller gets no signal, and copies
            ' printed before the exception stay printed.
            FrontUtil.clsUtilData.WriteDataToLogFile("Print Sale By Product Report Error.", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the longer overload with the normal-and-stock flag set to False, so isForStockOnly
    ''' decides between stock-only and normal sale.
    ''' </summary>
    Public Function SaleByProduct_CreateReportPrintList(ByVal shopID As Integer, ByVal startDate As Date, ByVal endDate As Date, ByVal productGroupID As String, ByVal productDeptID As String, ByVal isForStockOnly As Boolean, ByVal isGroupByEachStockOnly As Boolean, ByVal displayOnlyAmount As Boolean, ByRef resultList As List(Of POSTypeClass.PrintReceiptOrder_Data), ByRef resultText As String) As Boolean
        Return SaleByProduct_CreateReportPrintList(shopID, startDate, endDate, productGroupID, productDeptID, False, isForStockOnly, isGroupByEachStockOnly, displayOnlyAmount, resultList, resultText)
    End Function

    ''' <summary>
    ''' Builds the sale-by-product report as printable lines without sending them to a printer.
    ''' Returns True with the lines in resultList, or False with the exception text in resultText.
    ''' </summary>
    Public Function SaleByProduct_CreateReportPrintList(ByVal shopID As Integer, ByVal startDate As Date, ByVal endDate As Date, ByVal productGroupID As String, ByVal productDeptID As String, ByVal isForNormalAndStockOnly As Boolean, ByVal isForStockOnly As Boolean, ByVal isGroupByEachStockOnly As Boolean, ByVal displayOnlyAmount As Boolean, ByRef resultList As List(Of POSTypeClass.PrintReceiptOrder_Data), ByRef resultText As String) As Boolean
        Dim shopData As DataTable = clsVariable.clsReportSQL.GetShopAndCompanyData(clsVariable.reportConn, shopID)
        Dim shopName As String
        Dim branchName As String
        ' An unknown shop ID does not stop the report. The header then carries empty shop and
        ' branch names.
        If shopData.Rows.Count = 0 Then
            shopName = ""
            branchName = ""
        Else
            ' The shop name comes from the ProductLevelName column, and the branch name from
            ' AccountingCode. A database null in AccountingCode becomes an empty string.
            shopName = shopData.Rows(0)("ProductLevelName")
            If Not IsDBNull(shopData.Rows(0)("AccountingCode")) Then
                branchName = shopData.Rows(0)("AccountingCode")
            Else
                branchName = ""
            End If
        End If

        Dim saleByProductList As List(Of SaleByProductReport_Data)
        Dim viewReportType As SaleByProductModule.SaleByProductViewReport
        ' The combined sale-and-stock view overrides isForStockOnly. When isForNormalAndStockOnly
        ' is True, the stock-only flag is ignored.
        If isForNormalAndStockOnly = True Then
            viewReportType = SaleByProductModule.SaleByProductViewReport.SaleAndStockOnly
        Else
            If isForStockOnly = True Then
                viewReportType = SaleByProductModule.SaleByProductViewReport.StockOnly
            Else
                viewReportType = SaleByProductModule.SaleByProductViewReport.NormalSale
            End If
        End If

        Dim productDeptCode As String = ""
        Dim resultText1 As String = ""
        Try
            ' The module's own message goes into resultText1 and is dropped. Only an exception
            ' reaches the caller's resultText.
            saleByProductList = SaleByProductModule.CreateSaleByProductReportList(clsVariable, shopID, startDate, endDate, productGroupID, productDeptID, productDeptCode, False, viewReportType, isGroupByEachStockOnly, displayOnlyAmount, resultText1)
            SaleByProductModule.PrepareDataForPrintReportToPrint(clsVariable, shopName, branchName, startDate, endDate, saleByProductList)
            ' resultList is read from the shared print-report helper after preparation, so it
            ' holds whatever that helper built. Calls on the same instance share that helper.
            resultList = clsVariable.clsPrintReport._printReportList
        Catch ex As Exception
            ' On failure resultList is left as the caller passed it, so callers should check the
            ' return value before using it.
            resultText = ex.ToString
            Return False
        End Try

        ' resultText is cleared on success, so a non-empty value always means the call failed.
        resultText = ""
        Return True
    End Function
#End Region

#Region "Print Payment Note Report"
    ''' <summary>
    ''' Defaults to one copy.
    ''' </summary>
    Public Sub PrintPaymentNoteReport(ByVal shopID As Integer, ByVal shopName As String, ByVal branchName As String, ByVal startDate As Date, ByVal endDate As Date)
        PrintPaymentNoteReport(shopID, shopName, branchName, startDate, endDate, 1)
    End Sub

    ''' <summary>
    ''' Prints the payment-note report for every payment type returned by the property lookup below,
    ''' across all products, since the product ID list is empty.
    ''' </summary>
    Public Sub PrintPaymentNoteReport(ByVal shopID As Integer, ByVal shopName As String, ByVal branchName As String, ByVal startDate As Date, ByVal endDate As Date, ByVal noCopy As Integer)
        If noCopy <= 0 Then
            Exit Sub
        End If

        Dim productIDList As String = ""
        Dim resultText As String = ""
        Dim paymentIDList As String = ""
        ' The lookup runs before the copy count is used. It runs outside the Try, so an exception
        ' here is not caught by this method's log handler.
        Dim paymentData As DataTable = POSDBSQLFront.POSUtilSQL.ListPaymentThatSetThisPropertyID(clsVariable.reportDBUtil, clsVariable.reportConn, 0)
        For i As Integer = 0 To paymentData.Rows.Count - 1
            paymentIDList &= paymentData.Rows(i).Item("TypeID") & ", "
        Next
        ' Each type ID is appended with a trailing ", ", so for IDs 3 and 5 the text is "3, 5, ".
        ' Mid keeps all but the last two characters, giving "3, 5".
        If paymentIDList <> "" Then
            paymentIDList = Mid(paymentIDList, 1, Len(paymentIDList) - 2)
        End If
        ' When no payment type matches, nothing is printed and nothing is logged.
        If paymentIDList = "" Then
            Exit Sub
        End If

        Try
            ' The list is built once, and the loop below prints it noCopy times.
            Dim paymentNoteList As List(Of ListPaymentNoteReport_Data) = ListPaymentNoteModule.CreateListPaymentNoteReportList(clsVariable, shopID, startDate, endDate, productIDList, paymentIDList, resultText)
            For i As Integer = 0 To noCopy - 1
                ListPaymentNoteModule.PrintPaymentNoteReportToPrinter(clsVariable, shopName, branchName, startDate, endDate, paymentNoteList)
            Next
        Catch ex As Exception
            FrontUtil.clsUtilData.WriteDataToLogFile("Print Payment Note Report Error.", ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sorts the summary by order time.
    ''' </summary>
    Public Function GetOrderSummaryListByTime(ByVal transactionID As Integer, ByVal computerID As Integer, ByVal isFrontTable As Boolean, ByRef orderSummaryList As List(Of Data_DisplayOrderSummary), ByRef resultText As String) As Boolean
        Return GetOrderSummaryList(transactionID, computerID, isFrontTable, DisplayOrderDetailModule.DisplaySummaryOrderBy.ByOrderTime, orderSummaryList, resultText)
    End Function

    ''' <summary>
    ''' Sorts the summary by order name.
    ''' </summary>
    Public Function GetOrderSummaryListByOrderName(ByVal transactionID As Integer, ByVal computerID As Integer, ByVal isFrontTable As Boolean, ByRef orderSummaryList As List(Of Data_DisplayOrderSummary), ByRef resultText As String) As Boolean
        Return GetOrderSummaryList(transactionID, computerID, isFrontTable, DisplayOrderDetailModule.DisplaySummaryOrderBy.ByOrderName, orderSummaryList, resultText)
    End Function

    ''' <summary>
    ''' Shared worker for both order-summary functions. It returns True with the list filled, or
    ''' False with the exception text.
    ''' </summary>
    Private Function GetOrderSummaryList(ByVal transactionID As Integer, ByVal computerID As Integer, ByVal isFrontTable As Boolean, ByVal displayBy As DisplayOrderDetailModule.DisplaySummaryOrderBy, ByRef orderSummaryList As List(Of Data_DisplayOrderSummary), ByRef resultText As String) As Boolean
        Try
            ' On an exception orderSummaryList keeps its incoming value, because the assignment
            ' never completes.
            orderSummaryList = DisplayOrderDetailModule.GetSummaryOrderList(clsVariable, transactionID, computerID, isFrontTable, displayBy)

            resultText = ""
            Return True
        Catch ex As Exception
            resultText = ex.ToString
            Return False
        End Try
    End Function

#Region "Print Summary Stock By DocumentType Report"
    ''' <summary>
    ''' The five wrappers below differ only in the view-material value passed (0, 2 or 3) and the
    ''' grouping. These values go through unchanged to the stock module.
    ''' </summary>
    Public Sub PrintSummaryStockByDocumentTypeReport_GroupByMaterialGroupListMaterialFromMonthlyStock(ByVal shopID As Integer, ByVal shopName As String, ByVal viewDate As Date, ByVal noCopy As Integer)
        PrintSummaryStockByDocumentTypeReport(shopID, shopName, viewDate, 0, SummaryStockReport_Data.GroupSummaryStockBy.MaterialGroup, noCopy)
    End Sub

    Public Sub PrintSummaryStockByDocumentTypeReport_GroupByMaterialGroupListMaterialFromDailylyStock(ByVal shopID As Integer, ByVal shopName As String, ByVal viewDate As Date, ByVal noCopy As Integer)
        PrintSummaryStockByDocumentTypeReport(shopID, shopName, viewDate, 2, SummaryStockReport_Data.GroupSummaryStockBy.MaterialGroup, noCopy)
    End Sub

    Public Sub PrintSummaryStockByDocumentTypeReport_GroupByMaterialGroupListMaterialFromViewStockStock(ByVal shopID As Integer, ByVal shopName As String, ByVal viewDate As Date, ByVal noCopy As Integer)
        PrintSummaryStockByDocumentTypeReport(shopID, shopName, viewDate, 3, SummaryStockReport_Data.GroupSummaryStockBy.MaterialGroup, noCopy)
    End Sub

    Public Sub PrintSummaryStockByDocumentTypeReport_GroupByMaterialDeptListMaterialFromViewStockStock(ByVal shopID As Integer, ByVal shopName As String, ByVal viewDate As Date, ByVal noCopy As Integer)
        PrintSummaryStockByDocumentTypeReport(shopID, shopName, viewDate, 3, SummaryStockReport_Data.GroupSummaryStockBy.MaterialDept, noCopy)
    End Sub

    Public Sub PrintSummaryStockByDocumentTypeReport_GroupByMaterialListMaterialFromViewStockStock(ByVal shopID As Integer, ByVal shopName As String, ByVal viewDate As Date, ByVal noCopy As Integer)
        PrintSummaryStockByDocumentTypeReport(shopID, shopName, viewDate, 3, SummaryStockReport_Data.GroupSummaryStockBy.Material, noCopy)
    End Sub

    ''' <summary>
    ''' Builds the summary stock list once for the given view date and prints it noCopy times. A
    ''' copy count of zero or less returns before any query.
    ''' </summary>
    Private Sub PrintSummaryStockByDocumentTypeReport(ByVal shopID As Integer, ByVal shopName As String, ByVal viewDate As Date, ByVal viewMaterialType As Integer, ByVal stockGroupBy As SummaryStockReport_Data.GroupSummaryStockBy, ByVal noCopy As Integer)
        If noCopy <= 0 Then
            Exit Sub
        End If

        Dim resultText As String = ""
        Try
            ' The grouping given here is passed again to the print call below, so the list and the
            ' printout use the same grouping.
            Dim stockReportList As List(Of SummaryStockReport_Data) = StockReportModule.CreateSummaryStockReportList(clsVariable, shopID, shopName, viewDate, viewMaterialType, stockGroupBy, False, resultText)
            Dim stockDocTypeID As Integer
            Select Case stockGroupBy
                Case SummaryStockReport_Data.GroupSummaryStockBy.MaterialGroup
                    stockDocTypeID = 2
                Case SummaryStockReport_Data.GroupSummaryStockBy.MaterialDept
                    stockDocTypeID = 1
                Case SummaryStockReport_Data.GroupSummaryStockBy.Material
                    stockDocTypeID = 0
            End Select

            For i As Integer = 0 To noCopy - 1
                StockReportModule.PrintStockSummaryReportToPrinter(clsVariable, shopName, viewDate, stockGroupBy, stockReportList)
            Next
        Catch ex As Exception
            ' Failures are only logged. The caller gets no result or error text.
            FrontUtil.clsUtilData.WriteDataToLogFile("Print Summary Stock By DocumentType Report Error.", ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Opens the time-range sale form.
    ''' </summary>
    Public Sub DisplaySaleReportByTimeRange()
        Dim displaySaleReportByTimeRange As New frmTimeRangeSaleReport(clsVariable)
        displaySaleReportByTimeRange.ShowDialog()
    End Sub

#Region "Print Sale Report By Time Range To Printer"
    ''' <summary>
    ''' Unlike the sale-by-product path, this is public and the caller passes the copy count
    ''' directly. Zero or fewer copies returns at once.
    ''' </summary>
    Public Sub PrintSaleReportByTimeRangeProcess(ByVal shopID As Integer, ByVal shopName As String, ByVal branchName As String, ByVal startDate As Date, ByVal endDate As Date, ByVal noCopy As Integer, ByVal isForStockOnly As Boolean)
        If noCopy <= 0 Then
            Exit Sub
        End If

        Dim productGroupID As String = ""
        Dim viewReportType As TimeRangeSaleReportModule.TimeRangeViewReport
        ' False gives the sale view and True gives the stock-only view. The group ID is always
        ' empty, so the report is not narrowed by group.
        If isForStockOnly = False Then
            viewReportType = TimeRangeSaleReportModule.TimeRangeViewReport.Sale
        Else
            viewReportType = TimeRangeSaleReportModule.TimeRangeViewReport.StockOnly
        End If

        Dim resultText As String = ""
        Try
            ' The list is built once and printed identically for each copy. Any exception is
            ' logged, not raised.
            Dim listSaleByTimeRangeReport As List(Of TimeRangeSaleReport_Data) = TimeRangeSaleReportModule.CreateTimeRangeSaleReportList(clsVariable, shopID, startDate, endDate, productGroupID, viewReportType, resultText)
            For i As Integer = 0 To noCopy - 1
                TimeRangeSaleReportModule.PrintTimeRangeReportToPrinter(clsVariable, shopName, branchName, startDate, endDate, listSaleByTimeRangeReport)
            Next
        Catch ex As Exception
            FrontUtil.clsUtilData.WriteDataToLogFile("Print Sale Report By Time Range Error.", ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Opens the deposit-transaction product form with the shared state.
    ''' </summary>
    Public Sub DisplayProductFromDepositTransaction()
        Dim displayProductFromDepositTransaction As New frmDisplayProductFromDepositTransactiont(clsVariable)
        displayProductFromDepositTransaction.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the XZ report form in X mode.
    ''' </summary>
    Public Sub DisplaySaleStatic_XReadingReport()
        Dim displaySaleStatic_XReadingReport As New frmSaleStaticXZReport(clsVariable, SaleXZReportModule.XZReportType.XReport)
        displaySaleStatic_XReadingReport.ShowDialog()
    End Sub

    ''' <summary>
    ''' Uses the same form as the X report, switched to Z mode by the report-type argument.
    ''' </summary>
    Public Sub DisplaySaleStatic_ZReadingReport()
        Dim displaySaleStatic_ZReadingReport As New frmSaleStaticXZReport(clsVariable, SaleXZReportModule.XZReportType.ZReport)
        displaySaleStatic_ZReadingReport.ShowDialog()
    End Sub

End Class
