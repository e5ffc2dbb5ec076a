' Stops the application from running when it is launched directly: the Startup handler cancels
' start-up and shows a warning through MessageBoxCust.
Imports Gslsn08.Win.Forms

Namespace My

    ' MyApplication の開始イベント、終了イベント、シャットダウン イベントなどのアプリケーション レベルのイベントに関する
    ' イベントを処理できます。
    Partial Friend Class MyApplication
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            e.Cancel = True
            MessageBoxCust.Show("メインのプログラムからのみ起動可能です。", "起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Sub
    End Class

End Namespace
