' A WPF window that runs the SQL held in its print options and lists the resulting orders or
' customers with a tick box per row. It also writes several comma-separated export files from
' order data and records exported orders in the PRINTED table. The caller must pass the report
' definition through SetterReport and the options through SetterPrintOption before the window
' loads, because the Loaded handler and DisplayData read dbRep and printOption without checks. On
' load, CreateTable builds the two backing tables, DisplayData fills and binds them, and an empty
' or failed result closes the window. The export writers each read order rows per OutputData entry
' and hand them to a writer object one line at a time.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class SelectPrint
    Inherits System.Windows.Window

#Region "Members"
    ''' <summary>
    ''' Database handle received by the constructor. Every query in this window goes through it: the
    ''' list SQL, the tax lookup, the export queries and the PRINTED transaction.
    ''' </summary>
    Dim _db As Database = Nothing
    ''' <summary>
    ''' Login information received by the constructor and kept for the lifetime of the window.
    ''' </summary>
    Dim _loginInfo As LoginInfo = Nothing
    ''' <summary>
    ''' Positions of the order grid's columns. Each member is cast to an index into grdList.Columns,
    ''' so ISCHECKED is column 0 and SOUFUNO is column 18. The order here has to match the grid's
    ''' column order, or headers and visibility are set on the wrong column.
    ''' </summary>
    Private Enum ListColumnOrder
        ISCHECKED
        ID
        COMPANY
        SIMEI
        BIKO3
        ORDDATE
        SYUYOTEIDATE
        BIKO1
        BIKO2
        SCOMPANY
        SSIMEI
        ITEMID
        SEIGAKU
        UCHIZEI
        INSHIZEI
        EMAIL
        TEL
        YUBIN
        SOUFUNO
    End Enum
    ''' <summary>
    ''' Column names of listData. CreateTable uses these constants to define the columns and
    ''' DisplayData uses them to fill rows, so the two stay in step when a name changes here.
    ''' </summary>
    Private Class ListColumnName
        Public Const ISCHECKED As String = "ISCHECKED"
        Public Const ID As String = "ID"
        Public Const COMPANY As String = "COMPANY"
        Public Const SIMEI As String = "SIMEI"
        Public Const BIKO3 As String = "BIKO3"
        Public Const ORDDATE As String = "ORDDATE"
        Public Const SYUYOTEIDATE As String = "SYUYOTEIDATE"
        Public Const BIKO1 As String = "BIKO1"
        Public Const BIKO2 As String = "BIKO2"
        Public Const SCOMPANY As String = "SCOMPANY"
        Public Const SSIMEI As String = "SSIMEI"
        Public Const ITEMID As String = "ITEMID"
        Public Const SEIGAKU As String = "SEIGAKU"
        Public Const UCHIZEI As String = "UCHIZEI"
        Public Const INSHIZEI As String = "INSHIZEI"
        Public Const EMAIL As String = "EMAIL"
        Public Const TEL As String = "TEL"
        Public Const YUBIN As String = "YUBIN"
        Public Const SOUFUNO As String = "SOUFUNO"
    End Class

    '受注一覧
    Private listData As DataTable = Nothing
    '顧客一覧
    Private customerData As DataTable = Nothing

    ''' <summary>
    ''' Column names of customerData. CreateTable uses them to define the table and DisplayData uses
    ''' them to fill it from the customer query, which has a different shape from the order query.
    ''' </summary>
    Private Class CustomerColumnName
        Public Const ISCHECKED As String = "ISCHECKED"
        Public Const COMPANY As String = "COMPANY"
        Public Const SIMEI As String = "SIMEI"
        Public Const JUSYO As String = "JUSYO"
        Public Const TEL As String = "TEL"
        Public Const NO As String = "NO"
        Public Const YUBIN As String = "YUBIN"
    End Class

    'Report基本情報
    Dim dbRep As Report = Nothing

    ''' <summary>
    ''' Options for this run, set through SetterPrintOption. DisplayData reads the SQL text and the
    ''' IsDistinct and IsCheckTransfer switches from it, so it has to be set before the window
    ''' loads.
    ''' </summary>
    Dim printOption As SelectReport.PrintOption = Nothing

#End Region

    ''' <summary>
    ''' SelectReportのReportクラスをセット(SelectReportで読み込んだ物を再利用)
    ''' </summary>
    Public Sub SetterReport(ByRef rep As Report)
        ' The instance already read by the caller is reused rather than read again. Its Report_no
        ' then drives the button captions, the visible columns, the carrier filter groups and the
        ' default export paths.
        Me.dbRep = rep
    End Sub
    ''' <summary>
    ''' Must be called before the Loaded event, since DisplayData dereferences printOption without a
    ''' null check.
    ''' </summary>
    Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
        printOption = opt
    End Sub
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByRef db As Database, ByRef logInfo As LoginInfo)
        MyBase.New()
        InitializeComponent()

        ' The constructor only stores references and reads no data. Loading waits for the Loaded
        ' event, so SetterReport and SetterPrintOption can still be called between construction
        ' and showing the window.
        _db = db
        _loginInfo = logInfo

        ' The print button's Click is attached here with AddHandler, so btnPrint_Click must not
        ' also get a Handles clause, or it would run twice per click.
        AddHandler btnPrint.Click, AddressOf btnPrint_Click
    End Sub
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    Private Sub SelectPrint_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        ' The report number sets the caption of the action button and whether the output-path
        ' button can be used. Every listed file-export number enables the path button. Case 92
        ' repeats the first group's settings, and 101 differs only in its caption. Any other
        ' number gets the preview caption with the path button disabled.
        Select Case dbRep.Report_no
            Case 89, 90, 91, 93, 94, 95, 96, 97, 98, 99, 102, 103, 104
                btnPrint.Content = "CSV出力"
                btnPath.IsEnabled = True
            Case 92 'WellＮＥＴ
                btnPrint.Content = "CSV出力"
                btnPath.IsEnabled = True
            Case 101    'Amazon出荷一覧
                btnPrint.Content = "出力"
                btnPath.IsEnabled = True
            Case Else
                btnPrint.Content = "プレビュー"
                btnPath.IsEnabled = False
        End Select

        '対象テーブル名が設定されている時だけ表示する
        If String.IsNullOrEmpty(dbRep.Other_tbl_name) = False Then
            ' Only one of the two grids is ever visible. A non-empty Other_tbl_name shows the
            ' customer grid and hides the order grid; an empty one does the reverse.
            grdCustomer.Visibility = Windows.Visibility.Visible
            grdList.Visibility = Windows.Visibility.Collapsed
        Else
            grdCustomer.Visibility = Windows.Visibility.Collapsed
            grdList.Visibility = Windows.Visibility.Visible
        End If

        '初期表示処理
        CreateTable()
        ' CreateTable has to run first because DisplayData clears and fills listData and
        ' customerData and would fail on tables that are still Nothing.
        DisplayData()

        '表示件数が 0 件の場合は、終わり
        If grdList.DataContext Is Nothing OrElse _
                DirectCast(grdList.DataContext, DataTable).Rows.Count = 0 Then

            ' The window closes only when both grids are unbound or have no rows. DisplayData
            ' binds both tables only when it succeeds, so after an exception both DataContexts
            ' stay Nothing and this branch also closes the window.
            If grdCustomer.DataContext Is Nothing OrElse _
                    DirectCast(grdCustomer.DataContext, DataTable).Rows.Count = 0 Then
                ' The message and Close are queued on the dispatcher at Loaded priority. They
                ' therefore run after this handler has returned, instead of closing the window
                ' from inside its own Loaded event.
                Dispatcher.BeginInvoke(New Action(Sub()
                                                      MessageBoxEx.Show(Me, "該当するデータがありません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                                      Close()
                                                  End Sub), Windows.Threading.DispatcherPriority.Loaded)
            End If

        End If

    End Sub
    ''' <summary>
    ''' 閉じるボタン
    ''' </summary>
    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' 全てにチェック、解除を設定する処理
    ''' </summary>
    Private Sub CheckAll(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Copies the header checkbox state to ISCHECKED on every row of the bound order table. An
        ' indeterminate state (IsChecked Nothing) makes the comparison Nothing, which If treats as
        ' false, so rows are unticked. grdList.DataContext must already hold the table that
        ' DisplayData binds.
        Dim chk As CheckBox = DirectCast(sender, CheckBox)
        For Each row As DataRow In DirectCast(grdList.DataContext, DataTable).Rows
            If chk.IsChecked = True Then
                row(ListColumnName.ISCHECKED) = True
            Else
                row(ListColumnName.ISCHECKED) = False
            End If
        Next
    End Sub
    Private Sub CheckAllCustomer(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Same as CheckAll, but for the customer table bound to grdCustomer and its ISCHECKED
        ' column.
        Dim chk As CheckBox = DirectCast(sender, CheckBox)
        For Each row As DataRow In DirectCast(grdCustomer.DataContext, DataTable).Rows
            If chk.IsChecked = True Then
                row(CustomerColumnName.ISCHECKED) = True
            Else
                row(CustomerColumnName.ISCHECKED) = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' 検索結果をGridに一覧表示する処理
    ''' </summary>
    Private Sub DisplayData()
        ' The wait cursor is saved and put back in Finally, so the normal cursor returns even when
        ' the query or a row conversion throws.
        Dim oldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try

            'ヘッダ設定
            grdList.Columns(ListColumnOrder.SYUYOTEIDATE).Header = dbRep.Date_field
            ' Each remark column takes its header from Biko_lbl1, Biko_lbl2 or Biko_lbl3, or is
            ' collapsed when that label is empty. The matching Biko_fld setting later decides
            ' separately whether the column receives data.
            If String.IsNullOrEmpty(dbRep.Biko_lbl1) = False Then
                grdList.Columns(ListColumnOrder.BIKO1).Header = dbRep.Biko_lbl1
            Else
                grdList.Columns(ListColumnOrder.BIKO1).Visibility = Windows.Visibility.Collapsed
            End If
            If String.IsNullOrEmpty(dbRep.Biko_lbl2) = False Then
                grdList.Columns(ListColumnOrder.BIKO2).Header = dbRep.Biko_lbl2
            Else
                grdList.Columns(ListColumnOrder.BIKO2).Visibility = Windows.Visibility.Collapsed
            End If
            If String.IsNullOrEmpty(dbRep.Biko_lbl3) = False Then
                grdList.Columns(ListColumnOrder.BIKO3).Header = dbRep.Biko_lbl3
            Else
                grdList.Columns(ListColumnOrder.BIKO3).Visibility = Windows.Visibility.Collapsed
            End If

            ' True for the report numbers listed below. When True, the date column is read from
            ' SYUYMD and repeated ID/SOUF_NO pairs are dropped. When False, the date comes from
            ' the Date_field column and no pair check is made.
            Dim flgSyuyYMD As Boolean = True

            '指定帳票以外は送り先情報・消費税のColumnを非表示
            Select Case dbRep.Report_no
                ' The empty cases do nothing. For these report numbers the delivery company,
                ' delivery name, tax and stamp columns stay visible and flgSyuyYMD stays True. Any
                ' other number hides those four columns and clears the flag. The collapses are
                ' never undone inside this method.
                Case 3
                Case 26
                Case 17
                Case 19
                Case 52
                Case 21
                Case 32
                Case 50
                Case 34
                Case 40
                Case 41
                Case 90
                Case 91
                Case 95
                Case 96
                Case 97
                Case 43
                Case 48
                Case 49
                Case 89
                Case 102
                Case 104
                Case Else
                    grdList.Columns(ListColumnOrder.SCOMPANY).Visibility = Windows.Visibility.Collapsed
                    grdList.Columns(ListColumnOrder.SSIMEI).Visibility = Windows.Visibility.Collapsed
                    grdList.Columns(ListColumnOrder.UCHIZEI).Visibility = Windows.Visibility.Collapsed
                    grdList.Columns(ListColumnOrder.INSHIZEI).Visibility = Windows.Visibility.Collapsed
                    flgSyuyYMD = False
            End Select
            Dim chkDistinct As Boolean = False
            ' Duplicate removal needs a label report, the distinct option, and a source table
            ' other than CUSTOMER. This comparison ignores case.
            If dbRep.Lbl_rpt <> 0 AndAlso _
                    printOption.IsDistinct = True AndAlso _
                    String.Compare(dbRep.Other_tbl_name, "CUSTOMER", True) <> 0 Then
                chkDistinct = True
            End If

            ' Only the rows are cleared, so the column definitions made by CreateTable are kept.
            listData.Rows.Clear()
            customerData.Rows.Clear()

            ' distinctKeys holds the phone-and-name keys of rows already kept, and idKeys holds
            ' "ID/SOUF_NO" strings. For example, ID 123 with SOUF_NO 2 gives "123/2".
            ' List.Contains scans the whole list, so each check grows with the number of rows
            ' kept.
            Dim distinctKeys As New System.Collections.Generic.List(Of String)
            Dim idKeys As New System.Collections.Generic.List(Of String)

            ' The result table is disposed when the Using ends. Filtering happens in one pass in
            ' result order, so for any duplicate the first row met is the one kept.
            Using dt As DataTable = _db.Read(printOption.SQL)

                For Each oneRow As DataRow In dt.Rows

                    '重複除外の場合は、電話番号と氏名で判定する
                    If chkDistinct = True Then
                        ' The key joins phone and name with a line feed. The separator keeps phone
                        ' "12" with name "3" apart from phone "1" with name "23", which plain
                        ' concatenation would merge into "123". A row whose key was already
                        ' registered is skipped.
                        If distinctKeys.Contains(StringLib.NullToEmpty(oneRow("検索用電話番号").ToString) _
                                & vbLf & StringLib.NullToEmpty(oneRow("氏名").ToString)) = True Then
                            Continue For
                        End If
                    End If

                    ' The pair is recorded here, before the carrier filter runs. A later row with
                    ' the same ID and SOUF_NO is therefore skipped even if this row is then
                    ' dropped by the filter. Both values pass through EmptyToZeroI and back to
                    ' text before joining.
                    If flgSyuyYMD = True Then
                        If idKeys.Contains(StringLib.EmptyToZeroI(oneRow("ID").ToString).ToString & "/" & StringLib.EmptyToZeroI(oneRow("SOUF_NO").ToString).ToString) = True Then
                            Continue For
                        End If
                        idKeys.Add(StringLib.EmptyToZeroI(oneRow("ID").ToString).ToString & "/" & StringLib.EmptyToZeroI(oneRow("SOUF_NO").ToString).ToString)
                    End If

                    ' The carrier filter applies only when the option is on and the result set has
                    ' a SOUF_TRANSFER column. Without that column every row passes.
                    If printOption.IsCheckTransfer = True Then
                        '指定運送業者以外を出力しない
                        If dt.Columns.Contains("SOUF_TRANSFER") = True Then

                            Dim chkTransfer As String = StringLib.NullToEmpty(oneRow("SOUF_TRANSFER").ToString)
                            ' Each case is a group of report numbers with its own carrier
                            ' keywords. If SOUF_TRANSFER contains any keyword of the group, Exit
                            ' Select keeps the row; otherwise Continue For drops it. Report
                            ' numbers not in any group keep every row.
                            Select Case dbRep.Report_no
                                Case 2, 3, 25, 26, 90, 97
                                    If StringLib.IndexOfText(chkTransfer, "ヤマト") <> -1 OrElse _
                                            StringLib.IndexOfText(chkTransfer, "クロネコ") <> -1 Then
                                        Exit Select
                                    End If
                                    Continue For
                                Case 16, 17, 42, 43
                                    If StringLib.IndexOfText(chkTransfer, "日通") <> -1 OrElse _
                                            StringLib.IndexOfText(chkTransfer, "日本通運") <> -1 Then
                                        Exit Select
                                    End If
                                    Continue For
                                Case 18, 19, 51, 52, 91, 96, 104
                                    If StringLib.IndexOfText(chkTransfer, "佐川") <> -1 Then
                                        Exit Select
                                    End If
                                    Continue For
                                Case 20, 21, 40, 41, 47, 48, 49, 89, 95, 102
                                    If StringLib.IndexOfText(chkTransfer, "郵") <> -1 OrElse _
                                            StringLib.IndexOfText(chkTransfer, "ゆう") <> -1 Then
                                        Exit Select
                                    End If
                                    Continue For
                                Case 31, 32, 50, 53
                                    If StringLib.IndexOfText(chkTransfer, "福") <> -1 Then
                                        Exit Select
                                    End If
                                    Continue For
                                Case 33, 34
                                    If StringLib.IndexOfText(chkTransfer, "西濃") <> -1 OrElse _
                                            StringLib.IndexOfText(chkTransfer, "カンガル") <> -1 Then
                                        Exit Select
                                    End If
                                    Continue For
                            End Select
                        End If

                    End If

                    ' The key is registered only after the ID/SOUF_NO check and the carrier filter
                    ' have kept the row.
                    If chkDistinct = True Then
                        distinctKeys.Add(StringLib.NullToEmpty(oneRow("検索用電話番号").ToString) _
                                & vbLf & StringLib.NullToEmpty(oneRow("氏名").ToString))
                    End If

                    ' Other_tbl_name is compared with "CUSTOMER" ignoring case. A match fills
                    ' customerData from the customer-shaped columns; anything else, including an
                    ' empty name, fills listData from the order columns.
                    If String.Compare(dbRep.Other_tbl_name, "CUSTOMER", True) <> 0 Then

                        Dim oneItemRow As DataRow = listData.NewRow

                        ' Every new row starts ticked, so by default all listed rows are selected.
                        oneItemRow(ListColumnName.ISCHECKED) = True
                        oneItemRow(ListColumnName.ID) = StringLib.NullToEmpty(oneRow("ID").ToString)
                        oneItemRow(ListColumnName.COMPANY) = StringLib.NullToEmpty(oneRow("会社名").ToString)
                        oneItemRow(ListColumnName.SIMEI) = StringLib.NullToEmpty(oneRow("氏名").ToString)
                        ' Remark cells are read from the result column named in Biko_fld1,
                        ' Biko_fld2 or Biko_fld3. When a setting is empty, the cell is left
                        ' unassigned and stays DBNull. A name missing from the result makes the
                        ' indexer throw, and the Catch reports it.
                        If String.IsNullOrEmpty(dbRep.Biko_fld3) = False Then
                            oneItemRow(ListColumnName.BIKO3) = StringLib.NullToEmpty(oneRow(dbRep.Biko_fld3).ToString)
                        End If
                        oneItemRow(ListColumnName.ORDDATE) = StringLib.NullToEmpty(oneRow("受注日").ToString)
                        If flgSyuyYMD = True Then
                            Dim tempSyukaTeidai As Date
                            ' TryParse leaves the date cell DBNull when SYUYMD cannot be parsed,
                            ' instead of throwing and aborting the whole list.
                            If Date.TryParse(oneRow("SYUYMD").ToString, tempSyukaTeidai) = True Then
                                oneItemRow(ListColumnName.SYUYOTEIDATE) = tempSyukaTeidai
                            End If
                        Else
                            Dim tempSyukaTeidai As Date
                            ' Here the column is looked up by the name stored in Date_field, so
                            ' the report's SQL must return a column with that name.
                            If Date.TryParse(oneRow(dbRep.Date_field).ToString, tempSyukaTeidai) = True Then
                                oneItemRow(ListColumnName.SYUYOTEIDATE) = tempSyukaTeidai
                            End If
                        End If
                        If String.IsNullOrEmpty(dbRep.Biko_fld1) = False Then
                            oneItemRow(ListColumnName.BIKO1) = StringLib.NullToEmpty(oneRow(dbRep.Biko_fld1).ToString)
                        End If
                        If String.IsNullOrEmpty(dbRep.Biko_fld2) = False Then
                            oneItemRow(ListColumnName.BIKO2) = StringLib.NullToEmpty(oneRow(dbRep.Biko_fld2).ToString)
                        End If
                        oneItemRow(ListColumnName.SCOMPANY) = StringLib.NullToEmpty(oneRow("SOUF_COMPANY").ToString)
                        oneItemRow(ListColumnName.SSIMEI) = StringLib.NullToEmpty(oneRow("SOUF_SIMEI").ToString)

                        oneItemRow(ListColumnName.ITEMID) = StringLib.NullToEmpty(oneRow("商品ID1").ToString)
                        ' Stored as Decimal, matching the column type set in CreateTable. The same
                        ' billed amount is converted again below for the stamp check.
                        oneItemRow(ListColumnName.SEIGAKU) = StringLib.EmptyToZeroD(oneRow("請求額").ToString)

                        '消費税の金額を計算する
                        oneItemRow(ListColumnName.UCHIZEI) = GetTax(StringLib.EmptyToZeroI(oneRow("ID").ToString))
                        ' The stamp flag is True when the billed amount minus tax is at least
                        ' 30000. For example, 33000 billed with 3000 tax gives 30000, so True;
                        ' 32999 with 3000 gives 29999, so False. The tax is read back from the
                        ' cell just filled.
                        If StringLib.EmptyToZeroD(oneRow("請求額").ToString) - StringLib.EmptyToZeroD(oneItemRow(ListColumnName.UCHIZEI).ToString) >= 30000 Then
                            oneItemRow(ListColumnName.INSHIZEI) = True
                        Else
                            oneItemRow(ListColumnName.INSHIZEI) = False
                        End If
                        oneItemRow(ListColumnName.EMAIL) = StringLib.NullToEmpty(oneRow("メールアドレス").ToString)
                        oneItemRow(ListColumnName.TEL) = StringLib.NullToEmpty(oneRow("検索用電話番号").ToString)
                        oneItemRow(ListColumnName.YUBIN) = StringLib.PicupNum(oneRow("郵便番号").ToString)
                        oneItemRow(ListColumnName.SOUFUNO) = StringLib.NullToEmpty(oneRow("SOUF_NO").ToString)

                        listData.Rows.Add(oneItemRow)

                    Else
                        Dim oneItemRow As DataRow = customerData.NewRow

                        oneItemRow(CustomerColumnName.ISCHECKED) = True
                        oneItemRow(CustomerColumnName.COMPANY) = StringLib.NullToEmpty(oneRow("顧客会社名").ToString)
                        oneItemRow(CustomerColumnName.SIMEI) = StringLib.NullToEmpty(oneRow("顧客名").ToString)
                        ' CRLF pairs are removed from the address. A lone CR or LF is left in
                        ' place.
                        oneItemRow(CustomerColumnName.JUSYO) = StringLib.NullToEmpty(oneRow("住所").ToString).Replace(vbCrLf, String.Empty)
                        oneItemRow(CustomerColumnName.TEL) = StringLib.NullToEmpty(oneRow("検索用TEL番号").ToString)
                        oneItemRow(CustomerColumnName.NO) = StringLib.NullToEmpty(oneRow("顧客NO").ToString)
                        oneItemRow(CustomerColumnName.YUBIN) = StringLib.PicupNum(oneRow("郵便番号").ToString)
                        customerData.Rows.Add(oneItemRow)
                    End If

                Next

            End Using

            ' The tables are bound only after the loop finishes without error. If anything throws,
            ' the grids keep their previous DataContext, which is Nothing on first load.
            grdList.DataContext = listData
            grdCustomer.DataContext = customerData

        Catch ex As Exception
            ' Errors are shown and not rethrown, so the Loaded handler carries on and then finds
            ' no bound data.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = oldCursor
        End Try
    End Sub
    ''' <summary>
    ''' 一覧Columnの作成()
    ''' </summary>
    Private Sub CreateTable()

        '受注一覧
        listData = New DataTable
        ' Typed columns: the two flags are Boolean, SYUYOTEIDATE is Date, and SEIGAKU and UCHIZEI
        ' are Decimal. DisplayData assigns values of these types; a value that cannot be converted
        ' to a column's type throws on assignment.
        listData.Columns.Add(ListColumnName.ISCHECKED, GetType(Boolean))
        listData.Columns.Add(ListColumnName.ID, GetType(String))
        listData.Columns.Add(ListColumnName.COMPANY, GetType(String))
        listData.Columns.Add(ListColumnName.SIMEI, GetType(String))
        listData.Columns.Add(ListColumnName.BIKO3, GetType(String))
        listData.Columns.Add(ListColumnName.ORDDATE, GetType(String))
        listData.Columns.Add(ListColumnName.SYUYOTEIDATE, GetType(Date))
        listData.Columns.Add(ListColumnName.BIKO1, GetType(String))
        listData.Columns.Add(ListColumnName.BIKO2, GetType(String))
        listData.Columns.Add(ListColumnName.SCOMPANY, GetType(String))
        listData.Columns.Add(ListColumnName.SSIMEI, GetType(String))
        listData.Columns.Add(ListColumnName.ITEMID, GetType(String))
        listData.Columns.Add(ListColumnName.SEIGAKU, GetType(Decimal))
        listData.Columns.Add(ListColumnName.UCHIZEI, GetType(Decimal))
        listData.Columns.Add(ListColumnName.INSHIZEI, GetType(Boolean))
        listData.Columns.Add(ListColumnName.EMAIL, GetType(String))
        listData.Columns.Add(ListColumnName.TEL, GetType(String))
        listData.Columns.Add(ListColumnName.YUBIN, GetType(String))
        listData.Columns.Add(ListColumnName.SOUFUNO, GetType(String))
        '顧客一覧
        customerData = New DataTable
        ' The customer table has one Boolean tick column and six text columns, all filled by the
        ' customer branch of DisplayData.
        customerData.Columns.Add(CustomerColumnName.ISCHECKED, GetType(Boolean))
        customerData.Columns.Add(CustomerColumnName.COMPANY, GetType(String))
        customerData.Columns.Add(CustomerColumnName.SIMEI, GetType(String))
        customerData.Columns.Add(CustomerColumnName.JUSYO, GetType(String))
        customerData.Columns.Add(CustomerColumnName.TEL, GetType(String))
        customerData.Columns.Add(CustomerColumnName.NO, GetType(String))
        customerData.Columns.Add(CustomerColumnName.YUBIN, GetType(String))

    End Sub
    ''' <summary>
    ''' 消費税について
    ''' </summary>
    ''' <param name="id">チェックID</param>
    ''' <returns>消費税</returns>
    Private Function GetTax(id As Integer) As Decimal

        ' Sum of the three stored tax amounts of one order, or amounts computed fresh when the
        ' order has no stored row.
        Dim result As Decimal = 0
        Dim flgCheck As Boolean = False

        ' An XML literal with an embedded expression builds the SQL text. .Value.Trim strips the
        ' line breaks around it, and the Integer parameter is written into the WHERE clause as
        ' digits.
        Dim wk_sql As String = <SQL>
SELECT
	[ZEIRATE1ZEI]
	,[ZEIRATE2ZEI]
	,[ZEIRATE3ZEI]
FROM [CHUMON_T]
WHERE [ID] = <%= id %></SQL>.Value.Trim

        Using dt As DataTable = _db.Read(wk_sql)
            If dt.Rows.Count > 0 Then
                Dim oneRow As DataRow = dt.Rows(0)
                ' Only the first returned row is used, and its three amounts are added. For
                ' example, 800, 0 and 240 give 1040.
                result = StringLib.EmptyToZeroD(oneRow("ZEIRATE1ZEI").ToString) + StringLib.EmptyToZeroD(oneRow("ZEIRATE2ZEI").ToString) + StringLib.EmptyToZeroD(oneRow("ZEIRATE3ZEI").ToString)
            Else
                flgCheck = True
            End If
        End Using

        ' With no stored row, CalcChumonT is given the order ID and run. Its Zeikin1, Zeikin2 and
        ' Zeikin3 are then summed in the same way as the stored columns.
        If flgCheck = True Then
            '新しく計算する
            Dim payCls As New CalcChumonT(_db)
            payCls.ID = id
            payCls.Calc()
            result = payCls.Zeikin1 + payCls.Zeikin2 + payCls.Zeikin3
            payCls = Nothing
        End If

        Return result

    End Function
    ''' <summary>
    ''' ファイル出力場所の設定
    ''' </summary>
    Private Sub btnPath_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnPath.Click
        Dim setDir As String = String.Empty
        Dim ofd As New Microsoft.Win32.OpenFileDialog

        ofd.AddExtension = True
        ofd.CheckPathExists = True
        ofd.CheckFileExists = False

        ' Report 101 offers a text-file filter; every other report offers CSV. Either way an
        ' all-files choice follows.
        Select Case dbRep.Report_no
            Case 101
                ofd.Filter = "ﾃｷｽﾄﾌｧｲﾙ (*.txt)|*.txt|全て (*.*)|*.*"
            Case Else
                ofd.Filter = "CSVﾌｧｲﾙ (*.csv)|*.csv|全て (*.*)|*.*"
        End Select

        ofd.FilterIndex = 0
        ' Each report group reads its own settings key. 90 and 97 share one key, as do 91, 96 and
        ' 104, and 89, 95 and 102. Choosing a path for one report therefore also changes the
        ' default for the others in its group.
        Select Case dbRep.Report_no
            Case 90, 97 'I-CATs/B2SE
                setDir = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "ICatsPath")
            Case 91, 96, 104 'e飛伝
                setDir = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "EHidenPath")
            Case 92 'Wellnet
                setDir = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "WellNetPath")
            Case 93
                setDir = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "NPUriagePath")
            Case 94
                setDir = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "NPSyukkaPath")
            Case 89, 95, 102    'ゆうパック
                setDir = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "YupackPath")
            Case 98
                setDir = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "ABUriagePath")
            Case 99
                setDir = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "ABSyukkaPath")
            Case 101
                setDir = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "AmazonSyukkaPath")
            Case 103 '顧客DM
                setDir = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "CusCsvPath")
        End Select

        ' A saved full path is split into folder and file name to preselect it. With no saved
        ' value, a per-report default folder and file name are used. Report numbers with no case
        ' here get neither.
        If Not String.IsNullOrEmpty(setDir) Then
            ofd.FileName = Path.GetFileName(setDir)
            ofd.InitialDirectory = Path.GetDirectoryName(setDir)
        Else
            Select Case dbRep.Report_no
                Case 90 'I-CATs
                    ofd.InitialDirectory = "C:\Program Files\YTC\I-CATS\user\INPUT"
                Case 97 'B2SE
                    ofd.InitialDirectory = "C:\B2SE\INPUT"
                Case 91, 96, 104 'e飛伝
                    ofd.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    ofd.FileName = "ehiden_s.csv"
                Case 92 'Wellnet
                    ofd.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    ofd.FileName = "wellnet.csv"
                Case 93
                    ofd.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    ofd.FileName = "npuriage.csv"
                Case 94
                    ofd.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    ofd.FileName = "npsyukka.csv"
                Case 89, 95, 102 'ゆうパック
                    ofd.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    ofd.FileName = "yupack.csv"
                Case 98
                    ofd.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    ofd.FileName = "aburiage.csv"
                Case 99
                    ofd.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    ofd.FileName = "absyukka.csv"
                Case 101
                    ofd.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    ofd.FileName = "ShippingConfirm.txt"
                Case 103 '顧客DM
                    ofd.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    ofd.FileName = "cuslist.csv"
            End Select
        End If

        ofd.Multiselect = False
        ofd.ReadOnlyChecked = False
        ' RestoreDirectory makes the dialog put the process's current directory back after it
        ' closes, so later relative paths are not affected by where the user browsed.
        ofd.RestoreDirectory = True
        ofd.ShowReadOnly = False
        ofd.Title = Me.Title

        ' The dialog only chooses a path. Because CheckFileExists is False, a new file name is
        ' accepted. The result is saved under the same key that was read above, so it becomes the
        ' default next time.
        If ofd.ShowDialog(Me) = True Then
            If String.IsNullOrEmpty(ofd.FileName) = False Then

                Select Case dbRep.Report_no
                    Case 90, 97 'I-CATs/B2SE
                        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, ofd.FileName, "ICatsPath")
                    Case 91, 96, 104 'e飛伝
                        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, ofd.FileName, "EHidenPath")
                    Case 92 'Wellnet
                        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, ofd.FileName, "WellNetPath")
                    Case 93
                        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, ofd.FileName, "NPUriagePath")
                    Case 94
                        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, ofd.FileName, "NPSyukkaPath")
                    Case 89, 95, 102
                        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, ofd.FileName, "YupackPath")
                    Case 98
                        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, ofd.FileName, "ABUriagePath")
                    Case 99
                        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, ofd.FileName, "ABSyukkaPath")
                    Case 101
                        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, ofd.FileName, "AmazonSyukkaPath")
                    Case 103 '顧客DM
                        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, ofd.FileName, "CusCsvPath")
                End Select

            End If
        End If

    End Sub

    ''' <summary>
    ''' 出力されたIDを記録
    ''' </summary>
    ''' <param name="outputedList">出力された依頼人リスト</param>
    Private Sub UpdateICatsPrinted(ByRef outputedList As System.Collections.Generic.List(Of OutputData))

        ' Wait cursor for the duration, restored in Finally whether or not the batch succeeds.
        Dim oldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try

            ' Setting Transaction to True before the loop and back to False after it brackets
            ' every select, insert and update in one batch. If anything throws, RollBack is called
            ' instead and the error is shown.
            _db.Transaction = True

            Dim sqlBuff As New System.Text.StringBuilder
            Dim flgCheck As Boolean = False
            Dim tempDate As Date = Date.Now
            ' The current day formatted yyyyMMdd is converted to an eight-digit integer and
            ' written to PRINTED.UPDATE on both inserts and updates.
            Dim baseDate As Integer = StringLib.EmptyToZeroI(tempDate.ToString("yyyyMMdd"))


            ' Each entry costs one lookup plus one insert or update. PRINTED rows are keyed by ID,
            ' SOUF_NO and REPORT_NO, so the same order and destination output for two different
            ' reports are tracked separately.
            For Each oneOutput As OutputData In outputedList

                ' Reset to True for each entry, meaning no PRINTED row exists yet. The lookup
                ' turns it off when it finds one.
                flgCheck = True

                sqlBuff.Length = 0
                sqlBuff.Append("SELECT TOP 1")
                sqlBuff.Append(" [ID]")
                sqlBuff.Append(" FROM [PRINTED]")
                sqlBuff.AppendFormat(" WHERE [ID] = {0}", oneOutput.ID)
                sqlBuff.AppendFormat(" AND [SOUF_NO] = {0}", oneOutput.SOUFUNO)
                sqlBuff.AppendFormat(" AND [REPORT_NO] = {0}", dbRep.Report_no)

                Using dt As DataTable = _db.Read(sqlBuff.ToString)

                    If dt.Rows.Count > 0 Then
                        flgCheck = False
                    End If

                End Using

                sqlBuff.Length = 0
                ' The first output of a key inserts CNT 0, and each later output adds 1. After a
                ' third output of the same order, destination and report, CNT is 2.
                If flgCheck = True Then
                    sqlBuff.Append("INSERT INTO [PRINTED](")
                    sqlBuff.Append(" [ID]")
                    sqlBuff.Append(",[SOUF_NO]")
                    sqlBuff.Append(",[REPORT_NO]")
                    sqlBuff.Append(",[UPDATE]")
                    sqlBuff.Append(",[CNT]")
                    sqlBuff.Append(")VALUES(")
                    sqlBuff.Append(oneOutput.ID)
                    sqlBuff.AppendFormat(",{0}", oneOutput.SOUFUNO)
                    sqlBuff.AppendFormat(",{0}", dbRep.Report_no)
                    sqlBuff.AppendFormat(",{0}", baseDate)
                    sqlBuff.Append(",0")
                    sqlBuff.Append(")")
                Else
                    sqlBuff.Append("UPDATE [PRINTED] SET")
                    sqlBuff.AppendFormat(" [UPDATE] = {0}", baseDate)
                    sqlBuff.AppendFormat(",[CNT] = [CNT] + 1")
                    sqlBuff.AppendFormat(" WHERE [ID] = {0}", oneOutput.ID)
                    sqlBuff.AppendFormat(" AND [SOUF_NO] = {0}", oneOutput.SOUFUNO)
                    sqlBuff.AppendFormat(" AND [REPORT_NO] = {0}", dbRep.Report_no)
                End If

                _db.Execute(sqlBuff.ToString)

            Next

            _db.Transaction = False

        Catch ex As Exception
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = oldCursor
        End Try

    End Sub
    ''' <summary>
    ''' 顧客DM出力
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <param name="outputList"></param>
    Private Sub OutputCusList(ByVal fileName As String, ByRef outputList As System.Collections.Generic.List(Of OutputData))
        ' The writer takes its encoding from ShiftJis. Append is False, so an existing file at
        ' fileName is overwritten.
        Dim shift As New ShiftJis
        Dim lineBuff As New System.Text.StringBuilder

        Using sw As New StreamWriter(fileName, False, shift.Encoding)

            lineBuff.Length = 0
            ' The header line has three unquoted captions, while each data line quotes every
            ' field.
            lineBuff.Append("郵便番号")
            lineBuff.Append(",住所")
            lineBuff.Append(",名前")
            sw.WriteLine(lineBuff.ToString)

            For Each oneOutput As OutputData In outputList
                lineBuff.Length = 0
                ' Only YUBIN, JUSYO and SIMEI of each entry are written, in that order. Each loses
                ' its CRLF pairs, goes through EscapeForCSV and is wrapped in double quotes.
                lineBuff.AppendFormat("""{0}""", StringLib.EscapeForCSV(oneOutput.YUBIN.Replace(vbCrLf, String.Empty)))
                lineBuff.AppendFormat(",""{0}""", StringLib.EscapeForCSV(oneOutput.JUSYO.Replace(vbCrLf, String.Empty)))
                lineBuff.AppendFormat(",""{0}""", StringLib.EscapeForCSV(oneOutput.SIMEI.Replace(vbCrLf, String.Empty)))
                sw.WriteLine(lineBuff.ToString)
            Next
            sw.Close()

        End Using
    End Sub
    ''' <summary>
    ''' NP売上データ出力
    ''' </summary>
    Private Sub OutputNPUriage(ByVal fileName As String, _
                         ByRef outputList As System.Collections.Generic.List(Of OutputData))

        ' The z variables hold the delivery-side values of the current order. They are filled only
        ' when the delivery details differ from the order's own details, and blanked otherwise.
        Dim oneRow As DataRow = Nothing
        Dim zCompany As String = String.Empty
        Dim zDivision As String = String.Empty
        Dim zSimei As String = String.Empty
        Dim zYubin As String = String.Empty
        Dim zJusyo As String = String.Empty
        Dim zTel As String = String.Empty

        '出力処理
        Using csv As New NPUriage
            csv.fileName = fileName

            If csv.FileOpen() = False Then
                Throw New ApplicationException("ファイルを開く事が出来ません。")
            Else
                Dim sqlHead As New System.Text.StringBuilder
                Dim sqlFoot As New System.Text.StringBuilder

                ' One row per item line. The destination rows are joined on ID, and the items on
                ' ID and destination number. sqlHead ends with "WHERE [CHUMON].[ID] = ", so each
                ' order's ID is placed between head and foot, and rows come back ordered by
                ' destination and then item number.
                sqlHead.Length = 0
                sqlHead.Append("SELECT")
                sqlHead.Append(" [CHUMON].[ID]")
                sqlHead.Append(",[受注日]")
                sqlHead.Append(",[会社名]")
                sqlHead.Append(",[所属]")
                sqlHead.Append(",[氏名]")
                sqlHead.Append(",[氏名カナ]")
                sqlHead.Append(",[郵便番号]")
                sqlHead.Append(",[住所]")
                sqlHead.Append(",[電話番号]")
                sqlHead.Append(",[メールアドレス]")
                sqlHead.Append(",[SOUF_COMPANY]")
                sqlHead.Append(",[SOUF_DIVISION]")
                sqlHead.Append(",[SOUF_SIMEI]")
                sqlHead.Append(",[SOUF_YUBIN]")
                sqlHead.Append(",[SOUF_JUSYO]")
                sqlHead.Append(",[SOUF_TEL]")
                sqlHead.Append(",[支払方法]")
                sqlHead.Append(",[請求額]")
                sqlHead.Append(",[メモ]")
                sqlHead.Append(",[クレジット情報]")
                sqlHead.Append(",[送料]")
                sqlHead.Append(",[決済手数料]")
                sqlHead.Append(",[消費税]")
                sqlHead.Append(",[ポイント利用]")
                sqlHead.Append(",[クーポン利用]")
                sqlHead.Append(",[ITEM_ID]")
                sqlHead.Append(",[ITEM_MEI]")
                sqlHead.Append(",[ITEM_TANKA]")
                sqlHead.Append(",[ITEM_QTY]")
                sqlHead.Append(" FROM [CHUMON]")
                sqlHead.Append(" INNER JOIN [CHUMON_Z]")
                sqlHead.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
                sqlHead.Append(" INNER JOIN [CHUMON_D]")
                sqlHead.Append(" ON [CHUMON_D].[ID] = [CHUMON_Z].[ID]")
                sqlHead.Append(" AND [CHUMON_D].[ITEM_DESTNO] = [CHUMON_Z].[SOUF_NO]")
                sqlHead.Append(" WHERE [CHUMON].[ID] = ")

                sqlFoot.Append(" ORDER BY")
                sqlFoot.Append(" SOUF_NO")
                sqlFoot.Append(",ITEM_NO")

                ' For each order that returns rows, all item lines are written first. Optional
                ' single-unit lines for shipping, handling fee, tax, points and coupon follow. An
                ' order that returns no rows writes nothing.
                For Each oneOutput As OutputData In outputList

                    Using dt As DataTable = _db.Read(sqlHead.ToString() & oneOutput.ID.ToString() & sqlFoot.ToString())

                        If dt.Rows.Count > 0 Then

                            oneRow = dt.Rows(0)

                            ' The delivery comparison is made once, on the first row, and its
                            ' result is used for every line of this order.
                            If IsZoutou(oneRow) = True Then
                                zCompany = StringLib.NullToEmpty(oneRow("SOUF_COMPANY").ToString)
                                zDivision = StringLib.NullToEmpty(oneRow("SOUF_DIVISION").ToString)
                                zSimei = StringLib.NullToEmpty(oneRow("SOUF_SIMEI").ToString)
                                zYubin = StringLib.NullToEmpty(oneRow("SOUF_YUBIN").ToString)
                                zJusyo = StringLib.NullToEmpty(oneRow("SOUF_JUSYO").ToString)
                                zTel = StringLib.NullToEmpty(oneRow("SOUF_TEL").ToString)
                            Else
                                zCompany = String.Empty
                                zDivision = String.Empty
                                zSimei = String.Empty
                                zYubin = String.Empty
                                zJusyo = String.Empty
                                zTel = String.Empty
                            End If

                            '商品出力
                            '--------------------------------------------------------------------------
                            For Each oneRow In dt.Rows

                                csv.Clear()
                                csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())                                'ID
                                csv.OrdYMD = StringLib.NullToEmpty(oneRow("受注日").ToString())                         '受注年月
                                csv.Company = StringLib.NullToEmpty(oneRow("会社名").ToString())                        'part1 会社名
                                csv.Division = StringLib.NullToEmpty(oneRow("所属").ToString())                         'part1 所属
                                csv.Simei = StringLib.NullToEmpty(oneRow("氏名").ToString())                            'part1 氏名
                                csv.Kana = StringLib.NullToEmpty(oneRow("氏名カナ").ToString())                         'part1 氏名カナ
                                csv.Yubin = StringLib.NullToEmpty(oneRow("郵便番号").ToString())                        'part2 郵便番号
                                csv.Jusyo = StringLib.NullToEmpty(oneRow("住所").ToString())                            'part2 住所
                                csv.Tel = StringLib.NullToEmpty(oneRow("電話番号").ToString())                          'part2 電話番号
                                csv.EMail = StringLib.NullToEmpty(oneRow("メールアドレス").ToString())                  'part2 メールアドレス
                                csv.ZCompany = zCompany
                                csv.ZDivision = zDivision
                                csv.ZSimei = zSimei
                                csv.ZYubin = zYubin
                                csv.ZJusyo = zJusyo
                                csv.ZTel = zTel
                                ' A payment method starting with csv.CreditPayment is written as
                                ' credit. Its card field comes from the credit-information column,
                                ' or from the memo column when that is blank or whitespace. Any
                                ' other payment gets the other code and an empty card field.
                                If StringLib.NullToEmpty(oneRow("支払方法").ToString()).StartsWith(csv.CreditPayment) Then
                                    csv.Payment = NPUriage.PaymentNo.pnCredit                                           '支払方法
                                    If Not String.IsNullOrWhiteSpace(oneRow("クレジット情報").ToString) Then
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("クレジット情報").ToString())             'クレジット情報
                                    Else
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("メモ").ToString())                       'クレジット情報
                                    End If
                                Else
                                    csv.Payment = NPUriage.PaymentNo.pnETC
                                    csv.cardInfo = String.Empty
                                End If
                                csv.SeiGaku = StringLib.EmptyToZeroD(oneRow("請求額").ToString())                       '請求額
                                csv.ItemName = StringLib.NullToEmpty(oneRow("ITEM_MEI").ToString())                     '商品名
                                csv.Tanka = StringLib.EmptyToZeroD(oneRow("ITEM_TANKA").ToString())                     '値段（単価）
                                csv.Suryo = StringLib.EmptyToZeroD(oneRow("ITEM_QTY").ToString())                       '数量
                                csv.Output()

                            Next

                            '送料出力
                            '--------------------------------------------------------------------------
                            oneRow = dt.Rows(0)

                            ' A shipping line is written only for a non-zero shipping amount, as
                            ' quantity 1 with the shipping amount as unit price.
                            If StringLib.EmptyToZeroD(oneRow("送料").ToString()) <> 0 Then
                                csv.Clear()
                                csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())                                'ID
                                csv.OrdYMD = StringLib.NullToEmpty(oneRow("受注日").ToString())                         '受注年月
                                csv.Company = StringLib.NullToEmpty(oneRow("会社名").ToString())                        'part1 会社名
                                csv.Division = StringLib.NullToEmpty(oneRow("所属").ToString())                         'part1 所属
                                csv.Simei = StringLib.NullToEmpty(oneRow("氏名").ToString())                            'part1 氏名
                                csv.Kana = StringLib.NullToEmpty(oneRow("氏名カナ").ToString())                         'part1 氏名カナ
                                csv.Yubin = StringLib.NullToEmpty(oneRow("郵便番号").ToString())                        'part2 郵便番号
                                csv.Jusyo = StringLib.NullToEmpty(oneRow("住所").ToString())                            'part2 住所
                                csv.Tel = StringLib.NullToEmpty(oneRow("電話番号").ToString())                          'part2 電話番号
                                csv.EMail = StringLib.NullToEmpty(oneRow("メールアドレス").ToString())                  'part2 メールアドレス
                                csv.ZCompany = zCompany
                                csv.ZDivision = zDivision
                                csv.ZSimei = zSimei
                                csv.ZYubin = zYubin
                                csv.ZJusyo = zJusyo
                                csv.ZTel = zTel
                                If StringLib.NullToEmpty(oneRow("支払方法").ToString()).StartsWith(csv.CreditPayment) Then
                                    csv.Payment = NPUriage.PaymentNo.pnCredit                                           '支払方法
                                    If Not String.IsNullOrWhiteSpace(oneRow("クレジット情報").ToString) Then
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("クレジット情報").ToString())             'クレジット情報
                                    Else
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("メモ").ToString())                       'クレジット情報
                                    End If
                                Else
                                    csv.Payment = NPUriage.PaymentNo.pnETC
                                    csv.cardInfo = String.Empty
                                End If
                                csv.SeiGaku = StringLib.EmptyToZeroD(oneRow("請求額").ToString())                       '請求額
                                csv.ItemName = "送料"                                                                   '商品名
                                csv.Tanka = StringLib.EmptyToZeroD(oneRow("送料").ToString())                           '値段（単価）
                                csv.Suryo = 1
                                csv.Output()
                            End If

                            '決済手数料出力
                            '--------------------------------------------------------------------------
                            If StringLib.EmptyToZeroD(oneRow("決済手数料").ToString()) <> 0 Then
                                csv.Clear()
                                csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())                                'ID
                                csv.OrdYMD = StringLib.NullToEmpty(oneRow("受注日").ToString())                         '受注年月
                                csv.Company = StringLib.NullToEmpty(oneRow("会社名").ToString())                        'part1 会社名
                                csv.Division = StringLib.NullToEmpty(oneRow("所属").ToString())                         'part1 所属
                                csv.Simei = StringLib.NullToEmpty(oneRow("氏名").ToString())                            'part1 氏名
                                csv.Kana = StringLib.NullToEmpty(oneRow("氏名カナ").ToString())                         'part1 氏名カナ
                                csv.Yubin = StringLib.NullToEmpty(oneRow("郵便番号").ToString())                        'part2 郵便番号
                                csv.Jusyo = StringLib.NullToEmpty(oneRow("住所").ToString())                            'part2 住所
                                csv.Tel = StringLib.NullToEmpty(oneRow("電話番号").ToString())                          'part2 電話番号
                                csv.EMail = StringLib.NullToEmpty(oneRow("メールアドレス").ToString())                  'part2 メールアドレス
                                csv.ZCompany = zCompany
                                csv.ZDivision = zDivision
                                csv.ZSimei = zSimei
                                csv.ZYubin = zYubin
                                csv.ZJusyo = zJusyo
                                csv.ZTel = zTel
                                If StringLib.NullToEmpty(oneRow("支払方法").ToString()).StartsWith(csv.CreditPayment) Then
                                    csv.Payment = NPUriage.PaymentNo.pnCredit                                           '支払方法
                                    If Not String.IsNullOrWhiteSpace(oneRow("クレジット情報").ToString) Then
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("クレジット情報").ToString())             'クレジット情報
                                    Else
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("メモ").ToString())                       'クレジット情報
                                    End If
                                Else
                                    csv.Payment = NPUriage.PaymentNo.pnETC
                                    csv.cardInfo = String.Empty
                                End If
                                csv.SeiGaku = StringLib.EmptyToZeroD(oneRow("請求額").ToString())                       '請求額
                                csv.ItemName = "決済手数料"                                                             '商品名
                                csv.Tanka = StringLib.EmptyToZeroD(oneRow("決済手数料").ToString())                     '値段（単価）
                                csv.Suryo = 1
                                csv.Output()
                            End If

                            '消費税出力
                            '--------------------------------------------------------------------------
                            If StringLib.EmptyToZeroD(oneRow("消費税").ToString()) <> 0 Then
                                csv.Clear()
                                csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())                                'ID
                                csv.OrdYMD = StringLib.NullToEmpty(oneRow("受注日").ToString())                         '受注年月
                                csv.Company = StringLib.NullToEmpty(oneRow("会社名").ToString())                        'part1 会社名
                                csv.Division = StringLib.NullToEmpty(oneRow("所属").ToString())                         'part1 所属
                                csv.Simei = StringLib.NullToEmpty(oneRow("氏名").ToString())                            'part1 氏名
                                csv.Kana = StringLib.NullToEmpty(oneRow("氏名カナ").ToString())                         'part1 氏名カナ
                                csv.Yubin = StringLib.NullToEmpty(oneRow("郵便番号").ToString())                        'part2 郵便番号
                                csv.Jusyo = StringLib.NullToEmpty(oneRow("住所").ToString())                            'part2 住所
                                csv.Tel = StringLib.NullToEmpty(oneRow("電話番号").ToString())                          'part2 電話番号
                                csv.EMail = StringLib.NullToEmpty(oneRow("メールアドレス").ToString())                  'part2 メールアドレス
                                csv.ZCompany = zCompany
                                csv.ZDivision = zDivision
                                csv.ZSimei = zSimei
                                csv.ZYubin = zYubin
                                csv.ZJusyo = zJusyo
                                csv.ZTel = zTel
                                If StringLib.NullToEmpty(oneRow("支払方法").ToString()).StartsWith(csv.CreditPayment) Then
                                    csv.Payment = NPUriage.PaymentNo.pnCredit                                           '支払方法
                                    If Not String.IsNullOrWhiteSpace(oneRow("クレジット情報").ToString) Then
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("クレジット情報").ToString())             'クレジット情報
                                    Else
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("メモ").ToString())                       'クレジット情報
                                    End If
                                Else
                                    csv.Payment = NPUriage.PaymentNo.pnETC
                                    csv.cardInfo = String.Empty
                                End If
                                csv.SeiGaku = StringLib.EmptyToZeroD(oneRow("請求額").ToString())                       '請求額
                                csv.ItemName = "消費税"                                                                 '商品名
                                csv.Tanka = StringLib.EmptyToZeroD(oneRow("消費税").ToString())                         '値段（単価）
                                csv.Suryo = 1
                                csv.Output()
                            End If

                            'ポイント利用出力
                            '--------------------------------------------------------------------------
                            If StringLib.EmptyToZeroD(oneRow("ポイント利用").ToString()) <> 0 Then
                                csv.Clear()
                                csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())                                'ID
                                csv.OrdYMD = StringLib.NullToEmpty(oneRow("受注日").ToString())                         '受注年月
                                csv.Company = StringLib.NullToEmpty(oneRow("会社名").ToString())                        'part1 会社名
                                csv.Division = StringLib.NullToEmpty(oneRow("所属").ToString())                         'part1 所属
                                csv.Simei = StringLib.NullToEmpty(oneRow("氏名").ToString())                            'part1 氏名
                                csv.Kana = StringLib.NullToEmpty(oneRow("氏名カナ").ToString())                         'part1 氏名カナ
                                csv.Yubin = StringLib.NullToEmpty(oneRow("郵便番号").ToString())                        'part2 郵便番号
                                csv.Jusyo = StringLib.NullToEmpty(oneRow("住所").ToString())                            'part2 住所
                                csv.Tel = StringLib.NullToEmpty(oneRow("電話番号").ToString())                          'part2 電話番号
                                csv.EMail = StringLib.NullToEmpty(oneRow("メールアドレス").ToString())                  'part2 メールアドレス
                                csv.ZCompany = zCompany
                                csv.ZDivision = zDivision
                                csv.ZSimei = zSimei
                                csv.ZYubin = zYubin
                                csv.ZJusyo = zJusyo
                                csv.ZTel = zTel
                                If StringLib.NullToEmpty(oneRow("支払方法").ToString()).StartsWith(csv.CreditPayment) Then
                                    csv.Payment = NPUriage.PaymentNo.pnCredit                                           '支払方法
                                    If Not String.IsNullOrWhiteSpace(oneRow("クレジット情報").ToString) Then
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("クレジット情報").ToString())             'クレジット情報
                                    Else
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("メモ").ToString())                       'クレジット情報
                                    End If
                                Else
                                    csv.Payment = NPUriage.PaymentNo.pnETC
                                    csv.cardInfo = String.Empty
                                End If
                                csv.SeiGaku = StringLib.EmptyToZeroD(oneRow("請求額").ToString())                       '請求額
                                csv.ItemName = "ポイント利用分"                                                         '商品名
                                csv.Tanka = StringLib.EmptyToZeroD(oneRow("ポイント利用").ToString()) * -1              '値段（単価）
                                csv.Suryo = 1
                                csv.Output()
                            End If

                            'クーポン利用出力
                            '--------------------------------------------------------------------------
                            If StringLib.EmptyToZeroD(oneRow("クーポン利用").ToString()) <> 0 Then
                                csv.Clear()
                                csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())                                'ID
                                csv.OrdYMD = StringLib.NullToEmpty(oneRow("受注日").ToString())                         '受注年月
                                csv.Company = StringLib.NullToEmpty(oneRow("会社名").ToString())                        'part1 会社名
                                csv.Division = StringLib.NullToEmpty(oneRow("所属").ToString())                         'part1 所属
                                csv.Simei = StringLib.NullToEmpty(oneRow("氏名").ToString())                            'part1 氏名
                                csv.Kana = StringLib.NullToEmpty(oneRow("氏名カナ").ToString())                         'part1 氏名カナ
                                csv.Yubin = StringLib.NullToEmpty(oneRow("郵便番号").ToString())                        'part2 郵便番号
                                csv.Jusyo = StringLib.NullToEmpty(oneRow("住所").ToString())                            'part2 住所
                                csv.Tel = StringLib.NullToEmpty(oneRow("電話番号").ToString())                          'part2 電話番号
                                csv.EMail = StringLib.NullToEmpty(oneRow("メールアドレス").ToString())                  'part2 メールアドレス
                                csv.ZCompany = zCompany
                                csv.ZDivision = zDivision
                                csv.ZSimei = zSimei
                                csv.ZYubin = zYubin
                                csv.ZJusyo = zJusyo
                                csv.ZTel = zTel
                                If StringLib.NullToEmpty(oneRow("支払方法").ToString()).StartsWith(csv.CreditPayment) Then
                                    csv.Payment = NPUriage.PaymentNo.pnCredit                                           '支払方法
                                    If Not String.IsNullOrWhiteSpace(oneRow("クレジット情報").ToString) Then
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("クレジット情報").ToString())             'クレジット情報
                                    Else
                                        csv.cardInfo = StringLib.NullToEmpty(oneRow("メモ").ToString())                       'クレジット情報
                                    End If
                                Else
                                    csv.Payment = NPUriage.PaymentNo.pnETC
                                    csv.cardInfo = String.Empty
                                End If
                                csv.SeiGaku = StringLib.EmptyToZeroD(oneRow("請求額").ToString())                       '請求額
                                csv.ItemName = "クーポン利用分"                                                         '商品名
                                csv.Tanka = StringLib.EmptyToZeroD(oneRow("クーポン利用").ToString()) * -1              '値段（単価）
                                csv.Suryo = 1
                                csv.Output()
                            End If

                        End If

                    End Using

                Next
                'CSVを閉じる
                '-------------------------------------------------------------------------------------
                csv.FileClose()

            End If

        End Using

    End Sub
    ''' <summary>
    ''' 送り先が請求先と異なるか
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <returns></returns>
    Private Function IsZoutou(ByRef dr As DataRow) As Boolean
        ' True when any of six pairs differs after both sides pass through MakeCompareString:
        ' company, division, name, postal code, address and phone. A CompareText result of 0 means
        ' equal. OrElse stops at the first difference, so identical details except the phone still
        ' give True.
        If StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_COMPANY").ToString()), StringLib.MakeCompareString(dr("会社名").ToString())) <> 0 _
                OrElse StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_DIVISION").ToString()), StringLib.MakeCompareString(dr("所属").ToString())) <> 0 _
                OrElse StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_SIMEI").ToString()), StringLib.MakeCompareString(dr("氏名").ToString())) <> 0 _
                OrElse StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_YUBIN").ToString()), StringLib.MakeCompareString(dr("郵便番号").ToString())) <> 0 _
                OrElse StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_JUSYO").ToString()), StringLib.MakeCompareString(dr("住所").ToString())) <> 0 _
                OrElse StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_TEL").ToString()), StringLib.MakeCompareString(dr("電話番号").ToString())) <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' NP出荷データ出力
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <param name="outputList"></param>
    Private Sub OutputNPSyuka(ByVal fileName As String, _
                        ByRef outputList As System.Collections.Generic.List(Of OutputData))
        ' Builds one shipping line per order from its first destination only.
        Dim oneRow As DataRow = Nothing
        Dim sqlSB As New System.Text.StringBuilder

        '------------------------------------------------------------------------------------
        '出力処理
        '------------------------------------------------------------------------------------
        Using csv As New NPSyuka
            csv.FileName = fileName

            If csv.FileOpen = False Then
                Throw New ApplicationException("ファイルを開く事が出来ません")
            Else
                '------------------------------------------------------------------------------------
                'SQL作成
                '------------------------------------------------------------------------------------
                sqlSB.Length = 0
                sqlSB.Append("SELECT")
                sqlSB.Append(" [CHUMON].[ID]")
                sqlSB.Append(",[受注日]")
                sqlSB.Append(",[氏名]")
                sqlSB.Append(",[SOUF_COMPANY]")
                sqlSB.Append(",[SOUF_DIVISION]")
                sqlSB.Append(",[SOUF_SIMEI]")
                sqlSB.Append(",[SOUF_JUSYO]")
                sqlSB.Append(",[SOUF_TRANSFER]")
                sqlSB.Append(",[SOUF_TRANSFERNO]")
                sqlSB.Append(" FROM [CHUMON]")
                sqlSB.Append(" INNER JOIN [CHUMON_Z]")
                sqlSB.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
                ' The inner join is limited to SOUF_NO 1. Only the first destination is exported,
                ' and an order without that destination gives no line.
                sqlSB.Append(" AND [CHUMON_Z].[SOUF_NO] = 1")
                sqlSB.Append(" WHERE [CHUMON].[ID] = ")

                For Each oneOutput As OutputData In outputList
                    Using dt As DataTable = _db.Read(sqlSB.ToString() & oneOutput.ID.ToString())
                        If dt.Rows.Count() > 0 Then
                            '-------------------------------------------------------------------------
                            'CSVに書き出し
                            '-------------------------------------------------------------------------
                            oneRow = dt.Rows(0)

                            csv.Clear()
                            csv.Transfer = StringLib.NullToEmpty(oneRow("SOUF_TRANSFER").ToString())                             '送り方法
                            csv.DenNo = StringLib.NullToEmpty(oneRow("SOUF_TRANSFERNO").ToString())                             '伝票No
                            csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())                                            'ID
                            csv.OrdYMD = StringLib.NullToEmpty(oneRow("受注日").ToString())                                     '受注年月
                            csv.Simei = StringLib.NullToEmpty(oneRow("氏名").ToString())                                        'part1 氏名
                            csv.ZSimei = StringLib.NullToEmpty(oneRow("SOUF_SIMEI").ToString())                                 'part2 出荷先名前
                            csv.ZJusyo = StringLib.NullToEmpty(oneRow("SOUF_JUSYO").ToString())                                 'part2 出荷先住所
                            If String.IsNullOrWhiteSpace(oneRow("SOUF_COMPANY").ToString) = False Then 'part2 会社名
                                csv.ZJusyo = csv.ZJusyo & "　" & StringLib.NullToEmpty(oneRow("SOUF_COMPANY").ToString())
                            End If
                            If String.IsNullOrWhiteSpace(oneRow("SOUF_DIVISION").ToString) = False Then 'part2 所属
                                csv.ZJusyo = csv.ZJusyo & "　" & StringLib.NullToEmpty(oneRow("SOUF_DIVISION").ToString())
                            End If
                            csv.Output()
                        End If
                    End Using
                Next

                'CSVを閉じる
                '-----------------------------------------------------------------------------------------------------
                csv.FileClose()
            End If

        End Using

    End Sub
    ''' <summary>
    ''' AB売上データ出力
    ''' </summary>
    Private Sub OutputABUriage(ByVal fileName As String, _
                         ByRef outputList As System.Collections.Generic.List(Of OutputData))
        ' nouhin counts the item lines of the current order. ShipRow is the line number that
        ' carries the totals, or -1 when an extra line after the items carries them.
        Dim oneRow As DataRow = Nothing
        Dim nouhin As Integer = 0
        Dim ShipRow As Integer = -1

        Using csv As New ABUriage
            csv.FileName = fileName

            If csv.FileOpen() = False Then
                Throw New ApplicationException("ファイルを開く事が出来ません")
            Else
                ' Site IDs are read from file once per export, not once per order.
                Dim siteIdTable As Dictionary(Of String, String) = GetAllSiteId()
                Dim sqlHead As New System.Text.StringBuilder
                Dim sqlFoot As New System.Text.StringBuilder

                sqlHead.Length = 0
                sqlHead.Append("SELECT")
                sqlHead.Append(" [CHUMON].[ID]")
                sqlHead.Append(",[受注日]")
                sqlHead.Append(",[会社名]")
                sqlHead.Append(",[所属]")
                sqlHead.Append(",[氏名]")
                sqlHead.Append(",[郵便番号]")
                sqlHead.Append(",[住所]")
                sqlHead.Append(",[電話番号]")
                sqlHead.Append(",[請求先氏名]")
                sqlHead.Append(",[請求先氏名カナ]")
                sqlHead.Append(",[請求先郵便番号]")
                sqlHead.Append(",[請求先住所]")
                sqlHead.Append(",[請求先電話番号]")
                sqlHead.Append(",[SOUF_COMPANY]")
                sqlHead.Append(",[SOUF_DIVISION]")
                sqlHead.Append(",[SOUF_SIMEI]")
                sqlHead.Append(",[SOUF_YUBIN]")
                sqlHead.Append(",[SOUF_JUSYO]")
                sqlHead.Append(",[SOUF_TEL]")
                sqlHead.Append(",[請求額]")
                sqlHead.Append(",[ショップID]")
                sqlHead.Append(",[送料]")
                sqlHead.Append(",[決済手数料]")
                sqlHead.Append(",[消費税]")
                sqlHead.Append(",[ポイント利用]")
                sqlHead.Append(",[クーポン利用]")
                sqlHead.Append(",[ITEM_ID]")
                sqlHead.Append(",[ITEM_MEI]")
                sqlHead.Append(",[ITEM_TANKA]")
                sqlHead.Append(",[ITEM_QTY]")
                sqlHead.Append(" FROM [CHUMON]")
                sqlHead.Append(" INNER JOIN [CHUMON_Z]")
                sqlHead.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
                sqlHead.Append(" INNER JOIN [CHUMON_D]")
                sqlHead.Append(" ON [CHUMON_D].[ID] = [CHUMON_Z].[ID]")
                sqlHead.Append(" AND [CHUMON_D].[ITEM_DESTNO] = [CHUMON_Z].[SOUF_NO]")
                sqlHead.Append(" WHERE [CHUMON].[ID] = ")

                sqlFoot.Append(" ORDER BY")
                sqlFoot.Append(" SOUF_NO")
                sqlFoot.Append(",ITEM_NO")

                For Each oneOutput As OutputData In outputList
                    Using dt As DataTable = _db.Read(sqlHead.ToString() & oneOutput.ID.ToString() & sqlFoot.ToString())
                        If dt.Rows.Count > 0 Then
                            oneRow = dt.Rows(0)

                            ' Looked up by the order's shop ID. An unknown shop ID, or a missing
                            ' site file, gives an empty site ID.
                            Dim siteId As String = GetSiteId(siteIdTable, StringLib.NullToEmpty(oneRow("ショップID").ToString))

                            nouhin = 0
                            ShipRow = -1

                            ' Each order gets its totals on exactly one line. If tax, points and
                            ' coupon are all zero, ShipRow becomes the item count, so with 3 items
                            ' the third line carries them. Otherwise ShipRow stays -1, and the
                            ' last extra line written carries them instead.
                            If StringLib.EmptyToZeroD(oneRow("消費税").ToString()) = 0 AndAlso _
                                    StringLib.EmptyToZeroD(oneRow("ポイント利用").ToString()) = 0 AndAlso _
                                    StringLib.EmptyToZeroD(oneRow("クーポン利用").ToString()) = 0 Then
                                ShipRow = dt.Rows.Count
                            End If

                            For Each oneRow In dt.Rows

                                nouhin = nouhin + 1

                                csv.Clear()
                                ' Only the first line of an order carries billing and delivery
                                ' details. Later lines send those fields empty.
                                If nouhin = 1 Then
                                    csv.OrdYMD = StringLib.NullToEmpty(oneRow("受注日").ToString())                                 '受注年月
                                    csv.Yubin = StringLib.NullToEmpty(oneRow("請求先郵便番号").ToString())                          '請求先郵便番号
                                    csv.Jusyo = StringLib.NullToEmpty(oneRow("請求先住所").ToString())                              '請求先住所
                                    csv.Simei = StringLib.NullToEmpty(oneRow("請求先氏名").ToString())                              '請求先氏名
                                    csv.Kana = String.Empty                                                                        '請求先カナ
                                    csv.Tel = StringLib.NullToEmpty(oneRow("請求先電話番号").ToString())                            '請求先電話番号
                                    ' The email field is always EmptyAddress from the writer, not
                                    ' a value from the order.
                                    csv.EMail = csv.EmptyAddress                                                                   '請求先メールアドレス
                                    csv.Job = String.Empty                                                                         '請求先職業

                                    ' Delivery fields are filled only when the delivery details
                                    ' differ from the order's; otherwise they are sent empty.
                                    If IsZoutou(oneRow) Then
                                        csv.ZYubin = StringLib.NullToEmpty(oneRow("SOUF_YUBIN").ToString())                        '送り先郵便番号
                                        csv.ZJusyo = StringLib.NullToEmpty(oneRow("SOUF_JUSYO").ToString())                        '送り先住所
                                        csv.ZSimei = StringLib.NullToEmpty(oneRow("SOUF_SIMEI").ToString())                        '送り先氏名
                                        csv.ZKana = String.Empty                                                                   '送り先カナ
                                        csv.ZTel = StringLib.NullToEmpty(oneRow("SOUF_TEL").ToString())                            '送り先電話番号
                                    Else
                                        csv.ZYubin = String.Empty                                                                  '送り先郵便番号
                                        csv.ZJusyo = String.Empty                                                                  '送り先住所
                                        csv.ZSimei = String.Empty                                                                  '送り先氏名
                                        csv.ZKana = String.Empty                                                                   '送り先カナ
                                        csv.ZTel = String.Empty                                                                    '送り先電話番号
                                    End If
                                Else
                                    csv.OrdYMD = String.Empty
                                    csv.Yubin = String.Empty
                                    csv.Jusyo = String.Empty
                                    csv.Simei = String.Empty
                                    csv.Kana = String.Empty
                                    csv.Tel = String.Empty
                                    csv.EMail = String.Empty
                                    csv.Job = String.Empty

                                    csv.ZYubin = String.Empty
                                    csv.ZJusyo = String.Empty
                                    csv.ZSimei = String.Empty
                                    csv.ZKana = String.Empty
                                    csv.ZTel = String.Empty
                                End If

                                csv.ItemName = StringLib.NullToEmpty(oneRow("ITEM_MEI").ToString())                                      '商品
                                ' This writer takes its amounts as text, so each converted number
                                ' is turned back into a string.
                                csv.Tanka = StringLib.EmptyToZeroD(oneRow("ITEM_TANKA").ToString()).ToString                            '単価
                                csv.Suryo = StringLib.EmptyToZeroD(oneRow("ITEM_QTY").ToString()).ToString                              '数量

                                If nouhin = ShipRow Then
                                    csv.Shipping = StringLib.EmptyToZeroD(oneRow("送料").ToString()).ToString                            '送料
                                    csv.Handling = StringLib.EmptyToZeroD(oneRow("決済手数料").ToString()).ToString                      '決済手数料
                                    csv.SeiGaku = StringLib.EmptyToZeroD(oneRow("請求額").ToString()).ToString                          '請求額
                                Else
                                    csv.Shipping = String.Empty
                                    csv.Handling = String.Empty
                                    csv.SeiGaku = String.Empty
                                End If

                                csv.SiteID = siteId
                                csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())                                                '明細ファイル名連番
                                csv.Biko = String.Empty                                                                                '備考

                                csv.Output()

                            Next

                            '消費税
                            If StringLib.EmptyToZeroD(oneRow("消費税").ToString()) <> 0 Then
                                csv.Clear()
                                csv.OrdYMD = String.Empty
                                csv.Yubin = String.Empty
                                csv.Jusyo = String.Empty
                                csv.Simei = String.Empty
                                csv.Kana = String.Empty
                                csv.Tel = String.Empty
                                csv.EMail = String.Empty
                                csv.Job = String.Empty

                                csv.ZYubin = String.Empty
                                csv.ZJusyo = String.Empty
                                csv.ZSimei = String.Empty
                                csv.ZKana = String.Empty
                                csv.ZTel = String.Empty

                                csv.ItemName = "消費税"
                                csv.Tanka = StringLib.EmptyToZeroD(oneRow("消費税").ToString()).ToString
                                csv.Suryo = "1"
                                ' The tax line carries the totals only when no points or coupon
                                ' line follows it.
                                If StringLib.EmptyToZeroD(oneRow("ポイント利用").ToString()) = 0 AndAlso _
                                        StringLib.EmptyToZeroD(oneRow("クーポン利用").ToString()) = 0 Then
                                    csv.Shipping = StringLib.EmptyToZeroD(oneRow("送料").ToString()).ToString
                                    csv.Handling = StringLib.EmptyToZeroD(oneRow("決済手数料").ToString()).ToString
                                    csv.SeiGaku = StringLib.EmptyToZeroD(oneRow("請求額").ToString()).ToString
                                Else
                                    csv.Shipping = String.Empty
                                    csv.Handling = String.Empty
                                    csv.SeiGaku = String.Empty
                                End If
                                csv.SiteID = siteId
                                csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())
                                csv.Biko = String.Empty

                                csv.Output()
                            End If

                            'ポイント利用
                            If StringLib.EmptyToZeroD(oneRow("ポイント利用").ToString()) <> 0 Then
                                csv.Clear()
                                csv.OrdYMD = String.Empty
                                csv.Yubin = String.Empty
                                csv.Jusyo = String.Empty
                                csv.Simei = String.Empty
                                csv.Kana = String.Empty
                                csv.Tel = String.Empty
                                csv.EMail = String.Empty
                                csv.Job = String.Empty

                                csv.ZYubin = String.Empty
                                csv.ZJusyo = String.Empty
                                csv.ZSimei = String.Empty
                                csv.ZKana = String.Empty
                                csv.ZTel = String.Empty

                                csv.ItemName = "ポイント利用分"
                                csv.Tanka = (StringLib.EmptyToZeroD(oneRow("ポイント利用").ToString()) * -1).ToString
                                csv.Suryo = "1"
                                ' The points line carries the totals only when no coupon line
                                ' follows.
                                If StringLib.EmptyToZeroD(oneRow("クーポン利用").ToString()) = 0 Then
                                    csv.Shipping = StringLib.EmptyToZeroD(oneRow("送料").ToString()).ToString
                                    csv.Handling = StringLib.EmptyToZeroD(oneRow("決済手数料").ToString()).ToString
                                    csv.SeiGaku = StringLib.EmptyToZeroD(oneRow("請求額").ToString()).ToString
                                Else
                                    csv.Shipping = String.Empty
                                    csv.Handling = String.Empty
                                    csv.SeiGaku = String.Empty
                                End If
                                csv.SiteID = siteId
                                csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())
                                csv.Biko = String.Empty

                                csv.Output()
                            End If

                            'クーポン利用
                            If StringLib.EmptyToZeroD(oneRow("クーポン利用").ToString()) <> 0 Then
                                csv.Clear()
                                csv.OrdYMD = String.Empty
                                csv.Yubin = String.Empty
                                csv.Jusyo = String.Empty
                                csv.Simei = String.Empty
                                csv.Kana = String.Empty
                                csv.Tel = String.Empty
                                csv.EMail = String.Empty
                                csv.Job = String.Empty

                                csv.ZYubin = String.Empty
                                csv.ZJusyo = String.Empty
                                csv.ZSimei = String.Empty
                                csv.ZKana = String.Empty
                                csv.ZTel = String.Empty

                                csv.ItemName = "クーポン利用分"
                                csv.Tanka = (StringLib.EmptyToZeroD(oneRow("クーポン利用").ToString()) * -1).ToString
                                csv.Suryo = "1"
                                ' When present, the coupon line is always the last line of the
                                ' order, so it always carries the totals.
                                csv.Shipping = StringLib.EmptyToZeroD(oneRow("送料").ToString()).ToString
                                csv.Handling = StringLib.EmptyToZeroD(oneRow("決済手数料").ToString()).ToString
                                csv.SeiGaku = StringLib.EmptyToZeroD(oneRow("請求額").ToString()).ToString
                                csv.SiteID = siteId
                                csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())
                                csv.Biko = String.Empty

                                csv.Output()
                            End If
                        End If
                    End Using
                Next
                csv.FileClose()
            End If

        End Using

    End Sub
    ''' <summary>
    ''' AB出荷データ出力
    ''' </summary>
    ''' <param name="fileName">ファイル名</param>
    ''' <param name="outputList">出力対象</param>
    Private Sub OutputABSyuka(ByVal fileName As String, _
                        ByRef outputList As System.Collections.Generic.List(Of OutputData))
        Dim oneRow As DataRow = Nothing
        Dim sqlSB As New System.Text.StringBuilder

        ' Builds one shipping line per order from its first destination.
        Using csv As New ABSyukka()
            csv.FileName = fileName

            If csv.FileOpen() = False Then
                Throw New ApplicationException("ファイルを開く事が出来ません")
            Else

                'SQL作成
                sqlSB.Length = 0
                sqlSB.Append("SELECT")
                sqlSB.Append(" [CHUMON].[ID]")
                sqlSB.Append(",[受注日]")
                sqlSB.Append(",[請求先会社名]")
                sqlSB.Append(",[請求先所属]")
                sqlSB.Append(",[請求先氏名]")
                sqlSB.Append(",[請求先住所]")
                sqlSB.Append(",[請求先電話番号]")
                sqlSB.Append(",[請求額]")
                sqlSB.Append(",[SOUF_COMPANY]")
                sqlSB.Append(",[SOUF_DIVISION]")
                sqlSB.Append(",[SOUF_SIMEI]")
                sqlSB.Append(",[SOUF_YUBIN]")
                sqlSB.Append(",[SOUF_JUSYO]")
                sqlSB.Append(",[SOUF_TEL]")
                sqlSB.Append(",[SOUF_TRANSFER]")
                sqlSB.Append(",[SOUF_TRANSFERNO]")
                sqlSB.Append(" FROM [CHUMON]")
                ' The outer join with SOUF_NO 1 still yields a row for an order without a first
                ' destination. Its SOUF columns are then DBNull, and DBNull.ToString gives an
                ' empty string.
                sqlSB.Append(" LEFT OUTER JOIN [CHUMON_Z]")
                sqlSB.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
                sqlSB.Append(" AND [CHUMON_Z].[SOUF_NO] = 1")
                sqlSB.Append(" WHERE [CHUMON].[ID] = ")

                For Each oneOutput As OutputData In outputList
                    Using dt As DataTable = _db.Read(sqlSB.ToString() & oneOutput.ID.ToString())
                        If dt.Rows.Count > 0 Then
                            oneRow = dt.Rows(0)

                            csv.Clear()
                            csv.Transfer = StringLib.NullToEmpty(oneRow("SOUF_TRANSFER").ToString())                '送り方法
                            csv.DenNo = StringLib.NullToEmpty(oneRow("SOUF_TRANSFERNO").ToString())                '伝票No
                            csv.OrdYMD = StringLib.NullToEmpty(oneRow("受注日").ToString())                        '受注年月
                            csv.Simei = StringLib.NullToEmpty(oneRow("請求先氏名").ToString())                      'part1 氏名
                            csv.Tel = StringLib.NullToEmpty(oneRow("請求先電話番号").ToString())                    'part1 電話番号
                            ' The billed amount is passed through as text without numeric
                            ' conversion, unlike the sales exports.
                            csv.SeiGaku = StringLib.NullToEmpty(oneRow("請求額").ToString())                        'part1 請求額
                            csv.ZJusyo = StringLib.NullToEmpty(oneRow("SOUF_JUSYO").ToString())                    'part2 住所
                            csv.ID = StringLib.EmptyToZeroI(oneRow("ID").ToString())                               '明細出力先連番
                            csv.Output()
                        End If
                    End Using
                Next
                csv.FileClose()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Reads a shop-to-site map from siteid.txt in the startup folder. When the file is missing,
    ''' the map is empty, and every lookup by GetSiteId gives an empty string.
    ''' </summary>
    Private Function GetAllSiteId() As Dictionary(Of String, String)

        Dim result As New Dictionary(Of String, String)
        Dim siteIdFile As String = Common.GetStartupPath & "\siteid.txt"

        If File.Exists(siteIdFile) = True Then
            Dim sjis As New ShiftJis

            Using sr As New StreamReader(siteIdFile, sjis.Encoding)
                Dim tempLine As String = String.Empty
                Dim tempIndex As Integer = 0
                Dim shopID As String = String.Empty
                Dim siteID As String = String.Empty

                While sr.EndOfStream = False
                    tempLine = sr.ReadLine
                    tempIndex = tempLine.IndexOf(","c)
                    ' A line is used only when its first comma is after position 0. Lines with no
                    ' comma (-1) or starting with a comma (0) are skipped. Only the first comma
                    ' splits, so "S1,W9,X" maps "S1" to "W9,X".
                    If tempIndex > 0 Then
                        shopID = tempLine.Substring(0, tempIndex)
                        siteID = tempLine.Substring(tempIndex + 1)
                        ' A repeated shop ID is overwritten, so the last line for that ID wins.
                        If result.ContainsKey(shopID) = False Then
                            result.Add(shopID, String.Empty)
                        End If
                        result(shopID) = siteID
                    End If
                End While
            End Using
        End If

        Return result

    End Function

    ''' <summary>
    ''' Exact, case-sensitive lookup with the dictionary's default string comparer. A missing key
    ''' gives an empty string rather than an exception.
    ''' </summary>
    Private Function GetSiteId(ByRef siteIdTable As Dictionary(Of String, String), ByVal shopId As String) As String
        If siteIdTable.ContainsKey(shopId) = True Then
            Return siteIdTable(shopId)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Row headers show 1-based numbers, so the row at index 0 shows "1". The header is set again
    ''' each time a row is loaded for display.
    ''' </summary>
    Private Sub grdList_LoadingRow(sender As System.Object, e As System.Windows.Controls.DataGridRowEventArgs) Handles grdList.LoadingRow
        '行ヘッダーに行番号を設定する
        e.Row.Header = (e.Row.GetIndex() + 1).ToString
    End Sub

    ''' <summary>
    ''' SourceInitialized fires once the window handle exists and before the window is shown, so
    ''' WindowScale is applied before the first render.
    ''' </summary>
    Private Sub SelectPrint_SourceInitialized(sender As System.Object, e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub

End Class
