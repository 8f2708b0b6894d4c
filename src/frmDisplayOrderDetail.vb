' Sets up a window that shows the details of a transaction, either a single transaction or a
' search over completed transactions. The constructor first builds the designer controls and
' styles them. It then scales the window, its group boxes and its list view columns to the screen
' resolution. Last, it stores the transaction keys and works out whether the bill is still open at
' the front table.
Imports System.Windows.Forms.ListViewItem
Imports POSTypeClass
Imports FrontUtil
Imports POSDBSQLFront
Imports POSMySQL
Imports clsAdjustFormAndControl
Imports MyXPButton
Imports pRoMiSeProgramProperty
Partial Friend Class frmDisplayOrderDetail
    Inherits System.Windows.Forms.Form

    'initial properties
    Private clsVariable As ClassGlobalVariable
    ''' <summary>
    ''' These keys are assigned only near the end of the constructor. Code called earlier in the
    ''' constructor therefore still sees them as 0.
    ''' </summary>
    Private _transactionID As Integer
    Private _computerID As Integer
    Private _transactionDocType As Integer
    Private _IsSplitTransaction As Boolean
    Private _calculateDiscountFrom As CalculateDiscountProductBy
    Private _tableName As String
    ''' <summary>
    ''' Stays True only when the single-transaction lookup returns a row whose status is neither 2
    ''' nor 11. In search mode it is always False.
    ''' </summary>
    Private _FromFrontTable As Boolean
    Private _IsSearchCompleteTransaction As Boolean

    'orderImage index
    Private Const ORDERIMAGEINDEX_NONE As Integer = -1
    Private Const ORDERIMAGEINDEX_SUBMIT As Integer = 0
    Private Const ORDERIMAGEINDEX_VOID As Integer = 1
    Private Const ORDERIMAGEINDEX_SUBMITANDPRINTBILL As Integer = 2

    Private Const POSITION_TRANSRESULT_RECEIPTNO As Integer = 1
    Private Const POSITION_TRANSRESULT_PAIDTIME As Integer = 2
    Private Const POSITION_TRANSRESULT_PAIDSTAFF As Integer = 3
    Private Const POSITION_TRANSRESULT_TRANSACTIONAME As Integer = 4

    Private Const ISSUBLINK_NORMAL As Integer = 0
    Private Const ISSUBLINK_PRODUCTINPRODUCTSET As Integer = 1
    Private Const ISSUBLINK_COMMENT As Integer = 2

    ''' <summary>
    ''' Unlike the constants, these column positions are variables, so their values are set at run
    ''' time and read 0 until then.
    ''' </summary>
    Private dtDisplayOrderDetail As DataTable
    Private colTotalForDisplayOrder As Integer
    Private colProductName As Integer
    Private colProductAmount As Integer
    Private colProductPrice As Integer
    Private colOrderStaff As Integer
    Private colOrderComputer As Integer
    Private colOrderTime As Integer
    Private colFinishTime As Integer
    Private colBookRecord As Integer
    Private colPrintNoRecord As Integer


    ''' <summary>
    ''' Spa positions run from 1 to 6, following the same numbering from 1 as the search-result
    ''' positions above.
    ''' </summary>
    Private dtDisplaySpaOrderDetail As DataTable
    Private Const POSITION_SPA_PRODUCTNAME As Integer = 1
    Private Const POSITION_SPA_ROOM As Integer = 2
    Private Const POSITION_SPA_STAFF As Integer = 3
    Private Const POSITION_SPA_STARTTIME As Integer = 4
    Private Const POSITION_SPA_ENDTIME As Integer = 5
    Private Const POSITION_SPA_REMAININGTIME As Integer = 6

    ''' <summary>
    ''' This is the design size in pixels. It is passed to AdjustSizeByScreenResolution, so the real
    ''' size depends on the screen.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 1000
    Private Const FORM_HEIGHT As Integer = 704

    Private bolLoadSearchCompleteTransaction As Boolean

    ''' <summary>
    ''' Each flag starts False because Boolean fields default to False.
    ''' </summary>
    Private bolLoadOrderDetail As Boolean
    Private bolLoadSpaOrderDetail As Boolean
    Private bolLoadOrderHistory As Boolean
    Private bolLoadOrderSummary As Boolean
    Private currentDisplay As DisplayPage
    Private dtSearchTransactionResult As DataTable

    ''' <summary>
    ''' Casting through Byte keeps each red, green and blue value within 0 to 255 before it is
    ''' widened back to Integer.
    ''' </summary>
    Private button_SelectColor As Color = System.Drawing.Color.FromArgb(CType(CType(143, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(141, Byte), Integer))
    Private button_XPColorA As Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(231, Byte), Integer))
    Private button_XPColorB As Color = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(197, Byte), Integer))

    ''' <summary>
    ''' isSearchTrans picks the mode. transID and comID identify the transaction only when
    ''' isSearchTrans is False.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal isSearchTrans As Boolean, ByVal transID As Integer, ByVal comID As Integer, ByVal tableName As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        clsVariable = clsGlobalVariable
        _IsSearchCompleteTransaction = isSearchTrans

        ' This must run after _IsSearchCompleteTransaction is set above, so the control setup can
        ' depend on the mode.
        SetControlPropertyInForm()

        ' The form is resized before the controls are adjusted, so the adjustment works from the
        ' scaled form.
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))

        InitialFormAndColumnInListviewByShopProperty()

        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)

        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.pnlSearchCompleteTransactionHeader)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbDisplayOrderDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbDisplaySpaOrderDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbDisplayOrderHistory)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbSearchCompleteTransaction)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbTransactionDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbViewSummaryOrder)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbSearchCompleteTransactionDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbSearchTransactionResult)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbSearchTransactionCriteria)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbDisplayTransactionDetail)

        ' Column headers are not controls, so each list view's column widths are scaled in a
        ' separate call.
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwSearchTransactionResult)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwShowBillDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwShowPayDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwDisplayOrderDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwDisplaySpaOrderDetail)

        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwOrderHistory)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwPrintTransactionHistory)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(Me.lvwViewSummaryOrder)

        _transactionID = transID
        _computerID = comID
        _tableName = tableName


        If Not _IsSearchCompleteTransaction Then
            ' This lookup runs only in single-transaction mode and uses the report database
            ' connection.
            Dim dtTransactionDetail As DataTable = POSManageTransaction.GetTransactionDetail(clsVariable.reportDBUtil, clsVariable.reportConn, transID, comID, True)
            ' No row means the transaction was not found here, so it is treated as not open at the
            ' front table.
            If dtTransactionDetail.Rows.Count = 0 Then
                _FromFrontTable = False 'บิลนี้ไม่ได้เกิดที่หน้าร้าน
            Else
                ' Only the first row is checked. For example, status 11 or 2 gives False, while
                ' status 1 falls to Case Else and gives True.
                Select Case dtTransactionDetail.Rows(0)("TransactionStatusID")
                    Case 2 'บิลถูกยกเลิก
                        _FromFrontTable = False 'บิลนี้ไม่ได้เกิดที่หน้าร้าน
                    Case 11 'บิลจ่ายแล้ว
                        _FromFrontTable = False 'บิลนี้ไม่ได้เกิดที่หน้าร้าน
                    Case Else
                        _FromFrontTable = True 'บิลที่เกิดที่หน้าร้าน
                End Select
            End If
        Else
            _FromFrontTable = False
        End If
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit Dispose. The base class is always
        ' called so the form's own handle is freed.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls with Handles clauses.
    ''' </summary>
    Friend WithEvents lvwDisplayOrderDetail As System.Windows.Forms.ListView
    Friend WithEvents chdOrder As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdProductName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdProductAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents xcmdClose As MyXPButton.MyXPButton
    Friend WithEvents lblTableName As System.Windows.Forms.Label
    Friend WithEvents lblOpenTime As System.Windows.Forms.Label
    Friend WithEvents txtTableName As System.Windows.Forms.TextBox
    Friend WithEvents chdPricePerUnit As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdInsertStaff As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdInsertDateTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdOrderComment As System.Windows.Forms.ColumnHeader
End Class
