''' <summary>
''' Builds a flat list of order-summary rows for one transaction from an order-detail table and a
''' comment table, both filled by one query on the report connection. GetSummaryOrderList retries
''' that query and sets product names by sale mode. It then sends each order row, and the comment
''' rows tied to it, through InsertDataToDisplayOrderSummaryList. That method prefixes names by set
''' type and adds one extra row per line of a typed comment. The display mode picks the query's sort
''' flag and whether submit times are kept.
''' </summary>
Module DisplayOrderDetailModule
    Friend Function GetSummaryOrderList(ByVal clsVariable As ClassGlobalVariable, ByVal transID As Integer, ByVal transComID As Integer, ByVal fromFrontTable As Boolean, ByVal displayBy As DisplaySummaryOrderBy) As List(Of POSTypeClass.Data_DisplayOrderSummary)
        Dim orderDT As New DataTable
        Dim commentDT As New DataTable
        Dim selectCommentRow() As DataRow
        Dim isExecFinish As Boolean = False
        Dim errNum As Integer = 0

        ' The query is retried until it succeeds, and each failure is logged with the transaction
        ' and computer IDs. On the first and second failures errNum is 1 and 2, so the loop runs
        ' again; on the third it is 3 and an empty list is returned.
        Do Until (isExecFinish = True)
            Try
                ' ByOrderName passes True and ByOrderTime passes False as the fifth argument, and
                ' the same call also fills commentDT.
                Select Case displayBy
                    Case DisplaySummaryOrderBy.ByOrderName
                        orderDT = clsVariable.clsOrderDetailSQL.DisplayOrderSummaryDetail(clsVariable.reportConn, transID, transComID, fromFrontTable, True, FrontUtil.clsUtilData.POSDisplayPriceAtProductSetParent, FrontUtil.clsUtilData.GetCurrentLangIDForProductName, FrontUtil.clsUtilData.POSComputerID, commentDT)
                    Case DisplaySummaryOrderBy.ByOrderTime
                        orderDT = clsVariable.clsOrderDetailSQL.DisplayOrderSummaryDetail(clsVariable.reportConn, transID, transComID, fromFrontTable, False, FrontUtil.clsUtilData.POSDisplayPriceAtProductSetParent, FrontUtil.clsUtilData.GetCurrentLangIDForProductName, FrontUtil.clsUtilData.POSComputerID, commentDT)
                End Select
                isExecFinish = True
            Catch ex As Exception
                errNum += 1
                Dim sSql As String = "Error At FrontReport - DisplayOrderDetailModule.GetSummaryOrderList For TransactionID = " & transID & ", ComputerID = " & transComID & ":" & ex.ToString
                POSDBSQLFront.POSUtilSQL.InsertErrorDetail(clsVariable.reportDBUtil, clsVariable.reportConn, sSql)

                If errNum > 2 Then
                    Return New List(Of POSTypeClass.Data_DisplayOrderSummary)
                End If
            End Try
        Loop

        Call pRoMiSeUtil.pRoMiSeUtil.SetProductNameBySaleMode(orderDT, "ProductName", "PrefixText")

        Dim summaryList As New List(Of POSTypeClass.Data_DisplayOrderSummary)

        For i = 0 To orderDT.Rows.Count - 1
            Call InsertDataToDisplayOrderSummaryList(orderDT.Rows(i), displayBy, summaryList)

            'Add manual comment
            If orderDT.Rows(i).Item("HasComment") = 1 Then
                selectCommentRow = commentDT.Select("CommentForOrderID = " & orderDT.Rows(i).Item("OrderDetailID"))

                For row = 0 To selectCommentRow.Length - 1
                    Call InsertDataToDisplayOrderSummaryList(selectCommentRow(row), displayBy, summaryList)
                Next
            End If
        Next

        Return summaryList
    End Function

    Private Sub InsertDataToDisplayOrderSummaryList(ByVal rData As DataRow, ByVal displayBy As DisplaySummaryOrderBy, ByRef summaryList As List(Of POSTypeClass.Data_DisplayOrderSummary))
        Dim productName As String
        If Not IsDBNull(rData.Item("ProductName")) Then productName = rData.Item("ProductName") Else productName = ""
        ' Set types -6, -1, -3 and -16 get a "-" prefix, while types 14 and 15 get " --". Other
        ' types keep the plain name.
        Select Case rData.Item("ProductSetType")
            Case -6, -1, -3, -16
                productName = "-" & productName
            Case 14, 15
                productName = " --" & productName
        End Select

        Dim submitOrderDate As Date
        ' A submit time is kept only for ByOrderTime. Otherwise, or when the value is null,
        ' Date.MinValue is used.
        If displayBy = DisplaySummaryOrderBy.ByOrderTime Then
            If IsDBNull(rData.Item("SubmitOrderDateTime")) Then
                submitOrderDate = Date.MinValue
            Else
                submitOrderDate = CDate(rData.Item("SubmitOrderDateTime"))
            End If
        Else
            submitOrderDate = Date.MinValue
        End If

        summaryList.Add(POSTypeClass.Data_DisplayOrderSummary.NewDisplayOrderSummary(productName, CDec(rData.Item("Amount")), CDec(rData.Item("Price")), CDec(rData.Item("TotalPrice")), submitOrderDate, CInt(rData.Item("OrderStatusID")), CInt(rData.Item("ProductSetType"))))

        'Add manual comment
        If IsDBNull(rData.Item("OrderComment")) Then rData.Item("OrderComment") = ""
        If rData.Item("OrderComment") <> "" Then
            Dim s() As String = GetManualComment(rData.Item("OrderComment"))

            ' Each non-blank comment line becomes its own entry with zero amount and prices and
            ' set type 14, prefixed with " --".
            For i = 0 To s.Length - 1
                If Trim(s(i)) <> "" Then
                    productName = " --" & s(i)
                    summaryList.Add(POSTypeClass.Data_DisplayOrderSummary.NewDisplayOrderSummary(productName, 0, 0, 0, submitOrderDate, CInt(rData.Item("OrderStatusID")), 14))
                End If
            Next
        End If
    End Sub

    Friend Function GetManualComment(ByVal manualComment As String) As String()
        ' Lines are split on CR+LF only. For example, "No ice" CR+LF "Less sugar" gives two
        ' entries, but text split by LF alone stays as one line.
        Dim s() As String = Split(manualComment, vbCrLf)
        Return s
    End Function

    Friend Enum DisplaySummaryOrderBy
        ByOrderTime = 0
        ByOrderName = 1
    End Enum
End Module
