' Shows the login users stored in the PERMISSION table in a grid, and lets the user add or edit a
' user through the SetteiLoginDetail dialog, switch a user between enabled and disabled, or delete
' a user. Each of these actions reads the list again, so the grid always reflects the database
' after a change. Every action acts on the grid's selected row, and the shared Database handles
' all queries. Before the window may close, CheckExistAdmin confirms that an enabled administrator
' exists. If none does, it offers to turn login-on-startup off, and closing is cancelled if the
' user declines.
Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common

Partial Public Class SetteiLoginList

#Region "メンバー"
    ''' <summary>
    ''' The Database passed to the constructor, used by every query and handed on to the detail
    ''' dialog.
    ''' </summary>
    Private _db As Database = Nothing
    ''' <summary>
    ''' These mark strings are written into the ENABLEDNM column by the list query, and
    ''' ChangeEnabled later compares the grid value against ENABLEDFLG_OK, so both places rely on
    ''' the same constant.
    ''' </summary>
    Private Const ENABLEDFLG_OK As String = "○"
    Private Const ENABLEDFLG_NG As String = "×"
    ''' <summary>
    ''' Labels for PERMISSION values 3, 2 and 1; any other value shows as PERMISSION_NO.
    ''' </summary>
    Private Const PERMISSION_ADMIN As String = "管理者"
    Private Const PERMISSION_USER As String = "一般ユーザー"
    Private Const PERMISSION_READONLY As String = "参照ユーザー"
    Private Const PERMISSION_NO As String = "アクセス不可"
#End Region

#Region "コンストラクタ"
    Public Sub New(ByRef db As Database)
        InitializeComponent()
        _db = db
    End Sub
#End Region

#Region "クロージング"
    ''' <summary>
    ''' Cancelling here keeps the window open whenever CheckExistAdmin returns False.
    ''' </summary>
    Private Sub SetteiLoginList_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' キャンセル処理
        If Me.CheckExistAdmin() = False Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub
#End Region

#Region "ロード"
    Private Sub SetteiLoginList_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Me.DisplayList()
    End Sub
#End Region

#Region "一覧表示"
    Private Sub DisplayList()
        Dim cursor_ As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        ' Rows are sorted by PERMISSION descending, then by name, so administrators (3) appear
        ' above general users (2).
        Dim sql = <SQL>
SELECT
	[USER_NAME]
	,CASE WHEN [PERMISSION] = 3 THEN
		'<%= PERMISSION_ADMIN %>'
	WHEN [PERMISSION] = 2 THEN
		'<%= PERMISSION_USER %>'
	WHEN [PERMISSION] = 1 THEN
		'<%= PERMISSION_READONLY %>'
	ELSE
		'<%= PERMISSION_NO %>'
	END AS PERMISSIONNM
	,CASE WHEN [ENABLED] = 1 THEN
		'<%= ENABLEDFLG_OK %>'
	ELSE
		'<%= ENABLEDFLG_NG %>'
	END AS ENABLEDNM
FROM [PERMISSION]
ORDER BY
	[PERMISSION] DESC
	,[USER_NAME]
		 </SQL>.Value.Trim()

        ' The returned DataTable becomes the grid's DataContext; its USER_NAME and ENABLEDNM
        ' columns are read back through the selected DataRowView.
        grdList.DataContext = _db.Read(sql)
        Me.Cursor = cursor_
    End Sub
#End Region

#Region "ダブルクリック"
    ''' <summary>
    ''' Has no Handles clause, so it is wired up from the markup.
    ''' </summary>
    Private Sub Row_DoubleClick(sender As Object, e As MouseEventArgs)
        Dim userName As String = Me.GetSelectedUserName()
        If String.IsNullOrEmpty(userName) = True Then Exit Sub

        Me.DisplayDetail(userName)
    End Sub
#End Region

#Region "新規登録"
    Private Sub btnAddNew_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnAddNew.Click
        ' An empty user name is passed when there is no existing user to edit.
        Me.DisplayDetail(String.Empty)
    End Sub
#End Region

#Region "有効、無効切替ボタン"
    Private Sub btnChangeEnabled_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnChangeEnabled.Click
        Dim userName As String = Me.GetSelectedUserName()
        If String.IsNullOrEmpty(userName) = True Then Exit Sub

        Dim cursor_ As Cursor = Me.Cursor
        Try
            Me.Cursor = Cursors.Wait

            Me.ChangeEnabled(userName)

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = cursor_
        End Try

        ' The list is read again even after an error, so the grid matches the database.
        Me.DisplayList()
    End Sub
#End Region

#Region "閉じるボタン"
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region

#Region "削除ボタン"
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDelete.Click
        Dim userName As String = Me.GetSelectedUserName()
        If String.IsNullOrEmpty(userName) = True Then Exit Sub

        If MessageBoxEx.Show(Me, userName & "を削除しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then Exit Sub

        Dim cursor_ As Cursor = Me.Cursor
        Try
            Me.Cursor = Cursors.Wait

            Me.DeleteData(userName)

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = cursor_
        End Try

        Me.DisplayList()
    End Sub
#End Region

#Region "編集ボタン"
    Private Sub btnEdit_Click(sender As Object, e As RoutedEventArgs) Handles btnEdit.Click
        Dim userName As String = Me.GetSelectedUserName()
        If String.IsNullOrEmpty(userName) = True Then Exit Sub

        Me.DisplayDetail(userName)
    End Sub
#End Region

#Region "登録更新画面表示"
    Private Sub DisplayDetail(ByVal userName As String)
        Dim detail As New SetteiLoginDetail(_db)
        detail.UserName = userName
        detail.Owner = Me
        ' ShowDialog blocks until the dialog closes, and the list is refreshed afterwards however
        ' the dialog ended.
        detail.ShowDialog()
        Me.DisplayList()
    End Sub
#End Region

#Region "選択されたユーザー名"
    Private Function GetSelectedUserName() As String
        ' SelectedItem is Nothing when no row is selected, and an empty string is returned in that
        ' case.
        Dim r As DataRowView = CType(grdList.SelectedItem, DataRowView)
        If r Is Nothing Then Return String.Empty

        Return StringLib.NullToEmpty(r("USER_NAME").ToString())
    End Function
#End Region

#Region "データ削除"
    Private Sub DeleteData(ByVal userName As String)
        Dim sql = <SQL>
DELETE FROM [PERMISSION]
WHERE [USER_NAME] = '<%= _db.Escape(userName) %>'
							</SQL>.Value.Trim()

        _db.Execute(sql)
    End Sub
#End Region

#Region "有効、無効変更"
    Private Sub ChangeEnabled(ByVal userName As String)
        Dim enabled As String
        ' The new state comes from the grid row, not from the database: a row showing ○ is set to
        ' 0 and any other mark is set to 1.
        Dim r As DataRowView = CType(grdList.SelectedItem, DataRowView)
        If r Is Nothing Then Exit Sub
        enabled = StringLib.NullToEmpty(r("ENABLEDNM").ToString())

        Dim sql = <SQL>
UPDATE [PERMISSION] SET
	[ENABLED] = <%= If(String.Compare(enabled, ENABLEDFLG_OK) = 0, 0, 1) %>
WHERE [USER_NAME] = '<%= _db.Escape(userName) %>'
							</SQL>.Value.Trim()

        _db.Execute(sql)
    End Sub
#End Region

#Region "権限を持つ有効なユーザーが存在する事を確認"
    Private Function CheckExistAdmin() As Boolean
        Dim sql = <SQL>
SELECT
	COUNT(*)
FROM [PERMISSION]
WHERE [ENABLED] = 1
AND [PERMISSION] = 3
</SQL>.Value.Trim
        Using rs As DataTable = _db.Read(sql)
            ' A missing row or a count of zero both mean there is no enabled PERMISSION 3 user.
            If rs.Rows.Count = 0 OrElse StringLib.EmptyToZeroL(rs.Rows(0)(0).ToString()) = 0 Then
                ' Answering No returns False, which makes the Closing handler cancel the close.
                If MessageBoxEx.Show(Me, "有効な管理者権限を持つユーザーが登録されていません。起動時ログイン無しに戻しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then Return False

                ' Setting AUTO_LOGIN to 1 on CONTROL row ID 1 is the accepted fallback, after
                ' which True is returned and the window may close.
                sql = <SQL>
UPDATE [CONTROL] SET
	[AUTO_LOGIN] = 1
WHERE [ID] = 1
</SQL>.Value.Trim
                _db.Execute(sql)
            End If
        End Using

        Return True
    End Function
#End Region

#Region "初期設定"
    Private Sub SetteiLoginList_SourceInitialized(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SourceInitialized
        ' Scaling runs on SourceInitialized, which fires before the window is first shown.
        CommonClass.WindowScale(Me)
    End Sub
#End Region

End Class
