' Lets the user view and change mail-receiving options kept in the settings store: a POP3 timeout,
' a flag to skip attachments, and a wait mail count and wait time. The Loaded handler fills the
' fields from stored values, and the Set button writes them back. The window closes only after all
' four values are saved. The timeout is held in milliseconds but shown and edited in seconds.
Imports System.Windows
Imports System.Windows.Input

Public Class SetteiMailOption
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing

    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)
        InitializeComponent()
        _db = db
    End Sub

    Private Sub SetteiMailOption_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        InitialScreen()
    End Sub
    Private Sub InitialScreen()
        Dim tempPop3Client As New Pop3Client()
        ' The stored timeout falls back to a new Pop3Client's default; VB "/" divides as floating
        ' point, so a stored 30000 shows as 30 and 1500 as 1.5.
        Me.txtTimeout.Text = (Common.StringLib.EmptyToZeroI(CommonClass.GetSettingValue(Setting.REGKEY.RegTimeOut, tempPop3Client.Timeout.ToString())) / 1000).ToString()
        ' Any nonzero stored value ticks the box, while the Set button only ever writes 1 or 0.
        Me.chkNotAttach.IsChecked = (Common.StringLib.EmptyToZeroI(CommonClass.GetSettingValue(Setting.REGKEY.RegNoAttach, "0")) <> 0)
        ' Wait mail count and wait time share one key and are told apart by their sub-name, with 0
        ' as the default for both.
        Me.txtWaitMailCount.Text = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, "0", "WaitMailCount")
        Me.txtWaitTime.Text = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, "0", "WaitTime")
    End Sub

#Region "イベント"
    Private Sub btnClose_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub btnSet_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnSet.Click
        Dim crCur As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try
            Me.Cursor = Cursors.Wait

            ' Seconds from the box are turned back into milliseconds, so entering 30 stores 30000.
            CommonClass.SetSettingValue(Setting.REGKEY.RegTimeOut, (Common.StringLib.EmptyToZeroI(Me.txtTimeout.Text) * 1000).ToString())
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoAttach, If(Me.chkNotAttach.IsChecked = True, "1", "0"))
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, (Common.StringLib.EmptyToZeroI(Me.txtWaitMailCount.Text)).ToString(), "WaitMailCount")
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, (Common.StringLib.EmptyToZeroI(Me.txtWaitTime.Text)).ToString(), "WaitTime")
        Catch ex As Exception
            ' On failure the window stays open so the input can be corrected, and Finally still
            ' restores the cursor.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        Finally
            Me.Cursor = crCur
        End Try
        Me.Close()
    End Sub
#End Region

#Region "ウィンドウの拡大縮小対応"
    Private Sub SetteiMailOption_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
#End Region
End Class
