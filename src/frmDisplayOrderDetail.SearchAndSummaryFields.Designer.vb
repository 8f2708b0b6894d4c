Partial Class frmDisplayOrderDetail
    Inherits System.Windows.Forms.Form

    Friend WithEvents chdResultAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdResultPricePerUnit As System.Windows.Forms.ColumnHeader
    Friend WithEvents dtpSaleDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chdResultTableName As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtPaidTime As System.Windows.Forms.TextBox
    Friend WithEvents lblPaidStaff As System.Windows.Forms.Label
    Friend WithEvents txtPaidStaff As System.Windows.Forms.TextBox
    Friend WithEvents lblPaidTime As System.Windows.Forms.Label
    Friend WithEvents lblSearchCompleteTransactionHeader As System.Windows.Forms.Label
    Friend WithEvents picSearchCompleteTransactionHeader As System.Windows.Forms.PictureBox
    Friend WithEvents pnlSearchCompleteTransactionHeader As System.Windows.Forms.Panel
    Friend WithEvents xcmdDisplaySummaryOrder As MyXPButton.MyXPButton
    Friend WithEvents xcmdSummaryOrderByOrderTime As MyXPButton.MyXPButton
    Friend WithEvents xcmdSummaryOrderByName As MyXPButton.MyXPButton
    Friend WithEvents grbViewSummaryOrder As System.Windows.Forms.GroupBox
    Friend WithEvents lvwViewSummaryOrder As System.Windows.Forms.ListView
    Friend WithEvents chdSummaryNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdSummaryProduct As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdSummaryAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdSummaryPricePerUnit As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdSummaryOrderTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdSummaryTotalPrice As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdHistoryNo As System.Windows.Forms.ColumnHeader
End Class
