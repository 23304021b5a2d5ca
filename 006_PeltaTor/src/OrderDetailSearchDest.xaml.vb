' Lets the user pick a delivery destination for a customer and hands the chosen row's address
' details back to the caller. The caller sets CustomerNo or CustomerTel before the window loads.
' On Loaded, the window builds an in-memory grid table and runs a search at once. Each later
' search clears and refills that same table from a DESTINATION-to-CUSTOMER join. Choosing a row
' fills Result, sets IsCancel to False and closes the window; closing any other way leaves
' IsCancel True.
Imports System.Linq
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Common.LogIt
Imports System.Data
Imports Tortevex.Tsuhan.Data

Public Partial Class OrderDetailSearchDest
    Inherits Window

    ''' <summary>
    ''' Column names of the in-memory grid table. MakeCustomerData, the search loop and
    ''' btnEdit_Click all index rows by these constants, so renaming one changes every place at
    ''' once.
    ''' </summary>
    Private Class CustomerDataColumn
        Public Const COMPANY As String = "顧客会社名"
        Public Const DIVISION As String = "顧客所属"
        Public Const SIMEI As String = "顧客名"
        Public Const TEL As String = "TEL番号"
        Public Const YUBIN As String = "郵便番号"
        Public Const JUSYO As String = "住所"
        Public Const NO As String = "顧客NO"
    End Class

    ''' <summary>
    ''' Values handed back for the selected destination. The customer number shown in the grid is
    ''' not copied here.
    ''' </summary>
    Public Structure ResultData
        Public Company As String
        Public Division As String
        Public Simei As String
        Public Tel As String
        Public Yubin As String
        Public Jusyo As String
    End Structure


    'PUBLICプロパティ
    ''-----------------------------------------
    '** 顧客NO 入力値ｴﾘｱ
    ''-----------------------------------------
    Public Property CustomerNo As Integer = 0

    ''-----------------------------------------
    '** 電話番号 入力値ｴﾘｱ
    ''-----------------------------------------
    Public Property CustomerTel As String = String.Empty

    ''-----------------------------------------
    '** 選択情報 返却
    ''-----------------------------------------
    Public ReadOnly Property Result() As ResultData
        Get
            ' ResultData is a Structure, so callers get a copy and cannot change the window's
            ' stored selection through it.
            Return _result
        End Get
    End Property
    ''-----------------------------------------
    '** IsCancelフラグ)
    ''-----------------------------------------
    Public Property IsCancel As Boolean = True

    'PRIVATE定数変数領域
    ''-----------------------------------------
    '** 定数域
    ''-----------------------------------------
    Private _db As Database = Nothing
    ''' <summary>
    ''' Created once by MakeCustomerData on Loaded and then only cleared and refilled, so
    ''' btnSearch_Click must not run before Loaded.
    ''' </summary>
    Private _customerData As DataTable = Nothing
    Private _result As New ResultData

    'PUBLICコンストラクタ
    ''-----------------------------------------
    '** コンストラクタ
    ''-----------------------------------------
    Public Sub New(ByRef db As Database)
        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db
    End Sub

    'PRIVATEメソット領域
    ''-----------------------------------------
    '** Loadedイベント
    ''-----------------------------------------
    Private Sub OrderDetailSearchDest_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Clearing the inputs first means the automatic search below runs with no name or phone
        ' filter.
        InitialScreen()

        '  グリッドのデータソースを作成
        MakeCustomerData()
        ' The grid keeps this one table instance for the window's lifetime, which is why searches
        ' clear rows instead of replacing the table.
        grdList.DataContext = _customerData


        ' Runs the first search immediately, so CustomerNo or CustomerTel must already be set when
        ' the window is shown.
        btnSearch_Click(btnSearch, Nothing)


    End Sub

    ''-----------------------------------------
    '** 画面の初期表示
    ''-----------------------------------------
    Private Sub InitialScreen()
        '** 入力情報クリア
        txtTel.Clear()
        txtName.Clear()

    End Sub

    ''-----------------------------------------
    '** 『選択』クリック時処理
    ''-----------------------------------------
    Private Sub btnEdit_Click(sender As Object, e As RoutedEventArgs) Handles btnEdit.Click

        ' Without a selected row, the method returns without closing, and IsCancel stays True.
        Dim rowData As DataRowView = DirectCast(grdList.SelectedItem, DataRowView)

        If rowData Is Nothing Then
            Return
        End If

        ' キャンセルでは閉じない
        IsCancel = False

        ' Each value is read by column constant from the underlying DataRow, so the grid's own
        ' column order does not matter.
        _result.Company = StringLib.NullToEmpty(rowData.Row(CustomerDataColumn.COMPANY).ToString())
        _result.Division = StringLib.NullToEmpty(rowData.Row(CustomerDataColumn.DIVISION).ToString())
        _result.Simei = StringLib.NullToEmpty(rowData.Row(CustomerDataColumn.SIMEI).ToString())
        _result.Tel = StringLib.NullToEmpty(rowData.Row(CustomerDataColumn.TEL).ToString())
        _result.Yubin = StringLib.NullToEmpty(rowData.Row(CustomerDataColumn.YUBIN).ToString())
        _result.Jusyo = StringLib.NullToEmpty(rowData.Row(CustomerDataColumn.JUSYO).ToString())

        Me.Close()

    End Sub

    ''-----------------------------------------
    '** ダブルクリック時処理
    ''-----------------------------------------
    Private Sub Row_DoubleClick(sender As Object, e As MouseEventArgs)
        ' Double-clicking a row does exactly what the Select button does, including doing nothing
        ' when no row is selected.
        btnEdit_Click(sender, Nothing)
    End Sub

    ''-----------------------------------------
    '** 『閉じる』クリック時処理
    ''-----------------------------------------
    Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs) Handles btnClose.Click
        ' 何もせずに閉じる(キャンセルとして閉じる)
        Me.Close()

    End Sub

    ''-----------------------------------------
    '** 検索クリック時処理
    ''-----------------------------------------
    Private Sub btnSearch_Click(sender As Object, e As RoutedEventArgs) Handles btnSearch.Click
        ' The cursor is saved so Finally can restore it whether the query succeeds or fails.
        Dim cur As Cursor = Me.Cursor

        ' カーソル変更
        Me.Cursor = Input.Cursors.Wait

        '  既存データをクリア
        _customerData.Rows.Clear()

        Try
            Dim sql As New StringBuilder
            sql.Append("SELECT")
            sql.Append(" [CUSTOMER].[顧客会社名]")
            sql.Append(",[CUSTOMER].[顧客所属]")
            sql.Append(",[CUSTOMER].[顧客名]")
            sql.Append(",[CUSTOMER].[TEL番号]")
            sql.Append(",[CUSTOMER].[TEL番号2]")
            sql.Append(",[CUSTOMER].[TEL番号3]")
            sql.Append(",[CUSTOMER].[郵便番号]")
            sql.Append(",[CUSTOMER].[住所]")
            sql.Append(",[CUSTOMER].[顧客NO]")
            sql.Append(" FROM [DESTINATION]")
            sql.Append(" INNER JOIN [CUSTOMER]")
            sql.Append(" ON [CUSTOMER].[顧客NO] = [DESTINATION].[届け先顧客NO]")

            ' A nonzero CustomerNo takes priority, and CustomerTel is then ignored. With zero,
            ' destinations are matched through customers whose 検索用TEL番号 equals CustomerTel with
            ' hyphens removed, e.g. "03-1234-5678" becomes "0312345678".
            If Me.CustomerNo <> 0 Then
                sql.AppendFormat(" WHERE [DESTINATION].[顧客NO] = {0}", Me.CustomerNo)
            Else
                sql.Append(" WHERE [DESTINATION].[顧客NO] IN (")
                sql.Append("SELECT")
                sql.Append(" [顧客NO]")
                sql.Append(" FROM [CUSTOMER]")
                sql.AppendFormat(" WHERE [検索用TEL番号] = '{0}'", _db.Escape(Me.CustomerTel.Replace("-", String.Empty)))
                sql.Append(")")
            End If

            ' The name filter is added only when txtName has text. Both half-width and full-width
            ' spaces are stripped from the column and from the pattern, so "AB C" matches "ABC".
            ' Either the name or the kana column may match, anywhere within the text.
            If (Not String.IsNullOrEmpty(txtName.Text)) Then
                sql.Append(" AND (")
                ' 顧客氏名
                sql.AppendFormat("REPLACE(REPLACE([CUSTOMER].[顧客名], '　', ''), ' ', '') LIKE REPLACE(REPLACE('%{0}%', '　', ''), ' ', '')", _db.Escape(txtName.Text))
                ' 顧客氏名カナ
                sql.AppendFormat(" OR REPLACE(REPLACE([CUSTOMER].[顧客名カナ], '　', ''), ' ', '') LIKE REPLACE(REPLACE('%{0}%', '　', ''), ' ', '')", _db.Escape(txtName.Text))
                sql.Append(")")
            End If

            sql.Append(" ORDER BY")
            sql.Append(" [顧客名]")
            ' Rows with the same name list the higher destination customer number first.
            sql.Append(",[DESTINATION].[届け先顧客NO] DESC")

            Using dt As DataTable = _db.Read(sql.ToString())
                ' The phone filter is applied here in memory rather than in SQL. An empty key1
                ' keeps every row; otherwise a row is kept when any of its three phone columns,
                ' passed through the same PicupNum call, equals key1 ignoring case.
                Dim key1 As String = StringLib.PicupNum(txtTel.Text)
                Dim dr As DataRow = Nothing

                ' Only TEL番号 is copied into the grid, even when TEL番号2 or TEL番号3 is the one that
                ' matched.
                For Each row As DataRow In dt.Rows

                    ''-----------------------------------------
                    '** TELが検索値と同じ物を抽出
                    ''-----------------------------------------
                    If (String.IsNullOrEmpty(key1)) OrElse
                        (String.Compare(StringLib.PicupNum(StringLib.NullToEmpty(row("TEL番号").ToString)), key1, True) = 0) OrElse
                        (String.Compare(StringLib.PicupNum(StringLib.NullToEmpty(row("TEL番号2").ToString)), key1, True) = 0) OrElse
                        (String.Compare(StringLib.PicupNum(StringLib.NullToEmpty(row("TEL番号3").ToString)), key1, True) = 0) Then

                        dr = _customerData.NewRow
                        dr(CustomerDataColumn.COMPANY) = StringLib.NullToEmpty(row("顧客会社名").ToString)
                        dr(CustomerDataColumn.DIVISION) = StringLib.NullToEmpty(row("顧客所属").ToString)
                        dr(CustomerDataColumn.SIMEI) = StringLib.NullToEmpty(row("顧客名").ToString)
                        dr(CustomerDataColumn.TEL) = StringLib.NullToEmpty(row("TEL番号").ToString)
                        dr(CustomerDataColumn.YUBIN) = StringLib.NullToEmpty(row("郵便番号").ToString)
                        ' CR and LF are removed so a multi-line stored address becomes a single
                        ' line.
                        dr(CustomerDataColumn.JUSYO) = StringLib.NullToEmpty(row("住所").ToString).Replace(vbCr, String.Empty).Replace(vbLf, String.Empty)
                        ' The NO column is typed Integer, so the text value goes through
                        ' EmptyToZeroI before it is stored.
                        dr(CustomerDataColumn.NO) = StringLib.EmptyToZeroI(row("顧客NO").ToString)
                        _customerData.Rows.Add(dr)

                    End If
                Next

            End Using

        Catch ex As Exception
            'エラー時
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' On an exception the error is shown in a message box, and the table keeps whatever
            ' rows were added before the failure.
            Me.Cursor = cur
        End Try

    End Sub

    ''' <summary>
    ''' Column names come from CustomerDataColumn, and only NO is an Integer column.
    ''' </summary>
    Private Sub MakeCustomerData()
        _customerData = New DataTable
        _customerData.Columns.Add(CustomerDataColumn.COMPANY, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.DIVISION, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.SIMEI, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.TEL, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.YUBIN, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.JUSYO, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.NO, GetType(Integer))
    End Sub

#Region "拡大表示対応"
    ' ''-----------------------------------------
    ' '** 初期表示
    ' ''-----------------------------------------
    Private Sub OrderDetailSearchDest_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
        ' Applies the common window scaling once the window handle exists, before the window is
        ' first shown.
        CommonClass.WindowScale(Me)
    End Sub
#End Region

End Class
