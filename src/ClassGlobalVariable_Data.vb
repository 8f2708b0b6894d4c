' Turns raw order-history rows into a display table and holds the shared objects the front reports
' use. CreateHistoryOrderReportDataTable gets an empty table from
' CreateHistoryOrderDataTableStructure. It then walks the raw rows in order, and each time the
' calendar date changes it adds a date-only separator row before the data row. Each data row's
' references, receipt numbers and amounts are worked out and appended through
' InsertDataIntoHistoryOrderDataTable. ReportFormForDisplay reduces a program property to a report
' form code. ClassGlobalVariable bundles the database utility, connection and staff record, and
' builds its SQL helpers from that same utility.
Imports FrontUtil

Module FrontReportModule
#Region "ReportForm, ReportFormShowData function"
    ''' <summary>
    ''' Builds the empty result schema of 23 columns. Ids are Int32 and FrontFunctionID is Int16.
    ''' All other columns, including MoveDateTime and the amounts, are strings because they hold
    ''' text that is already formatted for display.
    ''' </summary>
    Private Function CreateHistoryOrderDataTableStructure() As DataTable
        Dim dtHistory As New DataTable
        With dtHistory
            .Columns.Clear()

            .Columns.Add("FromTransactionID", System.Type.GetType("System.Int32"))
            .Columns.Add("FromComputerID", System.Type.GetType("System.Int32"))
            .Columns.Add("ToTransactionID", System.Type.GetType("System.Int32"))
            .Columns.Add("ToComputerID", System.Type.GetType("System.Int32"))

            .Columns.Add("FromTableName", System.Type.GetType("System.String"))
            .Columns.Add("ToTableName", System.Type.GetType("System.String"))

            .Columns.Add("FromReceiptNo", System.Type.GetType("System.String"))
            .Columns.Add("ToReceiptNo", System.Type.GetType("System.String"))

            .Columns.Add("FromReceiptID", System.Type.GetType("System.Int32"))
            .Columns.Add("ToReceiptID", System.Type.GetType("System.Int32"))

            ' The insert routine takes this value as Integer, so a function id outside the Int16
            ' range fails when it is assigned to the row.
            .Columns.Add("FrontFunctionID", System.Type.GetType("System.Int16"))
            .Columns.Add("FrontFunctionName", System.Type.GetType("System.String"))
            .Columns.Add("OperationCode", System.Type.GetType("System.String"))
            .Columns.Add("MoveStaffCode", System.Type.GetType("System.String"))
            .Columns.Add("MoveStaffName", System.Type.GetType("System.String"))
            .Columns.Add("MoveComputerName", System.Type.GetType("System.String"))
            .Columns.Add("MoveDateTime", System.Type.GetType("System.String"))
            .Columns.Add("ProductName", System.Type.GetType("System.String"))
            .Columns.Add("OriginalAmount", System.Type.GetType("System.String"))
            .Columns.Add("MoveAmount", System.Type.GetType("System.String"))
            .Columns.Add("MoveFromReference", System.Type.GetType("System.String"))
            .Columns.Add("MoveToReference", System.Type.GetType("System.String"))
            .Columns.Add("HistoryNote", System.Type.GetType("System.String"))

        End With
        Return dtHistory
    End Function
    ''' <summary>
    ''' Appends one row to dtHistory, storing each argument in the column of the matching name.
    ''' Separator rows pass -1 for every id and "" for every string except moveDateTime.
    ''' </summary>
    Private Sub InsertDataIntoHistoryOrderDataTable(ByVal dtHistory As DataTable, _
                            ByVal fromTransID As Integer, ByVal fromComID As Integer, ByVal toTransID As Integer, ByVal toComID As Integer, _
                            ByVal fromTableName As String, ByVal toTableName As String, ByVal fromReceiptNo As String, ByVal toReceiptNo As String, _
                            ByVal fromReceiptID As Integer, ByVal toReceiptID As Integer, _
                            ByVal frontFunctionID As Integer, ByVal frontFunctionName As String, ByVal optCode As String, _
                            ByVal moveStaffCode As String, ByVal moveStaffName As String, ByVal moveDateTime As String, ByVal moveComputerName As String, _
                            ByVal productName As String, ByVal originalAmount As String, ByVal moveAmount As String, _
                            ByVal moveFromRef As String, ByVal moveToRef As String, ByVal historyNote As String _
                                )
        Dim drHist As DataRow = dtHistory.NewRow()
        drHist("OperationCode") = optCode
        drHist("FromTableName") = fromTableName
        drHist("ToTableName") = toTableName

        drHist("FromReceiptNo") = fromReceiptNo
        drHist("ToReceiptNo") = toReceiptNo

        drHist("FromReceiptID") = fromReceiptID
        drHist("ToReceiptID") = toReceiptID

        drHist("ProductName") = productName
        drHist("OriginalAmount") = originalAmount
        drHist("MoveAmount") = moveAmount
        drHist("MoveStaffCode") = moveStaffCode
        drHist("MoveStaffName") = moveStaffName
        drHist("MoveDateTime") = moveDateTime
        drHist("MoveComputerName") = moveComputerName
        drHist("MoveFromReference") = moveFromRef
        drHist("MoveToReference") = moveToRef

        drHist("FromTransactionID") = fromTransID
        drHist("FromComputerID") = fromComID
        drHist("ToTransactionID") = toTransID
        drHist("ToComputerID") = toComID
        drHist("FrontFunctionID") = frontFunctionID
        drHist("FrontFunctionName") = frontFunctionName
        drHist("HistoryNote") = historyNote
        dtHistory.Rows.Add(drHist)
    End Sub
    ''' <summary>
    ''' Reads columns by name, so dtHistRawData must contain every column used below. The order of
    ''' the output rows follows the order of the input rows.
    ''' </summary>
    Private Function CreateHistoryOrderReportDataTable(ByVal dtHistRawData As DataTable, ByVal displayLangID As Integer) As DataTable
        Dim dtHistOrderReport As DataTable = CreateHistoryOrderDataTableStructure()

        ' Starting from the day before the first row's date makes the first row always differ, so
        ' the report opens with a separator. For example, if the first row is on day D, this is
        ' D-1, and row 0 then inserts a header for D. With no rows the loop never runs and the
        ' result has only the schema.
        Dim dateBeforeNoNext As Date
        If dtHistRawData.Rows.Count > 0 Then
            Dim dtDateTime As Date = dtHistRawData.Rows(0).Item("MoveDateTime")
            dateBeforeNoNext = dtDateTime.Date.AddDays(-1) 'minus one day from first datetime
        End If
        Dim columnDesc As String = "Description"
        ' Language 2 switches to the Description_TH column, matched case-insensitively, but only
        ' if the raw table has one. Otherwise Description is still used.
        If displayLangID = 2 Then
            For iColNo As Integer = 0 To dtHistRawData.Columns.Count - 1
                If UCase(dtHistRawData.Columns.Item(iColNo).ColumnName) = "DESCRIPTION_TH" Then columnDesc = "Description_TH"
            Next
        End If


        For iRowNo As Integer = 0 To dtHistRawData.Rows.Count - 1
            Dim moveFromRef As String, fromReceiptNo As String, fromReceiptID As Integer
            Dim moveToRef As String, toReceiptNo As String, toReceiptID As Integer

            Dim dateTimeData As Date = dtHistRawData.Rows(iRowNo).Item("MoveDateTime")
            ' A separator is added whenever this row's date differs from the previous row's date.
            ' Rows on D, D, D+1 give a header for D, two rows, a header for D+1, and one row.
            ' Unsorted input can repeat a date header.
            If dateBeforeNoNext.Equals(dateTimeData.Date) = False Then
                dateBeforeNoNext = dateTimeData.Date
                Dim tmpString As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(dateBeforeNoNext, _
                                            clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
                ' The formatted date goes in the moveDateTime position, so the separator shows
                ' only the date in the MoveDateTime column.
                InsertDataIntoHistoryOrderDataTable(dtHistOrderReport, -1, -1, -1, -1, _
                                                    "", "", _
                                                    "", "", _
                                            -1, -1, _
                                            -1, "", "", _
                                            "", "", tmpString, "", _
                                            "", "", "", "", "", "")
            End If

            Dim tblName As String
            ' A null table name becomes "" so it can be held as a String.
            If Not IsDBNull(dtHistRawData.Rows(iRowNo).Item("TableName")) Then
                tblName = dtHistRawData.Rows(iRowNo).Item("TableName")
            Else
                tblName = ""
            End If
            Dim toTblName As String
            If Not IsDBNull(dtHistRawData.Rows(iRowNo).Item("ToTableName")) Then
                toTblName = dtHistRawData.Rows(iRowNo).Item("ToTableName")
            Else
                toTblName = ""
            End If

            ' FrontFunctionCode is read without a DBNull check and is stored as the row's
            ' OperationCode.
            Dim optCode As String = dtHistRawData.Rows(iRowNo).Item("FrontFunctionCode")
            Dim frontFunctionName As String
            If Not IsDBNull(dtHistRawData.Rows(iRowNo).Item(columnDesc)) Then
                frontFunctionName = dtHistRawData.Rows(iRowNo).Item(columnDesc)
            Else
                frontFunctionName = ""
            End If

            Dim productName As String, originalAmount As String, moveAmount As String
            ' Functions 10 and 13 show the product, its order amount and the moved amount.
            ' Functions 1, 6, 7, 27 and 28 show the product and order amount only. Every other
            ' function shows "-" with no amounts.
            Select Case dtHistRawData.Rows(iRowNo).Item("FrontFunctionID")
                Case 10, 13
                    productName = dtHistRawData.Rows(iRowNo).Item("ProductName")
                    originalAmount = Format(dtHistRawData.Rows(iRowNo).Item("OrderAmount"), clsUtilData.StringFormat_Amount)
                    moveAmount = Format(dtHistRawData.Rows(iRowNo).Item("MoveAmount"), clsUtilData.StringFormat_Amount)
                Case 6, 1, 27, 7, 28
                    productName = dtHistRawData.Rows(iRowNo).Item("ProductName")
                    originalAmount = Format(dtHistRawData.Rows(iRowNo).Item("OrderAmount"), clsUtilData.StringFormat_Amount)
                    moveAmount = ""
                Case Else
                    productName = "-"
                    originalAmount = ""
                    moveAmount = ""
            End Select


            ' A FromReceiptID of 0 means there is no receipt, so the source is shown as
            ' "(TransactionID/ComputerID)". For example, transaction 15 on computer 3 gives
            ' "(15/3)", and the receipt id is stored as -1.
            If dtHistRawData.Rows(iRowNo).Item("FromReceiptID") = 0 Then
                moveFromRef = "(" & dtHistRawData.Rows(iRowNo).Item("TransactionID") & "/" & dtHistRawData.Rows(iRowNo).Item("ComputerID") & ")"
                fromReceiptID = -1
                fromReceiptNo = ""
            Else
                ' A null header is written back into the caller's raw table as "". This changes
                ' the input table, so the string concatenation and GetReceiptHeader always get a
                ' String.
                If IsDBNull(dtHistRawData.Rows(iRowNo).Item("FromDocumentTypeHeader")) Then
                    dtHistRawData.Rows(iRowNo).Item("FromDocumentTypeHeader") = ""
                End If
                ' For example, header H and receipt 120 give "#H/120". The receipt number itself
                ' comes from GetReceiptHeader, using the receipt year, month and id.
                moveFromRef = "#" & dtHistRawData.Rows(iRowNo).Item("FromDocumentTypeHeader") & "/" & dtHistRawData.Rows(iRowNo).Item("FromReceiptID")
                fromReceiptID = dtHistRawData.Rows(iRowNo).Item("FromReceiptID")
                fromReceiptNo = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(dtHistRawData.Rows(iRowNo).Item("FromDocumentTypeHeader"), clsUtilData.POSResetReceiptType, _
                                    dtHistRawData.Rows(iRowNo).Item("FromReceiptYear"), dtHistRawData.Rows(iRowNo).Item("FromReceiptMonth"), _
                                    dtHistRawData.Rows(iRowNo).Item("FromReceiptID"))
            End If

            Select Case dtHistRawData.Rows(iRowNo).Item("FrontFunctionID")
                Case 1, 6, 7 'create with tableNo, create without table, split bill
                    moveToRef = "" : toReceiptID = -1 : toReceiptNo = ""
                Case Else
                    ' The destination follows the same rules as the source but uses the To*
                    ' columns. Functions 1, 6 and 7 leave the destination empty.
                    If dtHistRawData.Rows(iRowNo).Item("ToReceiptID") = 0 Then
                        moveToRef = "(" & dtHistRawData.Rows(iRowNo).Item("ToTransactionID") & "/" & dtHistRawData.Rows(iRowNo).Item("ToComputerID") & ")"
                        toReceiptID = -1 : toReceiptNo = ""
                    Else
                        If IsDBNull(dtHistRawData.Rows(iRowNo).Item("ToDocumentTypeHeader")) Then
                            dtHistRawData.Rows(iRowNo).Item("ToDocumentTypeHeader") = ""
                        End If
                        moveToRef = "#" & dtHistRawData.Rows(iRowNo).Item("ToDocumentTypeHeader") & "/" & dtHistRawData.Rows(iRowNo).Item("ToReceiptID")
                        toReceiptID = dtHistRawData.Rows(iRowNo).Item("ToReceiptID")
                        toReceiptNo = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(dtHistRawData.Rows(iRowNo).Item("ToDocumentTypeHeader"), clsUtilData.POSResetReceiptType, _
                                        dtHistRawData.Rows(iRowNo).Item("ToReceiptYear"), dtHistRawData.Rows(iRowNo).Item("ToReceiptMonth"), _
                                        dtHistRawData.Rows(iRowNo).Item("ToReceiptID"))
                    End If
            End Select

            ' Data rows keep only the time of day, because the date is already shown by the
            ' separator row above them.
            Dim moveTime As String = Format(dateTimeData, clsUtilData.StringFormat_Time)

            Dim moveStaffCode As String = dtHistRawData.Rows(iRowNo).Item("MoveStaffCode")
            ' The display name is the first and last name joined by one space.
            Dim moveStaffName As String = dtHistRawData.Rows(iRowNo).Item("MoveStaffFirstName") & " " & dtHistRawData.Rows(iRowNo).Item("MoveStaffLastName")
            Dim moveComputerName As String
            If Not IsDBNull(dtHistRawData.Rows(iRowNo).Item("ComputerName")) Then
                moveComputerName = dtHistRawData.Rows(iRowNo).Item("ComputerName")
            Else
                moveComputerName = ""
            End If

            Dim historyNote As String
            If Not IsDBNull(dtHistRawData.Rows(iRowNo).Item("HistoryNote")) Then
                ' Surrounding spaces are trimmed from the note.
                historyNote = Trim(dtHistRawData.Rows(iRowNo).Item("HistoryNote"))
            Else
                historyNote = ""
            End If
            ' Source ids come from TransactionID and ComputerID, and destination ids come from
            ' ToTransactionID and ToComputerID. These are copied raw even when the reference text
            ' shows a receipt instead.
            InsertDataIntoHistoryOrderDataTable(dtHistOrderReport, _
                                dtHistRawData.Rows(iRowNo).Item("TransactionID"), dtHistRawData.Rows(iRowNo).Item("ComputerID"), _
                                dtHistRawData.Rows(iRowNo).Item("ToTransactionID"), dtHistRawData.Rows(iRowNo).Item("ToComputerID"), _
                                tblName, toTblName, _
                                fromReceiptNo, toReceiptNo, _
                                fromReceiptID, toReceiptID, _
                                dtHistRawData.Rows(iRowNo).Item("FrontFunctionID"), frontFunctionName, optCode, _
                                moveStaffCode, moveStaffName, moveTime, moveComputerName, _
                                productName, originalAmount, moveAmount, _
                                moveFromRef, moveToRef, historyNote)
        Next

        Return dtHistOrderReport
    End Function
    ''' <summary>
    ''' Reads program property 74, with 0 as the default. Only 8 is kept and any other value becomes
    ''' 0, matching VIEWREPORT_FENMENIX and VIEWREPORT_DEFAULT.
    ''' </summary>
    Friend Function ReportFormForDisplay(clsVariable As ClassGlobalVariable) As Integer
        Dim reportVersion As Integer = pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 74, 0)
        Select Case reportVersion
            Case 8
            Case Else
                reportVersion = 0
        End Select
        Return reportVersion
    End Function
#End Region
End Module

''' <summary>
''' Holds the database utility, connection and staff record passed to the constructor, plus helper
''' objects built from them.
''' </summary>
Friend Class ClassGlobalVariable
    Friend reportDBUtil As POSMySQL.POSControl.CDBUtil
    Friend reportConn As MySql.Data.MySqlClient.MySqlConnection
    Friend reportStaff As POSTypeClass.Data_StaffDetail

    ''' <summary>
    ''' This flag is not set in the constructor, so it stays False until a caller assigns it.
    ''' </summary>
    Friend CanViewCurrentDate As Boolean

    Friend clsPrintReport As clsPrintFrontReport, clsReportSQL As FrontReportSQL, clsOrderDetailSQL As DisplayOrderSQL

    ''' <summary>
    ''' The print helper is built with no arguments. Both SQL helpers share the same dbUtil
    ''' instance, and neither is given objCnn.
    ''' </summary>
    Sub New(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
            ByVal reportStaffData As POSTypeClass.Data_StaffDetail)
        reportDBUtil = dbUtil
        reportConn = objCnn
        reportStaff = reportStaffData

        clsPrintReport = New clsPrintFrontReport
        clsReportSQL = New FrontReportSQL(reportDBUtil)
        clsOrderDetailSQL = New DisplayOrderSQL(reportDBUtil)
    End Sub

End Class
