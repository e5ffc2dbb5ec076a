' Stand-in for the maker's Gslsn08 library (not served by any registry): the base form of its dialogs.
Namespace Win.Forms

    ''' <summary>
    ''' A Form whose resize limits come from FormMinimumSize and FormMaximumSize. FormMinWidth or
    ''' FormMaxWidth set to True puts the form's own width in place of that limit's width.
    ''' </summary>
    Public Class Form_Cust
        Inherits Form

        Public Property FormMaximumSize As Size
        Public Property FormMaxWidth As Boolean
        Public Property FormMinimumSize As Size
        Public Property FormMinWidth As Boolean

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MinimumSize = New Size(If(FormMinWidth, Width, FormMinimumSize.Width), FormMinimumSize.Height)
            MaximumSize = New Size(If(FormMaxWidth, Width, FormMaximumSize.Width), FormMaximumSize.Height)
            MyBase.OnLoad(e)
        End Sub
    End Class

End Namespace
