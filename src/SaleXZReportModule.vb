''' <summary>
''' Builds and prints a POS X or Z reading report. CreateSaleXZReportList queries sale totals, the
''' first and last bills and, for a Z report, the OLD GRAND TOTAL figure through clsOrderDetailSQL.
''' It turns them into an ordered list of SaleByProductReport_Data rows, each tagged with a line
''' type, and returns the title separately through reportHeader. PrepareDataForPrintReportToPrint
''' takes such a list and writes printer commands into the shared
''' clsVariable.clsPrintReport._printReportList, picking font, layout and left margin by line type.
''' PrintSaleXZReportToPrinter runs that preparation and then calls PrintReport. A Z report adds
''' collection rows, an OTHER INFO divider and a nonzero old total, while an X report uses zero for
''' the old total.
''' </summary>
Module SaleXZReportModule
    ''' <summary>
    ''' Selects which reading is built and printed. Both builders map 0 and 1 to their titles, and
    ''' any other value gives an empty title.
    ''' </summary>
    Friend Enum XZReportType
        XReport = 0
        ZReport = 1
    End Enum

    ''' <summary>
    ''' Builds the report as an ordered list of rows whose LineType later decides the print layout.
    ''' The title is not in the list and goes out through reportHeader. The table from
    ''' DisplayXZReport must hold at least one row, since row 0 is read without a count check. Z
    ''' mode also reads row 0 of xzData, while firstBill and lastBill may be empty.
    ''' </summary>
    Friend Function CreateSaleXZReportList(ByVal clsVariable As ClassGlobalVariable, ByVal shopID As Integer, ByVal computerID As Integer, _
                                            ByVal startDate As Date, ByVal endDate As Date, ByVal viewReportType As XZReportType, ByRef reportHeader As String) _
                                            As List(Of SaleByProductReport_Data)

        ' Both bounds are handed to DisplayXZReport as MySQL-formatted text, not as Date values.
        Dim strStartDate As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(startDate)
        Dim strEndDate As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(endDate)

        ' Assigning to the function name creates the return value. Every Insert call below appends
        ' to it, so rows print in the order they are added here.
        CreateSaleXZReportList = New List(Of SaleByProductReport_Data)

        ' The three tables start empty and are handed to DisplayXZReport, which can fill them.
        ' firstBill and lastBill feed START and END CHECK NO, and xzData feeds OLD GRAND TOTAL in
        ' Z mode.
        Dim firstBill As New DataTable
        Dim lastBill As New DataTable
        Dim xzData As New DataTable

        'Get DateTransaction Start to End
        Dim saleData As DataTable
        ' Only row 0 of the returned table is used. Its NoBill, TransactionVATAble,
        ' TransactionVAT, TransactionExemptVAT and ReceiptDiscount columns supply every figure
        ' below.
        saleData = clsVariable.clsOrderDetailSQL.DisplayXZReport(clsVariable.reportConn, shopID, computerID, strStartDate, strEndDate, viewReportType, firstBill, lastBill, xzData)

        'Insert Report Header
        Dim headerText As String
        ' The title only goes to reportHeader here. PrepareDataForPrintReportToPrint derives the
        ' same text again from its own reportType argument, so the two Select blocks must stay in
        ' step.
        Select Case viewReportType
            Case XZReportType.XReport
                headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 62, "POS X Reading Report")
            Case XZReportType.ZReport
                headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 63, "POS Z Reading Report")
            Case Else
                headerText = ""
        End Select
        reportHeader = headerText

        ' The column strings start empty, so the outlet, date and register lines carry text only
        ' in the first argument until the column heading row sets them.
        Dim leftColumnText As String = ""
        Dim rightColumnText As String = ""
        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 64, "OUTLET :") & " " & POSDBSQLFront.POSUtilSQL.GetShopName(clsVariable.reportDBUtil, clsVariable.reportConn, shopID)
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, leftColumnText, rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup)

        ' Both ends of the range use the receipt date format, so a one-day report prints the same
        ' date on each side of the dash.
        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 65, "DATE :") & " " & _
                        Format(startDate, FrontUtil.clsUtilData.StringFormat_PrintReceiptDate) & " - " & Format(endDate, FrontUtil.clsUtilData.StringFormat_PrintReceiptDate)
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, leftColumnText, rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup)

        ' A computerID of 0 leaves out the CASH REGIS# line, and any other value has its name
        ' looked up.
        If computerID <> 0 Then
            headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 66, "CASH REGIS#") & " " & clsVariable.clsOrderDetailSQL.GetComputerName(clsVariable.reportConn, computerID)
            InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, leftColumnText, rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup)
        End If

        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 67, "DESCRIPTION")
        leftColumnText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 68, "COVER")
        rightColumnText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 69, "AMOUNT")
        ' The heading row is typed DeptSummary, which the print step lays out in three columns at
        ' left space 1, like GROSS SALES. The Line row after it prints a rule.
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, leftColumnText, rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary)
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_Line)

        'Calculate for All Data
        If IsDBNull(saleData.Rows(0).Item("NoBill")) Then saleData.Rows(0).Item("NoBill") = 0
        ' DBNull values in the summary row are overwritten with 0 in the row itself. This way the
        ' Decimal assignments and the later Format calls on NoBill see a number rather than
        ' DBNull.
        If IsDBNull(saleData.Rows(0).Item("TransactionVATAble")) Then saleData.Rows(0).Item("TransactionVATAble") = 0
        If IsDBNull(saleData.Rows(0).Item("TransactionVAT")) Then saleData.Rows(0).Item("TransactionVAT") = 0
        If IsDBNull(saleData.Rows(0).Item("TransactionExemptVAT")) Then saleData.Rows(0).Item("TransactionExemptVAT") = 0
        If IsDBNull(saleData.Rows(0).Item("ReceiptDiscount")) Then saleData.Rows(0).Item("ReceiptDiscount") = 0

        ' The row values are Objects converted implicitly to Decimal, so a column value that
        ' cannot convert throws InvalidCastException at these assignments.
        Dim grossSales, discountSales, netSales, totalCancelAmount, vatableSales, vatAmount, vatExempt As Decimal
        vatableSales = saleData.Rows(0).Item("TransactionVATAble")
        vatAmount = saleData.Rows(0).Item("TransactionVAT")
        vatExempt = saleData.Rows(0).Item("TransactionExemptVAT")
        discountSales = saleData.Rows(0).Item("ReceiptDiscount")
        ' Net and gross are both derived from the VAT-able total and the receipt discount. With
        ' VAT-able 1,120.00 and discount 20.00, net prints 1,120.00 and gross prints 1,140.00.
        netSales = vatableSales
        grossSales = vatableSales + discountSales
        ' Only the Z report reads xzData, and only its row 0. The X report sets the old total to
        ' zero, so there NEW GRAND TOTAL equals net sales: 0 plus 1,120.00 gives 1,120.00.
        If viewReportType = XZReportType.ZReport Then
            If IsDBNull(xzData.Rows(0).Item("TransactionVATAble")) Then xzData.Rows(0).Item("TransactionVATAble") = 0
            If IsDBNull(xzData.Rows(0).Item("TransactionVAT")) Then xzData.Rows(0).Item("TransactionVAT") = 0
            If IsDBNull(xzData.Rows(0).Item("ReceiptDiscount")) Then xzData.Rows(0).Item("ReceiptDiscount") = 0
            ' In a Z report the OLD GRAND TOTAL is taken from the TransactionVATAble column of
            ' xzData. The NEW GRAND TOTAL below adds net sales to it, so an old total of 5,000.00
            ' and net sales of 1,120.00 print 6,120.00.
            totalCancelAmount = xzData.Rows(0).Item("TransactionVATAble")
        Else
            totalCancelAmount = 0
        End If
        ' vatables holds the amount net of VAT, used only for the VATABLE SALES line.
        Dim vatables As Decimal

        'insert To List
        If viewReportType = XZReportType.ZReport Then
            headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 70, "COLLECTIONS")
            ' On both collection rows the COVER column holds the bill count from NoBill.
            leftColumnText = Format(saleData.Rows(0).Item("NoBill"), FrontUtil.clsUtilData.StringFormat_Amount)
            rightColumnText = Format(netSales, FrontUtil.clsUtilData.StringFormat_Price)
            InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, leftColumnText, rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

            ' TOTAL COLLECTIONS repeats the COLLECTIONS values exactly, since both read NoBill
            ' with the amount format and netSales with the price format.
            headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 71, "TOTAL COLLECTIONS")
            leftColumnText = Format(saleData.Rows(0).Item("NoBill"), FrontUtil.clsUtilData.StringFormat_Amount)
            rightColumnText = Format(netSales, FrontUtil.clsUtilData.StringFormat_Price)
            InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, leftColumnText, rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)
            InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine)

            headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 72, "------------------- OTHER INFO -------------------")
            leftColumnText = ""
            rightColumnText = ""
            ' NewDept rows print centered in font A at left space 1, so the divider text carries
            ' its own dashes.
            InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, leftColumnText, rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_NewDept)
        End If

        ' VATABLE SALES leaves out the tax. With TransactionVATAble 1,120.00 and TransactionVAT
        ' 120.00 it shows 1,000.00, and VAT COLLECTED shows 120.00.
        vatables = vatableSales - vatAmount

        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 73, "VATABLE SALES")
        rightColumnText = Format(vatables, FrontUtil.clsUtilData.StringFormat_Price)
        ' From here the figure rows pass "" for the COVER column text, so only the description and
        ' the amount are filled.
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 74, "VAT COLLECTED")
        rightColumnText = Format(vatAmount, FrontUtil.clsUtilData.StringFormat_Price)
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 75, "VAT EXEMPT SALES")
        rightColumnText = Format(vatExempt, FrontUtil.clsUtilData.StringFormat_Price)
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 76, "DISCOUNT")
        rightColumnText = Format(discountSales, FrontUtil.clsUtilData.StringFormat_Price)
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 77, "NET SALES")
        rightColumnText = Format(netSales, FrontUtil.clsUtilData.StringFormat_Price)
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 78, "GROSS SALES")
        rightColumnText = Format(grossSales, FrontUtil.clsUtilData.StringFormat_Price)
        ' GROSS SALES is typed GroupSummary, not Data, so it prints at left space 1 like the
        ' column heading row rather than at left space 5.
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_GroupSummary)

        'show Transaction from, to
        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 79, "START CHECK NO")
        ' An empty firstBill leaves START CHECK NO with a blank amount, but the row is still
        ' added.
        If firstBill.Rows.Count = 0 Then
            rightColumnText = ""
        Else
            ' DBNull fields are replaced with "" or 0 in the row before the CStr and CInt
            ' conversions, which throw on DBNull.
            If IsDBNull(firstBill.Rows(0).Item("DocumentTypeHeader")) Then firstBill.Rows(0).Item("DocumentTypeHeader") = ""
            If IsDBNull(firstBill.Rows(0).Item("ReceiptYear")) Then firstBill.Rows(0).Item("ReceiptYear") = 0
            If IsDBNull(firstBill.Rows(0).Item("ReceiptMonth")) Then firstBill.Rows(0).Item("ReceiptMonth") = 0
            If IsDBNull(firstBill.Rows(0).Item("ReceiptID")) Then firstBill.Rows(0).Item("ReceiptID") = 0
            ' The receipt number is built from the document prefix, year, month and ID according
            ' to POSResetReceiptType, and ReceiptID is passed as text.
            rightColumnText = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(CStr(firstBill.Rows(0).Item("DocumentTypeHeader")), FrontUtil.clsUtilData.POSResetReceiptType, CInt(firstBill.Rows(0).Item("ReceiptYear")), _
                                                    CInt(firstBill.Rows(0).Item("ReceiptMonth")), CStr(firstBill.Rows(0).Item("ReceiptID")))
        End If

        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 80, "END CHECK NO")
        ' Same handling as START CHECK NO, using lastBill: an empty table gives a blank amount,
        ' and null fields are defaulted first.
        If lastBill.Rows.Count = 0 Then
            rightColumnText = ""
        Else
            If IsDBNull(lastBill.Rows(0).Item("DocumentTypeHeader")) Then lastBill.Rows(0).Item("DocumentTypeHeader") = ""
            If IsDBNull(lastBill.Rows(0).Item("ReceiptYear")) Then lastBill.Rows(0).Item("ReceiptYear") = 0
            If IsDBNull(lastBill.Rows(0).Item("ReceiptMonth")) Then lastBill.Rows(0).Item("ReceiptMonth") = 0
            If IsDBNull(lastBill.Rows(0).Item("ReceiptID")) Then lastBill.Rows(0).Item("ReceiptID") = 0
            rightColumnText = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(CStr(lastBill.Rows(0).Item("DocumentTypeHeader")), FrontUtil.clsUtilData.POSResetReceiptType, CInt(lastBill.Rows(0).Item("ReceiptYear")), _
                                                    CInt(lastBill.Rows(0).Item("ReceiptMonth")), CStr(lastBill.Rows(0).Item("ReceiptID")))
        End If
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 81, "COVER")
        ' COVER repeats the NoBill bill count, here in the amount column.
        rightColumnText = Format(saleData.Rows(0).Item("NoBill"), FrontUtil.clsUtilData.StringFormat_Amount)
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 82, "DISCOUNT")
        ' DISCOUNT is printed a second time with the same ReceiptDiscount value shown before NET
        ' SALES.
        rightColumnText = Format(discountSales, FrontUtil.clsUtilData.StringFormat_Price)
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 83, "OLD GRAND TOTAL")
        ' In an X report this is always 0.00, because totalCancelAmount is set to 0 outside Z
        ' mode.
        rightColumnText = Format(totalCancelAmount, FrontUtil.clsUtilData.StringFormat_Price)
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        vatables = 0
        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 84, "New GRAND TOTAL")
        rightColumnText = Format(totalCancelAmount + netSales, FrontUtil.clsUtilData.StringFormat_Price)
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        'Footer
        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 85, "------------------- End Report -------------------")
        rightColumnText = ""
        ' The closing divider is typed NewDept like OTHER INFO, so both print centered in font A.
        InsertSaleByProductDataIntoReportList(CreateSaleXZReportList, headerText, "", rightColumnText, SaleByProductReport_Data.SaleByProductLineType.LineType_NewDept)

    End Function

    ''' <summary>
    ''' Turns the row list into printer commands in clsVariable.clsPrintReport._printReportList. The
    ''' list is cleared first, so afterwards the shared list holds only this report. The title and
    ''' print date lines always lead, even when the row list is empty.
    ''' </summary>
    Friend Sub PrepareDataForPrintReportToPrint(ByVal clsVariable As ClassGlobalVariable, ByVal reportType As XZReportType, ByVal reportShopName As String, _
                                                ByVal reportBranchName As String, ByVal startDate As Date, ByVal endDate As Date, _
                                                ByVal saleXZReportList As List(Of SaleByProductReport_Data))

        clsVariable.clsPrintReport._printReportList.Clear()

        'Insert Report Header
        Dim headerText As String
        ' The title is derived again from reportType rather than taken from the reportHeader that
        ' CreateSaleXZReportList returned.
        Select Case reportType
            Case XZReportType.XReport
                headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 62, "POS X Reading Report")
            Case XZReportType.ZReport
                headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 63, "POS Z Reading Report")
            Case Else
                headerText = ""
        End Select
        'insert into List
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(POSTypeClass.PrintReceiptOrderType.PrintType_BitmapCenterZoomDoubleTall, _
                    POSTypeClass.PrintReceiptOrderLeftSpace.LeftSpace_5, "", headerText, "", True))

        ' The print date comes from the server clock through GetServerCurrentDateTime, not from
        ' the local machine, and is formatted with the current culture string.
        headerText = FrontUtil.POSLanguageFunction.GetLanguageText(42, 24, "Print Date") & " " & _
                    pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), _
                    FrontUtil.clsUtilData.StringFormat_PrintReceiptDateTime, FrontUtil.clsUtilData.CurrentCultureString)
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(POSTypeClass.PrintReceiptOrderType.PrintType_NoFeed, _
                    POSTypeClass.PrintReceiptOrderLeftSpace.LeftSpace_5, headerText, "", ""))

        ' The rule under the print date is added only when there are rows to follow it.
        If saleXZReportList.Count > 0 Then
            clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(POSTypeClass.PrintReceiptOrderType.PrintType_Line, _
                            POSTypeClass.PrintReceiptOrderLeftSpace.LeftSpace_5, "", "", ""))
        End If

        'Add Data to List
        Dim data As SaleByProductReport_Data
        ' Each row adds at most one printer command. A LineType not matched by any Case adds
        ' nothing, so a new line type needs a Case here before it prints.
        For i As Integer = 0 To saleXZReportList.Count - 1
            data = saleXZReportList(i)
            Select Case data.LineType
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_Line
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(POSTypeClass.PrintReceiptOrderType.PrintType_Line, _
                                POSTypeClass.PrintReceiptOrderLeftSpace.LeftSpace_5, "", "", ""))

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(POSTypeClass.PrintReceiptOrderType.PrintType_BlankLine, _
                                POSTypeClass.PrintReceiptOrderLeftSpace.LeftSpace_5, "", "", ""))

                ' Title rows print like the report title, centered and double tall.
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_Title
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(POSTypeClass.PrintReceiptOrderType.PrintType_BitmapCenterZoomDoubleTall, _
                                POSTypeClass.PrintReceiptOrderLeftSpace.LeftSpace_5, "", data.LeftColumn, "", True))

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_NewDept
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(POSTypeClass.PrintReceiptOrderType.PrintType_CenterBitmapFontA, _
                                POSTypeClass.PrintReceiptOrderLeftSpace.LeftSpace_1, "", data.LeftColumn, "", True))

                ' Header, Data and SubTotal rows share one three-column layout at left space 5.
                ' GroupSummary and DeptSummary use the same layout at left space 1, so summary
                ' rows start further left.
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_Header, SaleByProductReport_Data.SaleByProductLineType.LineType_Data, _
                        SaleByProductReport_Data.SaleByProductLineType.LineType_SubTotal
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(POSTypeClass.PrintReceiptOrderType.PrintType_BitmapFontThreeColumn, _
                                POSTypeClass.PrintReceiptOrderLeftSpace.LeftSpace_5, data.LeftColumn, data.CenterColumn, data.RightColumn, "", False, 0, 0, 1))

                ' NewGroup rows, such as outlet, date and register, print only their left column
                ' text with NoFeed at left space 1.
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(POSTypeClass.PrintReceiptOrderType.PrintType_NoFeed, _
                                POSTypeClass.PrintReceiptOrderLeftSpace.LeftSpace_1, data.LeftColumn, "", "", True))

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_GroupSummary, SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(POSTypeClass.PrintReceiptOrderType.PrintType_BitmapFontThreeColumn, _
                                POSTypeClass.PrintReceiptOrderLeftSpace.LeftSpace_1, data.LeftColumn, data.CenterColumn, data.RightColumn, "", False, 0, 0, 1))

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Calling PrepareDataForPrintReportToPrint first clears and refills
    ''' clsPrintReport._printReportList, so it holds only this report's commands when PrintReport is
    ''' called with the SaleXZReport type.
    ''' </summary>
    Friend Sub PrintSaleXZReportToPrinter(ByVal clsVariable As ClassGlobalVariable, ByVal reportType As XZReportType, ByVal reportShopName As String, _
                                                ByVal reportBranchName As String, ByVal startDate As Date, ByVal endDate As Date, _
                                                ByVal saleByProductReportList As List(Of SaleByProductReport_Data))

        PrepareDataForPrintReportToPrint(clsVariable, reportType, reportShopName, reportBranchName, startDate, endDate, saleByProductReportList)

        'print to printer
        clsVariable.clsPrintReport.PrintReport(FrontReportGlobal.PrintReportType.SaleXZReport)

    End Sub
End Module
