Partial Class frmDisplayOrderDetail
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDisplayOrderDetail))
        Me.lvwDisplayOrderDetail = New System.Windows.Forms.ListView
        Me.chdOrder = New System.Windows.Forms.ColumnHeader
        Me.chdProductName = New System.Windows.Forms.ColumnHeader
        Me.chdProductAmount = New System.Windows.Forms.ColumnHeader
        Me.chdPricePerUnit = New System.Windows.Forms.ColumnHeader
        Me.chdInsertStaff = New System.Windows.Forms.ColumnHeader
        Me.chdInsertDateTime = New System.Windows.Forms.ColumnHeader
        Me.chdOrderComment = New System.Windows.Forms.ColumnHeader
        Me.imglstOrderStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.lblTableName = New System.Windows.Forms.Label
        Me.lblOpenTime = New System.Windows.Forms.Label
        Me.txtOpenTime = New System.Windows.Forms.TextBox
        Me.txtTableName = New System.Windows.Forms.TextBox
        Me.lblCustomerName = New System.Windows.Forms.Label
        Me.txtCustomerName = New System.Windows.Forms.TextBox
        Me.lvwDisplaySpaOrderDetail = New System.Windows.Forms.ListView
        Me.chdOrderDetailNo = New System.Windows.Forms.ColumnHeader
        Me.chdSpaOrder = New System.Windows.Forms.ColumnHeader
        Me.chdRoomNumber = New System.Windows.Forms.ColumnHeader
        Me.chdStaffCode = New System.Windows.Forms.ColumnHeader
        Me.chdStartTime = New System.Windows.Forms.ColumnHeader
        Me.chdEndTime = New System.Windows.Forms.ColumnHeader
        Me.chdTimeLeft = New System.Windows.Forms.ColumnHeader
        Me.xcmdDisplaySpaOrderDetail = New MyXPButton.MyXPButton
        Me.lblOpenStaff = New System.Windows.Forms.Label
        Me.txtOpenStaff = New System.Windows.Forms.TextBox
        Me.grbDisplayOrderDetail = New System.Windows.Forms.GroupBox
        Me.grbTransactionDetail = New System.Windows.Forms.GroupBox
        Me.txtPaidTime = New System.Windows.Forms.TextBox
        Me.lblPaidStaff = New System.Windows.Forms.Label
        Me.txtPaidStaff = New System.Windows.Forms.TextBox
        Me.lblPaidTime = New System.Windows.Forms.Label
        Me.grbDisplayOrderHistory = New System.Windows.Forms.GroupBox
        Me.lblOrderHistory = New System.Windows.Forms.Label
        Me.lvwPrintTransactionHistory = New System.Windows.Forms.ListView
        Me.chdPrintNo = New System.Windows.Forms.ColumnHeader
        Me.chdPrintOpCode = New System.Windows.Forms.ColumnHeader
        Me.chdPrintTime = New System.Windows.Forms.ColumnHeader
        Me.chdPrintStaff = New System.Windows.Forms.ColumnHeader
        Me.chdPrintComputer = New System.Windows.Forms.ColumnHeader
        Me.chdPrintReason = New System.Windows.Forms.ColumnHeader
        Me.lblPrintHistoryHeader = New System.Windows.Forms.Label
        Me.xcmdOpCodeDescription = New MyXPButton.MyXPButton
        Me.lvwOrderHistory = New System.Windows.Forms.ListView
        Me.chdHistoryNo = New System.Windows.Forms.ColumnHeader
        Me.chdOperationCode = New System.Windows.Forms.ColumnHeader
        Me.chdFromTableName = New System.Windows.Forms.ColumnHeader
        Me.chdToTableName = New System.Windows.Forms.ColumnHeader
        Me.chdHistoryOrderName = New System.Windows.Forms.ColumnHeader
        Me.chdOriginalAmount = New System.Windows.Forms.ColumnHeader
        Me.chdMoveAmount = New System.Windows.Forms.ColumnHeader
        Me.chdMoveStaff = New System.Windows.Forms.ColumnHeader
        Me.chdMoveDateTime = New System.Windows.Forms.ColumnHeader
        Me.chdFromRef = New System.Windows.Forms.ColumnHeader
        Me.chdToRef = New System.Windows.Forms.ColumnHeader
        Me.chdReason = New System.Windows.Forms.ColumnHeader
        Me.grbDisplaySpaOrderDetail = New System.Windows.Forms.GroupBox
        Me.xcmdBackToSearchTransaction = New MyXPButton.MyXPButton
        Me.xcmdDisplayOrderHistory = New MyXPButton.MyXPButton
        Me.xcmdDisplayOrderDetail = New MyXPButton.MyXPButton
        Me.grbSearchCompleteTransaction = New System.Windows.Forms.GroupBox
        Me.grbDisplayTransactionDetail = New System.Windows.Forms.GroupBox
        Me.lblPaymentDetail = New System.Windows.Forms.Label
        Me.lvwShowPayDetail = New System.Windows.Forms.ListView
        Me.chdPayNo = New System.Windows.Forms.ColumnHeader
        Me.chdPaymentType = New System.Windows.Forms.ColumnHeader
        Me.chdPayAmount = New System.Windows.Forms.ColumnHeader
        Me.txtBillTotalPrice = New System.Windows.Forms.TextBox
        Me.lblBillTotalPrice = New System.Windows.Forms.Label
        Me.lvwShowBillDetail = New System.Windows.Forms.ListView
        Me.chdResultOrderNo = New System.Windows.Forms.ColumnHeader
        Me.chdResultProductName = New System.Windows.Forms.ColumnHeader
        Me.chdResultAmount = New System.Windows.Forms.ColumnHeader
        Me.chdResultPricePerUnit = New System.Windows.Forms.ColumnHeader
        Me.chdTotalPrice = New System.Windows.Forms.ColumnHeader
        Me.grbSearchCompleteTransactionDetail = New System.Windows.Forms.GroupBox
        Me.grbSearchTransactionCriteria = New System.Windows.Forms.GroupBox
        Me.dtpSaleDate = New System.Windows.Forms.DateTimePicker
        Me.xcmdSearchTransaction = New MyXPButton.MyXPButton
        Me.lblSearchSaleDate = New System.Windows.Forms.Label
        Me.grbSearchTransactionResult = New System.Windows.Forms.GroupBox
        Me.lvwSearchTransactionResult = New System.Windows.Forms.ListView
        Me.chdResultNo = New System.Windows.Forms.ColumnHeader
        Me.chdResultReceiptNo = New System.Windows.Forms.ColumnHeader
        Me.chdResultPaidTime = New System.Windows.Forms.ColumnHeader
        Me.chdResultPaidStaff = New System.Windows.Forms.ColumnHeader
        Me.chdResultTableName = New System.Windows.Forms.ColumnHeader
        Me.xcmdSelectBill = New MyXPButton.MyXPButton
        Me.lblSearchCompleteTransactionHeader = New System.Windows.Forms.Label
        Me.picSearchCompleteTransactionHeader = New System.Windows.Forms.PictureBox
        Me.pnlSearchCompleteTransactionHeader = New System.Windows.Forms.Panel
        Me.grbViewSummaryOrder = New System.Windows.Forms.GroupBox
        Me.xcmdSummaryOrderByName = New MyXPButton.MyXPButton
        Me.xcmdSummaryOrderByOrderTime = New MyXPButton.MyXPButton
        Me.lvwViewSummaryOrder = New System.Windows.Forms.ListView
        Me.chdSummaryNo = New System.Windows.Forms.ColumnHeader
        Me.chdSummaryProduct = New System.Windows.Forms.ColumnHeader
        Me.chdSummaryAmount = New System.Windows.Forms.ColumnHeader
        Me.chdSummaryPricePerUnit = New System.Windows.Forms.ColumnHeader
        Me.chdSummaryTotalPrice = New System.Windows.Forms.ColumnHeader
        Me.chdSummaryOrderTime = New System.Windows.Forms.ColumnHeader
        Me.xcmdDisplaySummaryOrder = New MyXPButton.MyXPButton
        Me.grbDisplayOrderDetail.SuspendLayout()
        Me.grbTransactionDetail.SuspendLayout()
        Me.grbDisplayOrderHistory.SuspendLayout()
        Me.grbDisplaySpaOrderDetail.SuspendLayout()
        Me.grbSearchCompleteTransaction.SuspendLayout()
        Me.grbDisplayTransactionDetail.SuspendLayout()
        Me.grbSearchCompleteTransactionDetail.SuspendLayout()
        Me.grbSearchTransactionCriteria.SuspendLayout()
        Me.grbSearchTransactionResult.SuspendLayout()
        CType(Me.picSearchCompleteTransactionHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSearchCompleteTransactionHeader.SuspendLayout()
        Me.grbViewSummaryOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwDisplayOrderDetail
        '
        Me.lvwDisplayOrderDetail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdOrder, Me.chdProductName, Me.chdProductAmount, Me.chdPricePerUnit, Me.chdInsertStaff, Me.chdInsertDateTime, Me.chdOrderComment})
        Me.lvwDisplayOrderDetail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwDisplayOrderDetail.FullRowSelect = True
        Me.lvwDisplayOrderDetail.GridLines = True
        Me.lvwDisplayOrderDetail.Location = New System.Drawing.Point(8, 24)
        Me.lvwDisplayOrderDetail.MultiSelect = False
        Me.lvwDisplayOrderDetail.Name = "lvwDisplayOrderDetail"
        Me.lvwDisplayOrderDetail.Size = New System.Drawing.Size(960, 480)
        Me.lvwDisplayOrderDetail.SmallImageList = Me.imglstOrderStatus
        Me.lvwDisplayOrderDetail.TabIndex = 3
        Me.lvwDisplayOrderDetail.UseCompatibleStateImageBehavior = False
        Me.lvwDisplayOrderDetail.View = System.Windows.Forms.View.Details
        '
        'chdOrder
        '
        Me.chdOrder.Text = ""
        Me.chdOrder.Width = 45
        '
        'chdProductName
        '
        Me.chdProductName.Text = "          รายการ"
        Me.chdProductName.Width = 245
        '
        'chdProductAmount
        '
        Me.chdProductAmount.Text = "  จำนวน"
        Me.chdProductAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chdPricePerUnit
        '
        Me.chdPricePerUnit.Text = "ราคา/หน่วย     "
        Me.chdPricePerUnit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdPricePerUnit.Width = 90
        '
        'chdInsertStaff
        '
        Me.chdInsertStaff.Text = "ผู้สั่ง"
        Me.chdInsertStaff.Width = 116
        '
        'chdInsertDateTime
        '
        Me.chdInsertDateTime.Text = "เวลาที่สั่ง"
        Me.chdInsertDateTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdInsertDateTime.Width = 100
        '
        'chdOrderComment
        '
        Me.chdOrderComment.Text = "หมายเหตุ"
        Me.chdOrderComment.Width = 133
        '
        'imglstOrderStatus
        '
        Me.imglstOrderStatus.ImageStream = CType(resources.GetObject("imglstOrderStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstOrderStatus.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstOrderStatus.Images.SetKeyName(0, "")
        Me.imglstOrderStatus.Images.SetKeyName(1, "")
        Me.imglstOrderStatus.Images.SetKeyName(2, "")
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdClose.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Navy
        Me.xcmdClose.Location = New System.Drawing.Point(864, 16)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(120, 41)
        Me.xcmdClose.TabIndex = 4
        Me.xcmdClose.Text = "ปิด"
        '
        'lblTableName
        '
        Me.lblTableName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblTableName.ForeColor = System.Drawing.Color.Navy
        Me.lblTableName.Location = New System.Drawing.Point(8, 24)
        Me.lblTableName.Name = "lblTableName"
        Me.lblTableName.Size = New System.Drawing.Size(80, 24)
        Me.lblTableName.TabIndex = 85
        Me.lblTableName.Text = "โต๊ะ"
        '
        'lblOpenTime
        '
        Me.lblOpenTime.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblOpenTime.ForeColor = System.Drawing.Color.Navy
        Me.lblOpenTime.Location = New System.Drawing.Point(280, 24)
        Me.lblOpenTime.Name = "lblOpenTime"
        Me.lblOpenTime.Size = New System.Drawing.Size(88, 24)
        Me.lblOpenTime.TabIndex = 84
        Me.lblOpenTime.Text = "เวลาเปิด"
        '
        'txtOpenTime
        '
        Me.txtOpenTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtOpenTime.Location = New System.Drawing.Point(368, 24)
        Me.txtOpenTime.Name = "txtOpenTime"
        Me.txtOpenTime.ReadOnly = True
        Me.txtOpenTime.Size = New System.Drawing.Size(184, 24)
        Me.txtOpenTime.TabIndex = 2
        '
        'txtTableName
        '
        Me.txtTableName.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtTableName.Location = New System.Drawing.Point(88, 24)
        Me.txtTableName.Name = "txtTableName"
        Me.txtTableName.ReadOnly = True
        Me.txtTableName.Size = New System.Drawing.Size(184, 24)
        Me.txtTableName.TabIndex = 0
        '
        'lblCustomerName
        '
        Me.lblCustomerName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblCustomerName.ForeColor = System.Drawing.Color.Navy
        Me.lblCustomerName.Location = New System.Drawing.Point(8, 56)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(80, 24)
        Me.lblCustomerName.TabIndex = 87
        Me.lblCustomerName.Text = "ชื่อลูกค้า"
        '
        'txtCustomerName
        '
        Me.txtCustomerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtCustomerName.Location = New System.Drawing.Point(88, 56)
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.ReadOnly = True
        Me.txtCustomerName.Size = New System.Drawing.Size(184, 24)
        Me.txtCustomerName.TabIndex = 1
        '
        'lvwDisplaySpaOrderDetail
        '
        Me.lvwDisplaySpaOrderDetail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdOrderDetailNo, Me.chdSpaOrder, Me.chdRoomNumber, Me.chdStaffCode, Me.chdStartTime, Me.chdEndTime, Me.chdTimeLeft})
        Me.lvwDisplaySpaOrderDetail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwDisplaySpaOrderDetail.FullRowSelect = True
        Me.lvwDisplaySpaOrderDetail.GridLines = True
        Me.lvwDisplaySpaOrderDetail.Location = New System.Drawing.Point(8, 16)
        Me.lvwDisplaySpaOrderDetail.MultiSelect = False
        Me.lvwDisplaySpaOrderDetail.Name = "lvwDisplaySpaOrderDetail"
        Me.lvwDisplaySpaOrderDetail.Size = New System.Drawing.Size(960, 488)
        Me.lvwDisplaySpaOrderDetail.TabIndex = 88
        Me.lvwDisplaySpaOrderDetail.UseCompatibleStateImageBehavior = False
        Me.lvwDisplaySpaOrderDetail.View = System.Windows.Forms.View.Details
        '
        'chdOrderDetailNo
        '
        Me.chdOrderDetailNo.Text = ""
        Me.chdOrderDetailNo.Width = 40
        '
        'chdSpaOrder
        '
        Me.chdSpaOrder.Text = "             ชื่อบริการ"
        Me.chdSpaOrder.Width = 246
        '
        'chdRoomNumber
        '
        Me.chdRoomNumber.Text = "ห้องที่"
        Me.chdRoomNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdRoomNumber.Width = 120
        '
        'chdStaffCode
        '
        Me.chdStaffCode.Text = "    พนักงาน"
        Me.chdStaffCode.Width = 207
        '
        'chdStartTime
        '
        Me.chdStartTime.Text = " เวลาเริ่มต้น"
        Me.chdStartTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdStartTime.Width = 100
        '
        'chdEndTime
        '
        Me.chdEndTime.Text = "  เวลาสิ้นสุด"
        Me.chdEndTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdEndTime.Width = 100
        '
        'chdTimeLeft
        '
        Me.chdTimeLeft.Text = "  เวลาที่เหลือ"
        Me.chdTimeLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdTimeLeft.Width = 120
        '
        'xcmdDisplaySpaOrderDetail
        '
        Me.xcmdDisplaySpaOrderDetail.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdDisplaySpaOrderDetail.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdDisplaySpaOrderDetail.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdDisplaySpaOrderDetail.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdDisplaySpaOrderDetail.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdDisplaySpaOrderDetail.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdDisplaySpaOrderDetail.ForeColor = System.Drawing.Color.Navy
        Me.xcmdDisplaySpaOrderDetail.Location = New System.Drawing.Point(417, 616)
        Me.xcmdDisplaySpaOrderDetail.Name = "xcmdDisplaySpaOrderDetail"
        Me.xcmdDisplaySpaOrderDetail.Size = New System.Drawing.Size(160, 48)
        Me.xcmdDisplaySpaOrderDetail.TabIndex = 7
        Me.xcmdDisplaySpaOrderDetail.Text = "รายละเอียดบริการ"
        '
        'lblOpenStaff
        '
        Me.lblOpenStaff.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblOpenStaff.ForeColor = System.Drawing.Color.Navy
        Me.lblOpenStaff.Location = New System.Drawing.Point(280, 56)
        Me.lblOpenStaff.Name = "lblOpenStaff"
        Me.lblOpenStaff.Size = New System.Drawing.Size(88, 24)
        Me.lblOpenStaff.TabIndex = 91
        Me.lblOpenStaff.Text = "ผู้เปิด"
        '
        'txtOpenStaff
        '
        Me.txtOpenStaff.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtOpenStaff.Location = New System.Drawing.Point(368, 56)
        Me.txtOpenStaff.Name = "txtOpenStaff"
        Me.txtOpenStaff.ReadOnly = True
        Me.txtOpenStaff.Size = New System.Drawing.Size(184, 24)
        Me.txtOpenStaff.TabIndex = 90
        '
        'grbDisplayOrderDetail
        '
        Me.grbDisplayOrderDetail.Controls.Add(Me.lvwDisplayOrderDetail)
        Me.grbDisplayOrderDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbDisplayOrderDetail.Location = New System.Drawing.Point(8, 88)
        Me.grbDisplayOrderDetail.Name = "grbDisplayOrderDetail"
        Me.grbDisplayOrderDetail.Size = New System.Drawing.Size(976, 520)
        Me.grbDisplayOrderDetail.TabIndex = 1
        Me.grbDisplayOrderDetail.TabStop = False
        '
        'grbTransactionDetail
        '
        Me.grbTransactionDetail.Controls.Add(Me.txtPaidTime)
        Me.grbTransactionDetail.Controls.Add(Me.lblPaidStaff)
        Me.grbTransactionDetail.Controls.Add(Me.txtPaidStaff)
        Me.grbTransactionDetail.Controls.Add(Me.lblPaidTime)
        Me.grbTransactionDetail.Controls.Add(Me.txtOpenTime)
        Me.grbTransactionDetail.Controls.Add(Me.txtTableName)
        Me.grbTransactionDetail.Controls.Add(Me.txtCustomerName)
        Me.grbTransactionDetail.Controls.Add(Me.lblOpenStaff)
        Me.grbTransactionDetail.Controls.Add(Me.txtOpenStaff)
        Me.grbTransactionDetail.Controls.Add(Me.lblCustomerName)
        Me.grbTransactionDetail.Controls.Add(Me.lblTableName)
        Me.grbTransactionDetail.Controls.Add(Me.lblOpenTime)
        Me.grbTransactionDetail.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbTransactionDetail.Location = New System.Drawing.Point(8, 0)
        Me.grbTransactionDetail.Name = "grbTransactionDetail"
        Me.grbTransactionDetail.Size = New System.Drawing.Size(848, 88)
        Me.grbTransactionDetail.TabIndex = 0
        Me.grbTransactionDetail.TabStop = False
        Me.grbTransactionDetail.Text = "รายละเอียดโต๊ะ"
        '
        'txtPaidTime
        '
        Me.txtPaidTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtPaidTime.Location = New System.Drawing.Point(656, 24)
        Me.txtPaidTime.Name = "txtPaidTime"
        Me.txtPaidTime.ReadOnly = True
        Me.txtPaidTime.Size = New System.Drawing.Size(184, 24)
        Me.txtPaidTime.TabIndex = 92
        '
        'lblPaidStaff
        '
        Me.lblPaidStaff.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPaidStaff.ForeColor = System.Drawing.Color.Navy
        Me.lblPaidStaff.Location = New System.Drawing.Point(568, 56)
        Me.lblPaidStaff.Name = "lblPaidStaff"
        Me.lblPaidStaff.Size = New System.Drawing.Size(88, 24)
        Me.lblPaidStaff.TabIndex = 95
        Me.lblPaidStaff.Text = "ผู้รับเงิน"
        '
        'txtPaidStaff
        '
        Me.txtPaidStaff.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtPaidStaff.Location = New System.Drawing.Point(656, 56)
        Me.txtPaidStaff.Name = "txtPaidStaff"
        Me.txtPaidStaff.ReadOnly = True
        Me.txtPaidStaff.Size = New System.Drawing.Size(184, 24)
        Me.txtPaidStaff.TabIndex = 94
        '
        'lblPaidTime
        '
        Me.lblPaidTime.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPaidTime.ForeColor = System.Drawing.Color.Navy
        Me.lblPaidTime.Location = New System.Drawing.Point(568, 24)
        Me.lblPaidTime.Name = "lblPaidTime"
        Me.lblPaidTime.Size = New System.Drawing.Size(88, 24)
        Me.lblPaidTime.TabIndex = 93
        Me.lblPaidTime.Text = "เวลาจ่ายเงิน"
        '
        'grbDisplayOrderHistory
        '
        Me.grbDisplayOrderHistory.Controls.Add(Me.lblOrderHistory)
        Me.grbDisplayOrderHistory.Controls.Add(Me.lvwPrintTransactionHistory)
        Me.grbDisplayOrderHistory.Controls.Add(Me.lblPrintHistoryHeader)
        Me.grbDisplayOrderHistory.Controls.Add(Me.xcmdOpCodeDescription)
        Me.grbDisplayOrderHistory.Controls.Add(Me.lvwOrderHistory)
        Me.grbDisplayOrderHistory.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbDisplayOrderHistory.Location = New System.Drawing.Point(8, 88)
        Me.grbDisplayOrderHistory.Name = "grbDisplayOrderHistory"
        Me.grbDisplayOrderHistory.Size = New System.Drawing.Size(976, 520)
        Me.grbDisplayOrderHistory.TabIndex = 2
        Me.grbDisplayOrderHistory.TabStop = False
        '
        'lblOrderHistory
        '
        Me.lblOrderHistory.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblOrderHistory.ForeColor = System.Drawing.Color.Navy
        Me.lblOrderHistory.Location = New System.Drawing.Point(16, 24)
        Me.lblOrderHistory.Name = "lblOrderHistory"
        Me.lblOrderHistory.Size = New System.Drawing.Size(144, 24)
        Me.lblOrderHistory.TabIndex = 9
        Me.lblOrderHistory.Text = "ประวัติรายการ"
        '
        'lvwPrintTransactionHistory
        '
        Me.lvwPrintTransactionHistory.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdPrintNo, Me.chdPrintOpCode, Me.chdPrintTime, Me.chdPrintStaff, Me.chdPrintComputer, Me.chdPrintReason})
        Me.lvwPrintTransactionHistory.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwPrintTransactionHistory.FullRowSelect = True
        Me.lvwPrintTransactionHistory.GridLines = True
        Me.lvwPrintTransactionHistory.Location = New System.Drawing.Point(16, 376)
        Me.lvwPrintTransactionHistory.MultiSelect = False
        Me.lvwPrintTransactionHistory.Name = "lvwPrintTransactionHistory"
        Me.lvwPrintTransactionHistory.Size = New System.Drawing.Size(600, 120)
        Me.lvwPrintTransactionHistory.SmallImageList = Me.imglstOrderStatus
        Me.lvwPrintTransactionHistory.TabIndex = 7
        Me.lvwPrintTransactionHistory.UseCompatibleStateImageBehavior = False
        Me.lvwPrintTransactionHistory.View = System.Windows.Forms.View.Details
        '
        'chdPrintNo
        '
        Me.chdPrintNo.Text = ""
        Me.chdPrintNo.Width = 20
        '
        'chdPrintOpCode
        '
        Me.chdPrintOpCode.Text = "Op. Code"
        Me.chdPrintOpCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdPrintOpCode.Width = 65
        '
        'chdPrintTime
        '
        Me.chdPrintTime.Text = "เวลา"
        Me.chdPrintTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdPrintTime.Width = 120
        '
        'chdPrintStaff
        '
        Me.chdPrintStaff.Text = "ผู้สั่ง"
        Me.chdPrintStaff.Width = 115
        '
        'chdPrintComputer
        '
        Me.chdPrintComputer.Text = "จากเครื่อง"
        Me.chdPrintComputer.Width = 110
        '
        'chdPrintReason
        '
        Me.chdPrintReason.Text = "เหตุผล"
        Me.chdPrintReason.Width = 140
        '
        'lblPrintHistoryHeader
        '
        Me.lblPrintHistoryHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrintHistoryHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblPrintHistoryHeader.Location = New System.Drawing.Point(16, 352)
        Me.lblPrintHistoryHeader.Name = "lblPrintHistoryHeader"
        Me.lblPrintHistoryHeader.Size = New System.Drawing.Size(168, 24)
        Me.lblPrintHistoryHeader.TabIndex = 6
        Me.lblPrintHistoryHeader.Text = "ประวัติการพิมพ์ใบเสร็จ"
        '
        'xcmdOpCodeDescription
        '
        Me.xcmdOpCodeDescription.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdOpCodeDescription.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdOpCodeDescription.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdOpCodeDescription.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdOpCodeDescription.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdOpCodeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdOpCodeDescription.ForeColor = System.Drawing.Color.Navy
        Me.xcmdOpCodeDescription.Location = New System.Drawing.Point(160, 16)
        Me.xcmdOpCodeDescription.Name = "xcmdOpCodeDescription"
        Me.xcmdOpCodeDescription.Size = New System.Drawing.Size(112, 32)
        Me.xcmdOpCodeDescription.TabIndex = 0
        Me.xcmdOpCodeDescription.Text = "Op. Code"
        '
        'lvwOrderHistory
        '
        Me.lvwOrderHistory.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwOrderHistory.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdHistoryNo, Me.chdOperationCode, Me.chdFromTableName, Me.chdToTableName, Me.chdHistoryOrderName, Me.chdOriginalAmount, Me.chdMoveAmount, Me.chdMoveStaff, Me.chdMoveDateTime, Me.chdFromRef, Me.chdToRef, Me.chdReason})
        Me.lvwOrderHistory.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwOrderHistory.FullRowSelect = True
        Me.lvwOrderHistory.GridLines = True
        Me.lvwOrderHistory.Location = New System.Drawing.Point(8, 56)
        Me.lvwOrderHistory.Name = "lvwOrderHistory"
        Me.lvwOrderHistory.Size = New System.Drawing.Size(952, 288)
        Me.lvwOrderHistory.TabIndex = 8
        Me.lvwOrderHistory.UseCompatibleStateImageBehavior = False
        Me.lvwOrderHistory.View = System.Windows.Forms.View.Details
        '
        'chdHistoryNo
        '
        Me.chdHistoryNo.Text = "Detail"
        Me.chdHistoryNo.Width = 10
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
        'chdHistoryOrderName
        '
        Me.chdHistoryOrderName.Text = "รายการ"
        Me.chdHistoryOrderName.Width = 150
        '
        'chdOriginalAmount
        '
        Me.chdOriginalAmount.Text = "จำนวน"
        Me.chdOriginalAmount.Width = 65
        '
        'chdMoveAmount
        '
        Me.chdMoveAmount.Text = "ย้ายไป"
        Me.chdMoveAmount.Width = 70
        '
        'chdMoveStaff
        '
        Me.chdMoveStaff.Text = "พนักงาน"
        Me.chdMoveStaff.Width = 120
        '
        'chdMoveDateTime
        '
        Me.chdMoveDateTime.Text = "เวลา"
        Me.chdMoveDateTime.Width = 80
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
        '
        'grbDisplaySpaOrderDetail
        '
        Me.grbDisplaySpaOrderDetail.Controls.Add(Me.lvwDisplaySpaOrderDetail)
        Me.grbDisplaySpaOrderDetail.Location = New System.Drawing.Point(8, 88)
        Me.grbDisplaySpaOrderDetail.Name = "grbDisplaySpaOrderDetail"
        Me.grbDisplaySpaOrderDetail.Size = New System.Drawing.Size(976, 520)
        Me.grbDisplaySpaOrderDetail.TabIndex = 0
        Me.grbDisplaySpaOrderDetail.TabStop = False
        '
        'xcmdBackToSearchTransaction
        '
        Me.xcmdBackToSearchTransaction.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdBackToSearchTransaction.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdBackToSearchTransaction.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdBackToSearchTransaction.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdBackToSearchTransaction.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdBackToSearchTransaction.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdBackToSearchTransaction.ForeColor = System.Drawing.Color.Navy
        Me.xcmdBackToSearchTransaction.Location = New System.Drawing.Point(17, 616)
        Me.xcmdBackToSearchTransaction.Name = "xcmdBackToSearchTransaction"
        Me.xcmdBackToSearchTransaction.Size = New System.Drawing.Size(160, 48)
        Me.xcmdBackToSearchTransaction.TabIndex = 5
        Me.xcmdBackToSearchTransaction.Text = "ค้นหาใบเสร็จ"
        '
        'xcmdDisplayOrderHistory
        '
        Me.xcmdDisplayOrderHistory.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdDisplayOrderHistory.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdDisplayOrderHistory.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdDisplayOrderHistory.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdDisplayOrderHistory.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdDisplayOrderHistory.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdDisplayOrderHistory.ForeColor = System.Drawing.Color.Navy
        Me.xcmdDisplayOrderHistory.Location = New System.Drawing.Point(817, 616)
        Me.xcmdDisplayOrderHistory.Name = "xcmdDisplayOrderHistory"
        Me.xcmdDisplayOrderHistory.Size = New System.Drawing.Size(160, 48)
        Me.xcmdDisplayOrderHistory.TabIndex = 8
        Me.xcmdDisplayOrderHistory.Text = "ประวัติรายการ"
        '
        'xcmdDisplayOrderDetail
        '
        Me.xcmdDisplayOrderDetail.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdDisplayOrderDetail.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdDisplayOrderDetail.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdDisplayOrderDetail.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdDisplayOrderDetail.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdDisplayOrderDetail.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdDisplayOrderDetail.ForeColor = System.Drawing.Color.Navy
        Me.xcmdDisplayOrderDetail.Location = New System.Drawing.Point(217, 616)
        Me.xcmdDisplayOrderDetail.Name = "xcmdDisplayOrderDetail"
        Me.xcmdDisplayOrderDetail.Size = New System.Drawing.Size(160, 48)
        Me.xcmdDisplayOrderDetail.TabIndex = 6
        Me.xcmdDisplayOrderDetail.Text = "รายละเอียดรายการ"
        '
        'grbSearchCompleteTransaction
        '
        Me.grbSearchCompleteTransaction.Controls.Add(Me.grbDisplayTransactionDetail)
        Me.grbSearchCompleteTransaction.Controls.Add(Me.grbSearchCompleteTransactionDetail)
        Me.grbSearchCompleteTransaction.Location = New System.Drawing.Point(8, 88)
        Me.grbSearchCompleteTransaction.Name = "grbSearchCompleteTransaction"
        Me.grbSearchCompleteTransaction.Size = New System.Drawing.Size(976, 520)
        Me.grbSearchCompleteTransaction.TabIndex = 3
        Me.grbSearchCompleteTransaction.TabStop = False
        '
        'grbDisplayTransactionDetail
        '
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblPaymentDetail)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lvwShowPayDetail)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtBillTotalPrice)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblBillTotalPrice)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lvwShowBillDetail)
        Me.grbDisplayTransactionDetail.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.grbDisplayTransactionDetail.Location = New System.Drawing.Point(8, 256)
        Me.grbDisplayTransactionDetail.Name = "grbDisplayTransactionDetail"
        Me.grbDisplayTransactionDetail.Size = New System.Drawing.Size(960, 248)
        Me.grbDisplayTransactionDetail.TabIndex = 79
        Me.grbDisplayTransactionDetail.TabStop = False
        Me.grbDisplayTransactionDetail.Text = "รายละเอียดของใบเสร็จที่เลือก"
        '
        'lblPaymentDetail
        '
        Me.lblPaymentDetail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPaymentDetail.ForeColor = System.Drawing.Color.Navy
        Me.lblPaymentDetail.Location = New System.Drawing.Point(608, 88)
        Me.lblPaymentDetail.Name = "lblPaymentDetail"
        Me.lblPaymentDetail.Size = New System.Drawing.Size(184, 24)
        Me.lblPaymentDetail.TabIndex = 90
        Me.lblPaymentDetail.Text = "วิธีชำระเงิน"
        '
        'lvwShowPayDetail
        '
        Me.lvwShowPayDetail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdPayNo, Me.chdPaymentType, Me.chdPayAmount})
        Me.lvwShowPayDetail.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.lvwShowPayDetail.FullRowSelect = True
        Me.lvwShowPayDetail.GridLines = True
        Me.lvwShowPayDetail.Location = New System.Drawing.Point(608, 112)
        Me.lvwShowPayDetail.Name = "lvwShowPayDetail"
        Me.lvwShowPayDetail.Size = New System.Drawing.Size(336, 128)
        Me.lvwShowPayDetail.TabIndex = 89
        Me.lvwShowPayDetail.UseCompatibleStateImageBehavior = False
        Me.lvwShowPayDetail.View = System.Windows.Forms.View.Details
        '
        'chdPayNo
        '
        Me.chdPayNo.Text = ""
        Me.chdPayNo.Width = 15
        '
        'chdPaymentType
        '
        Me.chdPaymentType.Text = "วิธีชำระเงิน"
        Me.chdPaymentType.Width = 188
        '
        'chdPayAmount
        '
        Me.chdPayAmount.Text = "จำนวน   "
        Me.chdPayAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdPayAmount.Width = 102
        '
        'txtBillTotalPrice
        '
        Me.txtBillTotalPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtBillTotalPrice.Location = New System.Drawing.Point(608, 48)
        Me.txtBillTotalPrice.Name = "txtBillTotalPrice"
        Me.txtBillTotalPrice.ReadOnly = True
        Me.txtBillTotalPrice.Size = New System.Drawing.Size(184, 24)
        Me.txtBillTotalPrice.TabIndex = 88
        '
        'lblBillTotalPrice
        '
        Me.lblBillTotalPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBillTotalPrice.ForeColor = System.Drawing.Color.Navy
        Me.lblBillTotalPrice.Location = New System.Drawing.Point(608, 24)
        Me.lblBillTotalPrice.Name = "lblBillTotalPrice"
        Me.lblBillTotalPrice.Size = New System.Drawing.Size(184, 24)
        Me.lblBillTotalPrice.TabIndex = 74
        Me.lblBillTotalPrice.Text = "ราคารวมทั้งหมด"
        '
        'lvwShowBillDetail
        '
        Me.lvwShowBillDetail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdResultOrderNo, Me.chdResultProductName, Me.chdResultAmount, Me.chdResultPricePerUnit, Me.chdTotalPrice})
        Me.lvwShowBillDetail.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.lvwShowBillDetail.FullRowSelect = True
        Me.lvwShowBillDetail.GridLines = True
        Me.lvwShowBillDetail.Location = New System.Drawing.Point(8, 24)
        Me.lvwShowBillDetail.Name = "lvwShowBillDetail"
        Me.lvwShowBillDetail.Size = New System.Drawing.Size(588, 216)
        Me.lvwShowBillDetail.TabIndex = 69
        Me.lvwShowBillDetail.UseCompatibleStateImageBehavior = False
        Me.lvwShowBillDetail.View = System.Windows.Forms.View.Details
        '
        'chdResultOrderNo
        '
        Me.chdResultOrderNo.Text = ""
        Me.chdResultOrderNo.Width = 15
        '
        'chdResultProductName
        '
        Me.chdResultProductName.Text = "             รายการ"
        Me.chdResultProductName.Width = 278
        '
        'chdResultAmount
        '
        Me.chdResultAmount.Text = "จำนวน   "
        Me.chdResultAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdResultAmount.Width = 80
        '
        'chdResultPricePerUnit
        '
        Me.chdResultPricePerUnit.Text = "ราคา/หน่วย   "
        Me.chdResultPricePerUnit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdResultPricePerUnit.Width = 93
        '
        'chdTotalPrice
        '
        Me.chdTotalPrice.Text = "ราคารวม    "
        Me.chdTotalPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdTotalPrice.Width = 90
        '
        'grbSearchCompleteTransactionDetail
        '
        Me.grbSearchCompleteTransactionDetail.Controls.Add(Me.grbSearchTransactionCriteria)
        Me.grbSearchCompleteTransactionDetail.Controls.Add(Me.grbSearchTransactionResult)
        Me.grbSearchCompleteTransactionDetail.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.grbSearchCompleteTransactionDetail.Location = New System.Drawing.Point(8, 8)
        Me.grbSearchCompleteTransactionDetail.Name = "grbSearchCompleteTransactionDetail"
        Me.grbSearchCompleteTransactionDetail.Size = New System.Drawing.Size(960, 248)
        Me.grbSearchCompleteTransactionDetail.TabIndex = 78
        Me.grbSearchCompleteTransactionDetail.TabStop = False
        Me.grbSearchCompleteTransactionDetail.Text = "ค้นหาใบเสร็จที่ต้องการ"
        '
        'grbSearchTransactionCriteria
        '
        Me.grbSearchTransactionCriteria.Controls.Add(Me.dtpSaleDate)
        Me.grbSearchTransactionCriteria.Controls.Add(Me.xcmdSearchTransaction)
        Me.grbSearchTransactionCriteria.Controls.Add(Me.lblSearchSaleDate)
        Me.grbSearchTransactionCriteria.Location = New System.Drawing.Point(8, 16)
        Me.grbSearchTransactionCriteria.Name = "grbSearchTransactionCriteria"
        Me.grbSearchTransactionCriteria.Size = New System.Drawing.Size(200, 224)
        Me.grbSearchTransactionCriteria.TabIndex = 84
        Me.grbSearchTransactionCriteria.TabStop = False
        '
        'dtpSaleDate
        '
        Me.dtpSaleDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpSaleDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpSaleDate.Location = New System.Drawing.Point(24, 48)
        Me.dtpSaleDate.Name = "dtpSaleDate"
        Me.dtpSaleDate.Size = New System.Drawing.Size(152, 23)
        Me.dtpSaleDate.TabIndex = 0
        Me.dtpSaleDate.Value = New Date(2003, 3, 27, 15, 21, 55, 640)
        '
        'xcmdSearchTransaction
        '
        Me.xcmdSearchTransaction.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSearchTransaction.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSearchTransaction.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdSearchTransaction.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSearchTransaction.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdSearchTransaction.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdSearchTransaction.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSearchTransaction.Location = New System.Drawing.Point(40, 96)
        Me.xcmdSearchTransaction.Name = "xcmdSearchTransaction"
        Me.xcmdSearchTransaction.Size = New System.Drawing.Size(120, 40)
        Me.xcmdSearchTransaction.TabIndex = 4
        Me.xcmdSearchTransaction.Text = "ค้นหา"
        '
        'lblSearchSaleDate
        '
        Me.lblSearchSaleDate.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchSaleDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchSaleDate.ForeColor = System.Drawing.Color.Navy
        Me.lblSearchSaleDate.Location = New System.Drawing.Point(24, 24)
        Me.lblSearchSaleDate.Name = "lblSearchSaleDate"
        Me.lblSearchSaleDate.Size = New System.Drawing.Size(80, 24)
        Me.lblSearchSaleDate.TabIndex = 81
        Me.lblSearchSaleDate.Text = "วันที่ขาย"
        '
        'grbSearchTransactionResult
        '
        Me.grbSearchTransactionResult.Controls.Add(Me.lvwSearchTransactionResult)
        Me.grbSearchTransactionResult.Controls.Add(Me.xcmdSelectBill)
        Me.grbSearchTransactionResult.Location = New System.Drawing.Point(216, 16)
        Me.grbSearchTransactionResult.Name = "grbSearchTransactionResult"
        Me.grbSearchTransactionResult.Size = New System.Drawing.Size(736, 224)
        Me.grbSearchTransactionResult.TabIndex = 83
        Me.grbSearchTransactionResult.TabStop = False
        Me.grbSearchTransactionResult.Text = "ผลการค้นหา"
        '
        'lvwSearchTransactionResult
        '
        Me.lvwSearchTransactionResult.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdResultNo, Me.chdResultReceiptNo, Me.chdResultPaidTime, Me.chdResultPaidStaff, Me.chdResultTableName})
        Me.lvwSearchTransactionResult.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.lvwSearchTransactionResult.FullRowSelect = True
        Me.lvwSearchTransactionResult.GridLines = True
        Me.lvwSearchTransactionResult.Location = New System.Drawing.Point(16, 24)
        Me.lvwSearchTransactionResult.Name = "lvwSearchTransactionResult"
        Me.lvwSearchTransactionResult.Size = New System.Drawing.Size(592, 192)
        Me.lvwSearchTransactionResult.TabIndex = 82
        Me.lvwSearchTransactionResult.UseCompatibleStateImageBehavior = False
        Me.lvwSearchTransactionResult.View = System.Windows.Forms.View.Details
        '
        'chdResultNo
        '
        Me.chdResultNo.Text = ""
        Me.chdResultNo.Width = 25
        '
        'chdResultReceiptNo
        '
        Me.chdResultReceiptNo.Text = "เลขที่ใบเสร็จ"
        Me.chdResultReceiptNo.Width = 150
        '
        'chdResultPaidTime
        '
        Me.chdResultPaidTime.Text = "เวลาที่จ่ายเงิน"
        Me.chdResultPaidTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdResultPaidTime.Width = 100
        '
        'chdResultPaidStaff
        '
        Me.chdResultPaidStaff.Text = "พนักงานรับเงิน"
        Me.chdResultPaidStaff.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdResultPaidStaff.Width = 167
        '
        'chdResultTableName
        '
        Me.chdResultTableName.Text = "โต๊ะ"
        Me.chdResultTableName.Width = 120
        '
        'xcmdSelectBill
        '
        Me.xcmdSelectBill.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSelectBill.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSelectBill.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdSelectBill.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSelectBill.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdSelectBill.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdSelectBill.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSelectBill.Location = New System.Drawing.Point(624, 24)
        Me.xcmdSelectBill.Name = "xcmdSelectBill"
        Me.xcmdSelectBill.Size = New System.Drawing.Size(101, 41)
        Me.xcmdSelectBill.TabIndex = 6
        Me.xcmdSelectBill.Text = "เลือกใบเสร็จ"
        '
        'lblSearchCompleteTransactionHeader
        '
        Me.lblSearchCompleteTransactionHeader.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSearchCompleteTransactionHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblSearchCompleteTransactionHeader.Location = New System.Drawing.Point(88, 8)
        Me.lblSearchCompleteTransactionHeader.Name = "lblSearchCompleteTransactionHeader"
        Me.lblSearchCompleteTransactionHeader.Size = New System.Drawing.Size(536, 64)
        Me.lblSearchCompleteTransactionHeader.TabIndex = 9
        Me.lblSearchCompleteTransactionHeader.Text = "ค้นหาและแสดงรายละเอียดของใบเสร็จ"
        Me.lblSearchCompleteTransactionHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picSearchCompleteTransactionHeader
        '
        Me.picSearchCompleteTransactionHeader.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.picSearchCompleteTransactionHeader.Image = CType(resources.GetObject("picSearchCompleteTransactionHeader.Image"), System.Drawing.Image)
        Me.picSearchCompleteTransactionHeader.Location = New System.Drawing.Point(16, 16)
        Me.picSearchCompleteTransactionHeader.Name = "picSearchCompleteTransactionHeader"
        Me.picSearchCompleteTransactionHeader.Size = New System.Drawing.Size(48, 48)
        Me.picSearchCompleteTransactionHeader.TabIndex = 10
        Me.picSearchCompleteTransactionHeader.TabStop = False
        '
        'pnlSearchCompleteTransactionHeader
        '
        Me.pnlSearchCompleteTransactionHeader.BackColor = System.Drawing.Color.White
        Me.pnlSearchCompleteTransactionHeader.Controls.Add(Me.picSearchCompleteTransactionHeader)
        Me.pnlSearchCompleteTransactionHeader.Controls.Add(Me.lblSearchCompleteTransactionHeader)
        Me.pnlSearchCompleteTransactionHeader.Location = New System.Drawing.Point(8, 8)
        Me.pnlSearchCompleteTransactionHeader.Name = "pnlSearchCompleteTransactionHeader"
        Me.pnlSearchCompleteTransactionHeader.Size = New System.Drawing.Size(840, 80)
        Me.pnlSearchCompleteTransactionHeader.TabIndex = 11
        '
        'grbViewSummaryOrder
        '
        Me.grbViewSummaryOrder.Controls.Add(Me.xcmdSummaryOrderByName)
        Me.grbViewSummaryOrder.Controls.Add(Me.xcmdSummaryOrderByOrderTime)
        Me.grbViewSummaryOrder.Controls.Add(Me.lvwViewSummaryOrder)
        Me.grbViewSummaryOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbViewSummaryOrder.Location = New System.Drawing.Point(8, 88)
        Me.grbViewSummaryOrder.Name = "grbViewSummaryOrder"
        Me.grbViewSummaryOrder.Size = New System.Drawing.Size(976, 520)
        Me.grbViewSummaryOrder.TabIndex = 12
        Me.grbViewSummaryOrder.TabStop = False
        '
        'xcmdSummaryOrderByName
        '
        Me.xcmdSummaryOrderByName.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSummaryOrderByName.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSummaryOrderByName.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdSummaryOrderByName.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSummaryOrderByName.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdSummaryOrderByName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdSummaryOrderByName.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSummaryOrderByName.Location = New System.Drawing.Point(24, 24)
        Me.xcmdSummaryOrderByName.Name = "xcmdSummaryOrderByName"
        Me.xcmdSummaryOrderByName.Size = New System.Drawing.Size(160, 48)
        Me.xcmdSummaryOrderByName.TabIndex = 15
        Me.xcmdSummaryOrderByName.Text = "ตามรายการที่สั่ง"
        '
        'xcmdSummaryOrderByOrderTime
        '
        Me.xcmdSummaryOrderByOrderTime.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSummaryOrderByOrderTime.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSummaryOrderByOrderTime.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdSummaryOrderByOrderTime.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSummaryOrderByOrderTime.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdSummaryOrderByOrderTime.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdSummaryOrderByOrderTime.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSummaryOrderByOrderTime.Location = New System.Drawing.Point(216, 24)
        Me.xcmdSummaryOrderByOrderTime.Name = "xcmdSummaryOrderByOrderTime"
        Me.xcmdSummaryOrderByOrderTime.Size = New System.Drawing.Size(160, 48)
        Me.xcmdSummaryOrderByOrderTime.TabIndex = 14
        Me.xcmdSummaryOrderByOrderTime.Text = "ตามเวลาที่สั่ง"
        '
        'lvwViewSummaryOrder
        '
        Me.lvwViewSummaryOrder.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdSummaryNo, Me.chdSummaryProduct, Me.chdSummaryAmount, Me.chdSummaryPricePerUnit, Me.chdSummaryTotalPrice, Me.chdSummaryOrderTime})
        Me.lvwViewSummaryOrder.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwViewSummaryOrder.FullRowSelect = True
        Me.lvwViewSummaryOrder.GridLines = True
        Me.lvwViewSummaryOrder.Location = New System.Drawing.Point(8, 88)
        Me.lvwViewSummaryOrder.MultiSelect = False
        Me.lvwViewSummaryOrder.Name = "lvwViewSummaryOrder"
        Me.lvwViewSummaryOrder.Size = New System.Drawing.Size(960, 416)
        Me.lvwViewSummaryOrder.SmallImageList = Me.imglstOrderStatus
        Me.lvwViewSummaryOrder.TabIndex = 3
        Me.lvwViewSummaryOrder.UseCompatibleStateImageBehavior = False
        Me.lvwViewSummaryOrder.View = System.Windows.Forms.View.Details
        '
        'chdSummaryNo
        '
        Me.chdSummaryNo.Text = ""
        Me.chdSummaryNo.Width = 45
        '
        'chdSummaryProduct
        '
        Me.chdSummaryProduct.Text = "          รายการ"
        Me.chdSummaryProduct.Width = 260
        '
        'chdSummaryAmount
        '
        Me.chdSummaryAmount.Text = "  จำนวน"
        Me.chdSummaryAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdSummaryAmount.Width = 75
        '
        'chdSummaryPricePerUnit
        '
        Me.chdSummaryPricePerUnit.Text = "ราคา/หน่วย     "
        Me.chdSummaryPricePerUnit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdSummaryPricePerUnit.Width = 105
        '
        'chdSummaryTotalPrice
        '
        Me.chdSummaryTotalPrice.Text = "ราคารวม"
        Me.chdSummaryTotalPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdSummaryTotalPrice.Width = 120
        '
        'chdSummaryOrderTime
        '
        Me.chdSummaryOrderTime.Text = "เวลาที่สั่ง"
        Me.chdSummaryOrderTime.Width = 125
        '
        'xcmdDisplaySummaryOrder
        '
        Me.xcmdDisplaySummaryOrder.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdDisplaySummaryOrder.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdDisplaySummaryOrder.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdDisplaySummaryOrder.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdDisplaySummaryOrder.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdDisplaySummaryOrder.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdDisplaySummaryOrder.ForeColor = System.Drawing.Color.Navy
        Me.xcmdDisplaySummaryOrder.Location = New System.Drawing.Point(617, 616)
        Me.xcmdDisplaySummaryOrder.Name = "xcmdDisplaySummaryOrder"
        Me.xcmdDisplaySummaryOrder.Size = New System.Drawing.Size(160, 48)
        Me.xcmdDisplaySummaryOrder.TabIndex = 13
        Me.xcmdDisplaySummaryOrder.Text = "สรุปรายการ"
        '
        'frmDisplayOrderDetail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(994, 672)
        Me.Controls.Add(Me.xcmdDisplaySummaryOrder)
        Me.Controls.Add(Me.xcmdDisplayOrderDetail)
        Me.Controls.Add(Me.xcmdDisplayOrderHistory)
        Me.Controls.Add(Me.xcmdDisplaySpaOrderDetail)
        Me.Controls.Add(Me.xcmdClose)
        Me.Controls.Add(Me.xcmdBackToSearchTransaction)
        Me.Controls.Add(Me.grbTransactionDetail)
        Me.Controls.Add(Me.pnlSearchCompleteTransactionHeader)
        Me.Controls.Add(Me.grbDisplayOrderDetail)
        Me.Controls.Add(Me.grbDisplaySpaOrderDetail)
        Me.Controls.Add(Me.grbSearchCompleteTransaction)
        Me.Controls.Add(Me.grbDisplayOrderHistory)
        Me.Controls.Add(Me.grbViewSummaryOrder)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayOrderDetail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "รายละเอียดของรายการนี้"
        Me.grbDisplayOrderDetail.ResumeLayout(False)
        Me.grbTransactionDetail.ResumeLayout(False)
        Me.grbTransactionDetail.PerformLayout()
        Me.grbDisplayOrderHistory.ResumeLayout(False)
        Me.grbDisplaySpaOrderDetail.ResumeLayout(False)
        Me.grbSearchCompleteTransaction.ResumeLayout(False)
        Me.grbDisplayTransactionDetail.ResumeLayout(False)
        Me.grbDisplayTransactionDetail.PerformLayout()
        Me.grbSearchCompleteTransactionDetail.ResumeLayout(False)
        Me.grbSearchTransactionCriteria.ResumeLayout(False)
        Me.grbSearchTransactionResult.ResumeLayout(False)
        CType(Me.picSearchCompleteTransactionHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSearchCompleteTransactionHeader.ResumeLayout(False)
        Me.grbViewSummaryOrder.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
