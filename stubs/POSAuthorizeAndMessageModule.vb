' Stands for POSAuthorizeAndMessageModule.dll, the POS message boxes (not to be had).
Namespace POSAuthorizeAndMessageModule
    Public Module POSFrontAuthorizeAndMessage
        Public Function MessageDialog(ByVal text As String, ByVal caption As String, ByVal icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(text, caption, MessageBoxButtons.OK, icon)
        End Function
    End Module
End Namespace
