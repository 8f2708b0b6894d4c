' Maintains the daily time ranges used by reports. It loads them from the report database into a
' list view, lets the user add, edit or delete a range with hour and half-hour combo boxes, and
' writes each change back through clsOrderDetailSQL. The list view acts as the working copy:
' sub-items 3 to 6 hold the numeric hour and minute that validation, editing and deletion read
' back. editTimeRangeIndex is the shared mode flag, where -1 means a new range is being entered
' and any other value is the list row being edited, drawn in red. Load must fill the combo boxes
' before any SelectedIndex is set, and saving validates against the other rows before touching the
' database.
Imports System.Drawing
Imports System.Data
Imports System.Windows.Forms
Imports POSTypeClass
Imports clsAdjustFormAndControl.AdjustForm
Imports FrontUtil.POSLanguageFunction
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Imports pRoMiSeUtil.pRoMiSeUtil

Friend Class frmSetTimeRangeForReport
    ''' <summary>
    ''' Supplies clsOrderDetailSQL and reportConn for every database call on this form.
    ''' </summary>
    Dim clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Base form size, scaled in New by AdjustSizeByScreenResolution.
    ''' </summary>
    Const FORM_WIDTH As Integer = 513
    Const FORM_HEIGHT As Integer = 485

    ''' <summary>
    ''' Sub-item indexes in each list row; sub-item 0 is the item's own text, the "n." sequence
    ''' label.
    ''' </summary>
    Const POSITION_STARTTIME As Integer = 1
    Const POSITION_ENDTIME As Integer = 2
    Const POSITION_STARTHOUR As Integer = 3
    Const POSITION_STARTMINUTE As Integer = 4
    Const POSITION_ENDHOUR As Integer = 5
    Const POSITION_ENDMINUTE As Integer = 6

    ''' <summary>
    ''' Minute step of the minute combo boxes: SelectedIndex 0 gives minute 0 and index 1 gives 30.
    ''' </summary>
    Const TIMERANGE_MINUTE As Integer = 30

    ''' <summary>
    ''' -1 when no row is being edited; otherwise the index of the list row that Update will
    ''' replace.
    ''' </summary>
    Dim editTimeRangeIndex As Integer

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        clsVariable = clsGlobalVariable

        ' Texts are set before the size and control scaling that follows.
        SetControlPropertyInForm()

        Me.Size = AdjustSizeByScreenResolution(New System.Drawing.Size(FORM_WIDTH, FORM_HEIGHT))
        AdjustControlByScreenResolution(Me)

        AdjustControlByScreenResolution(grbDisplayReserveTimeTable)
        AdjustControlByScreenResolution(grbAddEditReserveTimeTable)

        AdjustColumnInListviewByScreenResolution(lvwDisplayTimeTable)
    End Sub

    Private Sub xcmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    Private Function CheckValidTimeTable() As Boolean
        Dim startDateTime, endDateTime As DateTime
        Dim checkStartDateTime, checkEndDateTime As DateTime
        Dim tempStartDateTime As DateTime
        Dim i, j As Integer
        Dim errorOverlap As Boolean
        ' The hour combo lists 00 to 23 in order, so SelectedIndex is the hour itself. Only the
        ' time of day matters, because every DateTime here is built on today's date.
        startDateTime = New DateTime(Now.Year, Now.Month, Now.Day, cboStartHour.SelectedIndex, cboStartMinute.SelectedIndex * TIMERANGE_MINUTE, 0)
        endDateTime = New DateTime(Now.Year, Now.Month, Now.Day, cboEndHour.SelectedIndex, cboEndMinute.SelectedIndex * TIMERANGE_MINUTE, 0)

        ' A zero-length range is refused. IsTimeInRange would read equal start and end as wrapping
        ' past midnight, which would cover the whole day.
        If startDateTime = endDateTime Then
            MessageDialog(GetLanguageText(42, 52, "ไม่อนุญาตให้เวลาเริ่มต้นและเวลาสิ้นสุดเป็นเวลาเดียวกับ กรุณาใส่ค่าใหม่ด้วย"), GetLanguageText(42, 51, "Invalid Data"), MessageBoxIcon.Hand)
            cboStartHour.Select()
            Return False
        End If

        ' Each stored range is compared with the new one. The row being edited is skipped so its
        ' old values cannot count as a clash with itself.
        For i = 0 To lvwDisplayTimeTable.Items.Count - 1
            'ถ้าแก้ไข
            If i <> editTimeRangeIndex Then
                ' Reads the numeric hour and minute sub-items, not the "HH : MM" display text.
                checkStartDateTime = New DateTime(Now.Year, Now.Month, Now.Day, CInt(lvwDisplayTimeTable.Items(i).SubItems(POSITION_STARTHOUR).Text), CInt(lvwDisplayTimeTable.Items(i).SubItems(POSITION_STARTMINUTE).Text), 0)
                checkEndDateTime = New DateTime(Now.Year, Now.Month, Now.Day, CInt(lvwDisplayTimeTable.Items(i).SubItems(POSITION_ENDHOUR).Text), CInt(lvwDisplayTimeTable.Items(i).SubItems(POSITION_ENDMINUTE).Text), 0)
                errorOverlap = False
                ' Pass j = 0 tests the new start against the stored range and pass j = 1 tests the
                ' new end. Either may touch a stored boundary without error.
                For j = 0 To 1
                    If j = 0 Then
                        tempStartDateTime = startDateTime
                    Else
                        tempStartDateTime = endDateTime
                    End If

                    'ตรวจสอบตัวใหม่
                    If checkStartDateTime.Hour < tempStartDateTime.Hour Then
                        'ชั่วโมงเช็ค น้อยกว่า ชั่วโมง selection
                        If checkEndDateTime.Hour > tempStartDateTime.Hour Then
                            ' The stored range starts in an earlier hour and ends in a later one,
                            ' so the tested time lies inside it. Example: stored 08:00-12:00 with
                            ' a new start of 10:00.
                            errorOverlap = True
                            'ถ้าเท่ากัน
                        ElseIf checkEndDateTime.Hour = tempStartDateTime.Hour And checkEndDateTime.Minute > tempStartDateTime.Minute Then
                            ' Example: stored 08:00-10:30 with a tested time of 10:00. The end
                            ' shares the hour, but its minute is later.
                            errorOverlap = True
                        Else
                            ' Here the stored range wraps past midnight. Example: stored
                            ' 22:00-02:00 with a tested time of 23:00; 23 > 2 and 22 > 2, so it
                            ' overlaps.
                            If tempStartDateTime.Hour > checkEndDateTime.Hour And checkStartDateTime.Hour > checkEndDateTime.Hour Then
                                errorOverlap = True
                            Else
                                errorOverlap = False
                            End If
                        End If
                        'ถ้าชั่วโมงเริ่มต้นเท่ากัน
                    ElseIf tempStartDateTime.Hour = checkStartDateTime.Hour Then
                        'ถ้าเวลาเริ่มต้นมากกว่า(ภายหลัง)
                        If tempStartDateTime.Minute > checkStartDateTime.Minute And Not (checkEndDateTime.Hour = tempStartDateTime.Hour And checkEndDateTime.Minute <= tempStartDateTime.Minute) Then
                            ' Same start hour with a later tested minute overlaps, unless the
                            ' stored range already ends at or before that minute. Example: stored
                            ' 10:00-10:30 with a tested time of 10:30 passes.
                            errorOverlap = True
                            'ถ้าเวลาเท่ากัน
                        ElseIf tempStartDateTime.Minute = checkStartDateTime.Minute And j = 0 Then
                            ' An identical start only clashes on pass j = 0. A new end equal to a
                            ' stored start just touches that range.
                            errorOverlap = True
                        Else
                            errorOverlap = False
                        End If
                        'อื่น ๆ
                    Else
                        'เวลาเริ่มต้นใหม่ มากกว่าเวลาเริ่มต้นปัจจุบัน
                        If checkStartDateTime.Hour > checkEndDateTime.Hour And checkStartDateTime.Hour > tempStartDateTime.Hour Then
                            ' The tested hour is before the stored start, so only a range crossing
                            ' midnight can still cover it. Example: stored 22:00-03:00 with a
                            ' tested time of 01:00; 3 > 1, so it overlaps.
                            If checkEndDateTime.Hour > tempStartDateTime.Hour Then
                                errorOverlap = True
                            ElseIf checkEndDateTime.Hour = tempStartDateTime.Hour Then
                                If checkEndDateTime.Minute > tempStartDateTime.Minute Then
                                    errorOverlap = True
                                ElseIf tempStartDateTime.Minute = checkEndDateTime.Minute And j = 1 Then
                                    ' On the end pass, a new end falling exactly on a wrapped
                                    ' range's end minute is treated as a clash.
                                    errorOverlap = True
                                Else
                                    errorOverlap = False
                                End If
                            Else
                                errorOverlap = False
                            End If
                        Else
                            errorOverlap = False
                        End If
                    End If

                    ' The existing start lying inside the new range means the new range covers it.
                    If errorOverlap = True OrElse IsTimeInRange(checkStartDateTime, startDateTime, endDateTime) Then
                        ' The range test catches a new range that encloses a stored one. Example:
                        ' stored 08:00-12:00 and new 07:00-13:00; neither endpoint trips the hour
                        ' checks, but 08:00 lies in [07:00, 13:00). Adjacent ranges such as
                        ' 12:00-14:00 pass every check.
                        MessageDialog(GetLanguageText(42, 53, "ไม่สามารถเพิ่มได้เนื่องจากเวลาที่เลือก ซ้อนทับกับช่วงเวลาที่มีอยู่แล้ว"), GetLanguageText(42, 51, "Invalid Data"), MessageBoxIcon.Exclamation)
                        Return False
                    End If
                Next
            End If
        Next

        ' Reached when no other row conflicts; with an empty list any non-zero range is accepted.
        Return True
    End Function


    ''' <summary>
    ''' True when the hour and minute of t fall in [rangeStart, rangeEnd), running past midnight
    ''' when the start is later than the end.
    ''' </summary>
    Private Function IsTimeInRange(ByVal t As DateTime, ByVal rangeStart As DateTime, ByVal rangeEnd As DateTime) As Boolean
        Dim tm, sm, em As Integer
        ' Minutes since midnight, for example 13:30 gives 810.
        tm = t.Hour * 60 + t.Minute
        sm = rangeStart.Hour * 60 + rangeStart.Minute
        em = rangeEnd.Hour * 60 + rangeEnd.Minute
        If sm < em Then
            Return tm >= sm And tm < em
        Else
            ' Wrapped case, for example 22:00-02:00 gives sm 1320 and em 120. A time of 01:00 (60)
            ' is inside and 12:00 (720) is not. Equal start and end also land here and match every
            ' time.
            Return tm >= sm Or tm < em
        End If
    End Function

    ''' <summary>
    ''' Zero-pads hour and minute into "HH : MM" with spaces around the colon, so 9:05 becomes "09 :
    ''' 05".
    ''' </summary>
    Private Function ReturnDisplayTimeString(ByVal dTime As DateTime) As String
        Dim sText As String

        If dTime.Hour < 10 Then
            sText = "0" & dTime.Hour
        Else
            sText = dTime.Hour
        End If

        sText = sText & " : "

        If dTime.Minute < 10 Then
            sText = sText & "0" & dTime.Minute
        Else
            sText = sText & dTime.Minute
        End If

        Return sText
    End Function

    ''' <summary>
    ''' selIndex -1 appends a new row; any other value overwrites that row's sub-items in place,
    ''' keeping its sequence label.
    ''' </summary>
    Private Sub InsertUpdateTimeRangeSettingIntoListview(ByVal selIndex As Integer, ByVal startTime As String, ByVal endTime As String, ByVal startHour As Integer, ByVal startMinute As Integer, ByVal endHour As Integer, ByVal endMinute As Integer)
        Dim lvs As ListViewItem

        If selIndex = -1 Then
            lvs = New ListViewItem()
            ' The order of the adds must match the POSITION constants, since sub-item 0 already
            ' exists as the item text.
            lvs.SubItems.Add(startTime)
            lvs.SubItems.Add(endTime)
            lvs.SubItems.Add(startHour)
            lvs.SubItems.Add(startMinute)
            lvs.SubItems.Add(endHour)
            lvs.SubItems.Add(endMinute)
            ' The label is the row count at the time of the append plus one, so a third row reads
            ' "3.".
            lvs.Text = lvwDisplayTimeTable.Items.Count + 1 & "."
            lvwDisplayTimeTable.Items.Add(lvs)
        Else
            lvwDisplayTimeTable.Items(selIndex).SubItems(POSITION_STARTTIME).Text = startTime
            lvwDisplayTimeTable.Items(selIndex).SubItems(POSITION_ENDTIME).Text = endTime
            lvwDisplayTimeTable.Items(selIndex).SubItems(POSITION_STARTHOUR).Text = startHour
            lvwDisplayTimeTable.Items(selIndex).SubItems(POSITION_STARTMINUTE).Text = startMinute
            lvwDisplayTimeTable.Items(selIndex).SubItems(POSITION_ENDHOUR).Text = endHour
            lvwDisplayTimeTable.Items(selIndex).SubItems(POSITION_ENDMINUTE).Text = endMinute
        End If
    End Sub

    Private Sub LoadCurrentTimeRangeSetting()
        Dim dTable As DataTable
        Dim startTime, endTime As String
        Dim startHour, startMinute, endHour, endMinute As Integer
        Dim reserveDateTime As DateTime
        Dim i As Integer

        ' Each returned row is expected to have StartTime and EndTime columns.
        dTable = clsVariable.clsOrderDetailSQL.ListTimeRangeSettingForReport(clsVariable.reportConn, 1)

        ' Clearing first keeps a reload from duplicating rows.
        lvwDisplayTimeTable.Items.Clear()

        For i = 0 To dTable.Rows.Count - 1
            ' Only the hour and minute are kept; the stored date part is dropped.
            reserveDateTime = CDate(dTable.Rows(i)("StartTime"))
            startTime = ReturnDisplayTimeString(reserveDateTime)
            startHour = reserveDateTime.Hour
            startMinute = reserveDateTime.Minute

            reserveDateTime = CDate(dTable.Rows(i)("EndTime"))
            endTime = ReturnDisplayTimeString(reserveDateTime)
            endHour = reserveDateTime.Hour
            endMinute = reserveDateTime.Minute

            InsertUpdateTimeRangeSettingIntoListview(-1, startTime, endTime, startHour, startMinute, endHour, endMinute)
        Next
    End Sub

    ''' <summary>
    ''' Sets both ends to the current hour at :00. Saving right after this reset is refused by the
    ''' equal-time check, and the combo items must already exist.
    ''' </summary>
    Private Sub ClearTimeRangeControl()
        cboStartHour.SelectedIndex = Now.Hour
        cboEndHour.SelectedIndex = Now.Hour
        cboStartMinute.SelectedIndex = 0
        cboEndMinute.SelectedIndex = 0
    End Sub

    Private Sub SetEnableTimeRangeControl(ByVal enable As Boolean)
        cboStartHour.Enabled = enable
        cboEndHour.Enabled = enable
        cboStartMinute.Enabled = enable
        cboEndMinute.Enabled = enable
        ' Update is enabled only together with the combos, so saving is possible only after Add or
        ' Edit.
        xcmdUpdateTimeTable.Enabled = enable
    End Sub

    Private Sub InitTimeRangeControl()
        Dim sHour As String
        Dim i As Integer
        cboStartHour.Items.Clear()
        cboEndHour.Items.Clear()
        ' Items are added in index order 0 to 23, which keeps SelectedIndex equal to the hour.
        For i = 0 To 23
            If i < 10 Then
                sHour = "0" & i
            Else
                sHour = i
            End If
            cboStartHour.Items.Add(sHour)
            cboEndHour.Items.Add(sHour)
        Next

        cboStartMinute.Items.Clear()
        cboEndMinute.Items.Clear()
        cboStartMinute.Items.Add("00")
        cboEndMinute.Items.Add("00")
        ' The second minute item shows 30 at index 1, matching SelectedIndex * TIMERANGE_MINUTE.
        cboStartMinute.Items.Add(TIMERANGE_MINUTE)
        cboEndMinute.Items.Add(TIMERANGE_MINUTE)

        ' Must run after the items are added, or setting SelectedIndex would have nothing to
        ' select.
        ClearTimeRangeControl()
    End Sub

    Private Sub frmSetTimeRangeForReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitTimeRangeControl()
        LoadCurrentTimeRangeSetting()
        ' Starts in add mode with no row marked for editing.
        editTimeRangeIndex = -1
        ' Inputs stay locked until the user picks Add or Edit.
        SetEnableTimeRangeControl(False)
    End Sub

    Private Sub SetControlPropertyInForm()

        SetTextInControl()

    End Sub

    Private Sub SetTextInControl()
        ' Each caption comes from GetLanguageText with a built-in Thai default.
        lblHeader.Text = GetLanguageText(42, 39, "กำหนดช่วงเวลาของรายงาน")

        chdStartTime.Text = GetLanguageText(42, 40, "เวลาเริ่มต้น")
        chdEndTime.Text = GetLanguageText(42, 41, "เวลาสิ้นสุด")

        lblTimeTableTime.Text = GetLanguageText(42, 42, "เริ่มต้น")
        lblTimeTableEndTime.Text = GetLanguageText(42, 43, "ถึง")

        lblStartTime.Text = ":"
        lblEndTime.Text = ":"

        xcmdUpdateTimeTable.Text = GetLanguageText(42, 44, "บันทึก")
        xcmdAddTimeTable.Text = GetLanguageText(42, 45, "เพิ่ม")
        xcmdEditTimeTable.Text = GetLanguageText(42, 46, "แก้ไข")
        xcmdDeleteTimeTable.Text = GetLanguageText(42, 47, "ลบ")
        xcmdClose.Text = GetLanguageText(42, 8, "ปิด")

        Me.Text = GetLanguageText(42, 48, "กำหนดช่วงเวลาของรายงาน")

    End Sub

    Private Sub xcmdUpdateTimeTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdUpdateTimeTable.Click
        Dim startHour As Integer = cboStartHour.SelectedIndex
        Dim startMinute As Integer = cboStartMinute.SelectedIndex * TIMERANGE_MINUTE
        Dim endHour As Integer = cboEndHour.SelectedIndex
        Dim endMinute As Integer = cboEndMinute.SelectedIndex * TIMERANGE_MINUTE

        Dim sDate1, sDate2 As DateTime
        Dim oldDate1, oldDate2 As DateTime
        Dim clsSettingTimeTableInfo As Data_ReserveTimeTableDetail
        Dim mysqlEndTime, mysqlStartTime As String
        Dim sEndTime, sStartTime As String


        ' Validation runs before any database change, so a refused range leaves both the database
        ' and the list untouched.
        If Not CheckValidTimeTable() Then
            Exit Sub
        End If

        sDate1 = New DateTime(Now.Year, Now.Month, Now.Day, startHour, startMinute, 0)
        sDate2 = New DateTime(Now.Year, Now.Month, Now.Day, endHour, endMinute, 0)

        clsSettingTimeTableInfo = New Data_ReserveTimeTableDetail()

        sStartTime = ""

        ' In edit mode the old database row is found by its old start and end. These are read from
        ' the list before InsertUpdateTimeRangeSettingIntoListview overwrites them below.
        If editTimeRangeIndex <> -1 Then
            'delete old data 
            oldDate1 = New DateTime(Now.Year, Now.Month, Now.Day, CInt(lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_STARTHOUR).Text), CInt(lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_STARTMINUTE).Text), 0)
            oldDate2 = New DateTime(Now.Year, Now.Month, Now.Day, CInt(lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_ENDHOUR).Text), CInt(lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_ENDMINUTE).Text), 0)
            clsVariable.clsOrderDetailSQL.DeleteTimeRangeSettingForReport(clsVariable.reportConn, 1, oldDate1, oldDate2)

        End If

        mysqlStartTime = FormatDateTimeForMySQL(sDate1)
        mysqlEndTime = FormatDateTimeForMySQL(sDate2)

        ' Inserted as formatted strings, while the delete calls pass DateTime values.
        clsVariable.clsOrderDetailSQL.InsertTimeRangeSettingReport(clsVariable.reportConn, 1, mysqlStartTime, mysqlEndTime)

        sStartTime = ReturnDisplayTimeString(sDate1)
        sEndTime = ReturnDisplayTimeString(sDate2)

        ' Passing editTimeRangeIndex makes the same call append in add mode (-1) or replace the
        ' edited row.
        InsertUpdateTimeRangeSettingIntoListview(editTimeRangeIndex, sStartTime, sEndTime, startHour, startMinute, endHour, endMinute)

        If editTimeRangeIndex <> -1 Then
            ' Removes the red edit marker and leaves edit mode.
            lvwDisplayTimeTable.Items(editTimeRangeIndex).ForeColor = Color.Black
            editTimeRangeIndex = -1
        End If

        ClearTimeRangeControl()
        SetEnableTimeRangeControl(False)
    End Sub

    Private Sub xcmdAddTimeTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdAddTimeTable.Click
        ClearTimeRangeControl()

        ' Restores the colour of any row left marked from an unfinished edit.
        If editTimeRangeIndex <> -1 Then
            lvwDisplayTimeTable.Items(editTimeRangeIndex).ForeColor = Color.Black
        End If

        editTimeRangeIndex = -1
        SetEnableTimeRangeControl(True)
        cboStartHour.Select()
    End Sub

    ''' <summary>
    ''' Also runs on a double-click in the list; nothing happens without a selected row.
    ''' </summary>
    Private Sub xcmdEditTimeTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdEditTimeTable.Click, lvwDisplayTimeTable.DoubleClick
        If lvwDisplayTimeTable.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        If editTimeRangeIndex <> -1 Then
            lvwDisplayTimeTable.Items(editTimeRangeIndex).ForeColor = Color.Black
        End If

        ' Only the first selected row is edited.
        editTimeRangeIndex = lvwDisplayTimeTable.SelectedItems(0).Index
        lvwDisplayTimeTable.Items(editTimeRangeIndex).ForeColor = Color.Red

        SetEnableTimeRangeControl(True)
        'set value for editing 
        'start time
        If lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_STARTHOUR).Text <> -1 Then
            cboStartHour.SelectedIndex = lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_STARTHOUR).Text
        Else
            cboStartHour.SelectedIndex = Now.Hour
        End If

        If lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_STARTMINUTE).Text <> -1 Then
            ' Integer division turns the stored minute into a combo index: "30" \ 30 = 1 and "0" \
            ' 30 = 0.
            cboStartMinute.SelectedIndex = lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_STARTMINUTE).Text \ 30
        Else
            ' Fallback to the current half hour; at 14:45, 45 \ 30 = 1 selects 30.
            cboStartMinute.SelectedIndex = (Now.Minute \ TIMERANGE_MINUTE)
        End If

        ' end time
        If lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_ENDHOUR).Text <> -1 Then
            cboEndHour.SelectedIndex = lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_ENDHOUR).Text
        Else
            cboEndHour.SelectedIndex = Now.Hour
        End If

        If lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_ENDMINUTE).Text <> -1 Then
            cboEndMinute.SelectedIndex = lvwDisplayTimeTable.Items(editTimeRangeIndex).SubItems(POSITION_ENDMINUTE).Text \ 30
        Else
            cboEndMinute.SelectedIndex = (Now.Minute \ TIMERANGE_MINUTE)
        End If

    End Sub

    Private Sub xcmdDeleteTimeTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdDeleteTimeTable.Click
        Dim sDate1, sDate2 As DateTime

        If lvwDisplayTimeTable.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ' Nothing is deleted unless the user confirms.
        If ConfirmDialog(GetLanguageText(42, 49, "คุณต้องการลบช่วงเวลาที่เลือกใช่หรือไม่"), GetLanguageText(42, 50, "ยืนยันการลบช่วงเวลา")) = Windows.Forms.DialogResult.No Then Exit Sub

        ' Rebuilt on today's date in the same way Update builds them, so the delete matches by
        ' time of day.
        sDate1 = New DateTime(Now.Year, Now.Month, Now.Day, CInt(lvwDisplayTimeTable.SelectedItems(0).SubItems(POSITION_STARTHOUR).Text), CInt(lvwDisplayTimeTable.SelectedItems(0).SubItems(POSITION_STARTMINUTE).Text), 0)
        sDate2 = New DateTime(Now.Year, Now.Month, Now.Day, CInt(lvwDisplayTimeTable.SelectedItems(0).SubItems(POSITION_ENDHOUR).Text), CInt(lvwDisplayTimeTable.SelectedItems(0).SubItems(POSITION_ENDMINUTE).Text), 0)
        clsVariable.clsOrderDetailSQL.DeleteTimeRangeSettingForReport(clsVariable.reportConn, 1, sDate1, sDate2)
        If editTimeRangeIndex <> -1 Then
            lvwDisplayTimeTable.Items(editTimeRangeIndex).ForeColor = Color.Black
        End If
        ' Removing a row shifts later rows up one index, so the stored edit index is reset to -1
        ' just after.
        lvwDisplayTimeTable.SelectedItems(0).Remove()
        editTimeRangeIndex = -1
        SetEnableTimeRangeControl(False)
    End Sub

End Class
