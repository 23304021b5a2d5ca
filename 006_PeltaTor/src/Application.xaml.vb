''' <summary>
''' Shows the full text of any exception that escapes a dispatcher handler in a message box; because
''' e.Handled is left false, WPF's default handling still follows once the box is closed.
''' </summary>
Class Application

    ' アプリケーションレベルのイベントを処理するには、次のイベントを処理します。
    '   Application.Startup: アプリケーションが起動すると発生します
    '   Application.Exit: アプリケーションがシャットダウンすると発生します
    '   Application.DispatcherUnhandledException: ハンドルされていない例外が発生したときに発生します

    Private Sub Application_DispatcherUnhandledException(ByVal sender As System.Object, ByVal e As System.Windows.Threading.DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException
        System.Windows.MessageBox.Show(e.Exception.ToString)
    End Sub

End Class
