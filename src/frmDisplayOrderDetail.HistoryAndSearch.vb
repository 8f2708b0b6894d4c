' Loads and shows completed bill transactions on this form: the search handler fills a result list
' for one sale date, and selecting a row stores its TransactionID and ComputerID in the form's
' fields and fills the header text boxes. DisplayOrderHistory then reads those two fields and
' fills two lists, the order movement history and the print history. The navigation buttons switch
' pages through MoveToDisplayPage. The order of calls matters: the stored IDs and
' dtSearchTransactionResult must be set by the search and select handlers before the history is
' loaded.
Imports POSDBSQLFront.POSUtilSQL
Imports pRoMiSeUtil.pRoMiSeUtil
Imports FrontUtil.clsUtilData
Imports FrontUtil.POSLanguageFunction
Imports POSTypeClass

Partial Friend Class frmDisplayOrderDetail
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills lvwOrderHistory and lvwPrintTransactionHistory for the transaction held in
    ''' _transactionID and _computerID. bolLoadOrderHistory is set to True only when the whole
    ''' method runs to its end; the early exit after repeated failures leaves it unset.
    ''' </summary>
    Private Sub DisplayOrderHistory()

        Dim dtOrderHistory As DataTable = New DataTable

        ' The history query is retried. Each failure adds one to intCount and writes the error
        ' through InsertErrorDetail. On the third failure intCount is 3, which is greater than 2,
        ' so the method returns before either list is cleared.
        Dim bolDataLoadCompleted As Boolean = False
        Dim intCount As Integer = 0

        Do While bolDataLoadCompleted = False
            Try
                dtOrderHistory = clsVariable.clsOrderDetailSQL.DisplayOrderHistory(clsVariable.reportConn, _transactionID, _computerID, POSMainProperty("FrontSystemType"), POSComputerID)


                bolDataLoadCompleted = True
            Catch ex As Exception
                intCount = intCount + 1
                Dim strError As String = "Error At FrontReport - DisplayOrderHistory For TransactionID = " _
                    & _transactionID & ", ComputerID = " & _computerID & ":" & ex.ToString
                InsertErrorDetail(clsVariable.reportDBUtil, clsVariable.reportConn, strError)
                If intCount > 2 Then
                    Exit Sub
                End If
            End Try

        Loop

        lvwOrderHistory.Items.Clear()

        Dim strProductName As String
        Dim strOrderAmount As String
        Dim strMoveAmount As String
        Dim strMoveTo As String
        Dim strMoveStaff As String
        Dim strTransaction As String
        Dim strTableName As String
        Dim strToTableName As String
        Dim objFrontFunctionID As Object


        ' intCount is reused here as the row index, which resets whatever count the retry loop
        ' left in it.
        For intCount = 0 To dtOrderHistory.Rows.Count - 1

            ' A DBNull TableName or ToTableName becomes an empty string, so every row gets the
            ' same number of columns.
            If IsDBNull(dtOrderHistory.Rows(intCount)("TableName")) = False Then
                strTableName = dtOrderHistory.Rows(intCount)("TableName")
            Else
                strTableName = ""
            End If

            If IsDBNull(dtOrderHistory.Rows(intCount)("ToTableName")) = False Then
                strToTableName = dtOrderHistory.Rows(intCount)("ToTableName")
            Else
                strToTableName = ""
            End If




            ' FrontFunctionID decides which product columns are filled. IDs 10 and 13 show
            ' product, order amount and move amount. IDs 1, 6 and 7, and IDs 14, 15, 16 and 18,
            ' show product and order amount with an empty move amount. Any other ID leaves all
            ' three columns empty.
            objFrontFunctionID = dtOrderHistory.Rows(intCount)("FrontFunctionID")

            If (objFrontFunctionID = 10 OrElse objFrontFunctionID = 13) = True Then
                strProductName = dtOrderHistory.Rows(intCount)("ProductName")
                strOrderAmount = Format(dtOrderHistory.Rows(intCount)("OrderAmount"), StringFormat_Amount)
                strMoveAmount = Format(dtOrderHistory.Rows(intCount)("MoveAmount"), StringFormat_Amount)
            Else
                'ไม่มีการตัดสต๊อก
                If (objFrontFunctionID = 1 OrElse objFrontFunctionID = 6 OrElse objFrontFunctionID = 7) = True Then
                    strProductName = dtOrderHistory.Rows(intCount)("ProductName")
                    strOrderAmount = Format(dtOrderHistory.Rows(intCount)("OrderAmount"), StringFormat_Amount)
                    strMoveAmount = ""
                Else
                    If (objFrontFunctionID = 14 OrElse objFrontFunctionID = 18 OrElse objFrontFunctionID = 16 OrElse objFrontFunctionID = 18 OrElse objFrontFunctionID = 15) = True Then
                        strProductName = dtOrderHistory.Rows(intCount)("ProductName")
                        strOrderAmount = Format(dtOrderHistory.Rows(intCount)("OrderAmount"), StringFormat_Amount)
                        strMoveAmount = ""
                    Else
                        strProductName = ""
                        strOrderAmount = ""
                        strMoveAmount = ""
                    End If
                End If
            End If


            ' The source column shows "(TransactionID/ComputerID)" when FromReceiptID is 0.
            ' Otherwise it shows "#", then the document header, then "/", then the receipt number.
            ' For example, header "INV" and receipt 15 give "#INV/15", and a DBNull header gives
            ' "#/15".
            If dtOrderHistory.Rows(intCount)("FromReceiptID") = 0 Then
                strMoveTo = "(" & dtOrderHistory.Rows(intCount)("TransactionID") _
                    & "/" & dtOrderHistory.Rows(intCount)("ComputerID") & ")"
            Else
                If IsDBNull(dtOrderHistory.Rows(intCount)("FromDocumentTypeHeader")) = False Then
                    strMoveTo = "#" & dtOrderHistory.Rows(intCount)("FromDocumentTypeHeader")
                Else
                    strMoveTo = "#"
                End If
                strMoveTo = strMoveTo & "/" & dtOrderHistory.Rows(intCount)("FromReceiptID")

            End If

            ' The destination column is built from the To fields with the same rules as the source
            ' column. It is left empty for function IDs 1, 6 and 7.
            Select Case dtOrderHistory.Rows(intCount)("FrontFunctionID")
                Case 1, 6, 7
                    strTransaction = ""
                Case Else
                    If dtOrderHistory.Rows(intCount)("ToReceiptID") = 0 Then
                        strTransaction = "(" & dtOrderHistory.Rows(intCount)("ToTransactionID") _
                            & "/" & dtOrderHistory.Rows(intCount)("ToComputerID") & ")"
                    Else
                        If IsDBNull(dtOrderHistory.Rows(intCount)("ToDocumentTypeHeader")) = False Then
                            strTransaction = "#" & dtOrderHistory.Rows(intCount)("ToDocumentTypeHeader")
                        Else
                            strTransaction = "#"
                        End If

                        strTransaction = strTransaction & "/" & dtOrderHistory.Rows(intCount)("ToReceiptID")
                    End If
            End Select

            strMoveStaff = dtOrderHistory.Rows(intCount)("MoveStaffFirstName") & "  " _
                    & dtOrderHistory.Rows(intCount)("MoveStaffLastName")


            ' A new ListViewItem already has an empty first subitem, its Text. The added subitems
            ' therefore start at the second column, and the first column of this list stays blank.
            Dim lv As New ListViewItem

            lv.SubItems.Add(dtOrderHistory.Rows(intCount)("FrontFunctionCode"))
            lv.SubItems.Add(strTableName)
            lv.SubItems.Add(strToTableName)
            lv.SubItems.Add(strProductName)
            lv.SubItems.Add(strOrderAmount)
            lv.SubItems.Add(strMoveAmount)
            lv.SubItems.Add(strMoveStaff)

            ' A DBNull MoveDateTime gives an empty cell instead of a formatted date. This keeps
            ' the later columns in their places.
            If IsDBNull(dtOrderHistory.Rows(intCount)("MoveDateTime")) = False Then

                lv.SubItems.Add(FormatDateTimeForDisplay(dtOrderHistory.Rows(intCount)("MoveDateTime"), StringFormat_DateTime, CurrentCultureString))

            Else
                lv.SubItems.Add("")
            End If

            lv.SubItems.Add(strMoveTo)
            lv.SubItems.Add(strTransaction)

            If IsDBNull(dtOrderHistory.Rows(intCount)("HistoryNote")) = False Then
                lv.SubItems.Add(dtOrderHistory.Rows(intCount)("HistoryNote"))
            Else
                lv.SubItems.Add("")
            End If

            lvwOrderHistory.Items.Add(lv)
        Next

        ''''''''''''''''''''''''''''''''''''''''''''''Display Print Bill Detail History'''''''''''''''''''''''''''''''''
        dtOrderHistory = clsVariable.clsOrderDetailSQL.DisplayPrintBillDetailHisotry(clsVariable.reportConn, _transactionID, _computerID)
        lvwPrintTransactionHistory.Items.Clear()

        ' strStaffName is reused in turn for the print time, the staff name, the computer name and
        ' the note. Each value is added as a subitem before the variable is overwritten.
        Dim strStaffName As String

        For intCount = 0 To dtOrderHistory.Rows.Count - 1
            Dim lvPrint As New ListViewItem
            lvPrint.SubItems.Add(dtOrderHistory.Rows(intCount)("FrontFunctionCode"))

            If IsDBNull(dtOrderHistory.Rows(intCount)("PrintDateTime")) = False Then
                strStaffName = FormatDateTimeForDisplay(dtOrderHistory.Rows(intCount)("PrintDateTime"), StringFormat_DateTime, CurrentCultureString)
            Else
                strStaffName = ""
            End If

            lvPrint.SubItems.Add(strStaffName)

            ' The staff name starts empty and is joined with two spaces. Trim removes the leading
            ' spaces when only the last name exists, and trailing spaces when only the first name
            ' exists.
            strStaffName = ""
            If IsDBNull(dtOrderHistory.Rows(intCount)("StaffFirstName")) = False Then
                strStaffName = dtOrderHistory.Rows(intCount)("StaffFirstName")
            End If

            If IsDBNull(dtOrderHistory.Rows(intCount)("StaffLastName")) = False Then
                strStaffName = strStaffName & "  " & dtOrderHistory.Rows(intCount)("StaffLastName")
            End If

            lvPrint.SubItems.Add(Trim(strStaffName))

            If IsDBNull(dtOrderHistory.Rows(intCount)("ComputerName")) = False Then
                strStaffName = dtOrderHistory.Rows(intCount)("ComputerName")
            Else
                strStaffName = ""
            End If

            lvPrint.SubItems.Add(strStaffName)

            If IsDBNull(dtOrderHistory.Rows(intCount)("HistoryNote")) = False Then
                strStaffName = dtOrderHistory.Rows(intCount)("HistoryNote")
            Else
                strStaffName = ""
            End If

            lvPrint.SubItems.Add(strStaffName)

            lvwPrintTransactionHistory.Items.Add(lvPrint)
        Next
        bolLoadOrderHistory = True

    End Sub


    Private Sub xcmdOpCodeDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdOpCodeDescription.Click

        ' The three True arguments are passed straight to the frmOperationCodeDescription
        ' constructor. The form is opened with Show, so it is modeless and this form stays usable.
        Dim frmOrderCode As New frmOperationCodeDescription(clsVariable, True, True, True)
        frmOrderCode.Show()
    End Sub

    ''' <summary>
    ''' The page buttons only switch the visible page through MoveToDisplayPage. They do not reload
    ''' any data here.
    ''' </summary>
    Private Sub xcmdBackToSearchTransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdBackToSearchTransaction.Click

        MoveToDisplayPage(DisplayPage.SearchCompleteTransaction)
    End Sub

    Private Sub xcmdDisplayOrderHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdDisplayOrderHistory.Click

        MoveToDisplayPage(DisplayPage.DisplayOrderHistory)
    End Sub

    Private Sub xcmdDisplayOrderDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdDisplayOrderDetail.Click

        MoveToDisplayPage(DisplayPage.DisplayOrderDetail)
    End Sub

    Private Sub xcmdDisplaySpaOrderDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdDisplaySpaOrderDetail.Click

        MoveToDisplayPage(DisplayPage.DisplaySpaOrderDetail)
    End Sub


    ''' <summary>
    ''' Runs the transaction search for the date picked in dtpSaleDate, formatted for MySQL, and for
    ''' the current shop and computer. xcmdSelectBill is disabled first and enabled again only after
    ''' rows are listed. An empty result therefore leaves it disabled.
    ''' </summary>
    Private Sub xcmdSearchTransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSearchTransaction.Click
        xcmdSelectBill.Enabled = False
        dtSearchTransactionResult = clsVariable.clsOrderDetailSQL.SearchListOfOrderTransaction(clsVariable.reportConn, FormatDateForMySQL(dtpSaleDate.Value), POSShopID, POSMainProperty("FrontSystemType"), POSComputerID)

        ' Both lists are cleared before the row check, so an empty search also removes the
        ' previous results and bill detail.
        lvwSearchTransactionResult.Items.Clear()
        lvwShowBillDetail.Items.Clear()

        ' With no rows, the detail, spa detail, history and summary buttons are disabled. This
        ' stops them from being used with a transaction from an earlier search.
        If dtSearchTransactionResult.Rows.Count = 0 Then
            xcmdDisplayOrderDetail.Enabled = False
            xcmdDisplaySpaOrderDetail.Enabled = False
            xcmdDisplayOrderHistory.Enabled = False
            xcmdDisplaySummaryOrder.Enabled = False
            Exit Sub
        End If

        Dim strReceiptID As String 'เลขเอกสาร
        Dim lv As ListViewItem

        ' Items are added in the same order as the rows of dtSearchTransactionResult.
        ' xcmdSelectBill_Click relies on this to map a selected item's Index back to its data row.
        For intCount As Integer = 0 To dtSearchTransactionResult.Rows.Count - 1

            lv = New ListViewItem


            ' The first column is a 1-based row number, for example "1." for row 0.
            lv.Text = CStr(intCount + 1) & "."

            If IsDBNull(dtSearchTransactionResult.Rows(intCount)("DocumentTypeHeader")) = True Then
                strReceiptID = ""
            Else
                strReceiptID = dtSearchTransactionResult.Rows(intCount)("DocumentTypeHeader")
            End If

            ' GetReceiptHeader builds the shown receipt number from the document header,
            ' POSResetReceiptType, the receipt year and month, and the ReceiptID. A DBNull header
            ' is passed as an empty string.
            strReceiptID = GetReceiptHeader(strReceiptID, POSResetReceiptType, dtSearchTransactionResult.Rows(intCount)("ReceiptYear"), dtSearchTransactionResult.Rows(intCount)("ReceiptMonth"), dtSearchTransactionResult.Rows(intCount)("ReceiptID"))

            lv.SubItems.Add(strReceiptID)


            ' Column 2 is the paid time and column 3 is the paid staff name. xcmdSelectBill_Click
            ' reads the name back from SubItems(3), so this column order must be kept.
            If IsDBNull(dtSearchTransactionResult.Rows(intCount)("PaidTime")) = False Then
                lv.SubItems.Add(Format(dtSearchTransactionResult.Rows(intCount)("PaidTime"), StringFormat_Time))
            Else
                lv.SubItems.Add("")
            End If

            'เก็บชื่อ - นามสกุลของพนักงาน
            strReceiptID = ""
            If IsDBNull(dtSearchTransactionResult.Rows(intCount)("PaidStaffFirstName")) = False Then
                strReceiptID = dtSearchTransactionResult.Rows(intCount)("PaidStaffFirstName")
            End If
            If IsDBNull(dtSearchTransactionResult.Rows(intCount)("PaidStaffLastName")) = False Then
                strReceiptID = strReceiptID & "  " & dtSearchTransactionResult.Rows(intCount)("PaidStaffLastName")
            End If

            lv.SubItems.Add(Trim(strReceiptID))

            'เก็บรายละเอียด table จะในห้องอาหาร , spa คือ โต๊ะฝากนวด , vip คือ ชื่อเสื้อ
            Select Case POSCurrentInterface
                Case ShopType.General
                    lv.SubItems.Add("")
                Case ShopType.Restaurant
                    If IsDBNull(dtSearchTransactionResult.Rows(intCount)("TableName")) = False Then
                        lv.SubItems.Add(dtSearchTransactionResult.Rows(intCount)("TableName"))
                    Else
                        lv.SubItems.Add("")
                    End If
                Case ShopType.VIP
                    If IsDBNull(dtSearchTransactionResult.Rows(intCount)("TransactionName")) = False Then
                        lv.SubItems.Add(dtSearchTransactionResult.Rows(intCount)("TransactionName"))
                    Else
                        lv.SubItems.Add("")
                    End If
            End Select


            lvwSearchTransactionResult.Items.Add(lv)
        Next

        xcmdSelectBill.Enabled = True

    End Sub

    ''' <summary>
    ''' A double-click on a result runs the same code as the select button.
    ''' </summary>
    Private Sub lvwSearchTransactionResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSearchTransactionResult.DoubleClick
        xcmdSelectBill.PerformClick()
    End Sub

    ''' <summary>
    ''' Nothing happens when no row is selected. Otherwise the first selected item's Index chooses
    ''' the data row, so this handler depends on the list and dtSearchTransactionResult keeping the
    ''' same order.
    ''' </summary>
    Private Sub xcmdSelectBill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSelectBill.Click

        If lvwSearchTransactionResult.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim intIndex As Integer = lvwSearchTransactionResult.SelectedItems(0).Index

        ' These fields identify the chosen transaction. DisplayOrderHistory and the detail display
        ' read them later.
        _transactionID = dtSearchTransactionResult.Rows(intIndex)("TransactionID")
        _computerID = dtSearchTransactionResult.Rows(intIndex)("ComputerID")
        _transactionDocType = dtSearchTransactionResult.Rows(intIndex)("DocType")

        If IsDBNull(dtSearchTransactionResult.Rows(intIndex)("TableName")) = False Then
            _tableName = dtSearchTransactionResult.Rows(intIndex)("TableName")
        Else
            _tableName = ""
        End If

        If IsDBNull(dtSearchTransactionResult.Rows(intIndex)("TransactionName")) = False Then
            txtCustomerName.Text = dtSearchTransactionResult.Rows(intIndex)("TransactionName")
        Else
            txtCustomerName.Text = ""
        End If


        If IsDBNull(dtSearchTransactionResult.Rows(intIndex)("OpenTime")) = False Then
            txtOpenTime.Text = FormatDateTimeForDisplay(dtSearchTransactionResult.Rows(intIndex)("OpenTime"), StringFormat_DateTime, CurrentCultureString)
        Else
            txtOpenTime.Text = ""
        End If

        Dim dtStaffDetail As DataTable
        ' An OpenStaffID of 0 skips the staff lookup and leaves the box empty. A lookup that
        ' returns no rows also leaves it empty.
        If dtSearchTransactionResult.Rows(intIndex)("OpenStaffID") <> 0 Then
            dtStaffDetail = clsVariable.clsOrderDetailSQL.GetStaffDetail(clsVariable.reportConn, dtSearchTransactionResult.Rows(intIndex)("OpenStaffID"))
            If dtStaffDetail.Rows.Count <> 0 Then
                txtOpenStaff.Text = dtStaffDetail.Rows(0)("StaffFirstName") & "  " & dtStaffDetail.Rows(0)("StaffLastName")
            Else
                txtOpenStaff.Text = ""
            End If
        Else
            txtOpenStaff.Text = ""
        End If

        ' The paid staff name is taken from the list cell, not the data row, so it matches the
        ' trimmed name shown in the search results.
        txtPaidStaff.Text = lvwSearchTransactionResult.SelectedItems(0).SubItems(3).Text

        If IsDBNull(dtSearchTransactionResult.Rows(intIndex)("PaidTime")) = False Then
            txtPaidTime.Text = FormatDateTimeForDisplay(dtSearchTransactionResult.Rows(intIndex)("PaidTime"), StringFormat_DateTime, CurrentCultureString)
        Else
            txtPaidTime.Text = ""
        End If

        ' The group box title is the language text for id 36, 74, followed by the receipt number
        ' from column 1 of the selected item.
        grbTransactionDetail.Text = GetLanguageText(36, 74, "รายละเอียดใบเสร็จ ") _
            & lvwSearchTransactionResult.SelectedItems(0).SubItems(1).Text

        ' The bill detail is shown first. Then ResetAllLoadDataVariable is called and the four
        ' page buttons are enabled, now that a transaction has been chosen.
        DisplayTransactionOrderDetailForCompleteTransaction()

        ResetAllLoadDataVariable()
        xcmdDisplayOrderDetail.Enabled = True
        xcmdDisplaySpaOrderDetail.Enabled = True
        xcmdDisplayOrderHistory.Enabled = True
        xcmdDisplaySummaryOrder.Enabled = True

    End Sub

End Class
