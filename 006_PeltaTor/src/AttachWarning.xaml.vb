''' <summary>
''' 添付ファイルを開く前の警告
''' </summary>
Public Class AttachWarning

    ''' <summary>添付ファイル名</summary>
    Public Property File() As String
        Get
            ' The file name is kept only in the label, so reading this property returns whatever
            ' the label currently shows.
            Return CType(lblFile.Content, String)
        End Get
        Set(value As String)
            lblFile.Content = value
        End Set
    End Property

    ''' <summary>保存先の添付ファイルパス</summary>
    Public Property FilePath() As String = String.Empty

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' FilePath must be set by the caller before the dialog is shown; it starts empty.
    ''' </summary>
    Private Sub btnOpen_Click(sender As Object, e As RoutedEventArgs) Handles btnOpen.Click
        Try
            ' 関連付けられたアプリケーションで開く
            Diagnostics.Process.Start(FilePath)
        Catch ex As Exception
            ' On failure the error is shown and Return skips Close, so the window stays open for
            ' Cancel or another try.
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End Try
        ' The window closes only after the file has been handed to its application.
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub AttachWarning_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        ' Scaling runs once the window has its native handle.
        CommonClass.WindowScale(Me)
    End Sub
End Class
