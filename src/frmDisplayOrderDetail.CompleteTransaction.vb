' Shows a completed transaction in three list views: the bill lines, the payments and a summary of
' orders. DisplayTransactionOrderDetailForCompleteTransaction reads discounted order rows and adds
' one coloured row per item. It then adds footer rows for promotion, service charge and VAT, fills
' the total box, and finally lists the payments from a second query. The summary page loads
' through DisplaySummaryOrder, sorted by name or by order time, and the button for the current
' mode is highlighted. All queries are keyed by the shared _transactionID and _computerID fields.
Imports POSDBSQLFront.POSUtilSQL
Imports FrontUtil.clsUtilData
Imports POSTypeClass
Imports POSFrontReport.DisplayOrderDetailModule
Imports FrontUtil.POSLanguageFunction

Partial Friend Class frmDisplayOrderDetail
    Inherits System.Windows.Forms.Form

#Region "Enum"

    ''' <summary>
    ''' Page indexes passed to MoveToDisplayPage; the summary button here passes
    ''' DisplaySummaryOrder.
    ''' </summary>
    Private Enum DisplayPage As Integer
        SearchCompleteTransaction = 0
        DisplayOrderDetail = 1
        DisplaySpaOrderDetail = 2
        DisplayOrderHistory = 3
        DisplaySummaryOrder = 4
    End Enum

#End Region

#Region "Field"

#End Region

#Region "Display Complete Transaction method"

    ''' <summary>
    ''' Fills lvwShowBillDetail, txtBillTotalPrice and lvwShowPayDetail for the current transaction,
    ''' in that order.
    ''' </summary>
    Private Sub DisplayTransactionOrderDetailForCompleteTransaction()
        Dim dt As New DataTable

        ' Tries the query up to three times; each failure is logged through InsertErrorDetail with
        ' the transaction and computer IDs. After the third failure errorLoop is 3, the method
        ' exits, and the lists keep whatever they showed before.
        Dim complete As Boolean = False
        Dim errorLoop As Integer = 0
        Do Until complete = True
            Try
                dt = clsVariable.clsOrderDetailSQL.DisplayOrderDiscountDetailOfPaidTransaction(clsVariable.reportConn, _transactionID, _computerID)
                complete = True
            Catch ex As Exception
                errorLoop += 1
                Dim strError As String
                strError = "Error At FrontReport - DisplayTransactionOrderDetailForCompleteTransaction For TransactionID = " & _transactionID & ", ComputerID = " & _computerID & ":" & ex.ToString
                InsertErrorDetail(clsVariable.reportDBUtil, clsVariable.reportConn, strError)
                If errorLoop > 2 Then Exit Sub 'Error More than 2 Exit Method
            End Try
        Loop
        ' Cleared only after a successful read, so a failed load leaves the old bill visible.
        lvwShowBillDetail.Items.Clear()

        ' No rows clears the total box and the payment list and stops early, so every later
        ' dt.Rows(0) read has a row to read from.
        If dt.Rows.Count = 0 Then
            txtBillTotalPrice.Text = ""
            lvwShowPayDetail.Items.Clear()
            Exit Sub
        End If

        Dim amount As String

        Dim productName As String
        Dim pricePerUnit As String
        Dim totalPrice As String
        Dim vatText As String
        Dim totalPromotion As Decimal
        Dim totalAmount As Decimal
        Dim intLoop As Integer

        For intLoop = 0 To dt.Rows.Count - 1
            ' Adds a language-text suffix to the product name for VAT types 0 and 2; any other
            ' type gets no suffix.
            Select Case dt.Rows(intLoop).Item("VATType")
                Case 0 'Include VAT
                    vatText = GetLanguageText(36, 75, "(n)")
                Case 1 'No VAT
                    vatText = ""
                Case 2 'Exclude VAT
                    vatText = GetLanguageText(36, 76, "(ex)")
                Case Else
                    vatText = ""
            End Select
            productName = dt.Rows(intLoop).Item("ProductName") & vatText
            amount = Format(dt.Rows(intLoop).Item("Amount"), StringFormat_Amount)
            pricePerUnit = Format(dt.Rows(intLoop).Item("PricePerUnit"), StringFormat_Price)
            totalPrice = Format(dt.Rows(intLoop).Item("TotalPrice"), StringFormat_Price)

            ' Statuses 3 and 4 are drawn red and statuses 1 and 5 black; any other status is blue.
            ' Only 1 and 5 add to the running totals: TotalPrice goes into totalPromotion and
            ' SalePrice into totalAmount.
            Select Case dt.Rows(intLoop).Item("OrderStatusID")
                Case 3, 4
                    InsertOrderDetailIntoBillDetailListview(productName, amount, pricePerUnit, totalPrice, dt.Rows(intLoop).Item("OrderDetailID"), Color.Red)
                Case 1, 5
                    InsertOrderDetailIntoBillDetailListview(productName, amount, pricePerUnit, totalPrice, dt.Rows(intLoop).Item("OrderDetailID"), Color.Black)
                    totalPromotion += dt.Rows(intLoop).Item("TotalPrice")
                    totalAmount += dt.Rows(intLoop).Item("SalePrice")
                Case Else
                    InsertOrderDetailIntoBillDetailListview(productName, amount, pricePerUnit, totalPrice, dt.Rows(intLoop).Item("OrderDetailID"), Color.Blue)
            End Select
        Next intLoop

        ' Blank separator row before the footer lines; -1 as the ID marks rows that are not order
        ' items.
        InsertOrderDetailIntoBillDetailListview("", "", "", "", -1, Color.Black)
        ' totalPromotion becomes the gap between listed and sale prices plus the bill-level
        ' discount. For example, TotalPrice sum 500, SalePrice sum 450 and OtherAmountDiscount 20
        ' give a promotion of 70 and an amount of 430. The promotion row appears only when the
        ' result is above zero.
        totalPromotion = totalPromotion - totalAmount + dt.Rows(0).Item("OtherAmountDiscount")
        totalAmount = totalAmount - dt.Rows(0).Item("OtherAmountDiscount")
        If totalPromotion > 0 Then
            productName = GetLanguageText(36, 77, "Promotion & Discount :")

            totalPrice = Format(totalPromotion, StringFormat_Price)
            InsertOrderDetailIntoBillDetailListview(productName, "", "", totalPrice, -1, Color.Black)
        End If

        Dim vat As Decimal
        Dim ServiceCharge As String

        ' When PrintVATInReceipt is 1 and DisplayReceiptVATableType is 2, the service charge row
        ' shows the charge alone, because its VAT is moved to the VAT row below. In every other
        ' setting the row shows the charge plus its VAT.
        If dt.Rows(0).Item("ServiceCharge") > 0 Then
            ServiceCharge = GetLanguageText(36, 78, "Service charge") & " " & Format(dt.Rows(0).Item("ServiceChargePercent"), StringFormat_Percent) & "%"
            If POSShopProperty("PrintVATInReceipt") = 1 Then
                If POSShopProperty("DisplayReceiptVATableType") = 2 Then
                    vat = dt.Rows(0).Item("ServiceCharge")
                Else
                    vat = dt.Rows(0).Item("ServiceCharge") + dt.Rows(0).Item("ServiceChargeVAT")
                End If
            Else
                vat = dt.Rows(0).Item("ServiceCharge") + dt.Rows(0).Item("ServiceChargeVAT")
            End If

            InsertOrderDetailIntoBillDetailListview(ServiceCharge, "", "", Format(vat, StringFormat_Price), -1, Color.Black)
        End If

        ' The VAT line is shown when TransactionExcludeVAT is above zero, or when display type 2
        ' moves a service charge VAT above zero onto it.
        If dt.Rows(0).Item("TransactionExcludeVAT") > 0 OrElse (POSShopProperty("PrintVATInReceipt") = 1 AndAlso POSShopProperty("DisplayReceiptVATableType") = 2 AndAlso dt.Rows(0).Item("ServiceChargeVAT") > 0) Then
            ' Same setting split as the service charge row. Type 2 labels the row "VAT" and adds
            ' the service charge VAT to the exclude VAT. Otherwise the row is "Exclude VAT" and
            ' shows that amount alone.
            If POSShopProperty("PrintVATInReceipt") = 1 Then
                If POSShopProperty("DisplayReceiptVATableType") = 2 Then
                    ServiceCharge = GetLanguageText(36, 79, "VAT")
                    vat = dt.Rows(0).Item("ServiceChargeVAT") + dt.Rows(0).Item("TransactionExcludeVAT")
                Else
                    ServiceCharge = GetLanguageText(36, 80, "Exclude VAT")
                    vat = dt.Rows(0).Item("TransactionExcludeVAT")
                End If
            Else
                ServiceCharge = GetLanguageText(36, 80, "Exclude VAT")
                vat = dt.Rows(0).Item("TransactionExcludeVAT")
            End If
            InsertOrderDetailIntoBillDetailListview(ServiceCharge, "", "", Format(vat, StringFormat_Price), -1, Color.Black)
        End If

        ' The total always adds the service charge, its VAT and the exclude VAT, whatever the
        ' display split above. For example, 430 + 40 + 2.80 + 30 gives 502.80.
        totalAmount += dt.Rows(0).Item("ServiceCharge") + dt.Rows(0).Item("ServiceChargeVAT") + dt.Rows(0).Item("TransactionExcludeVAT")
        txtBillTotalPrice.Text = Format(totalAmount, StringFormat_Price)

        ' Second query, made without the retry loop, so an exception here leaves the method with
        ' the bill already filled.
        dt = clsVariable.clsOrderDetailSQL.DisplayPayDetail(clsVariable.reportConn, _transactionID, _computerID)
        lvwShowPayDetail.Items.Clear()
        For intLoop = 0 To dt.Rows.Count - 1
            Dim payText As String
            Dim payType As Object
            ' The item's Text column stays empty; the label and amount go into sub-items 1 and 2.
            Dim lvi As New System.Windows.Forms.ListViewItem
            payType = dt.Rows(intLoop).Item("PayTypeID")
            ' Each known pay type gets a language label. Detail from the row is appended when it
            ' is not DBNull: card number, cheque number or payer name.
            If payType = EnumPayType.Cash Then
                payText = GetLanguageText(36, 81, "เงินสด")
            ElseIf payType = EnumPayType.CreditCard Then
                payText = GetLanguageText(36, 82, "บัตรเครดิต")
                If Not IsDBNull(dt.Rows(intLoop).Item("CreditCardNo")) Then payText = payText & " " & dt.Rows(intLoop).Item("CreditCardNo")
            ElseIf payType = EnumPayType.Cheque Then
                payText = GetLanguageText(36, 83, "Cheque")
                If Not IsDBNull(dt.Rows(intLoop).Item("ChequeNumber")) Then payText = payText & " " & dt.Rows(intLoop).Item("ChequeNumber")
            ElseIf payType = EnumPayType.Credit Then
                payText = GetLanguageText(36, 84, "เงินเชื่อ")
                If Not IsDBNull(dt.Rows(intLoop).Item("PaidByName")) Then payText = payText & " " & dt.Rows(intLoop).Item("PaidByName")
            ElseIf payType = EnumPayType.Coupon Then
                payText = GetLanguageText(36, 85, "คูปองเงินสด")
                If Not IsDBNull(dt.Rows(intLoop).Item("PaidByName")) Then payText = payText & " " & dt.Rows(intLoop).Item("PaidByName")
            ElseIf payType = EnumPayType.Prepaid Then
                payText = GetLanguageText(36, 86, "Prepaid")
                If Not IsDBNull(dt.Rows(intLoop).Item("PaidByName")) Then payText = payText & " " & dt.Rows(intLoop).Item("PaidByName")
            ElseIf payType = EnumPayType.Smartcard Then
                payText = GetLanguageText(36, 87, "Smartcard")
                If Not IsDBNull(dt.Rows(intLoop).Item("PaidByName")) Then payText = payText & " " & dt.Rows(intLoop).Item("PaidByName")
            ElseIf payType = EnumPayType.Redeem Then
                payText = GetLanguageText(36, 88, "Redeem")
                If Not IsDBNull(dt.Rows(intLoop).Item("PaidByName")) Then payText = payText & " " & dt.Rows(intLoop).Item("PaidByName")
            Else
                ' Any other pay type uses DisplayName, falling back to PayTypeCode, followed by
                ' the payer name when it is present.
                If Not IsDBNull(dt.Rows(intLoop).Item("DisplayName")) Then payText = dt.Rows(intLoop).Item("DisplayName") Else payText = dt.Rows(intLoop).Item("PayTypeCode")
                If Not IsDBNull(dt.Rows(intLoop).Item("PaidByName")) Then payText = payText & " " & dt.Rows(intLoop).Item("PaidByName")
            End If
            lvi.SubItems.Add(payText)
            lvi.SubItems.Add(Format(dt.Rows(intLoop).Item("Amount"), StringFormat_Amount))

            lvwShowPayDetail.Items.Add(lvi)
        Next intLoop

    End Sub

    ''' <summary>
    ''' Builds one bill row with an empty Text column, then product, amount, unit price, total and
    ''' the order detail ID as sub-items. Footer and separator rows pass -1 as the ID.
    ''' </summary>
    Private Sub InsertOrderDetailIntoBillDetailListview(ByVal productName As String, ByVal amount As String, ByVal pricePerUnit As String, ByVal totalPrice As String, ByVal orderID As Integer, ByVal foreColor As Color)
        Dim lvi As New System.Windows.Forms.ListViewItem

        lvi.SubItems.Add(productName)
        lvi.SubItems.Add(amount)
        lvi.SubItems.Add(pricePerUnit)
        lvi.SubItems.Add(totalPrice)

        lvi.SubItems.Add(orderID)

        lvi.ForeColor = foreColor

        lvwShowBillDetail.Items.Add(lvi)
    End Sub

    ''' <summary>
    ''' Builds one summary row with splitNo in the Text column. The icon depends on status: 1 and 5
    ''' use image 0, 3 and 4 use image 1, and 2, 6, 7 and 8 show none. Any other status keeps the
    ''' item's default ImageIndex.
    ''' </summary>
    Private Sub InsertOrderDetailIntoSummaryOrderListview(ByVal splitNo As String, ByVal productName As String, ByVal amount As String, ByVal pricePerUnit As String, ByVal totalPrice As String, ByVal orderTime As String, ByVal orderStatus As Integer, ByVal foreColor As Color)
        Dim lwh As New System.Windows.Forms.ListViewItem

        lwh.Text = splitNo
        lwh.SubItems.Add(productName)
        lwh.SubItems.Add(amount)
        lwh.SubItems.Add(pricePerUnit)
        lwh.SubItems.Add(totalPrice)
        lwh.SubItems.Add(orderTime)

        lwh.ForeColor = foreColor

        Select Case orderStatus
            Case 1, 5
                lwh.ImageIndex = 0
            Case 2, 6, 7, 8
                lwh.ImageIndex = -1
            Case 3, 4
                lwh.ImageIndex = 1
        End Select
        lvwViewSummaryOrder.Items.Add(lwh)
    End Sub

    ''' <summary>
    ''' Reloads the summary list for the given sort mode, using _FromFrontTable as well as the
    ''' transaction keys, and highlights the matching button before clearing and refilling the list.
    ''' </summary>
    Private Sub DisplaySummaryOrder(ByVal displayBy As DisplaySummaryOrderBy)
        Dim orderSumList As List(Of Data_DisplayOrderSummary) = GetSummaryOrderList(clsVariable, _transactionID, _computerID, _FromFrontTable, displayBy)

        Select Case displayBy
            Case DisplaySummaryOrderBy.ByOrderName
                SetViewSummaryButtonColor(True, False)
            Case DisplaySummaryOrderBy.ByOrderTime
                SetViewSummaryButtonColor(False, True)
        End Select
        lvwViewSummaryOrder.Items.Clear()
        For Each orderSum As Data_DisplayOrderSummary In orderSumList
            Dim splitNo As String = ""
            Dim isPriVersion As Boolean
            ' A product set row with a zero amount shows only its name, with the quantity, price,
            ' total and time columns left blank.
            If orderSum.iProductSetType = EnumProductType.ProductSet AndAlso orderSum.fAmount = 0 Then
                isPriVersion = True
            Else
                isPriVersion = False
            End If

            If Not isPriVersion Then
                Dim QTY, PRICE, TOTAL, orderTime As String

                QTY = Format(orderSum.fAmount, StringFormat_Amount)
                PRICE = Format(orderSum.fPricePerUnit, StringFormat_Price)
                TOTAL = Format(orderSum.fTotalPrice, StringFormat_Price)
                ' Times are shown only in by-time mode. An unset dOrderTime (equal to Nothing)
                ' gives an empty cell instead of a formatted default date.
                If displayBy = DisplaySummaryOrderBy.ByOrderTime Then
                    If orderSum.dOrderTime = Nothing Then
                        orderTime = ""
                    Else
                        orderTime = Format(orderSum.dOrderTime, StringFormat_Time)
                    End If
                Else
                    orderTime = ""
                End If
                InsertOrderDetailIntoSummaryOrderListview(splitNo, orderSum.szProductName, QTY, PRICE, TOTAL, orderTime, orderSum.iorderStatus, Color.Black)
            Else
                InsertOrderDetailIntoSummaryOrderListview(splitNo, orderSum.szProductName, "", "", "", "", orderSum.iorderStatus, Color.Black)
            End If
        Next
        ' Marks the summary as loaded once the list is filled.
        bolLoadOrderSummary = True
    End Sub

    ''' <summary>
    ''' The selected button gets button_SelectColor for both of its colours; the other gets the
    ''' button_XPColorA/B pair.
    ''' </summary>
    Private Sub SetViewSummaryButtonColor(ByVal summaryByOrderName As Boolean, ByVal summaryByOrderTime As Boolean)
        If summaryByOrderName Then
            SetProgramXPButtonButtonColor(xcmdSummaryOrderByName, button_SelectColor, button_SelectColor)
        Else
            SetProgramXPButtonButtonColor(xcmdSummaryOrderByName, button_XPColorA, button_XPColorB)
        End If
        If summaryByOrderTime Then
            SetProgramXPButtonButtonColor(xcmdSummaryOrderByOrderTime, button_SelectColor, button_SelectColor)
        Else
            SetProgramXPButtonButtonColor(xcmdSummaryOrderByOrderTime, button_XPColorA, button_XPColorB)
        End If
    End Sub

    Private Sub xcmdSummaryOrderByOrderTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSummaryOrderByOrderTime.Click
        DisplaySummaryOrder(DisplaySummaryOrderBy.ByOrderTime)
    End Sub

    Private Sub xcmdSummaryOrderByName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSummaryOrderByName.Click
        DisplaySummaryOrder(DisplaySummaryOrderBy.ByOrderName)
    End Sub

    ''' <summary>
    ''' Switches to the summary page.
    ''' </summary>
    Private Sub xcmdDisplaySummaryOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdDisplaySummaryOrder.Click
        MoveToDisplayPage(DisplayPage.DisplaySummaryOrder)
    End Sub

#End Region

End Class
