' A Windows Forms screen where the user picks a shop, a date range and, if the POS has two receipt
' accounts, an account filter. It builds a payment note report from these choices, shows it in a
' list view and can send it to the printer. The constructor sets captions and scales the form.
' Load fills the shop combo, the payment type table and the account combo. The view button copies
' the current choices into the report fields, asks ListPaymentNoteModule for the report lines and
' displays them. The print button reuses those stored fields and lines.
Imports FrontUtil
Imports POSDBSQLFront
Imports clsAdjustFormAndControl

Friend Class frmListPaymentNote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared global object passed in by the caller; it supplies the report connection, DB utility
    ''' and report SQL helper used below.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Base size before screen-resolution scaling; these two constants give 768 by 736.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 1024 - 256
    Private Const FORM_HEIGHT As Integer = 800 - 64
    'create report information
    Private paymentNoteReportList As List(Of ListPaymentNoteReport_Data)
    ''' <summary>
    ''' These report fields are captured when the view button is pressed and reused by print, so a
    ''' printout matches the displayed report even if the controls change afterwards.
    ''' </summary>
    Private reportShopName As String
    Private reportBranchName As String
    Private reportShopIndex As Integer
    Private reportStartDate, reportEndDate As Date

    ''' <summary>
    ''' Rows are added to cboShopName in table order, so a combo index is also a row index here.
    ''' </summary>
    Private dtShopName As DataTable
    ''' <summary>
    ''' Payment types whose TypeIDs are joined into the filter sent to the report builder.
    ''' </summary>
    Private dtPayType As DataTable

    ''' <summary>
    ''' Indexes into cboViewReceiptDocType, matching the order in which InitViewReceiptDocType adds
    ''' the items.
    ''' </summary>
    Private Const VIEWRECEIPT_ALLACCOUNT As Integer = 0
    Private Const VIEWRECEIPT_ACCOUNTA As Integer = 1
    Private Const VIEWRECEIPT_ACCOUNTB As Integer = 2

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        InitializeComponent()

        clsVariable = clsGlobalVariable

        'Calculate size of form
        SetControlPropertyInForm()
        Dim formSize As New Size(FORM_WIDTH, FORM_HEIGHT)
        MyBase.Size = AdjustForm.AdjustSizeByScreenResolution(formSize)
        AdjustForm.AdjustControlByScreenResolution(CType(Me, Control))
        AdjustForm.AdjustControlByScreenResolution(CType(grbSearchSaleDate, Control))
        AdjustForm.AdjustControlByScreenResolution(CType(grbDisplaySaleReport, Control))
        AdjustForm.AdjustColumnInListviewByScreenResolution(CType(lvwPaymentNote, ListView))

    End Sub

    ''' <summary>
    ''' With a single receipt account the combo holds only the all-accounts item and is hidden, so
    ''' the view button always sends an empty account number.
    ''' </summary>
    Private Sub InitViewReceiptDocType()

        cboViewReceiptDocType.Items.Clear()
        If clsUtilData.POSHas2ReceiptAccount = False Then
            cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 10, "ทุกบัญชี"))
            cboViewReceiptDocType.Visible = False
        Else
            cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 10, "ทุกบัญชี"))
            cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 11, "บัญชี A"))
            cboViewReceiptDocType.Items.Add(POSLanguageFunction.GetLanguageText(28, 12, "บัญชี B"))
            cboViewReceiptDocType.Visible = True
        End If
        ' Defaulting to index 0 makes all accounts the initial filter in both cases.
        cboViewReceiptDocType.SelectedIndex = 0

    End Sub

    Private Sub xcmdClose_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    Private Sub InitialShopNameInComboAndPaymentForDisplayNote()

        'Initial Shop Combo Box
        dtShopName = clsVariable.clsReportSQL.ListAllAccessShop(clsVariable.reportConn, clsUtilData.POSComputerID)
        cboShopName.Items.Clear()
        ' Reset so no shop counts as chosen until the view button reads the combo.
        reportShopIndex = -1
        Dim intLoop As Integer
        For intLoop = 0 To dtShopName.Rows.Count - 1
            cboShopName.Items.Add(dtShopName.Rows(intLoop).Item("ProductLevelName"))
        Next
        ' With no accessible shops SelectedIndex stays -1, and the view button then exits at once.
        If dtShopName.Rows.Count <> 0 Then
            cboShopName.SelectedIndex = 0
        End If

        ' Fetched once at load and reused for every report generated while the form is open.
        dtPayType = POSUtilSQL.ListPaymentThatSetThisPropertyID(clsVariable.reportDBUtil, clsVariable.reportConn, 0)

    End Sub

    Private Sub xcmdViewReport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdViewReport.Click

        ' Guards the row lookups below when no shop is selected.
        If cboShopName.SelectedIndex < 0 Then Exit Sub
        reportShopIndex = cboShopName.SelectedIndex
        reportShopName = CStr(dtShopName.Rows(reportShopIndex).Item("ProductLevelName"))
        ' A DBNull AccountingCode becomes an empty branch name rather than failing the CStr
        ' conversion.
        If IsDBNull(dtShopName.Rows(reportShopIndex).Item("AccountingCode")) = False Then
            reportBranchName = CStr(dtShopName.Rows(reportShopIndex).Item("AccountingCode"))
        Else
            reportBranchName = ""
        End If


        ' Reversed dates are swapped rather than rejected; a start of the 10th and an end of the
        ' 5th gives a range from the 5th to the 10th.
        If dtpStartDate.Value > dtpEndDate.Value Then
            reportStartDate = dtpEndDate.Value
            reportEndDate = dtpStartDate.Value
        Else
            reportStartDate = dtpStartDate.Value
            reportEndDate = dtpEndDate.Value
        End If

        'Set ReceiptDocType
        Dim receiptDocTypeList As String
        receiptDocTypeList = CStr(2) & ", " & CStr(11)
        Dim receiptAccountNo As String
        ' Maps the combo choice to the account number string; the all-accounts choice yields an
        ' empty string.
        Select Case cboViewReceiptDocType.SelectedIndex
            Case VIEWRECEIPT_ACCOUNTA
                receiptAccountNo = CStr(8)
            Case VIEWRECEIPT_ACCOUNTB
                receiptAccountNo = CStr(4)
            Case Else
                receiptAccountNo = ""
        End Select

        'Set Payment Type
        Dim paymentTypeList As String = ""
        ' TypeIDs 1, 3 and 7 build "1, 3, 7, " here; with no rows the list stays empty.
        For intLoop As Integer = 0 To dtPayType.Rows.Count - 1
            paymentTypeList &= (dtPayType.Rows(intLoop).Item("TypeID") & ", ")
        Next
        ' Drops the trailing two-character separator, turning "1, 3, 7, " into "1, 3, 7".
        If paymentTypeList <> "" Then paymentTypeList = Mid(paymentTypeList, 1, Len(paymentTypeList) - 2)

        ' The ProductLevelID comes from the same row as the stored shop name, and the header label
        ' text is passed through to the builder.
        paymentNoteReportList = ListPaymentNoteModule.CreateListPaymentNoteReportList(clsVariable, _
                                                                                      CInt(dtShopName.Rows(reportShopIndex).Item("ProductLevelID")), _
                                                                                      reportStartDate, reportEndDate, _
                                                                                      receiptAccountNo, _
                                                                                      paymentTypeList, _
                                                                                      lblReportHeader.Text)
        DisplaySaleByProductListInListview()

    End Sub

    ''' <summary>
    ''' Rebuilds the list view from paymentNoteReportList. Blank and separator lines become empty
    ''' rows, and data, new-payment and summary lines show their three columns.
    ''' </summary>
    Private Sub DisplaySaleByProductListInListview()
        lvwPaymentNote.Items.Clear()
        Dim tempListPaymentPaymentNoteReportData As ListPaymentNoteReport_Data
        For loopCount As Integer = 0 To paymentNoteReportList.Count - 1
            tempListPaymentPaymentNoteReportData = paymentNoteReportList.Item(loopCount)
            With tempListPaymentPaymentNoteReportData
                Select Case .LineType

                    Case ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_BlankLine, _
                         ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_Line
                        Me.InsertDataIntoListview("", _
                                                  "", _
                                                  "", _
                                                  False)
                    Case ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_Data
                        Me.InsertDataIntoListview(.LeftColumn, _
                                                  .CenterColumn, _
                                                  .RightColumn, _
                                                  False)
                    ' Only new-payment lines are drawn in red, to mark where each payment group
                    ' starts.
                    Case ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_NewPayment
                        Me.InsertDataIntoListview( _
                                                 .LeftColumn, _
                                                 .CenterColumn, _
                                                 .RightColumn, _
                                                 True)
                    Case ListPaymentNoteReport_Data.PaymentNoteLineType.LineType_Summary
                        Me.InsertDataIntoListview( _
                                                  .LeftColumn, _
                                                  .CenterColumn, _
                                                  .RightColumn, _
                                                  False)
                End Select
            End With
        Next
        ' Print is enabled only when the last report produced rows, so it cannot run before a
        ' report has been viewed.
        If lvwPaymentNote.Items.Count > 0 Then
            xcmdPrintPaymentNote.Enabled = True
        Else
            xcmdPrintPaymentNote.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The item's own text stays empty, so the three values appear in the second to fourth list
    ''' view columns.
    ''' </summary>
    Private Sub InsertDataIntoListview(ByVal leftData As String, ByVal centerData As String, ByVal rightData As String, ByVal isRedColor As Boolean)
        Dim lvwItem As New ListViewItem

        lvwItem.SubItems.Add(leftData)
        lvwItem.SubItems.Add(centerData)
        lvwItem.SubItems.Add(rightData)
        If isRedColor = True Then
            lvwItem.ForeColor = Color.Red
        End If

        lvwPaymentNote.Items.Add(lvwItem)

    End Sub

    ''' <summary>
    ''' The report list is created before the combos are filled, and the print button starts
    ''' disabled.
    ''' </summary>
    Private Sub frmListPaymentNoteReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpStartDate.Format = DateTimePickerFormat.Custom
        dtpEndDate.Format = DateTimePickerFormat.Custom
        dtpStartDate.CustomFormat = clsUtilData.StringFormat_Date
        dtpEndDate.CustomFormat = clsUtilData.StringFormat_Date
        xcmdPrintPaymentNote.Enabled = False

        ' Both pickers start on the POS current date, so the default report covers a single day.
        dtpStartDate.Value = clsUtilData.POSCurrentDate
        dtpEndDate.Value = clsUtilData.POSCurrentDate

        paymentNoteReportList = New List(Of ListPaymentNoteReport_Data)
        Call InitialShopNameInComboAndPaymentForDisplayNote()
        InitViewReceiptDocType()
    End Sub

    Private Sub SetControlPropertyInForm()
        SetTextInControl()
        SetFunctionButtonProperty()
    End Sub

    ''' <summary>
    ''' Each caption is looked up by group and id in the language table, with the Thai or English
    ''' literal as the fallback.
    ''' </summary>
    Private Sub SetTextInControl()

        lblStartDate.Text = POSLanguageFunction.GetLanguageText(42, 1, "วันที่ต้องการดู")
        lblShopName.Text = POSLanguageFunction.GetLanguageText(42, 2, "ร้าน")
        lblEndDate.Text = POSLanguageFunction.GetLanguageText(42, 3, "ถึง")

        xcmdViewReport.Text = POSLanguageFunction.GetLanguageText(42, 4, "สร้างรายงาน")

        xcmdPrintPaymentNote.Text = POSLanguageFunction.GetLanguageText(42, 5, "สั่งพิมพ์")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(42, 8, "ปิด")

        grbDisplaySaleReport.Text = POSLanguageFunction.GetLanguageText(42, 6, "แสดงรายงาน")
        Me.Text = POSLanguageFunction.GetLanguageText(42, 43, "Payment Note Report")
    End Sub

    Private Sub SetFunctionButtonProperty()

    End Sub

    ''' <summary>
    ''' Prints from the values stored by the last view-button press, not from the controls' current
    ''' state.
    ''' </summary>
    Private Sub xcmdPrintPaymentNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPrintPaymentNote.Click
        Call ListPaymentNoteModule.PrintPaymentNoteReportToPrinter(clsVariable, reportShopName, _
                                                           reportBranchName, reportStartDate, _
                                                           reportEndDate, _
                                                           paymentNoteReportList)
    End Sub

End Class
