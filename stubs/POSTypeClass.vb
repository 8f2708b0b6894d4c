' Stand-in for the maker's POSTypeClass library (shared types of the POS).
Namespace POSTypeClass
    Public Class PrintReceiptOrder_Data
    End Class
    Public Class Data_StaffDetail
    End Class
    Public Class Data_DisplayOrderSummary
    End Class
    Public Enum CalculateDiscountProductBy
        CalculateByUnit
    End Enum
End Namespace
