<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaleStaticXZReport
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

    Friend WithEvents chdDetail As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdPrice As System.Windows.Forms.ColumnHeader
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents grbSearchSaleDate As System.Windows.Forms.GroupBox
    Friend WithEvents xcmdViewReport As MyXPButton.MyXPButton
    Friend WithEvents lblReportHeader As System.Windows.Forms.Label
    Friend WithEvents lvwXZSale As System.Windows.Forms.ListView
    Friend WithEvents grbDisplaySaleReport As System.Windows.Forms.GroupBox
    Friend WithEvents xcmdPrintSaleByProduct As MyXPButton.MyXPButton
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboShopName As System.Windows.Forms.ComboBox
    Friend WithEvents lblShopName As System.Windows.Forms.Label
    Friend WithEvents lblComputerName As System.Windows.Forms.Label
    Friend WithEvents cboComputerName As System.Windows.Forms.ComboBox
    Friend WithEvents chdNo As System.Windows.Forms.ColumnHeader

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.grbSearchSaleDate = New System.Windows.Forms.GroupBox
        Me.lblComputerName = New System.Windows.Forms.Label
        Me.cboComputerName = New System.Windows.Forms.ComboBox
        Me.lblShopName = New System.Windows.Forms.Label
        Me.cboShopName = New System.Windows.Forms.ComboBox
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.xcmdViewReport = New MyXPButton.MyXPButton
        Me.lblReportHeader = New System.Windows.Forms.Label
        Me.lvwXZSale = New System.Windows.Forms.ListView
        Me.chdNo = New System.Windows.Forms.ColumnHeader
        Me.chdDetail = New System.Windows.Forms.ColumnHeader
        Me.chdAmount = New System.Windows.Forms.ColumnHeader
        Me.chdPrice = New System.Windows.Forms.ColumnHeader
        Me.grbDisplaySaleReport = New System.Windows.Forms.GroupBox
        Me.xcmdPrintSaleByProduct = New MyXPButton.MyXPButton
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.grbSearchSaleDate.SuspendLayout()
        Me.grbDisplaySaleReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartDate.Location = New System.Drawing.Point(147, 90)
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
        Me.lblStartDate.Location = New System.Drawing.Point(27, 90)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(120, 24)
        Me.lblStartDate.TabIndex = 71
        Me.lblStartDate.Text = "วันที่ต้องการดู"
        '
        'grbSearchSaleDate
        '
        Me.grbSearchSaleDate.Controls.Add(Me.lblComputerName)
        Me.grbSearchSaleDate.Controls.Add(Me.cboComputerName)
        Me.grbSearchSaleDate.Controls.Add(Me.lblShopName)
        Me.grbSearchSaleDate.Controls.Add(Me.cboShopName)
        Me.grbSearchSaleDate.Controls.Add(Me.lblEndDate)
        Me.grbSearchSaleDate.Controls.Add(Me.dtpEndDate)
        Me.grbSearchSaleDate.Controls.Add(Me.lblStartDate)
        Me.grbSearchSaleDate.Controls.Add(Me.dtpStartDate)
        Me.grbSearchSaleDate.Controls.Add(Me.xcmdViewReport)
        Me.grbSearchSaleDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbSearchSaleDate.Location = New System.Drawing.Point(6, 0)
        Me.grbSearchSaleDate.Name = "grbSearchSaleDate"
        Me.grbSearchSaleDate.Size = New System.Drawing.Size(744, 130)
        Me.grbSearchSaleDate.TabIndex = 1
        Me.grbSearchSaleDate.TabStop = False
        '
        'lblComputerName
        '
        Me.lblComputerName.BackColor = System.Drawing.Color.Transparent
        Me.lblComputerName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblComputerName.ForeColor = System.Drawing.Color.Navy
        Me.lblComputerName.Location = New System.Drawing.Point(8, 50)
        Me.lblComputerName.Name = "lblComputerName"
        Me.lblComputerName.Size = New System.Drawing.Size(135, 24)
        Me.lblComputerName.TabIndex = 77
        Me.lblComputerName.Text = "Computer Name"
        '
        'cboComputerName
        '
        Me.cboComputerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboComputerName.Location = New System.Drawing.Point(149, 50)
        Me.cboComputerName.Name = "cboComputerName"
        Me.cboComputerName.Size = New System.Drawing.Size(288, 26)
        Me.cboComputerName.TabIndex = 76
        '
        'lblShopName
        '
        Me.lblShopName.BackColor = System.Drawing.Color.Transparent
        Me.lblShopName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblShopName.ForeColor = System.Drawing.Color.Navy
        Me.lblShopName.Location = New System.Drawing.Point(8, 18)
        Me.lblShopName.Name = "lblShopName"
        Me.lblShopName.Size = New System.Drawing.Size(135, 24)
        Me.lblShopName.TabIndex = 75
        Me.lblShopName.Text = "ร้าน"
        '
        'cboShopName
        '
        Me.cboShopName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShopName.Location = New System.Drawing.Point(149, 18)
        Me.cboShopName.Name = "cboShopName"
        Me.cboShopName.Size = New System.Drawing.Size(288, 26)
        Me.cboShopName.TabIndex = 74
        '
        'lblEndDate
        '
        Me.lblEndDate.BackColor = System.Drawing.Color.Transparent
        Me.lblEndDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblEndDate.ForeColor = System.Drawing.Color.Navy
        Me.lblEndDate.Location = New System.Drawing.Point(331, 90)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(48, 24)
        Me.lblEndDate.TabIndex = 73
        Me.lblEndDate.Text = "ถึง"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpEndDate.Location = New System.Drawing.Point(379, 90)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(176, 22)
        Me.dtpEndDate.TabIndex = 72
        Me.dtpEndDate.Value = New Date(2003, 3, 27, 15, 21, 55, 640)
        '
        'xcmdViewReport
        '
        Me.xcmdViewReport.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdViewReport.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdViewReport.BtnStyle = MyXPButton.emunType.XPStyle.Standard
        Me.xcmdViewReport.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdViewReport.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdViewReport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdViewReport.ForeColor = System.Drawing.Color.Navy
        Me.xcmdViewReport.Location = New System.Drawing.Point(581, 78)
        Me.xcmdViewReport.Name = "xcmdViewReport"
        Me.xcmdViewReport.Size = New System.Drawing.Size(120, 34)
        Me.xcmdViewReport.TabIndex = 4
        Me.xcmdViewReport.Text = "สร้างรายงาน"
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
        'lvwXZSale
        '
        Me.lvwXZSale.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwXZSale.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdNo, Me.chdDetail, Me.chdAmount, Me.chdPrice})
        Me.lvwXZSale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwXZSale.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwXZSale.Location = New System.Drawing.Point(8, 72)
        Me.lvwXZSale.Name = "lvwXZSale"
        Me.lvwXZSale.Size = New System.Drawing.Size(608, 490)
        Me.lvwXZSale.TabIndex = 5
        Me.lvwXZSale.UseCompatibleStateImageBehavior = False
        Me.lvwXZSale.View = System.Windows.Forms.View.Details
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
        Me.grbDisplaySaleReport.Controls.Add(Me.xcmdPrintSaleByProduct)
        Me.grbDisplaySaleReport.Controls.Add(Me.lblReportHeader)
        Me.grbDisplaySaleReport.Controls.Add(Me.lvwXZSale)
        Me.grbDisplaySaleReport.Controls.Add(Me.xcmdClose)
        Me.grbDisplaySaleReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.grbDisplaySaleReport.Location = New System.Drawing.Point(6, 130)
        Me.grbDisplaySaleReport.Name = "grbDisplaySaleReport"
        Me.grbDisplaySaleReport.Size = New System.Drawing.Size(744, 570)
        Me.grbDisplaySaleReport.TabIndex = 7
        Me.grbDisplaySaleReport.TabStop = False
        Me.grbDisplaySaleReport.Text = "แสดงรายงาน"
        '
        'xcmdPrintSaleByProduct
        '
        Me.xcmdPrintSaleByProduct.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrintSaleByProduct.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPrintSaleByProduct.BtnStyle = MyXPButton.emunType.XPStyle.Standard
        Me.xcmdPrintSaleByProduct.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPrintSaleByProduct.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdPrintSaleByProduct.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdPrintSaleByProduct.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPrintSaleByProduct.Location = New System.Drawing.Point(632, 24)
        Me.xcmdPrintSaleByProduct.Name = "xcmdPrintSaleByProduct"
        Me.xcmdPrintSaleByProduct.Size = New System.Drawing.Size(101, 41)
        Me.xcmdPrintSaleByProduct.TabIndex = 9
        Me.xcmdPrintSaleByProduct.Text = "สั่งพิมพ์"
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.Office
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdClose.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Navy
        Me.xcmdClose.Location = New System.Drawing.Point(632, 96)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(101, 41)
        Me.xcmdClose.TabIndex = 8
        Me.xcmdClose.Text = "ปิด"
        '
        'frmSaleStaticXZReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(762, 704)
        Me.Controls.Add(Me.grbSearchSaleDate)
        Me.Controls.Add(Me.grbDisplaySaleReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSaleStaticXZReport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sale Static Report"
        Me.grbSearchSaleDate.ResumeLayout(False)
        Me.grbDisplaySaleReport.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
