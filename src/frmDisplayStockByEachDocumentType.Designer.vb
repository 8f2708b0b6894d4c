<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayStockByEachDocumentType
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

    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboStockGroupBy As System.Windows.Forms.ComboBox
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton
    Friend WithEvents grbSearchMoveTransaction As System.Windows.Forms.GroupBox
    Friend WithEvents lvwReportDetail As System.Windows.Forms.ListView
    Friend WithEvents grbReportDetail As System.Windows.Forms.GroupBox
    Friend WithEvents xcmdPrintReport As MyXPButton.MyXPButton
    Friend WithEvents lblProductLevel As System.Windows.Forms.Label
    Friend WithEvents cboProductLevel As System.Windows.Forms.ComboBox
    Friend WithEvents chdOrder As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdMaterialName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdUnitName As System.Windows.Forms.ColumnHeader
    Friend WithEvents xcmdCreateStockReport As MyXPButton.MyXPButton
    Friend WithEvents lblViewDate As System.Windows.Forms.Label
    Friend WithEvents cboViewMaterialFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblViewMaterialFrom As System.Windows.Forms.Label
    Friend WithEvents chkDisplayAllMaterial As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.lblViewDate = New System.Windows.Forms.Label
        Me.grbSearchMoveTransaction = New System.Windows.Forms.GroupBox
        Me.chkDisplayAllMaterial = New System.Windows.Forms.CheckBox
        Me.cboViewMaterialFrom = New System.Windows.Forms.ComboBox
        Me.lblViewMaterialFrom = New System.Windows.Forms.Label
        Me.cboProductLevel = New System.Windows.Forms.ComboBox
        Me.lblProductLevel = New System.Windows.Forms.Label
        Me.xcmdCreateStockReport = New MyXPButton.MyXPButton
        Me.lvwReportDetail = New System.Windows.Forms.ListView
        Me.chdOrder = New System.Windows.Forms.ColumnHeader
        Me.chdMaterialName = New System.Windows.Forms.ColumnHeader
        Me.chdAmount = New System.Windows.Forms.ColumnHeader
        Me.chdUnitName = New System.Windows.Forms.ColumnHeader
        Me.grbReportDetail = New System.Windows.Forms.GroupBox
        Me.xcmdPrintReport = New MyXPButton.MyXPButton
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.cboStockGroupBy = New System.Windows.Forms.ComboBox
        Me.grbSearchMoveTransaction.SuspendLayout()
        Me.grbReportDetail.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CalendarFont = New System.Drawing.Font("CordiaUPC", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpStartDate.Location = New System.Drawing.Point(144, 64)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(136, 22)
        Me.dtpStartDate.TabIndex = 0
        Me.dtpStartDate.Value = New Date(2003, 3, 27, 15, 21, 55, 640)
        '
        'lblViewDate
        '
        Me.lblViewDate.BackColor = System.Drawing.Color.Transparent
        Me.lblViewDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblViewDate.ForeColor = System.Drawing.Color.Navy
        Me.lblViewDate.Location = New System.Drawing.Point(8, 64)
        Me.lblViewDate.Name = "lblViewDate"
        Me.lblViewDate.Size = New System.Drawing.Size(120, 24)
        Me.lblViewDate.TabIndex = 71
        Me.lblViewDate.Text = "วันที่ต้องการดู"
        '
        'grbSearchMoveTransaction
        '
        Me.grbSearchMoveTransaction.Controls.Add(Me.cboStockGroupBy)
        Me.grbSearchMoveTransaction.Controls.Add(Me.chkDisplayAllMaterial)
        Me.grbSearchMoveTransaction.Controls.Add(Me.cboViewMaterialFrom)
        Me.grbSearchMoveTransaction.Controls.Add(Me.lblViewMaterialFrom)
        Me.grbSearchMoveTransaction.Controls.Add(Me.cboProductLevel)
        Me.grbSearchMoveTransaction.Controls.Add(Me.lblProductLevel)
        Me.grbSearchMoveTransaction.Controls.Add(Me.lblViewDate)
        Me.grbSearchMoveTransaction.Controls.Add(Me.dtpStartDate)
        Me.grbSearchMoveTransaction.Controls.Add(Me.xcmdCreateStockReport)
        Me.grbSearchMoveTransaction.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbSearchMoveTransaction.Location = New System.Drawing.Point(8, 0)
        Me.grbSearchMoveTransaction.Name = "grbSearchMoveTransaction"
        Me.grbSearchMoveTransaction.Size = New System.Drawing.Size(794, 104)
        Me.grbSearchMoveTransaction.TabIndex = 1
        Me.grbSearchMoveTransaction.TabStop = False
        '
        'chkDisplayAllMaterial
        '
        Me.chkDisplayAllMaterial.AutoSize = True
        Me.chkDisplayAllMaterial.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.chkDisplayAllMaterial.ForeColor = System.Drawing.Color.Navy
        Me.chkDisplayAllMaterial.Location = New System.Drawing.Point(660, 30)
        Me.chkDisplayAllMaterial.Name = "chkDisplayAllMaterial"
        Me.chkDisplayAllMaterial.Size = New System.Drawing.Size(120, 20)
        Me.chkDisplayAllMaterial.TabIndex = 76
        Me.chkDisplayAllMaterial.Text = "แสดงทุกวัตถุดิบ"
        Me.chkDisplayAllMaterial.UseVisualStyleBackColor = True
        '
        'cboViewMaterialFrom
        '
        Me.cboViewMaterialFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewMaterialFrom.Location = New System.Drawing.Point(368, 24)
        Me.cboViewMaterialFrom.Name = "cboViewMaterialFrom"
        Me.cboViewMaterialFrom.Size = New System.Drawing.Size(256, 26)
        Me.cboViewMaterialFrom.TabIndex = 75
        '
        'lblViewMaterialFrom
        '
        Me.lblViewMaterialFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblViewMaterialFrom.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblViewMaterialFrom.ForeColor = System.Drawing.Color.Navy
        Me.lblViewMaterialFrom.Location = New System.Drawing.Point(288, 24)
        Me.lblViewMaterialFrom.Name = "lblViewMaterialFrom"
        Me.lblViewMaterialFrom.Size = New System.Drawing.Size(80, 24)
        Me.lblViewMaterialFrom.TabIndex = 74
        Me.lblViewMaterialFrom.Text = "วัตถุดิบจาก"
        '
        'cboProductLevel
        '
        Me.cboProductLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProductLevel.Location = New System.Drawing.Point(64, 24)
        Me.cboProductLevel.Name = "cboProductLevel"
        Me.cboProductLevel.Size = New System.Drawing.Size(216, 26)
        Me.cboProductLevel.TabIndex = 73
        '
        'lblProductLevel
        '
        Me.lblProductLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblProductLevel.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductLevel.ForeColor = System.Drawing.Color.Navy
        Me.lblProductLevel.Location = New System.Drawing.Point(8, 24)
        Me.lblProductLevel.Name = "lblProductLevel"
        Me.lblProductLevel.Size = New System.Drawing.Size(56, 24)
        Me.lblProductLevel.TabIndex = 72
        Me.lblProductLevel.Text = "คลัง"
        '
        'xcmdCreateStockReport
        '
        Me.xcmdCreateStockReport.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdCreateStockReport.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdCreateStockReport.BtnStyle = MyXPButton.emunType.XPStyle.VistaBlack
        Me.xcmdCreateStockReport.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdCreateStockReport.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdCreateStockReport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdCreateStockReport.ForeColor = System.Drawing.Color.Navy
        Me.xcmdCreateStockReport.Location = New System.Drawing.Point(660, 56)
        Me.xcmdCreateStockReport.Name = "xcmdCreateStockReport"
        Me.xcmdCreateStockReport.Size = New System.Drawing.Size(128, 41)
        Me.xcmdCreateStockReport.TabIndex = 4
        Me.xcmdCreateStockReport.Text = "สร้างรายงาน"
        '
        'lvwReportDetail
        '
        Me.lvwReportDetail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwReportDetail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdOrder, Me.chdMaterialName, Me.chdAmount, Me.chdUnitName})
        Me.lvwReportDetail.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwReportDetail.GridLines = True
        Me.lvwReportDetail.Location = New System.Drawing.Point(21, 32)
        Me.lvwReportDetail.Name = "lvwReportDetail"
        Me.lvwReportDetail.Size = New System.Drawing.Size(871, 544)
        Me.lvwReportDetail.TabIndex = 5
        Me.lvwReportDetail.UseCompatibleStateImageBehavior = False
        Me.lvwReportDetail.View = System.Windows.Forms.View.Details
        '
        'chdOrder
        '
        Me.chdOrder.Text = ""
        Me.chdOrder.Width = 20
        '
        'chdMaterialName
        '
        Me.chdMaterialName.Text = "MaterialName"
        Me.chdMaterialName.Width = 305
        '
        'chdAmount
        '
        Me.chdAmount.Text = "Amount"
        Me.chdAmount.Width = 165
        '
        'chdUnitName
        '
        Me.chdUnitName.Text = "Unit Name"
        Me.chdUnitName.Width = 195
        '
        'grbReportDetail
        '
        Me.grbReportDetail.Controls.Add(Me.lvwReportDetail)
        Me.grbReportDetail.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbReportDetail.Location = New System.Drawing.Point(8, 112)
        Me.grbReportDetail.Name = "grbReportDetail"
        Me.grbReportDetail.Size = New System.Drawing.Size(912, 584)
        Me.grbReportDetail.TabIndex = 7
        Me.grbReportDetail.TabStop = False
        Me.grbReportDetail.Text = "รายละเอียดของการใช้วัตถุดิบ"
        '
        'xcmdPrintReport
        '
        Me.xcmdPrintReport.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrintReport.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPrintReport.BtnStyle = MyXPButton.emunType.XPStyle.VistaBlack
        Me.xcmdPrintReport.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPrintReport.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdPrintReport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdPrintReport.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPrintReport.Location = New System.Drawing.Point(808, 56)
        Me.xcmdPrintReport.Name = "xcmdPrintReport"
        Me.xcmdPrintReport.Size = New System.Drawing.Size(104, 41)
        Me.xcmdPrintReport.TabIndex = 9
        Me.xcmdPrintReport.Text = "สั่งพิมพ์"
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.VistaBlue
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdClose.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Navy
        Me.xcmdClose.Location = New System.Drawing.Point(808, 8)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(104, 41)
        Me.xcmdClose.TabIndex = 8
        Me.xcmdClose.Text = "ปิด"
        '
        'cboStockGroupBy
        '
        Me.cboStockGroupBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStockGroupBy.Location = New System.Drawing.Point(291, 64)
        Me.cboStockGroupBy.Name = "cboStockGroupBy"
        Me.cboStockGroupBy.Size = New System.Drawing.Size(256, 26)
        Me.cboStockGroupBy.TabIndex = 77
        '
        'frmDisplayStockByEachDocumentType
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(930, 704)
        Me.Controls.Add(Me.grbSearchMoveTransaction)
        Me.Controls.Add(Me.grbReportDetail)
        Me.Controls.Add(Me.xcmdClose)
        Me.Controls.Add(Me.xcmdPrintReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayStockByEachDocumentType"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Display Stock In Sale"
        Me.grbSearchMoveTransaction.ResumeLayout(False)
        Me.grbSearchMoveTransaction.PerformLayout()
        Me.grbReportDetail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
