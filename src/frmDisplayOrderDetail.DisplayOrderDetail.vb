' Fills two list views on this form from DataViews of order rows. DisplayOrderDetail builds one
' item per order row: it picks an icon from the order status, numbers only the visible product
' kinds, and emits subitems by column index from 1 to colTotalForDisplayOrder, then adds an
' indented row for each non-blank manual comment. PrepareDisplaySpaOrderDetail loads spa rows from
' the report connection, trying up to three times, and adds derived SpaStaff, EndTime and
' RemainingTime columns. DisplaySpaOrderDetail reads those derived columns to show times and
' remaining time. Both spa methods set bolLoadSpaOrderDetail when they finish.
Imports POSDBSQLFront.POSUtilSQL
Imports FrontUtil
Imports pRoMiSeUtil.pRoMiSeUtil

Partial Friend Class frmDisplayOrderDetail
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' แสดงรายละเอียดของ Order ก่อนหน้า
    ''' </summary>
    ''' <param name="dvOrder">ข้อมูลรายละเอียด Order Detail</param>
    ''' <remarks></remarks>
    Private Sub DisplayOrderDetail(ByVal dvOrder As DataView)
        ' Clearing first lets the method be called again to rebuild the list without duplicating
        ' rows.
        lvwDisplayOrderDetail.Items.Clear()
        ' The visible running number is kept apart from i, so hidden product kinds do not use up a
        ' number.
        Dim intItem As Integer = 0
        For i As Integer = 0 To dvOrder.Count - 1
            Dim lvItem As New ListViewItem
            ' A status outside the listed cases leaves ImageIndex at its default.
            Select Case dvOrder(i)("OrderStatusID")
                'Previous Order
                Case 1, 5
                    ' Zero or a negative NoPrintBill counts as not yet billed and gets image 0;
                    ' any positive count gets image 2.
                    If dvOrder(i)("NoPrintBill") <= 0 Then
                        'สั่งใหม่ ไม่ออก Bill
                        lvItem.ImageIndex = 0
                    Else
                        'สั่งใหม่ ออก Bill แล้ว
                        lvItem.ImageIndex = 2
                    End If
                    'Voiding
                Case 2, 6, 7, 8
                    lvItem.ImageIndex = -1
                    'Cancel Order
                Case 3, 4
                    lvItem.ImageIndex = 1
            End Select

            'สินค้าบริการ , Mapping สินค้า Product Set , หมายเหตุ Order ห้าม Show
            Select Case dvOrder(i)("ProductSetType")
                ' These set types fall through with no number, so Text stays empty but the row is
                ' still added. For example, set types 0, 14 and 0 show as "1.", "" and "2.".
                Case 14, 15, -6, -1, -3, -16

                Case Else
                    intItem += 1
                    lvItem.Text = intItem & "."
            End Select

            'Loop for Create Columns Order
            For j As Integer = 1 To colTotalForDisplayOrder
                Select Case j
                    Case colProductName
                        Dim _strProductName As String = dvOrder(i)("ProductName")
                        ' When seats are assigned at order time, the seat number is put in front
                        ' of the name, so seat 3 gives "3 " followed by the product name.
                        If clsUtilData.POSAssignSeatWhenOrder = True Then _strProductName = dvOrder(i)("SeatNo") & " " & _strProductName
                        lvItem.SubItems.Add(_strProductName)
                    Case colProductAmount
                        ' Set type 14 shows a blank amount here and a blank price below, but still
                        ' takes both columns.
                        Select Case dvOrder(i)("ProductSetType")
                            Case 14
                                lvItem.SubItems.Add("")
                            Case Else
                                lvItem.SubItems.Add(Format(dvOrder(i)("Amount"), clsUtilData.StringFormat_Amount))
                        End Select
                    Case colProductPrice
                        Select Case dvOrder(i)("ProductSetType")
                            Case 14
                                lvItem.SubItems.Add("")
                            Case Else
                                Dim _decPrice As Decimal
                                ' Cost and CostWithVat both show the Price field; RetailPrice
                                ' shows RetailPrice. Any other setting leaves _decPrice at 0.
                                Select Case _calculateDiscountFrom
                                    Case POSTypeClass.CalculateDiscountProductBy.Cost
                                        _decPrice = dvOrder(i)("Price")
                                    Case POSTypeClass.CalculateDiscountProductBy.RetailPrice
                                        _decPrice = dvOrder(i)("RetailPrice")
                                    Case POSTypeClass.CalculateDiscountProductBy.CostWithVat
                                        _decPrice = dvOrder(i)("Price")
                                End Select
                                lvItem.SubItems.Add(Format(_decPrice, clsUtilData.StringFormat_Price))
                        End Select
                    Case colPrintNoRecord
                        ' This column exists only when the ModifyPrinter property equals 1 (0 when
                        ' missing). A PrintNo of -1 shows as blank.
                        If pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, POSTypeClass.ProgramProperty.ModifyPrinter, 0) = 1 Then
                            If dvOrder(i)("PrintNo") <> -1 Then
                                lvItem.SubItems.Add(dvOrder(i)("PrintNo"))
                            Else
                                lvItem.SubItems.Add("")
                            End If
                        End If
                    Case colBookRecord
                        ' The order book number is added only when the computer's
                        ' RecordInOrderBook setting is non-zero.
                        If clsUtilData.POSComputerProperty("RecordInOrderBook") <> 0 Then
                            lvItem.SubItems.Add(dvOrder(i)("OrderBookNo"))
                        End If
                    Case colOrderStaff
                        lvItem.SubItems.Add(dvOrder(i)("OrderStaff"))
                    Case colOrderComputer
                        lvItem.SubItems.Add(dvOrder(i)("OrderComputerName"))
                    Case colOrderTime
                        Dim _strSubmitOrderTime As String
                        ' #12:00:00 AM# is DateTime.MinValue in VB and is treated as "no time", so
                        ' it shows "-". PrepareDisplaySpaOrderDetail writes the same value for
                        ' missing spa start times.
                        If dvOrder(i)("SubmitOrderDateTime") <> #12:00:00 AM# Then
                            _strSubmitOrderTime = Format(dvOrder(i)("SubmitOrderDateTime"), clsUtilData.StringFormat_Time)
                        Else
                            _strSubmitOrderTime = "-"
                        End If
                        lvItem.SubItems.Add(_strSubmitOrderTime)
                    Case colFinishTime
                        'ถ้าใช้ Checker System จะ Display เวลาออก
                        If clsUtilData.POSShopProperty("HasCheckerSystem") = 1 Then
                            Dim _strFinishTime As String
                            If dvOrder(i)("FinishDateTime") <> #12:00:00 AM# Then
                                _strFinishTime = Format(dvOrder(i)("FinishDateTime"), clsUtilData.StringFormat_Time)
                            Else
                                _strFinishTime = "-"
                            End If
                            lvItem.SubItems.Add(_strFinishTime)
                        End If
                End Select
            Next
            ' The product row is added before its comment rows so the comments appear directly
            ' beneath it.
            lvwDisplayOrderDetail.Items.Add(lvItem)

            'Display Manual Comment
            If IsDBNull(dvOrder(i)("Comment")) Then dvOrder(i)("Comment") = ""
            ' The line above writes an empty string back into the row in place of DBNull, so this
            ' text comparison never meets DBNull. Greater than "" means non-empty.
            If dvOrder(i)("Comment") > "" Then
                ' Each element returned by GetManualComment becomes one extra row. Elements that
                ' are blank or only whitespace are skipped.
                Dim strComment() As String = GetManualComment(dvOrder(i)("Comment"))
                For k As Integer = 0 To strComment.Length - 1
                    If Trim(strComment(k)) = "" Then Continue For
                    ' Comment rows get no number and no icon, which sets them apart from product
                    ' rows.
                    lvItem = New ListViewItem
                    lvItem.ImageIndex = -1
                    For j As Integer = 1 To colTotalForDisplayOrder
                        Select Case j
                            Case colProductName
                                Dim _strTemp As String
                                ' Comments under set types -6 and -1 are indented four spaces
                                ' instead of two.
                                Select Case dvOrder(i)("ProductSetType")
                                    Case -6, -1
                                        _strTemp = "    |_" & strComment(k)
                                    Case Else
                                        _strTemp = "  |_" & strComment(k)
                                End Select
                                lvItem.SubItems.Add(_strTemp)
                            ' Every column index gets a blank here, including the print, book and
                            ' finish indexes that the product row may skip.
                            Case colProductAmount
                                lvItem.SubItems.Add("")
                            Case colProductPrice
                                lvItem.SubItems.Add("")
                            Case colPrintNoRecord
                                lvItem.SubItems.Add("")
                            Case colBookRecord
                                lvItem.SubItems.Add("")
                            Case colOrderStaff
                                lvItem.SubItems.Add("")
                            Case colOrderComputer
                                lvItem.SubItems.Add("")
                            Case colOrderTime
                                lvItem.SubItems.Add("")
                            Case colFinishTime
                                lvItem.SubItems.Add("")
                        End Select
                    Next
                    ' Each comment row is added right after the previous one, so comments keep the
                    ' order GetManualComment returns.
                    lvwDisplayOrderDetail.Items.Add(lvItem)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' เตรียมข้อมูลสำหรับการแสดง OrderDetail ของ Spa
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrepareDisplaySpaOrderDetail()
        Dim dtServerDate As DateTime
        ' A new table is made first, so the loop below starts from an empty table rather than the
        ' rows of an earlier call.
        dtDisplaySpaOrderDetail = New DataTable
        Dim bolSuccess As Boolean = False
        Dim startTime As DateTime
        Dim durationTime As Integer
        Dim endTime As DateTime
        Dim count As Integer = 0
        ' At most three attempts are made. Each failure is logged through InsertErrorDetail with
        ' the transaction and computer IDs. When count reaches 3, the method exits before the
        ' derived columns are added and before bolLoadSpaOrderDetail is set.
        Do While bolSuccess = False
            Try
                ' Server time is read in the same attempt as the data, so remaining time is
                ' measured against the database clock and not the local one.
                dtServerDate = POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn)
                dtDisplaySpaOrderDetail = clsVariable.clsOrderDetailSQL.DisplaySpaOrderDetail(clsVariable.reportConn, _
                                                                                            _transactionID, _
                                                                                            _computerID, _
                                                                                            clsUtilData.POSComputerID, _
                                                                                            _FromFrontTable)
                bolSuccess = True
            Catch ex As Exception
                count = count + 1
                Dim _strError As String
                _strError = "Error At FrontReport - PrepareDisplaySpaOrderDetail For TransactionID = " & _transactionID & _
                    ", ComputerID = " & _computerID & ":" & ex.ToString
                InsertErrorDetail(clsVariable.reportDBUtil, clsVariable.reportConn, _strError)
                If count > 2 Then Exit Sub
            End Try
        Loop
        'Add Column สำหรับจะเอาไว้ Show ใน Display Order Detail ของ FrontReceiveOrder
        '1-Add SpacStaff
        dtDisplaySpaOrderDetail.Columns.Add("SpaStaff", Type.GetType("System.String"))
        '2-Add EndTime
        dtDisplaySpaOrderDetail.Columns.Add("EndTime", Type.GetType("System.DateTime"))
        '3-Add Remaining Time
        dtDisplaySpaOrderDetail.Columns.Add("RemainingTime", Type.GetType("System.Int32"))
        ' Each row's nulls are normalized and its derived columns are filled, so the display code
        ' can format the values directly.
        For j As Integer = 0 To dtDisplaySpaOrderDetail.Rows.Count - 1
            'Trap For ProductName = dbNull (กรณี Spa Start Time ไม่มี Pack) Use Case Deal Booking
            If IsDBNull(dtDisplaySpaOrderDetail.Rows(j)("ProductName")) Then
                dtDisplaySpaOrderDetail.Rows(j)("ProductName") = ""
            End If
            ' A missing room shows as "-" rather than an empty cell.
            If IsDBNull(dtDisplaySpaOrderDetail.Rows(j)("RoomName")) Then
                dtDisplaySpaOrderDetail.Rows(j)("RoomName") = "-"
            End If
            ' SpaStaff is the staff code and first name joined by a space, then trimmed. A code of
            ' S01 with no first name gives "S01".
            Dim _strDisplaySpaStaff As String
            If Not IsDBNull(dtDisplaySpaOrderDetail.Rows(j)("StaffCode")) Then
                _strDisplaySpaStaff = dtDisplaySpaOrderDetail.Rows(j)("StaffCode")
            Else
                _strDisplaySpaStaff = ""
            End If
            If Not (IsDBNull(dtDisplaySpaOrderDetail.Rows(j)("StaffFirstName"))) Then
                _strDisplaySpaStaff = _strDisplaySpaStaff & " " & dtDisplaySpaOrderDetail.Rows(j)("StaffFirstName")
            End If
            dtDisplaySpaOrderDetail.Rows(j)("SpaStaff") = Trim(_strDisplaySpaStaff)
            ' EndTime is StartTime plus DurationTime in minutes; 14:00 with 90 gives 15:30.
            If Not (IsDBNull(dtDisplaySpaOrderDetail.Rows(j)("StartTime"))) Then
                startTime = dtDisplaySpaOrderDetail.Rows(j)("StartTime")
                durationTime = dtDisplaySpaOrderDetail.Rows(j)("DurationTime")
                endTime = startTime.AddMinutes(durationTime)
                dtDisplaySpaOrderDetail.Rows(j)("EndTime") = endTime
                ' Only statuses 6, 8, 2 and 7 get a remaining time, and only while IsTimeBetween
                ' reports server time inside the window. For example, server 14:45 with end 15:30
                ' gives 2700 seconds. Every other case stores -1.
                Select Case dtDisplaySpaOrderDetail.Rows(j)("OrderStatusID")
                    Case 6, 8, 2, 7
                        'Calculate RemainingTime
                        If IsTimeBetween(dtServerDate, startTime, endTime) = True Then
                            Dim _timeSpan As TimeSpan
                            _timeSpan = endTime.Subtract(dtServerDate)
                            dtDisplaySpaOrderDetail.Rows(j)("RemainingTime") = _timeSpan.TotalSeconds
                        Else
                            dtDisplaySpaOrderDetail.Rows(j)("RemainingTime") = -1
                        End If
                    Case Else
                        dtDisplaySpaOrderDetail.Rows(j)("RemainingTime") = -1
                End Select
            Else
                'When StartTime is Null
                dtDisplaySpaOrderDetail.Rows(j)("StartTime") = #12:00:00 AM#
                ' A missing start gets the DateTime.MinValue placeholder in StartTime and EndTime.
                ' DisplaySpaOrderDetail checks StartTime against that value to leave its three
                ' time cells blank.
                dtDisplaySpaOrderDetail.Rows(j)("EndTime") = #12:00:00 AM#
                dtDisplaySpaOrderDetail.Rows(j)("RemainingTime") = -1
            End If
        Next
        ' The flag is reached only on the success path; the three-failure exit returns before it.
        bolLoadSpaOrderDetail = True
    End Sub

    ''' <summary>
    ''' แสดงข้อมูลสำหรับ Spa Order Detail
    ''' </summary>
    ''' <param name="dvOrder">ข้อมูลรายละเอียด Order Detail</param>
    ''' <remarks></remarks>
    Private Sub DisplaySpaOrderDetail(ByVal dvOrder As DataView)
        ' Server time is read once per call, so every row is measured against the same moment.
        ' This call has no retry.
        Dim serverDate As DateTime = POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.reportDBUtil, clsVariable.reportConn)
        lvwDisplaySpaOrderDetail.Items.Clear()
        For i As Integer = 0 To dvOrder.Count - 1
            'Column 0 For No
            Dim lvItem As New ListViewItem
            ' Every spa row is numbered by its position, unlike the product list, which skips some
            ' set types.
            lvItem.Text = i + 1 & "."
            '1-Complete End Time
            Dim startTime As DateTime
            Dim endTime As DateTime
            ' Nulls in ProductName and RoomName are replaced in PrepareDisplaySpaOrderDetail.
            lvItem.SubItems.Add(dvOrder(i)("ProductName"))
            lvItem.SubItems.Add(dvOrder(i)("RoomName"))
            lvItem.SubItems.Add(dvOrder(i)("SpaStaff"))

            ' DateTime.MinValue here marks a row whose start time was null when prepared.
            If dvOrder(i)("StartTime") <> #12:00:00 AM# Then ' Has StartTime
                startTime = dvOrder(i)("StartTime")
                endTime = dvOrder(i)("EndTime")
                lvItem.SubItems.Add(Format(startTime, clsUtilData.StringFormat_Time))
                lvItem.SubItems.Add(Format(endTime, clsUtilData.StringFormat_Time))
                'Add Remaining Time Column
                Select Case dvOrder(i)("OrderStatusID")
                    Case 6, 8, 2, 7
                        'Add Remaining Time
                        If IsTimeBetween(serverDate, startTime, endTime) = True Then
                            ' SpaStatus ID คือ 6=Pending Start Establish, 8=Pending Stop Establish, 2 =Voiding Order, 7=Void Ready Start
                            ' OrderStatusMessageID ของ 6 และ 8 คือยังไม่ Voiding แต่ ข้อ 2 กับ 7 ที่เป็น Void Ready Start ทำเหมือนหนึ่งเพราะว่าถ้าจะ Void ให้บอกเหตุผล แล้ว Void
                            Dim timeSpan As TimeSpan
                            timeSpan = endTime.Subtract(serverDate)
                            ' Hours and Minutes are the TimeSpan's components, so 2700 seconds
                            ' shows "0 ช.ม.:45 นาที". The row's RemainingTime is refreshed to the
                            ' same moment, and blue text marks a treatment in progress.
                            lvItem.SubItems.Add(timeSpan.Hours & " ช.ม.:" & timeSpan.Minutes & " นาที")
                            dvOrder(i)("RemainingTime") = timeSpan.TotalSeconds
                            lvItem.ForeColor = Color.Blue
                        Else
                            lvItem.SubItems.Add("")
                        End If
                    Case Else
                        lvItem.SubItems.Add("")
                End Select
            Else
                'When StartTime is Null
                lvItem.SubItems.Add("")
                lvItem.SubItems.Add("")
                lvItem.SubItems.Add("")
            End If
            ' Every branch above adds exactly three time subitems. So OrderDetailID always lands
            ' at subitem index 7 and OrderStatusID at index 8.
            lvItem.SubItems.Add(dvOrder(i)("OrderDetailID"))
            lvItem.SubItems.Add(dvOrder(i)("OrderStatusID"))
            lvwDisplaySpaOrderDetail.Items.Add(lvItem)
        Next
        ' The flag is also set here, after the list has been filled.
        bolLoadSpaOrderDetail = True
    End Sub


End Class
