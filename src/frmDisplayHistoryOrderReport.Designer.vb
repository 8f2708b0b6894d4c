<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayHistoryOrderReport
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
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
	Friend WithEvents chdOperationCode As System.Windows.Forms.ColumnHeader
	Friend WithEvents chdFromTableName As System.Windows.Forms.ColumnHeader
	Friend WithEvents chdToTableName As System.Windows.Forms.ColumnHeader
	Friend WithEvents chdMoveAmount As System.Windows.Forms.ColumnHeader
	Friend WithEvents chdAfterMoveAmount As System.Windows.Forms.ColumnHeader
	Friend WithEvents chdMoveDateTime As System.Windows.Forms.ColumnHeader
	Friend WithEvents chdMoveStaff As System.Windows.Forms.ColumnHeader
	Friend WithEvents chdFromRef As System.Windows.Forms.ColumnHeader
	Friend WithEvents chdToRef As System.Windows.Forms.ColumnHeader
	Friend WithEvents chdProductName As System.Windows.Forms.ColumnHeader
	Friend WithEvents xcmdOperationCodeDescription As MyXPButton.MyXPButton
	Friend WithEvents cboViewReportType As System.Windows.Forms.ComboBox
	Friend WithEvents xcmdCreateReport As MyXPButton.MyXPButton
	Friend WithEvents chdPricePerUnit As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdOrderDateTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdDiffTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwSummaryReportDetail As System.Windows.Forms.ListView
    Friend WithEvents chdSummaryNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdSummaryShopName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkSummaryData As System.Windows.Forms.CheckBox
    Friend WithEvents chdAfterMoveAmountPrice As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdMoveAmountPrice As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdFromPayType As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdToPayType As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdReason As System.Windows.Forms.ColumnHeader

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.lblNothing = New System.Windows.Forms.Label
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.lblSearchMoveTransaction = New System.Windows.Forms.Label
        Me.grbSearchMoveTransaction = New System.Windows.Forms.GroupBox
        Me.chkSummaryData = New System.Windows.Forms.CheckBox
        Me.cboViewReportType = New System.Windows.Forms.ComboBox
        Me.cboProductLevel = New System.Windows.Forms.ComboBox
        Me.lblProductLevel = New System.Windows.Forms.Label
        Me.xcmdCreateReport = New MyXPButton.MyXPButton
        Me.lvwReportDetail = New System.Windows.Forms.ListView
        Me.chdOrder = New System.Windows.Forms.ColumnHeader
        Me.chdOperationCode = New System.Windows.Forms.ColumnHeader
        Me.chdFromTableName = New System.Windows.Forms.ColumnHeader
        Me.chdToTableName = New System.Windows.Forms.ColumnHeader
        Me.chdProductName = New System.Windows.Forms.ColumnHeader
        Me.chdPricePerUnit = New System.Windows.Forms.ColumnHeader
        Me.chdMoveAmount = New System.Windows.Forms.ColumnHeader
        Me.chdMoveAmountPrice = New System.Windows.Forms.ColumnHeader
        Me.chdAfterMoveAmount = New System.Windows.Forms.ColumnHeader
        Me.chdAfterMoveAmountPrice = New System.Windows.Forms.ColumnHeader
        Me.chdMoveStaff = New System.Windows.Forms.ColumnHeader
        Me.chdOrderDateTime = New System.Windows.Forms.ColumnHeader
        Me.chdMoveDateTime = New System.Windows.Forms.ColumnHeader
        Me.chdDiffTime = New System.Windows.Forms.ColumnHeader
        Me.chdFromRef = New System.Windows.Forms.ColumnHeader
        Me.chdToRef = New System.Windows.Forms.ColumnHeader
        Me.chdReason = New System.Windows.Forms.ColumnHeader
        Me.grbReportDetail = New System.Windows.Forms.GroupBox
        Me.lvwSummaryReportDetail = New System.Windows.Forms.ListView
        Me.chdSummaryNo = New System.Windows.Forms.ColumnHeader
        Me.chdSummaryShopName = New System.Windows.Forms.ColumnHeader
        Me.xcmdPrintReport = New MyXPButton.MyXPButton
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.xcmdOperationCodeDescription = New MyXPButton.MyXPButton
        Me.chdToPayType = New System.Windows.Forms.ColumnHeader
        Me.chdFromPayType = New System.Windows.Forms.ColumnHeader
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
        Me.grbSearchMoveTransaction.Controls.Add(Me.chkSummaryData)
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
        Me.grbSearchMoveTransaction.Size = New System.Drawing.Size(624, 104)
        Me.grbSearchMoveTransaction.TabIndex = 0
        Me.grbSearchMoveTransaction.TabStop = False
        '
        'chkSummaryData
        '
        Me.chkSummaryData.AutoSize = True
        Me.chkSummaryData.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.chkSummaryData.Location = New System.Drawing.Point(502, 28)
        Me.chkSummaryData.Name = "chkSummaryData"
        Me.chkSummaryData.Size = New System.Drawing.Size(82, 20)
        Me.chkSummaryData.TabIndex = 73
        Me.chkSummaryData.Text = "Summary"
        Me.chkSummaryData.UseVisualStyleBackColor = True
        Me.chkSummaryData.Visible = False
        '
        'cboViewReportType
        '
        Me.cboViewReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewReportType.Location = New System.Drawing.Point(304, 24)
        Me.cboViewReportType.Name = "cboViewReportType"
        Me.cboViewReportType.Size = New System.Drawing.Size(192, 26)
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
        Me.xcmdCreateReport.BtnStyle = MyXPButton.emunType.XPStyle.Gel
        Me.xcmdCreateReport.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdCreateReport.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdCreateReport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdCreateReport.ForeColor = System.Drawing.Color.Navy
        Me.xcmdCreateReport.Location = New System.Drawing.Point(496, 56)
        Me.xcmdCreateReport.Name = "xcmdCreateReport"
        Me.xcmdCreateReport.Size = New System.Drawing.Size(122, 34)
        Me.xcmdCreateReport.TabIndex = 4
        Me.xcmdCreateReport.Text = "สร้างรายงาน"
        '
        'lvwReportDetail
        '
        Me.lvwReportDetail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwReportDetail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdOrder, Me.chdOperationCode, Me.chdFromTableName, Me.chdToTableName, Me.chdProductName, Me.chdPricePerUnit, Me.chdMoveAmount, Me.chdMoveAmountPrice, Me.chdAfterMoveAmount, Me.chdAfterMoveAmountPrice, Me.chdMoveStaff, Me.chdOrderDateTime, Me.chdMoveDateTime, Me.chdDiffTime, Me.chdFromRef, Me.chdFromPayType, Me.chdToRef, Me.chdToPayType, Me.chdReason})
        Me.lvwReportDetail.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwReportDetail.FullRowSelect = True
        Me.lvwReportDetail.GridLines = True
        Me.lvwReportDetail.Location = New System.Drawing.Point(8, 32)
        Me.lvwReportDetail.Name = "lvwReportDetail"
        Me.lvwReportDetail.Size = New System.Drawing.Size(936, 544)
        Me.lvwReportDetail.TabIndex = 5
        Me.lvwReportDetail.UseCompatibleStateImageBehavior = False
        Me.lvwReportDetail.View = System.Windows.Forms.View.Details
        '
        'chdOrder
        '
        Me.chdOrder.Text = "Detail"
        Me.chdOrder.Width = 10
        '
        'chdOperationCode
        '
        Me.chdOperationCode.Text = "Op. Code"
        Me.chdOperationCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdOperationCode.Width = 65
        '
        'chdFromTableName
        '
        Me.chdFromTableName.Text = "จากโต๊ะ"
        Me.chdFromTableName.Width = 70
        '
        'chdToTableName
        '
        Me.chdToTableName.Text = "ไปยังโต๊ะ"
        Me.chdToTableName.Width = 70
        '
        'chdProductName
        '
        Me.chdProductName.Text = "สินค้า"
        Me.chdProductName.Width = 150
        '
        'chdPricePerUnit
        '
        Me.chdPricePerUnit.Text = "ราคา"
        Me.chdPricePerUnit.Width = 78
        '
        'chdMoveAmount
        '
        Me.chdMoveAmount.Text = "จน. ก่อนย้าย"
        Me.chdMoveAmount.Width = 65
        '
        'chdMoveAmountPrice
        '
        Me.chdMoveAmountPrice.Text = "ราคารวม"
        Me.chdMoveAmountPrice.Width = 80
        '
        'chdAfterMoveAmount
        '
        Me.chdAfterMoveAmount.Text = "จน. หลังย้าย"
        Me.chdAfterMoveAmount.Width = 70
        '
        'chdAfterMoveAmountPrice
        '
        Me.chdAfterMoveAmountPrice.Text = "ราคารวม"
        Me.chdAfterMoveAmountPrice.Width = 80
        '
        'chdMoveStaff
        '
        Me.chdMoveStaff.Text = "พนักงาน"
        Me.chdMoveStaff.Width = 120
        '
        'chdOrderDateTime
        '
        Me.chdOrderDateTime.Text = "เวลาสั่ง"
        Me.chdOrderDateTime.Width = 80
        '
        'chdMoveDateTime
        '
        Me.chdMoveDateTime.Text = "เวลา"
        Me.chdMoveDateTime.Width = 80
        '
        'chdDiffTime
        '
        Me.chdDiffTime.Text = "ผลต่าง(นาที)"
        Me.chdDiffTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdDiffTime.Width = 80
        '
        'chdFromRef
        '
        Me.chdFromRef.Text = "Ref.1"
        Me.chdFromRef.Width = 75
        '
        'chdToRef
        '
        Me.chdToRef.Text = "Ref.2"
        Me.chdToRef.Width = 75
        '
        'chdReason
        '
        Me.chdReason.Text = "เหตุผล"
        Me.chdReason.Width = 65
        '
        'grbReportDetail
        '
        Me.grbReportDetail.Controls.Add(Me.lvwReportDetail)
        Me.grbReportDetail.Controls.Add(Me.lvwSummaryReportDetail)
        Me.grbReportDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.grbReportDetail.Location = New System.Drawing.Point(6, 112)
        Me.grbReportDetail.Name = "grbReportDetail"
        Me.grbReportDetail.Size = New System.Drawing.Size(950, 584)
        Me.grbReportDetail.TabIndex = 4
        Me.grbReportDetail.TabStop = False
        Me.grbReportDetail.Text = "รายละเอียดของการย้ายรายการ"
        '
        'lvwSummaryReportDetail
        '
        Me.lvwSummaryReportDetail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwSummaryReportDetail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdSummaryNo, Me.chdSummaryShopName})
        Me.lvwSummaryReportDetail.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwSummaryReportDetail.FullRowSelect = True
        Me.lvwSummaryReportDetail.GridLines = True
        Me.lvwSummaryReportDetail.Location = New System.Drawing.Point(7, 33)
        Me.lvwSummaryReportDetail.Name = "lvwSummaryReportDetail"
        Me.lvwSummaryReportDetail.Size = New System.Drawing.Size(936, 544)
        Me.lvwSummaryReportDetail.TabIndex = 6
        Me.lvwSummaryReportDetail.UseCompatibleStateImageBehavior = False
        Me.lvwSummaryReportDetail.View = System.Windows.Forms.View.Details
        '
        'chdSummaryNo
        '
        Me.chdSummaryNo.Text = ""
        Me.chdSummaryNo.Width = 39
        '
        'chdSummaryShopName
        '
        Me.chdSummaryShopName.Text = "Shop Name"
        Me.chdSummaryShopName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdSummaryShopName.Width = 204
        '
        'xcmdPrintReport
        '
        Me.xcmdPrintReport.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrintReport.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPrintReport.BtnStyle = MyXPButton.emunType.XPStyle.Gel
        Me.xcmdPrintReport.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPrintReport.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdPrintReport.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdPrintReport.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPrintReport.Location = New System.Drawing.Point(648, 56)
        Me.xcmdPrintReport.Name = "xcmdPrintReport"
        Me.xcmdPrintReport.Size = New System.Drawing.Size(101, 41)
        Me.xcmdPrintReport.TabIndex = 1
        Me.xcmdPrintReport.Text = "สั่งพิมพ์"
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.Omni
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdClose.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Navy
        Me.xcmdClose.Location = New System.Drawing.Point(808, 8)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(104, 41)
        Me.xcmdClose.TabIndex = 2
        Me.xcmdClose.Text = "ปิด"
        '
        'xcmdOperationCodeDescription
        '
        Me.xcmdOperationCodeDescription.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdOperationCodeDescription.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdOperationCodeDescription.BtnStyle = MyXPButton.emunType.XPStyle.Gel
        Me.xcmdOperationCodeDescription.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdOperationCodeDescription.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdOperationCodeDescription.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdOperationCodeDescription.ForeColor = System.Drawing.Color.Navy
        Me.xcmdOperationCodeDescription.Location = New System.Drawing.Point(648, 8)
        Me.xcmdOperationCodeDescription.Name = "xcmdOperationCodeDescription"
        Me.xcmdOperationCodeDescription.Size = New System.Drawing.Size(101, 41)
        Me.xcmdOperationCodeDescription.TabIndex = 3
        Me.xcmdOperationCodeDescription.Text = "Op. Code"
        '
        'chdToPayType
        '
        Me.chdToPayType.Text = "PayType"
        Me.chdToPayType.Width = 75
        '
        'chdFromPayType
        '
        Me.chdFromPayType.Text = "PayType"
        Me.chdFromPayType.Width = 75
        '
        'frmDisplayHistoryOrderReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(962, 704)
        Me.Controls.Add(Me.xcmdOperationCodeDescription)
        Me.Controls.Add(Me.grbSearchMoveTransaction)
        Me.Controls.Add(Me.xcmdClose)
        Me.Controls.Add(Me.xcmdPrintReport)
        Me.Controls.Add(Me.grbReportDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayHistoryOrderReport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Move Transaction Report"
        Me.grbSearchMoveTransaction.ResumeLayout(False)
        Me.grbSearchMoveTransaction.PerformLayout()
        Me.grbReportDetail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
