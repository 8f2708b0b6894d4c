' Stand-in for the maker's POSTypeClass library (shared types of the POS): the receipt/report line
' record the printing code reads, the staff and order-summary records, and the enums whose values
' the POSFrontReport code compares with database codes.
' Only the members that POSFrontReport uses are here.
Namespace POSTypeClass

    ''' <summary>
    ''' Names of the line-type codes (PrintReceiptOrder_Data.PrintLineType) that SaleXZReportModule
    ''' passes as the first argument of NewReceiptData: NoFeed a left-text line, the two centre
    ''' names a centred line, ThreeColumn three columns, BlankLine an empty line, Line a dotted rule.
    ''' </summary>
    Public Enum PrintReceiptOrderType
        PrintType_NoFeed = 1
        PrintType_BitmapCenterZoomDoubleTall = 3
        PrintType_CenterBitmapFontA = 3
        PrintType_BitmapFontThreeColumn = 4
        PrintType_BlankLine = 6
        PrintType_Line = 8
    End Enum

    ''' <summary>
    ''' The second argument of NewReceiptData. It is the same code as PrintReceiptOrder_Data.PrintFontType:
    ''' 1 prints in the bold title font and 5 (like any code without a font of its own) in the
    ''' report font.
    ''' </summary>
    Public Enum PrintReceiptOrderLeftSpace
        LeftSpace_1 = 1
        LeftSpace_5 = 5
    End Enum

    ''' <summary>
    ''' One line of a printed report. NewReceiptData(lineType, fontType, left, center, right ...) fills
    ''' it; clsPrintFrontReport reads LineType to pick the layout and FontType to pick the font.
    ''' </summary>
    Public Class PrintReceiptOrder_Data
        ''' <summary>
        ''' Layout codes. 1 left text, 2 right text, 3 centred text, 4 three columns (left, centre,
        ''' right), 5 left and right text, 6 blank line, 7 double line, 8 dotted line, 9 left text
        ''' that wraps across the page, 10 logo, 11 four columns (name, then left, centre, right).
        ''' </summary>
        Public Enum PrintLineType
            LineTypeLeft = 1
            LineTypeRight = 2
            LineTypeCenter = 3
            LineType3Column = 4
            LineTypeLeftRight = 5
            FeedPaper = 6
            LineDoubleDot = 7
            LineDotLine = 8
            DefaultAcrossPage = 9
            PrintBitmapLogo = 10
            LineType4Column = 11
        End Enum

        ''' <summary>
        ''' Font codes: 1 bold report font, 2 bold detail font. Any other code (callers use 4 and 5)
        ''' prints in the report font as it is.
        ''' </summary>
        Public Enum PrintFontType
            TitleFont = 1
            DetailFont = 2
        End Enum

        ''' <summary>
        ''' NewLine (0, the default): a three-column line prints and the row moves down one line.
        ''' Any other value (callers pass 1) lets the three-column helper wrap the left text and
        ''' return the next row itself.
        ''' </summary>
        Public Enum NewLineAfterPrintType
            NewLine = 0
        End Enum

        Public LineType As PrintLineType
        Public FontType As PrintFontType
        Public LeftText As String = ""
        Public CenterText As String = ""
        Public RightText As String = ""
        Public NameText As String = ""
        Public IsUnderLine As Boolean
        Public NoNewLineAfterPrint As NewLineAfterPrintType = NewLineAfterPrintType.NewLine
        ' The two Integer arguments of the 10-argument form; every caller passes 0 and the
        ' printing code does not read them.
        Public ExtraOption1 As Integer
        Public ExtraOption2 As Integer

        Public Shared Function NewReceiptData(ByVal lineType As Integer, ByVal fontType As Integer, ByVal leftText As String, _
                                              ByVal centerText As String, ByVal rightText As String) As PrintReceiptOrder_Data
            Return NewReceiptData(lineType, fontType, leftText, centerText, rightText, "", False, 0, 0, NewLineAfterPrintType.NewLine)
        End Function

        Public Shared Function NewReceiptData(ByVal lineType As Integer, ByVal fontType As Integer, ByVal leftText As String, _
                                              ByVal centerText As String, ByVal rightText As String, ByVal isUnderLine As Boolean) As PrintReceiptOrder_Data
            Return NewReceiptData(lineType, fontType, leftText, centerText, rightText, "", isUnderLine, 0, 0, NewLineAfterPrintType.NewLine)
        End Function

        Public Shared Function NewReceiptData(ByVal lineType As Integer, ByVal fontType As Integer, ByVal leftText As String, _
                                              ByVal centerText As String, ByVal rightText As String, ByVal nameText As String, _
                                              ByVal isUnderLine As Boolean) As PrintReceiptOrder_Data
            Return NewReceiptData(lineType, fontType, leftText, centerText, rightText, nameText, isUnderLine, 0, 0, NewLineAfterPrintType.NewLine)
        End Function

        Public Shared Function NewReceiptData(ByVal lineType As Integer, ByVal fontType As Integer, ByVal leftText As String, _
                                              ByVal centerText As String, ByVal rightText As String, ByVal nameText As String, _
                                              ByVal isUnderLine As Boolean, ByVal extraOption1 As Integer, ByVal extraOption2 As Integer, _
                                              ByVal noNewLineAfterPrint As Integer) As PrintReceiptOrder_Data
            Dim lineData As New PrintReceiptOrder_Data
            lineData.LineType = CType(lineType, PrintLineType)
            lineData.FontType = CType(fontType, PrintFontType)
            lineData.LeftText = If(leftText, "")
            lineData.CenterText = If(centerText, "")
            lineData.RightText = If(rightText, "")
            lineData.NameText = If(nameText, "")
            lineData.IsUnderLine = isUnderLine
            lineData.ExtraOption1 = extraOption1
            lineData.ExtraOption2 = extraOption2
            lineData.NoNewLineAfterPrint = CType(noNewLineAfterPrint, NewLineAfterPrintType)
            Return lineData
        End Function
    End Class

    ''' <summary>
    ''' The staff member using the POS; the host fills it.
    ''' </summary>
    Public Class Data_StaffDetail
        Public iStaffID As Integer
        Public szStaffCode As String = ""
        Public szStaffFirstName As String = ""
    End Class

    ''' <summary>
    ''' One line of the order summary shown by frmDisplayOrderDetail.
    ''' </summary>
    Public Class Data_DisplayOrderSummary
        Public szProductName As String = ""
        Public fAmount As Decimal
        Public fPricePerUnit As Decimal
        Public fTotalPrice As Decimal
        Public dOrderTime As Date
        Public iorderStatus As Integer
        Public iProductSetType As Integer

        Public Shared Function NewDisplayOrderSummary(ByVal productName As String, ByVal amount As Decimal, ByVal pricePerUnit As Decimal, _
                                                      ByVal totalPrice As Decimal, ByVal orderTime As Date, ByVal orderStatus As Integer, _
                                                      ByVal productSetType As Integer) As Data_DisplayOrderSummary
            Dim summary As New Data_DisplayOrderSummary
            summary.szProductName = If(productName, "")
            summary.fAmount = amount
            summary.fPricePerUnit = pricePerUnit
            summary.fTotalPrice = totalPrice
            summary.dOrderTime = orderTime
            summary.iorderStatus = orderStatus
            summary.iProductSetType = productSetType
            Return summary
        End Function
    End Class

    ''' <summary>
    ''' A time-range row of the report settings (frmSetTimeRangeForReport creates one).
    ''' </summary>
    Public Class Data_ReserveTimeTableDetail
    End Class

    ''' <summary>
    ''' Holds ModuleName (reached through Imports POSTypeClass.POSTypeClass).
    ''' </summary>
    Public Class POSTypeClass
        ''' <summary>
        ''' Language page of each module for GetLanguageText.
        ''' </summary>
        Public Enum ModuleName
            FRONTREPORT = 42
        End Enum
    End Class

    ''' <summary>
    ''' The shop's user interface. General, Restaurant and VIP are other names of ShopTypeOther,
    ''' ShopTypeRestaurant and ShopTypeSauna.
    ''' </summary>
    Public Enum ShopType
        ShopTypeRestaurant = 1
        ShopTypeOther = 2
        ShopTypeSauna = 3
        Restaurant = 1
        General = 2
        VIP = 3
    End Enum

    ''' <summary>
    ''' Which price the order detail shows, from OrderTransaction.CalculateProductFromMainPrice
    ''' (0, 1, 2). The names in each row are one value: 0 and 2 show Price, 1 shows RetailPrice.
    ''' </summary>
    Public Enum CalculateDiscountProductBy
        CalculateByUnit = 0
        DiscountPrice = 0
        Cost = 0
        CalculateByManagePrice = 1
        RetailPrice = 1
        CalculateByUnitForRestaurant = 2
        FinalProductprice = 2
        CostWithVat = 2
    End Enum

    ''' <summary>
    ''' OrderDetail.ProductSetType codes. Set parents are 1, 6 and 7 (the codes the SQL treats as
    ''' parents); their children carry negative codes.
    ''' </summary>
    Public Enum ProductSetTypeFunction
        FixProduct = 1
        ReturnSubProduct = 6
        Ordering = 7
        FreeProduct = -1
        OrderedFreeProduct = -2
        PromotionInSet = -3
        OrderedSubFreeProduct = -4
        ReturnSetProduct = -6
        OrderedSetDiscountProduct = -16
    End Enum

    ''' <summary>
    ''' OrderDetail.ProductSetType codes that the SQL leaves out of product lists: 14 is a comment
    ''' line, 15 and 16 are lines that are not products of their own.
    ''' </summary>
    Public Enum ProductSetType
        Comment = 14
        OtherProductSet = 15
        OtherOrderProduct = 16
    End Enum

    ''' <summary>
    ''' Product types; ProductSet is the ProductSetType code of a (fixed) set parent.
    ''' </summary>
    Public Enum EnumProductType
        ProductSet = 1
    End Enum

    ''' <summary>
    ''' PayDetail.PayTypeID of the built-in pay types.
    ''' </summary>
    Public Enum EnumPayType
        Cash = 1
        CreditCard = 2
        Cheque = 3
        Credit = 4
        Coupon = 5
        Prepaid = 6
        Smartcard = 7
        Redeem = 8
    End Enum

    ''' <summary>
    ''' OrderDetail.OrderStatusID of lines that are still sold (2 is void, 3 and 4 cancelled).
    ''' </summary>
    Public Enum OrderStatus
        OrderStatus_UnPaid = 1
        OrderStatus_Paid = 5
        OrderStatus_Deposit = 6
        OrderStatus_Served = 7
    End Enum

    ''' <summary>
    ''' OrderTransaction.TransactionStatusID of a paid sale bill (the sale reports send 2 for
    ''' sales and 11 for stock-only bills).
    ''' </summary>
    Public Enum OrderTransactionStatus
        Status_ClosingBilled = 2
    End Enum

    ''' <summary>
    ''' OrderTransactionOtherIncomeDetail.IncomeStatus of incomes that no longer count.
    ''' </summary>
    Public Enum IncomeStatus
        VoidOtherIncome = 2
        DeleteOtherIncome = 3
    End Enum

    ''' <summary>
    ''' Program property ids. ModifyPrinter is property 22, the same id as
    ''' ProgramPropertyFunction.ProgramPropertyNo.PrintNoValue.
    ''' </summary>
    Public Enum ProgramProperty
        ModifyPrinter = 22
    End Enum

    ''' <summary>
    ''' The company's main system (clsUtilData.POSMainSystemCompany). The report code also tests
    ''' the value 2 (sale-by-product grouped by department by default).
    ''' </summary>
    Public Enum MainSystemForCompany
        General = 0
    End Enum

    Public Class SystemConstantData
        ''' <summary>
        ''' Which stock table a stock report reads; the stock forms pass these numbers.
        ''' </summary>
        Public Enum eWhereDidTheTableComeFrom
            fromTableMonthlyStockMaterial = 0
            fromTableWeeklyStockMaterial = 1
            fromTableDailyStockMaterial = 2
            fromTableStockCountMaterial = 3
            fromTableTwentyDeptsItemForTelralixSetting = 4
        End Enum
    End Class

    ''' <summary>
    ''' Front-program codes that DisplayOrderSQL writes into its SQL. FunctionID values are the
    ''' FrontFunctionID values of the history tables; RepID values are report ids of
    ''' TimeRangeSettingForReport; SystemType is MainProperty FrontSystemType.
    ''' </summary>
    Public NotInheritable Class FrontUtility
        Public Enum FunctionID
            DeleteFoodAfterSubmitOrder = 1
            MoveProduct = 10
            MoveMenuFood = 13
            DeleteProductLinkBefore = 27
            DeleteProductLinkAfter = 28
        End Enum

        Public Enum SystemType
            OpenDayClosing = 0
            CloseDayClosing = 1
        End Enum

        Public Enum RepID
            TimeRangeSaleReport = 1
        End Enum
    End Class

End Namespace
