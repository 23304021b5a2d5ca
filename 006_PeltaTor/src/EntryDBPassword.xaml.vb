' Collects a database password in a dialog, encrypts it with modBf.bfEncrypt and saves it through
' CommonClass.SetSettingValue; callers read IsCancel after it closes to learn whether it was
' saved.
Partial Public Class EntryDBPassword
    ''' <summary>
    ''' Starts True so any close other than btnSet counts as cancelled.
    ''' </summary>
    Private _isCancel As Boolean = True
    Public ReadOnly Property IsCancel() As Boolean
        Get
            Return _isCancel
        End Get
    End Property

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSet_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSet.Click
        Dim strPassword As String = String.Empty

        ' An empty password is saved as an empty string, not encrypted.
        If Not String.IsNullOrEmpty(Me.txtPassword.Password) Then
            strPassword = modBf.bfEncrypt("YOUR_DB_PASSWORD_KEY", Me.txtPassword.Password)
        End If
        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, strPassword, "UserId")

        ' Set before Close so the caller sees the confirmed state.
        _isCancel = False
        Me.Close()
    End Sub

    Private Sub EntryDBPassword_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        Call CommonClass.WindowScale(Me)
    End Sub
End Class
