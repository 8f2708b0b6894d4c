<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOperationCodeDescription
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

    Friend WithEvents lvwOperationCode As System.Windows.Forms.ListView
    Friend WithEvents chdOperationCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvwOperationCode = New System.Windows.Forms.ListView
        Me.chdOperationCode = New System.Windows.Forms.ColumnHeader
        Me.chdDescription = New System.Windows.Forms.ColumnHeader
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.SuspendLayout()
        '
        'lvwOperationCode
        '
        Me.lvwOperationCode.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdOperationCode, Me.chdDescription})
        Me.lvwOperationCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwOperationCode.FullRowSelect = True
        Me.lvwOperationCode.GridLines = True
        Me.lvwOperationCode.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwOperationCode.Location = New System.Drawing.Point(8, 8)
        Me.lvwOperationCode.MultiSelect = False
        Me.lvwOperationCode.Name = "lvwOperationCode"
        Me.lvwOperationCode.Size = New System.Drawing.Size(504, 416)
        Me.lvwOperationCode.TabIndex = 0
        Me.lvwOperationCode.UseCompatibleStateImageBehavior = False
        Me.lvwOperationCode.View = System.Windows.Forms.View.Details
        '
        'chdOperationCode
        '
        Me.chdOperationCode.Text = "Op. Code"
        Me.chdOperationCode.Width = 96
        '
        'chdDescription
        '
        Me.chdDescription.Text = "Description"
        Me.chdDescription.Width = 384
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
        Me.xcmdClose.Location = New System.Drawing.Point(392, 432)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(120, 41)
        Me.xcmdClose.TabIndex = 1
        Me.xcmdClose.Text = "Close"
        '
        'frmOperationCodeDescription
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(520, 480)
        Me.Controls.Add(Me.lvwOperationCode)
        Me.Controls.Add(Me.xcmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOperationCodeDescription"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Operation Code Description"
        Me.ResumeLayout(False)

    End Sub
End Class
