''' <summary>
''' Builds a shop's stock-in-sale summary for one date and can print it as receipt-style lines.
''' CreateSummaryStockReportList gets four tables from the report SQL layer. For each item row it
''' produces a flat list of SummaryStockReport_Data entries: a Beginning amount, one or more lines
''' per document-type group, and a Current Balance. PrintStockSummaryReportToPrinter takes that list
''' and runs PrepareDataForPrintStockSummaryReportToPrint. That step clears and refills the shared
''' clsPrintReport._printReportList with title, date, group and item headers, and then PrintReport
''' sends the lines out. The list must be built before it is printed, and the print list must be
''' filled before PrintReport is called.
''' </summary>
Module StockReportModule

    ''' <summary>
    ''' The NewReceiptData line-type codes the summary printout uses.
    ''' </summary>
    Friend Enum TextAlignment
        ''' <summary>
        ''' Each value goes as the first argument of NewReceiptData below; Left and Center lines
        ''' carry one text, while Justify lines carry three (name, amount, unit).
        ''' </summary>
        Left = 1
        Center = 3
        Justify = 4
        ''' <summary>
        ''' Used with all-empty texts to give a spacer line between groups on the printout.
        ''' </summary>
        BlankLine = 6
    End Enum

#Region "Summary Stock Report"
    ''' <summary>
    ''' The print preparation compares its stockGroupType argument against these three values to
    ''' choose which level change is preceded by a blank line.
    ''' </summary>
    Friend Const SUMMARYSTOCK_GROUPSTOCK_BYMATEIRALGROUP As Integer = 0
    Friend Const SUMMARYSTOCK_GROUPSTOCK_BYMATEIRALDEPT As Integer = 1
    Friend Const SUMMARYSTOCK_GROUPSTOCK_BYMATEIRAL As Integer = 2

    '------------------------------------------------------------------
    '*** Create Summary Stock Report List from Database for Show to Report or Print
    '------------------------------------------------------------------
    Friend Function CreateSummaryStockReportList(ByVal clsVariable As ClassGlobalVariable, ByVal shopID As Integer, ByVal reportShopName As String, ByVal viewDate As Date, ByVal viewMaterialType As Integer, ByVal stockGroupBy As SummaryStockReport_Data.GroupSummaryStockBy, ByVal isDisplayAllMaterial As Boolean, ByRef reportHeader As String) As List(Of SummaryStockReport_Data)
        ' The header text is handed back through the ByRef argument, while the rows are the return
        ' value. Each language lookup has a default text to fall back on, and the date is
        ' formatted with the current culture.
        reportHeader = FrontUtil.POSLanguageFunction.GetLanguageText(43, 15, "รายงานจำนวนสินค้าในการขายของ") & " " & reportShopName & " " & FrontUtil.POSLanguageFunction.GetLanguageText(43, 16, "ประจำวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(viewDate, FrontUtil.clsUtilData.StringFormat_Date, FrontUtil.clsUtilData.CurrentCultureString)

        Dim materialGroupDT As New DataTable
        Dim materialDeptDT As New DataTable
        Dim materialDT As New DataTable
        Dim summaryStockInFrontDT As New DataTable

        ' After this call the loop reads the tables: the beginning-balance rows from
        ' summaryStockInFrontDT, group headers from materialGroupDT, and inventory codes and names
        ' from materialDT. The returned table holds the per-document movement rows, which are
        ' filtered by DocumentTypeGroupID and item keys.
        materialDeptDT = clsVariable.clsReportSQL.CreateMaterialStockInFrontStockReport(clsVariable.reportConn, shopID, viewDate, FrontUtil.clsUtilData.POSComputerID, viewMaterialType, stockGroupBy, summaryStockInFrontDT, materialGroupDT, materialDT)

        Dim printInfoList As New List(Of SummaryStockReport_Data)
        printInfoList.Clear()

        Dim materialGroupID As Integer
        Dim materialDeptID As Integer
        Dim materialID As Integer
        Dim materialCode As String
        Dim materialName As String

        Dim materialGroupCode As String
        Dim materialGroupName As String
        Dim materialDeptCode As String
        Dim materialDeptName As String

        Dim sqlSelectForStockCard As String

        Dim isDisplayMaterial As Boolean
        Dim amountShow As Decimal
        Dim amountColumn As Decimal

        Dim nameShow As String
        Dim amountString As String
        Dim selectRowList() As DataRow
        Dim groupCount As Integer
        Dim docCount As Integer
        Dim materialCount As Integer

        Dim rowCount As Integer
        Dim subRowCount As Integer

        Dim unitName As String
        ' Every data line carries the fixed unit label "Unit"; only the header line inserted
        ' before transfer rows leaves it blank.
        unitName = "Unit"

        ' Each row of summaryStockInFrontDT is one reporting item at the chosen grouping level,
        ' and its output rows keep the table's order, which the print step relies on to detect
        ' header changes.
        For rowCount = 0 To summaryStockInFrontDT.Rows.Count - 1
            materialGroupID = summaryStockInFrontDT.Rows(rowCount)("MaterialGroupID")
            materialGroupCode = summaryStockInFrontDT.Rows(rowCount)("MaterialGroupCode")
            materialGroupName = summaryStockInFrontDT.Rows(rowCount)("MaterialGroupName")

            ' Levels below the chosen grouping are set to -1 and empty text. These sentinels match
            ' the -1 starting values in the print step, so no department header or item-name line
            ' is printed for levels that are not in use.
            If stockGroupBy = SummaryStockReport_Data.GroupSummaryStockBy.MaterialGroup Then
                materialDeptID = -1
                materialDeptCode = ""
                materialDeptName = ""
                materialID = -1
                materialCode = ""
                materialName = ""
            Else
                materialDeptID = summaryStockInFrontDT.Rows(rowCount)("MaterialDeptID")
                materialDeptCode = summaryStockInFrontDT.Rows(rowCount)("MaterialDeptCode")
                materialDeptName = summaryStockInFrontDT.Rows(rowCount)("MaterialDeptName")

                If stockGroupBy = SummaryStockReport_Data.GroupSummaryStockBy.MaterialDept Then
                    materialID = -1
                    materialCode = ""
                    materialName = ""
                Else
                    materialID = summaryStockInFrontDT.Rows(rowCount)("MaterialID")
                    materialCode = summaryStockInFrontDT.Rows(rowCount)("MaterialCode")
                    materialName = summaryStockInFrontDT.Rows(rowCount)("MaterialName")
                End If
            End If

            If isDisplayAllMaterial = True Then
                isDisplayMaterial = True
            Else
                ' A null beginning amount is treated as 0 so the visibility test below can compare
                ' it.
                If Information.IsDBNull(summaryStockInFrontDT.Rows(rowCount)("MaterialAmount")) = False Then
                    amountColumn = summaryStockInFrontDT.Rows(rowCount)("MaterialAmount")
                Else
                    amountColumn = 0
                End If

                ' Builds a DataTable.Select filter on the movement table using the key of the
                ' current grouping level only.
                Select Case stockGroupBy
                    Case SummaryStockReport_Data.GroupSummaryStockBy.MaterialGroup
                        sqlSelectForStockCard = " MaterialGroupID = " & materialGroupID

                    Case SummaryStockReport_Data.GroupSummaryStockBy.MaterialDept
                        sqlSelectForStockCard = " MaterialDeptID = " & materialDeptID

                    Case Else
                        sqlSelectForStockCard = " MaterialID = " & materialID

                End Select
                selectRowList = materialDeptDT.Select(sqlSelectForStockCard)
                ' An item is hidden only when its beginning amount is 0 (or null) and it has no
                ' movement rows at all. For example, a beginning of 0 with one movement of 0 is
                ' still shown, because a matching row exists.
                If (amountColumn = 0) And (selectRowList.Length = 0) Then
                    isDisplayMaterial = False
                Else
                    isDisplayMaterial = True
                End If
            End If


            If isDisplayMaterial = True Then
                ' The amount is read again here because the display-all path never set
                ' amountColumn; from this point amountColumn is the running balance that ends up
                ' as Current Balance.
                If Information.IsDBNull(summaryStockInFrontDT.Rows(rowCount)("MaterialAmount")) = False Then
                    amountColumn = summaryStockInFrontDT.Rows(rowCount)("MaterialAmount")
                Else
                    amountColumn = 0
                End If
                nameShow = "Beginning"
                amountString = Format(amountColumn, FrontUtil.clsUtilData.StringFormat_Amount)

                InsertFrontSummaryStockIntoReportList(printInfoList, materialGroupID, materialGroupCode, materialGroupName, materialDeptID, materialDeptCode, materialDeptName, materialID, materialCode, materialName, nameShow, amountString, unitName)

                ' Every document-type group produces at least one line for a shown item, even when
                ' that item has no movement in that group.
                For groupCount = 0 To materialGroupDT.Rows.Count - 1
                    nameShow = materialGroupDT.Rows(groupCount)("GroupHeader")

                    ' The group ID and item key are joined into a single Select expression, so
                    ' only the movements of this item within this document-type group are
                    ' returned.
                    sqlSelectForStockCard = "DocumentTypeGroupID = " & materialGroupDT.Rows(groupCount)("DocumentTypeGroupID")
                    Select Case stockGroupBy
                        Case SummaryStockReport_Data.GroupSummaryStockBy.MaterialGroup
                            sqlSelectForStockCard &= " AND MaterialGroupID = " & materialGroupID
                        Case SummaryStockReport_Data.GroupSummaryStockBy.MaterialDept
                            sqlSelectForStockCard &= " AND MaterialDeptID = " & materialDeptID
                        Case Else
                            sqlSelectForStockCard &= " AND MaterialID = " & materialID
                    End Select
                    selectRowList = materialDeptDT.Select(sqlSelectForStockCard)

                    If selectRowList.Length > 0 Then
                        For docCount = 0 To selectRowList.Length - 1
                            If Information.IsDBNull(selectRowList(docCount)("MaterialAmount")) = False Then
                                amountShow = selectRowList(docCount)("MaterialAmount")
                            Else
                                amountShow = 0
                            End If

                            amountString = Format(amountShow, FrontUtil.clsUtilData.StringFormat_Amount)


                            Dim docCodeMerge As String
                            docCodeMerge = ""

                            ' A non-zero ToInvID is looked up in materialDT. The label uses the
                            ' inventory code, or the name when the code is blank.
                            If selectRowList(docCount)("ToInvID") <> 0 Then
                                Dim creditLedgerCode() As DataRow
                                creditLedgerCode = materialDT.Select("InventoryID = " & selectRowList(docCount)("ToInvID"))
                                If creditLedgerCode.Length <> 0 Then

                                    If Information.IsDBNull(creditLedgerCode(0)("InventoryCode")) Then
                                        ' A null code is overwritten with "" in the materialDT row
                                        ' itself, so later lookups of the same inventory see an
                                        ' empty string and use the name.
                                        creditLedgerCode(0)("InventoryCode") = ""
                                    End If

                                    If creditLedgerCode(0)("InventoryCode") = "" Then
                                        docCodeMerge = "[To " & creditLedgerCode(0)("InventoryName") & "]"
                                    Else
                                        docCodeMerge = "[To " & creditLedgerCode(0)("InventoryCode") & "]"
                                    End If

                                End If
                            End If

                            ' This is checked after the To label, so when both IDs are non-zero
                            ' and both are found, the From label replaces the To label.
                            If selectRowList(docCount)("FromInvID") <> 0 Then
                                Dim debitLedgerCode() As DataRow
                                debitLedgerCode = materialDT.Select("InventoryID = " & selectRowList(docCount)("FromInvID"))
                                If debitLedgerCode.Length <> 0 Then
                                    If Information.IsDBNull(debitLedgerCode(0)("InventoryCode")) Then
                                        debitLedgerCode(0)("InventoryCode") = ""
                                    End If

                                    If debitLedgerCode(0)("InventoryCode") = "" Then
                                        docCodeMerge = "[From " & debitLedgerCode(0)("InventoryName") & "]"
                                    Else
                                        docCodeMerge = "[From " & debitLedgerCode(0)("InventoryCode") & "]"
                                    End If

                                End If
                            End If
                            ' When the first movement in a group has a transfer label, a header
                            ' line with the group name and no amount or unit is inserted first.
                            ' The labelled rows then appear under that group name.
                            If docCodeMerge <> "" And docCount = 0 Then
                                InsertFrontSummaryStockIntoReportList(printInfoList, materialGroupID, materialGroupCode, materialGroupName, materialDeptID, materialDeptCode, materialDeptName, materialID, materialCode, materialName, nameShow, "", "")
                            End If

                            ' Labelled movements show the transfer label in place of the group
                            ' name; unlabelled ones repeat the group name on each line.
                            If docCodeMerge <> "" Then
                                InsertFrontSummaryStockIntoReportList(printInfoList, materialGroupID, materialGroupCode, materialGroupName, materialDeptID, materialDeptCode, materialDeptName, materialID, materialCode, materialName, docCodeMerge, amountString, unitName)
                            Else
                                InsertFrontSummaryStockIntoReportList(printInfoList, materialGroupID, materialGroupCode, materialGroupName, materialDeptID, materialDeptCode, materialDeptName, materialID, materialCode, materialName, nameShow, amountString, unitName)
                            End If

                            ' Each movement amount is added to the running balance. For example, a
                            ' Beginning of 10 with movements of 5 and -3 gives 10 + 5 - 3 = 12 for
                            ' Current Balance.
                            amountColumn += amountShow
                        Next
                    Else
                        ' A group with no matching movements still prints a zero amount, so every
                        ' shown item lists every group.
                        amountString = Format(0, FrontUtil.clsUtilData.StringFormat_Amount)
                        InsertFrontSummaryStockIntoReportList(printInfoList, materialGroupID, materialGroupCode, materialGroupName, materialDeptID, materialDeptCode, materialDeptName, materialID, materialCode, materialName, nameShow, amountString, unitName)
                    End If
                Next

                ' The balance line is the beginning amount plus the sum of all the movement
                ' amounts added in the loops above.
                nameShow = "Current Balance"
                amountString = Format(amountColumn, FrontUtil.clsUtilData.StringFormat_Amount)
                InsertFrontSummaryStockIntoReportList(printInfoList, materialGroupID, materialGroupCode, materialGroupName, materialDeptID, materialDeptCode, materialDeptName, materialID, materialCode, materialName, nameShow, amountString, unitName)
            End If

        Next

        ' The list is empty when summaryStockInFrontDT has no rows, or when every row is hidden by
        ' the visibility test.
        Return printInfoList

    End Function

    '------------------------------------------------------------------
    '*** Insert value Stock Summary Report to Stock Data Report List
    '------------------------------------------------------------------
    Private Sub InsertFrontSummaryStockIntoReportList(ByRef stockDataReportList As List(Of SummaryStockReport_Data), ByVal materialGroupID As Integer, ByVal materialGroupCode As String, ByVal materialGroupName As String,
                                                ByVal materialDeptID As Integer, ByVal materialDeptCode As String, ByVal materialDeptName As String,
                                                ByVal materialID As Integer, ByVal materialCode As String, ByVal materialName As String,
                                                ByVal docTypeGroupName As String, ByVal amount As String, ByVal unitName As String)

        ' A new data object is created on each call and appended, so list order is exactly the
        ' order of the calls.
        Dim valuePayReconcile As New SummaryStockReport_Data()

        valuePayReconcile.MaterialGroupID = materialGroupID
        valuePayReconcile.MaterialGroupCode = materialGroupCode
        valuePayReconcile.MaterialGroupName = materialGroupName

        valuePayReconcile.MaterialDeptID = materialDeptID
        valuePayReconcile.MaterialDeptCode = materialDeptCode
        valuePayReconcile.MaterialDeptName = materialDeptName

        valuePayReconcile.MaterialID = materialID
        valuePayReconcile.MaterialCode = materialCode
        valuePayReconcile.materialName = materialName

        valuePayReconcile.DocumentTypeName = docTypeGroupName
        valuePayReconcile.Amount = amount
        valuePayReconcile.UnitName = unitName

        stockDataReportList.Add(valuePayReconcile)

    End Sub

    '------------------------------------------------------------------
    '*** Prepare data for Print : add Material rows to Report Print Data
    '------------------------------------------------------------------
    Private Sub PrepareDataForPrintStockSummaryReportToPrint(ByVal clsVariable As ClassGlobalVariable, ByVal reportShopName As String, ByVal reportViewDate As Date, ByVal stockGroupType As Integer, ByVal stockDataReportList As List(Of SummaryStockReport_Data))
        ' The print list is shared through clsVariable and is cleared first, so lines from an
        ' earlier report never carry over into this one.
        clsVariable.clsPrintReport._printReportList.Clear()

        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.Center, 5, "", reportShopName, ""))
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.Center, 5, "", FrontUtil.POSLanguageFunction.GetLanguageText(43, 22, "Summary Stock By DocumentGroup Report"), "", True))

        Dim reportViewDateStr As String = " " & FrontUtil.POSLanguageFunction.GetLanguageText(43, 23, "ประจำวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(reportViewDate, FrontUtil.clsUtilData.StringFormat_Date, FrontUtil.clsUtilData.CurrentCultureString)
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.Left, 5, reportViewDateStr, "", ""))

        Dim printDateTimeStr As String = FrontUtil.POSLanguageFunction.GetLanguageText(43, 24, "Print Date") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), FrontUtil.clsUtilData.StringFormat_PrintReceiptDateTime, FrontUtil.clsUtilData.CurrentCultureString)
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.Left, 5, printDateTimeStr, "", ""))

        ' A blank line separates the title block from the first group header.
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.BlankLine, 5, "", "", ""))

        Dim loopCount As Integer
        Dim valueInfo As SummaryStockReport_Data

        Dim materialGroupID As Integer
        Dim materialDeptID As Integer
        Dim materialID As Integer

        ' The -1 starting values make the first row always print its group header. For lists built
        ' above, unused levels are also -1, so their headers never print.
        materialGroupID = -1
        materialDeptID = -1
        materialID = -1
        For loopCount = 0 To stockDataReportList.Count - 1
            valueInfo = stockDataReportList.Item(loopCount)

            If materialGroupID <> valueInfo.MaterialGroupID Then
                ' Blank separators are checked before any header is added, so the spacer comes
                ' before the new header. The loopCount test stops a spacer from appearing before
                ' the very first group.
                If loopCount <> 0 And stockGroupType = SUMMARYSTOCK_GROUPSTOCK_BYMATEIRALGROUP Then
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.BlankLine, 5, "", "", ""))
                End If
            End If
            If materialDeptID <> valueInfo.MaterialDeptID Then
                If loopCount <> 0 And stockGroupType = SUMMARYSTOCK_GROUPSTOCK_BYMATEIRALDEPT Then
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.BlankLine, 5, "", "", ""))
                End If
            End If
            If materialID <> valueInfo.MaterialID Then
                If loopCount <> 0 And stockGroupType = SUMMARYSTOCK_GROUPSTOCK_BYMATEIRAL Then
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.BlankLine, 5, "", "", ""))
                End If
            End If

            ' A header prints each time the ID differs from the previous row. An unsorted list
            ' would therefore repeat headers for the same group.
            If materialGroupID <> valueInfo.MaterialGroupID Then
                clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.Center, 5, "", FrontUtil.POSLanguageFunction.GetLanguageText(43, 17, "กลุ่ม :") & valueInfo.MaterialGroupName, "", True))
                materialGroupID = valueInfo.MaterialGroupID
            End If
            If materialDeptID <> valueInfo.MaterialDeptID Then
                clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.Center, 5, "", FrontUtil.POSLanguageFunction.GetLanguageText(43, 18, "หมวด :") & valueInfo.MaterialDeptName, "", True))
                materialDeptID = valueInfo.MaterialDeptID
            End If
            ' The item name is printed left-aligned once per change of MaterialID, above that
            ' item's data lines.
            If materialID <> valueInfo.MaterialID Then
                clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.Left, 5, valueInfo.materialName, "", "", False))
                materialID = valueInfo.MaterialID
            End If

            ' Every list entry becomes one Justify line: the name (Beginning, a group name, a
            ' transfer label or Current Balance), then its amount and unit.
            clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(TextAlignment.Justify, 5, valueInfo.DocumentTypeName, valueInfo.Amount, valueInfo.UnitName, False))

        Next
    End Sub

    '------------------------------------------------------------------
    '*** Print Stock Summary Report to Printer
    '------------------------------------------------------------------
    Friend Sub PrintStockSummaryReportToPrinter(ByVal clsVariable As ClassGlobalVariable, ByVal reportShopName As String, ByVal reportViewDate As Date, ByVal stockGroupType As Integer, ByVal stockSummaryReportList As List(Of SummaryStockReport_Data))
        ' The shared print list has to be filled before PrintReport runs, because PrintReport
        ' prints whatever that list holds at the time it is called.
        Call PrepareDataForPrintStockSummaryReportToPrint(clsVariable, reportShopName, reportViewDate, stockGroupType, stockSummaryReportList)
        clsVariable.clsPrintReport.PrintReport(PrintReportType.StockInSale)
    End Sub
#End Region

End Module
