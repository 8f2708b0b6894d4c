''' <summary>
''' Defines plain record types used to build the front reports. The stock records describe material
''' group, department and material with amounts held as strings. The print, order-book and return
''' records keep receipt or product data together with the transaction and computer ids. The
''' sale-by-product, time-range, payment-note and deposit records each hold left, center and right
''' text plus a line-type value from their own nested enum. The staff-working record groups staff
''' names, work date and times, and shop details.
''' </summary>
Class SaleStockReport_Data
    Public MaterialGroupID As Integer, MaterialGroupCode As String, MaterialGroupName As String
    Public MaterialGroupType As Integer
    Public MaterialDeptID As Integer
    Public MaterialDeptCode As String, MaterialDeptName As String
    Public MaterialID As Integer, MaterialCode As String, materialName As String

    ''' <summary>
    ''' The balances and sale amount are strings, so they hold text that has already been formatted.
    ''' </summary>
    Public PreviousBalance As String, SaleAmount As String, AfterBalance As String
End Class
''' <summary>
''' Has the same material hierarchy fields as SaleStockReport_Data, plus a document type name, an
''' amount and a unit.
''' </summary>
Class SummaryStockReport_Data
    Public MaterialGroupID As Integer, MaterialGroupCode As String, MaterialGroupName As String
    Public MaterialGroupType As Integer
    Public MaterialDeptID As Integer
    Public MaterialDeptCode As String, MaterialDeptName As String
    Public MaterialID As Integer, MaterialCode As String, materialName As String

    Public DocumentTypeName As String
    Public Amount As String
    Public UnitName As String

    ''' <summary>
    ''' Values run 0 for group, 1 for department and 2 for material, in the order declared.
    ''' </summary>
    Public Enum GroupSummaryStockBy
        MaterialGroup
        MaterialDept
        Material
    End Enum
End Class

''' <summary>
''' One print record, giving the receipt, the time, the staff member who printed it and the total
''' number of prints.
''' </summary>
Class PrintDetailReport_Data
    Public ReceiptNo As String
    Public PrintDateTime As Date

    Public FrontFunctionID As Integer

    Public PrintStaffID As Integer
    Public PrintStaffCode As String, PrintStaffFirstName As String, PrintStaffLastName As String

    Public TotalNoOfPrint As Integer

    Public OperationCode As String

    ''' <summary>
    ''' These are the short operation codes for printing bill details, receipts and reprinted bills.
    ''' </summary>
    Public Const FUNCTIONCODE_PRINTBILLDETAIL As String = "PB", FUNCTIONCODE_PRINTRECEIPT As String = "PR", FUNCTIONCODE_REPRINTBILL As String = "RPR"
End Class
Class OrderBookRecordReport_Data
    Public TableName As String, ReceiptNo As String, NoOfOrderBookRecord As Integer, OrderBookRecordDetail As String
    Public TransactionID As Integer, ComputerID As Integer
End Class
Class ReturnProductByTransactionReport_Data
    Public TableName As String, ReceiptNo As String
    Public ProductName As String, ReturnAmount As Decimal
    Public TransactionID As Integer, ComputerID As Integer
End Class
Class ReturnProductBySummaryProductReport_Data
    Public ProductID As String
    Public ProductName As String, ReturnAmount As Decimal
    ''' <summary>
    ''' This flag marks a row as a group or department entry rather than a single product.
    ''' </summary>
    Public IsGroupOrDept As Boolean
End Class
''' <summary>
''' Each instance is one report line with three text columns. LineType sorts it into data, headers,
''' subtotals, summaries or spacing.
''' </summary>
Public Class SaleByProductReport_Data
    Public LeftColumn As String, CenterColumn As String, RightColumn As String, LineType As SaleByProductLineType

    Public Enum SaleByProductLineType
        LineType_Data
        LineType_NewStockOnlyPayType
        LineType_NewGroup
        LineType_NewDept
        LineType_GroupSummary
        LineType_DeptSummary
        LineType_Summary
        LineType_AllStockOnlyPayTypeSummary
        LineType_BlankLine
        LineType_Line
        LineType_DoubleLine
        LineType_Title
        LineType_Header
        LineType_SubTotal
    End Enum
End Class
''' <summary>
''' Each instance is one time-range report line. The enum covers time-range rows, sale totals,
''' per-bill and per-customer averages, and separator lines.
''' </summary>
Class TimeRangeSaleReport_Data
    Public LeftColumn As String, CenterColumn As String, RightColumn As String, LineType As TimeRangeSaleLineType
    Public Enum TimeRangeSaleLineType
        LineType_TimeRange
        LineType_SaleSummary
        LineType_AveragePerBill
        LineType_AveragePerCustomer
        LineType_BlankLine
        LineType_Line
        LineType_DoubleLine
        LineType_TotalLine
    End Enum
End Class
''' <summary>
''' Staff names use the sz prefix. The start and end times are separate Date values alongside the
''' work date.
''' </summary>
Public Class Data_StaffWorking
    Public szStaffCode As String
    Public szStaffFirstName As String
    Public szStaffLastName As String

    Public WorkingDate As Date
    Public StartTime As Date
    Public EndTime As Date

    Public ShopID As Integer
    Public ShopCode As String
    Public ShopName As String

End Class
''' <summary>
''' Each instance is one payment-note report line, holding three text columns and a line type.
''' </summary>
Class ListPaymentNoteReport_Data
    Public LeftColumn As String, CenterColumn As String, RightColumn As String, LineType As PaymentNoteLineType
    Public Enum PaymentNoteLineType
        LineType_Data
        LineType_NewPayment
        LineType_Summary
        LineType_BlankLine
        LineType_Line
    End Enum

End Class
''' <summary>
''' Each instance is one deposit report line. The enum marks date, transaction, group and department
''' breaks as well as data and spacing rows.
''' </summary>
Class ProductFromDepositTransaction_Data
    Public LeftColumn As String, CenterColumn As String, RightColumn As String, LineType As ProductDepositLineType
    Public Enum ProductDepositLineType
        LineType_Data
        LineType_NewDate
        LineType_NewDepositTransaction
        LineType_DepositTransaction
        LineType_NewGroup
        LineType_NewDept
        LineType_BlankLine
        LineType_Line
        LineType_Header
    End Enum
End Class
