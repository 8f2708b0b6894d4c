<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayReprintBillReport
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

    Friend WithEvents lblNothing As System.Windows.Forms.Label
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton
    Friend WithEvents grbSearchMoveTransaction As System.Windows.Forms.GroupBox
    Friend WithEvents lvwReportDetail As System.Windows.Forms.ListView
    Friend WithEvents grbReportDetail As System.Windows.Forms.GroupBox
    Friend WithEvents xcmdPrintReport As MyXPButton.MyXPButton
    Friend WithEvents lblSearchMoveTransaction As System.Windows.Forms.Label
    Friend WithEvents lblProductLevel As System.Windows.Forms.Label
    Friend WithEvents cboProductLevel As System.Windows.Forms.ComboBox
    Friend WithEvents chdOrder As System.Windows.Forms.ColumnHeader
    Friend WithEvents cboViewReportType As System.Windows.Forms.ComboBox
    Friend WithEvents chdPrintDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdPrintTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdReceiptNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdPrintStaff As System.Windows.Forms.ColumnHeader
    Friend WithEvents xcmdCreateReport As MyXPButton.MyXPButton
    Friend WithEvents txtNoPrintBill As System.Windows.Forms.TextBox
    Friend WithEvents lblNoPrintBill As System.Windows.Forms.Label
    Friend WithEvents chdNoPrintBill As System.Windows.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.lblNothing = New System.Windows.Forms.Label
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.lblSearchMoveTransaction = New System.Windows.Forms.Label
        Me.grbSearchMoveTransaction = New System.Windows.Forms.GroupBox
        Me.lblNoPrintBill = New System.Windows.Forms.Label
        Me.txtNoPrintBill = New System.Windows.Forms.TextBox
        Me.cboViewReportType = New System.Windows.Forms.ComboBox
        Me.cboProductLevel = New System.Windows.Forms.ComboBox
        Me.lblProductLevel = New System.Windows.Forms.Label
        Me.xcmdCreateReport = New MyXPButton.MyXPButton
        Me.lvwReportDetail = New System.Windows.Forms.ListView
        Me.chdOrder = New System.Windows.Forms.ColumnHeader
        Me.chdPrintDate = New System.Windows.Forms.ColumnHeader
        Me.chdPrintTime = New System.Windows.Forms.ColumnHeader
        Me.chdReceiptNo = New System.Windows.Forms.ColumnHeader
        Me.chdPrintStaff = New System.Windows.Forms.ColumnHeader
        Me.chdNoPrintBill = New System.Windows.Forms.ColumnHeader
        Me.grbReportDetail = New System.Windows.Forms.GroupBox
        Me.xcmdPrintReport = New MyXPButton.MyXPButton
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.grbSearchMoveTransaction.SuspendLayout()
        Me.grbReportDetail.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtpEndDate
        '
        Me.dtpEndDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpEndDate.Location = New System.Drawing.Point(336, 64)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(136, 22)
        Me.dtpEndDate.TabIndex = 3
        Me.dtpEndDate.Value = New Date(2003, 3, 27, 15, 21, 55, 593)
        '
        'lblNothing
        '
        Me.lblNothing.BackColor = System.Drawing.Color.Transparent
        Me.lblNothing.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblNothing.ForeColor = System.Drawing.Color.Navy
        Me.lblNothing.Location = New System.Drawing.Point(304, 64)
        Me.lblNothing.Name = "lblNothing"
        Me.lblNothing.Size = New System.Drawing.Size(32, 24)
        Me.lblNothing.TabIndex = 62
        Me.lblNothing.Text = "ถึง"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartDate.Location = New System.Drawing.Point(160, 64)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(136, 22)
        Me.dtpStartDate.TabIndex = 2
        Me.dtpStartDate.Value = New Date(2003, 3, 27, 15, 21, 55, 640)
        '
        'lblSearchMoveTransaction
        '
        Me.lblSearchMoveTransaction.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchMoveTransaction.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblSearchMoveTransaction.ForeColor = System.Drawing.Color.Navy
        Me.lblSearchMoveTransaction.Location = New System.Drawing.Point(8, 64)
        Me.lblSearchMoveTransaction.Name = "lblSearchMoveTransaction"
        Me.lblSearchMoveTransaction.Size = New System.Drawing.Size(152, 24)
        Me.lblSearchMoveTransaction.TabIndex = 71
        Me.lblSearchMoveTransaction.Text = "วันที่ต้องการดู"
        '
        'grbSearchMoveTransaction
        '
        Me.grbSearchMoveTransaction.Controls.Add(Me.lblNoPrintBill)
        Me.grbSearchMoveTransaction.Controls.Add(Me.txtNoPrintBill)
        Me.grbSearchMoveTransaction.Controls.Add(Me.cboViewReportType)
        Me.grbSearchMoveTransaction.Controls.Add(Me.cboProductLevel)
        Me.grbSearchMoveTransaction.Controls.Add(Me.lblProductLevel)
        Me.grbSearchMoveTransaction.Controls.Add(Me.dtpEndDate)
        Me.grbSearchMoveTransaction.Controls.Add(Me.lblSearchMoveTransaction)
        Me.grbSearchMoveTransaction.Controls.Add(Me.lblNothing)
        Me.grbSearchMoveTransaction.Controls.Add(Me.dtpStartDate)
        Me.grbSearchMoveTransaction.Controls.Add(Me.xcmdCreateReport)
        Me.grbSearchMoveTransaction.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbSearchMoveTransaction.Location = New System.Drawing.Point(8, 0)
        Me.grbSearchMoveTransaction.Name = "grbSearchMoveTransaction"
        Me.grbSearchMoveTransaction.Size = New System.Drawing.Size(682, 104)
        Me.grbSearchMoveTransaction.TabIndex = 0
        Me.grbSearchMoveTransaction.TabStop = False
        '
        'lblNoPrintBill
        '
        Me.lblNoPrintBill.BackColor = System.Drawing.Color.Transparent
        Me.lblNoPrintBill.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblNoPrintBill.ForeColor = System.Drawing.Color.Navy
        Me.lblNoPrintBill.Location = New System.Drawing.Point(472, 24)
        Me.lblNoPrintBill.Name = "lblNoPrintBill"
        Me.lblNoPrintBill.Size = New System.Drawing.Size(138, 24)
        Me.lblNoPrintBill.TabIndex = 76
        Me.lblNoPrintBill.Text = "จำนวนที่พิมพ์ >="
        '
        'txtNoPrintBill
        '
        Me.txtNoPrintBill.Location = New System.Drawing.Point(616, 23)
        Me.txtNoPrintBill.Name = "txtNoPrintBill"
        Me.txtNoPrintBill.Size = New System.Drawing.Size(40, 26)
        Me.txtNoPrintBill.TabIndex = 4
        Me.txtNoPrintBill.Text = "1"
        Me.txtNoPrintBill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboViewReportType
        '
        Me.cboViewReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewReportType.Location = New System.Drawing.Point(304, 24)
        Me.cboViewReportType.Name = "cboViewReportType"
        Me.cboViewReportType.Size = New System.Drawing.Size(168, 26)
        Me.cboViewReportType.TabIndex = 1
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
        Me.xcmdCreateReport.BtnStyle = MyXPButton.emunType.XPStyle.FullColor
        Me.xcmdCreateReport.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdCreateReport.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdCreateReport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdCreateReport.ForeColor = System.Drawing.Color.Navy
        Me.xcmdCreateReport.Location = New System.Drawing.Point(520, 55)
        Me.xcmdCreateReport.Name = "xcmdCreateReport"
        Me.xcmdCreateReport.Size = New System.Drawing.Size(136, 41)
        Me.xcmdCreateReport.TabIndex = 5
        Me.xcmdCreateReport.Text = "สร้างรายงาน"
        '
        'lvwReportDetail
        '
        Me.lvwReportDetail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwReportDetail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdOrder, Me.chdPrintDate, Me.chdPrintTime, Me.chdReceiptNo, Me.chdPrintStaff, Me.chdNoPrintBill})
        Me.lvwReportDetail.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwReportDetail.GridLines = True
        Me.lvwReportDetail.Location = New System.Drawing.Point(16, 32)
        Me.lvwReportDetail.Name = "lvwReportDetail"
        Me.lvwReportDetail.Size = New System.Drawing.Size(888, 544)
        Me.lvwReportDetail.TabIndex = 5
        Me.lvwReportDetail.UseCompatibleStateImageBehavior = False
        Me.lvwReportDetail.View = System.Windows.Forms.View.Details
        '
        'chdOrder
        '
        Me.chdOrder.Text = ""
        Me.chdOrder.Width = 20
        '
        'chdPrintDate
        '
        Me.chdPrintDate.Text = "วันที่"
        Me.chdPrintDate.Width = 110
        '
        'chdPrintTime
        '
        Me.chdPrintTime.Text = "เวลาที่พิมพ์"
        Me.chdPrintTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdPrintTime.Width = 100
        '
        'chdReceiptNo
        '
        Me.chdReceiptNo.Text = "เลขที่ใบเสร็จ"
        Me.chdReceiptNo.Width = 195
        '
        'chdPrintStaff
        '
        Me.chdPrintStaff.Text = "พนักงานผู้สั่ง"
        Me.chdPrintStaff.Width = 190
        '
        'chdNoPrintBill
        '
        Me.chdNoPrintBill.Text = "# ครั้งที่สั่งพิมพ์"
        Me.chdNoPrintBill.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdNoPrintBill.Width = 100
        '
        'grbReportDetail
        '
        Me.grbReportDetail.Controls.Add(Me.lvwReportDetail)
        Me.grbReportDetail.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbReportDetail.Location = New System.Drawing.Point(8, 104)
        Me.grbReportDetail.Name = "grbReportDetail"
        Me.grbReportDetail.Size = New System.Drawing.Size(912, 592)
        Me.grbReportDetail.TabIndex = 4
        Me.grbReportDetail.TabStop = False
        Me.grbReportDetail.Text = "รายละเอียดของการย้ายรายการ"
        '
        'xcmdPrintReport
        '
        Me.xcmdPrintReport.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrintReport.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPrintReport.BtnStyle = MyXPButton.emunType.XPStyle.FullColor
        Me.xcmdPrintReport.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPrintReport.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdPrintReport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdPrintReport.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPrintReport.Location = New System.Drawing.Point(808, 56)
        Me.xcmdPrintReport.Name = "xcmdPrintReport"
        Me.xcmdPrintReport.Size = New System.Drawing.Size(101, 41)
        Me.xcmdPrintReport.TabIndex = 1
        Me.xcmdPrintReport.Text = "สั่งพิมพ์"
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.FadedOut
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdClose.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Navy
        Me.xcmdClose.Location = New System.Drawing.Point(808, 8)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(101, 41)
        Me.xcmdClose.TabIndex = 3
        Me.xcmdClose.Text = "ปิด"
        '
        'frmDisplayReprintBillReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(930, 704)
        Me.Controls.Add(Me.grbSearchMoveTransaction)
        Me.Controls.Add(Me.grbReportDetail)
        Me.Controls.Add(Me.xcmdClose)
        Me.Controls.Add(Me.xcmdPrintReport)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayReprintBillReport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Move Transaction Report"
        Me.grbSearchMoveTransaction.ResumeLayout(False)
        Me.grbSearchMoveTransaction.PerformLayout()
        Me.grbReportDetail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
