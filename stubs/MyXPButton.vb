' Stand-in for the maker's MyXPButton library (a styled WinForms button).
Namespace MyXPButton
    Public Class MyXPButton
        Inherits Button
    End Class
End Namespace
