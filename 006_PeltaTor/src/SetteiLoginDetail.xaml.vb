Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Windows
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common

''' <summary>
''' SetteiLoginDetail.xaml の相互作用ロジック
''' 設定画面 - ログイン認証 - 詳細画面
''' </summary>
Partial Public Class SetteiLoginDetail
    ''' <summary>
    ''' Database handle passed in by the caller and used by every query in this window; the window
    ''' never opens or closes it.
    ''' </summary>
    Private _db As Database = Nothing
    Private _userName As String = String.Empty

    ''' <summary>
    ''' Must be set before the window loads, because the Loaded handler reads it to choose between
    ''' editing an existing user and a blank form.
    ''' </summary>
    Public WriteOnly Property UserName() As String
        Set(value As String)
            _userName = value
        End Set
    End Property

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByRef db As Database)
        InitializeComponent()
        _db = db
    End Sub

    ''' <summary>
    ''' Loaded
    ''' </summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">RoutedEventArgs</param>
    Private Sub SetteiLoginDetail_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        '画面を初期化する
        InitialScreen()
        ' With no user name set, the form stays blank, with read-only permission selected, for a
        ' new entry.
        If Not String.IsNullOrEmpty(_userName) Then
            'ユーザー情報を表示する
            DisplayData(_userName)
            ' Tag holds the name whose data is on screen, so the lost-focus handler reloads only
            ' when the name really changes.
            txtUserName.Tag = txtUserName.Text
            'パスワードボックスにフォーカスを設定する
            System.Windows.Input.Keyboard.Focus(txtPasswd)
        End If
    End Sub

    ''' <summary>
    ''' 画面初期化
    ''' </summary>
    Private Sub InitialScreen()
        'ユーザー名
        txtUserName.Clear()
        ' Tag must never be Nothing, because the lost-focus handler calls ToString on it.
        txtUserName.Tag = String.Empty
        'パスワード
        txtPasswd.Clear()
        '権限
        optPermissionReadOnly.IsChecked = True
    End Sub

    ''' <summary>
    ''' データ表示
    ''' </summary>
    ''' <param name="user">ユーザー名</param>
    Private Sub DisplayData(user As String)
        Dim xn As System.Xml.Linq.XNamespace = ""
        Dim xnSQL As System.Xml.Linq.XName = xn.GetName("SQL")

        'WAITカーソル
        Dim preCursor As Windows.Input.Cursor = Me.Cursor

        Try
            Me.Cursor = Windows.Input.Cursors.Wait

            ' Clears the password and resets permission to read-only first, so a name with no row
            ' never keeps the previous user's values.
            InitialScreen()
            Dim xcSQL As New System.Xml.Linq.XElement(xnSQL)
            xcSQL.Add(vbLf + "SELECT")
            xcSQL.Add(vbLf + vbTab + "[USER_NAME]")
            xcSQL.Add(vbLf + vbTab + ",[PASSWD]")
            xcSQL.Add(vbLf + vbTab + ",[PERMISSION]")
            xcSQL.Add(vbLf + "FROM [PERMISSION]")
            xcSQL.Add(vbLf + "WHERE [USER_NAME] = '")
            xcSQL.Add(_db.Escape(user))
            ' The trailing newlines and tabs only pad the element text; the Trim below removes
            ' them and the leading newline, leaving the query starting at SELECT and ending at the
            ' closing quote.
            xcSQL.Add("'" + vbLf + vbLf + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab)
            Dim strSQL As String = xcSQL.Value.Trim()

            Using dt As DataTable = _db.Read(strSQL)
                ' Only the first matching row is used; the stored password is never shown in the
                ' box.
                If 0 < dt.Rows.Count Then
                    Dim dr As DataRow = dt.Rows(0)
                    txtUserName.Text = StringLib.NullToEmpty(dr("USER_NAME").ToString())
                    ' Any stored value that matches neither ReadWrite nor Admin is shown as
                    ' read-only.
                    Select Case StringLib.EmptyToZeroI(dr("PERMISSION").ToString())
                        Case LoginInfo.LOGIN_PERMISSION.ReadWrite
                            optPermissionReadWrite.IsChecked = True
                        Case LoginInfo.LOGIN_PERMISSION.Admin
                            optPermissionAdmin.IsChecked = True
                        Case Else
                            optPermissionReadOnly.IsChecked = True
                    End Select
                Else
                    '新規追加
                    txtUserName.Text = user
                End If
            End Using
        Catch ex As Exception
            ' Read errors are shown and the form stays open; Finally still restores the cursor.
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            '元のカーソルに戻す
            Me.Cursor = preCursor
        End Try
    End Sub

    ''' <summary>
    ''' ユーザー
    ''' </summary>
    ''' <param name="sender">イベントソース</param>
    Private Sub txtUserName_PreviewLostKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtUserName.PreviewLostKeyboardFocus
        'ユーザー名
        txtUserName.Text = txtUserName.Text.Trim()
        ' Comparison is case-sensitive, so changing only the letter case also reloads.
        If String.Compare(txtUserName.Text, txtUserName.Tag.ToString()) <> 0 Then
            DisplayData(txtUserName.Text)
        End If
        ' Set after DisplayData because DisplayData calls InitialScreen, which empties Tag.
        txtUserName.Tag = txtUserName.Text
    End Sub

    ''' <summary>
    ''' ユーザー存在チェック
    ''' </summary>
    ''' <returns>True:OK, False:NG</returns>
    Private Function CheckUserName() As Boolean
        '正規表現(英数字のみ)
        Dim regInput As New Regex("^[a-zA-Z0-9]+$")
        ' Requires at least one ASCII letter or digit; an empty box, spaces or symbols all fail
        ' here.
        If Not regInput.IsMatch(txtUserName.Text) Then
            MessageBoxEx.Show(Me, "英数字のみ入力してください", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        'infoteは新規追加を抑止する
        If String.Compare(txtUserName.Text, "belriria") = 0 Then
            MessageBoxEx.Show(Me, "infoteは新規追加できません。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        '管理者権限が「無効」ならば、有効な管理者が１人存在するかを確認する
        If optPermissionAdmin.IsChecked = False Then
            Dim xn As System.Xml.Linq.XNamespace = ""
            Dim xnSQL As System.Xml.Linq.XName = xn.GetName("SQL")

            Dim xcSQL As New System.Xml.Linq.XElement(xnSQL)
            xcSQL.Add(vbLf + "SELECT")
            xcSQL.Add(vbLf + vbTab + "COUNT(*)")
            xcSQL.Add(vbLf + "FROM [PERMISSION]")
            xcSQL.Add(vbLf + "WHERE [ENABLED] = 1")
            xcSQL.Add(vbLf + "AND [PERMISSION] = ")
            ' The integer is added as element text, so the query reads "[PERMISSION] = 3".
            xcSQL.Add(3)    '管理者
            xcSQL.Add(vbLf + "AND [USER_NAME] <> @USER_NAME")
            Dim strSQL As String = xcSQL.Value.Trim()

            'SQL実行
            Using dt As DataTable = _db.Read(strSQL, {New Database.Parameter("@USER_NAME", Database.ParameterTypeKind.NVarchar, txtUserName.Text)})
                ' A COUNT query returns one row, so the count check below is the test that
                ' normally decides.
                If 0 = dt.Rows.Count Then
                    MessageBoxEx.Show(Me, "有効な管理者権限を持つユーザーを登録して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                    Return False
                End If
                If StringLib.EmptyToZeroL(dt.Rows(0)(0).ToString()) = 0 Then
                    MessageBoxEx.Show(Me, "有効な管理者権限を持つユーザーを登録して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                    Return False
                End If
            End Using
        End If

        Return True
    End Function

    ''' <summary>
    ''' OKボタンクリック
    ''' </summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">RoutedEventArgs</param>
    Private Sub btnOK_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnOK.Click
        ' Validation runs before the wait cursor is set, so its message boxes appear with the
        ' normal cursor.
        If Not CheckEntry() = True Then
            Return
        End If
        Dim preCursor As Windows.Input.Cursor = Me.Cursor
        Try
            Me.Cursor = Windows.Input.Cursors.Wait
            Call UpdateData()
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
            ' Leaving here skips Close, so the user can correct the input; Finally still restores
            ' the cursor.
            Exit Sub
        Finally
            '元のカーソルに戻す
            Me.Cursor = preCursor
        End Try
        ' The window closes only after UpdateData returns without an exception.
        Call Close()
    End Sub

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    ''' <returns>True:OK, False:NG</returns>
    Private Function CheckEntry() As Boolean
        'ユーザー名が入力されているか
        If String.IsNullOrEmpty(txtUserName.Text) Then
            MessageBoxEx.Show(Me, "ユーザー名を入力してください。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            ' Focus goes back to the name box so the user can correct it at once.
            System.Windows.Input.Keyboard.Focus(txtUserName)
            Return False
        End If
        ' ユーザー名存在チェック
        If Not CheckUserName() Then
            System.Windows.Input.Keyboard.Focus(txtUserName)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' レコード更新処理
    ''' </summary>
    Private Sub UpdateData()

        ' Starts as insert and switches to update only when the existence check finds a row.
        Dim bInsert As Boolean = True
        Dim sb As New StringBuilder

        '------------------------------------------------------------
        ' データ存在チェック
        '--------------------------------------------------
        sb.Append("SELECT")
        sb.Append(" 1")
        sb.Append(" FROM [PERMISSION]")
        ' Selects a constant 1 for each matching row; row presence alone decides insert versus
        ' update.
        sb.AppendFormat(" WHERE [USER_NAME] = '{0}'", _db.Escape(txtUserName.Text))

        Using dt As DataTable = _db.Read(sb.ToString)
            If 0 < dt.Rows.Count Then
                bInsert = False
            End If
        End Using


        '------------------------------------------------------------
        ' ログインユーザー権限の新規追加/更新
        '------------------------------------------------------------
        sb.Length = 0
        ' The name box text is reused here, so a name typed after the last reload is still the one
        ' saved.
        If bInsert Then
            sb.Append("INSERT INTO [PERMISSION](")
            sb.Append("[USER_NAME]")
            sb.Append(",[PASSWD]")
            sb.Append(",[PERMISSION]")
            sb.Append(",[ENABLED]")
            sb.Append(")VALUES(")
            sb.AppendFormat("'{0}'", _db.Escape(txtUserName.Text))
            ' The password is stored only in hashed form; a new user's empty box is still passed
            ' to HashPasswd.
            sb.AppendFormat(",'{0}'", _db.Escape(LoginInfo.HashPasswd(txtPasswd.Password)))
            '管理者 = 3
            '参照および更新 = 2
            '参照のみ = 1
            '無効 = 0
            If optPermissionAdmin.IsChecked = True Then
                sb.AppendFormat(",{0}", 3)
            ElseIf optPermissionReadWrite.IsChecked = True Then
                sb.AppendFormat(",{0}", 2)
            Else
                If optPermissionReadOnly.IsChecked = True Then
                    sb.AppendFormat(",{0}", 1)
                Else
                    ' Reached only when no permission option is checked.
                    sb.AppendFormat(",{0}", 0)
                End If
            End If
            ' New rows always start enabled; the update branch never changes ENABLED.
            sb.Append(",1")
            sb.Append(")")
        Else
            sb.Append("UPDATE [PERMISSION] SET")
            '更新項目
            ' The stored password is not shown, so an empty box keeps it and a typed one replaces it.
            If String.IsNullOrEmpty(txtPasswd.Password) Then
                ' Assigning the column to itself keeps the SET list non-empty, so the following
                ' comma-led PERMISSION part still forms valid SQL.
                sb.Append(" [PASSWD] = [PASSWD]")
            Else
                sb.AppendFormat(" [PASSWD] = '{0}'", _db.Escape(LoginInfo.HashPasswd(txtPasswd.Password)))
            End If
            '管理者 = 3
            '参照および更新 = 2
            '参照のみ = 1
            '無効 = 0
            If optPermissionAdmin.IsChecked = True Then
                sb.AppendFormat(",[PERMISSION] = {0}", 3)
            ElseIf optPermissionReadWrite.IsChecked = True Then
                sb.AppendFormat(",[PERMISSION] = {0}", 2)
            Else
                If optPermissionReadOnly.IsChecked = True Then
                    sb.AppendFormat(",[PERMISSION] = {0}", 1)
                Else
                    sb.AppendFormat(",[PERMISSION] = {0}", 0)
                End If
            End If
            ' Matches by the name in the box, which CheckUserName has limited to letters and
            ' digits.
            sb.AppendFormat(" WHERE [USER_NAME] = '{0}'", _db.Escape(txtUserName.Text))

        End If
        ' One statement per save, either the insert or the update built above.
        _db.Execute(sb.ToString())

    End Sub

    ''' <summary>
    ''' Runs once the window's native handle exists, before the window is first shown.
    ''' </summary>
    Private Sub SetteiLoginDetail_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
End Class
