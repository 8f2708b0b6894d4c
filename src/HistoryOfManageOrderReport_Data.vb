''' <summary>
''' One move or change record for the order-history report. It pairs source and destination
''' transaction, computer and table with the function, staff, amounts, references and note. Dates
''' are kept both as text and as a Date.
''' </summary>
Class HistoryOfManageOrderReport_Data
    Public FromTransactionID As Integer, FromComputerID As Integer, FromTableName As String
    Public ToTransactionID As Integer, ToComputerID As Integer, ToTableName As String

    Public FrontFunctionID As Integer, OperationCode As String
    Public MoveStaffCode As String, MoveStaffFirstName As String, MoveStaffLastName As String
    Public MoveDateTime As String
    Public ProductName As String, MoveAmount As Decimal, AfterAmount As Decimal, ToTransactionOriginalAmount As Decimal, PricePerUnit As Decimal
    Public OrderDateTime As String, DiffSecond As Integer
    Public MoveFromRef As String, MoveFromPayType As String, MoveToRef As String, MoveToPayType As String
    Public MoveDate As Date
    Public HistoryNote As String
End Class
