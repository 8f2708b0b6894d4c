' Stand-in for the maker's POSAuthorizeAndMessageModule library (the POS's message boxes).
' POSFrontAuthorizeAndMessage shows its messages with MessageBox.
Namespace POSAuthorizeAndMessageModule

    Public NotInheritable Class POSFrontAuthorizeAndMessage

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Shows a message with an OK button and the given icon.
        ''' </summary>
        Public Shared Sub MessageDialog(ByVal message As String, ByVal caption As String, ByVal icon As MessageBoxIcon)
            MessageBox.Show(message, caption, MessageBoxButtons.OK, icon)
        End Sub

        ''' <summary>
        ''' Asks a Yes/No question; returns DialogResult.Yes or DialogResult.No.
        ''' </summary>
        Public Shared Function ConfirmDialog(ByVal message As String, ByVal caption As String) As DialogResult
            Return MessageBox.Show(message, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        End Function
    End Class
End Namespace
