<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainSelectReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents xcmdOrderDetailForCompleteTransaction As MyXPButton.MyXPButton
    Friend WithEvents xcmdHistoryOfOrder As MyXPButton.MyXPButton
    Friend WithEvents xcmdPrintBillDetail As MyXPButton.MyXPButton
    Friend WithEvents xcmdFrontStock As MyXPButton.MyXPButton
    Friend WithEvents xcmdSummaryStockByDocumentType As MyXPButton.MyXPButton
    Friend WithEvents xcmdOrderBookRecord As MyXPButton.MyXPButton
    Friend WithEvents xcmdReturnProduct As MyXPButton.MyXPButton
    Friend WithEvents xcmdTelralixFrontStock As MyXPButton.MyXPButton
    Friend WithEvents xcmdSaleByProduct As MyXPButton.MyXPButton
    Friend WithEvents xcmdListPaymentNote As MyXPButton.MyXPButton
    Friend WithEvents xcmdSaleByTimeRange As MyXPButton.MyXPButton
    Friend WithEvents xcmdProductFromDeposit As MyXPButton.MyXPButton
    Friend WithEvents xcmdXReading As MyXPButton.MyXPButton
    Friend WithEvents xcmdZReading As MyXPButton.MyXPButton
    Friend WithEvents xcmdCompleteSession As MyXPButton.MyXPButton
    Friend WithEvents xcmdAllSessionInOneDay As MyXPButton.MyXPButton
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.xcmdOrderDetailForCompleteTransaction = New MyXPButton.MyXPButton
        Me.xcmdHistoryOfOrder = New MyXPButton.MyXPButton
        Me.xcmdPrintBillDetail = New MyXPButton.MyXPButton
        Me.xcmdFrontStock = New MyXPButton.MyXPButton
        Me.xcmdSummaryStockByDocumentType = New MyXPButton.MyXPButton
        Me.xcmdOrderBookRecord = New MyXPButton.MyXPButton
        Me.xcmdReturnProduct = New MyXPButton.MyXPButton
        Me.xcmdTelralixFrontStock = New MyXPButton.MyXPButton
        Me.xcmdSaleByProduct = New MyXPButton.MyXPButton
        Me.xcmdListPaymentNote = New MyXPButton.MyXPButton
        Me.xcmdSaleByTimeRange = New MyXPButton.MyXPButton
        Me.xcmdProductFromDeposit = New MyXPButton.MyXPButton
        Me.xcmdXReading = New MyXPButton.MyXPButton
        Me.xcmdZReading = New MyXPButton.MyXPButton
        Me.xcmdCompleteSession = New MyXPButton.MyXPButton
        Me.xcmdAllSessionInOneDay = New MyXPButton.MyXPButton
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.SuspendLayout()
        '
        'xcmdOrderDetailForCompleteTransaction
        '
        Me.xcmdOrderDetailForCompleteTransaction.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdOrderDetailForCompleteTransaction.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdOrderDetailForCompleteTransaction.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdOrderDetailForCompleteTransaction.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdOrderDetailForCompleteTransaction.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdOrderDetailForCompleteTransaction.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdOrderDetailForCompleteTransaction.ForeColor = System.Drawing.Color.Navy
        Me.xcmdOrderDetailForCompleteTransaction.Location = New System.Drawing.Point(8, 8)
        Me.xcmdOrderDetailForCompleteTransaction.Name = "xcmdOrderDetailForCompleteTransaction"
        Me.xcmdOrderDetailForCompleteTransaction.Size = New System.Drawing.Size(288, 48)
        Me.xcmdOrderDetailForCompleteTransaction.TabIndex = 0
        Me.xcmdOrderDetailForCompleteTransaction.Text = "Order Detail Of Paid Bill"
        '
        'xcmdHistoryOfOrder
        '
        Me.xcmdHistoryOfOrder.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdHistoryOfOrder.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdHistoryOfOrder.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdHistoryOfOrder.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdHistoryOfOrder.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdHistoryOfOrder.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdHistoryOfOrder.ForeColor = System.Drawing.Color.Navy
        Me.xcmdHistoryOfOrder.Location = New System.Drawing.Point(304, 8)
        Me.xcmdHistoryOfOrder.Name = "xcmdHistoryOfOrder"
        Me.xcmdHistoryOfOrder.Size = New System.Drawing.Size(288, 48)
        Me.xcmdHistoryOfOrder.TabIndex = 1
        Me.xcmdHistoryOfOrder.Text = "History Of Order"
        '
        'xcmdPrintBillDetail
        '
        Me.xcmdPrintBillDetail.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrintBillDetail.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdPrintBillDetail.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdPrintBillDetail.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdPrintBillDetail.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdPrintBillDetail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdPrintBillDetail.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPrintBillDetail.Location = New System.Drawing.Point(8, 64)
        Me.xcmdPrintBillDetail.Name = "xcmdPrintBillDetail"
        Me.xcmdPrintBillDetail.Size = New System.Drawing.Size(288, 48)
        Me.xcmdPrintBillDetail.TabIndex = 2
        Me.xcmdPrintBillDetail.Text = "Print Bill Detail"
        '
        'xcmdFrontStock
        '
        Me.xcmdFrontStock.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdFrontStock.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdFrontStock.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdFrontStock.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdFrontStock.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdFrontStock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdFrontStock.ForeColor = System.Drawing.Color.Navy
        Me.xcmdFrontStock.Location = New System.Drawing.Point(304, 64)
        Me.xcmdFrontStock.Name = "xcmdFrontStock"
        Me.xcmdFrontStock.Size = New System.Drawing.Size(288, 48)
        Me.xcmdFrontStock.TabIndex = 3
        Me.xcmdFrontStock.Text = "Front Stock"
        '
        'xcmdSummaryStockByDocumentType
        '
        Me.xcmdSummaryStockByDocumentType.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSummaryStockByDocumentType.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdSummaryStockByDocumentType.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdSummaryStockByDocumentType.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdSummaryStockByDocumentType.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdSummaryStockByDocumentType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSummaryStockByDocumentType.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSummaryStockByDocumentType.Location = New System.Drawing.Point(8, 120)
        Me.xcmdSummaryStockByDocumentType.Name = "xcmdSummaryStockByDocumentType"
        Me.xcmdSummaryStockByDocumentType.Size = New System.Drawing.Size(288, 48)
        Me.xcmdSummaryStockByDocumentType.TabIndex = 4
        Me.xcmdSummaryStockByDocumentType.Text = "Summary Stock By Document Type"
        '
        'xcmdOrderBookRecord
        '
        Me.xcmdOrderBookRecord.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdOrderBookRecord.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdOrderBookRecord.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdOrderBookRecord.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdOrderBookRecord.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdOrderBookRecord.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdOrderBookRecord.ForeColor = System.Drawing.Color.Navy
        Me.xcmdOrderBookRecord.Location = New System.Drawing.Point(304, 120)
        Me.xcmdOrderBookRecord.Name = "xcmdOrderBookRecord"
        Me.xcmdOrderBookRecord.Size = New System.Drawing.Size(288, 48)
        Me.xcmdOrderBookRecord.TabIndex = 5
        Me.xcmdOrderBookRecord.Text = "Order Book Record"
        '
        'xcmdReturnProduct
        '
        Me.xcmdReturnProduct.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdReturnProduct.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdReturnProduct.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdReturnProduct.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdReturnProduct.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdReturnProduct.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdReturnProduct.ForeColor = System.Drawing.Color.Navy
        Me.xcmdReturnProduct.Location = New System.Drawing.Point(8, 176)
        Me.xcmdReturnProduct.Name = "xcmdReturnProduct"
        Me.xcmdReturnProduct.Size = New System.Drawing.Size(288, 48)
        Me.xcmdReturnProduct.TabIndex = 6
        Me.xcmdReturnProduct.Text = "Return Product"
        '
        'xcmdTelralixFrontStock
        '
        Me.xcmdTelralixFrontStock.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdTelralixFrontStock.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdTelralixFrontStock.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdTelralixFrontStock.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdTelralixFrontStock.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdTelralixFrontStock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdTelralixFrontStock.ForeColor = System.Drawing.Color.Navy
        Me.xcmdTelralixFrontStock.Location = New System.Drawing.Point(304, 176)
        Me.xcmdTelralixFrontStock.Name = "xcmdTelralixFrontStock"
        Me.xcmdTelralixFrontStock.Size = New System.Drawing.Size(288, 48)
        Me.xcmdTelralixFrontStock.TabIndex = 7
        Me.xcmdTelralixFrontStock.Text = "Telralix Front Stock"
        '
        'xcmdSaleByProduct
        '
        Me.xcmdSaleByProduct.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSaleByProduct.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdSaleByProduct.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdSaleByProduct.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdSaleByProduct.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdSaleByProduct.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSaleByProduct.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSaleByProduct.Location = New System.Drawing.Point(8, 232)
        Me.xcmdSaleByProduct.Name = "xcmdSaleByProduct"
        Me.xcmdSaleByProduct.Size = New System.Drawing.Size(288, 48)
        Me.xcmdSaleByProduct.TabIndex = 8
        Me.xcmdSaleByProduct.Text = "Sale By Product"
        '
        'xcmdListPaymentNote
        '
        Me.xcmdListPaymentNote.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdListPaymentNote.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdListPaymentNote.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdListPaymentNote.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdListPaymentNote.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdListPaymentNote.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdListPaymentNote.ForeColor = System.Drawing.Color.Navy
        Me.xcmdListPaymentNote.Location = New System.Drawing.Point(304, 232)
        Me.xcmdListPaymentNote.Name = "xcmdListPaymentNote"
        Me.xcmdListPaymentNote.Size = New System.Drawing.Size(288, 48)
        Me.xcmdListPaymentNote.TabIndex = 9
        Me.xcmdListPaymentNote.Text = "Payment Note"
        '
        'xcmdSaleByTimeRange
        '
        Me.xcmdSaleByTimeRange.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSaleByTimeRange.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdSaleByTimeRange.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdSaleByTimeRange.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdSaleByTimeRange.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdSaleByTimeRange.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSaleByTimeRange.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSaleByTimeRange.Location = New System.Drawing.Point(8, 288)
        Me.xcmdSaleByTimeRange.Name = "xcmdSaleByTimeRange"
        Me.xcmdSaleByTimeRange.Size = New System.Drawing.Size(288, 48)
        Me.xcmdSaleByTimeRange.TabIndex = 10
        Me.xcmdSaleByTimeRange.Text = "Sale By Time Range"
        '
        'xcmdProductFromDeposit
        '
        Me.xcmdProductFromDeposit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdProductFromDeposit.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdProductFromDeposit.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdProductFromDeposit.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdProductFromDeposit.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdProductFromDeposit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdProductFromDeposit.ForeColor = System.Drawing.Color.Navy
        Me.xcmdProductFromDeposit.Location = New System.Drawing.Point(304, 288)
        Me.xcmdProductFromDeposit.Name = "xcmdProductFromDeposit"
        Me.xcmdProductFromDeposit.Size = New System.Drawing.Size(288, 48)
        Me.xcmdProductFromDeposit.TabIndex = 11
        Me.xcmdProductFromDeposit.Text = "Product From Deposit"
        '
        'xcmdXReading
        '
        Me.xcmdXReading.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdXReading.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdXReading.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdXReading.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdXReading.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdXReading.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdXReading.ForeColor = System.Drawing.Color.Navy
        Me.xcmdXReading.Location = New System.Drawing.Point(8, 344)
        Me.xcmdXReading.Name = "xcmdXReading"
        Me.xcmdXReading.Size = New System.Drawing.Size(288, 48)
        Me.xcmdXReading.TabIndex = 12
        Me.xcmdXReading.Text = "X Reading"
        '
        'xcmdZReading
        '
        Me.xcmdZReading.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdZReading.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdZReading.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdZReading.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdZReading.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdZReading.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdZReading.ForeColor = System.Drawing.Color.Navy
        Me.xcmdZReading.Location = New System.Drawing.Point(304, 344)
        Me.xcmdZReading.Name = "xcmdZReading"
        Me.xcmdZReading.Size = New System.Drawing.Size(288, 48)
        Me.xcmdZReading.TabIndex = 13
        Me.xcmdZReading.Text = "Z Reading"
        '
        'xcmdCompleteSession
        '
        Me.xcmdCompleteSession.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdCompleteSession.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdCompleteSession.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdCompleteSession.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdCompleteSession.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdCompleteSession.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdCompleteSession.ForeColor = System.Drawing.Color.Navy
        Me.xcmdCompleteSession.Location = New System.Drawing.Point(8, 400)
        Me.xcmdCompleteSession.Name = "xcmdCompleteSession"
        Me.xcmdCompleteSession.Size = New System.Drawing.Size(288, 48)
        Me.xcmdCompleteSession.TabIndex = 14
        Me.xcmdCompleteSession.Text = "Complete Session"
        '
        'xcmdAllSessionInOneDay
        '
        Me.xcmdAllSessionInOneDay.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdAllSessionInOneDay.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdAllSessionInOneDay.BtnStyle = CType(3, MyXPButton.emunType.XPStyle)
        Me.xcmdAllSessionInOneDay.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdAllSessionInOneDay.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdAllSessionInOneDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdAllSessionInOneDay.ForeColor = System.Drawing.Color.Navy
        Me.xcmdAllSessionInOneDay.Location = New System.Drawing.Point(304, 400)
        Me.xcmdAllSessionInOneDay.Name = "xcmdAllSessionInOneDay"
        Me.xcmdAllSessionInOneDay.Size = New System.Drawing.Size(288, 48)
        Me.xcmdAllSessionInOneDay.TabIndex = 15
        Me.xcmdAllSessionInOneDay.Text = "All Sessions In One Day"
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BtnShape = CType(0, MyXPButton.emunType.BtnShape)
        Me.xcmdClose.BtnStyle = CType(2, MyXPButton.emunType.XPStyle)
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdClose.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Navy
        Me.xcmdClose.Location = New System.Drawing.Point(472, 464)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(120, 41)
        Me.xcmdClose.TabIndex = 16
        Me.xcmdClose.Text = "Close"
        '
        'frmMainSelectReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(600, 513)
        Me.Controls.Add(Me.xcmdOrderDetailForCompleteTransaction)
        Me.Controls.Add(Me.xcmdHistoryOfOrder)
        Me.Controls.Add(Me.xcmdPrintBillDetail)
        Me.Controls.Add(Me.xcmdFrontStock)
        Me.Controls.Add(Me.xcmdSummaryStockByDocumentType)
        Me.Controls.Add(Me.xcmdOrderBookRecord)
        Me.Controls.Add(Me.xcmdReturnProduct)
        Me.Controls.Add(Me.xcmdTelralixFrontStock)
        Me.Controls.Add(Me.xcmdSaleByProduct)
        Me.Controls.Add(Me.xcmdListPaymentNote)
        Me.Controls.Add(Me.xcmdSaleByTimeRange)
        Me.Controls.Add(Me.xcmdProductFromDeposit)
        Me.Controls.Add(Me.xcmdXReading)
        Me.Controls.Add(Me.xcmdZReading)
        Me.Controls.Add(Me.xcmdCompleteSession)
        Me.Controls.Add(Me.xcmdAllSessionInOneDay)
        Me.Controls.Add(Me.xcmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMainSelectReport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Front Report"
        Me.ResumeLayout(False)

    End Sub
End Class
