<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDisplayOrderBookRecordReport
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
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton
    Friend WithEvents grbSearchMoveTransaction As System.Windows.Forms.GroupBox
    Friend WithEvents lvwReportDetail As System.Windows.Forms.ListView
    Friend WithEvents grbReportDetail As System.Windows.Forms.GroupBox
    Friend WithEvents xcmdPrintReport As MyXPButton.MyXPButton
    Friend WithEvents lblSearchMoveTransaction As System.Windows.Forms.Label
    Friend WithEvents lblProductLevel As System.Windows.Forms.Label
    Friend WithEvents cboProductLevel As System.Windows.Forms.ComboBox
    Friend WithEvents chdOrder As System.Windows.Forms.ColumnHeader
    Friend WithEvents xcmdCreateReport As MyXPButton.MyXPButton
    Friend WithEvents dtpViewDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chdTableNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdReceiptNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdNoOrderBook As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdOrderBookDetail As System.Windows.Forms.ColumnHeader

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dtpViewDate = New System.Windows.Forms.DateTimePicker
        Me.lblSearchMoveTransaction = New System.Windows.Forms.Label
        Me.grbSearchMoveTransaction = New System.Windows.Forms.GroupBox
        Me.cboProductLevel = New System.Windows.Forms.ComboBox
        Me.lblProductLevel = New System.Windows.Forms.Label
        Me.xcmdCreateReport = New MyXPButton.MyXPButton
        Me.lvwReportDetail = New System.Windows.Forms.ListView
        Me.chdOrder = New System.Windows.Forms.ColumnHeader
        Me.chdTableNo = New System.Windows.Forms.ColumnHeader
        Me.chdReceiptNo = New System.Windows.Forms.ColumnHeader
        Me.chdNoOrderBook = New System.Windows.Forms.ColumnHeader
        Me.chdOrderBookDetail = New System.Windows.Forms.ColumnHeader
        Me.grbReportDetail = New System.Windows.Forms.GroupBox
        Me.xcmdPrintReport = New MyXPButton.MyXPButton
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.grbSearchMoveTransaction.SuspendLayout()
        Me.grbReportDetail.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtpViewDate
        '
        Me.dtpViewDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpViewDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpViewDate.Location = New System.Drawing.Point(136, 64)
        Me.dtpViewDate.Name = "dtpViewDate"
        Me.dtpViewDate.Size = New System.Drawing.Size(160, 22)
        Me.dtpViewDate.TabIndex = 2
        Me.dtpViewDate.Value = New Date(2003, 3, 27, 15, 21, 55, 640)
        '
        'lblSearchMoveTransaction
        '
        Me.lblSearchMoveTransaction.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchMoveTransaction.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblSearchMoveTransaction.ForeColor = System.Drawing.Color.Navy
        Me.lblSearchMoveTransaction.Location = New System.Drawing.Point(16, 64)
        Me.lblSearchMoveTransaction.Name = "lblSearchMoveTransaction"
        Me.lblSearchMoveTransaction.Size = New System.Drawing.Size(112, 24)
        Me.lblSearchMoveTransaction.TabIndex = 71
        Me.lblSearchMoveTransaction.Text = "วันที่ต้องการดู"
        '
        'grbSearchMoveTransaction
        '
        Me.grbSearchMoveTransaction.Controls.Add(Me.cboProductLevel)
        Me.grbSearchMoveTransaction.Controls.Add(Me.lblProductLevel)
        Me.grbSearchMoveTransaction.Controls.Add(Me.lblSearchMoveTransaction)
        Me.grbSearchMoveTransaction.Controls.Add(Me.dtpViewDate)
        Me.grbSearchMoveTransaction.Controls.Add(Me.xcmdCreateReport)
        Me.grbSearchMoveTransaction.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbSearchMoveTransaction.Location = New System.Drawing.Point(8, 0)
        Me.grbSearchMoveTransaction.Name = "grbSearchMoveTransaction"
        Me.grbSearchMoveTransaction.Size = New System.Drawing.Size(448, 104)
        Me.grbSearchMoveTransaction.TabIndex = 0
        Me.grbSearchMoveTransaction.TabStop = False
        '
        'cboProductLevel
        '
        Me.cboProductLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProductLevel.Location = New System.Drawing.Point(64, 24)
        Me.cboProductLevel.Name = "cboProductLevel"
        Me.cboProductLevel.Size = New System.Drawing.Size(232, 26)
        Me.cboProductLevel.TabIndex = 0
        '
        'lblProductLevel
        '
        Me.lblProductLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblProductLevel.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblProductLevel.ForeColor = System.Drawing.Color.Navy
        Me.lblProductLevel.Location = New System.Drawing.Point(8, 24)
        Me.lblProductLevel.Name = "lblProductLevel"
        Me.lblProductLevel.Size = New System.Drawing.Size(56, 24)
        Me.lblProductLevel.TabIndex = 72
        Me.lblProductLevel.Text = "ร้าน"
        '
        'xcmdCreateReport
        '
        Me.xcmdCreateReport.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdCreateReport.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdCreateReport.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdCreateReport.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdCreateReport.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdCreateReport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdCreateReport.ForeColor = System.Drawing.Color.Navy
        Me.xcmdCreateReport.Location = New System.Drawing.Point(313, 51)
        Me.xcmdCreateReport.Name = "xcmdCreateReport"
        Me.xcmdCreateReport.Size = New System.Drawing.Size(129, 39)
        Me.xcmdCreateReport.TabIndex = 4
        Me.xcmdCreateReport.Text = "สร้างรายงาน"
        '
        'lvwReportDetail
        '
        Me.lvwReportDetail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwReportDetail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdOrder, Me.chdTableNo, Me.chdReceiptNo, Me.chdNoOrderBook, Me.chdOrderBookDetail})
        Me.lvwReportDetail.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwReportDetail.FullRowSelect = True
        Me.lvwReportDetail.GridLines = True
        Me.lvwReportDetail.Location = New System.Drawing.Point(8, 32)
        Me.lvwReportDetail.Name = "lvwReportDetail"
        Me.lvwReportDetail.Size = New System.Drawing.Size(928, 544)
        Me.lvwReportDetail.TabIndex = 5
        Me.lvwReportDetail.UseCompatibleStateImageBehavior = False
        Me.lvwReportDetail.View = System.Windows.Forms.View.Details
        '
        'chdOrder
        '
        Me.chdOrder.Text = ""
        Me.chdOrder.Width = 35
        '
        'chdTableNo
        '
        Me.chdTableNo.Text = "โต๊ะ"
        Me.chdTableNo.Width = 94
        '
        'chdReceiptNo
        '
        Me.chdReceiptNo.Text = "ใบเสร็จ"
        Me.chdReceiptNo.Width = 128
        '
        'chdNoOrderBook
        '
        Me.chdNoOrderBook.Text = "# ใบรายการ"
        Me.chdNoOrderBook.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdNoOrderBook.Width = 89
        '
        'chdOrderBookDetail
        '
        Me.chdOrderBookDetail.Text = "  ใบรายการ"
        Me.chdOrderBookDetail.Width = 543
        '
        'grbReportDetail
        '
        Me.grbReportDetail.Controls.Add(Me.lvwReportDetail)
        Me.grbReportDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.grbReportDetail.Location = New System.Drawing.Point(8, 112)
        Me.grbReportDetail.Name = "grbReportDetail"
        Me.grbReportDetail.Size = New System.Drawing.Size(944, 584)
        Me.grbReportDetail.TabIndex = 4
        Me.grbReportDetail.TabStop = False
        Me.grbReportDetail.Text = "รายละเอียดขอใบรายการในแต่ละโต๊ะ"
        '
        'xcmdPrintReport
        '
        Me.xcmdPrintReport.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrintReport.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPrintReport.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdPrintReport.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPrintReport.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdPrintReport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdPrintReport.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPrintReport.Location = New System.Drawing.Point(816, 64)
        Me.xcmdPrintReport.Name = "xcmdPrintReport"
        Me.xcmdPrintReport.Size = New System.Drawing.Size(104, 40)
        Me.xcmdPrintReport.TabIndex = 1
        Me.xcmdPrintReport.Text = "สั่งพิมพ์"
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.Office2007
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdClose.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Navy
        Me.xcmdClose.Location = New System.Drawing.Point(816, 8)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(104, 41)
        Me.xcmdClose.TabIndex = 2
        Me.xcmdClose.Text = "ปิด"
        '
        'frmDisplayOrderBookRecordReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(962, 704)
        Me.Controls.Add(Me.grbSearchMoveTransaction)
        Me.Controls.Add(Me.grbReportDetail)
        Me.Controls.Add(Me.xcmdClose)
        Me.Controls.Add(Me.xcmdPrintReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayOrderBookRecordReport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OrderBookRecord Report"
        Me.grbSearchMoveTransaction.ResumeLayout(False)
        Me.grbReportDetail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
