Imports POSTypeClass.ReportTextBuilder

''' <summary>
''' One product line in a deposit report: its identity, set type and total amount, plus its comment
''' lines and the flex products linked to it in ProductInLink.
''' </summary>
Class Data_ProductInDepositReport
    Public ProductID As Integer
    Public ProductCode As String
    Public ProductName As String
    Public ProductSetType As Integer
    Public TotalAmount As Decimal
    ''' <summary>
    ''' Both lists are created with each record, so they start empty rather than Nothing and callers
    ''' can add at once; the helpers never fill them.
    ''' </summary>
    Public CommentList As New List(Of Data_CommentProductInDepositReport)
    Public ProductInLink As New List(Of Data_ProductInFlexInDepositReport)

    ''' <summary>
    ''' Copies each argument into a fresh instance, with amount stored as TotalAmount; nothing is
    ''' validated, so Nothing strings, zero or negative amounts pass through unchanged.
    ''' </summary>
    Public Shared Function NewProductInDeposit(ByVal productID As Integer, ByVal productCode As String, ByVal productName As String, ByVal productSetType As Integer, ByVal amount As Decimal) As Data_ProductInDepositReport
        Dim newProduct As New Data_ProductInDepositReport

        newProduct.ProductID = productID
        newProduct.ProductCode = productCode
        newProduct.ProductName = productName
        newProduct.ProductSetType = productSetType
        newProduct.TotalAmount = amount

        Return newProduct

    End Function


End Class

''' <summary>
''' Record for a flex product linked under a parent product's ProductInLink, with no set type of its
''' own.
''' </summary>
Class Data_ProductInFlexInDepositReport
    Public ProductID As Integer
    Public ProductCode As String
    Public ProductName As String
    ''' <summary>
    ''' Each instance gets its own empty list, separate from the parent product's CommentList.
    ''' </summary>
    Public CommentList As New List(Of Data_CommentProductInDepositReport)
    Public TotalAmount As Decimal
    ''' <summary>
    ''' Same field-by-field copy as the parent factory minus the set type; amount again lands in
    ''' TotalAmount unchecked.
    ''' </summary>
    Public Shared Function NewProductInDeposit(ByVal productID As Integer, ByVal productCode As String, ByVal productName As String, ByVal amount As Decimal) As Data_ProductInFlexInDepositReport
        Dim newProduct As New Data_ProductInFlexInDepositReport

        newProduct.ProductID = productID
        newProduct.ProductCode = productCode
        newProduct.ProductName = productName
        newProduct.TotalAmount = amount

        Return newProduct

    End Function
End Class

''' <summary>
''' One comment line, the element type of both CommentList fields, carrying its name, price total
''' and amount.
''' </summary>
Class Data_CommentProductInDepositReport
    Public CommentName As String
    Public TotalPrice As Decimal
    Public Amount As Decimal

    ''' <summary>
    ''' TotalPrice and Amount are stored as given; neither is derived from the other.
    ''' </summary>
    Public Shared Function NewCommentProductInDeposit(ByVal commentName As String, ByVal totalPrice As Decimal, ByVal amount As Decimal) As Data_CommentProductInDepositReport
        Dim newCommentProduct As New Data_CommentProductInDepositReport

        newCommentProduct.CommentName = commentName
        newCommentProduct.TotalPrice = totalPrice
        newCommentProduct.Amount = amount

        Return newCommentProduct
    End Function
End Class
