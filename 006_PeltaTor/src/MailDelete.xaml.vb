''' <summary>
''' メール削除（削除方法の選択）
''' </summary>
Public Class MailDelete

    ''' <summary>
    ''' The caller reads one of these from Result after the dialog closes; only a click on Delete
    ''' sets anything but Cancel.
    ''' </summary>
    Public Enum ResultKind As Integer
        Cancel
        DeletePart
        DeleteAll
        DeleteDays
    End Enum

    ''' <summary>
    ''' Defaults to Cancel, so closing from the title bar deletes nothing.
    ''' </summary>
    Private _result As ResultKind = ResultKind.Cancel

    Public ReadOnly Property Result() As ResultKind
        Get
            Return _result
        End Get
    End Property

    ''' <summary>残す日数（DeleteDays のとき）</summary>
    Public ReadOnly Property Days() As Integer
        Get
            ' Computed from txtDays each time it is read rather than stored; it only matters when
            ' Result is DeleteDays.
            Return Common.StringLib.EmptyToZeroI(txtDays.Text)
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As RoutedEventArgs) Handles btnDelete.Click
        ' IsChecked is a nullable Boolean, so Nothing counts as unticked; when neither optAll nor
        ' optDays is ticked, DeletePart is chosen.
        If optAll.IsChecked = True Then
            _result = ResultKind.DeleteAll
        ElseIf optDays.IsChecked = True Then
            _result = ResultKind.DeleteDays
        Else
            _result = ResultKind.DeletePart
        End If
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click
        ' Set explicitly so Cancel wins even if Delete was clicked earlier.
        _result = ResultKind.Cancel
        Close()
    End Sub

    Private Sub MailDelete_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
End Class
