''' <summary>
''' A window where a mail body is typed in. Execute stores the text in Body and closes. Cancel
''' closes with Body still empty, which the calling dialog treats as no entry.
''' </summary>
Public Class SetteiSiwakeDetailMailText
    Private _body As String = String.Empty

    Sub New()
        InitializeComponent()
    End Sub

    ReadOnly Property Body As String
        Get
            Return _body
        End Get
    End Property

    Private Sub btnExecute_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnExecute.Click
        ' An empty text box gives the same empty Body as Cancel.
        _body = txtBody.Text
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub SetteiSiwakeDetailMailText_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
End Class
