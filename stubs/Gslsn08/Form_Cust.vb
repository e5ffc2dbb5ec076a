' Stand-in for the maker's Gslsn08 library (not served by any registry): the base form of its dialogs.
Namespace Win.Forms

    ''' <summary>
    ''' A Form whose resize limits are given per axis. A width or height flag set to True keeps
    ''' that axis at the form's own size; the other axis is limited by FormMinimumSize and
    ''' FormMaximumSize.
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
