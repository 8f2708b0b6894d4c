' Builds a sale-by-product report as an ordered list of SaleByProductReport_Data lines and sends
' that list to the receipt printer. CreateSaleByProductReportList runs one query. It then walks
' the returned tables once per stock-only pay type row, writing group and department headers,
' product lines, sub-summaries and a money summary block. InsertProductDetailFromDataRow and
' InsertProductGroupingByDeptDetailFromDataRow add product lines and push their figures into
' totals that the caller passes by reference. Every line goes through
' InsertSaleByProductDataIntoReportList, so the order of calls is the order of the report.
' PrintSaleByProductReportToPrinter turns the finished list into rows of the shared print list of
' clsVariable.clsPrintReport through PrepareDataForPrintReportToPrint, and then prints it.
Imports POSTypeClass
Imports FrontUtil
Imports FrontUtil.POSLanguageFunction
Imports pRoMiSeProgramProperty.ProgramPropertyFunction
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSDBSQLFront.POSUtilSQL
Imports POSFrontReport.FrontReportGlobal

''' <summary>
''' Every member is Friend or Private, so the module is reached only from its own assembly. The
''' three Friend members are the entry points: CreateSaleByProductReportList builds the list,
''' PrintSaleByProductReportToPrinter prints it, and InsertSaleByProductDataIntoReportList appends
''' single lines.
''' </summary>
Module SaleByProductModule

    ''' <summary>
    ''' Decides which product type list CreateSaleByProductReportList passes to the query and which
    ''' title text it uses. In both Select Case blocks, any value outside these three falls back to
    ''' the NormalSale choice.
    ''' </summary>
    Public Enum SaleByProductViewReport
        NormalSale = 0
        StockOnly = 1
        SaleAndStockOnly = 2
    End Enum

    ''' <summary>
    ''' get data from DB for create Sale By Product Report list (not in storage)
    ''' </summary>
    ''' <param name="clsVariable"></param>
    ''' <param name="shopID"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="productGroupID"></param>
    ''' <param name="productDeptID"></param>
    ''' <param name="displayReceiptDocType"></param>
    ''' <param name="isGroupByDept"></param>
    ''' <param name="viewReportType">0 = Display only Sale Product, 1 = Display only StockOnly Product, 2 = Display Sale and StockOnly</param>
    ''' <param name="isGroupAllStockOnly"></param>
    ''' <param name="displayOnlyAmount"></param>
    ''' <param name="reportHeader"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function CreateSaleByProductReportList(ByVal clsVariable As ClassGlobalVariable, ByVal shopID As Integer, ByVal startDate As Date, ByVal endDate As Date, ByVal productGroupID As String, ByVal productDeptID As String, ByVal displayReceiptDocType As String, ByVal isGroupByDept As Boolean, ByVal viewReportType As SaleByProductViewReport, ByVal isGroupAllStockOnly As Boolean, ByVal displayOnlyAmount As Boolean, ByRef reportHeader As String) As List(Of SaleByProductReport_Data)

        ' Program property 91 is read once into frontReportProperty. Only two of its settings are
        ' used: SaleByProduct_IsDisplayCommentOrder and
        ' SaleByProduct_GroupingFlexibleProductByItsChild. Both go to the query, and the first
        ' also turns on the comment-order section further down. The method returns the finished
        ' list and sets reportHeader as a second result, so callers must pass a variable for it.
        Dim frontReportProperty As FrontReportProperty_Data = FrontReportProperty_Data.SetFrontReportProperty(GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 91, 0), GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 91, ""))

        ' The SQL layer receives the bounds as strings produced by FormatDateForMySQL. startDate
        ' and endDate themselves are still used as Date values when the header text is built.
        Dim strStartDate As String = FormatDateForMySQL(startDate)
        Dim strEndDate As String = FormatDateForMySQL(endDate)

        ' The single list that every insert call appends to. It grows in display order and is
        ' returned as it stands at the end, so each pay type pass adds its block after the
        ' previous pass's block.
        Dim saleByProductList As New List(Of SaleByProductReport_Data)

        'Product group and dept list
        Dim dtReportProductGroupList As DataTable

        'To store other products (GI without Product and service set)
        Dim dtOtherProduct As DataTable

        'Total amount of other product
        Dim intTotalOtherProductAmount As Integer

        ' Order detail rows returned by the query. The filters and reads below use these columns:
        ' ProductGroupID, ProductDeptID, CombineID, ProductSetType, StockOnlyPayTypeID,
        ' ProductName, Amount, TotalPrice and SalePrice. Department grouping also uses
        ' ProductUnitName.
        Dim dtOrderDetail As DataTable

        'total grouping comment only order
        Dim dtReportCommentGroup As DataTable

        'Table for stockonly by paytype
        Dim dtStockOnlyDetail As DataTable
        ' Supplies the income lines of the money summary (DisplayName, Income, IncomeVAT). It is
        ' scanned in full and matched by StockOnlyPayTypeID on each pass.
        Dim dtStockOnlyDetailByPaytype As DataTable
        ' One row per pass of the outer loop. Each row carries StockOnlyPayTypeID, PayTypeCode and
        ' DisplayName, and every per-pass filter below uses its StockOnlyPayTypeID.
        Dim dtStockOnlyByPaytype As DataTable


        ' All six tables start empty and are passed to the query call together with the returned
        ' order detail table. The code below reads only these tables and that returned one. If
        ' dtStockOnlyByPaytype has no rows after the call, no pass runs and the method returns an
        ' empty list.
        dtReportProductGroupList = New DataTable
        dtOtherProduct = New DataTable
        dtStockOnlyDetail = New DataTable
        dtReportCommentGroup = New DataTable
        dtStockOnlyDetailByPaytype = New DataTable
        dtStockOnlyByPaytype = New DataTable

        '0 = Display only Sale Product, 1 = Display only StockOnly Product, 2 = Display Sale and StockOnly
        Dim strProductTypeList As String
        ' The chosen codes become a comma-separated text for the query. For SaleAndStockOnly the
        ' two single-type lists are joined, giving "2, 11".
        Select Case viewReportType
            Case SaleByProductViewReport.NormalSale
                strProductTypeList = CStr(2)

            Case SaleByProductViewReport.StockOnly
                strProductTypeList = CStr(11)

            Case SaleByProductViewReport.SaleAndStockOnly
                strProductTypeList = CStr(2) & ", " & CStr(11)

            Case Else
                strProductTypeList = CStr(2)
        End Select

        Dim strSetTypeList As String
        ' A fixed set type list, handed to the query as "1, 5, 2, 7". Unlike the product type
        ' list, it does not depend on viewReportType.
        strSetTypeList = CStr(1) & ", " & CStr(5) & ", " & CStr(2) & ", " & CStr(7)

        ' This is the only database call in the method. Several neighbouring parameters share a
        ' type (the String filters, the Boolean flags and the trailing DataTables), so a swapped
        ' argument would compile. The order must therefore match DisplaySaleByProductReport
        ' exactly. isGroupAllStockOnly is used only here.
        dtOrderDetail = clsVariable.clsOrderDetailSQL.DisplaySaleByProductReport(clsVariable.reportConn, clsUtilData.dtOrderTransactionField, shopID, strStartDate, strEndDate, productGroupID, productDeptID, strProductTypeList, strSetTypeList, displayReceiptDocType, frontReportProperty.SaleByProduct_IsDisplayCommentOrder, frontReportProperty.SaleByProduct_GroupingFlexibleProductByItsChild, clsUtilData.POSComputerID, clsUtilData.GetCurrentLangIDForProductGroupName, clsUtilData.GetCurrentLangIDForProductDeptName, clsUtilData.GetCurrentLangIDForProductName, isGroupAllStockOnly, dtReportProductGroupList, dtOtherProduct, dtReportCommentGroup, dtStockOnlyDetail, dtStockOnlyDetailByPaytype, dtStockOnlyByPaytype)


        'Create Report Header
        Select Case viewReportType
            ' The title follows the same three-way choice as the product type list. A second
            ' header line, holding the date or date range, is appended below after a line feed.
            Case SaleByProductViewReport.NormalSale
                reportHeader = GetLanguageText(42, 9, "รายงานการยอดขายตามสินค้า")
            Case SaleByProductViewReport.StockOnly
                reportHeader = GetLanguageText(42, 35, "Stock Only By Product Report")
            Case SaleByProductViewReport.SaleAndStockOnly
                reportHeader = GetLanguageText(42, 57, "Sale + Non Sale By Product Report")
            Case Else
                reportHeader = GetLanguageText(42, 9, "รายงานการยอดขายตามสินค้า")
        End Select

        ' Date equality compares the whole value, time included, so the single-date wording
        ' appears only when both bounds are identical. Otherwise the range is written as the
        ' formatted start date, a hyphen, and the formatted end date.
        If startDate = endDate Then
            reportHeader &= vbLf & " " & GetLanguageText(42, 10, "ประจำวันที่") & " " & FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        Else
            reportHeader &= vbLf & " " & GetLanguageText(42, 11, "ระหว่างวันที่") & " " & FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString) & "-" & FormatDateTimeForDisplay(endDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        End If

        'Variables for dividing group, dept report
        Dim dclGrandGroupAmount As Decimal
        ' dclGrandGroupAmount collects the amounts of closed product groups and comment groups
        ' within one pay type pass. It is shown only on the amount-only closing line of that pass.
        Dim dclGrandGroupTotalPrice As Decimal
        Dim dclGrandGroupSalePrice As Decimal

        ' Group and department totals form a two-level roll-up. Product rows add into the
        ' department totals, each closed department adds its totals into the group totals, and
        ' each closed group adds its amount into dclGrandGroupAmount.
        Dim dclGroupAmount As Decimal
        Dim dclGroupTotalPrice As Decimal
        Dim dclGroupSalePrice As Decimal

        ' The department totals are reset at several points: before the regular groups, before a
        ' group's trailing other products, and before each department's rows. At any moment they
        ' hold only the block that is currently open.
        Dim dclDeptAmount As Decimal
        Dim dclDeptTotalPrice As Decimal
        Dim dclDeptSalePrice As Decimal

        ' These three run across the whole pass, whatever the group or department, and feed the
        ' money summary. dclTotalPrice becomes Sub Total, dclDiscount the discount line, and
        ' dclSalePrice the base of Grand Total. Every product row adds TotalPrice - SalePrice to
        ' dclDiscount, so until the summary adds more, dclTotalPrice - dclSalePrice always equals
        ' dclDiscount.
        Dim dclTotalPrice As Decimal   'For Calculate Discount (Sub total - Grand Total)
        Dim dclSalePrice As Decimal     'Sale price after product discount
        Dim dclDiscount As Decimal     'Product discount

        Dim strGroupName As String
        Dim strDeptName As String

        ' -1 means no group or department is open. Group IDs read from the tables are compared
        ' against this value, so the first row of a walk always counts as a change.
        Dim intGroupID As Integer
        Dim intDeptID As Integer

        Dim bolFoundNewGroup As Boolean

        ' Counts the departments with rows inside the current group. When it is above 1, a blank
        ' line separates the last department from the group summary.
        Dim intDeptCount As Integer

        Dim strStringFilter As String
        Dim drFilteredMainData As DataRow()
        Dim drFilteredOtherProduct As DataRow()

        Dim strDisplayName As String
        Dim strDisplayAmount As String
        Dim strDisplayTotalPrice As String

        Dim intCommentIndex As Integer

        ' How many rows the current group has. A group header and a group summary are written only
        ' when this is above zero, so a group with no rows for this pay type leaves no line.
        Dim intCountProductInSameGroup As Integer

        'Cum All Summary for Stockonly Detail Query
        Dim dclIncome As Decimal
        Dim dclIncomeVat As Decimal
        Dim dclSubTotal As Decimal

        ' These indexes are reused by several different loops: other product rows, comment rows,
        ' combine children and income rows. They carry no meaning from one loop to the next.
        Dim intOuterGroupIndex As Integer
        Dim intInnerDeptIndex As Integer

        ' One pass per pay type row. Each pass produces a complete block with its own groups and
        ' its own summary. All totals, IDs and names are reset at the start of the pass so that
        ' nothing carries over from the previous one.
        For i As Integer = 0 To dtStockOnlyByPaytype.Rows.Count - 1
            '--------------------------------------------------------------------------------------------------

            dclDeptAmount = 0
            dclDeptTotalPrice = 0
            dclDeptSalePrice = 0

            dclGroupAmount = 0
            dclGroupTotalPrice = 0
            dclGroupSalePrice = 0

            dclTotalPrice = 0
            dclSalePrice = 0
            dclDiscount = 0

            dclGrandGroupAmount = 0
            dclGrandGroupTotalPrice = 0
            dclGrandGroupSalePrice = 0

            intGroupID = -1
            intDeptID = -1
            strGroupName = ""
            strDeptName = ""

            '--------------------------------------------------------------------------------------------------

            If dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID") <> 0 Then 'Check Stockonly

                ' A pay type row with StockOnlyPayTypeID 0 gets no title line. Every other row
                ' gets a blank line separating it from the previous block, except on the first
                ' pass. Its title has the form ***PayTypeCode:DisplayName***; for example, code A1
                ' with name Staff gives ***A1:Staff***.
                If i > 0 Then InsertSaleByProductDataIntoReportList(saleByProductList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine)

                strDisplayName = "***" & dtStockOnlyByPaytype.Rows(i)("PayTypeCode") & ":" & dtStockOnlyByPaytype.Rows(i)("DisplayName") & "***"
                strDisplayAmount = ""
                strDisplayTotalPrice = ""

                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_NewStockOnlyPayType)
            End If

            ' First section of a pass: other products that are not assigned to a product group
            ' (InOtherProductGroup = 0) and that match this pay type. They are listed under their
            ' own Other Product header, before any regular group.
            If dtOtherProduct.Rows.Count > 0 Then
                '--------------------------------------------------------------------------------------------------

                drFilteredMainData = dtOtherProduct.Select("InOtherProductGroup = 0 AND StockOnlyPayTypeID = " & dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID"))

                If drFilteredMainData.Length > 0 Then
                    '--------------------------------------------------------------------------------------------------

                    strDisplayName = GetLanguageText(42, 12, "Other Product")
                    strDisplayAmount = ""
                    strDisplayTotalPrice = ""

                    InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup)

                    strGroupName = GetLanguageText(42, 12, "Other Product")

                    ' In department grouping mode these rows are not listed one by one. They are
                    ' only added into the totals, so the Other Product summary still includes
                    ' them.
                    For intOuterGroupIndex = 0 To drFilteredMainData.Length - 1
                        '------------------------------------------------------------------------------------------------------

                        If Not isGroupByDept Then
                            '----------------------------------------------------------------------------------------------

                            If IsDBNull(drFilteredMainData(intOuterGroupIndex)("TotalPrice")) Then
                                ' DBNull prices are written back as 0 into the table row itself.
                                ' The additions below, and any later read of the same row,
                                ' therefore see numbers.
                                drFilteredMainData(intOuterGroupIndex)("TotalPrice") = 0
                            End If

                            If IsDBNull(drFilteredMainData(intOuterGroupIndex)("SalePrice")) Then
                                drFilteredMainData(intOuterGroupIndex)("SalePrice") = 0
                            End If

                            strDisplayName = drFilteredMainData(intOuterGroupIndex)("OtherProductName")

                            ' With displayOnlyAmount the amount moves into the right column and
                            ' the middle column stays empty. Otherwise the middle column shows the
                            ' amount and the right column the total price. Every data and summary
                            ' line in the module follows this same switch.
                            If Not displayOnlyAmount Then
                                If Not IsDBNull(drFilteredMainData(intOuterGroupIndex)("Amount")) Then
                                    strDisplayAmount = Format(drFilteredMainData(intOuterGroupIndex)("Amount"), clsUtilData.StringFormat_Amount)
                                Else
                                    strDisplayAmount = "0"
                                End If

                                strDisplayTotalPrice = Format(drFilteredMainData(intOuterGroupIndex)("TotalPrice"), clsUtilData.StringFormat_Price)
                            Else
                                strDisplayAmount = ""

                                If Not IsDBNull(drFilteredMainData(intOuterGroupIndex)("Amount")) Then
                                    strDisplayTotalPrice = Format(drFilteredMainData(intOuterGroupIndex)("Amount"), clsUtilData.StringFormat_Amount)
                                Else
                                    strDisplayTotalPrice = "0"
                                End If

                            End If

                            InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

                        End If

                        ' Amount is set to 0 only here, after the display step, because the
                        ' display branch above already shows "0" for DBNull itself. The sums still
                        ' need a number.
                        If IsDBNull(drFilteredMainData(intOuterGroupIndex)("Amount")) Then drFilteredMainData(intOuterGroupIndex)("Amount") = 0
                        dclDeptAmount = dclDeptAmount + drFilteredMainData(intOuterGroupIndex)("Amount")
                        dclDeptTotalPrice = dclDeptTotalPrice + drFilteredMainData(intOuterGroupIndex)("TotalPrice")
                        dclDeptSalePrice = dclDeptSalePrice + drFilteredMainData(intOuterGroupIndex)("SalePrice")

                        ' Running totals for the money summary. For a row with TotalPrice 120 and
                        ' SalePrice 100, 120 goes to dclTotalPrice, 100 to dclSalePrice and 20 to
                        ' dclDiscount.
                        dclTotalPrice = dclTotalPrice + drFilteredMainData(intOuterGroupIndex)("TotalPrice")
                        dclSalePrice = dclSalePrice + drFilteredMainData(intOuterGroupIndex)("SalePrice")
                        dclDiscount = dclDiscount + (drFilteredMainData(intOuterGroupIndex)("TotalPrice") - drFilteredMainData(intOuterGroupIndex)("SalePrice"))
                        '------------------------------------------------------------------------------------------------------
                    Next

                    ' The department totals here serve only this Other Product summary. They are
                    ' reset before any regular department is counted, so the regular groups start
                    ' from 0.
                    strDisplayName = GetSummaryTextDeptOrGroup(strGroupName, False)

                    If Not displayOnlyAmount Then
                        strDisplayAmount = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                        strDisplayTotalPrice = Format(dclDeptTotalPrice, clsUtilData.StringFormat_Price)
                    Else
                        strDisplayAmount = ""
                        strDisplayTotalPrice = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                    End If

                    InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_GroupSummary)
                    InsertSaleByProductDataIntoReportList(saleByProductList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_Line)

                    '--------------------------------------------------------------------------------------------------
                End If

                ' Cleared so that the regular groups below do not inherit the Other Product name.
                strGroupName = ""
                '------------------------------------------------------------------------------------------------------
            End If

            ' Reused in the loop below for two different counts. One is the number of order rows
            ' in the last department opened; the other is the number of other product rows of the
            ' group being closed. A value above zero means that department or block still needs
            ' its summary line.
            intTotalOtherProductAmount = 0
            intCountProductInSameGroup = 0

            ' The loop runs to Rows.Count, one step past the last row. That extra step reads no
            ' row; it only closes the last department and group and then leaves through Exit For.
            ' Rows of one ProductGroupID must be adjacent, because a group change is detected only
            ' by comparing with the previous row. For rows (G1,D1),(G1,D2),(G2,D3): step 0 opens
            ' G1, step 1 closes D1, step 2 closes D2 and G1 and opens G2, and step 3 closes D3 and
            ' G2.
            For j As Integer = 0 To dtReportProductGroupList.Rows.Count
                '------------------------------------------------------------------------------------------------------

                If j = 0 Then
                    bolFoundNewGroup = True
                ElseIf j = dtReportProductGroupList.Rows.Count Then
                    bolFoundNewGroup = True
                Else
                    If intGroupID <> dtReportProductGroupList.Rows(j)("ProductGroupID") Then
                        bolFoundNewGroup = True
                    Else
                        bolFoundNewGroup = False
                    End If
                End If

                If bolFoundNewGroup Then
                    '----------------------------------------------------------------------------------------------------

                    If j <> 0 Then
                        '------------------------------------------------------------------------------------------------
                        If intTotalOtherProductAmount > 0 Then

                            ' Closes the last department of the previous group when the group
                            ' changes. A department change inside the same group is closed further
                            ' down, where intTotalOtherProductAmount is checked again.
                            If Not isGroupByDept Then
                                '----------------------------------------------------------------------------------------
                                strDisplayName = GetSummaryTextDeptOrGroup(strDeptName, True)

                                If Not displayOnlyAmount Then
                                    strDisplayAmount = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                    strDisplayTotalPrice = Format(dclDeptTotalPrice, clsUtilData.StringFormat_Price)
                                Else
                                    strDisplayAmount = ""
                                    strDisplayTotalPrice = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                End If

                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary)
                                '----------------------------------------------------------------------------------------
                            End If

                            ' The department is folded into the group totals even in department
                            ' grouping mode, where no department summary line is written.
                            dclGroupAmount = dclGroupAmount + dclDeptAmount
                            dclGroupTotalPrice = dclGroupTotalPrice + dclDeptTotalPrice
                            dclGroupSalePrice = dclGroupSalePrice + dclDeptSalePrice

                            intCountProductInSameGroup = intCountProductInSameGroup + intTotalOtherProductAmount
                            '------------------------------------------------------------------------------------------------
                        End If


                        ' Other products attached to the group being closed are shown after its
                        ' regular departments. They get their own Other Product header and
                        ' sub-summary, as if they were one more department.
                        drFilteredMainData = dtOtherProduct.Select("OtherProductGroupID = " & intGroupID & " AND StockOnlyPayTypeID = " & dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID"))
                        intTotalOtherProductAmount = drFilteredMainData.Length

                        If drFilteredMainData.Length > 0 Then
                            '-----------------------------------------------------------------------------------------
                            If Not isGroupByDept Then
                                strDisplayName = GetLanguageText(42, 12, "Other Product")
                                strDisplayAmount = ""
                                strDisplayTotalPrice = ""


                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup)
                            End If
                            strDeptName = GetLanguageText(42, 12, "Other Product")
                            '-----------------------------------------------------------------------------------------

                        End If

                        ' The department totals are reset here, so from now until the group
                        ' summary they hold only this group's other products. With none, they stay
                        ' 0 and add nothing to the group below.
                        dclDeptAmount = 0
                        dclDeptTotalPrice = 0
                        dclDeptSalePrice = 0

                        For intOuterGroupIndex = 0 To drFilteredMainData.Length - 1
                            '---------------------------------------------------------------------------------------------------

                            strDisplayName = drFilteredMainData(intOuterGroupIndex)("OtherProductName")

                            If IsDBNull(drFilteredMainData(intOuterGroupIndex)("TotalPrice")) Then
                                drFilteredMainData(intOuterGroupIndex)("TotalPrice") = 0
                            End If

                            If IsDBNull(drFilteredMainData(intOuterGroupIndex)("SalePrice")) Then
                                drFilteredMainData(intOuterGroupIndex)("SalePrice") = 0
                            End If

                            If Not isGroupByDept Then
                                '----------------------------------------------------------------------------------------------
                                If Not displayOnlyAmount Then
                                    If Not IsDBNull(drFilteredMainData(intOuterGroupIndex)("Amount")) Then
                                        strDisplayAmount = Format(drFilteredMainData(intOuterGroupIndex)("Amount"), clsUtilData.StringFormat_Amount)
                                    Else
                                        strDisplayAmount = "0"
                                    End If

                                    strDisplayTotalPrice = Format(drFilteredMainData(intOuterGroupIndex)("TotalPrice"), clsUtilData.StringFormat_Price)
                                Else
                                    strDisplayAmount = ""

                                    If Not IsDBNull(drFilteredMainData(intOuterGroupIndex)("Amount")) Then
                                        strDisplayTotalPrice = Format(drFilteredMainData(intOuterGroupIndex)("Amount"), clsUtilData.StringFormat_Amount)
                                    Else
                                        strDisplayTotalPrice = "0"
                                    End If
                                End If

                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

                            End If

                            dclDeptAmount = dclDeptAmount + drFilteredMainData(intOuterGroupIndex)("Amount")
                            dclDeptTotalPrice = dclDeptTotalPrice + drFilteredMainData(intOuterGroupIndex)("TotalPrice")
                            dclDeptSalePrice = dclDeptSalePrice + drFilteredMainData(intOuterGroupIndex)("SalePrice")

                            dclTotalPrice = dclTotalPrice + drFilteredMainData(intOuterGroupIndex)("TotalPrice")
                            dclSalePrice = dclSalePrice + drFilteredMainData(intOuterGroupIndex)("SalePrice")
                            dclDiscount = dclDiscount + (drFilteredMainData(intOuterGroupIndex)("TotalPrice") - drFilteredMainData(intOuterGroupIndex)("SalePrice"))
                            '---------------------------------------------------------------------------------------------------

                        Next

                        ' In department grouping mode the group's other products collapse into a
                        ' single data line named Other Product, carrying their summed figures.
                        If drFilteredMainData.Length <> 0 Then
                            If Not isGroupByDept Then

                                strDisplayName = GetSummaryTextDeptOrGroup(strDeptName, True)

                                If Not displayOnlyAmount Then
                                    strDisplayAmount = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                    strDisplayTotalPrice = Format(dclDeptTotalPrice, clsUtilData.StringFormat_Price)
                                Else
                                    strDisplayAmount = ""
                                    strDisplayTotalPrice = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                End If

                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary)

                            Else

                                strDisplayName = strDeptName

                                If Not displayOnlyAmount Then
                                    strDisplayAmount = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                    strDisplayTotalPrice = Format(dclDeptTotalPrice, clsUtilData.StringFormat_Price)
                                Else
                                    strDisplayAmount = ""
                                    strDisplayTotalPrice = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                End If

                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

                            End If

                            intCountProductInSameGroup = intCountProductInSameGroup + intTotalOtherProductAmount

                        End If

                        ' The group is closed only if it had rows. The count started from the
                        ' order rows and other product rows found when the group opened, and was
                        ' raised as blocks were closed.
                        If intCountProductInSameGroup > 0 Then
                            '---------------------------------------------------------------------------------------------------

                            dclGroupAmount = dclGroupAmount + dclDeptAmount
                            dclGroupTotalPrice = dclGroupTotalPrice + dclDeptTotalPrice
                            dclGroupSalePrice = dclGroupSalePrice + dclDeptSalePrice

                            ' intDeptCount was counted while the group being closed was open. With
                            ' two or more departments, a blank line comes before the group
                            ' summary.
                            If intDeptCount > 1 Then
                                InsertSaleByProductDataIntoReportList(saleByProductList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine)
                            End If


                            strDisplayName = GetSummaryTextDeptOrGroup(strGroupName, False)

                            If Not displayOnlyAmount Then
                                strDisplayAmount = Format(dclGroupAmount, clsUtilData.StringFormat_Amount)
                                strDisplayTotalPrice = Format(dclGroupTotalPrice, clsUtilData.StringFormat_Price)
                            Else
                                strDisplayAmount = ""
                                strDisplayTotalPrice = Format(dclGroupAmount, clsUtilData.StringFormat_Amount)
                            End If

                            InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_GroupSummary)
                            InsertSaleByProductDataIntoReportList(saleByProductList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_Line)
                            '----------------------------------------------------------------------------------------------------

                        End If

                    End If

                    ' Runs for every group step, including step 0, where nothing has been counted
                    ' yet and dclGroupAmount is still 0.
                    dclGrandGroupAmount = dclGrandGroupAmount + dclGroupAmount

                    ' Sentinel step: the last group has just been closed. Leaving here avoids
                    ' reading Rows(Rows.Count), which does not exist.
                    If j = dtReportProductGroupList.Rows.Count Then Exit For

                    dclGroupAmount = 0
                    dclGroupTotalPrice = 0
                    dclGroupSalePrice = 0

                    intCountProductInSameGroup = 0

                    '----------------------------------------------------------------------------------------------------
                    strStringFilter = "ProductGroupID = " & dtReportProductGroupList.Rows(j)("ProductGroupID") & " AND (CombineID = 0 OR (CombineID > 0 AND " & " ProductSetType IN (" & 6 & ", " & 7 & "))) AND " & " StockOnlyPayTypeID = " & dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID")

                    ' Counts the new group's top-level order rows: rows outside a combine
                    ' (CombineID = 0), plus combine rows whose ProductSetType is 6 or 7. The
                    ' department filter below uses the same top-level condition.
                    drFilteredMainData = dtOrderDetail.Select(strStringFilter)

                    intCountProductInSameGroup += drFilteredMainData.Length

                    ' Other products of the new group are counted as well, so a group that has
                    ' only other products still gets a header and, when it closes, a summary.
                    drFilteredMainData = dtOtherProduct.Select("OtherProductGroupID = " & dtReportProductGroupList.Rows(j)("ProductGroupID") & " AND StockOnlyPayTypeID = " & dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID"))

                    intCountProductInSameGroup += drFilteredMainData.Length

                    ' The group header is written as soon as the group has any order or other
                    ' product rows for this pay type, and before any of its departments.
                    If intCountProductInSameGroup > 0 Then
                        '-----------------------------------------------------------------------------------------------------

                        strDisplayName = dtReportProductGroupList.Rows(j)("ProductGroupName")
                        strDisplayAmount = ""
                        strDisplayTotalPrice = ""

                        InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup)

                        '-----------------------------------------------------------------------------------------------------
                    End If

                    ' The counts are cleared after the header decision. intCountProductInSameGroup
                    ' is then rebuilt as the group's departments and other products are closed.
                    intCountProductInSameGroup = 0
                    intTotalOtherProductAmount = 0

                    intDeptCount = 0

                    ' The group ID and name are kept for the change test on later rows and for the
                    ' group summary text when the group closes.
                    intGroupID = dtReportProductGroupList.Rows(j)("ProductGroupID")
                    strGroupName = dtReportProductGroupList.Rows(j)("ProductGroupName")

                    ' Setting the department to -1 makes the closing step below skip a department
                    ' on the group's first row.
                    intDeptID = -1
                End If


                ' Reached on every row. After a group change intTotalOtherProductAmount is 0, so
                ' this branch closes a department only when the row continues the same group and
                ' the previous department had order rows.
                If intTotalOtherProductAmount > 0 Then
                    '-----------------------------------------------------------------------------------------------------

                    If intDeptID <> -1 Then
                        '------------------------------------------------------------------------------------------------
                        If Not isGroupByDept Then
                            strDisplayName = GetSummaryTextDeptOrGroup(strDeptName, True)

                            If Not displayOnlyAmount Then
                                strDisplayAmount = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                strDisplayTotalPrice = Format(dclDeptTotalPrice, clsUtilData.StringFormat_Price)
                            Else
                                strDisplayAmount = ""
                                strDisplayTotalPrice = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                            End If

                            InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary)

                            InsertSaleByProductDataIntoReportList(saleByProductList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine)
                        End If
                    End If

                    ' In department grouping mode no department line is written here, but the
                    ' totals still move into the group.
                    dclGroupAmount = dclGroupAmount + dclDeptAmount
                    dclGroupTotalPrice = dclGroupTotalPrice + dclDeptTotalPrice
                    dclGroupSalePrice = dclGroupSalePrice + dclDeptSalePrice

                    intCountProductInSameGroup = intCountProductInSameGroup + intTotalOtherProductAmount
                    '-----------------------------------------------------------------------------------------------------

                End If


                ' The department totals start from 0 for the department of row j. Any earlier
                ' department has already been added to the group, either just above or at the
                ' group change.
                dclDeptAmount = 0
                dclDeptTotalPrice = 0
                dclDeptSalePrice = 0

                intTotalOtherProductAmount = 0

                '-------------------------------------------------------------------
                strStringFilter = "ProductDeptID = " & dtReportProductGroupList.Rows(j)("ProductDeptID") & " AND (CombineID = 0 OR (CombineID > 0 AND " & " ProductSetType IN (" & 6 & ", " & 7 & "))) AND " & " StockOnlyPayTypeID = " & dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID")

                ' Rows are selected by ProductDeptID, pay type and the top-level condition. The
                ' count becomes intTotalOtherProductAmount, so a later step knows whether this
                ' department needs a summary.
                drFilteredMainData = dtOrderDetail.Select(strStringFilter)

                intTotalOtherProductAmount = drFilteredMainData.Length
                '-------------------------------------------------------------------

                If drFilteredMainData.Length <> 0 Then
                    '------------------------------------------------------------------------------------------------------------

                    If Not isGroupByDept Then
                        ' A department with no rows gets no header and does not change intDeptID
                        ' or intDeptCount, so it does not appear in the report.
                        strDisplayName = dtReportProductGroupList.Rows(j)("ProductDeptName")
                        strDisplayAmount = ""
                        strDisplayTotalPrice = ""

                        InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_NewDept)
                    End If

                    ' Kept for the department summary text and for the call in department grouping
                    ' mode. intDeptID also stops being -1, so a later row can close this
                    ' department.
                    intDeptID = dtReportProductGroupList.Rows(j)("ProductDeptID")
                    strDeptName = dtReportProductGroupList.Rows(j)("ProductDeptName")

                    intDeptCount = intDeptCount + 1

                    If Not isGroupByDept Then
                        '------------------------------------------------------------------------------------------------------

                        For intOuterGroupIndex = 0 To drFilteredMainData.Length - 1
                            '-------------------------------------------------------

                            'Insert parent product
                            InsertProductDetailFromDataRow(saleByProductList, drFilteredMainData(intOuterGroupIndex), isGroupByDept, displayOnlyAmount, dclDeptAmount, dclDeptTotalPrice, dclDeptSalePrice, dclTotalPrice, dclSalePrice, dclDiscount)

                            'If product is combine set, insert child product
                            If drFilteredMainData(intOuterGroupIndex)("CombineID") <> 0 Then
                                'product in combine set
                                strStringFilter = "CombineID = " & drFilteredMainData(intOuterGroupIndex)("CombineID") & " AND " & " ProductSetType NOT IN (" & 6 & ", " & 7 & ") AND " & " StockOnlyPayTypeID = " & dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID")

                                'Result of combine product sub item
                                drFilteredOtherProduct = dtOrderDetail.Select(strStringFilter)

                                'Loop product in combine
                                For intInnerDeptIndex = 0 To drFilteredOtherProduct.Length - 1
                                    ' Combine children follow their parent. Rows with the same
                                    ' CombineID whose ProductSetType is not 6 or 7 are listed
                                    ' after it and counted into the same department totals, even
                                    ' though the department filter excluded them. A child is
                                    ' matched only by CombineID and pay type, not by department.
                                    InsertProductDetailFromDataRow(saleByProductList, drFilteredOtherProduct(intInnerDeptIndex), isGroupByDept, displayOnlyAmount, dclDeptAmount, dclDeptTotalPrice, dclDeptSalePrice, dclTotalPrice, dclSalePrice, dclDiscount)
                                Next intInnerDeptIndex

                            End If

                        Next intOuterGroupIndex
                        '------------------------------------------------------------------------------------------------------

                    Else
                        ' In department grouping mode the department's rows are summed per unit
                        ' name by InsertProductGroupingByDeptDetailFromDataRow. That method
                        ' selects its own rows by department and pay type rather than using the
                        ' filtered rows above, so combine children are included without the extra
                        ' loop.
                        InsertProductGroupingByDeptDetailFromDataRow(saleByProductList, dtOrderDetail, intDeptID, dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID"), strDeptName, displayOnlyAmount, dclDeptAmount, dclDeptTotalPrice, dclDeptSalePrice, dclTotalPrice, dclSalePrice, dclDiscount)
                    End If

                    '------------------------------------------------------------------------------------------------------------

                End If
                '------------------------------------------------------------------------------------------------------
            Next


            ' Comment-order section, run only when the property flag is set. Rows of
            ' dtReportCommentGroup are grouped by ProductGroupID and then ProductDeptID as they
            ' arrive, so they must be ordered that way. Only amounts are shown; the price column
            ' stays empty unless displayOnlyAmount moves the amount there. The table is read in
            ' every pay type pass with no pay type filter.
            If frontReportProperty.SaleByProduct_IsDisplayCommentOrder Then

                ' -1 forces the first comment row to open a group.
                intGroupID = -1

                strDeptName = -1
                dclGroupAmount = 0

                For intCommentIndex = 0 To dtReportCommentGroup.Rows.Count - 1
                    '------------------------------------------------------------------------------------------------
                    If intGroupID <> dtReportCommentGroup.Rows(intCommentIndex)("ProductGroupID") Then

                        ' On a group change after the first row, the previous department and group
                        ' are closed in this order: department summary, blank line, group summary,
                        ' then separator line.
                        If intCommentIndex <> 0 Then
                            '----------------------------------------------------------------------------------------
                            If Not isGroupByDept Then
                                strDisplayName = GetSummaryTextDeptOrGroup(strDeptName, True)

                                If Not displayOnlyAmount Then
                                    strDisplayAmount = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                    strDisplayTotalPrice = ""
                                Else
                                    strDisplayAmount = ""
                                    strDisplayTotalPrice = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                End If

                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary)
                            End If

                            dclGroupAmount = dclGroupAmount + dclDeptAmount

                            '-----Insert Blank line for separate Group -----

                            InsertSaleByProductDataIntoReportList(saleByProductList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine)

                            '------Insert Group's summary data--------
                            strDisplayName = GetSummaryTextDeptOrGroup(strGroupName, False)

                            If Not displayOnlyAmount Then
                                strDisplayAmount = Format(dclGroupAmount, clsUtilData.StringFormat_Amount)
                                strDisplayTotalPrice = ""
                            Else
                                strDisplayAmount = ""
                                strDisplayTotalPrice = Format(dclGroupAmount, clsUtilData.StringFormat_Amount)
                            End If

                            InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_GroupSummary)
                            InsertSaleByProductDataIntoReportList(saleByProductList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_Line)
                            '----------------------------------------------------------------------------------------
                        End If

                        ' dclDeptAmount is reset here as well as on a department change. A group
                        ' change also sets intDeptID to -1, so the department step below does not
                        ' close the department a second time.
                        dclGrandGroupAmount = dclGrandGroupAmount + dclGroupAmount
                        dclGroupAmount = 0
                        dclDeptAmount = 0

                        strDisplayName = dtReportCommentGroup.Rows(intCommentIndex)("ProductGroupName")
                        strDisplayAmount = ""
                        strDisplayTotalPrice = ""

                        InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup)

                        intGroupID = dtReportCommentGroup.Rows(intCommentIndex)("ProductGroupID")
                        strGroupName = dtReportCommentGroup.Rows(intCommentIndex)("ProductGroupName")

                        intDeptID = -1
                    End If

                    ' Fires for a department change within a group, or for the first department of
                    ' a new group. The closing branch runs only when a department was already
                    ' open.
                    If intDeptID <> dtReportCommentGroup.Rows(intCommentIndex)("ProductDeptID") Then

                        If intDeptID <> -1 Then
                            '----------------------------------------------------------------------------------------
                            If Not isGroupByDept Then
                                strDisplayName = GetSummaryTextDeptOrGroup(strDeptName, True)

                                If Not displayOnlyAmount Then
                                    strDisplayAmount = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                    strDisplayTotalPrice = ""
                                Else
                                    strDisplayAmount = ""
                                    strDisplayTotalPrice = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                End If

                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary)

                                InsertSaleByProductDataIntoReportList(saleByProductList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine)
                            Else
                                strDisplayName = strDeptName

                                If Not displayOnlyAmount Then
                                    strDisplayAmount = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                    strDisplayTotalPrice = ""
                                Else
                                    strDisplayAmount = ""
                                    strDisplayTotalPrice = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                                End If

                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)
                            End If
                            '----------------------------------------------------------------------------------------

                        End If

                        ' Adds the department just closed; after a group change the department
                        ' amount is already 0, so nothing is added twice.
                        dclGroupAmount = dclGroupAmount + dclDeptAmount
                        dclDeptAmount = 0

                        If Not isGroupByDept Then
                            strDisplayName = dtReportCommentGroup.Rows(intCommentIndex)("ProductDeptName")
                            strDisplayAmount = ""
                            strDisplayTotalPrice = ""

                            InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_NewDept)
                        End If

                        intDeptID = dtReportCommentGroup.Rows(intCommentIndex)("ProductDeptID")
                        strDeptName = dtReportCommentGroup.Rows(intCommentIndex)("ProductDeptName")
                    End If

                    ' Each comment row is listed with its ProductName and amount. In department
                    ' grouping mode no row lines are written, and the amounts only build the
                    ' department line.
                    If Not isGroupByDept Then
                        strDisplayName = dtReportCommentGroup.Rows(intCommentIndex)("ProductName")

                        If Not displayOnlyAmount Then
                            If Not IsDBNull(dtReportCommentGroup.Rows(intCommentIndex)("Amount")) Then
                                strDisplayAmount = Format(dtReportCommentGroup.Rows(intCommentIndex)("Amount"), clsUtilData.StringFormat_Amount)
                            Else
                                strDisplayAmount = "0"
                            End If

                            strDisplayTotalPrice = ""
                        Else
                            strDisplayAmount = ""
                            If Not IsDBNull(dtReportCommentGroup.Rows(intCommentIndex)("Amount")) Then
                                strDisplayTotalPrice = Format(dtReportCommentGroup.Rows(intCommentIndex)("Amount"), clsUtilData.StringFormat_Amount)
                            Else
                                strDisplayTotalPrice = "0"
                            End If
                        End If

                        InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)
                    End If

                    ' Every comment row adds into the department amount, whether it is shown or
                    ' not, so the department and group lines hold the full count.
                    dclDeptAmount = dclDeptAmount + dtReportCommentGroup.Rows(intCommentIndex)("Amount")
                Next intCommentIndex

                ' After the last row, the open department and group are closed. intGroupID is
                ' still -1 only when the table had no rows, and then nothing is written.
                If intGroupID <> -1 Then
                    '------------------------------------------------------------------------------------------------
                    If Not isGroupByDept Then
                        strDisplayName = GetSummaryTextDeptOrGroup(strDeptName, True)

                        If Not displayOnlyAmount Then
                            strDisplayAmount = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                            strDisplayTotalPrice = ""
                        Else
                            strDisplayAmount = ""
                            strDisplayTotalPrice = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                        End If

                        InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary)

                    Else
                        strDisplayName = strDeptName

                        If Not displayOnlyAmount Then
                            strDisplayAmount = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                            strDisplayTotalPrice = ""
                        Else
                            strDisplayAmount = ""
                            strDisplayTotalPrice = Format(dclDeptAmount, clsUtilData.StringFormat_Amount)
                        End If

                        InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)
                    End If

                    dclGroupAmount = dclGroupAmount + dclDeptAmount

                    InsertSaleByProductDataIntoReportList(saleByProductList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine)

                    strDisplayName = GetSummaryTextDeptOrGroup(strGroupName, False)

                    If Not displayOnlyAmount Then
                        strDisplayAmount = Format(dclGroupAmount, clsUtilData.StringFormat_Amount)
                        strDisplayTotalPrice = ""
                    Else
                        strDisplayAmount = ""
                        strDisplayTotalPrice = Format(dclGroupAmount, clsUtilData.StringFormat_Amount)
                    End If

                    InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_GroupSummary)

                    ' The comment groups join dclGrandGroupAmount, so the amount-only closing line
                    ' includes them.
                    dclGrandGroupAmount = dclGrandGroupAmount + dclGroupAmount
                    dclGroupAmount = 0
                End If
            End If


            '---------------------------------------------------------------------------------------------
            If Not displayOnlyAmount Then
                ' Money summary for this pay type, written only when prices are shown. It also
                ' needs at least one order or other product row somewhere in the result; these
                ' checks count whole tables, not just this pay type.
                InsertSaleByProductDataIntoReportList(saleByProductList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine)

                If dtOrderDetail.Rows.Count <> 0 Or dtOtherProduct.Rows.Count <> 0 Then

                    ' Only the first matching dtStockOnlyDetail row is used. Its DBNull charge and
                    ' VAT columns are set to 0 in place, so the arithmetic below works on numbers.
                    drFilteredMainData = dtStockOnlyDetail.Select("StockOnlyPayTypeID = " & dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID"))

                    If drFilteredMainData.Length > 0 Then
                        If IsDBNull(drFilteredMainData(0)("OtherAmountDiscount")) Then
                            drFilteredMainData(0)("OtherAmountDiscount") = 0
                        End If

                        If IsDBNull(drFilteredMainData(0)("ServiceCharge")) Then
                            drFilteredMainData(0)("ServiceCharge") = 0
                        End If

                        If IsDBNull(drFilteredMainData(0)("ServiceChargeVAT")) Then
                            drFilteredMainData(0)("ServiceChargeVAT") = 0
                        End If

                        If IsDBNull(drFilteredMainData(0)("TransactionVATAble")) Then
                            drFilteredMainData(0)("TransactionVATAble") = 0
                        End If

                        If IsDBNull(drFilteredMainData(0)("TransactionVAT")) Then
                            drFilteredMainData(0)("TransactionVAT") = 0
                        End If

                        If IsDBNull(drFilteredMainData(0)("TransactionExcludeVAT")) Then
                            drFilteredMainData(0)("TransactionExcludeVAT") = 0
                        End If

                    End If

                    ' Sub Total is the summed TotalPrice of every product and other product row in
                    ' this pass, combine children included. Comment rows add only to amounts and
                    ' so are not part of it.
                    strDisplayName = GetLanguageText(42, 13, "Sub Total")
                    strDisplayTotalPrice = Format(dclTotalPrice, clsUtilData.StringFormat_Price)
                    InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)

                    strDisplayName = GetLanguageText(42, 14, "ส่วนลด")
                    If drFilteredMainData.Length > 0 Then
                        'Other discount of product or set ID
                        If drFilteredMainData(0)("OtherAmountDiscount") <> 0 Then
                            dclDiscount += drFilteredMainData(0)("OtherAmountDiscount")
                        End If
                    End If

                    ' The discount line is shown negative: product discounts (TotalPrice -
                    ' SalePrice) plus the OtherAmountDiscount of the detail row. For example, 20
                    ' of product discount and 5 of other discount give -25, while dclDiscount
                    ' itself stays positive.
                    strDisplayTotalPrice = Format(-dclDiscount, clsUtilData.StringFormat_Price)
                    InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)

                    ' The shop property DisplayReceiptVATableType chooses between two layouts.
                    ' With 2, the service charge and income lines show net values and their VAT is
                    ' gathered into one Product & Service VAT line. Otherwise each line already
                    ' includes its VAT, and only TransactionExcludeVAT is listed separately. The
                    ' Grand Total below is computed the same way in both layouts.
                    If clsUtilData.POSShopProperty("DisplayReceiptVATableType") = 2 Then

                        If drFilteredMainData.Length > 0 Then
                            If drFilteredMainData(0)("ServiceCharge") > 0 Then
                                strDisplayName = GetLanguageText(42, 15, "Service charge")
                                strDisplayTotalPrice = Format(drFilteredMainData(0)("ServiceCharge"), clsUtilData.StringFormat_Price)
                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)
                            End If
                        End If

                        ' The income sums restart at 0 for each pass, so only this pay type's
                        ' income reaches the VAT line and the Grand Total.
                        dclIncome = 0

                        dclIncomeVat = 0

                        ' Income rows are scanned in full and matched by pay type, since that
                        ' table is not filtered. Each match adds one line and feeds dclIncome and
                        ' dclIncomeVat; a DBNull DisplayName is first set to "" in the table.
                        For intInnerDeptIndex = 0 To dtStockOnlyDetailByPaytype.Rows.Count - 1
                            If dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("StockOnlyPayTypeID") = dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID") Then
                                If IsDBNull(dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("DisplayName")) Then
                                    dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("DisplayName") = ""
                                End If

                                strDisplayName = dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("DisplayName")
                                strDisplayTotalPrice = Format(dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("Income"), clsUtilData.StringFormat_Price)
                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)

                                dclIncome = dclIncome + dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("Income")
                                dclIncomeVat = dclIncomeVat + dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("IncomeVAT")
                            End If
                        Next intInnerDeptIndex

                        If drFilteredMainData.Length > 0 Then
                            ' The combined VAT line is ServiceChargeVAT + TransactionExcludeVAT +
                            ' the summed IncomeVAT, for example 3.5 + 10 + 1.4 = 14.9. The line is
                            ' left out when the sum is not above zero.
                            dclSubTotal = drFilteredMainData(0)("ServiceChargeVAT") + drFilteredMainData(0)("TransactionExcludeVAT")
                        Else
                            dclSubTotal = 0
                        End If

                        dclSubTotal = dclSubTotal + dclIncomeVat

                        If dclSubTotal > 0 Then
                            strDisplayName = GetLanguageText(42, 16, "Product & Service VAT")
                            strDisplayTotalPrice = Format(dclSubTotal, clsUtilData.StringFormat_Price)
                            InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)
                        End If

                    Else
                        'this case display VAT Exclude only
                        If drFilteredMainData.Length > 0 Then

                            If drFilteredMainData(0)("ServiceCharge") > 0 Then
                                strDisplayName = GetLanguageText(42, 15, "Service charge")
                                ' In this layout the service charge line already includes its VAT:
                                ' a charge of 50 with 3.5 of VAT is formatted from 53.5.
                                strDisplayTotalPrice = Format(drFilteredMainData(0)("ServiceCharge") + drFilteredMainData(0)("ServiceChargeVAT"), clsUtilData.StringFormat_Price)
                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)
                            End If
                        End If

                        dclIncome = 0
                        dclIncomeVat = 0

                        For intInnerDeptIndex = 0 To dtStockOnlyDetailByPaytype.Rows.Count - 1
                            If dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("StockOnlyPayTypeID") = dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID") Then
                                If IsDBNull(dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("DisplayName")) Then
                                    dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("DisplayName") = ""
                                End If

                                strDisplayName = dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("DisplayName")
                                ' Each income line includes its VAT here, unlike the net values
                                ' shown in the other layout; the sums below still keep net and VAT
                                ' apart.
                                strDisplayTotalPrice = Format(dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("Income") + dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("IncomeVAT"), clsUtilData.StringFormat_Price)
                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)

                                dclIncome = dclIncome + dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("Income")
                                dclIncomeVat = dclIncomeVat + dtStockOnlyDetailByPaytype.Rows(intInnerDeptIndex)("IncomeVAT")
                            End If
                        Next intInnerDeptIndex

                        If drFilteredMainData.Length > 0 Then
                            ' Only a positive exclusive VAT gets its own line in this layout.
                            If drFilteredMainData(0)("TransactionExcludeVAT") > 0 Then
                                strDisplayName = GetLanguageText(42, 17, "VAT (สินค้า exl)")
                                strDisplayTotalPrice = Format(drFilteredMainData(0)("TransactionExcludeVAT"), clsUtilData.StringFormat_Price)
                                InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)
                            End If
                        End If

                    End If

                    If drFilteredMainData.Length > 0 Then
                        If drFilteredMainData(0)("TransactionExemptVAT") <> 0 Then
                            strDisplayName = GetLanguageText(42, 58, "Exempt VAT")
                            ' Exempt VAT is shown negated, and the same amount is subtracted from
                            ' Grand Total below.
                            strDisplayTotalPrice = Format(-drFilteredMainData(0)("TransactionExemptVAT"), clsUtilData.StringFormat_Price)
                            InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)
                        End If
                    End If


                    If drFilteredMainData.Length > 0 Then
                        ' Grand Total = summed SalePrice + ServiceCharge + ServiceChargeVAT +
                        ' TransactionExcludeVAT - TransactionExemptVAT + Income + IncomeVAT. With
                        ' SalePrice 900, charge 50, its VAT 3.5, exclusive VAT 10, exempt 0,
                        ' income 20 and income VAT 1.4, the result is 984.9.
                        dclSalePrice = dclSalePrice + (drFilteredMainData(0)("ServiceCharge") + drFilteredMainData(0)("ServiceChargeVAT") + drFilteredMainData(0)("TransactionExcludeVAT") - drFilteredMainData(0)("TransactionExemptVAT"))
                    End If
                    ' The income parts are added even when no detail row matched. Both are 0 when
                    ' no income row matched this pay type.
                    dclSalePrice = dclSalePrice + (dclIncome + dclIncomeVat)


                    InsertSaleByProductDataIntoReportList(saleByProductList, "", "", "", SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine)

                    strDisplayName = GetLanguageText(42, 18, "Grand Total")
                    strDisplayTotalPrice = Format(dclSalePrice, clsUtilData.StringFormat_Price)
                    InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)

                    strDisplayName = GetLanguageText(42, 19, "Sale Before VAT")

                    If drFilteredMainData.Length > 0 Then
                        ' Sale Before VAT is TransactionVATAble - TransactionVAT; for example, 107
                        ' - 7 = 100. Without a detail row, this line and the VAT line both show 0.
                        dclSubTotal = drFilteredMainData(0)("TransactionVATAble") - drFilteredMainData(0)("TransactionVAT")
                    Else
                        dclSubTotal = 0
                    End If

                    strDisplayTotalPrice = Format(dclSubTotal, clsUtilData.StringFormat_Price)
                    InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)
                    strDisplayName = GetLanguageText(42, 20, "VAT")

                    If drFilteredMainData.Length > 0 Then
                        dclSubTotal = drFilteredMainData(0)("TransactionVAT")
                    Else
                        dclSubTotal = 0
                    End If

                    strDisplayTotalPrice = Format(dclSubTotal, clsUtilData.StringFormat_Price)
                    InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, "", strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)

                End If

            Else
                ' Amount-only mode replaces the money summary with one closing line per non-zero
                ' pay type: "<DisplayName> Summary", carrying dclGrandGroupAmount. The leading
                ' Other Product block is not part of that figure, and pay type 0 gets no closing
                ' line in this mode.
                If dtStockOnlyByPaytype.Rows(i)("StockOnlyPayTypeID") <> 0 Then

                    strDisplayName = dtStockOnlyByPaytype.Rows(i)("DisplayName") & " " & GetLanguageText(42, 26, "Summary")
                    strDisplayAmount = ""
                    strDisplayTotalPrice = Format(dclGrandGroupAmount, clsUtilData.StringFormat_Amount)
                    InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Summary)
                End If

            End If
        Next i

        ' Returned after all pay type passes. With no pay type rows the list is empty, but
        ' reportHeader has still been set.
        Return (saleByProductList)

    End Function

    ''' <summary>
    ''' Create 1 product detail content for display on data grid view
    ''' </summary>
    ''' <param name="saleByProductList">List of insert product detail to list 1 record</param>
    ''' <param name="rData"></param>
    ''' <param name="isGroupByProductDept"></param>
    ''' <param name="displayOnlyAmount"></param>
    ''' <param name="dclDeptAmount"></param>
    ''' <param name="dclDeptTotalPrice"></param>
    ''' <param name="dclDeptSalePrice"></param>
    ''' <param name="dclTotalPrice"></param>
    ''' <param name="dclSalePrice"></param>
    ''' <param name="dclDiscount"></param>
    ''' <remarks></remarks>
    Private Sub InsertProductDetailFromDataRow(ByRef saleByProductList As List(Of SaleByProductReport_Data), ByVal rData As DataRow, ByVal isGroupByProductDept As Boolean, ByVal displayOnlyAmount As Boolean, ByRef dclDeptAmount As Decimal, ByRef dclDeptTotalPrice As Decimal, ByRef dclDeptSalePrice As Decimal, ByRef dclTotalPrice As Decimal, ByRef dclSalePrice As Decimal, ByRef dclDiscount As Decimal)
        ' Writes one product line (skipped when grouping by department) and always adds the row's
        ' figures into the six totals owned by the caller. Those totals are passed ByRef for this
        ' reason, so grouped mode still counts every row.
        Dim strDisplayName As String
        Dim strDisplayAmount As String
        Dim strDisplayTotalPrice As String

        'find parent and child info from data row
        If rData("CombineID") = 0 Then
            ' Rows outside a combine show the plain name when ProductSetType is 0 or above, and
            ' name followed by ** when it is negative.
            If rData("ProductSetType") >= 0 Then

                strDisplayName = rData("ProductName")
            ElseIf rData("CombineID") > 0 Then

                strDisplayName = " -" & rData("ProductName") & "**"
            Else 'if order detail is child of combine but already deleted
                strDisplayName = rData("ProductName") & "**"
            End If
        Else

            ' Combine rows with set type 6 or 7 show the plain name, matching the caller, which
            ' lists them as top-level rows. All other combine rows are indented as " -name**"; for
            ' example, a row named Soup shows " -Soup**".
            Select Case rData("ProductSetType")
                Case 7, 6
                    strDisplayName = rData("ProductName")
                Case Else
                    strDisplayName = " -" & rData("ProductName") & "**"
            End Select
        End If
        ' DBNull figures are stored back as 0 in the row itself, so both the display and the sums
        ' below use numbers.
        If IsDBNull(rData("TotalPrice")) Then rData("TotalPrice") = 0
        If IsDBNull(rData("SalePrice")) Then rData("SalePrice") = 0
        If IsDBNull(rData("Amount")) Then rData("Amount") = 0

        If Not isGroupByProductDept Then
            'Display report list in each product
            If Not displayOnlyAmount Then
                If Not IsDBNull(rData("Amount")) Then
                    strDisplayAmount = Format(rData("Amount"), clsUtilData.StringFormat_Amount)
                Else
                    strDisplayAmount = "0"
                    rData("Amount") = 0
                End If
                strDisplayTotalPrice = Format(rData("TotalPrice"), clsUtilData.StringFormat_Price)

            Else
                ' Amount-only layout: the amount sits in the right column in the amount format,
                ' and a zero amount is written as the literal "0" rather than formatted.
                strDisplayAmount = ""
                If rData("Amount") <> 0 Then
                    strDisplayTotalPrice = Format(rData("Amount"), clsUtilData.StringFormat_Amount)
                Else
                    strDisplayTotalPrice = "0"
                End If

            End If

            InsertSaleByProductDataIntoReportList(saleByProductList, strDisplayName, strDisplayAmount, strDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

        End If

        'Cum the total of each records
        dclDeptAmount = dclDeptAmount + rData("Amount")
        ' Each row adds to the department totals and to the pass-wide totals, and the discount
        ' grows by TotalPrice - SalePrice; a row with 120 and 100 adds 20.
        dclDeptTotalPrice = dclDeptTotalPrice + rData("TotalPrice")
        dclDeptSalePrice = dclDeptSalePrice + rData("SalePrice")

        dclTotalPrice = dclTotalPrice + rData("TotalPrice")
        dclSalePrice = dclSalePrice + rData("SalePrice")
        dclDiscount = dclDiscount + (rData("TotalPrice") - rData("SalePrice"))
    End Sub

    ''' <summary>
    ''' Create product detail data grouping by same name of dept ID
    ''' </summary>
    ''' <param name="saleByProductList">List of product detail to insert into report</param>
    ''' <param name="dtData">Data table of product detail (+set +combine)</param>
    ''' <param name="deptID">Dept ID to get only this in table</param>
    ''' <param name="stockOnlyPayTypeID">Stock-only pay type of the current pass (0 when not split)</param>
    ''' <param name="deptName">Ready name for display</param>
    ''' <param name="displayOnlyAmount"></param>
    ''' <param name="dclDeptAmount"></param>
    ''' <param name="dclDeptTotalPrice"></param>
    ''' <param name="dclDeptSalePrice"></param>
    ''' <param name="dclTotalPrice"></param>
    ''' <param name="dclSalePrice"></param>
    ''' <param name="dclDiscount"></param>
    ''' <remarks></remarks>
    Private Sub InsertProductGroupingByDeptDetailFromDataRow(ByRef saleByProductList As List(Of SaleByProductReport_Data), ByVal dtData As DataTable, ByVal deptID As Integer, ByVal stockOnlyPayTypeID As Integer, ByVal deptName As String, ByVal displayOnlyAmount As Boolean, ByRef dclDeptAmount As Decimal, ByRef dclDeptTotalPrice As Decimal, ByRef dclDeptSalePrice As Decimal, ByRef dclTotalPrice As Decimal, ByRef dclSalePrice As Decimal, ByRef dclDiscount As Decimal)

        ' Produces one line per distinct unit name in a department for one pay type, in two
        ' passes. The first pass collects the unit names in first-seen order; the second reselects
        ' and sums the rows of each unit. The line totals are then added to the caller's
        ' department and pass-wide totals, exactly as the per-row method does.
        Dim drFilteredMainData As DataRow()

        ' Declared with upper bound -1, so it starts with zero elements and grows by one slot for
        ' each new unit name.
        Dim arrUnitList(-1) As String
        Dim bolIsFoundSameUnit As Boolean

        Dim strGroupByDeptDisplayName As String
        Dim strGroupByDeptDisplayAmount As String
        Dim strGroupByDeptDisplayTotalPrice As String

        Dim dclGroupByDeptDisplayAmount As Decimal
        Dim dclGroupByDeptDisplayTotalPrice As Decimal
        Dim dclGroupByDeptDisplaySalePrice As Decimal

        ' There is no CombineID or set type condition, so every row of the department, combine
        ' children included, goes into the unit sums.
        drFilteredMainData = dtData.Select("ProductDeptID = " & deptID & " AND StockOnlyPayTypeID = " & stockOnlyPayTypeID)

        For intOrderDetailIndex As Integer = 0 To drFilteredMainData.Length - 1
            '----------------------------------------------------------------------------------------------
            If IsDBNull(drFilteredMainData(intOrderDetailIndex)("ProductUnitName")) Then drFilteredMainData(intOrderDetailIndex)("ProductUnitName") = ""

            ' Reset for each row before the linear search over the names collected so far. A name
            ' already present sets the flag and is not added again.
            bolIsFoundSameUnit = False

            'Check product unit name already in array or not
            For intArrayUnitIndex As Integer = 0 To arrUnitList.Length - 1
                If arrUnitList(intArrayUnitIndex) = drFilteredMainData(intOrderDetailIndex)("ProductUnitName") Then
                    bolIsFoundSameUnit = True
                    Exit For
                End If
            Next

            'If not found same unit, add more array
            If Not bolIsFoundSameUnit Then
                ' The argument of ReDim Preserve is the new upper bound, so passing Length adds
                ' exactly one slot. The new name goes into that last slot; for example, bounds
                ' 0..1 grow to 0..2.
                ReDim Preserve arrUnitList(arrUnitList.Length)
                arrUnitList(arrUnitList.Length - 1) = drFilteredMainData(intOrderDetailIndex)("ProductUnitName")
            End If
        Next intOrderDetailIndex

        'End loop check unit name already added before


        'Grouping product data by unit name --> product name, amount, total price, total sale price
        For intArrayUnitIndex As Integer = 0 To arrUnitList.Length - 1
            '----------------------------------------------------------------------------------------------
            'Select data by unit
            drFilteredMainData = dtData.Select("ProductDeptID = " & deptID & " AND StockOnlyPayTypeID = " & stockOnlyPayTypeID & " AND ProductUnitName = '" & ReplaceSuitableStringForSQL(arrUnitList(intArrayUnitIndex)) & "'")

            'clear value
            dclGroupByDeptDisplayAmount = 0
            ' The unit name goes through ReplaceSuitableStringForSQL before being placed in quotes
            ' in the Select filter. Units stored as DBNull were set to "" earlier, so they match
            ' the empty name here.
            dclGroupByDeptDisplayTotalPrice = 0
            dclGroupByDeptDisplaySalePrice = 0

            'Sum value
            For intOrderDetailIndex As Integer = 0 To drFilteredMainData.Length - 1
                '----------------------------
                If IsDBNull(drFilteredMainData(intOrderDetailIndex)("Amount")) Then drFilteredMainData(intOrderDetailIndex)("Amount") = 0
                ' DBNull figures are written back as 0 before summing, in the same way as in the
                ' per-row method.
                If IsDBNull(drFilteredMainData(intOrderDetailIndex)("TotalPrice")) Then drFilteredMainData(intOrderDetailIndex)("TotalPrice") = 0
                If IsDBNull(drFilteredMainData(intOrderDetailIndex)("SalePrice")) Then drFilteredMainData(intOrderDetailIndex)("SalePrice") = 0


                dclGroupByDeptDisplayAmount = dclGroupByDeptDisplayAmount + drFilteredMainData(intOrderDetailIndex)("Amount")
                dclGroupByDeptDisplayTotalPrice = dclGroupByDeptDisplayTotalPrice + drFilteredMainData(intOrderDetailIndex)("TotalPrice")
                dclGroupByDeptDisplaySalePrice = dclGroupByDeptDisplaySalePrice + drFilteredMainData(intOrderDetailIndex)("SalePrice")
                '----------------------------
            Next intOrderDetailIndex

            ' The line name is unit-dept, for example Bottle-Drinks; rows with an empty unit show
            ' only the department name. Two Bottle rows with amounts 2 and 3 and totals 50 and 75
            ' become one line showing 5 and 125.
            If arrUnitList(intArrayUnitIndex) = "" Then
                strGroupByDeptDisplayName = deptName
            Else
                strGroupByDeptDisplayName = arrUnitList(intArrayUnitIndex) & "-" & deptName
            End If

            If Not displayOnlyAmount Then
                strGroupByDeptDisplayAmount = Format(dclGroupByDeptDisplayAmount, clsUtilData.StringFormat_Amount)
                strGroupByDeptDisplayTotalPrice = Format(dclGroupByDeptDisplayTotalPrice, clsUtilData.StringFormat_Price)
            Else
                strGroupByDeptDisplayAmount = ""
                strGroupByDeptDisplayTotalPrice = Format(dclGroupByDeptDisplayAmount, clsUtilData.StringFormat_Amount)
            End If

            InsertSaleByProductDataIntoReportList(saleByProductList, strGroupByDeptDisplayName, strGroupByDeptDisplayAmount, strGroupByDeptDisplayTotalPrice, SaleByProductReport_Data.SaleByProductLineType.LineType_Data)

            ' The unit line's sums move into the caller's totals, and the discount is the line's
            ' TotalPrice - SalePrice, keeping the same running relation as the per-row path.
            dclDeptAmount = dclDeptAmount + dclGroupByDeptDisplayAmount
            dclDeptTotalPrice = dclDeptTotalPrice + dclGroupByDeptDisplayTotalPrice
            dclDeptSalePrice = dclDeptSalePrice + dclGroupByDeptDisplaySalePrice

            dclTotalPrice = dclTotalPrice + dclGroupByDeptDisplayTotalPrice
            dclSalePrice = dclSalePrice + dclGroupByDeptDisplaySalePrice
            dclDiscount = dclDiscount + (dclGroupByDeptDisplayTotalPrice - dclGroupByDeptDisplaySalePrice)
            '----------------------------------------------------------------------------------------------
        Next intArrayUnitIndex
    End Sub

    ''' <summary>
    ''' Insert 1 data record to report list (use in Print to POS gateway)
    ''' </summary>
    ''' <param name="saleByProductReportList"></param>
    ''' <param name="leftColumn"></param>
    ''' <param name="centerColumn"></param>
    ''' <param name="rightColumn"></param>
    ''' <param name="lineType"></param>
    ''' <remarks></remarks>
    Friend Sub InsertSaleByProductDataIntoReportList(ByRef saleByProductReportList As List(Of SaleByProductReport_Data), ByVal leftColumn As String, ByVal centerColumn As String, ByVal rightColumn As String, ByVal lineType As SaleByProductReport_Data.SaleByProductLineType)
        ' Each call appends a new record at the end, so list order is call order. The three
        ' columns keep the strings as given, and blank and separator records are passed empty
        ' strings.
        Dim saleByProductData As New SaleByProductReport_Data

        saleByProductData.LeftColumn = leftColumn
        saleByProductData.CenterColumn = centerColumn
        saleByProductData.RightColumn = rightColumn
        saleByProductData.LineType = lineType

        saleByProductReportList.Add(saleByProductData)

    End Sub


    ''' <summary>
    ''' Create summary text of dept or group
    ''' </summary>
    ''' <param name="groupDeptName"></param>
    ''' <param name="isForDept"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Private Function GetSummaryTextDeptOrGroup(ByVal groupDeptName As String, ByVal isForDept As Boolean) As String
        ' Department text takes the form "Sub <name> Summary" (for example, Sub Drinks Summary
        ' with the fallback texts). Group text is "<name> Summary". Both forms take the word
        ' Summary from the same language text.
        If isForDept Then
            'If is for dept use this wording, otherwise it will use group wording
            Return GetLanguageText(42, 25, "Sub") & " " & groupDeptName & " " & GetLanguageText(42, 26, "Summary")
        Else
            Return groupDeptName & " " & GetLanguageText(42, 26, "Summary")
        End If
    End Function


    ''' <summary>
    ''' Prepare Sale By Product Report data from data grid view to Insert data into report list
    ''' </summary>
    ''' <param name="clsVariable"></param>
    ''' <param name="reportShopName"></param>
    ''' <param name="reportBranchName"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="saleByProductReportList"></param>
    ''' <remarks></remarks>
    Friend Sub PrepareDataForPrintReportToPrint(ByVal clsVariable As ClassGlobalVariable, ByVal reportShopName As String, ByVal reportBranchName As String, ByVal startDate As Date, ByVal endDate As Date, ByVal saleByProductReportList As List(Of SaleByProductReport_Data))
        ' Rebuilds the shared print list of clsVariable.clsPrintReport from a finished report
        ' list: header rows first, then one or two print rows per report line according to its
        ' LineType. The title is a fixed text, so it does not vary with viewReportType and does
        ' not use the reportHeader built with the list.
        Dim strLeftColumn As String

        ' Cleared first, so a second print does not append to the rows left from the previous one.
        clsVariable.clsPrintReport._printReportList.Clear()

        '-----Print Header-----

        strLeftColumn = GetLanguageText(42, 21, "รายงานการยอดขายตามสินค้า")

        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(3, 5, "", strLeftColumn, "", True))

        'Add report date 
        If startDate = endDate Then
            ' Uses the same single-date or range rule as the on-screen header: the full Date
            ' values must be equal for the single-date wording.
            strLeftColumn = " " & GetLanguageText(42, 22, "ประจำวันที่") & " " & FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        Else
            strLeftColumn = " " & GetLanguageText(42, 23, "ระหว่างวันที่") & " " & FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString) & "-" & FormatDateTimeForDisplay(endDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        End If

        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(9, 5, strLeftColumn, "", ""))

        strLeftColumn = GetLanguageText(42, 31, "Shop :") & " " & reportShopName
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 5, strLeftColumn, "", ""))

        ' The branch row is written only for a non-empty branch name.
        If reportBranchName <> "" Then
            strLeftColumn = GetLanguageText(42, 32, "Branch :") & " " & reportBranchName
            clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 5, strLeftColumn, "", ""))
        End If


        'Print Date
        strLeftColumn = GetLanguageText(42, 24, "Print Date") & " " & FormatDateTimeForDisplay(GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString)
        ' The print date is read through GetServerCurrentDateTime using the report connection, not
        ' taken from the local clock.
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 5, strLeftColumn, "", ""))

        ' The separator under the header is added only when there are report lines.
        If saleByProductReportList.Count > 0 Then clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(6, 5, "", "", ""))

        Dim drSaleByProductReportData As SaleByProductReport_Data

        ' Each report line maps to print rows by its LineType. Data, department summary and group
        ' summary lines share one form. Header, blank, separator and pay type title lines use
        ' their own forms, and any LineType not listed adds nothing.
        For intReportIndex As Integer = 0 To saleByProductReportList.Count - 1
            '----------------------------------------------------------------
            drSaleByProductReportData = saleByProductReportList(intReportIndex)
            Select Case drSaleByProductReportData.LineType
                Case SaleByProductReport_Data.SaleByProductLineType.LineType_Summary
                    'Add line Data at 1st time start summary area
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(6, 5, "", "", ""))
                    ' Each summary record adds two print rows, the extra row coming first, so a
                    ' summary block of n lines adds 2n rows.
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(4, 5, drSaleByProductReportData.LeftColumn, drSaleByProductReportData.CenterColumn, drSaleByProductReportData.RightColumn, "", False, 0, 0, 1))

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_DoubleLine
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_NewStockOnlyPayType
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 5, drSaleByProductReportData.LeftColumn, "", "", True))

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_BlankLine
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 1, drSaleByProductReportData.LeftColumn, "", "", True))

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_Data, SaleByProductReport_Data.SaleByProductLineType.LineType_DeptSummary, SaleByProductReport_Data.SaleByProductLineType.LineType_GroupSummary
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(4, 5, drSaleByProductReportData.LeftColumn, drSaleByProductReportData.CenterColumn, drSaleByProductReportData.RightColumn, "", False, 0, 0, 1))

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_Line
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 1, drSaleByProductReportData.LeftColumn, "", "", True))

                Case SaleByProductReport_Data.SaleByProductLineType.LineType_NewDept, SaleByProductReport_Data.SaleByProductLineType.LineType_NewGroup
                    ' New group and new department headers share one print row form; they differ
                    ' from data lines only in the second argument.
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(4, 1, drSaleByProductReportData.LeftColumn, drSaleByProductReportData.CenterColumn, drSaleByProductReportData.RightColumn, "", False, 0, 0, 1))

            End Select
            '----------------------------------------------------------------
        Next intReportIndex
    End Sub

    ''' <summary>
    ''' Begin print sale by product report when user click Print button (F8)
    ''' </summary>
    ''' <param name="clsVariable"></param>
    ''' <param name="reportShopName"></param>
    ''' <param name="reportBranchName"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="saleByProductReportList"></param>
    ''' <remarks></remarks>
    Friend Sub PrintSaleByProductReportToPrinter(ByVal clsVariable As ClassGlobalVariable, ByVal reportShopName As String, ByVal reportBranchName As String, ByVal startDate As Date, ByVal endDate As Date, ByVal saleByProductReportList As List(Of SaleByProductReport_Data))
        ' Order matters: PrintReport prints whatever the shared list holds, so
        ' PrepareDataForPrintReportToPrint must fill it just before.
        Call PrepareDataForPrintReportToPrint(clsVariable, reportShopName, reportBranchName, startDate, endDate, saleByProductReportList)
        clsVariable.clsPrintReport.PrintReport(PrintReportType.SaleByProduct)
    End Sub

End Module
