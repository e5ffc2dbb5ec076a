' Stand-in for the maker's Gslsn08 library (not served by any registry): its message box, handing on to MessageBox.Show.
Namespace Win.Forms

    Public Class MessageBoxCust

        Public Shared Function Show(ByVal text As String, ByVal caption As String) As DialogResult
            Return MessageBox.Show(text, caption)
        End Function

        Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, _
                                    ByVal icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function

        Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, _
                                    ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon, defaultButton)
        End Function
    End Class

End Namespace
