' Builds a sale summary grouped by time-of-day windows and turns it into printable lines.
' CreateTimeRangeSaleReportList runs one query that returns per-sale rows plus a table of time
' windows. It adds each sale row's net sale, bills and customers to the first window whose minute
' bounds contain its paid time, puts leftover rows in an "Other Range" group, then adds a grand
' total. The result is a flat list of typed lines plus a header string returned through a ByRef
' argument. PrintTimeRangeReportToPrinter later converts that list into the shared print list and
' prints it, so building the list must come first.
Imports FrontUtil
Imports POSTypeClass

Module TimeRangeSaleReportModule

    ''' <summary>
    ''' Running totals for one report group, which is a time window, the "Other Range" bucket (ID
    ''' -1) or the grand total (ID -100). It is private to this module and only used while the line
    ''' list is built.
    ''' </summary>
    Private Class TimeRangeSummary_Data
        Public TimeRangeID As Integer
        Public TimeRangeName As String

        Public TotalSale As Decimal
        Public TotalCustomer As Integer
        Public TotalBill As Integer

        ''' <summary>
        ''' Factory that sets the ID and label and zeroes all three totals, so callers can
        ''' accumulate with += straight away.
        ''' </summary>
        Public Shared Function NewTimeRangeSummary(ByVal timeRangeID As Integer, ByVal timeRangeName As String) As TimeRangeSummary_Data
            Dim objTimeRangeSummary As New TimeRangeSummary_Data

            objTimeRangeSummary.TimeRangeID = timeRangeID
            objTimeRangeSummary.TimeRangeName = timeRangeName

            objTimeRangeSummary.TotalSale = 0
            objTimeRangeSummary.TotalBill = 0
            objTimeRangeSummary.TotalCustomer = 0

            Return objTimeRangeSummary
        End Function
    End Class

#Region "Time-Range Sale Report"
    Public Enum TimeRangeViewReport
        Sale = 0
        StockOnly = 1
        SaleAndStockOnly = 2
    End Enum

    Friend Function CreateTimeRangeSaleReportList(ByVal clsVariable As ClassGlobalVariable _
                                                , ByVal shopID As Integer, ByVal startDate As Date, ByVal endDate As Date _
                                                , ByVal displayReceiptDocType As String _
                                                , ByVal viewReportType As TimeRangeViewReport _
                                                , ByRef reportHeader As String) As List(Of TimeRangeSaleReport_Data)
        Dim objReportProperty As FrontReportProperty_Data

        Dim i, j As Integer
        Dim dtReportTable As DataTable
        Dim dtAvailableTimeRange As DataTable
        Dim rowReportLine() As DataRow

        Dim strStartDate As String
        Dim strEndDate As String
        Dim strPaidStatus As String
        Dim strTimeRange As String
        Dim strReportHeader As String
        Dim strLogFileHeader As String
        Dim strTotalText As String
        Dim timeText As String
        Dim strValue1Column As String
        Dim strValue2Column As String

        Dim decAverageValue As Decimal
        Dim decTotalValue As Decimal
        Dim datStartTimeStamp As DateTime
        Dim objPrintReportList As List(Of TimeRangeSaleReport_Data)

        objReportProperty = FrontReportProperty_Data.SetFrontReportProperty(pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 91, 0) _
                                                             , pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 91, ""))

        ' Both dates go to the query in the database's date format; the display header later uses
        ' the raw Date values instead.
        strStartDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(startDate)
        strEndDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(endDate)

        Dim strShowStock As String
        ' Maps the view type to a comma-separated code list that is passed to the query. Unknown
        ' enum values fall back to the same list as Sale.
        Select Case viewReportType
            Case TimeRangeViewReport.Sale
                strShowStock = CStr(2)
            Case TimeRangeViewReport.StockOnly
                strShowStock = CStr(11)
            Case TimeRangeViewReport.SaleAndStockOnly
                strShowStock = CStr(2) & ", " & CStr(11)
            Case Else
                strShowStock = CStr(2)
        End Select

        ' The paid-status filter is a fixed comma-separated list and does not depend on any
        ' parameter.
        strPaidStatus = CStr(1) & ", " _
                        & CStr(5) & ", " _
                        & CStr(2) & ", " _
                        & CStr(7)

        ' Created empty and handed to the query call; the window loop below reads whatever rows it
        ' then holds. With no rows, every sale row ends up in "Other Range".
        dtAvailableTimeRange = New DataTable

        'Get Data From Database
        dtReportTable = clsVariable.clsOrderDetailSQL.DisplayTimeRangeSaleReport(clsVariable.reportConn _
                                                                        , shopID _
                                                                        , strStartDate _
                                                                        , strEndDate _
                                                                        , strShowStock _
                                                                        , strPaidStatus, displayReceiptDocType _
                                                                        , clsUtilData.POSComputerID _
                                                                        , dtAvailableTimeRange)
        Dim listOfTimeRangeSummary As New List(Of TimeRangeSummary_Data)
        Dim objTimeRangeSummary As New TimeRangeSummary_Data
        ' -1 is a sentinel, so the first window row always starts a new summary. After that, a new
        ' summary starts only when TimeRangeID differs from the previous row. Consecutive rows
        ' with the same ID add several minute spans to one summary, but a repeated ID that is not
        ' adjacent gets a second summary.
        Dim lngTimeRangeID As Integer = -1

        For i = 0 To dtAvailableTimeRange.Rows.Count - 1
            If lngTimeRangeID <> dtAvailableTimeRange.Rows(i)("TimeRangeID") Then
                ' The label is numbered by position in the summary list, not by TimeRangeID. For
                ' example, the third summary created gets the prefix "3. ".
                strTimeRange = (listOfTimeRangeSummary.Count + 1) & ". "

                ' Hours and minutes are zero-padded by hand to two digits. A start of 9:05 gives
                ' "09:05", and with an end of 14:30 the full label reads "1. 09:05 - 14:30".
                datStartTimeStamp = CDate(dtAvailableTimeRange.Rows(i)("StartTime"))
                If datStartTimeStamp.Hour < 10 Then
                    strTimeRange &= "0" & datStartTimeStamp.Hour
                Else
                    strTimeRange &= datStartTimeStamp.Hour
                End If

                strTimeRange &= ":"
                If datStartTimeStamp.Minute < 10 Then
                    strTimeRange &= "0" & datStartTimeStamp.Minute
                Else
                    strTimeRange &= datStartTimeStamp.Minute
                End If


                strTimeRange &= " - "

                ' The same DateTime variable is reused for the end time; only its hour and minute
                ' are used.
                datStartTimeStamp = CDate(dtAvailableTimeRange.Rows(i)("EndTime"))

                If datStartTimeStamp.Hour < 10 Then
                    strTimeRange &= "0" & datStartTimeStamp.Hour
                Else
                    strTimeRange &= datStartTimeStamp.Hour
                End If
                strTimeRange &= ":"
                If datStartTimeStamp.Minute < 10 Then
                    strTimeRange &= "0" & datStartTimeStamp.Minute
                Else
                    strTimeRange &= datStartTimeStamp.Minute
                End If


                ' objTimeRangeSummary stays pointed at this summary for the rest of its rows, so
                ' the accumulation below adds into the current group.
                objTimeRangeSummary = TimeRangeSummary_Data.NewTimeRangeSummary(CInt(dtAvailableTimeRange.Rows(i)("TimeRangeID")), strTimeRange)
                listOfTimeRangeSummary.Add(objTimeRangeSummary)

                lngTimeRangeID = CInt(dtAvailableTimeRange.Rows(i)("TimeRangeID"))
            End If

            ' Both bounds are inclusive, and rows already marked AlreadyProcess are excluded.
            ' A report row whose PaidTimeInMinute falls inside two windows is therefore added only
            ' to the first matching summary.
            rowReportLine = dtReportTable.Select("PaidTimeInMinute >= " & dtAvailableTimeRange.Rows(i)("StartTimeInMinute") & " AND PaidTimeInMinute <= " & dtAvailableTimeRange.Rows(i)("EndTimeInMinute") & " AND AlreadyProcess = 0")

            ' Null numeric fields are overwritten with 0 in the DataTable itself before summing,
            ' so the arithmetic below never meets DBNull.
            For j = 0 To rowReportLine.Length - 1

                If IsDBNull(rowReportLine(j)("TotalSale")) Then
                    rowReportLine(j)("TotalSale") = 0
                End If
                If IsDBNull(rowReportLine(j)("ServiceCharge")) Then
                    rowReportLine(j)("ServiceCharge") = 0
                End If

                If IsDBNull(rowReportLine(j)("TransactionExcludeVAT")) Then
                    rowReportLine(j)("TransactionExcludeVAT") = 0
                End If

                If IsDBNull(rowReportLine(j)("TotalCustomer")) Then rowReportLine(j)("TotalCustomer") = 0
                If IsDBNull(rowReportLine(j)("TotalBill")) Then rowReportLine(j)("TotalBill") = 0

                With objTimeRangeSummary
                    ' Net sale per row is TotalSale minus ServiceCharge minus
                    ' TransactionExcludeVAT. For example, 1070 - 50 - 70 = 950 is added.
                    .TotalSale += rowReportLine(j)("TotalSale") - rowReportLine(j)("ServiceCharge") - rowReportLine(j)("TransactionExcludeVAT") 'TotalSale shoudn't included with ServiceCharge and VAT
                    .TotalBill += rowReportLine(j)("TotalBill")
                    .TotalCustomer += rowReportLine(j)("TotalCustomer")
                End With
                ' Flagging the row in the shared table is what stops later windows and the
                ' leftover pass from counting it again.
                rowReportLine(j)("AlreadyProcess") = 1
            Next
        Next

        ' Any row not claimed by a window, because its paid minute falls outside every window, is
        ' still unflagged here.
        rowReportLine = dtReportTable.Select("AlreadyProcess = 0")

        If rowReportLine.Length > 0 Then

            ' "Other Range" is created only when leftovers exist, and it is numbered after the
            ' last real window.
            strTimeRange = (listOfTimeRangeSummary.Count + 1) & ". " & "Other Range"

            objTimeRangeSummary = TimeRangeSummary_Data.NewTimeRangeSummary(-1, strTimeRange)
            listOfTimeRangeSummary.Add(objTimeRangeSummary)

            ' Same null-to-zero and net-sale accumulation as the window loop, applied to the
            ' leftover rows.
            For j = 0 To rowReportLine.Length - 1

                If IsDBNull(rowReportLine(j)("TotalSale")) Then
                    rowReportLine(j)("TotalSale") = 0
                End If
                If IsDBNull(rowReportLine(j)("ServiceCharge")) Then
                    rowReportLine(j)("ServiceCharge") = 0
                End If

                If IsDBNull(rowReportLine(j)("TransactionExcludeVAT")) Then
                    rowReportLine(j)("TransactionExcludeVAT") = 0
                End If

                If IsDBNull(rowReportLine(j)("TotalCustomer")) Then rowReportLine(j)("TotalCustomer") = 0
                If IsDBNull(rowReportLine(j)("TotalBill")) Then rowReportLine(j)("TotalBill") = 0

                With objTimeRangeSummary
                    .TotalSale += rowReportLine(j)("TotalSale") - rowReportLine(j)("ServiceCharge") - rowReportLine(j)("TransactionExcludeVAT") 'TotalSale shoudn't included with ServiceCharge and VAT
                    .TotalBill += rowReportLine(j)("TotalBill")
                    .TotalCustomer += rowReportLine(j)("TotalCustomer")
                End With
                rowReportLine(j)("AlreadyProcess") = 1
            Next
        End If

        ' The grand total sums every summary in the list, including "Other Range", so it matches
        ' the sum of all printed groups.
        Dim objTotalSummary As New TimeRangeSummary_Data
        objTotalSummary = TimeRangeSummary_Data.NewTimeRangeSummary(-100, "Total")
        For Each objItem As TimeRangeSummary_Data In listOfTimeRangeSummary
            With objTotalSummary
                .TotalSale += objItem.TotalSale
                .TotalBill += objItem.TotalBill
                .TotalCustomer += objItem.TotalCustomer
            End With
        Next

        ' The header text depends both on the form code returned by ReportFormForDisplay (8 versus
        ' any other value) and on the view type.
        objPrintReportList = New List(Of TimeRangeSaleReport_Data)

        'Create Report Data
        Select Case FrontReportModule.ReportFormForDisplay(clsVariable)
            Case 8
                Select Case viewReportType
                    Case TimeRangeViewReport.Sale
                        strReportHeader = "Sale By Time Range"
                    Case TimeRangeViewReport.StockOnly
                        strReportHeader = "Non Sale By Time Range"
                    Case TimeRangeViewReport.SaleAndStockOnly
                        strReportHeader = "Sale + Non Sale By Time Range"
                    Case Else
                        strReportHeader = "Sale By Time Range"
                End Select
            Case Else
                Select Case viewReportType
                    Case TimeRangeViewReport.Sale
                        strReportHeader = "Summary Sale Report By Time Range"
                    Case TimeRangeViewReport.StockOnly
                        strReportHeader = POSLanguageFunction.GetLanguageText(42, 35, "Stock Only By Product Report")
                        strReportHeader = "Stock Only Summary Sale Report By Time Range"
                    Case TimeRangeViewReport.SaleAndStockOnly
                        strReportHeader = "Summary Sale + Stock Only Report By Time Range"
                    Case Else
                        strReportHeader = "Summary Sale Report By Time Range"
                End Select
        End Select

        ' A single-day range shows one date; otherwise it shows "start-end". Both use the
        ' configured date format and culture.
        If startDate = endDate Then
            strLogFileHeader = strReportHeader + vbLf & " " & POSLanguageFunction.GetLanguageText(42, 10, "ประจำวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        Else
            strLogFileHeader = strReportHeader + vbLf & " " & POSLanguageFunction.GetLanguageText(42, 11, "ระหว่างวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString) + "-" + pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(endDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        End If

        ' The caller receives the header through this ByRef argument; the returned list itself
        ' holds no header lines.
        reportHeader = strLogFileHeader

        ' Each group emits five lines in a fixed order: the label, net sale, average per customer,
        ' average per bill, and a blank separator.
        For i = 0 To listOfTimeRangeSummary.Count - 1
            Dim tmpTimeRangeSummary As TimeRangeSummary_Data
            Dim avgPerCustBill As Decimal

            tmpTimeRangeSummary = listOfTimeRangeSummary(i)

            timeText = tmpTimeRangeSummary.TimeRangeName
            ' The group label goes in the center column, which is the only column the printer
            ' reads for LineType_TimeRange.
            InsertTimeRangeSaleDataIntoReportList(objPrintReportList, "", timeText, "", TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_TimeRange)


            strTotalText = "Net Sale Total"
            strValue2Column = Format(tmpTimeRangeSummary.TotalSale, clsUtilData.StringFormat_Price)
            InsertTimeRangeSaleDataIntoReportList(objPrintReportList, strTotalText, "", strValue2Column, TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_SaleSummary)


            ' This one Decimal holds the customer count here and the bill count below. When the
            ' divisor is 0, the "average" shown is the whole TotalSale rather than a division. For
            ' example, 1000 with 4 customers shows 250, and 1000 with 0 customers shows 1000.
            avgPerCustBill = tmpTimeRangeSummary.TotalCustomer
            If avgPerCustBill = 0 Then
                decAverageValue = tmpTimeRangeSummary.TotalSale
            Else
                decAverageValue = tmpTimeRangeSummary.TotalSale / avgPerCustBill
            End If

            strTotalText = "Average Per Customer"
            ' The center column shows the divisor count and the right column shows the average.
            strValue1Column = Format(avgPerCustBill, clsUtilData.StringFormat_Amount)
            strValue2Column = Format(decAverageValue, clsUtilData.StringFormat_Price)
            InsertTimeRangeSaleDataIntoReportList(objPrintReportList, strTotalText, strValue1Column, strValue2Column, TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_AveragePerCustomer)

            avgPerCustBill = tmpTimeRangeSummary.TotalBill
            If avgPerCustBill = 0 Then
                decAverageValue = tmpTimeRangeSummary.TotalSale
            Else
                decAverageValue = tmpTimeRangeSummary.TotalSale / avgPerCustBill
            End If

            strTotalText = "Average Per Bill"
            strValue1Column = Format(avgPerCustBill, clsUtilData.StringFormat_Amount)
            strValue2Column = Format(decAverageValue, clsUtilData.StringFormat_Price)
            InsertTimeRangeSaleDataIntoReportList(objPrintReportList, strTotalText, strValue1Column, strValue2Column, TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_AveragePerBill)

            InsertTimeRangeSaleDataIntoReportList(objPrintReportList, "", "", "", TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_BlankLine)

        Next


        ' This extra blank line, together with the last group's own blank, puts two blank lines
        ' before the total block.
        InsertTimeRangeSaleDataIntoReportList(objPrintReportList, "", "", "", TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_BlankLine)

        strValue1Column = "Total"
        ' "Total" goes in the center column so it prints like a group label.
        InsertTimeRangeSaleDataIntoReportList(objPrintReportList, "", strValue1Column, "", TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_TimeRange)

        strTotalText = "Net Sale Total"
        strValue2Column = Format(objTotalSummary.TotalSale, clsUtilData.StringFormat_Price)
        InsertTimeRangeSaleDataIntoReportList(objPrintReportList, strTotalText, "", strValue2Column, TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_SaleSummary)

        ' The grand-total averages use the same rule, falling back to the whole TotalSale when the
        ' count is 0.
        decTotalValue = objTotalSummary.TotalCustomer
        If decTotalValue = 0 Then
            decAverageValue = objTotalSummary.TotalSale
        Else
            decAverageValue = objTotalSummary.TotalSale / decTotalValue
        End If

        strTotalText = "Average Per Customer"
        strValue1Column = Format(decTotalValue, clsUtilData.StringFormat_Amount)
        strValue2Column = Format(decAverageValue, clsUtilData.StringFormat_Price)
        InsertTimeRangeSaleDataIntoReportList(objPrintReportList, strTotalText, strValue1Column, strValue2Column, TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_AveragePerCustomer)

        decTotalValue = objTotalSummary.TotalBill
        If decTotalValue = 0 Then
            decAverageValue = objTotalSummary.TotalSale
        Else
            decAverageValue = objTotalSummary.TotalSale / decTotalValue
        End If

        strTotalText = "Average Per Bill"
        strValue1Column = Format(decTotalValue, clsUtilData.StringFormat_Amount)
        strValue2Column = Format(decAverageValue, clsUtilData.StringFormat_Price)
        InsertTimeRangeSaleDataIntoReportList(objPrintReportList, strTotalText, strValue1Column, strValue2Column, TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_AveragePerBill)

        Return objPrintReportList
    End Function

    ''' <summary>
    ''' Appends one typed line to the list. The three column strings are stored as given, and how
    ''' they print depends on lineType.
    ''' </summary>
    Private Sub InsertTimeRangeSaleDataIntoReportList(ByRef timeRangeSaleReportList As List(Of TimeRangeSaleReport_Data) _
                                  , ByVal leftColumn As String _
                                  , ByVal centerColumn As String _
                                  , ByVal rightColumn As String _
                                  , ByVal lineType As TimeRangeSaleReport_Data.TimeRangeSaleLineType)

        Dim data As New TimeRangeSaleReport_Data

        With data
            .LeftColumn = leftColumn
            .CenterColumn = centerColumn
            .RightColumn = rightColumn
            .LineType = lineType
        End With

        timeRangeSaleReportList.Add(data)

    End Sub

    ''' <summary>
    ''' Rebuilds the shared _printReportList from scratch. It adds a fixed header, the date line,
    ''' shop, optional branch, print time and staff, then one print row per report line. The header
    ''' text here is fixed and does not use the header string built by
    ''' CreateTimeRangeSaleReportList.
    ''' </summary>
    Private Sub PrepareDataForPrintReportToPrint(ByVal clsVariable As ClassGlobalVariable, ByVal reportShopName As String, ByVal reportBranchName As String, ByVal startDate As Date, ByVal endDate As Date, ByVal timeRangeSaleReportList As List(Of TimeRangeSaleReport_Data))
        Dim lineLoop As Integer
        Dim objReceiptData As TimeRangeSaleReport_Data
        Dim strReportHeader As String = "Summary Sale Report By Time Range"
        Dim strDateTime As String


        'Print Header
        clsVariable.clsPrintReport._printReportList.Clear()

        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(3, 5, "", strReportHeader, "", True))

        ' Same single-date versus range choice as the on-screen header, but with its own language
        ' text IDs.
        If startDate = endDate Then
            strDateTime = " " & POSLanguageFunction.GetLanguageText(42, 22, "ประจำวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        Else
            strDateTime = " " & POSLanguageFunction.GetLanguageText(42, 23, "ระหว่างวันที่") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(startDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString) & "-" & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(endDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        End If

        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(9, 5, strDateTime, "", ""))

        strDateTime = POSLanguageFunction.GetLanguageText(42, 31, "Shop :") & " " & reportShopName
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 5, strDateTime, "", ""))

        ' The branch line is printed only when a branch name is supplied.
        If reportBranchName <> "" Then
            strDateTime = POSLanguageFunction.GetLanguageText(42, 32, "Branch :") & " " & reportBranchName
            clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 5, strDateTime, "", ""))
        End If

        ' The print timestamp comes from the database server's clock through the report
        ' connection, not from the local machine.
        strDateTime = POSLanguageFunction.GetLanguageText(42, 24, "Print Date") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString)
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 5, strDateTime, "", ""))

        strDateTime = "Print By  " & clsUtilData.POSStaffData.szStaffCode & " " & clsUtilData.POSStaffData.szStaffFirstName
        clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(1, 5, strDateTime, "", ""))

        ' A separator row is added before the body only when there are lines to print.
        If timeRangeSaleReportList.Count > 0 Then
            clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(6, 5, "", "", ""))
        End If

        For lineLoop = 0 To timeRangeSaleReportList.Count - 1
            objReceiptData = timeRangeSaleReportList(lineLoop)
            Select Case objReceiptData.LineType
                Case TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_BlankLine
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(6, 5, "", "", ""))
                Case TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_DoubleLine
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))
                Case TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_TimeRange
                    ' Only the center column is printed for range labels, matching where
                    ' CreateTimeRangeSaleReportList places them.
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(3, 2, "", objReceiptData.CenterColumn, "", False))

                Case TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_TotalLine
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(5, 5, objReceiptData.LeftColumn, "", objReceiptData.RightColumn, "", False))

                ' The three summary line types share one three-column layout.
                Case TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_SaleSummary, TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_AveragePerCustomer, TimeRangeSaleReport_Data.TimeRangeSaleLineType.LineType_AveragePerBill
                    clsVariable.clsPrintReport._printReportList.Add(PrintReceiptOrder_Data.NewReceiptData(4, 5, objReceiptData.LeftColumn, objReceiptData.CenterColumn, objReceiptData.RightColumn, False))

                ' Line types not listed above add nothing to the print list.
                Case Else

            End Select

        Next lineLoop

    End Sub

    ''' <summary>
    ''' Entry point for printing. It fills the shared print list first, then prints it as the
    ''' time-range report type, so the two calls must stay in this order.
    ''' </summary>
    Friend Sub PrintTimeRangeReportToPrinter(ByVal clsVariable As ClassGlobalVariable, ByVal reportShopName As String, ByVal reportBranchName As String, ByVal startDate As Date, ByVal endDate As Date, ByVal timeRangeSaleReportList As List(Of TimeRangeSaleReport_Data))
        PrepareDataForPrintReportToPrint(clsVariable, reportShopName, reportBranchName, startDate, endDate, timeRangeSaleReportList)
        clsVariable.clsPrintReport.PrintReport(FrontReportGlobal.PrintReportType.TimeRangeSaleReport)
    End Sub

#End Region

End Module
