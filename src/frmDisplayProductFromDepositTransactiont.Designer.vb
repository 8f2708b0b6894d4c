<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayProductFromDepositTransactiont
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents chdDetail As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdPrice As System.Windows.Forms.ColumnHeader
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents grbSearchSaleDate As System.Windows.Forms.GroupBox
    Friend WithEvents xcmdViewReport As MyXPButton.MyXPButton
    Friend WithEvents lblReportHeader As System.Windows.Forms.Label
    Friend WithEvents lvwProductFromDeposit As System.Windows.Forms.ListView
    Friend WithEvents grbDisplaySaleReport As System.Windows.Forms.GroupBox
    Friend WithEvents xcmdPrintReport As MyXPButton.MyXPButton
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboShopName As System.Windows.Forms.ComboBox
    Friend WithEvents lblShopName As System.Windows.Forms.Label
    Friend WithEvents cboDisplayReportType As System.Windows.Forms.ComboBox
    Friend WithEvents cboDisplayFromDateType As System.Windows.Forms.ComboBox
    Friend WithEvents chkIncludeFinishDepositStatus As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintByEachCustomer As System.Windows.Forms.CheckBox
    Friend WithEvents chdNo As System.Windows.Forms.ColumnHeader

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.grbSearchSaleDate = New System.Windows.Forms.GroupBox
        Me.chkIncludeFinishDepositStatus = New System.Windows.Forms.CheckBox
        Me.cboDisplayFromDateType = New System.Windows.Forms.ComboBox
        Me.lblShopName = New System.Windows.Forms.Label
        Me.cboShopName = New System.Windows.Forms.ComboBox
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.xcmdViewReport = New MyXPButton.MyXPButton
        Me.cboDisplayReportType = New System.Windows.Forms.ComboBox
        Me.lblReportHeader = New System.Windows.Forms.Label
        Me.lvwProductFromDeposit = New System.Windows.Forms.ListView
        Me.chdNo = New System.Windows.Forms.ColumnHeader
        Me.chdDetail = New System.Windows.Forms.ColumnHeader
        Me.chdAmount = New System.Windows.Forms.ColumnHeader
        Me.chdPrice = New System.Windows.Forms.ColumnHeader
        Me.grbDisplaySaleReport = New System.Windows.Forms.GroupBox
        Me.chkPrintByEachCustomer = New System.Windows.Forms.CheckBox
        Me.xcmdPrintReport = New MyXPButton.MyXPButton
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.grbSearchSaleDate.SuspendLayout()
        Me.grbDisplaySaleReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartDate.Location = New System.Drawing.Point(130, 82)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(176, 22)
        Me.dtpStartDate.TabIndex = 0
        Me.dtpStartDate.Value = New Date(2003, 3, 27, 15, 21, 55, 640)
        '
        'lblStartDate
        '
        Me.lblStartDate.BackColor = System.Drawing.Color.Transparent
        Me.lblStartDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblStartDate.ForeColor = System.Drawing.Color.Navy
        Me.lblStartDate.Location = New System.Drawing.Point(10, 82)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(120, 24)
        Me.lblStartDate.TabIndex = 71
        Me.lblStartDate.Text = "วันที่ต้องการดู"
        '
        'grbSearchSaleDate
        '
        Me.grbSearchSaleDate.Controls.Add(Me.chkIncludeFinishDepositStatus)
        Me.grbSearchSaleDate.Controls.Add(Me.cboDisplayFromDateType)
        Me.grbSearchSaleDate.Controls.Add(Me.lblShopName)
        Me.grbSearchSaleDate.Controls.Add(Me.cboShopName)
        Me.grbSearchSaleDate.Controls.Add(Me.lblEndDate)
        Me.grbSearchSaleDate.Controls.Add(Me.dtpEndDate)
        Me.grbSearchSaleDate.Controls.Add(Me.lblStartDate)
        Me.grbSearchSaleDate.Controls.Add(Me.dtpStartDate)
        Me.grbSearchSaleDate.Controls.Add(Me.xcmdViewReport)
        Me.grbSearchSaleDate.Controls.Add(Me.cboDisplayReportType)
        Me.grbSearchSaleDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbSearchSaleDate.Location = New System.Drawing.Point(6, 0)
        Me.grbSearchSaleDate.Name = "grbSearchSaleDate"
        Me.grbSearchSaleDate.Size = New System.Drawing.Size(744, 112)
        Me.grbSearchSaleDate.TabIndex = 1
        Me.grbSearchSaleDate.TabStop = False
        '
        'chkIncludeFinishDepositStatus
        '
        Me.chkIncludeFinishDepositStatus.AutoSize = True
        Me.chkIncludeFinishDepositStatus.Location = New System.Drawing.Point(366, 50)
        Me.chkIncludeFinishDepositStatus.Name = "chkIncludeFinishDepositStatus"
        Me.chkIncludeFinishDepositStatus.Size = New System.Drawing.Size(243, 22)
        Me.chkIncludeFinishDepositStatus.TabIndex = 81
        Me.chkIncludeFinishDepositStatus.Text = "รวมรายการมัดจำที่รับของเรียบร้อยแล้ว"
        Me.chkIncludeFinishDepositStatus.UseVisualStyleBackColor = True
        '
        'cboDisplayFromDateType
        '
        Me.cboDisplayFromDateType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDisplayFromDateType.Font = New System.Drawing.Font("Tahoma", 11.25!)
        Me.cboDisplayFromDateType.FormattingEnabled = True
        Me.cboDisplayFromDateType.Location = New System.Drawing.Point(72, 48)
        Me.cboDisplayFromDateType.Name = "cboDisplayFromDateType"
        Me.cboDisplayFromDateType.Size = New System.Drawing.Size(288, 26)
        Me.cboDisplayFromDateType.TabIndex = 80
        '
        'lblShopName
        '
        Me.lblShopName.BackColor = System.Drawing.Color.Transparent
        Me.lblShopName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblShopName.ForeColor = System.Drawing.Color.Navy
        Me.lblShopName.Location = New System.Drawing.Point(8, 18)
        Me.lblShopName.Name = "lblShopName"
        Me.lblShopName.Size = New System.Drawing.Size(64, 24)
        Me.lblShopName.TabIndex = 75
        Me.lblShopName.Text = "ร้าน"
        '
        'cboShopName
        '
        Me.cboShopName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShopName.Location = New System.Drawing.Point(72, 18)
        Me.cboShopName.Name = "cboShopName"
        Me.cboShopName.Size = New System.Drawing.Size(288, 26)
        Me.cboShopName.TabIndex = 74
        '
        'lblEndDate
        '
        Me.lblEndDate.BackColor = System.Drawing.Color.Transparent
        Me.lblEndDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblEndDate.ForeColor = System.Drawing.Color.Navy
        Me.lblEndDate.Location = New System.Drawing.Point(314, 82)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(48, 24)
        Me.lblEndDate.TabIndex = 73
        Me.lblEndDate.Text = "ถึง"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpEndDate.Location = New System.Drawing.Point(362, 82)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(176, 22)
        Me.dtpEndDate.TabIndex = 72
        Me.dtpEndDate.Value = New Date(2003, 3, 27, 15, 21, 55, 640)
        '
        'xcmdViewReport
        '
        Me.xcmdViewReport.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdViewReport.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdViewReport.BtnStyle = MyXPButton.emunType.XPStyle.TextPictureEnabledDisabled
        Me.xcmdViewReport.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdViewReport.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdViewReport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdViewReport.ForeColor = System.Drawing.Color.Navy
        Me.xcmdViewReport.Location = New System.Drawing.Point(618, 70)
        Me.xcmdViewReport.Name = "xcmdViewReport"
        Me.xcmdViewReport.Size = New System.Drawing.Size(120, 34)
        Me.xcmdViewReport.TabIndex = 4
        Me.xcmdViewReport.Text = "สร้างรายงาน"
        '
        'cboDisplayReportType
        '
        Me.cboDisplayReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDisplayReportType.Font = New System.Drawing.Font("Tahoma", 11.25!)
        Me.cboDisplayReportType.FormattingEnabled = True
        Me.cboDisplayReportType.Location = New System.Drawing.Point(366, 18)
        Me.cboDisplayReportType.Name = "cboDisplayReportType"
        Me.cboDisplayReportType.Size = New System.Drawing.Size(288, 26)
        Me.cboDisplayReportType.TabIndex = 79
        '
        'lblReportHeader
        '
        Me.lblReportHeader.BackColor = System.Drawing.Color.White
        Me.lblReportHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblReportHeader.Location = New System.Drawing.Point(8, 24)
        Me.lblReportHeader.Name = "lblReportHeader"
        Me.lblReportHeader.Size = New System.Drawing.Size(608, 48)
        Me.lblReportHeader.TabIndex = 6
        Me.lblReportHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lvwProductFromDeposit
        '
        Me.lvwProductFromDeposit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwProductFromDeposit.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdNo, Me.chdDetail, Me.chdAmount, Me.chdPrice})
        Me.lvwProductFromDeposit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwProductFromDeposit.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwProductFromDeposit.Location = New System.Drawing.Point(8, 72)
        Me.lvwProductFromDeposit.Name = "lvwProductFromDeposit"
        Me.lvwProductFromDeposit.Size = New System.Drawing.Size(608, 501)
        Me.lvwProductFromDeposit.TabIndex = 5
        Me.lvwProductFromDeposit.UseCompatibleStateImageBehavior = False
        Me.lvwProductFromDeposit.View = System.Windows.Forms.View.Details
        '
        'chdNo
        '
        Me.chdNo.Text = ""
        Me.chdNo.Width = 25
        '
        'chdDetail
        '
        Me.chdDetail.Text = "Detail"
        Me.chdDetail.Width = 320
        '
        'chdAmount
        '
        Me.chdAmount.Text = "Amount"
        Me.chdAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdAmount.Width = 88
        '
        'chdPrice
        '
        Me.chdPrice.Text = "TotalPrice"
        Me.chdPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdPrice.Width = 144
        '
        'grbDisplaySaleReport
        '
        Me.grbDisplaySaleReport.Controls.Add(Me.chkPrintByEachCustomer)
        Me.grbDisplaySaleReport.Controls.Add(Me.xcmdPrintReport)
        Me.grbDisplaySaleReport.Controls.Add(Me.lblReportHeader)
        Me.grbDisplaySaleReport.Controls.Add(Me.lvwProductFromDeposit)
        Me.grbDisplaySaleReport.Controls.Add(Me.xcmdClose)
        Me.grbDisplaySaleReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.grbDisplaySaleReport.Location = New System.Drawing.Point(6, 113)
        Me.grbDisplaySaleReport.Name = "grbDisplaySaleReport"
        Me.grbDisplaySaleReport.Size = New System.Drawing.Size(744, 579)
        Me.grbDisplaySaleReport.TabIndex = 7
        Me.grbDisplaySaleReport.TabStop = False
        Me.grbDisplaySaleReport.Text = "แสดงรายงาน"
        '
        'chkPrintByEachCustomer
        '
        Me.chkPrintByEachCustomer.AutoSize = True
        Me.chkPrintByEachCustomer.Location = New System.Drawing.Point(634, 24)
        Me.chkPrintByEachCustomer.Name = "chkPrintByEachCustomer"
        Me.chkPrintByEachCustomer.Size = New System.Drawing.Size(104, 22)
        Me.chkPrintByEachCustomer.TabIndex = 82
        Me.chkPrintByEachCustomer.Text = "แยกตามลูกค้า"
        Me.chkPrintByEachCustomer.UseVisualStyleBackColor = True
        '
        'xcmdPrintReport
        '
        Me.xcmdPrintReport.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrintReport.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPrintReport.BtnStyle = MyXPButton.emunType.XPStyle.TextPictureEnabledDisabled
        Me.xcmdPrintReport.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPrintReport.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdPrintReport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdPrintReport.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPrintReport.Location = New System.Drawing.Point(634, 61)
        Me.xcmdPrintReport.Name = "xcmdPrintReport"
        Me.xcmdPrintReport.Size = New System.Drawing.Size(101, 41)
        Me.xcmdPrintReport.TabIndex = 9
        Me.xcmdPrintReport.Text = "สั่งพิมพ์"
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.TextPictureEnabled
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdClose.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Navy
        Me.xcmdClose.Location = New System.Drawing.Point(634, 124)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(101, 41)
        Me.xcmdClose.TabIndex = 8
        Me.xcmdClose.Text = "ปิด"
        '
        'frmDisplayProductFromDepositTransactiont
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(762, 704)
        Me.Controls.Add(Me.grbSearchSaleDate)
        Me.Controls.Add(Me.grbDisplaySaleReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayProductFromDepositTransactiont"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Product From Deposit"
        Me.grbSearchSaleDate.ResumeLayout(False)
        Me.grbSearchSaleDate.PerformLayout()
        Me.grbDisplaySaleReport.ResumeLayout(False)
        Me.grbDisplaySaleReport.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
