''' <summary>
''' Running the application with no arguments must show only a 起動エラー box and leave no form open.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub DirectStartOnlyRefuses()
        Using boxes As New MessageBoxAnswers()
            Dim app As New DMWire.My.MyApplication()
            app.Run(New String() {})

            Assert.Equal(New String() {"起動エラー"}, boxes.Captions)
            Assert.Equal(0, Application.OpenForms.Count)
        End Using
    End Sub
End Class
