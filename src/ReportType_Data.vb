''' <summary>
''' Holds report rows as plain objects with no behavior. Each class below only stores what a caller
''' assigns and hands it back, so any formatting, sign handling or totalling happens in the code
''' that fills or reads them.
''' </summary>
Public Class TotalFood_Data
    Private _foodName As String
    ''' <summary>
    ''' Decimal keeps amounts exact. An instance whose properties are never assigned reads back 0
    ''' here and Nothing for the name.
    ''' </summary>
    Private _foodAmount As Decimal

	Public Property FoodName() As String
		Get
			Return _foodName
		End Get
		Set(ByVal Value As String)
			_foodName = Value
		End Set
	End Property

    Public Property FoodAmount() As Decimal
        Get
            Return _foodAmount
        End Get
        Set(ByVal Value As Decimal)
            _foodAmount = Value
        End Set
    End Property

End Class

''' <summary>
''' Same pattern as TotalFood_Data with a member number added. MemberNo is a String, so leading
''' zeros or letters in a number are kept as given.
''' </summary>
Public Class TotalMember_Data
    Private _memberNo As String
    Private _memberName As String
    Private _memberAmount As Decimal

    Public Property MemberName() As String
        Get
            Return _memberName
        End Get
        Set(ByVal Value As String)
            _memberName = Value
        End Set
    End Property

    Public Property MemberAmount() As Decimal
        Get
            Return _memberAmount
        End Get
        Set(ByVal Value As Decimal)
            _memberAmount = Value
        End Set
    End Property

    Public Property MemberNo() As String
        Get
            Return _memberNo
        End Get
        Set(ByVal Value As String)
            _memberNo = Value
        End Set
    End Property

End Class


''' <summary>
''' Row shape for a report keyed by table: each instance holds one food line with its table name and
''' two word keys, passed through unchanged.
''' </summary>
Public Class OrderBookRecordReport_Data
    Private _tableName As String
    Private _foodWordKey1 As String
    Private _foodWordKey2 As String
    Private _foodName As String
    ''' <summary>
    ''' Like the other amount fields, this stays 0 until set, so a row built without an amount still
    ''' reads and formats as zero.
    ''' </summary>
    Private _foodAmount As Decimal

    Public Property TableName() As String
        Get
            Return _tableName
        End Get
        Set(ByVal Value As String)
            _tableName = Value
        End Set
    End Property

    Public Property FoodWordKey1() As String
        Get
            Return _foodWordKey1
        End Get
        Set(ByVal Value As String)
            _foodWordKey1 = Value
        End Set
    End Property

    Public Property FoodWordKey2() As String
        Get
            Return _foodWordKey2
        End Get
        Set(ByVal Value As String)
            _foodWordKey2 = Value
        End Set
    End Property

    Public Property FoodName() As String
        Get
            Return _foodName
        End Get
        Set(ByVal Value As String)
            _foodName = Value
        End Set
    End Property

    Public Property FoodAmount() As Decimal
        Get
            Return _foodAmount
        End Get
        Set(ByVal Value As Decimal)
            _foodAmount = Value
        End Set
    End Property
End Class
