' Stand-in for the maker's POSMySQL library (database access helper).
Namespace POSMySQL.POSControl
    Public Class CDBUtil
    End Class
End Namespace
