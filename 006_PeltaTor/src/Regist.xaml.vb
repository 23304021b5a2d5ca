Imports System
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Registration window. It checks the licence password and stores it, or opens the order window.
''' </summary>
Public Class Regist

#Region " Load "

    ''' <summary>
    ''' Load時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Regist_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        'Initial Screen
        InitialScreen()

    End Sub

    ''' <summary>
    ''' Initial screen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialScreen()

        ' An ID that cannot be read leaves the box empty instead of stopping the window from
        ' loading.
        Try
            'Set protect ID
            Me.txtID.Text = ProtectCheck.GetProtectID()
        Catch
            Me.txtID.Clear()
        End Try

        'Set password
        Me.txtPassword.Clear()

    End Sub

#End Region

#Region " Entry Button click "

    ''' <summary>
    ''' Entry Button click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnEntry_Click(ByVal sender As System.Object _
                               , ByVal e As System.Windows.RoutedEventArgs) Handles btnEntry.Click

        ' An empty password is turned away before OriginalPwd is built, so Construct/Destruct only
        ' run for real input.
        If String.IsNullOrEmpty(Me.txtPassword.Password) Then
            MessageBoxEx.Show(Me, "パスワードを入力して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.txtPassword)
            Exit Sub
        End If

        ' Finally runs Destruct on every path, including a rethrown exception. The password is
        ' saved and the window closed only when Decode returns True; otherwise the window stays
        ' open for another try.
        Try
            'パスワードのインスタンス作成
            Call OriginalPwd.Construct()

            'パスワードの判定
            If (OriginalPwd.Decode(Me.txtPassword.Password) = True) Then

                '正しいときはレジストリにパスワード登録して終了する
                Call CommonClass.SetSettingValue(Setting.REGKEY.RegUserKey,
                                                 Me.txtPassword.Password)
                MessageBoxEx.Show(Me, "登録ありがとうございました。", Title, MessageBoxButton.OK, MessageBoxImage.Information)
                Close()
            Else
                MessageBoxEx.Show(Me, "パスワードが誤っています。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(Me.txtPassword)
            End If

        Catch
            Throw
        Finally
            'パスワードのインスタンス解放
            OriginalPwd.Destruct()
        End Try

    End Sub

#End Region

#Region " Close Button click "

    ''' <summary>
    ''' Close Button click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object _
                               , ByVal e As System.Windows.RoutedEventArgs) Handles btnCancel.Click

        Close()

    End Sub

#End Region

#Region " Purchase Button click "

    ''' <summary>
    ''' Purchase Button click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPurchase_Click(ByVal sender As System.Object _
                                 , ByVal e As System.Windows.RoutedEventArgs) Handles btnPurchase.Click

        ' Setting Owner ties the order window to this one. ShowDialog blocks here until the order
        ' window closes, and this window stays open afterwards.
        Dim pp As New Purchase
        pp.Owner = Me
        pp.ShowDialog()

    End Sub

#End Region

#Region " Form Scale "

    ''' <summary>
    ''' SourceInitialized event
    ''' </summary>
    ''' <param name="sender">Sender objects</param>
    ''' <param name="e">Instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub Regist_SourceInitialized(ByVal sender As System.Object _
                                       , ByVal e As System.EventArgs) Handles Me.SourceInitialized

        CommonClass.WindowScale(Me)

    End Sub

#End Region

End Class
