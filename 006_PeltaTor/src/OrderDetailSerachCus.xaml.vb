' A WPF dialog for finding a customer, listing that customer's past order lines, ticking some of
' them, and handing the customer and the ticked lines back through ResultData. A search builds a
' SELECT on CUSTOMER that filters by customer number and name in SQL. It then filters by phone and
' e-mail in memory and fills _customerData, which grdCustomer shows. Selecting a customer reloads
' _detailData from CHUMON joined with CHUMON_D and CHUMON_Z. Confirming reads each ticked line
' again from CHUMON_D by ID and ITEM_NO to fill Result. Both DataTables are created in Loaded and
' must exist before any search or selection handler runs, and every query goes through the
' Database object passed to the constructor.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Xml.Linq
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Public Partial Class OrderDetailSerachCus
    Inherits Window
    '#########################################################################################################
    ' DataTableカラム名定義クラス(顧客)
    '#########################################################################################################
    Private Class CustomerDataColumn
        ''' <summary>
        ''' Each value is both a column of the grid table and, except ORGJUSYO, a CUSTOMER column
        ''' name read in btnSearch_Click through readDrow(CustomerDataColumn.X), so a changed value
        ''' breaks that lookup.
        ''' </summary>
        Public Const CUSTNO As String = "顧客番号"
        Public Const COMPANY As String = "顧客会社名"
        Public Const DIVISION As String = "顧客所属"
        Public Const SIMEI As String = "顧客名"
        Public Const TEL As String = "TEL番号"
        Public Const YUBIN As String = "郵便番号"
        Public Const JUSYO As String = "住所"
        Public Const EMAIL As String = "EMAIL"
        Public Const KANA As String = "顧客名カナ"
        ''' <summary>
        ''' Stored as Int32 in the grid table; grdCustomer_SelectionChanged uses it as the key for
        ''' the order query.
        ''' </summary>
        Public Const NO As String = "顧客NO"
        ''' <summary>
        ''' Not a database column: it keeps the address as read, with its line breaks, while JUSYO
        ''' holds a copy with CR and LF removed for the grid; btnEdit_Click returns this one.
        ''' </summary>
        Public Const ORGJUSYO As String = "元住所"
    End Class

    '#########################################################################################################
    ' DataTableカラム名定義クラス(明細)
    '#########################################################################################################
    Private Class DetailDataColumn
        ''' <summary>
        ''' Only this column is edited by the user; btnEdit_Click and CheckAll index it by the
        ''' literal "ISCHECKED", so the value cannot change on its own.
        ''' </summary>
        Public Const ISCHECKED As String = "ISCHECKED"   'チェックボックス
        Public Const ORDYMD As String = "注文日"      '注文日
        Public Const ITEMID As String = "商品ID"      '商品ID
        Public Const ITEMMEI As String = "商品名"       '商品名
        Public Const DESTNAME As String = "送付先"      '送付先
        ''' <summary>
        ''' ID and ITEMNO are carried so btnEdit_Click can read the exact CHUMON_D line again; it
        ''' also reads them by the literals "ID" and "ITEMNO".
        ''' </summary>
        Public Const ID As String = "ID"           'ID
        Public Const ITEMNO As String = "ITEMNO"       'ITEM_NO
    End Class

    '#########################################################################################################
    ' 渡す値を格納する
    '#########################################################################################################
    Public Class Result

        ''' <summary>
        ''' Each string starts as String.Empty, and btnEdit_Click sets each one from the selected
        ''' customer row through StringLib.NullToEmpty.
        ''' </summary>
        Public CustNo As String = String.Empty
        Public Company As String = String.Empty
        Public Division As String = String.Empty
        Public Simei As String = String.Empty
        Public Yubin As String = String.Empty
        Public Jusyo As String = String.Empty
        Public Tel As String = String.Empty
        Public EMail As String = String.Empty
        Public Kana As String = String.Empty
        ''' <summary>
        ''' Taken from the Int32 NO column of the grid row, so it holds that number as text.
        ''' </summary>
        Public No As String = String.Empty
        ''' <summary>
        ''' One entry per ticked detail row, in grid order; empty when nothing was ticked.
        ''' </summary>
        Public Detail As New List(Of ResultDetail)

    End Class

    ''' <summary>
    ''' Describes one ticked order line, filled from a fresh CHUMON_D read rather than from the
    ''' grid, so it carries price and tax fields the grid does not hold.
    ''' </summary>
    Public Class ResultDetail

        Public ItemId As String = String.Empty
        Public ItemMei As String = String.Empty
        Public Color As String = String.Empty
        Public Size As String = String.Empty

        ''' <summary>
        ''' Genka, Tanka, Suryo and Total come from ITEM_GENKA, ITEM_TANKA, ITEM_QTY and ITEM_PRICE;
        ''' Total is read as stored, not computed here.
        ''' </summary>
        Public Genka As Decimal = 0D
        Public Tanka As Decimal = 0D
        Public Suryo As Decimal = 0D
        Public Total As Decimal = 0D

        ''' <summary>
        ''' ZeiKbn comes from ITEM_TAX and ReducedKbn from REDUCEDKBN. When the CHUMON_D lookup
        ''' finds no row, every field keeps these defaults, and the entry is still added.
        ''' </summary>
        Public ZeiKbn As Integer = 0
        Public ReducedKbn As Integer = 0

    End Class

    ''' <summary>
    ''' Supplied by the caller through the constructor and used for every query; this window neither
    ''' opens nor disposes it.
    ''' </summary>
    Private _db As Database = Nothing                   'データベース接続オブジェクト
    ''' <summary>
    ''' _customerData and _detailData are created in Loaded and bound as the grids' DataContext;
    ''' later handlers clear and refill these same instances, so the bindings stay valid.
    ''' </summary>
    Private _customerData As DataTable = Nothing        '取得データを保持するテーブル(顧客)
    Private _detailData As DataTable = Nothing          '取得データを保持するテーブル(明細)
    ''' <summary>
    ''' Stays Nothing until a confirm with a selected customer reads all its checked lines. Closing
    ''' with the close button does not reset it.
    ''' </summary>
    Public ReadOnly Property ResultData As OrderDetailSerachCus.Result
        Get
            Return _result
        End Get
    End Property
    Private _result As Result = Nothing
    ''' <summary>
    ''' The reference is only stored; nothing here reassigns db, so ByRef has no visible effect on
    ''' the caller.
    ''' </summary>
    Public Sub New(ByRef db As Database)

        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db

    End Sub
    '#########################################################################################################
    ' 顧客検索''formメソッド
    '#########################################################################################################
    Private Sub OrderDetailSerachCus_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded

        '画面初期化
        InitialScreen()

        'DataGrid初期化処理
        MakeCustomerData()
        ' Both tables are built before the DataContext assignments and before any search, since
        ' btnSearch_Click and grdCustomer_SelectionChanged clear their rows without a Nothing
        ' check.
        MakeDetailData()

        '初期化処理
        grdCustomer.DataContext = _customerData
        ' btnEdit_Click and CheckAll read the rows back through grdDetail.DataContext, which is
        ' this same _detailData.
        grdDetail.DataContext = _detailData


    End Sub
    '#########################################################################################################
    ' 画面初期化
    '#########################################################################################################
    Private Sub InitialScreen()

        ' Clears the four boxes that btnSearch_Click checks; with all four empty, a search is
        ' refused.
        txtTel.Clear()
        txtCustomer_id.Clear()
        txtSimei.Clear()
        txtEmail.Clear()

    End Sub
    '#########################################################################################################
    ' 決定イベントProcedure
    '   選択された顧客情報の取得とウィンドウのクローズ
    '#########################################################################################################
    Private Sub btnEdit_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnEdit.Click

        ' The XElement serves only as a text buffer: its Value joins the added pieces, and numbers
        ' added to it become their text.
        Dim xns As XNamespace = "" '名前空間の設定はなし
        Dim xn_SQL As XName = xns.GetName("SQL")

        '選択データ確認
        Dim dtrv As DataRowView = grdCustomer.SelectedItem
        ' Without a selected customer the button does nothing: the window stays open and
        ' ResultData keeps its current value.
        If (dtrv Is Nothing) Then Return

        Dim cur As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try

            ' _result is assigned before the detail reads. If one of those reads fails, the
            ' message is shown, the window stays open, and ResultData is reset to Nothing.
            _result = New Result()

            ' Values come from the grid row rather than a new query, so they are what the last
            ' search read.
            _result.CustNo = StringLib.NullToEmpty(dtrv(CustomerDataColumn.CUSTNO).ToString())
            _result.Company = StringLib.NullToEmpty(dtrv(CustomerDataColumn.COMPANY).ToString())
            _result.Division = StringLib.NullToEmpty(dtrv(CustomerDataColumn.DIVISION).ToString())
            _result.Simei = StringLib.NullToEmpty(dtrv(CustomerDataColumn.SIMEI).ToString())
            _result.Yubin = StringLib.NullToEmpty(dtrv(CustomerDataColumn.YUBIN).ToString())
            ' Takes ORGJUSYO, the address with its original line breaks, not the flattened JUSYO
            ' shown in the grid.
            _result.Jusyo = StringLib.NullToEmpty(dtrv(CustomerDataColumn.ORGJUSYO).ToString())
            _result.Tel = StringLib.NullToEmpty(dtrv(CustomerDataColumn.TEL).ToString())
            _result.EMail = StringLib.NullToEmpty(dtrv(CustomerDataColumn.EMAIL).ToString())
            _result.Kana = StringLib.NullToEmpty(dtrv(CustomerDataColumn.KANA).ToString())
            _result.No = StringLib.NullToEmpty(dtrv(CustomerDataColumn.NO).ToString())

            ' A new ResultDetail is created for each ticked row, so entries never share one
            ' object.
            Dim detail As ResultDetail = Nothing
            ' The rows were loaded when the current customer was selected. ISCHECKED is never
            ' DBNull here because each row is created with False, so the DirectCast to Boolean
            ' holds.
            For Each row As DataRow In DirectCast(grdDetail.DataContext, DataTable).Rows
                If (DirectCast(row("ISCHECKED"), Boolean)) Then
                    detail = New ResultDetail()
                    ' SQLを組み立てる
                    Dim xel As New XElement(xn_SQL)
                    ' Builds one lookup per ticked line. For example, ID 1203 and ITEMNO 2 give,
                    ' after Trim and tab replacement, SELECT * FROM [CHUMON_D] WHERE [ID] = 1203
                    ' AND [ITEM_NO] = 2, spread over several lines.
                    xel.Add(vbLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SELECT" & vbLf &
                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "*" & vbLf &
                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "FROM [CHUMON_D]" & vbLf &
                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE [ID] = ")
                    ' Both keys go through EmptyToZeroI, so they enter the SQL as integers without
                    ' quotes.
                    xel.Add(StringLib.EmptyToZeroI(row("ID").ToString()))
                    xel.Add(vbLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " AND [ITEM_NO] = ")
                    xel.Add(StringLib.EmptyToZeroI(row("ITEMNO").ToString()))

                    ' SQL整形（タブ削除、前後空白削除）
                    Dim sql As String = xel.Value.Trim().Replace(vbTab, " ")


                    ' A database error here lands in the Catch, which discards the whole Result,
                    ' including lines already read.
                    Using dt As DataTable = _db.Read(sql)
                        ' Only the first row returned is used; with none, the entry keeps its
                        ' default values.
                        If (0 < dt.Rows.Count) Then
                            Dim drow = dt.Rows(0)

                            detail.ItemId = StringLib.NullToEmpty(drow("ITEM_ID").ToString())
                            detail.ItemMei = StringLib.NullToEmpty(drow("ITEM_MEI").ToString())
                            detail.Color = StringLib.NullToEmpty(drow("ITEM_COLOR").ToString())
                            detail.Size = StringLib.NullToEmpty(drow("ITEM_SIZE").ToString())

                            detail.Genka = StringLib.EmptyToZeroD(drow("ITEM_GENKA").ToString())
                            detail.Tanka = StringLib.EmptyToZeroD(drow("ITEM_TANKA").ToString())
                            detail.Suryo = StringLib.EmptyToZeroD(drow("ITEM_QTY").ToString())
                            detail.Total = StringLib.EmptyToZeroD(drow("ITEM_PRICE").ToString())

                            detail.ZeiKbn = StringLib.EmptyToZeroI(drow("ITEM_TAX").ToString())
                            detail.ReducedKbn = StringLib.EmptyToZeroI(drow("REDUCEDKBN").ToString())

                        End If
                    End Using

                    ' Added whether or not the lookup found a row, so on success Detail has one
                    ' entry per ticked line.
                    _result.Detail.Add(detail)
                End If
            Next

        Catch ex As Exception
            _result = Nothing
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
            ' Finally still runs before this Return, so the cursor is restored and Close below is
            ' skipped.
            Return

        Finally
            ' Restores the cursor saved before the wait cursor on every path, including the error
            ' return.
            Me.Cursor = cur
        End Try

        ' Reached only after every ticked line was read, so closing through this button leaves a
        ' filled ResultData.
        Close()

    End Sub
    '#########################################################################################################
    ' 閉じるイベントProcedure
    '#########################################################################################################
    Private Sub btnClose_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnClose.Click

        ' Closes without touching _result.
        Close()

    End Sub
    '#########################################################################################################
    ' 検索イベントProcedure
    '#########################################################################################################
    Private Sub btnSearch_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnSearch.Click

        Dim xns As XNamespace = "" '名前空間の設定はなし
        Dim xn_SQL As XName = xns.GetName("SQL")


        '検索条件入力チェック
        If (String.IsNullOrEmpty(txtTel.Text) AndAlso _
            String.IsNullOrEmpty(txtCustomer_id.Text) AndAlso _
            String.IsNullOrEmpty(txtSimei.Text) AndAlso _
            String.IsNullOrEmpty(txtEmail.Text) _
        ) Then
            ' Only customer number and name go into the SQL. If only phone or e-mail is entered,
            ' the query reads every customer, and filtering happens in the loop below.
            MessageBoxEx.Show(Me, "検索条件を入力して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(txtTel)
            Return
        End If

        'DBアクセス開始
        Dim cur As Cursor = Me.Cursor
        ' The customer table is cleared next, before the query, so on a failure or an empty result
        ' the grid shows no rows; the detail table is not cleared by a search.
        Me.Cursor = Cursors.Wait
        ' SQLを組み立てる


        _customerData.Rows.Clear()

        Try

            ' Base query with no condition. Trim removes the leading line breaks and trailing
            ' spaces, and tabs then become spaces.
            Dim xel As New XElement(xn_SQL)
            xel.Add(vbLf & vbTab & vbTab & vbTab & vbTab &
                "SELECT" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "[顧客番号]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[顧客会社名]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[顧客所属]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[顧客名]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[TEL番号]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[郵便番号]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[住所]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[EMAIL]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[顧客名カナ]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[顧客NO]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[TEL番号2]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[TEL番号3]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[EMAIL2]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[EMAIL3]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[EMAIL4]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[EMAIL5]" & vbLf &
            vbTab & vbTab & vbTab & vbTab & "FROM [CUSTOMER]" & vbLf &
            vbTab & vbTab & vbTab & " ")

            ' SQL整形（タブ削除、前後空白削除）
            Dim sql As String = xel.Value.Trim().Replace(vbTab, " ")


            ' Collects the conditions joined by AND; it stays empty when neither customer number
            ' nor name was entered, and then no WHERE is added.
            Dim selectSql As String = String.Empty

            ' Customer number must match exactly; the input passes through _db.Escape before it is
            ' placed between the quotes.
            If (Not String.IsNullOrEmpty(txtCustomer_id.Text)) Then
                selectSql += "[顧客番号] = '" & _db.Escape(txtCustomer_id.Text) & _
                    "'"
            End If

            If (Not String.IsNullOrEmpty(txtSimei.Text)) Then
                If (Not String.IsNullOrEmpty(selectSql)) Then selectSql += " AND "

                selectSql += "("

                selectSql += "REPLACE(REPLACE([顧客名], '　', ''), ' ', '')" & _
                    " LIKE REPLACE(REPLACE('%" & _db.Escape(txtSimei.Text) & "%', '　', ''), ' ', '')"
                selectSql += " OR REPLACE(REPLACE([顧客名カナ], '　', ''), ' ', '')" & _
                   " LIKE REPLACE(REPLACE('%" & _db.Escape(txtSimei.Text) & "%', '　', ''), ' ', '')"

                selectSql += ")"
            End If

            If (Not String.IsNullOrEmpty(selectSql)) Then sql += (" WHERE " + selectSql)
    
            ' Rows come back ordered by 顧客NO, and the loop keeps that order in the grid.
            sql += "ORDER BY [顧客NO]"

            Using dt As DataTable = _db.Read(sql)

                ' The input and all three stored phone columns go through StringLib.PicupNum
                ' before comparison. If the input's result is empty, the phone check passes for
                ' every row even though the box had text.
                Dim tel As String = StringLib.PicupNum(txtTel.Text)
                ' E-mail must equal one of EMAIL to EMAIL5 in full, ignoring case; a DBNull column
                ' reads as an empty string and never matches non-empty input.
                Dim email As String = txtEmail.Text

                Dim drow As DataRow = Nothing
                For Each readDrow As DataRow In dt.Rows

                    '電話番号が指定されなかったらTRUEになる
                    If (String.IsNullOrEmpty(tel) OrElse
                        String.Compare(StringLib.PicupNum(StringLib.NullToEmpty(readDrow("TEL番号").ToString())), tel, True) = 0 OrElse _
                        String.Compare(StringLib.PicupNum(StringLib.NullToEmpty(readDrow("TEL番号2").ToString())), tel, True) = 0 OrElse _
                        String.Compare(StringLib.PicupNum(StringLib.NullToEmpty(readDrow("TEL番号3").ToString())), tel, True) = 0) Then

                        'メールアドレスが指定されなかったらTRUEになる
                        If (String.IsNullOrEmpty(email) OrElse
                            String.Compare(readDrow("EMAIL").ToString, email, True) = 0 OrElse _
                            String.Compare(readDrow("EMAIL2").ToString, email, True) = 0 OrElse _
                            String.Compare(readDrow("EMAIL3").ToString, email, True) = 0 OrElse _
                            String.Compare(readDrow("EMAIL4").ToString, email, True) = 0 OrElse _
                            String.Compare(readDrow("EMAIL5").ToString, email, True) = 0) Then

                            drow = _customerData.NewRow()
                            drow(CustomerDataColumn.CUSTNO) = StringLib.NullToEmpty(readDrow(CustomerDataColumn.CUSTNO).ToString())
                            drow(CustomerDataColumn.COMPANY) = StringLib.NullToEmpty(readDrow(CustomerDataColumn.COMPANY).ToString())
                            drow(CustomerDataColumn.DIVISION) = StringLib.NullToEmpty(readDrow(CustomerDataColumn.DIVISION).ToString())
                            drow(CustomerDataColumn.SIMEI) = StringLib.NullToEmpty(readDrow(CustomerDataColumn.SIMEI).ToString())
                            drow(CustomerDataColumn.TEL) = StringLib.NullToEmpty(readDrow(CustomerDataColumn.TEL).ToString())
                            drow(CustomerDataColumn.YUBIN) = StringLib.NullToEmpty(readDrow(CustomerDataColumn.YUBIN).ToString())
                            ' Line breaks are removed only for display; ORGJUSYO below stores the
                            ' original text.
                            drow(CustomerDataColumn.JUSYO) = StringLib.NullToEmpty(readDrow(CustomerDataColumn.JUSYO).ToString()).Replace(vbCr, String.Empty).Replace(vbLf, String.Empty)
                            drow(CustomerDataColumn.EMAIL) = StringLib.NullToEmpty(readDrow(CustomerDataColumn.EMAIL).ToString())
                            drow(CustomerDataColumn.KANA) = StringLib.NullToEmpty(readDrow(CustomerDataColumn.KANA).ToString())
                            ' Converted to an integer for the Int32 column; this value is the key
                            ' used when the customer is selected.
                            drow(CustomerDataColumn.NO) = StringLib.EmptyToZeroI(readDrow(CustomerDataColumn.NO).ToString())
                            drow(CustomerDataColumn.ORGJUSYO) = StringLib.NullToEmpty(readDrow(CustomerDataColumn.JUSYO).ToString())

                            _customerData.Rows.Add(drow)

                        End If

                    End If

                Next

            End Using


        Catch ex As Exception
            ' After a failure the message is shown and the customer grid stays empty, because it
            ' was cleared before the query.
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return

        Finally
            Me.Cursor = cur
        End Try

    End Sub
    '#########################################################################################################
    ' 顧客リスト初期化(GRID用)
    '#########################################################################################################
    Private Sub MakeCustomerData()
        ' Column names and types must match what btnSearch_Click writes and btnEdit_Click reads;
        ' NO is Int32 and the others are String.
        _customerData = New DataTable

        _customerData.Columns.Add(CustomerDataColumn.CUSTNO, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.COMPANY, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.DIVISION, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.SIMEI, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.TEL, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.YUBIN, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.JUSYO, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.EMAIL, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.KANA, GetType(String))
        _customerData.Columns.Add(CustomerDataColumn.NO, GetType(Int32))
        _customerData.Columns.Add(CustomerDataColumn.ORGJUSYO, GetType(String))

    End Sub
    '#########################################################################################################
    ' 明細リスト初期化(GRID用)
    '#########################################################################################################
    Private Sub MakeDetailData()
        ' ISCHECKED is Boolean so the grid's check box can bind to it; ID and ITEMNO are Int32
        ' keys used to read CHUMON_D lines again.
        _detailData = New DataTable

        _detailData.Columns.Add(DetailDataColumn.ISCHECKED, GetType(Boolean))
        _detailData.Columns.Add(DetailDataColumn.ORDYMD, GetType(String))
        _detailData.Columns.Add(DetailDataColumn.ITEMID, GetType(String))
        _detailData.Columns.Add(DetailDataColumn.ITEMMEI, GetType(String))
        _detailData.Columns.Add(DetailDataColumn.DESTNAME, GetType(String))
        _detailData.Columns.Add(DetailDataColumn.ID, GetType(Int32))
        _detailData.Columns.Add(DetailDataColumn.ITEMNO, GetType(Int32))

    End Sub
    '#########################################################################################################
    ' 顧客選択後イベント
    '#########################################################################################################
    Private Sub grdCustomer_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles grdCustomer.SelectionChanged

        Dim xns As XNamespace = "" '名前空間の設定はなし
        Dim xn_SQL As XName = xns.GetName("SQL")

        'フォーカス移行時に選択行があるか確認
        Dim drowv As DataRowView = grdCustomer.SelectedItem
        ' With no customer row selected, the handler returns before clearing, so any detail rows
        ' already shown stay.
        If (drowv Is Nothing) Then Return

        'DBアクセス開始
        _detailData.Rows.Clear()

        ' The detail table was just cleared, so it stays empty until the query succeeds and
        ' remains empty on an error.
        Dim cur As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        ' SQLを組み立てる
        Try

            ' Reads all order lines of the customer: CHUMON joined to its CHUMON_D lines, plus a
            ' left join to CHUMON_Z on ID and the line's destination number, which keeps lines
            ' with no matching CHUMON_Z row.
            Dim xel As New XElement(xn_SQL)
            xel.Add(vbLf & vbTab & vbTab & vbTab & vbTab &
                "SELECT" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "[CHUMON].[ID]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[受注日]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[ITEM_NO]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[ITEM_ID]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[ITEM_MEI]" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & ",[SOUF_SIMEI]" & vbLf &
            vbTab & vbTab & vbTab & vbTab & "FROM [CHUMON]" & vbLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "INNER JOIN [CHUMON_D]" & vbLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ON [CHUMON_D].[ID] = [CHUMON].[ID]" & vbLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "LEFT OUTER JOIN [CHUMON_Z]" & vbLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ON [CHUMON_Z].[ID] = [CHUMON_D].[ID]" & vbLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND [CHUMON_Z].[SOUF_NO] = [CHUMON_D].[ITEM_DESTNO]" & vbLf &
            vbTab & vbTab & vbTab & vbTab & "WHERE [顧客NO] = ")
            ' The customer key goes in as an integer with no quotes.
            xel.Add(StringLib.EmptyToZeroI(drowv(CustomerDataColumn.NO).ToString()))
            ' Newest order date first, then order ID descending, and the lines within one order by
            ' ITEM_NO ascending.
            xel.Add(vbLf &
            vbTab & vbTab & vbTab & vbTab & "ORDER BY" & vbLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "[受注日] DESC" & vbLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & ",[CHUMON].[ID] DESC" & vbLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & ",[ITEM_NO]" & vbLf &
            vbTab & vbTab & vbTab & " ")

            ' SQL整形（タブ削除、前後空白削除）
            Dim sql As String = xel.Value.Trim().Replace(vbTab, " ")


            Using dt As DataTable = _db.Read(sql)
                Dim drow As DataRow = Nothing
                For Each readDrow As DataRow In dt.Rows

                    drow = _detailData.NewRow()
                    ' Every line starts unticked, so ISCHECKED is never DBNull when btnEdit_Click
                    ' casts it.
                    drow(DetailDataColumn.ISCHECKED) = False
                    drow(DetailDataColumn.ORDYMD) = StringLib.NullToEmpty(readDrow("受注日").ToString())
                    drow(DetailDataColumn.ITEMID) = StringLib.NullToEmpty(readDrow("ITEM_ID").ToString())
                    drow(DetailDataColumn.ITEMMEI) = StringLib.NullToEmpty(readDrow("ITEM_MEI").ToString())
                    drow(DetailDataColumn.DESTNAME) = StringLib.NullToEmpty(readDrow("SOUF_SIMEI").ToString())
                    ' ID and ITEM_NO are kept so each ticked line can be read again by its key.
                    drow(DetailDataColumn.ID) = StringLib.EmptyToZeroI(readDrow("ID").ToString())
                    drow(DetailDataColumn.ITEMNO) = StringLib.EmptyToZeroI(readDrow("ITEM_NO").ToString())

                    _detailData.Rows.Add(drow)
                Next
            End Using


        Catch ex As Exception
            ' The detail grid stays empty after a failed read because its rows were cleared first.
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return

        Finally
            Me.Cursor = cur
        End Try

    End Sub
    '#########################################################################################################
    ' CheckBox全チェックイベント
    '#########################################################################################################
    Private Sub CheckAll(sender As Object, e As System.Windows.RoutedEventArgs)


        ' Sets every detail row to the header check box's state. IsChecked is a nullable Boolean,
        ' so an indeterminate state does not compare as True and clears all ticks.
        Dim chkAll = DirectCast(sender, CheckBox)
        For Each row As DataRow In DirectCast(grdDetail.DataContext, DataTable).Rows
            If chkAll.IsChecked = True Then
                row("ISCHECKED") = True
            Else
                row("ISCHECKED") = False
            End If
        Next

    End Sub
    '#########################################################################################################
    ' ウィンドウサイズ(初期表示)
    '#########################################################################################################
    Private Sub OrderDetailSerachCus_SourceInitialized(sender As Object, e As System.EventArgs) Handles MyBase.SourceInitialized

        ' Runs on SourceInitialized, which WPF raises before Loaded, so it acts before the grids
        ' are built or filled.
        CommonClass.WindowScale(Me)

    End Sub

End Class
