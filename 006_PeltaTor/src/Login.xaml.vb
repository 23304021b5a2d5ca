Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Imports Tortevex.Tsuhan.Data

''' <summary>
''' Shows a login dialog that works out the user's permission level and exposes it through
''' Permission for the caller to read once the window closes. On load it pre-fills the last user
''' name saved in settings. OK runs IsCheckLogin, which accepts either the LoginInfo admin name and
''' password pair or an enabled PERMISSION table row whose stored password passes
''' LoginInfo.VerifyPasswd. Cancel, Escape or too many failed attempts close the window without
''' setting a permission, so callers then see NO_ACCESS. The Database passed to the constructor is
''' only used here to read the user row.
''' </summary>
Public Class Login

    Private _db As Database = Nothing
    ''' <summary>
    ''' Counts failed database logins for the lifetime of the dialog; nothing resets it.
    ''' </summary>
    Private errorCount As Integer = 0
    ''' <summary>
    ''' Stays NO_ACCESS unless a check succeeds, and callers depend on this default after a
    ''' cancelled or failed login.
    ''' </summary>
    Private _permission As LoginInfo.LOGIN_PERMISSION = LoginInfo.LOGIN_PERMISSION.NO_ACCESS

    ''' <summary>
    ''' ログイン権限
    ''' </summary>
    Public ReadOnly Property Permission() As LoginInfo.LOGIN_PERMISSION
        Get
            Return _permission
        End Get
    End Property

    '=================================================================================================================
    ' コンストラクタ
    '-----------------------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByRef db As Database)
        InitializeComponent()
        _db = db
    End Sub

    ''' <summary>
    ''' キー入力
    ''' </summary>
    Private Sub Login_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            'Escape Key
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' 初期表示
    ''' </summary>
    Private Sub Login_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Call InitialScreen()
    End Sub

    ''' <summary>
    ''' 画面初期表示
    ''' </summary>
    Private Sub InitialScreen()
        Me.txtUserName.Clear()
        Me.txtPasswd.Clear()

        'レジストリから最後のユーザー情報を取得
        Dim userName = CommonClass.GetSettingValue(Setting.REGKEY.RegPrevLoginUser)
        ' When a name is remembered, focus goes straight to the password box.
        If Not String.IsNullOrEmpty(userName) Then
            Me.txtUserName.Text = userName
            Keyboard.Focus(txtPasswd)
        Else
            Keyboard.Focus(Me.txtUserName)
        End If
    End Sub

    ''' <summary>
    ''' キャンセルボタンクリック
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' OKボタンクリック
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOK.Click
        'ログインチェック
        If IsCheckLogin() = False Then
            Exit Sub
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' ログインチェック
    ''' </summary>
    Private Function IsCheckLogin() As Boolean

        Dim xmlns = Xml.Linq.XNamespace.Get("")
        Dim sqlName As Xml.Linq.XName = xmlns.GetName("SQL")

        'ログインチェック
        If String.Compare(txtUserName.Text, LoginInfo.ADMIN_USERNAME) = 0 Then
            If String.Compare(txtPasswd.Password, LoginInfo.ADMIN_PASSWD) = 0 Then
                ' システム用のログインでパスワードが一致した場合
                _permission = LoginInfo.LOGIN_PERMISSION.Admin
                Return True
            End If
        End If

        Dim isError As Boolean = False
        ' パスワードチェック
        Dim sqlCmd As Xml.Linq.XElement = New Xml.Linq.XElement(sqlName)
        sqlCmd.Add(vbLf & "SELECT" & vbLf)
        sqlCmd.Add(vbTab & "[USER_NAME]" & vbLf)
        sqlCmd.Add(vbTab & "," & "[PASSWD]" & vbLf)
        sqlCmd.Add(vbTab & "," & "[PERMISSION]" & vbLf)
        sqlCmd.Add("FROM [PERMISSION]" & vbLf)
        sqlCmd.Add("WHERE [USER_NAME] = @USER_NAME" & vbLf)
        sqlCmd.Add("AND [ENABLED] = 1" & vbLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Dim sql = sqlCmd.Value.Trim()

        Using dt = _db.Read(sql, {New Database.Parameter("@USER_NAME", Database.ParameterTypeKind.NVarchar, Me.txtUserName.Text)})
            ' Failure is assumed until a row proves otherwise, so no row (unknown or disabled
            ' user) counts as a wrong password.
            isError = True

            If 0 < dt.Rows.Count Then
                Dim row As DataRow = dt.Rows(0)
                ' Only the first row is used, and String.Compare is case-sensitive here, so the
                ' typed name must match the stored name's casing exactly.
                If String.Compare(row("USER_NAME").ToString(), Me.txtUserName.Text) = 0 Then
                    If LoginInfo.VerifyPasswd(Me.txtPasswd.Password, row("PASSWD").ToString()) Then
                        isError = False
                    End If
                End If
            End If

            If isError Then
                ' パスワードが間違っていた場合
                ' ３回までは再入力を促す
                If errorCount < 3 Then
                    errorCount += 1

                    MessageBoxEx.Show(Me, "パスワードが正しくありません。もう一度入力して下さい。", Title _
                               , System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
                    Me.txtPasswd.Clear()
                    Keyboard.Focus(Me.txtPasswd)
                    Return False
                Else
                    '３回以上の場合、プログラムの終了
                    MessageBoxEx.Show(Me, "パスワードが正しくありません。", Title _
                               , System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
                    Me.Close()
                    Return False
                End If
            End If

            ' If the PERMISSION value fails to convert, the exception is swallowed: _permission
            ' stays NO_ACCESS, yet the login still returns True and saves the user name.
            Try
                ' ログイン情報設定
                _permission = CType(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dt.Rows(0)("PERMISSION").ToString), LoginInfo.LOGIN_PERMISSION)
            Catch
            End Try

        End Using

        'レジストリに最後に入力されたユーザー情報を入力する
        CommonClass.SetSettingValue(Setting.REGKEY.RegPrevLoginUser, txtUserName.Text)

        Return True

    End Function

    ''' <summary>
    ''' ユーザー名　フォーカス
    ''' </summary>
    Private Sub txtUserName_GotKeyboardFocus(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtUserName.GotKeyboardFocus
        ' Selecting everything lets a newly typed name replace the pre-filled one.
        txtUserName.SelectAll()
    End Sub

    ''' <summary>
    ''' ウィンドウのサイズ調整
    ''' </summary>
    Private Sub Login_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        ' SourceInitialized fires before Loaded, so scaling is applied before the dialog is first
        ' shown.
        CommonClass.WindowScale(Me)
    End Sub

End Class
