''' <summary>
''' Answers the message boxes that the code under test shows: a Windows Forms timer finds Mono's
''' message box form among the open forms, notes its caption and sets its DialogResult.
''' </summary>
Friend Class MessageBoxAnswers
    Implements IDisposable

    Public ReadOnly Captions As New List(Of String)
    Private ReadOnly _answers As Queue(Of DialogResult)
    Private WithEvents _timer As New Timer With {.Interval = 20}

    ''' <summary>Each box takes the next answer; OK once they run out.</summary>
    Public Sub New(ByVal ParamArray answers() As DialogResult)
        _answers = New Queue(Of DialogResult)(answers)
        _timer.Start()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        For Each box As Form In Application.OpenForms
            If box.GetType().Name = "MessageBoxForm" AndAlso box.DialogResult = DialogResult.None Then
                Captions.Add(box.Text)
                box.DialogResult = If(_answers.Count > 0, _answers.Dequeue(), DialogResult.OK)
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class
