' Sorts received mail into destination records. For each selected MAILDATA row, Execute builds a
' result array from the chosen format's FIELD rows and fills it through the parser picked by
' SIWAKE_TYPE. It then adds reserved-word values and writes one record to an Access database, a
' SQL Server database, the application's intermediate tables, a CSV file or an Excel sheet.
' Database writes run inside a transaction that is committed after the last mail and rolled back
' on error, and each mail is flagged as sorted once its record is written. Field sizes are cached
' per table in fieldSizeArr to cut values written to related tables, while Validation runs the
' parsing step alone.
Imports System
Imports System.Text
Imports System.IO
Imports System.Windows.Forms
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Data.Siwake
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Mail
Imports System.Xml.Linq
Imports AdvanceSoftware.ExcelCreator
Imports System.Drawing

''' <summary>
''' 仕訳Class
''' </summary>
''' <remarks></remarks>
Partial Public Class SiwakeProc
    ''' <summary>
    ''' Caption of the information box that CutToFieldSize shows when it shortens a value.
    ''' </summary>
    Const SIWAKE_CAPTION As String = "仕訳"

    ''' <summary>データベース接続情報</summary>
    Private _db As Database = Nothing

    ''' <summary>フォーマット名</summary>
    Public Property FMT_NAME As String = String.Empty
    ''' <summary>保存先</summary>
    Public Property DB_OR_CSV As DBorCSVKind = DBorCSVKind.中間テーブル
    ''' <summary>MDBパス</summary>
    Public Property DB_PATH As String = String.Empty
    ''' <summary>保存先テーブル名</summary>
    Public Property TBL_NAME As String = String.Empty
    ''' <summary>AccessTBLの上書き</summary>
    Public Property OVERWRITE As Byte = System.Byte.MinValue
    ''' <summary>CSVパス</summary>
    Public Property CSV_PATH As String = String.Empty
    ''' <summary>ヘッダー出力</summary>
    Public Property CSV_TOUT As Byte = System.Byte.MinValue
    ''' <summary>上書き</summary>
    Public Property CSV_APPEND As Byte = System.Byte.MinValue
    ''' <summary>区切り文字</summary>
    Public Property SPLIT_CHAR As String = String.Empty
    ''' <summary>filter開始タグ</summary>
    Public ReadOnly Property KARTITEM_TAG_START() As String
        Get
            Return "<@"
        End Get
    End Property
    ''' <summary>filter終了タグ</summary>
    Public ReadOnly Property KARTITEM_TAG_END() As String
        Get
            Return "@>"
        End Get
    End Property
    ''' <summary>スライド用項目のスライダー部分のフィールド名(DBへの場合)</summary>
    Public ReadOnly Property KARTITEM_SLIDE_TAG() As String
        Get
            ' MakeResultArray and SortResults look for a literal "*" in DbFieldName to recognise a
            ' slide template, so changing this value alone does not change that detection.
            Return "*"
        End Get
    End Property
    ''' <summary>仕訳項目カート</summary>
    Public Property KART_ITEM As String = String.Empty
    ''' <summary>元項目</summary>
    Public Property COND_FROM As String = String.Empty
    ''' <summary>元拡張</summary>
    Public Property OPE_FROM As String = String.Empty
    ''' <summary>宛先</summary>
    Public Property COND_TO As String = String.Empty
    ''' <summary>宛先拡張</summary>
    Public Property OPE_TO As String = String.Empty
    ''' <summary>件名</summary>
    Public Property COND_SUBJECT As String = String.Empty
    ''' <summary>件名拡張</summary>
    Public Property OPE_SUBJECT As String = String.Empty
    ''' <summary>ユーザー</summary>
    Public Property USER As String = String.Empty
    ''' <summary>パスワード</summary>
    Public Property PASS As String = String.Empty
    ''' <summary>仕訳タイプ</summary>
    Public Property SIWAKE_TYPE As Byte = System.Byte.MinValue
    ''' <summary>CRLFをdefaultの区切り文字とするか</summary>
    Public Property SPLITC_CRLF As Boolean = False
    ''' <summary>仕訳用のCRLF置換文字</summary>
    Public WriteOnly Property CrlfReplaceCharForCSV() As String
        Set(ByVal value As String)
            crlfReplaceChar = value
        End Set
    End Property
    Private crlfReplaceChar As String = String.Empty

    ''' <summary>仕分けメールの件数</summary>
    ''' <remarks>エンドユーザーが設定したDBレコード構成ではなく、中間テーブル「MAILDATA」のレコード</remarks>
    Public Property RecordCount As Integer = 0

    ''' <summary>予約語「#MESSAGE_ID」</summary>
    Private Const RESERVED_MESSAGE_ID As String = "#MESSAGE_ID"

    ''' <summary>予約語「#RECV_DATE」</summary>
    Private Const RESERVED_RECV_DATE As String = "#RECV_DATE"

    ''' <summary>予約語「#SENT_DATE」</summary>
    Public Const RESERVED_SENT_DATE As String = "#SENT_DATE"

    ''' <summary>予約語「#FROM_ADDRESS」</summary>
    Public Const RESERVED_FROM_ADDRESS As String = "#FROM_ADDRESS"

    ''' <summary>予約語「#FROM_NAME」</summary>
    Private Const RESERVED_FROM_NAME As String = "#FROM_NAME"

    ''' <summary>予約語「#TO_ADDRESS」</summary>
    Public Const RESERVED_TO_ADDRESS As String = "#TO_ADDRESS"

    ''' <summary>予約語「#TO_NAME」</summary>
    Private Const RESERVED_TO_NAME As String = "#TO_NAME"

    ''' <summary>予約語「#SUBJECT」</summary>
    Public Const RESERVED_SUBJECT As String = "#SUBJECT"

    ''' <summary>予約語「#BODY」</summary>
    Private Const RESERVED_BODY As String = "#BODY"

    ''' <summary>通番を発番する予約語設定のキーワード部分の開始文字</summary>
    Private Const RESERVED_NEWNO_KEYWORD As String = "#<"

    ''' <summary>通番を発番する予約語設定のテーブル部分とフィールド部分を区切る文字</summary>
    Private Const RESERVED_NEWNO_SEPARATOR As String = "."

    ''' <summary>仕訳先テーブルにIDENTITY項目があるかどうか</summary>
    Private _isHaveIdentityField As Boolean = False

    ''' <summary>各テーブルのフィールドサイズ設定(atTableName, atFieldName, lSize)</summary>
    Private fieldSizeArr As New Dictionary(Of String, Dictionary(Of String, Integer))
    ''' <summary>仕訳設定画面からの処理かどうか</summary>
    Private _isSetting As Boolean = False
    ''' <summary>仕訳設定画面からの処理かどうか</summary>
    Public WriteOnly Property IsSetting() As Boolean
        Set(ByVal value As Boolean)
            ' When True, MakeSelectSQL selects every mail whatever its sorted flag and orders them
            ' newest first.
            _isSetting = value
        End Set
    End Property
    ''' <summary>仕訳時の文字上書きメッセージOFF設定</summary>
    Private _siwakeSkipOverflowMsg As String = String.Empty
    ''' <summary>仕訳時の文字上書きメッセージOFF設定</summary>
    Public WriteOnly Property SiwakeSkipOverflowMsg() As String
        Set(ByVal value As String)
            ' Holds field names each wrapped in backslashes, for example "\NOTE\ADDRESS\";
            ' IsSiwakeSkipOverflowMsg searches it to silence the truncation message for a field.
            _siwakeSkipOverflowMsg = value
        End Set
    End Property

    ''' <summary>
    ''' 仕訳を実行する仕訳プロシージャークラスの新しいインスタンスを生成します。
    ''' 処理対象メールテーブルの内容を仕訳ます。
    ''' </summary>
    ''' <param name="db">仕訳プロシージャー実行対象のメールテーブルへの接続オブジェクト。</param>
    Public Sub New(ByRef db As Database)
        ' The caller keeps ownership of this connection. This class ends only a transaction it
        ' began itself, rolls back on failure and never disconnects it.
        _db = db
    End Sub
    ''' <summary>DB・CSVのモードを表すコード</summary>
    Public Enum DB_MODE
        Access
        Tsuhan
        SQLServer
    End Enum

    ''' <summary>
    ''' サーバー転送前の仕訳設定を行ない、仕訳内容を返します。
    ''' </summary>
    ''' <param name="body">仕訳対象メール本文</param>
    ''' <param name="results"></param>
    Public Sub Validation(ByRef body As String, ByRef results() As Result)
        ' Runs only the parsing step on the given body. Unlike Execute, it adds no reserved-word
        ' values, writes nothing and sets no sorted flags. The caller must pass results that
        ' already hold the items the parser fills.
        Parse(body, results)
    End Sub

    ''' <summary>
    ''' サーバー転送時の仕訳処理を実行します。
    ''' （結果の一覧を返します。仕訳が実行されます。）
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Execute()
        Dim db As Database = Nothing
        ' Records whether _db already had a transaction open before this call, so that the
        ' intermediate-table case commits only a transaction it opened here.
        Dim isOwnTransaction As Boolean = Not _db.Transaction

        ' Any exception from here on rolls back the destination where one exists and is rethrown;
        ' the Finally block closes only the connection opened in this method.
        Try
            '仕分先がMDB[Access]場合は存在有無を確認し無ければ処理を抜ける
            If DB_OR_CSV = DBorCSVKind.Access _
                AndAlso String.IsNullOrEmpty(DB_PATH) = False AndAlso File.Exists(DB_PATH) = False Then
                ' Only the Access destination is checked up front, and an empty DB_PATH skips the
                ' check, so the failure then comes from the connect call instead.
                Throw New ApplicationException("データベースが見つかりません。仕訳設定を見直して下さい。")
            End If

            '仕訳先がTable[SQLServerTable or AccessTBL]の場合、主キー情報を所得しておく
            Dim colKeyInfo As New List(Of TableKeyInfo)
            Dim mail As MailData
            Dim identity As Integer
            ' Access and SQL Server open a second connection held in db; the intermediate tables
            ' reuse _db; CSV and Excel open nothing, so db stays Nothing and colKeyInfo stays
            ' empty.
            Select Case DB_OR_CSV
                Case DBorCSVKind.Access
                    db = New Database(Database.DataTypeKind.Access)
                    db.ConnectionString = db.MakeConnectionString(DB_PATH)
                    db.Connect()
                    db.Transaction = True
                    ' The key columns found here drive both the empty-key check and the choice
                    ' between insert and update for every mail.
                    db.GetPrimaryKeys(Me.TBL_NAME, colKeyInfo)
                Case DBorCSVKind.中間テーブル
                    _db.Transaction = True
                    _db.GetPrimaryKeys(Me.TBL_NAME, colKeyInfo)
                Case DBorCSVKind.SQLServer
                    Dim strServer As String = String.Empty
                    Dim strDBName As String = String.Empty
                    ' DB_PATH is split at the last backslash only. "SRV\SHOP" gives server
                    ' "SRV" and database "SHOP". With no backslash the whole path is the
                    ' database name and the server is left empty.
                    Dim backslashIndex As Integer = DB_PATH.LastIndexOf("\"c)
                    If -1 < backslashIndex Then
                        strServer = DB_PATH.Substring(0, backslashIndex)
                        strDBName = DB_PATH.Substring(backslashIndex + 1)
                    Else
                        strDBName = DB_PATH
                    End If
                    db = New Database(Database.DataTypeKind.SqlServer)
                    db.ConnectionString = db.MakeConnectionString(strServer, strDBName, Me.USER, Me.PASS)
                    db.Connect()
                    db.Transaction = True
                    db.GetPrimaryKeys(Me.TBL_NAME, colKeyInfo)
            End Select

            ' Sorted flags are always written through _db to MAILDATA, whichever destination is
            ' chosen.
            mail = New MailData(_db, String.Empty)
            identity = 0
            ' The same query is used by the settings screen, so its filters and order must stay in
            ' MakeSelectSQL.
            Using eMailData As DataTable = Me._db.Read(MakeSelectSQL)
                '全処理件数を取得
                Me.RecordCount = eMailData.Rows.Count
                ' Only the first mail may delete an existing CSV or Excel file, so later mails
                ' append to the file just started.
                Dim isFirstRow As Boolean = True
                For Each nRow As DataRow In eMailData.Rows
                    'フォーマットに従って結果領域を確保
                    Dim results() As Result = MakeResultArray()

                    ' This depends only on the format, not on the mail. It is true whenever
                    ' any item is routed to another table, and it decides whether the written
                    ' row's id is read after the insert or update.
                    _isHaveIdentityField = IsHaveIdentityField(results) '仕訳先テーブルにIDENTITY項目があるかどうか

                    '仕訳処理実行
                    Parse(StringLib.NullToEmpty(nRow("BODY").ToString), results)

                    '予約語設定
                    SetReserveWord(nRow, results, If(Me.IsTsuhanDb, _db, db))

                    '通販時、項目「受注日」時刻なし設定による編集
                    AdjustOrderDate(results)

                    Select Case DB_OR_CSV
                        Case DBorCSVKind.Access, DBorCSVKind.中間テーブル, DBorCSVKind.SQLServer
                            '空白主キーチェック
                            If CheckPrimaryKeyNoEmpty(results, colKeyInfo) = False Then
                                Throw New ApplicationException("主キーの項目に値がセットされていません。")
                            End If

                            '重複チェック・SQL・Parameter設定
                            Dim params() As Database.Parameter = Nothing
                            Dim sql As String = String.Empty
                            ' With OVERWRITE set, an existing row with the same key values is
                            ' updated rather than inserted.
                            Dim isUpdate As Boolean = IsDuplicateData(results, colKeyInfo, If(Me.IsTsuhanDb, _db, db))
                            ' For CSV and Excel this branch is never reached, so no SQL is built
                            ' for them.
                            If isUpdate = False Then
                                sql = MakeInsertSQL(results, params, db)
                            Else
                                sql = MakeUpdateSQL(results, params, colKeyInfo, db)
                            End If
                            ' The SQL builders leave params unset when the mail's results cannot
                            ' be mapped to the destination, which stops the whole run.
                            If params Is Nothing Then
                                Throw New ApplicationException("仕訳設定と合致しないメールがあります。")
                            End If

                            'SQL実行
                            Select Case DB_OR_CSV
                                Case DBorCSVKind.Access, DBorCSVKind.SQLServer
                                    ' Access and SQL Server rows are written on the second
                                    ' connection; related-table rows are only written for the
                                    ' intermediate tables.
                                    db.Execute(sql, params) '仕分先に書き込む

                                Case DBorCSVKind.中間テーブル
                                    _db.Execute(sql, params) '仕分先に書き込む
                                    ' The identity must be read straight after the insert on
                                    ' the same connection, before InsertOtherTable writes
                                    ' further rows. An update makes no identity, so the updated
                                    ' row's own [ID] is read by its key values. When no item has
                                    ' another table, identity stays 0 for every mail.
                                    If _isHaveIdentityField AndAlso isUpdate Then
                                        Dim keyParams As New List(Of Database.Parameter)
                                        Dim keyWhere As String = MakeKeyWhere(results, colKeyInfo, keyParams)
                                        ' The table name has any "]" doubled so it stays one
                                        ' bracketed identifier; the row updated just above is
                                        ' expected to be found by the same key values.
                                        Using dtId As DataTable = _db.Read(String.Format("SELECT [ID] FROM [{0}] WHERE {1}", Me.TBL_NAME.Replace("]", "]]"), keyWhere), keyParams.ToArray)
                                            identity = StringLib.EmptyToZeroI(dtId.Rows(0).Item(0).ToString)
                                        End Using
                                    ElseIf _isHaveIdentityField Then
                                        identity = GetKeyValue()
                                    End If
                                    ' Called for every mail written to the intermediate tables;
                                    ' only items with an OtherTable are stored, tied to the
                                    ' identity found above.
                                    InsertOtherTable(results, identity)
                            End Select

                        Case DBorCSVKind.CSV
                            ' With CSV_APPEND zero the old file is removed once, at the first
                            ' mail; with any other value rows are added to the existing file.
                            If isFirstRow AndAlso File.Exists(Me.CSV_PATH) AndAlso Me.CSV_APPEND = 0 Then
                                File.Delete(Me.CSV_PATH)
                            End If
                            ' Sorting adds any missing slide columns and puts items in a fixed
                            ' order, so every mail writes the same columns in the same order.
                            SortResults(results)
                            OutputCSV(results)

                        Case DBorCSVKind.Excel
                            ' Excel uses DB_PATH as the workbook path and CSV_APPEND as its append
                            ' switch.
                            If isFirstRow AndAlso File.Exists(Me.DB_PATH) AndAlso Me.CSV_APPEND = 0 Then
                                File.Delete(Me.DB_PATH)
                            End If
                            SortResults(results)
                            OutputExcel(results)

                    End Select
                    '処理済みFLGをセット
                    mail.UpdateSiwakeFlg(StringLib.NullToEmpty(nRow("ID").ToString), MailData.JrnlFlgKind.仕訳済)
                    isFirstRow = False
                Next

            End Using

            Select Case Me.DB_OR_CSV
                Case DBorCSVKind.Access, DBorCSVKind.SQLServer
                    ' Setting Transaction to False on the second connection ends it and commits
                    ' all mails at once.
                    db.Transaction = False                          'トランザクション終了（COMMIT用）

                Case DBorCSVKind.中間テーブル
                    ' A transaction the caller had already opened is left open so the caller
                    ' decides when to commit it.
                    If isOwnTransaction Then _db.Transaction = False

            End Select
        Catch
            ' CSV and Excel have no rollback, so rows already written for earlier mails stay in
            ' the file.
            Select Case Me.DB_OR_CSV
                Case DBorCSVKind.Access, DBorCSVKind.SQLServer
                    If db IsNot Nothing Then db.RollBack()          'Rollback（失敗した場合）

                Case DBorCSVKind.中間テーブル
                    _db.RollBack()

            End Select
            ' The bare Throw rethrows the original exception with its stack trace.
            Throw
        Finally
            ' Only the connection created in this method is closed; _db belongs to the caller.
            If db IsNot Nothing Then
                db.Disconnect()                                     '切断
                db = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' 仕訳処理
    ''' </summary>
    ''' <param name="body"></param>
    ''' <param name="results"></param>
    ''' <remarks>Validation実行時、本文に対し仕訳処理を行う。仕訳かけられた内容はresultsに格納される</remarks>
    Private Sub Parse(ByRef body As String, ByRef results() As Result)
        ' Each parser gets the prepared result array through SetResult, runs Execute and hands
        ' back the filled array through GetResult; a False from Execute becomes an exception.
        Select Case Me.SIWAKE_TYPE
            ' Separator and Tab share one parser and differ only in the delimiter: SPLIT_CHAR for
            ' Separator, a tab character for Tab.
            Case SiwakeTypeKind.Separator, SiwakeTypeKind.Tab   'Separator
                Dim sep As New Separator
                Select Case Me.SIWAKE_TYPE
                    Case SiwakeTypeKind.Separator
                        sep.Separator = Me.SPLIT_CHAR
                    Case SiwakeTypeKind.Tab
                        sep.Separator = ControlChars.Tab
                End Select
                sep.Pattern.PatternString = Me.KART_ITEM
                sep.Body = body
                sep.SetResult(results)                          '事前設定
                If sep.Execute() = False Then
                    Throw New ApplicationException("仕訳エラー")
                End If
                ' The array is replaced rather than filled in place, so it may come back with a
                ' different length, which is why results is passed ByRef.
                results = sep.GetResult()
            ' The range relies on the seven bracket kinds having consecutive values; each kind
            ' sets one left and right marker pair, for example Bracket3 gives "[" and "]".
            Case SiwakeTypeKind.Bracket1 To SiwakeTypeKind.Bracket7 '括弧
                Dim brac As New Bracket
                Select Case Me.SIWAKE_TYPE
                    Case SiwakeTypeKind.Bracket1
                        brac.BracketLeft = "--- " : brac.BracketRight = " ---"
                    Case SiwakeTypeKind.Bracket2
                        brac.BracketLeft = "<" : brac.BracketRight = ">"
                    Case SiwakeTypeKind.Bracket3
                        brac.BracketLeft = "[" : brac.BracketRight = "]"
                    Case SiwakeTypeKind.Bracket4
                        brac.BracketLeft = "(" : brac.BracketRight = ")"
                    Case SiwakeTypeKind.Bracket5
                        brac.BracketLeft = "[[ " : brac.BracketRight = " ]]"
                    Case SiwakeTypeKind.Bracket6
                        brac.BracketLeft = "------ " : brac.BracketRight = " ------"
                    Case SiwakeTypeKind.Bracket7
                        brac.BracketLeft = "【" : brac.BracketRight = "】"
                End Select
                ' SPLITC_CRLF is passed only to the bracket parser.
                brac.IncludeFirstCrLf = Me.SPLITC_CRLF
                brac.Pattern.PatternString = Me.KART_ITEM
                brac.Body = body
                brac.SetResult(results)                         '事前設定
                If brac.Execute() = False Then
                    Throw New ApplicationException("仕訳エラー")
                End If
                results = brac.GetResult()
            Case SiwakeTypeKind.Rakuten          '楽天
                Dim rak As New Rakuten
                rak.Body = body
                ' The marketplace parser is told whether the destination is the intermediate
                ' tables.
                rak.IsTsuhanDB = Me.IsTsuhanDb
                rak.SetResult(results)                          '事前設定
                If rak.Execute() = False Then
                    Throw New ApplicationException("仕訳エラー")
                End If
                results = rak.GetResult()
            Case SiwakeTypeKind.Freeline         'フリーライン
                Dim frl As New Freeline
                frl.Pattern.PatternString = Me.KART_ITEM
                frl.Body = body
                frl.SetResult(results)                          '事前設定
                If frl.Execute() = False Then
                    Throw New ApplicationException("仕訳エラー")
                End If
                results = frl.GetResult()
            Case SiwakeTypeKind.FreeBody         'フリー本文
                Dim frl As New FreeBody
                frl.Pattern = Me.KART_ITEM
                ' A line feed is added at both ends so the first and last lines of the body are
                ' bounded by line feeds, as the others are.
                frl.Body = vbLf & body & vbLf
                frl.SetResult(results)                          '事前設定
                If frl.Execute() = False Then
                    Throw New ApplicationException("仕訳エラー")
                End If
                results = frl.GetResult()
            Case SiwakeTypeKind.WooCommerce 'WooCommerce受注メール
                Dim wcomr As New WooCommerce
                wcomr.Body = body
                wcomr.SetResult(results)                        '事前設定
                If wcomr.Execute() = False Then
                    Throw New ApplicationException("仕訳エラー")
                End If
                results = wcomr.GetResult()
        End Select

        ' Joining runs before the conditional step, so conditions see joined values.
        Common.ExecuteConcat(results) '文字結合
        Common.ExecuteIfPhrase(results) '条件分岐

    End Sub

    ''' <summary>仕訳対象メールテーブル（中間テーブル：MAILDATA）のSELECT文を生成する</summary>
    Public Function MakeSelectSQL() As String
        Dim SQL As New StringBuilder

        ' Outside the settings screen only unsorted mails are read, oldest received first; on the
        ' settings screen all mails are read, newest first.
        SQL.Append("SELECT")
        SQL.Append(" *")
        SQL.Append(" FROM [MAILDATA]")
        If Me._isSetting = False Then
            SQL.AppendFormat(" WHERE [JRNL_FLG] = {0}", CType(MailData.JrnlFlgKind.未仕訳, Integer).ToString)
        Else
            ' The always-true condition keeps a WHERE clause in place so that MakeWhere can append
            ' each filter with a leading AND.
            SQL.Append(" WHERE [JRNL_FLG] = [JRNL_FLG]") 'ダミー
        End If

        ' Each of the three filters adds nothing when its operator is empty or unknown, so unused
        ' filters drop out.
        SQL.Append(MakeWhere("FROM_NAME", COND_FROM, OPE_FROM))
        SQL.Append(MakeWhere("TO_NAME", COND_TO, OPE_TO))
        SQL.Append(MakeWhere("SUBJECT", COND_SUBJECT, OPE_SUBJECT))

        SQL.Append(" ORDER BY")
        SQL.Append(" [RECV_DATE]")
        If Me._isSetting Then
            SQL.Append(" DESC")
        End If

        Return SQL.ToString
    End Function

    ''' <summary>
    ''' Builds one AND clause comparing a MAILDATA column, cast to text, with the condition value.
    ''' The cast length is MAX on SQL Server and 4000 otherwise. The operator codes are "=" equal,
    ''' "!" not equal, "*" contains, "^" does not contain, "]" greater or equal and "[" less or
    ''' equal. For example, "SUBJECT", "注文" and "*" on SQL Server give " AND CONVERT(NVARCHAR(MAX),
    ''' [SUBJECT]) LIKE '%注文%'". All comparisons are text comparisons, so "]" and "[" order values
    ''' as strings.
    ''' </summary>
    Private Function MakeWhere(ByVal field_name As String, ByVal COND As String, ByVal OPE As String) As String
        Dim SQL As New System.Text.StringBuilder
        Dim strLength As String = String.Empty

        ' The cast length follows the type of _db, the mail table's connection, not the
        ' destination.
        Select Case _db.DBType
            Case Database.DataTypeKind.SqlServer
                strLength = "MAX"
            Case Else
                strLength = "4000"
        End Select

        Select Case OPE
            Case "="
                ' Both the column name and the value pass through _db.Escape before being placed
                ' in the SQL text.
                SQL.AppendFormat(" AND CONVERT(NVARCHAR({2}), [{0}]) = '{1}'", _db.Escape(field_name), _db.Escape(COND), strLength)
            Case "!"
                SQL.AppendFormat(" AND CONVERT(NVARCHAR({2}), [{0}]) <> '{1}'", _db.Escape(field_name), _db.Escape(COND), strLength)
            Case "*"
                SQL.AppendFormat(" AND CONVERT(NVARCHAR({2}), [{0}]) LIKE '%{1}%'", _db.Escape(field_name), _db.Escape(COND), strLength)
            Case "^"
                SQL.AppendFormat(" AND CONVERT(NVARCHAR({2}), [{0}]) NOT LIKE '%{1}%'", _db.Escape(field_name), _db.Escape(COND), strLength)
            Case "]"
                SQL.AppendFormat(" AND CONVERT(NVARCHAR({2}), [{0}]) >= '{1}'", _db.Escape(field_name), _db.Escape(COND), strLength)
            Case "["
                SQL.AppendFormat(" AND CONVERT(NVARCHAR({2}), [{0}]) <= '{1}'", _db.Escape(field_name), _db.Escape(COND), strLength)
        End Select

        Return SQL.ToString
    End Function

    ''' <summary>仕訳先は中間テーブルかどうかを返します。</summary>
    ''' <returns>アプリケーションの中間テーブルが仕訳先ならTrue</returns>
    ''' <remarks></remarks>
    Private Function IsTsuhanDb() As Boolean
        ' True only for the intermediate-table destination; it selects _db over the second
        ' connection and enables the order-date edit.
        If Me.DB_OR_CSV = DBorCSVKind.中間テーブル Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>処理対象メール用の結果格納配列を生成します。</summary>
    ''' <returns>整理番号、ID、項目など、処理対象メール用の空の結果格納配列。
    ''' （処理対象メール仕訳後はここに結果がセットされる）</returns>
    ''' <remarks>仕訳設定の項目分の結果区分配列オブジェクトを確保し、整理番号、項目その他初回仕訳処理時に必要なデータをセットする。</remarks>
    Private Function MakeResultArray() As Result()
        ' The query is assembled as text nodes of an XElement, whose Value joins them in order;
        ' trimming and turning tabs into spaces removes the layout whitespace.
        Dim xns As XNamespace = XNamespace.Get("")
        With New XElement(xns.GetName("SQL"))

            .Add(
                <![CDATA[
			SELECT
				*
			FROM [FIELD]
			WHERE [FMT_NAME] = ']]>)
            ' The format name is escaped and placed between the quotes that end and start the two
            ' CDATA parts.
            .Add(_db.Escape(Me.FMT_NAME))
            .Add(<![CDATA['
			ORDER BY
				[ORD]
		 ]]>)

            Dim SQL As String = .Value.Trim.Replace(vbTab, " ")
            Dim results() As Result = Nothing
            Using dtFormat As DataTable = _db.Read(SQL)
                ' One Result per FIELD row, in ORD order; a format with no rows gives an empty
                ' array.
                results = CType(Array.CreateInstance(GetType(Result), dtFormat.Rows.Count), Result())

                Dim i As Integer = -1
                For Each nRow As DataRow In dtFormat.Rows
                    i += 1
                    results(i) = New Result
                    results(i).FieldName = StringLib.NullToEmpty(nRow("ITEM_NAME").ToString)
                    results(i).DbFieldName = StringLib.NullToEmpty(nRow("DB_ITEM_NAME").ToString)
                    ' ITEM_TYPE 2 marks a numeric item and any other value a string item; numeric
                    ' items are written unquoted to CSV and as numbers to Excel.
                    If StringLib.EmptyToZeroI(nRow("ITEM_TYPE").ToString) = 2 Then
                        results(i).ItemType = Result.ItemTypeKind.Numeric
                    Else
                        results(i).ItemType = Result.ItemTypeKind.String
                    End If
                    results(i).Multiline = StringLib.EmptyToZeroB(nRow("MULTILINE").ToString)
                    results(i).Section = StringLib.NullToEmpty(nRow("SECTION").ToString)
                    results(i).OtherTable = StringLib.NullToEmpty(nRow("OTHER_TABLE").ToString)
                    ' Destination number and slide value start at 1 for each item.
                    results(i).DestinationNo = 1
                    results(i).Order = StringLib.EmptyToZeroI(nRow("ORD").ToString) 'DBのフィールドの位置
                    results(i).SlideValue = 1
                    ' Output names start equal to the database names; SortResults renames the
                    ' slide copies it adds.
                    results(i).OutputFieldName = results(i).DbFieldName '結果出力時のフィールド名(default:DBの項目名)
                    ' A "*" in the database name marks a slide template; the template itself is
                    ' left out of CSV and Excel output and only its numbered copies are written.
                    If _
                        results(i).DbFieldName.IndexOf("*") > -1 Then
                        results(i).IsCopyFrom = True 'スライド項目
                    Else
                        results(i).IsCopyFrom = False
                    End If
                Next
            End Using

            'パース(Concat[文字列結合]のパース）
            Common.ParseConact(results)

            Return results

        End With

    End Function

    ''' <summary>処理対象メールのすべてのデータに「予約語」の値をセットします。</summary>
    ''' <param name="dr">処理を実行する処理対象メールデータ。</param>
    ''' <param name="results">結果格納配列。</param>
    ''' <param name="db">接続済みデータベース（仕訳先）。</param>
    ''' <remarks></remarks>
    Private Sub SetReserveWord(ByRef dr As DataRow, ByRef results() As Result, ByRef db As Database)
        ' One parser instance serves all address items of the row; each address branch sets From
        ' or To before reading the parsed parts.
        Dim mp As New MailParse()
        Dim iBracketPos As Integer = -1
        Dim tblName As String = String.Empty
        Dim fldName As String = String.Empty

        For Each ert As Result In results
            ' Reserved words match the item name exactly; an item that matches none keeps the
            ' value the parser gave it.
            If String.Compare(ert.FieldName, RESERVED_MESSAGE_ID) = 0 Then
                ert.FieldValue = StringLib.NullToEmpty(dr("MESS_ID").ToString)
            ElseIf String.Compare(ert.FieldName, RESERVED_RECV_DATE) = 0 OrElse String.Compare(ert.FieldName, RESERVED_SENT_DATE) = 0 Then
                ' #RECV_DATE and #SENT_DATE both take the received time; a NULL time leaves the
                ' parsed value unchanged.
                If dr.IsNull("RECV_DATE") = False Then
                    ert.FieldValue = CDate(dr("RECV_DATE")).ToString("yyyy/MM/dd HH:mm:ss")
                End If
            ElseIf String.Compare(ert.FieldName, RESERVED_FROM_ADDRESS) = 0 Then
                mp.From = StringLib.NullToEmpty(dr("FROM_NAME").ToString)
                ert.FieldValue = mp.FromAddress
            ElseIf String.Compare(ert.FieldName, RESERVED_FROM_NAME) = 0 Then
                mp.From = StringLib.NullToEmpty(dr("FROM_NAME").ToString)
                ' The name is stored only when it differs from the address, so a sender given as a
                ' bare address leaves the name item unchanged.
                If String.Compare(mp.FromAddress, mp.FromName) <> 0 Then
                    ert.FieldValue = mp.FromName
                End If
            ElseIf String.Compare(ert.FieldName, RESERVED_TO_ADDRESS) = 0 Then
                mp.To = StringLib.NullToEmpty(dr("TO_NAME").ToString)
                ert.FieldValue = mp.ToAddress
            ElseIf String.Compare(ert.FieldName, RESERVED_TO_NAME) = 0 Then
                mp.To = StringLib.NullToEmpty(dr("TO_NAME").ToString)
                If String.Compare(mp.ToAddress, mp.ToName) <> 0 Then
                    ert.FieldValue = mp.ToName
                End If
            ElseIf String.Compare(ert.FieldName, RESERVED_SUBJECT) = 0 Then
                ert.FieldValue = StringLib.NullToEmpty(dr("SUBJECT").ToString)
            ElseIf String.Compare(ert.FieldName, RESERVED_BODY) = 0 Then
                ert.FieldValue = StringLib.NullToEmpty(dr("BODY").ToString)
            ElseIf ert.FieldName.StartsWith(RESERVED_NEWNO_KEYWORD) AndAlso ert.FieldName.IndexOf(RESERVED_NEWNO_SEPARATOR) > -1 Then
                iBracketPos = ert.FieldName.IndexOf(RESERVED_NEWNO_SEPARATOR)
                tblName = ert.FieldName.Substring(RESERVED_NEWNO_KEYWORD.Length, iBracketPos - RESERVED_NEWNO_KEYWORD.Length)
                fldName = ert.FieldName.Substring(iBracketPos + 1)

                ' The next number is read from the destination connection passed in, so for the
                ' intermediate tables it comes from _db.
                ert.FieldValue = GetNewNo(tblName, fldName, db).ToString()
            End If
        Next
    End Sub


    ''' <summary>仕訳先テーブルにIDENTITY項目があればTrueが写ります。</summary>
    ''' <param name="results">仕訳結果格納配列（仕訳先フィールドの配置が確定している必要がある)。</param>
    ''' <returns>仕訳先テーブルにIDENTITY項目があればTrueが写ります。</returns>
    ''' <remarks></remarks>
    Private Function IsHaveIdentityField(ByRef results() As Result) As Boolean
        ' Returns True as soon as any item names another table, without looking at the destination
        ' table itself.
        For Each ert As Result In results
            If String.IsNullOrEmpty(ert.OtherTable) = False Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    '''  仕訳先テーブルのIDENTITY項目に仮登録された現在値を所得して返します。
    ''' </summary>
    ''' <returns>仮登録されたIDENTITY項目の現在値が返ります。</returns>
    ''' <remarks></remarks>
    Private Function GetKeyValue() As Integer
        ' Same XElement approach as MakeResultArray, building a one-line query.
        Dim xns As XNamespace = XNamespace.Get("")
        With New XElement(xns.GetName("SQL"))

            .Add(
                <![CDATA[
			SELECT @@IDENTITY
		 ]]>)

            Dim SQL As String = .Value.Trim.Replace(vbTab, " ")
            Dim currentIdentity As Integer = 0
            ' @@IDENTITY is read on _db, so it must run right after the insert on that connection;
            ' no row yields 0.
            Using dtValue As DataTable = Me._db.Read(SQL)
                If 0 < dtValue.Rows.Count Then
                    currentIdentity = StringLib.EmptyToZeroI(dtValue.Rows(0).Item(0).ToString)
                End If
            End Using

            Return currentIdentity

        End With

    End Function

    ''' <summary>
    ''' 中間テーブル向け専用機能：他テーブルに仕訳した場合の追加情報を中間テーブルの他テーブル情報用領域に追加保存します。
    ''' </summary>
    ''' <param name="results">仕訳結果格納配列（仕訳先フィールドの配置確定が必須)。</param>
    ''' <param name="id">他テーブルと関連付けるID。</param>
    ''' <remarks></remarks>
    Private Sub InsertOtherTable(ByRef results() As Result, ByVal id As Integer)
        ' The list holds one tab-joined key per related-table row already written for this mail,
        ' for example "15" & Tab & "2" & Tab & "ZIP".
        Dim list As New List(Of String)
        Dim strNext As String = String.Empty
        Dim isChumonIns As Boolean = False

        For Each rst As Result In results
            If String.IsNullOrEmpty(rst.FieldValue) = False Then
                ' CutToFieldSize returns the value unchanged when OtherTable is empty, so only
                ' related-table items are shortened here.
                rst.FieldValue = CutToFieldSize(_db, rst.OtherTable, rst.DbFieldName, rst.FieldValue)
            End If

            ' Empty items are skipped, so an unfilled template does not take the place of the
            ' filled copy that follows it.
            If String.IsNullOrWhiteSpace(rst.DbFieldName) OrElse String.IsNullOrEmpty(rst.FieldValue) Then
                Continue For
            End If

            'CHUMON_Dの場合
            If String.Compare(rst.OtherTable, "CHUMON_D", True) = 0 Then
                isChumonIns = True
                InsertChumonD(rst, id)

                'CHUMON_Zの場合
            ElseIf String.Compare(rst.OtherTable, "CHUMON_Z", True) = 0 Then
                strNext = id.ToString & ControlChars.Tab & rst.DestinationNo.ToString & ControlChars.Tab & rst.DbFieldName
                If list.Contains(strNext) = False Then
                    ' A second item with the same id, destination number and field name is
                    ' skipped, so each CHUMON_Z field is written at most once per destination.
                    InsertChumonZ(rst, id)
                    list.Add(strNext)
                End If
            End If
        Next

        ' After the detail rows of this id are written, empty ITEM_ID values become '0000' and
        ' empty ITEM_DESTNO values become 1, so later reads find a value in both.
        If isChumonIns Then
            Dim sql As New StringBuilder
            sql.Append("UPDATE [CHUMON_D] SET")
            sql.Append(" ITEM_ID = '0000'")
            sql.AppendFormat(" WHERE [ID] = {0}", id)
            sql.Append(" AND ([ITEM_ID] IS NULL OR [ITEM_ID] = '')")

            _db.Execute(sql.ToString)

            sql.Length = 0
            sql.Append("UPDATE [CHUMON_D] SET")
            sql.Append(" [ITEM_DESTNO] = 1")
            sql.AppendFormat(" WHERE [ID] = {0}", id)
            sql.Append(" AND ([ITEM_DESTNO] IS NULL OR [ITEM_DESTNO] = '')")

            _db.Execute(sql.ToString)
        End If

    End Sub

    ''' <summary>
    ''' 仕訳先が中間テーブルのCHUMONの場合、項目「受注日」から時刻を除きます。
    ''' </summary>
    ''' <param name="results">仕訳結果格納配列（仕訳先フィールドの配置が確定している必要がある)。</param>
    ''' <remarks></remarks>
    Private Sub AdjustOrderDate(ByRef results() As Result)
        ' Only applies when the destination is the intermediate tables and the table is CHUMON,
        ' compared case-insensitively.
        If IsTsuhanDb() AndAlso String.Compare(Me.TBL_NAME, "CHUMON", True) = 0 Then
            Dim dttm As DateTime
            For Each et As Result In results
                If String.Compare(et.OutputFieldName, "受注日", True) = 0 Then
                    dttm = DateTime.MinValue
                    ' The value is parsed with the current culture; one that does not parse is
                    ' left as it was, and one that does keeps only its date in yyyy/MM/dd form.
                    If DateTime.TryParse(et.FieldValue, dttm) Then
                        et.FieldValue = dttm.ToString("yyyy/MM/dd")
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' 主キーのセットに漏れが無いか否か(主キーに代入値が無ければFalseを戻す）
    ''' </summary>
    ''' <param name="results">処理中メールデータから仕訳した結果格納配列</param>
    ''' <param name="keyInfo">（仕訳先で設定した）必須の主キー項目が入っていること</param>
    ''' <returns>処理中メールデータから仕訳した結果格納配列内に主キーの代入値があればTrue</returns>
    ''' <remarks>
    ''' 用語:
    ''' "keyInfo"(仕訳先で設定した）必須の主キー項目
    ''' </remarks>
    Private Function CheckPrimaryKeyNoEmpty(ByRef results() As Result, ByRef keyInfo As List(Of TableKeyInfo)) As Boolean
        ' Each key column that is not auto-increment needs at least one result with the same
        ' output name, compared case-sensitively, and a non-empty value. For keys ORDER_NO and
        ' SHOP with ORDER_NO filled and SHOP empty, the SHOP pass leaves check True and the
        ' function returns False. Auto-increment keys are skipped, and an empty key list returns
        ' True.
        Dim check As Boolean = True
        For Each key As TableKeyInfo In keyInfo
            If key.IsAutoIncrement = False Then
                check = True
                For Each rst As Result In results
                    If String.Compare(rst.OutputFieldName, key.ColumnName) = 0 Then
                        '項目が存在する
                        If String.IsNullOrEmpty(rst.FieldValue) = False Then
                            '項目に値がセットされている
                            check = False
                        ElseIf key.IsAutoIncrement Then
                            'IDENTITY=自動採番項目
                            check = False
                        End If
                    End If
                Next

                If check Then
                    'キー項目に値がセットされていない
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>データ型をParameterTypeKind列挙体に変換する。</summary>
    ''' <returns>データ型に対応するParameterTypeKind</returns>
    ''' <remarks>
    ''' データベースから所得したデータ型を、アプリケーション上で使用するデータ型に変換して返します。
    ''' </remarks>
    Private Function ConvertToParamType(ByRef dataType As Type) As Database.ParameterTypeKind
        ' Maps a .NET column type to the parameter kind. UInt16 widens to Integer, and UInteger,
        ' Long, ULong and Decimal become Bigint. Single maps to Real and Double to Float. Any
        ' other type, dates and booleans included, is passed as a string.
        If dataType = GetType(Byte) OrElse dataType = GetType(SByte) Then
            Return Database.ParameterTypeKind.Tinyint
        ElseIf dataType = GetType(Short) Then
            Return Database.ParameterTypeKind.Smallint
        ElseIf dataType = GetType(UInt16) OrElse dataType = GetType(Integer) Then
            Return Database.ParameterTypeKind.[Integer]
        ElseIf dataType = GetType(UInteger) OrElse dataType = GetType(Long) OrElse _
            dataType = GetType(ULong) OrElse dataType = GetType(Decimal) Then
            Return Database.ParameterTypeKind.Bigint
        ElseIf dataType = GetType(Single) Then
            Return Database.ParameterTypeKind.Real
        ElseIf dataType = GetType(Double) Then
            Return Database.ParameterTypeKind.[Float]
        Else
            Return Database.ParameterTypeKind.[String]
        End If
    End Function

    ''' <summary>主キーと結果の項目名が一致する結果値を返す。</summary>
    ''' <returns>処理中メールデータから仕訳した結果格納配列内に主キーと結果の項目名が一致する結果値を返す。</returns>
    Private Function GetKeyValue(ByRef columnName As String, ByRef results() As Result) As String
        ' When several results share the column name the last one wins; with none the result is an
        ' empty string.
        Dim ret As String = String.Empty
        For Each rst As Result In results
            If String.Compare(rst.OutputFieldName, columnName) = 0 Then
                ret = rst.FieldValue
            End If
        Next
        Return ret
    End Function

    ''' <summary>結果行を項目名に従う順序に整理する。</summary>
    ''' <remarks>スライド項目の不足分を補い、結果格納配列をソートする。</remarks>
    Private Sub SortResults(ByRef results() As Result)
        Dim SlideFieldStartPos As Integer = 0
        Dim SlideItemHead As String = String.Empty
        Dim SlideStopIndex As Integer = 0
        Dim IsEx As Boolean = False

        ' For Each reads the array once, so copies added by Array.Resize below are not visited by
        ' this outer loop, while the inner loop, which reads results again, does see them.
        For Each rst1 As Result In results
            '項目名にスライド要素"*"が存在するなら
            If rst1.DbFieldName.IndexOf("*") > -1 Then
                SlideFieldStartPos = rst1.DbFieldName.IndexOf("*")
                SlideItemHead = rst1.DbFieldName.Substring(0, SlideFieldStartPos)
                ' For a template "ITEM*3", head is "ITEM" and stop is 3, so items ITEM1 to ITEM3
                ' must exist afterwards.
                SlideStopIndex = StringLib.EmptyToZeroI(rst1.DbFieldName.Substring(SlideFieldStartPos + 1))
                '以下のforは、"*"箇所への結果代入の繰り返し
                For i As Integer = 1 To SlideStopIndex
                    IsEx = False
                    For Each rst2 As Result In results
                        If String.Compare(rst2.OutputFieldName, SlideItemHead & i.ToString) = 0 Then
                            IsEx = True
                            Exit For
                        End If
                    Next

                    ' A missing number gets a copy of the template with that output name and slide
                    ' number, valued "0" if numeric and empty otherwise, so every numbered column
                    ' is always present.
                    If IsEx = False Then
                        '新規設定
                        Array.Resize(results, results.Length + 1)
                        results(results.Length - 1) = New Result
                        rst1.Copy(results(results.Length - 1))
                        results(results.Length - 1).OutputFieldName = SlideItemHead & i.ToString
                        results(results.Length - 1).SlideValue = i
                        If results(results.Length - 1).ItemType = Result.ItemTypeKind.Numeric Then
                            results(results.Length - 1).FieldValue = "0"
                        Else
                            results(results.Length - 1).FieldValue = String.Empty
                        End If

                    End If
                Next
            End If
        Next

        ' Sorting uses Result's own comparison, which fixes the column order for CSV and Excel.
        Array.Sort(results)
    End Sub

    ''' <summary>結果行をCSVフォーマットにして出力する。</summary>
    ''' <remarks>
    ''' 前処理としてソート済み結果行を仮置き、
    ''' パースされた結果値を次にフィールドに転送し、
    ''' フィールドの文字列をCSV出力用に調整し、CSVファイルに書き込む
    ''' </remarks>
    Private Sub OutputCSV(ByRef results() As Result)
        Dim sb As New StringBuilder
        Dim doHeader As Boolean = False
        ' A header is written only when it is switched on and the file is missing or empty, so
        ' appending to a file that already has rows adds no second header.
        If Me.CSV_TOUT <> Byte.MinValue Then
            If File.Exists(Me.CSV_PATH) Then
                Dim fi As New IO.FileInfo(Me.CSV_PATH)
                If fi.Length = 0 Then
                    doHeader = True
                End If
            Else
                doHeader = True
            End If
        End If

        ' The file is opened for appending with code page 932; the delete in Execute is what
        ' starts a fresh file.
        Using sw As New StreamWriter(Me.CSV_PATH, True, System.Text.Encoding.GetEncoding(932))
            If doHeader Then
                sb.Length = 0
                For Each rst As Result In results
                    ' Header and data rows skip the same items, templates and items without a
                    ' database name, so their columns line up.
                    If rst.IsCopyFrom = False Then
                        If String.IsNullOrEmpty(rst.DbFieldName) Then
                            Continue For
                        End If
                        If rst.ItemType = Result.ItemTypeKind.Numeric Then
                            sb.AppendFormat("{0},", rst.OutputFieldName)
                        Else
                            sb.AppendFormat("""{0}"",", rst.OutputFieldName)
                        End If
                    End If
                Next
                ' Removes the trailing comma; with no columns the line is written empty.
                If 0 < sb.Length Then sb.Length -= 1
                sw.WriteLine(sb.ToString)
            End If

            Dim sbTemp As New StringBuilder
            sb.Length = 0
            For Each rst As Result In results
                If rst.IsCopyFrom = False Then
                    If String.IsNullOrEmpty(rst.DbFieldName) Then
                        Continue For
                    End If
                    sbTemp.Length = 0
                    If rst.ItemType = Result.ItemTypeKind.Numeric Then
                        '半角全角コンバート
                        sbTemp.Append(StrConv(rst.FieldValue, VbStrConv.Narrow))
                        sb.AppendFormat("{0},", StringLib.EscapeForCSV(sbTemp.ToString))
                    Else
                        sbTemp.Append(rst.FieldValue)
                        ' String values are always quoted, numeric ones never, both after
                        ' EscapeForCSV.
                        sb.AppendFormat("""{0}"",", StringLib.EscapeForCSV(sbTemp.ToString))
                    End If
                End If
            Next
            If 0 < sb.Length Then sb.Length -= 1
            sw.WriteLine(sb.ToString)

            sw.Close()
        End Using
    End Sub
    ''' <summary>結果行をExcelフォーマットにして出力する。</summary>
    ''' <remarks>
    ''' 前処理としてソート済み結果行を仮置き
    ''' パースされた結果値をLine用フィールドに転送
    ''' フィールドの文字列をExcel出力用に調整し、Excelフォーマットに転記する。
    ''' </remarks>
    Private Sub OutputExcel(ByRef results() As Result)
        Dim doHeader As Boolean = False
        ' As for CSV, a non-zero CSV_TOUT turns on the header.
        If Me.CSV_TOUT <> Byte.MinValue Then
            doHeader = True
        End If

        Using xl As New AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator
            If File.Exists(Me.DB_PATH) Then
                '既存ファイル
                xl.OpenBook(Me.DB_PATH, String.Empty)
                Dim bChkSht As Boolean = False
                ' Looks for a sheet named exactly TBL_NAME; sheets are searched by index from 0.
                For i As Integer = 0 To xl.SheetCount - 1
                    xl.SheetNo = i
                    If String.Compare(xl.SheetName, Me.TBL_NAME) = 0 Then
                        bChkSht = True
                        Exit For
                    End If
                Next

                If bChkSht = False Then
                    ' A missing sheet is added at the end and keeps the header setting.
                    xl.AddSheet(1)
                    xl.SheetNo = xl.SheetCount - 1
                    xl.SheetName = Me.TBL_NAME
                Else
                    Dim pos As Point = xl.GetMaxArea()
                    ' An existing sheet with any used cell gets no second header; -1 in both
                    ' coordinates means the sheet is empty.
                    If pos.X <> -1 OrElse pos.Y <> -1 Then
                        doHeader = False
                    End If
                End If

            Else
                '新規ファイル
                xl.CreateBook(Me.DB_PATH, 1, AdvanceSoftware.ExcelCreator.xlsxVersion.ver2007)
                xl.SheetNo = 0
                xl.SheetName = Me.TBL_NAME

            End If

            Dim eCol As Integer = -1
            ' Writing starts on the row after the last used one; on an empty sheet, as the -1
            ' check above treats it, that is row 0.
            Dim eRow As Integer = xl.GetMaxArea().Y + 1

            If doHeader Then
                For Each rst As Result In results
                    If rst.IsCopyFrom = False Then
                        If String.IsNullOrEmpty(rst.DbFieldName) Then
                            Continue For
                        End If
                        eCol += 1
                        xl.Pos(eCol, eRow).Str = rst.OutputFieldName
                    End If
                Next
                eRow += 1
            End If

            eCol = -1
            For Each rst As Result In results
                If rst.IsCopyFrom = False Then
                    If String.IsNullOrEmpty(rst.DbFieldName) Then
                        Continue For
                    End If
                    eCol += 1
                    If rst.ItemType = Result.ItemTypeKind.Numeric Then
                        ' Numeric items are stored as numbers through EmptyToZeroD; string line
                        ' breaks are reduced to line feeds before storing.
                        xl.Pos(eCol, eRow).Value = StringLib.EmptyToZeroD(rst.FieldValue)
                    Else
                        xl.Pos(eCol, eRow).Value = rst.FieldValue.Replace(vbCrLf, vbLf)
                    End If
                End If
            Next

            ' Closing with True saves the workbook, once per mail.
            xl.CloseBook(True)
        End Using

    End Sub
    ''' <summary>
    ''' DB項目を元に通番を発番する
    ''' </summary>
    ''' <param name="tableName"></param>
    ''' <param name="fieldName"></param>
    ''' <param name="db"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetNewNo(ByVal tableName As String, ByVal fieldName As String, ByRef db As Database) As Long
        ' Builds SELECT MAX([field]) FROM [table], doubling any "]" in either name so each stays
        ' one bracketed identifier.
        Dim xns As XNamespace = XNamespace.Get("")
        With New XElement(xns.GetName("SQL"))

            .Add(
                <![CDATA[
					SELECT
						MAX([]]>)
            .Add(fieldName.Replace("]", "]]"))
            .Add(<![CDATA[])
					FROM []]>)
            .Add(tableName.Replace("]", "]]"))
            .Add(<![CDATA[]
				 ]]>)
            Dim iRetNo As Long = 0
            ' Only database destinations run the query; for CSV and Excel the maximum stays 0 and
            ' the result is 1.
            Select Case Me.DB_OR_CSV
                Case DBorCSVKind.SQLServer, DBorCSVKind.Access, DBorCSVKind.中間テーブル
                    Dim SQL As String = .Value.Trim.Replace(vbTab, " ")

                    Using dr As DataTable = db.Read(SQL)
                        If 0 < dr.Rows.Count Then
                            iRetNo = StringLib.EmptyToZeroL(dr.Rows(0).Item(0).ToString)
                        End If
                    End Using
            End Select

            ' The next number is the current maximum plus one: a maximum of 41 gives 42. It is
            ' read, not reserved, so each call in the same run reads the table again.
            Return iRetNo + 1
        End With

    End Function
    ''' <summary>各テーブルのフィールドサイズ設定を取得する</summary>
    ''' <param name="conn">データベース接続オブジェクト</param>
    ''' <param name="tableName">テーブル名</param>
    ''' <remarks></remarks>
    Private Sub GetFieldSizes(ByRef conn As Database, ByVal tableName As String)
        ' Sizes are read once per table name for the life of this object; later calls use the
        ' cache.
        If fieldSizeArr.ContainsKey(tableName) = True Then
            Return
        End If

        Dim targetDB As Database = Nothing
        Dim targetList As New Dictionary(Of String, String)
        Dim fieldSizeList As Dictionary(Of String, Integer)

        Select Case Me.DB_OR_CSV
            ' Each database destination reads the sizes on a separate connection built from the
            ' given connection's string, and closes that connection whether or not the read fails.
            Case DBorCSVKind.Access
                targetDB = New Database(Database.DataTypeKind.Access)
                Try
                    targetDB.ConnectionString = conn.ConnectionString
                    targetDB.Connect()
                    targetDB.GetFieldSizes(tableName, targetList)
                Catch
                    Throw
                Finally
                    targetDB.Disconnect()
                End Try
            Case DBorCSVKind.中間テーブル
                ' For the intermediate tables the new connection uses _db's database type.
                targetDB = New Database(_db.DBType)
                Try
                    targetDB.ConnectionString = conn.ConnectionString
                    targetDB.Connect()
                    targetDB.GetFieldSizes(tableName, targetList)
                Catch
                    Throw
                Finally
                    targetDB.Disconnect()
                End Try
            Case DBorCSVKind.SQLServer
                targetDB = New Database(Database.DataTypeKind.SqlServer)
                Try
                    targetDB.ConnectionString = conn.ConnectionString
                    targetDB.Connect()
                    targetDB.GetFieldSizes(tableName, targetList)
                Catch
                    Throw
                Finally
                    targetDB.Disconnect()
                End Try
            ' CSV and Excel cache nothing, so CutToFieldSize returns their values unchanged.
            Case DBorCSVKind.CSV, DBorCSVKind.Excel
                Exit Sub
            Case Else
                Exit Sub
        End Select

        fieldSizeList = New Dictionary(Of String, Integer)
        For Each kvp As KeyValuePair(Of String, String) In targetList
            ' Each size is stored as an integer through EmptyToZeroI; a zero size is later treated
            ' as no limit.
            fieldSizeList.Add(kvp.Key, StringLib.EmptyToZeroI(kvp.Value))
        Next
        fieldSizeArr.Add(tableName, fieldSizeList)
    End Sub
    ''' <summary>
    ''' 仕分け先DBのフィールドサイズより文字列が長い場合は切り落とす
    ''' </summary>
    ''' <param name="conn"></param>
    ''' <param name="tableName"></param>
    ''' <param name="fieldName"></param>
    ''' <param name="fieldValue"></param>
    ''' <remarks></remarks>
    Private Function CutToFieldSize(ByRef conn As Database, ByVal tableName As String, ByVal fieldName As String, ByVal fieldValue As String) As String
        Dim ret As String = fieldValue

        ' An empty table name or value is returned unchanged without reading any sizes.
        If String.IsNullOrEmpty(tableName) OrElse String.IsNullOrEmpty(ret) Then
            Return ret
        End If

        GetFieldSizes(conn, tableName)
        If fieldSizeArr.ContainsKey(tableName) Then
            Dim tblFieldSizeList As Dictionary(Of String, Integer) = fieldSizeArr.Item(tableName)
            ' Values are cut only when the field is known, its size is above zero and the value is
            ' longer; with size 10, a 14-character value keeps its first 10 characters.
            If tblFieldSizeList.ContainsKey(fieldName) AndAlso 0 < tblFieldSizeList.Item(fieldName) AndAlso tblFieldSizeList.Item(fieldName) < ret.Length Then
                ret = ret.Substring(0, tblFieldSizeList.Item(fieldName))
                '仕訳時、切り落としの場合のメッセージ表示をスキップするか判定
                If Me.IsSiwakeSkipOverflowMsg(fieldName) = False Then
                    ' The message is modal and appears once per shortened value unless the field
                    ' is listed in the skip setting.
                    MessageBox.Show(fieldName & "のフィールドに入りきりません。", SIWAKE_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If

        Return ret
    End Function
    ''' <summary>仕訳時、上書き時のメッセージ表示をスキップするかどうか設定</summary>
    ''' <param name="fieldName">仕訳先フィールド名</param>
    ''' <returns>仕訳時、上書き時のメッセージ表示をスキップするかどうかTrue</returns>
    ''' <remarks></remarks>
    Private Function IsSiwakeSkipOverflowMsg(ByVal fieldName As String) As Boolean
        Dim ret As Boolean = False
        ' The name is searched with a backslash on each side, so "NOTE" matches in
        ' "\ADDRESS\NOTE\" but not in "NOTE" alone, and a partial name such as "NOT" does not
        ' match.
        If 0 <= Me._siwakeSkipOverflowMsg.IndexOf("\" & fieldName & "\") Then
            ret = True
        End If
        Return ret
    End Function

End Class
