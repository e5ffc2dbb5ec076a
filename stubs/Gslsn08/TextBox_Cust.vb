' Stand-in for the maker's Gslsn08 library (not served by any registry): its text box, a plain TextBox here.
Namespace Win.Forms

    Public Class TextBox_Cust
        Inherits TextBox
    End Class

End Namespace
