Imports FrontUtil

''' <summary>
''' Lists the operation codes (FrontFunctionDescription) that the reports print, so that the user
''' can read what a code means. The report that opens it chooses the groups of codes it prints.
''' </summary>
Friend Class frmOperationCodeDescription
    Inherits System.Windows.Forms.Form

    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' 528 x 512 base size, scaled to the screen resolution in the constructor.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 528
    Private Const FORM_HEIGHT As Integer = 512

    ''' <summary>
    ''' FrontFunctionIDs of each group, as the report SQL selects them. Order history: move table
    ''' (8, 9, 11, 12, 33, 34), move order (10, 13, 31), create and delete order (1, 2, 6, 7, 27,
    ''' 28). Reprint order: the HistoryOfReprintOrderDetail codes that frmDisplayOrderDetail shows
    ''' with a product (14 to 18). Print bill: print bill (3) and reprint bill (5) of
    ''' HistoryOfPrintBillDetail.
    ''' </summary>
    Private Shared ReadOnly ORDERHISTORY_FUNCTIONID() As Integer = {1, 2, 6, 7, 8, 9, 10, 11, 12, 13, 27, 28, 31, 33, 34}
    Private Shared ReadOnly REPRINTORDER_FUNCTIONID() As Integer = {14, 15, 16, 17, 18}
    Private Shared ReadOnly PRINTBILL_FUNCTIONID() As Integer = {3, 5}

    Private showFunctionID As New List(Of Integer)

    ''' <summary>
    ''' The history-of-order report passes (True, False, False); the order detail form, which also
    ''' shows reprinted orders and the print-bill history, passes (True, True, True). With no group
    ''' chosen every code is listed.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal showOrderHistoryCode As Boolean, ByVal showReprintOrderCode As Boolean, ByVal showPrintBillCode As Boolean)
        MyBase.New()

        InitializeComponent()

        clsVariable = clsGlobalVariable
        If showOrderHistoryCode = True Then showFunctionID.AddRange(ORDERHISTORY_FUNCTIONID)
        If showReprintOrderCode = True Then showFunctionID.AddRange(REPRINTORDER_FUNCTIONID)
        If showPrintBillCode = True Then showFunctionID.AddRange(PRINTBILL_FUNCTIONID)

        SetTextInControl()
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(lvwOperationCode)
    End Sub

    Private Sub SetTextInControl()
        chdOperationCode.Text = POSLanguageFunction.GetLanguageText(38, 1, "Op. Code")
        chdDescription.Text = POSLanguageFunction.GetLanguageText(38, 2, "Description")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(38, 3, "Close")
        Me.Text = POSLanguageFunction.GetLanguageText(38, 4, "Operation Code Description")
    End Sub

    Private Sub frmOperationCodeDescription_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dtFunction As DataTable = clsVariable.clsReportSQL.ListFrontFunctionDescrption(clsVariable.reportConn, String.Join(", ", showFunctionID))
        ' Language 2 shows the Thai description when the table has that column.
        Dim columnDesc As String = "Description"
        If POSLanguageFunction.POSLangID = 2 AndAlso dtFunction.Columns.Contains("Description_TH") Then
            columnDesc = "Description_TH"
        End If

        lvwOperationCode.Items.Clear()
        For Each drFunction As DataRow In dtFunction.Rows
            Dim lvItem As New ListViewItem(drFunction("FrontFunctionCode").ToString())
            lvItem.SubItems.Add(drFunction(columnDesc).ToString())
            lvwOperationCode.Items.Add(lvItem)
        Next
    End Sub

    Private Sub xcmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub
End Class
