' A WPF window that lists rows of the CUSTOMER table, filtered by phone, customer number, name,
' e-mail and category. A search builds SQL in MakeDisplaySQL and reads it through the shared
' Database. It copies the result into a table shaped by MakeDisplayDataTable and binds that table
' as the grid's DataContext. In List mode the grid opens CustomerDetail for new or existing rows
' and deletes checked rows. In Search mode those controls are hidden, and picking a row fills
' SelectNo and SelectTel and closes the window. Mode must be set before the window loads, because
' InitialWindow reads it on Loaded.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class CustomerList

#Region "DB-CLASS"
    ''' <summary>
    ''' Database handed in by the constructor; searches and deletes use it, and it is passed on to
    ''' the detail and closing windows.
    ''' </summary>
    Dim _db As Database = Nothing
#End Region

#Region "UTILITY-CLASS"
    ''' <summary>
    ''' Login details whose Permission decides on Loaded whether the editing buttons stay enabled;
    ''' also passed to the detail window.
    ''' </summary>
    Dim _loginInfo As LoginInfo = Nothing
#End Region

    ''' <summary>
    ''' Defaults to List; InitialWindow reads it on Loaded and on Reset to decide which controls to
    ''' hide.
    ''' </summary>
    Private _mode As ModeKind = ModeKind.List
    ''' <summary>
    ''' Customer NO of the row picked in Search mode; it stays 0 if the window closes without a
    ''' pick.
    ''' </summary>
    Private _selectNo As Integer = 0                                  ' SELECT No
    Public ReadOnly Property SelectNo As Integer
        Get
            Return _selectNo
        End Get
    End Property
    ''' <summary>
    ''' Phone number of the picked row; it stays empty if the window closes without a pick.
    ''' </summary>
    Private _selectTel As String = String.Empty     ' SELECTされたもの
    Public ReadOnly Property SelectTel As String
        Get
            Return _selectTel
        End Get
    End Property

#Region "コンストラクタ"
    ''' <summary>
    ''' Keeps the references it is given; nothing is read from the database until a search runs.
    ''' </summary>
    Public Sub New(ByRef db As Database, ByRef logInfo As LoginInfo)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db
        _loginInfo = logInfo
    End Sub
#End Region

#Region "一覧"
    ''' <summary>
    ''' Takes effect the next time InitialWindow runs; it only hides controls and never shows them
    ''' again.
    ''' </summary>
    Public WriteOnly Property Mode As ModeKind
        Set(value As ModeKind)
            _mode = value
        End Set
    End Property
    ''' <summary>
    ''' Clears the form, always hides the closing button, then disables the new, delete and closing
    ''' buttons for no-access or read-only users.
    ''' </summary>
    Private Sub CustomerList_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Call InitialWindow()

        Me.btnClosing.Visibility = Windows.Visibility.Hidden

        Select Case _loginInfo.Permission
            Case LoginInfo.LOGIN_PERMISSION.NO_ACCESS, LoginInfo.LOGIN_PERMISSION.ReadOnly
                Me.btnNewDetail.IsEnabled = False
                Me.btnDelete.IsEnabled = False
                Me.btnClosing.IsEnabled = False
            ' Any other permission leaves the buttons as laid out.
            Case Else
        End Select


    End Sub
#End Region

#Region "閉じる"

    Private Sub btnQuit_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

#End Region

#Region "初期化"
    ''' <summary>
    ''' Resets every filter and the category combo to its first entry, disposes the bound table and
    ''' unbinds it, then hides controls for the current mode.
    ''' </summary>
    Private Sub InitialWindow()


        '入力項目クリア
        Me.txtTel.Clear()
        Me.txtCustomer_id.Clear()
        Me.txtSimei.Clear()
        Me.txtEmail.Clear()
        Me.cboKbn.SelectedIndex = 0

        '一覧をクリア
        If Me.grdList.DataContext IsNot Nothing Then
            ' The previous result table is disposed before the binding is dropped.
            DirectCast(Me.grdList.DataContext, DataTable).Dispose()
        End If
        Me.grdList.DataContext = Nothing


        Select Case _mode
            Case ModeKind.List
                btnSelect.Visibility = Windows.Visibility.Hidden
            Case ModeKind.Search
                ' Search mode hides the first grid column along with the new, detail and delete
                ' buttons.
                Me.grdList.Columns(0).Visibility = Windows.Visibility.Hidden

                ' 新規ボタン
                Me.btnNewDetail.Visibility = Windows.Visibility.Hidden

                ' 詳細ボタン
                Me.btnDetail.Visibility = Windows.Visibility.Hidden

                ' 削除ボタン
                Me.btnDelete.Visibility = Windows.Visibility.Hidden

        End Select


    End Sub

#End Region

#Region "リセット"
    Private Sub btnInitialize_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnInitialize.Click

        Call InitialWindow()

        ' Puts the caret back in the phone box after a reset.
        Call Keyboard.Focus(Me.txtTel)

        Exit Sub

    End Sub
#End Region

#Region "一覧チェックボックス全選択"
    ''' <summary>
    ''' Sets ISCHECKED on every bound row to match the sender check box. A null IsChecked compares
    ''' as not True, so it clears all rows.
    ''' </summary>
    Private Sub CheckAll(sender As System.Object, e As System.Windows.RoutedEventArgs)

        Dim cb As CheckBox = DirectCast(sender, CheckBox)
        ' Before any search there is no table, so there is nothing to tick.
        If Me.grdList.DataContext Is Nothing Then
            Exit Sub
        End If
        For Each row As DataRow In DirectCast(Me.grdList.DataContext, DataTable).Rows
            If cb.IsChecked = True Then
                row("ISCHECKED") = True
            Else
                row("ISCHECKED") = False
            End If
        Next

        Exit Sub

    End Sub
#End Region

#Region "一覧選択"
    ''' <summary>
    ''' In List mode a double-click opens the detail window for the selected row; in Search mode it
    ''' returns that row and closes.
    ''' </summary>
    Private Sub Row_DoubleClick(sender As System.Object, e As System.Windows.Input.MouseEventArgs)


        Select Case _mode
            Case ModeKind.List
                ' 詳細
                Call ShowDetail(False)
            Case ModeKind.Search
                ' 選択されたものを返す
                Call SelectDetail()
        End Select

        Exit Sub

    End Sub
#End Region

#Region "検索"
    ''' <summary>
    ''' Disposes the current result table, queries, and copies each row into a new display table.
    ''' The grid is rebound only after every row is copied. Any exception is shown in a message box.
    ''' </summary>
    Private Sub btnSearch_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnSearch.Click

        '一覧をクリア
        If Me.grdList.DataContext IsNot Nothing Then
            DirectCast(Me.grdList.DataContext, DataTable).Dispose()
        End If

        Try

            ' The raw table is disposed when the Using block ends; only the copy lst stays bound.
            Using dt As DataTable = _db.Read(Me.MakeDisplaySQL)
                Dim lst As DataTable = Me.MakeDisplayDataTable
                Dim lstRow As DataRow = Nothing

                For Each row As DataRow In dt.Rows

                    lstRow = lst.NewRow
                    lstRow("ISCHECKED") = False
                    ' A DBNull value turns into an empty string through ToString before
                    ' NullToEmpty.
                    lstRow("顧客番号") = StringLib.NullToEmpty(row("顧客番号").ToString)
                    lstRow("顧客区分") = StringLib.NullToEmpty(row("KBN").ToString)
                    lstRow("顧客会社名") = StringLib.NullToEmpty(row("顧客会社名").ToString)
                    lstRow("顧客所属") = StringLib.NullToEmpty(row("顧客所属").ToString)
                    lstRow("顧客名") = StringLib.NullToEmpty(row("顧客名").ToString)
                    lstRow("郵便番号") = StringLib.NullToEmpty(row("郵便番号").ToString)
                    ' Addresses are flattened to one line: "1-2" CR LF "Bldg" becomes "1-2 Bldg".
                    lstRow("住所") = StringLib.NullToEmpty(row("住所").ToString).Replace(vbCr, String.Empty).Replace(vbLf, " ")
                    lstRow("TEL番号") = StringLib.NullToEmpty(row("TEL番号").ToString)
                    lstRow("EMAIL") = StringLib.NullToEmpty(row("EMAIL").ToString)
                    ' A null date leaves the cell DBNull; otherwise it is stored as text in
                    ' year/month/day form with slashes.
                    If Not row.IsNull("最終取引日") Then
                        lstRow("最終取引日") = CDate(row("最終取引日")).ToString("yyyy/MM/dd")
                    End If
                    ' Turned back into an Integer by StringLib.EmptyToZeroI, because the 顧客NO
                    ' column is typed Integer.
                    lstRow("顧客NO") = StringLib.EmptyToZeroI(row("顧客NO").ToString)
                    lst.Rows.Add(lstRow)

                Next

                Me.grdList.DataContext = lst

            End Using
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Exit Sub

    End Sub
#End Region

#Region "ＳＱＬ文字列作成"
    ''' <summary>
    ''' Builds the list query. 顧客区分 0, 1 and 2 become labels, and any other value becomes NULL. Each
    ''' non-blank filter adds one AND condition after the fixed WHERE.
    ''' </summary>
    Private Function MakeDisplaySQL() As String

        Dim sb As New System.Text.StringBuilder
        sb.Length = 0
        sb.Append("SELECT")
        sb.Append(" [顧客NO]")
        sb.Append(",[顧客番号]")
        sb.Append(",CASE WHEN [顧客区分] = 0 THEN '顧客' WHEN [顧客区分] = 1 THEN '送付先' WHEN [顧客区分] = 2 THEN '見込み客' ELSE NULL END AS KBN")
        sb.Append(",[顧客会社名]")
        sb.Append(",[顧客所属]")
        sb.Append(",[顧客名]")
        sb.Append(",[郵便番号]")
        sb.Append(",[住所]")
        sb.Append(",[TEL番号]")
        sb.Append(",[EMAIL]")
        sb.Append(",[最終取引日]")
        sb.Append(" FROM [CUSTOMER]")
        sb.Append(" WHERE [顧客NO] > -1")

        '検索条件
        If Not String.IsNullOrWhiteSpace(Me.txtTel.Text) Then
            ' The typed phone is passed through StringLib.PicupNum and must equal [検索用TEL番号]
            ' exactly, not the displayed TEL番号.
            sb.AppendFormat(" AND [検索用TEL番号] = '{0}'", _db.Escape(StringLib.PicupNum(Me.txtTel.Text)))
        End If

        If Not String.IsNullOrWhiteSpace(Me.txtCustomer_id.Text) Then
            sb.AppendFormat(" AND [顧客番号] = '{0}'", _db.Escape(Me.txtCustomer_id.Text))
        End If

        If Not String.IsNullOrWhiteSpace(Me.txtSimei.Text) Then
            sb.Append(" AND (")
            sb.AppendFormat("REPLACE(REPLACE([顧客名], '　', ''), ' ', '') LIKE REPLACE(REPLACE('{0}%', '　', ''), ' ', '')", _db.Escape(Me.txtSimei.Text))
            sb.AppendFormat(" OR REPLACE(REPLACE([顧客名カナ], '　', ''), ' ', '') LIKE REPLACE(REPLACE('{0}%', '　', ''), ' ', '')", _db.Escape(Me.txtSimei.Text))
            sb.Append(")")
        End If

        If Not String.IsNullOrWhiteSpace(Me.txtEmail.Text) Then
            sb.AppendFormat(" AND [EMAIL] = '{0}'", _db.Escape(Me.txtEmail.Text))
        End If

        ' An empty combo value adds no filter; otherwise the value is converted by EmptyToZeroI
        ' and inserted unquoted as a number.
        If Not String.IsNullOrEmpty(DirectCast(Me.cboKbn.SelectedValue, String)) Then
            sb.AppendFormat(" AND [顧客区分] = {0}", StringLib.EmptyToZeroI(DirectCast(Me.cboKbn.SelectedValue, String)))
        End If

        'オーダー
        sb.Append(" ORDER BY")
        ' Results always come back in ascending 顧客NO order.
        sb.Append(" [顧客NO]")

        Return sb.ToString()

    End Function
#End Region

#Region "ＤａｔａＴａｂｌｅ定義"
    ''' <summary>
    ''' Column names for the display table; the literal strings used in the search, delete and
    ''' select code must match them.
    ''' </summary>
    Private Class ListColumnName
        Public Const ISCHECKED As String = "ISCHECKED"
        Public Const CUSTOMERID As String = "顧客番号"
        Public Const KBN As String = "顧客区分"
        Public Const COMPANY As String = "顧客会社名"
        Public Const DIVISION As String = "顧客所属"
        Public Const SIMEI As String = "顧客名"
        Public Const YUBIN As String = "郵便番号"
        Public Const JUSYO As String = "住所"
        Public Const TEL As String = "TEL番号"
        Public Const EMAIL As String = "EMAIL"
        Public Const LASTORDDATE As String = "最終取引日"
        Public Const NO As String = "顧客NO"
    End Class

    ''' <summary>
    ''' ISCHECKED is Boolean for CheckAll and delete; 顧客NO is Integer; the last trade date is kept
    ''' as preformatted text.
    ''' </summary>
    Private Function MakeDisplayDataTable() As DataTable

        Dim Table As New DataTable

        Table.Columns.Add(ListColumnName.ISCHECKED, GetType(Boolean))
        Table.Columns.Add(ListColumnName.CUSTOMERID, GetType(String))
        Table.Columns.Add(ListColumnName.KBN, GetType(String))
        Table.Columns.Add(ListColumnName.COMPANY, GetType(String))
        Table.Columns.Add(ListColumnName.DIVISION, GetType(String))
        Table.Columns.Add(ListColumnName.SIMEI, GetType(String))
        Table.Columns.Add(ListColumnName.YUBIN, GetType(String))
        Table.Columns.Add(ListColumnName.JUSYO, GetType(String))
        Table.Columns.Add(ListColumnName.TEL, GetType(String))
        Table.Columns.Add(ListColumnName.EMAIL, GetType(String))
        Table.Columns.Add(ListColumnName.LASTORDDATE, GetType(String))
        Table.Columns.Add(ListColumnName.NO, GetType(Integer))

        Return Table

    End Function
#End Region

#Region "画面呼び出し"
    ''' <summary>
    ''' With isNew False, it reads the selected row's 顧客NO and returns if no row is selected. It
    ''' then opens CustomerDetail modally with this window as owner and as list window.
    ''' </summary>
    Private Sub ShowDetail(ByVal isNew As Boolean)

        ' 詳細画面表示
        Dim custNo As Integer = 0
        If isNew = False Then
            ' 詳細

            If Me.grdList.SelectedItem Is Nothing Then
                Exit Sub
            End If

            Dim row As DataRowView = DirectCast(Me.grdList.SelectedItem, DataRowView)
            custNo = StringLib.EmptyToZeroI(row("顧客NO").ToString)

        End If

        Dim wnd As New CustomerDetail(_db, _loginInfo)

        ' A NO of 0 is never set on the detail window, so isNew True and a row with NO 0 open it
        ' the same way.
        If custNo <> 0 Then
            wnd.No = custNo
        End If

        wnd.Owner = Me
        Call wnd.SetterListWindow(Me)
        wnd.ShowDialog()

        Exit Sub

    End Sub

    ' 詳細ボタン
    Private Sub btnOrderDetail_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnDetail.Click

        Call ShowDetail(False)

    End Sub
#End Region

#Region "削除"
    ''' <summary>
    ''' After a confirmation that defaults to No, it deletes each checked row through
    ''' Customer.Delete and then runs the search again. An exception stops the loop and skips the
    ''' re-search.
    ''' </summary>
    Private Sub btnDelete_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnDelete.Click

        If MessageBoxEx.Show(Me, "チェックされた顧客を削除しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
            Exit Sub
        End If

        Dim cr As Cursor = Me.Cursor
        Try
            Me.Cursor = Cursors.Wait
            Dim cust As New Customer(_db)

            For Each row As DataRow In DirectCast(Me.grdList.DataContext, DataTable).Rows
                If CBool(row("ISCHECKED")) = True Then
                    '更新
                    cust.Delete(StringLib.EmptyToZeroI(row("顧客NO").ToString))
                End If

            Next

            '検索処理
            Call Me.btnSearch_Click(sender, Nothing)

        Catch ex As Exception

            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)

        Finally
            ' The cursor is restored even if a delete fails.
            Me.Cursor = cr
        End Try

        Exit Sub

    End Sub
#End Region

#Region "新規追加"
    Private Sub btnNewDetail_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnNewDetail.Click

        Call ShowDetail(True)

        Exit Sub

    End Sub
#End Region

#Region "戻ってきたら再検索"

    ''' <summary>
    ''' Runs the search again with whatever filters are currently entered; Friend, so other windows
    ''' in the assembly can refresh this list.
    ''' </summary>
    Friend Sub AutoSearch(ByRef sender As Object)

        '検索
        btnSearch_Click(sender, Nothing)

        Exit Sub

    End Sub
#End Region

#Region "選択"
    Private Sub btnSelect_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnSelect.Click

        Call Me.SelectDetail()

    End Sub
    ''' <summary>
    ''' Stores the selected row's NO and phone, then closes. With no selection the window stays open
    ''' and the values are unchanged.
    ''' </summary>
    Private Sub SelectDetail()

        If Me.grdList.SelectedItem Is Nothing Then
            Exit Sub
        End If

        Dim row As DataRowView = DirectCast(Me.grdList.SelectedItem, DataRowView)
        _selectNo = StringLib.EmptyToZeroI(row("顧客NO").ToString)
        _selectTel = StringLib.NullToEmpty(row("TEL番号").ToString)

        Me.Close()

    End Sub
#End Region

#Region "売上確定"
    ''' <summary>
    ''' Opens CustomerClosing modally; the button is hidden on Loaded.
    ''' </summary>
    Private Sub btnClosing_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnClosing.Click
        Dim wnd As New CustomerClosing(_db)
        wnd.Owner = Me
        wnd.ShowDialog()

    End Sub
#End Region

#Region "一覧行数表示"
    ''' <summary>
    ''' GetIndex is zero-based, so the first row shows "1".
    ''' </summary>
    Private Sub grdList_LoadingRow(ByVal sender As Object, ByVal e As System.Windows.Controls.DataGridRowEventArgs) Handles grdList.LoadingRow
        '行数表示するIndexは0から始まる為、1を追加します
        e.Row.Header = (e.Row.GetIndex() + 1).ToString()
    End Sub
#End Region

#Region "サイズ"
    Private Sub CustomerList_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        ' Scaling runs on SourceInitialized, before the window is first rendered.
        CommonClass.WindowScale(Me)
    End Sub
#End Region

#Region "モード"
    ''' <summary>
    ''' List is the default listing and editing mode; Search is the pick-and-return mode.
    ''' </summary>
    Public Enum ModeKind As Integer
        List = 0
        Search = 1
    End Enum
#End Region

End Class
