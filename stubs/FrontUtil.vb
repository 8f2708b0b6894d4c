' Stand-in for the maker's FrontUtil library: the front POS program's globals (clsUtilData), which
' the host program sets before it calls the report module, and the language-text lookup
' (POSLanguageFunction). Only the members that POSFrontReport uses are here; each global starts
' with a working default.
Namespace FrontUtil

    ''' <summary>
    ''' Settings of one Windows receipt printer.
    ''' </summary>
    Public Class ReceiptPrinterData
        Public PrinterName As String = ""
        ''' <summary>Printable width in millimetres.</summary>
        Public PaperWidth As Single = 68
        ''' <summary>Left margin in millimetres.</summary>
        Public MarginLeft As Single = 0
    End Class

    ''' <summary>
    ''' The front program's globals. A Module, so files that import only FrontUtil reach them
    ''' without the type name.
    ''' </summary>
    Public Module clsUtilData

        ' This computer, shop and business day.
        Public POSComputerID As Integer = 1
        Public POSShopID As Integer = 1
        Public POSCurrentDate As Date = Date.Today
        Public POSStaffData As New POSTypeClass.Data_StaffDetail
        Public POSCurrentInterface As POSTypeClass.ShopType = POSTypeClass.ShopType.ShopTypeRestaurant
        Public POSMainSystemCompany As POSTypeClass.MainSystemForCompany = POSTypeClass.MainSystemForCompany.General

        ' Formats (VB Format / Date.ToString patterns) and the culture used to show dates.
        Public StringFormat_Date As String = "dd/MM/yyyy"
        Public StringFormat_Time As String = "HH:mm"
        Public StringFormat_DateTime As String = "dd/MM/yyyy HH:mm"
        Public StringFormat_Amount As String = "#,##0.00"
        Public StringFormat_Price As String = "#,##0.00"
        Public StringFormat_Percent As String = "#,##0.##"
        Public StringFormat_PrintReceiptDate As String = "dd/MM/yyyy"
        Public StringFormat_PrintReceiptDateTime As String = "dd/MM/yyyy HH:mm:ss"
        Public CurrentCultureString As String = "en-US"

        ''' <summary>
        ''' The ProgramPropertyValue rows (PropertyID, PropertyValue, PropertyTextValue) the host
        ''' loads; ProgramPropertyFunction reads them.
        ''' </summary>
        Public POSProgramPropertyList As DataTable = NewProgramPropertyTable()

        ' Rows of the shop, computer and main-property tables, read by column name. The host puts
        ' its own rows here; the defaults hold the columns the reports read.
        Public POSShopProperty As DataRow = NewPropertyRow( _
            New String() {"OpenHour", "CloseHour", "HasCheckerSystem", "PrintVATInReceipt", "DisplayReceiptVATableType"}, _
            New Object() {DBNull.Value, DBNull.Value, 0, 0, 0})
        Public POSComputerProperty As DataRow = NewPropertyRow( _
            New String() {"RegistrationNumber", "RecordInOrderBook", "PrintBillDetail", "RePrintBillOption"}, _
            New Object() {DBNull.Value, 0, 1, 1})
        Public POSMainProperty As DataRow = NewPropertyRow( _
            New String() {"FrontSystemType"}, _
            New Object() {0})

        ' Field lists of tables whose optional columns the SQL checks (SHOW FIELDS results, or
        ' tables whose columns are the table's columns).
        Public dtOrderTransactionField As New DataTable
        Public dtHistoryOfChangeDetailField As New DataTable
        Public dtHistoryOfMoveOrderDetailField As New DataTable
        Public dtHistoryOfMoveTableField As New DataTable

        ' Front program options.
        Public POSResetReceiptType As Integer = 0
        Public POSHas2ReceiptAccount As Boolean = False
        Public POSExportMemberTextFileWhenFinishPayment As Integer = 0
        Public POSAssignSeatWhenOrder As Boolean = False
        Public POSDisplayPriceAtProductSetParent As Boolean = False

        ' Printing.
        Public POSPrintReceiptFromOPOS As Boolean = False
        Public OPOSReceiptPrinter As COPTRLib.OPOSPOSPrinterClass = Nothing
        Public OPOSPrinterCodePage As Integer = 874
        ''' <summary>Nothing when no Windows receipt printer is set up.</summary>
        Public POSReceiptPrinter As ReceiptPrinterData = Nothing
        Public POSCustomReceiptPrinter As ReceiptPrinterData = Nothing
        ''' <summary>Greater than 0 selects POSCustomReceiptPrinter.</summary>
        Public POSPrintFunction As Integer = 0
        ''' <summary>Report font on a Windows printer; made on first use (9 pt sans serif).</summary>
        Public Property POSReceiptProductAndPaymentFont As Font
            Get
                If _receiptProductAndPaymentFont Is Nothing Then
                    _receiptProductAndPaymentFont = New Font(FontFamily.GenericSansSerif, 9)
                End If
                Return _receiptProductAndPaymentFont
            End Get
            Set(ByVal value As Font)
                _receiptProductAndPaymentFont = value
            End Set
        End Property
        Private _receiptProductAndPaymentFont As Font
        ''' <summary>Nothing makes detail lines use the report font.</summary>
        Public POSReceiptDetailFont As Font = Nothing
        ''' <summary>Extra space (millimetres) added below each printed line.</summary>
        Public POSReceiptNextNoLine As Single = 0

        ''' <summary>
        ''' Language of product names: 0 reads ProductName, n reads ProductName{n}. Language 1 is
        ''' the default language, whose names are in ProductName.
        ''' </summary>
        Public Function GetCurrentLangIDForProductName() As Integer
            Return LangIDForNameColumn()
        End Function

        Public Function GetCurrentLangIDForProductGroupName() As Integer
            Return LangIDForNameColumn()
        End Function

        Public Function GetCurrentLangIDForProductDeptName() As Integer
            Return LangIDForNameColumn()
        End Function

        ''' <summary>
        ''' Appends a dated entry (title, then detail) to Log\FrontReport_yyyyMMdd.log beside the
        ''' program. A log that cannot be written is skipped, so logging never throws.
        ''' </summary>
        Public Sub WriteDataToLogFile(ByVal title As String, ByVal detail As String)
            Try
                Dim logFolder As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log")
                System.IO.Directory.CreateDirectory(logFolder)
                Dim logFile As String = System.IO.Path.Combine(logFolder, "FrontReport_" & Date.Now.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & ".log")
                Dim entry As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & _
                                      " " & title & Environment.NewLine & detail & Environment.NewLine
                System.IO.File.AppendAllText(logFile, entry, System.Text.Encoding.UTF8)
            Catch ex As Exception
            End Try
        End Sub

        Private Function LangIDForNameColumn() As Integer
            If POSLanguageFunction.POSLangID > 1 Then
                Return POSLanguageFunction.POSLangID
            End If
            Return 0
        End Function

        Private Function NewProgramPropertyTable() As DataTable
            Dim propertyTable As New DataTable("ProgramPropertyValue")
            propertyTable.Columns.Add("PropertyID", GetType(Integer))
            propertyTable.Columns.Add("PropertyValue", GetType(Integer))
            propertyTable.Columns.Add("PropertyTextValue", GetType(String))
            Return propertyTable
        End Function

        Private Function NewPropertyRow(ByVal columnNames() As String, ByVal values() As Object) As DataRow
            Dim propertyTable As New DataTable
            For i As Integer = 0 To columnNames.Length - 1
                propertyTable.Columns.Add(columnNames(i), GetType(Object))
            Next
            Dim propertyRow As DataRow = propertyTable.NewRow()
            For i As Integer = 0 To columnNames.Length - 1
                propertyRow(i) = values(i)
            Next
            propertyTable.Rows.Add(propertyRow)
            Return propertyRow
        End Function
    End Module

    ''' <summary>
    ''' Language pages of GetLanguageText (a page is the set of texts of one report).
    ''' </summary>
    Public Enum POSLanguageType
        Language_ProductSaleReport = 42
        Language_DepositReport = 59
    End Enum

    Public Class POSLanguageFunction
        ''' <summary>
        ''' Current language: 1 is the default language, 2 Thai.
        ''' </summary>
        Public Shared POSLangID As Integer = 1

        ''' <summary>
        ''' Language pages named after the class that uses them. A class of constants rather than an
        ''' Enum: a file that imports it would otherwise also import System.Enum.Format and lose VB's
        ''' Format.
        ''' </summary>
        Public NotInheritable Class PosLanguageTextEnum
            Public Const clsFrontReport As Integer = 39
        End Class

        ''' <summary>
        ''' Text number textID of language page pageID in the current language. No language data
        ''' ships with the report module, so this is the caller's default text.
        ''' </summary>
        Public Shared Function GetLanguageText(ByVal pageID As Integer, ByVal textID As Integer, ByVal defaultText As String) As String
            Return defaultText
        End Function
    End Class

End Namespace
