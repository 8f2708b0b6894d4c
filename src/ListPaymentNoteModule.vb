' Turns payment-note rows from the report database into a flat list of typed report lines, then
' renders that list onto the shared print list and prints it. CreateListPaymentNoteReportList
' queries the rows and groups consecutive rows by PayTypeID. Each group gets a heading line, one
' data line per receipt, a summary line and a blank line, and the list ends with a grand total
' line. PrintPaymentNoteReportToPrinter rebuilds clsVariable.clsPrintReport._printReportList from
' that list and then prints it, so the two steps share that print list.
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSTypeClass.POSTypeClass
Imports POSFrontReport.FrontReportGlobal
Imports FrontUtil.clsUtilData
Imports FrontUtil.POSLanguageFunction
Imports POSDBSQLFront.POSUtilSQL

Module ListPaymentNoteModule


    ''' <summary>
    ''' Builds the report lines for one shop and date range. It also returns the title text through
    ''' reportHeader: the report name, a line feed, then either a single date or a "start-end"
    ''' range.
    ''' </summary>
    Friend Function CreateListPaymentNoteReportList(ByVal clsVariable As ClassGlobalVariable, ByVal shopID As Integer, ByVal startDate As Date, ByVal endDate As Date, ByVal displayReceiptDocType As String _
                                                    , ByVal payType As String, ByRef reportHeader As String) As List(Of ListPaymentNoteReport_Data)
        Dim reportStartDate As String = FormatDateForMySQL(startDate)
        Dim reportEndDate As String = FormatDateForMySQL(endDate)
        Dim listPaymentNoteReportList As New List(Of ListPaymentNoteReport_Data)

        ' The query receives the literal text "2, 11" as a comma-separated list.
        Dim checkStep As String = CStr(2) & ", " & CStr(11)
        Dim tblReportData As DataTable = clsVariable.clsReportSQL.DisplayPaymentNoteReport(clsVariable.reportConn, shopID, reportStartDate, reportEndDate, checkStep, displayReceiptDocType, payType, POSComputerID, POSMainProperty("FrontSystemType"))

        ' summary is the running total of the current pay-type group. totalSummary collects each
        ' group's summary when that group is closed.
        Dim summary As Decimal = 0.0, totalSummary As Decimal = 0.0
        ' Starts at -1 so the first row counts as a new pay type, as long as its PayTypeID is not
        ' -1.
        Dim PayTypeID As Integer = -1
        Dim oldPayType As String = ""
        Dim document As String = GetLanguageText(ModuleName.FRONTREPORT, 28, "รายงานหมายเหตุของการจ่ายเงิน")
        If startDate = endDate Then
            reportHeader = document & vbLf & " " & GetLanguageText(ModuleName.FRONTREPORT, 10, "ประจำวันที่") & " " & FormatDateTimeForDisplay(startDate, StringFormat_Date, CurrentCultureString)
        Else
            reportHeader = document & vbLf & " " & GetLanguageText(ModuleName.FRONTREPORT, 11, "ระหว่างวันที่") & " " & FormatDateTimeForDisplay(startDate, StringFormat_Date, CurrentCultureString) _
                    & "-" & FormatDateTimeForDisplay(endDate, StringFormat_Date, CurrentCultureString)
        End If

        ' Loop for display
        Dim i As Integer
        Dim displayLine As Boolean
        Dim tmpPayType As String
        Dim tmpPayTypeNote As String
        Dim tmpPayAmount As String
        ' An empty result returns an empty list, with no total line at all.
        If tblReportData.Rows.Count <> 0 Then
            ' Runs one step past the last row so the final group can be closed. With PayTypeIDs
            ' 1,1,2 and amounts 100,50,30: i=0 writes the heading for 1 and data 100. i=1 writes
            ' data 50. i=2 writes Summary 150 and a blank line, then the heading for 2 and data
            ' 30. i=3 writes Summary 30 and a blank line, then exits. The Total line shows 180.
            For i = 0 To tblReportData.Rows.Count
                ' Nothing has been summed before the first row, so no summary line is written for
                ' it.
                If i = 0 Then
                    displayLine = False
                ElseIf i = tblReportData.Rows.Count Then
                    displayLine = True
                Else
                    ' A group closes whenever PayTypeID changes from the previous row. If rows of
                    ' one pay type are not adjacent, that type appears as several separate groups.
                    If PayTypeID <> tblReportData.Rows(i).Item("PayTypeID") Then
                        displayLine = True
                    Else
                        displayLine = False
                    End If
                End If
                ' Summary Line
                If displayLine = True Then
                    tmpPayType = GetLanguageText(ModuleName.FRONTREPORT, 29, "Summary")
                    tmpPayTypeNote = ""
                    tmpPayAmount = Format(summary, StringFormat_Price)
                    InsertPaymentNoteDataIntoReportList(listPaymentNoteReportList, tmpPayType, tmpPayTypeNote, tmpPayAmount, ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_Summary)
                    ' Add another 1 line
                    InsertPaymentNoteDataIntoReportList(listPaymentNoteReportList, "", "", "", ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_BlankLine)
                    ' Adds the group total only when its summary line is written, so every group
                    ' counts once.
                    totalSummary += summary
                End If
                ' The extra iteration exists only to write the last summary; there is no row at
                ' this index to read.
                If i = tblReportData.Rows.Count Then
                    Exit For
                End If

                ' Set Data for display
                ' PayTypeNote, PayAmount

                If IsDBNull(tblReportData.Rows(i).Item("DisplayName")) = True Then
                    ' Null names are written back into the table as "" so the comparison and
                    ' assignments below never meet DBNull.
                    tblReportData.Rows(i).Item("DisplayName") = ""
                End If

                If IsDBNull(tblReportData.Rows(i).Item("PayType")) = True Then
                    tblReportData.Rows(i).Item("PayType") = ""
                End If

                ' ถ้าเป็น record ใหม่
                If PayTypeID <> tblReportData.Rows(i).Item("PayTypeID") Then
                    ' Reset summary
                    summary = 0.0
                    PayTypeID = tblReportData.Rows(i).Item("PayTypeID")
                    ' The heading uses DisplayName when it is not empty and falls back to PayType
                    ' otherwise.
                    If tblReportData.Rows(i).Item("DisplayName") = "" Then
                        oldPayType = tblReportData.Rows(i).Item("PayType")
                    Else
                        oldPayType = tblReportData.Rows(i).Item("DisplayName")
                    End If
                    tmpPayType = oldPayType
                    tmpPayTypeNote = ""
                    tmpPayAmount = ""
                    InsertPaymentNoteDataIntoReportList(listPaymentNoteReportList, tmpPayType, tmpPayTypeNote, tmpPayAmount, ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_NewPayment)
                End If

                If IsDBNull(tblReportData.Rows(i).Item("DocumentTypeHeader")) = True Then
                    tblReportData.Rows(i).Item("DocumentTypeHeader") = ""
                End If
                ' For data lines the left column holds receipt text built from the document type
                ' header, POSResetReceiptType and the receipt year, month and ID, not the pay type
                ' name.
                tmpPayType = GetReceiptHeader(tblReportData.Rows(i).Item("DocumentTypeHeader"), POSResetReceiptType, tblReportData.Rows(i).Item("ReceiptYear"), tblReportData.Rows(i).Item("ReceiptMonth"), tblReportData.Rows(i).Item("ReceiptID"))
                If IsDBNull(tblReportData.Rows(i).Item("PaymentNote")) = False Then
                    tmpPayTypeNote = tblReportData.Rows(i).Item("PaymentNote")
                Else
                    tmpPayTypeNote = ""
                End If
                ' A null amount is stored as 0 so that both the formatted column and the running
                ' summary use 0.
                If IsDBNull(tblReportData.Rows(i).Item("PayAmount")) = True Then
                    tblReportData.Rows(i).Item("PayAmount") = 0
                End If
                tmpPayAmount = Format(tblReportData.Rows(i).Item("PayAmount"), StringFormat_Price)
                InsertPaymentNoteDataIntoReportList(listPaymentNoteReportList, tmpPayType, tmpPayTypeNote, tmpPayAmount, ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_Data)
                ' The amount is added after the data line is written; the next summary line then
                ' includes it.
                summary = summary + tblReportData.Rows(i).Item("PayAmount")
            Next
            ' Written after the loop, so it follows the blank line of the last group.
            tmpPayType = GetLanguageText(ModuleName.FRONTREPORT, 30, "Total Summary :")
            tmpPayTypeNote = ""
            tmpPayAmount = Format(totalSummary, StringFormat_Price)
            InsertPaymentNoteDataIntoReportList(listPaymentNoteReportList, tmpPayType, tmpPayTypeNote, tmpPayAmount, ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_Summary)
        End If

        Return listPaymentNoteReportList
    End Function

    ''' <summary>
    ''' Appends one line to the list, storing the three column texts and the line type that the
    ''' print step later switches on.
    ''' </summary>
    Private Sub InsertPaymentNoteDataIntoReportList(ByRef paymentNoteReportList As List(Of ListPaymentNoteReport_Data), ByVal leftColumn As String _
                                                    , ByVal centerColumn As String, ByVal rightColumn As String, ByVal lineType As ListPaymentNoteReport_Data.PaymentNoteLineType)
        Dim singleReport As New ListPaymentNoteReport_Data
        With singleReport
            .LeftColumn = leftColumn
            .CenterColumn = centerColumn
            .RightColumn = rightColumn
            .LineType = lineType
        End With
        paymentNoteReportList.Add(singleReport)
    End Sub

    Private Sub PrepareDataForPrintReportToPrint(ByVal clsVariable As ClassGlobalVariable, ByVal reportShopName As String, ByVal reportBranchName As String, ByVal startDate As Date, ByVal endDate As Date, ByVal paymentNoteReportList As List(Of ListPaymentNoteReport_Data))
        ' Clears the shared print list first, so lines from an earlier report never carry into
        ' this one.
        clsVariable.clsPrintReport._printReportList.Clear()

        Dim document As String = GetLanguageText(ModuleName.FRONTREPORT, 28, "รายงานหมายเหตุของการจ่ายเงิน")
        Dim reportHeader As String = ""

        ' Report title line. Like the other header lines below, the first argument differs by line
        ' kind and the second is always 5.
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(3, 5, "", document, "", True))

        If startDate = endDate Then
            reportHeader = " " & GetLanguageText(ModuleName.FRONTREPORT, 22, "ประจำวันที่") & " " & FormatDateTimeForDisplay(startDate, StringFormat_Date, CurrentCultureString)
        Else
            reportHeader = " " & GetLanguageText(ModuleName.FRONTREPORT, 23, "ระหว่างวันที่") & " " & FormatDateTimeForDisplay(startDate, StringFormat_Date, CurrentCultureString) _
                    & "-" & FormatDateTimeForDisplay(endDate, StringFormat_Date, CurrentCultureString)
        End If
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, reportHeader, "", "")) ' Date(s)

        document = GetLanguageText(ModuleName.FRONTREPORT, 31, "Shop :") & " " & reportShopName
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, document, "", "")) ' Shop

        ' A branch line is added only when a branch name was given.
        If reportBranchName <> "" Then
            document = GetLanguageText(ModuleName.FRONTREPORT, 32, "Branch :") & " " & reportBranchName
            clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, document, "", ""))
        End If

        ' The print time is read from the database server through the report connection, not from
        ' the local clock.
        document = GetLanguageText(ModuleName.FRONTREPORT, 24, "Print Date") & " " & FormatDateTimeForDisplay(GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn), StringFormat_PrintReceiptDateTime, CurrentCultureString)
        clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, document, "", "")) ' Print Date

        ' Adds a line of the same kind used for blank lines, but only when there is data to
        ' follow.
        If paymentNoteReportList.Count > 0 Then
            clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(6, 5, "", "", ""))
        End If

        ' Data
        Dim i As Integer
        For i = 0 To paymentNoteReportList.Count - 1
            Dim singleReport As ListPaymentNoteReport_Data = paymentNoteReportList(i)
            ' Maps each report line type to a print line. Headings keep only the left text, data
            ' lines keep all three columns, and summaries keep the left and right columns.
            Select Case singleReport.LineType
                Case ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_BlankLine
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(6, 5, "", "", "")) ' Blank Line

                Case ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_Line
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(8, 5, "", "", ""))

                Case ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_NewPayment
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(1, 5, singleReport.LeftColumn, "", "", True))

                Case ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_Data
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(4, 5, singleReport.LeftColumn, singleReport.CenterColumn, singleReport.RightColumn)) ' Data

                ' Both the per-group summaries and the final total arrive here, since both were
                ' added with LineType_Summary.
                Case ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_Summary
                    clsVariable.clsPrintReport._printReportList.Add(POSTypeClass.PrintReceiptOrder_Data.NewReceiptData(5, 5, singleReport.LeftColumn, "", singleReport.RightColumn))
            End Select
        Next
    End Sub

    Friend Sub PrintPaymentNoteReportToPrinter(ByVal clsVariable As ClassGlobalVariable, ByVal reportShopName As String, ByVal reportBranchName As String, ByVal startDate As Date, ByVal endDate As Date, ByVal paymentNoteReportList As List(Of ListPaymentNoteReport_Data))
        ' Must run before PrintReport, which prints whatever is then in _printReportList.
        PrepareDataForPrintReportToPrint(clsVariable, reportShopName, reportBranchName, startDate, endDate, paymentNoteReportList)
        clsVariable.clsPrintReport.PrintReport(PrintReportType.PaymentNoteList)
    End Sub

End Module
