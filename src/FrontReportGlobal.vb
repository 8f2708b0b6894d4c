''' <summary>
''' Holds integer codes and a report-type enum shared by the front reports. The stock-view,
''' print-line-type and view-report codes are plain constants. PrintReportType numbers its members 0
''' to 9 in the order they are declared.
''' </summary>
Module FrontReportGlobal

    Friend Const VIEWSTOCKINSALE_BYMONTHLYSTOCK As Integer = 0
    Friend Const VIEWSTOCKINSALE_BYWEEKLYSTOCK As Integer = 1
    Friend Const VIEWSTOCKINSALE_BYDAILYSTOCK As Integer = 2
    Friend Const VIEWSTOCKINSALE_BYMAERIALDEPTVIEWSTOCKREPORT As Integer = 3
    Friend Const VIEWSTOCKINSALE_BYMAERIALDOROSETTING As Integer = 4

    Friend Const VARIABLE_SHOP_RECORDPRINTNO As Integer = 22

    Friend Const PRINTLINETYPE_PRINTLEFT As Integer = 0, PRINTLINETYPE_PRINTRIGHT As Integer = 1, PRINTLINETYPE_PRINTCENTER As Integer = 2
    Friend Const PRINTLINETYPE_PRINTLEFTRIGHT As Integer = 3, PRINTLINETYPE_PRINT3COLUMN As Integer = 4, PRINTLINETYPE_BLANKLINE As Integer = 5, PRINTLINETYPE_ACROSSPAGE As Integer = 6

    Friend Const AFTERENDDAY_OBVEDOR As Integer = 2

    Friend Const TIMERANGESETTING_SALEREPORT As Integer = 1

    ''' <summary>
    ''' These are the only two values ReportFormForDisplay can return.
    ''' </summary>
    Friend Const VIEWREPORT_DEFAULT As Integer = 0
    Friend Const VIEWREPORT_FENMENIX As Integer = 8

    Public Enum PrintReportType
        HistoryOfOrder
        StockInSale
        NumberOfReprintBill
        OrderBookRecord
        ReturnProduct
        SaleByProduct
        PaymentNoteList
        TimeRangeSaleReport
        ProductFromDeposit
        SaleXZReport
    End Enum

End Module
