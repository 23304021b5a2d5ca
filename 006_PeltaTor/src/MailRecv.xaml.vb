' Receives mail over POP3 for each enabled account in the ACCOUNT table, stores each new message
' in MAILDATA, and lists the stored mail newest first. It can also run each enabled SIWAKE
' definition over that mail inside one database transaction. RecvMail reuses one Pop3Client and
' one MailParse for every account. For each account it loads the stored UIDL list into a
' hashtable, fetches each unread message twice (headers to choose the encoding, then in full),
' inserts it, adds it to the grid, and rewrites the account's UIDL row after each message and
' again at the end. The _data table backs the grid: Display rebuilds it, RecvMail prepends to it
' and the delete command removes from it. ClearDetail rebuilds the shared row context menu, and
' DisplayDetail adds the selected row's attachment items to it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Xml.Linq
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Siwake

''' <summary>
''' メール受信画面
''' </summary>
Partial Public Class MailRecv
	''' <summary>db</summary>
	Private _db As Database = Nothing

	''' <summary>データ</summary>
	Private _data As DataTable = Nothing

	''' <summary>削除中フラグ</summary>
	Private _isDeleting As Boolean = False

	''' <summary>添付ファイルパス</summary>
	Private attachPath As String = HomePath() & "\Attach"

	''' <summary>ログファイルパス</summary>
	Private logPath As String = HomePath() & "\Log"

	''' <summary>
	''' コンストラクタ
	''' </summary>
    Public Sub New(ByRef db As Database)
        InitializeComponent()

        ' Only the reference is kept; attachPath and logPath were already built from HomePath() by
        ' the field initialisers, which run before this constructor body.
        _db = db

        ' Both folders are created here so they exist before RecvMail points MailParse at
        ' attachPath and the POP3 trace at logPath.
        If Not IO.Directory.Exists(attachPath) Then
            IO.Directory.CreateDirectory(attachPath)
        End If

        If Not IO.Directory.Exists(logPath) Then
            IO.Directory.CreateDirectory(logPath)
        End If
    End Sub

#Region "受信＆仕訳ボタン"
    ''' <summary>
    ''' 受信＆仕訳ボタン クリック
    ''' </summary>
    Private Sub btnRecvSiwake_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnRecvSiwake.Click
        ' メール受信
        RecvMail()

        ' 仕訳実行
        Siwake()
    End Sub

    ''' <summary>
    ''' メール受信
    ''' </summary>
    Private Sub RecvMail()
        ' The caller's cursor is saved so the Finally block can restore it whether receiving
        ' succeeds or fails.
        Dim cur As Cursor = Cursor

        ' One client serves every account: server, port, user, password and flags are reassigned
        ' from each ACCOUNT row before its Login.
        Dim pc As Pop3Client = New Pop3Client()
        Try
            Cursor = Cursors.Wait

            ' プロセスメッセージ表示
            Call DisplayProcessMesssage(String.Empty)

            ' プロセスメッセージポップアップ
            popProcess.IsOpen = True
            ' Lets the popup and the empty message paint before the UI thread blocks on network
            ' calls.
            Common.DoEvents()

            ' 受信用定義
            '   pop3 timeout 取得
            pc.Timeout = EmptyToZeroI(GetSettingValue(Setting.REGKEY.RegTimeOut, pc.Timeout.ToString))
            ' The timeout setting falls back to the client's own current timeout, so an absent
            ' setting leaves it unchanged; an empty value becomes 0 through EmptyToZeroI. Tracing
            ' stays off unless the option below is given.
            pc.IsTrace = False

            'コマンドラインオプション(-rl)がある場合は受信ログ出力
            If IsExistCommandlineOption("-rl") Then
                ' The trace goes to a fixed file name under logPath, shared by all accounts in the
                ' run.
                pc.IsTrace = True
                pc.TraceFile = logPath & "\pop3.log"
            End If

            ' An earlier run's trace file is removed first, so the log left behind belongs to this
            ' run only.
            If pc.IsTrace AndAlso IO.File.Exists(pc.TraceFile) Then
                IO.File.Delete(pc.TraceFile)
            End If

            ' One parser is reused for every message; ParseMail is set again before each Parse
            ' call.
            Dim mp As MailParse = New MailParse()
            Dim enc As System.Text.Encoding = Nothing
            ' Maps each UIDL from the stored list to its first receive time as text (empty for
            ' entries stored without a time). SetPrevUidlList refills it for each account, and the
            ' expiry check and UpdateUidl both read it.
            Dim recvDtHash As Hashtable = New Hashtable()
            Dim acid As String = String.Empty
            Dim uidlList() As String = Nothing
            Dim recvDate As Date = Date.MinValue
            ' expireMode follows the Select below: 0 keeps mail on the server, 1 deletes each
            ' message, 2 deletes once it has been known for expireDay days.
            Dim expireMode As Integer = 0
            Dim expireDay As Integer = 0

            ' 添付ファイルパス設定
            mp.AttachPath = attachPath

            ' 添付ファイルサイズ取得
            mp.NoAttach = EmptyToZeroI(GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "NoAttach"))

            ' Only enabled accounts whose MODE is 0 or 1 are polled, in ACCOUNT_ID order.
            Dim sb As XElement = <SQL>
									SELECT
										[ACCOUNT_ID]
										,[POP3_SERVER]
										,[POP3_PORT]
										,[LOGIN_NAME]
										,[PASSWD]
										,[EXPIRE]
										,[EXPIRE_DAY]
										,[UIDL_CHECK]
										,[POP_OVER_SSL]
									FROM [ACCOUNT]
									WHERE [ENABLED] = 1
									 AND [MODE] IN (0, 1)
									ORDER BY
										[ACCOUNT_ID]
								</SQL>
            ' The XML literal keeps the tab indentation of the source; tabs become spaces, Trim
            ' drops the outer whitespace, and the line breaks stay as ordinary whitespace in the
            ' SQL.
            Dim sql As String = sb.Value.Trim.Replace(Chr(&H9), " ")

            ' The account table is disposed when the loop ends or when an exception leaves it.
            Using dt As DataTable = _db.Read(sql)
                For Each dr As DataRow In dt.Rows
                    ' acid is only used to prefix the progress messages.
                    acid = NullToEmpty(dr("ACCOUNT_ID").ToString)
                    expireMode = EmptyToZeroI(dr("EXPIRE").ToString)
                    expireDay = EmptyToZeroI(dr("EXPIRE_DAY").ToString)

                    ' 受信用定義
                    '   pop3 server
                    pc.Server = NullToEmpty(dr("POP3_SERVER").ToString)
                    '   pop3 port
                    pc.Port = EmptyToZeroI(dr("POP3_PORT").ToString)
                    '   login name
                    pc.User = NullToEmpty(dr("LOGIN_NAME").ToString)
                    '   passwd
                    pc.Password = NullToEmpty(dr("PASSWD").ToString)
                    '   pop_over_ssl
                    If EmptyToZeroI(dr("POP_OVER_SSL").ToString) Then
                        ' The integer from EmptyToZeroI is used as a Boolean: any nonzero value
                        ' sets SSL, and 0, empty or null clears it.
                        pc.OverSsl = True
                    Else
                        '   false
                        pc.OverSsl = False
                    End If
                    '   uidlチェック
                    If EmptyToZeroI(dr("UIDL_CHECK").ToString) Then
                        ' UIDL_CHECK uses the same nonzero-means-on rule.
                        pc.UidlCheck = True
                    Else
                        pc.UidlCheck = False
                    End If

                    ' uidl リスト取得
                    Call SetPrevUidlList(pc, recvDtHash)

                    ' プロセスメッセージ表示
                    Call DisplayProcessMesssage(acid & ":" & pc.Server & " 接続中・・・")

                    ' ログイン
                    If pc.Login() = 0 Then
                        ' メール数の取得
                        Call DisplayProcessMesssage(acid & ":件数取得中・・・")
                        ' Stat runs before the loop, which takes its bound from pc.MailCount.
                        pc.Stat()

                        ' uidl リスト取得
                        Call DisplayProcessMesssage(acid & ":リスト取得中・・・")
                        ' The UIDL response is split into lines below, and the loop takes line i-1
                        ' as the UIDL of message i.
                        pc.Uidl()

                        ' uidl 取得分割
                        uidlList = pc.UidlString.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)

                        ' 取得件数分
                        For i As Integer = 1 To pc.MailCount
                            ' プロセスメッセージ表示
                            Call DisplayProcessMesssage(acid & ":" & i.ToString & "/" & pc.MailCount.ToString & " 受信中・・・")

                            ' 取得する必要があるかチェック
                            If pc.IsReaded(i) Then
                                ' 取得済みのためスキップ
                                GoTo NEXT_MSG_NO
                            End If

                            ' メール取得
                            pc.Top(i)

                            ' Charset指定に応じたエンコード設定
                            mp.ParseMail = pc.ResponseMsg.Substring(pc.ResponseMsg.IndexOf(vbCrLf) + 2)
                            ' The first parse reads only the header part returned by Top, to learn
                            ' the charset. The Substring drops the first line of the response,
                            ' which is the server's status line. If there were no CRLF, IndexOf
                            ' gives -1 and the text would start at index 1.
                            mp.Parse()

                            ' An empty or unknown charset makes GetEncoding throw, and code page
                            ' 932 is used instead.
                            Try
                                enc = System.Text.Encoding.GetEncoding(mp.Charset)
                            Catch
                                enc = System.Text.Encoding.GetEncoding(932)
                            End Try

                            ' メール取得
                            pc.Retrieve(i, enc)

                            ' The full message from Retrieve is parsed again, this time decoded
                            ' with the chosen encoding; the fields read below come from this
                            ' parse.
                            mp.ParseMail = pc.ResponseMsg.Substring(pc.ResponseMsg.IndexOf(vbCrLf) + 2)
                            mp.Parse()

                            ' メール呼び出しデータ登録ID取得
                            Dim mailDataId As String = GetMailDataId()

                            ' メールデータ登録
                            Call InsertMailData(mailDataId, mp)
                            ' Recorded at once, so that an error on a later message does not leave
                            ' this stored mail to be fetched and stored again on the next run.
                            Call UpdateUidl(pc, recvDtHash, i)

                            ' 一覧用行追加
                            Dim drow As DataRow = _data.NewRow()
                            ' _data is the table Display built on Loaded, so its columns here
                            ' match Display's query plus the FROM and TO columns Display added.
                            drow("ID") = mailDataId
                            ' The grid gets MailParse's date text as it is, while InsertMailData
                            ' stores the current time when that text does not parse.
                            drow("RECVDATE") = mp.Date
                            ' FROM_NAME and TO_NAME hold the full header values, and FROM and TO
                            ' hold the names MailParse extracts, the same split that Display
                            ' makes.
                            drow("FROM_NAME") = mp.From
                            drow("TO_NAME") = mp.To
                            drow("SUBJECT") = mp.Subject
                            drow("BODY") = mp.Body
                            drow("FROM") = mp.FromName
                            drow("TO") = mp.ToName
                            drow("ATTACH") = mp.AttachFile
                            ' Uses the same marker text that Display's query produces for rows
                            ' with attachments.
                            drow("ATTACHFLG") = If(String.IsNullOrEmpty(mp.AttachFile), String.Empty, "有")
                            drow("SIWAKEFLG") = "未"
                            ' New mail goes to the top, so the list keeps the RECV_DATE DESC order
                            ' that Display loads.
                            _data.Rows.InsertAt(drow, 0)
                            ' Lets the grid show the new row before the next message is fetched.
                            Common.DoEvents()

' Messages skipped as already read also land here, so the expiry rules apply to every message on
' the server, not only to those fetched in this run.
NEXT_MSG_NO:
                            ' 削除設定
                            Select Case expireMode
                                ' Mode 0 leaves every message on the server.
                                Case 0
                                    ' 処理なし
                                Case 1
                                    ' 取得済みを削除
                                    pc.Delete(i)
                                ' Only UIDLs found in the stored list with a parseable time can
                                ' expire, so a message first stored in this run cannot be deleted
                                ' until a later run. For example, with EXPIRE_DAY 7, a time stored
                                ' 10 whole days ago gives 10 >= 7 and the message is deleted,
                                ' while 6 days keeps it. With EXPIRE_DAY 0, any listed message
                                ' with a time is deleted. Entries stored without a time never
                                ' expire.
                                Case 2
                                    ' 指定日数以前を削除
                                    ' 前回受信時のuidlリストに存在すれば前回受信日時を取得
                                    If recvDtHash.ContainsKey(uidlList(i - 1)) AndAlso Date.TryParse(CType(recvDtHash(uidlList(i - 1)), String), recvDate) Then
                                        ' 指定日数以前であれば
                                        If expireDay <= (Date.Now - recvDate).Days Then
                                            ' 削除
                                            pc.Delete(i)
                                        End If
                                    End If
                            End Select

                        Next

                        ' uidl リスト更新
                        Call UpdateUidl(pc, recvDtHash)

                        ' プロセスメッセージ表示
                        Call DisplayProcessMesssage(acid & ":" & pc.Server & " 切断中・・・")

                        ' ログアウト
                        Call MailLogout(pc)
                    End If
                Next
            End Using
        Catch ex As Exception
            ' ログアウト
            MailLogout(pc)

            ' An error ends the whole run, so the remaining accounts are not polled. RecvMail
            ' reports its own errors, so the receive-and-Siwake button still goes on to Siwake
            ' afterwards.
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' Only the local reference is cleared; the popup and cursor are reset below on every
            ' path.
            pc = Nothing

            ' プロセスメッセージポップアップ終了
            popProcess.IsOpen = False
            '　カーソル設定
            Cursor = cur
        End Try
    End Sub

    ''' <summary>
    ''' ログアウト
    ''' </summary>
    ''' <param name="pc">Pop3Clientオブジェクト(参照渡し)</param>
    Private Sub MailLogout(ByRef pc As Pop3Client)
        ' Guards the call from the Catch block.
        If pc Is Nothing Then Exit Sub

        ' ログアウト
        pc.Logout()
    End Sub

    ''' <summary>
    ''' ウィンドウクローズ
    ''' </summary>
    Private Sub MailRecv_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' データ開放
        If _data IsNot Nothing Then
            ' _data is the table bound to the grid, so it is released when the window closes.
            _data.Dispose()
        End If
    End Sub
#End Region

#Region "画面表示関数"
    ''' <summary>
    ''' Loadedイベント
    ''' </summary>
    Private Sub MailRecv_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        ' 詳細エリアクリア
        Call ClearDetail()

        ' 表示
        Call Display()
    End Sub

    ''' <summary>
    ''' 表示
    ''' </summary>
    Private Sub Display()
        ' Saved so the Finally block can restore it even when loading fails.
        Dim cur As Cursor = Cursor

        ' On success _data is replaced by a fresh table and rebound; callers such as Siwake and
        ' the delete-all and delete-days commands use this to reload the list after changing
        ' MAILDATA.
        Try
            Cursor = Cursors.Wait

            ' Style 111 renders the date as yyyy/mm/dd and style 108 as hh:mi:ss, joined by a
            ' space. &lt;> is the escaped <> operator inside the XML literal. Literal texts go
            ' through _db.Escape because they are spliced into the SQL.
            Dim sb As XElement = <SQL>
									SELECT
										[ID]
										,CONVERT(NVARCHAR, [RECV_DATE], 111) + ' ' + CONVERT(NVARCHAR, [RECV_DATE], 108) AS RECVDATE
										,[FROM_NAME]
										,[TO_NAME]
										,[SUBJECT]
										,[BODY]
										,[ATTACH]
										,CASE WHEN LEN(CONVERT(NVARCHAR, [ATTACH])) &lt;> 0 THEN '<%= _db.Escape("有") %>' ELSE '' END AS ATTACHFLG
										,CASE WHEN [JRNL_FLG] &lt;> <%= CType(MailData.JrnlFlgKind.None, Int16) %> THEN '<%= _db.Escape("済み") %>' ELSE '<%= _db.Escape("未") %>' END AS SIWAKEFLG
									FROM [MAILDATA]
									ORDER BY
										[RECV_DATE] DESC
								</SQL>
            ' Same tab-to-space cleanup as every other query here.
            Dim sql As String = sb.Value.Trim.Replace(Chr(&H9), " ")

            ' RECVDATE arrives as text joined from styles 111 and 108, so the grid shows a fixed
            ' yyyy/mm/dd hh:mi:ss form.
            _data = _db.Read(sql)
            ' FROM and TO are not in MAILDATA; they are filled in below from the stored headers.
            _data.Columns.Add("FROM", GetType(String))
            _data.Columns.Add("TO", GetType(String))

            ' 解析
            Dim mp As MailParse = New MailParse()
            ' The parser is only used to split each stored header into its name part: From and To
            ' are set, then FromName and ToName are read back.
            For Each dr As DataRow In _data.Rows
                mp.From = NullToEmpty(dr("FROM_NAME").ToString)
                mp.To = NullToEmpty(dr("TO_NAME").ToString)
                dr("FROM") = mp.FromName
                dr("TO") = mp.ToName
            Next

            ' 一覧にバインド
            grdList.DataContext = _data
        Catch ex As Exception
            ' Unlike the other error boxes in this window, this one adds the stack trace to the
            ' message.
            MessageBoxEx.Show(Me, ex.Message & Environment.NewLine & ex.StackTrace, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' Restored on both the success path and the error path.
            Cursor = cur
        End Try
    End Sub

    ''' <summary>
    ''' 一覧選択変更
    ''' </summary>
    Private Sub grdList_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles grdList.SelectionChanged
        ' 削除中の場合は処理終了
        If _isDeleting Then Exit Sub

        ' 詳細エリア表示
        Call DisplayDetail()
    End Sub

    ''' <summary>
    ''' 詳細エリア表示
    ''' </summary>
    Private Sub DisplayDetail()
        ' 詳細エリアクリア
        Call ClearDetail()

        ' SelectedItem is Nothing when no row is selected, for example after the selected row is
        ' removed.
        Dim drv As DataRowView = CType(grdList.SelectedItem, DataRowView)

        ' With no selection, the detail fields and the menu stay in the cleared state that
        ' ClearDetail just set.
        If drv Is Nothing Then Exit Sub

        ' Each value is the grid row's own text, so the flag fields show exactly what the list
        ' shows.
        txtRecvDate.Text = NullToEmpty(drv("RECVDATE").ToString)
        txtFromName.Text = NullToEmpty(drv("FROM_NAME").ToString)
        txtToName.Text = NullToEmpty(drv("TO_NAME").ToString)
        txtSubject.Text = NullToEmpty(drv("SUBJECT").ToString)
        txtBody.Text = NullToEmpty(drv("BODY").ToString)
        txtAttachFlg.Text = NullToEmpty(drv("ATTACHFLG").ToString)
        txtSiwakeFlg.Text = NullToEmpty(drv("SIWAKEFLG").ToString)

        ' contextmenuの内容設定
        Call AddGrdListContextMenu()
    End Sub

    ''' <summary>
    ''' 詳細クリア
    ''' </summary>
    Private Sub ClearDetail()
        ' Empties every detail field before a new row is shown, so no value from the previous row
        ' is left behind.
        txtRecvDate.Clear()
        txtFromName.Clear()
        txtToName.Clear()
        txtSubject.Clear()
        txtBody.Clear()
        txtAttachFlg.Clear()
        ' Rebuilding the menu here drops the attachment items added for the previously selected
        ' row.
        txtSiwakeFlg.Clear()

        ' contextmenuの内容クリア
        Call ResetGrdListContextMenu()
    End Sub

    ''' <summary>
    ''' プロセスメッセージ表示
    ''' </summary>
    ''' <param name="msg">メッセージ</param>
    Private Sub DisplayProcessMesssage(ByVal msg As String)
        ' DoEvents makes the label repaint at once, because the receive and Siwake loops run on
        ' the UI thread.
        lblProcess.Content = msg
        Common.DoEvents()
    End Sub

    ''' <summary>
    ''' maildata_id req
    ''' </summary>
    Private Function GetMailDataId() As String
        ' Stays empty if the query returns no row.
        GetMailDataId = String.Empty

        ' The new ID is a GUID from SQL Server's NEWID(), fetched first so the same value goes
        ' into MAILDATA and into the grid row.
        Dim sb As XElement = <SQL>
								SELECT
									NEWID()
							</SQL>
        Dim sql As String = sb.Value.Trim.Replace(Chr(&H9), " ")

        Using dt As DataTable = _db.Read(sql)
            If 0 < dt.Rows.Count Then
                ' The GUID comes back as its string form and is used as text from here on.
                GetMailDataId = NullToEmpty(dt.Rows(0).Item(0).ToString)
            End If
        End Using
    End Function

    ''' <summary>
    ''' 過去のUIDLリストセット
    ''' </summary>
    ''' <param name="pc">Pop3Clientオブジェクト(参照渡し)</param>
    ''' <param name="recvDtHash">UIDLリストハッシュテーブル</param>
    Private Sub SetPrevUidlList(ByRef pc As Pop3Client, ByRef recvDtHash As Hashtable)
        ' UIDL関連情報クリア
        pc.PrevUidlString = String.Empty
        ' Cleared for each account, so UIDLs from the previous account never count as read for
        ' this one. If no UIDL row exists, both stay empty and every message on the server is
        ' treated as new.
        recvDtHash.Clear()

        ' 問い合わせSQL作成
        Dim sb As XElement = <SQL>
								SELECT
									[UIDL]
								FROM [UIDL]
								WHERE [POP3_SERVER] = '<%= _db.Escape(pc.Server) %>'
								 AND [LOGIN_NAME] = '<%= _db.Escape(pc.User) %>'
							</SQL>
        ' Server and login are spliced into the SQL as text, which is why they go through
        ' _db.Escape.
        Dim sql As String = sb.Value.Trim.Replace(Chr(&H9), " ")

        ' Only the first row is read; UpdateUidl keeps one row per server and login by deleting
        ' before it inserts.
        Using dt As DataTable = _db.Read(sql)
            If 0 < dt.Rows.Count Then
                ' POP3アカウント毎にプライマリキーとなる想定のため明示的なトランザクションは行わない
                ' 参照行セット
                Dim dr As DataRow = dt.Rows(0)

                ' UIDL配列作成
                Dim prevUidlList() As String = NullToEmpty(dr("UIDL").ToString).Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)

                ' UIDLリスト配列が割り当てられていればハッシュテーブル作成
                If IsArray(prevUidlList) AndAlso 0 < prevUidlList.Length Then
                    ' Each stored line is either "uidl<TAB>time" as UpdateUidl writes it, or a
                    ' bare UIDL with no tab.
                    Dim uidl As String
                    Dim recvDt As String

                    ' The text is split on both CR and LF with empty entries removed, so each CRLF
                    ' gives exactly one entry.
                    For Each sUidl As String In prevUidlList
                        ' Tab有無チェック
                        If -1 < sUidl.IndexOf(Chr(&H9)) Then
                            uidl = sUidl.Substring(0, sUidl.IndexOf(Chr(&H9)))
                            recvDt = sUidl.Substring(sUidl.IndexOf(Chr(&H9)) + 1)
                            ' Hashtable.Add throws on a key it already holds, so a UIDL stored
                            ' twice would fail the whole receive run.
                            recvDtHash.Add(uidl, recvDt)
                        Else    ' 前バージョンの場合
                            recvDtHash.Add(sUidl, String.Empty)
                        End If
                    Next
                End If

                ' 前回UIDLリスト用文字列作成
                Dim sb2 As Text.StringBuilder = New Text.StringBuilder()

                ' The client's previous list holds the UIDLs only, one per line without times, in
                ' the hashtable's own order.
                For Each t As DictionaryEntry In recvDtHash
                    sb2.AppendFormat("{0}{1}", CType(t.Key, String), vbCrLf)
                Next

                ' The client gets this list before Login, and IsReaded is consulted against the
                ' account's state set here.
                pc.PrevUidlString = sb2.ToString
            End If
        End Using
    End Sub

    ''' <summary>
    ''' メールデータ登録
    ''' </summary>
    ''' <param name="id">MAILDATA.ID</param>
    ''' <param name="mp">解析済みのメール</param>
    Private Sub InsertMailData(ByVal id As String, ByRef mp As MailParse)
        ' MailParse gives the date as yyyy/MM/dd HH:mm:ss. When it has none, the mail counts as
        ' received now, as MailParse itself does for a mail without a Received header.
        Dim recvDate As Date
        ' Date.TryParse follows the current culture, which reads the yyyy/MM/dd HH:mm:ss text
        ' without trouble.
        If Not Date.TryParse(mp.Date, recvDate) Then
            ' The fallback is the local time of the insert.
            recvDate = Date.Now
        End If

        ' Unlike the SELECTs in this window, every value here is passed as a parameter, so the
        ' parsed mail text is never spliced into the SQL.
        Dim sb As XElement = <SQL>
									INSERT INTO [MAILDATA] (
										[ID]
										,[MESS_ID]
										,[RECV_DATE]
										,[FROM_NAME]
										,[TO_NAME]
										,[SUBJECT]
										,[BODY]
										,[ATTACH]
										,[JRNL_FLG]
									) VALUES (
										@ID
										,@MESS_ID
										,@RECV_DATE
										,@FROM_NAME
										,@TO_NAME
										,@SUBJECT
										,@BODY
										,@ATTACH
										,@JRNL_FLG
									)
								</SQL>
        ' The SQL is cleaned the same way as the others before it is sent.
        Dim sql As String = sb.Value.Trim.Replace(Chr(&H9), " ")
        ' FROM_NAME and TO_NAME hold the whole header, name and address, which Display parses
        ' again. ATTACH holds the FilePath;File pairs of the files MailParse saved.
        Dim params() As Database.Parameter = {
            New Database.Parameter("@ID", Database.ParameterTypeKind.NVarchar, id),
            New Database.Parameter("@MESS_ID", Database.ParameterTypeKind.NVarchar, NullToEmpty(mp.MessageId)),
            New Database.Parameter("@RECV_DATE", Database.ParameterTypeKind.Datetime, recvDate),
            New Database.Parameter("@FROM_NAME", Database.ParameterTypeKind.NText, NullToEmpty(mp.From)),
            New Database.Parameter("@TO_NAME", Database.ParameterTypeKind.NText, NullToEmpty(mp.To)),
            New Database.Parameter("@SUBJECT", Database.ParameterTypeKind.NText, NullToEmpty(mp.Subject)),
            New Database.Parameter("@BODY", Database.ParameterTypeKind.NText, NullToEmpty(mp.Body)),
            New Database.Parameter("@ATTACH", Database.ParameterTypeKind.NText, NullToEmpty(mp.AttachFile)),
            New Database.Parameter("@JRNL_FLG", Database.ParameterTypeKind.Smallint, CType(MailData.JrnlFlgKind.None, Int16))}

        ' A failed insert throws back into RecvMail's loop before UpdateUidl runs, so this message
        ' is not yet recorded as received.
        _db.Execute(sql, params)
    End Sub

    ''' <summary>
    ''' UIDLリスト更新
    ''' </summary>
    ''' <param name="pc">Pop3Clientオブジェクト(参照渡し)</param>
    ''' <param name="recvDtHash">前回のUIDLリストハッシュテーブル</param>
    ''' <param name="lastMsgNo">Last message number fetched so far; by default every message.</param>
    Private Sub UpdateUidl(ByRef pc As Pop3Client, ByRef recvDtHash As Hashtable, Optional ByVal lastMsgNo As Integer = Integer.MaxValue)
        ' Every UIDL now on the server is stored as "uidl<TAB>receive date", the form
        ' SetPrevUidlList reads. A UIDL from an earlier run keeps its first receive date, so the
        ' EXPIRE_DAY age counts from then; a new one gets the current time. UIDLs no longer on the
        ' server drop out, and so do new ones after message lastMsgNo, which are not fetched yet.
        Dim now As String = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")
        ' Gathers the new UIDL text; an empty result still replaces the stored row.
        Dim sb2 As Text.StringBuilder = New Text.StringBuilder()
        ' msgNo counts the lines of the current UIDL list, so it matches the POP3 message number
        ' used by RecvMail's loop.
        Dim msgNo As Integer = 0

        ' For example, with server UIDLs A, B and C, A known from the last run and lastMsgNo 2,
        ' the text becomes A with its old time, then B with the current time, and C is left out.
        ' The final call with the default bound then adds C.
        For Each uidl As String In pc.UidlString.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            msgNo += 1
            If recvDtHash.ContainsKey(uidl) Then
                sb2.AppendFormat("{0}{1}{2}{3}", uidl, Chr(&H9), CType(recvDtHash(uidl), String), vbCrLf)
            ElseIf msgNo <= lastMsgNo Then
                ' Each call made during a run stamps new UIDLs with that call's time, so a
                ' message's stored time is the time of the last rewrite in the run that fetched
                ' it.
                sb2.AppendFormat("{0}{1}{2}{3}", uidl, Chr(&H9), now, vbCrLf)
            End If
        Next

        ' One parameter array serves both statements below; only the INSERT uses @UIDL.
        Dim params() As Database.Parameter = {
            New Database.Parameter("@POP3_SERVER", Database.ParameterTypeKind.NVarchar, pc.Server),
            New Database.Parameter("@LOGIN_NAME", Database.ParameterTypeKind.NVarchar, pc.User),
            New Database.Parameter("@UIDL", Database.ParameterTypeKind.NText, sb2.ToString)}

        ' One row per server and login
        Dim sb As XElement = <SQL>
									DELETE FROM [UIDL]
									WHERE [POP3_SERVER] = @POP3_SERVER
									 AND [LOGIN_NAME] = @LOGIN_NAME
								</SQL>
        ' The old row is removed first, so the INSERT leaves exactly one row for this server and
        ' login.
        _db.Execute(sb.Value.Trim.Replace(Chr(&H9), " "), params)

        sb = <SQL>
				INSERT INTO [UIDL] (
					[POP3_SERVER]
					,[LOGIN_NAME]
					,[UIDL]
				) VALUES (
					@POP3_SERVER
					,@LOGIN_NAME
					,@UIDL
				)
			</SQL>
        ' The DELETE and the INSERT are separate Execute calls; this window opens no transaction
        ' around them.
        _db.Execute(sb.Value.Trim.Replace(Chr(&H9), " "), params)
    End Sub

#End Region

#Region "一覧コンテキストメニュー"
    ''' <summary>
    ''' 未仕訳にする押下
    ''' </summary>
    Private Sub cmuIncompleteSiwake_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Saved before the loop and restored after the detail refresh below.
        Dim cur As Cursor = Cursor
        Cursor = Cursors.Wait

        Try
            ' MailData is given the same database and attachment folder as every other delete and
            ' update in this window.
            Dim md As MailData = New MailData(_db, attachPath)

            ' Each selected row is updated in the database and then in the grid. An error stops
            ' the loop, and rows already done keep their new flag.
            For Each drv As DataRowView In grdList.SelectedItems
                md.UpdateSiwakeFlg(NullToEmpty(drv("ID").ToString), MailData.JrnlFlgKind.None)
                ' Uses the same text that Display's query gives for JRNL_FLG None, so the list
                ' matches a later reload.
                drv("SIWAKEFLG") = "未"
            Next
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        ' 詳細情報表示
        Call DisplayDetail()

        ' Reached after a caught error too, because the Catch does not leave the method.
        Cursor = cur
    End Sub

    ''' <summary>
    ''' 仕訳済みにする押下
    ''' </summary>
    Private Sub cmuCompleteSiwake_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim cur As Cursor = Cursor
        Cursor = Cursors.Wait

        Try
            Dim md As MailData = New MailData(_db, attachPath)

            ' Same flow as the handler above, with JRNL_FLG set to Done.
            For Each drv As DataRowView In grdList.SelectedItems
                md.UpdateSiwakeFlg(NullToEmpty(drv("ID").ToString), MailData.JrnlFlgKind.Done)
                drv("SIWAKEFLG") = "済み"
            Next
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        ' 詳細情報表示
        Call DisplayDetail()

        ' Restored after the detail refresh, as in the handler above.
        Cursor = cur
    End Sub

    ''' <summary>
    ''' 削除押下
    ''' </summary>
    Private Sub cmuDeleteMail_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' 削除処理呼び出し
        btnDelete_Click(sender, Nothing)
    End Sub

    ''' <summary>
    ''' コンテキストメニューリセット
    ''' </summary>
    Private Sub ResetGrdListContextMenu()
        ' The menu is a shared window resource, so its items are cleared and built again from new
        ' MenuItems each time, and no handler is attached twice.
        Dim cmn As ContextMenu = CType(Resources("RowContextMenu"), ContextMenu)

        ' Clearing removes the attachment items added for the previous selection.
        cmn.Items.Clear()

        ' メニュー生成
        Dim cmu As MenuItem = New MenuItem()
        cmu.Header = "未仕訳にする"
        AddHandler cmu.Click, AddressOf cmuIncompleteSiwake_Click
        cmn.Items.Add(cmu)

        cmu = New MenuItem()
        cmu.Header = "仕訳済みにする"
        AddHandler cmu.Click, AddressOf cmuCompleteSiwake_Click
        cmn.Items.Add(cmu)

        ' The separator keeps the delete item apart from the two flag commands.
        cmn.Items.Add(New Separator())

        cmu = New MenuItem()
        cmu.Header = "削除"
        AddHandler cmu.Click, AddressOf cmuDeleteMail_Click
        cmn.Items.Add(cmu)
    End Sub

    ''' <summary>
    ''' 添付ファイルリスト追加
    ''' </summary>
    Private Sub AddGrdListContextMenu()
        ' Called only from DisplayDetail after its Nothing check, so a row is selected here and
        ' its items are added after the fixed commands.
        Dim cmn As ContextMenu = CType(Resources("RowContextMenu"), ContextMenu)
        Dim drv As DataRowView = CType(grdList.SelectedItem, DataRowView)

        ' 対象行に添付ファイルある場合
        If String.IsNullOrEmpty(drv("ATTACH").ToString) = False Then
            cmn.Items.Add(New Separator())

            ' ATTACH alternates path and file name. For example, "p1;a.txt;p2;b.pdf" gives four
            ' entries: i=1 shows a.txt with tag p1, and i=3 shows b.pdf with tag p2. With an odd
            ' count, such as a trailing ";", the last entry is skipped by the loop bound.
            Dim files() As String = NullToEmpty(drv("ATTACH").ToString).Split(CChar(";"))
            Dim cmu As MenuItem = Nothing

            ' メニュー生成
            '   添付ファイル名
            For i As Integer = 1 To files.Length - 1 Step 2
                cmu = New MenuItem()
                cmu.Header = files(i)
                ' The full path rides in Tag, and the click handler reads it back from there.
                cmu.Tag = files(i - 1)
                AddHandler cmu.Click, AddressOf cmuAttachFile_Click
                cmn.Items.Add(cmu)
            Next

            cmn.Items.Add(New Separator())

            '一括保存
            cmu = New MenuItem()
            ' The save-all item is only added when the row has attachments.
            cmu.Header = "添付ﾌｧｲﾙの保存..."
            ' The empty Tag marks this item apart from the per-file items, and its handler reads
            ' ATTACH from the selected row instead.
            cmu.Tag = String.Empty
            AddHandler cmu.Click, AddressOf cmuAllAttachSave_Click
            cmn.Items.Add(cmu)
        End If
    End Sub

    ''' <summary>
    ''' 添付ファイル押下
    ''' </summary>
    Private Sub cmuAttachFile_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Header holds the file name and Tag holds the path, both set in AddGrdListContextMenu.
        Dim mi As MenuItem = CType(sender, MenuItem)

        ' An item with no path opens nothing.
        If String.IsNullOrEmpty(CType(mi.Tag, String)) Then Exit Sub

        ' The attachment is not opened here; the AttachWarning dialog gets the name and the path
        ' and shows as a modal window owned by this one.
        Dim dlg As AttachWarning = New AttachWarning()
        dlg.Owner = Me
        dlg.File = CType(mi.Header, String)
        dlg.FilePath = CType(mi.Tag, String)
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' 添付ファイル一括保存押下
    ''' </summary>
    Private Sub cmuAllAttachSave_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Uses the row selected when the menu was built, which is also the row whose attachments
        ' are listed.
        Dim drv As DataRowView = CType(grdList.SelectedItem, DataRowView)

        ' With no attachments there is nothing to pass to the dialog.
        If String.IsNullOrEmpty(drv("ATTACH").ToString) Then Exit Sub

        ' The dialog receives the whole ATTACH text in its path;name form.
        Dim dlg As SaveAllAtach = New SaveAllAtach()
        dlg.FileList = NullToEmpty(drv("ATTACH").ToString)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub
#End Region

#Region "コマンドボタン"
    ''' <summary>
    ''' 受信ボタン クリック
    ''' </summary>
    Private Sub btnRecv_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnRecv.Click
        ' メール受信
        RecvMail()
    End Sub

    ''' <summary>
    ''' キャンセルボタン クリック
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        ' Closing raises the Closing event, whose handler disposes _data.
        Close()
    End Sub

    ''' <summary>
    ''' 削除ボタン クリック
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDelete.Click
        ' The dialog is modal, so Result is read only after the user has closed it.
        Dim dlg As MailDelete = New MailDelete()
        dlg.Owner = Me
        dlg.ShowDialog()
        ' Any other result deletes nothing.
        Select Case dlg.Result
            ' Only this branch edits _data in place; the other two reload the list with Display.
            Case MailDelete.ResultKind.DeletePart
                '選択された行を削除する
                Dim cur As Cursor = Cursor
                Cursor = Cursors.Wait

                Try
                    ' While the flag is set, removing rows does not rebuild the detail area for
                    ' each change of selection.
                    _isDeleting = True
                    Dim drv As DataRowView = Nothing
                    ' The loop below deletes each record through MailData before removing its grid
                    ' row.
                    Dim md As MailData = New MailData(_db, attachPath)

                    ' 逆順に処理しないと削除に伴い飛ばす行が出てしまう
                    For i As Integer = grdList.SelectedItems.Count - 1 To 0 Step -1
                        ' SelectedItems shrinks as rows are removed, so it is read by index from
                        ' the end.
                        drv = CType(grdList.SelectedItems(i), DataRowView)

                        ' レコード削除
                        md.Delete(NullToEmpty(drv("ID").ToString))

                        ' 一覧クリア
                        _data.Rows.Remove(drv.Row)
                    Next
                Catch ex As Exception
                    MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
                Finally
                    ' Reset in Finally so a failed delete does not leave selection changes ignored
                    ' for good.
                    _isDeleting = False
                End Try

                ' カーソル戻し
                Cursor = cur
            ' After everything is deleted, Display rebuilds _data from the now empty table.
            Case MailDelete.ResultKind.DeleteAll
                Dim md As MailData = New MailData(_db, attachPath)

                ' 全削除
                md.Delete()

                ' 再表示
                Display()
            ' The day count comes from the dialog and is handed to MailData unchanged.
            Case MailDelete.ResultKind.DeleteDays
                Dim md As MailData = New MailData(_db, attachPath)

                ' 指定日数削除
                md.Delete(dlg.Days)

                ' 再表示
                Display()
        End Select
    End Sub

    ''' <summary>
    ''' 仕訳ボタン クリック
    ''' </summary>
    Private Sub btnSiwake_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSiwake.Click
        ' 仕訳実行
        Siwake()
    End Sub

    ''' <summary>
    ''' 仕訳定義一覧
    ''' </summary>
    Private Sub Siwake()
        ' Saved so the Finally block can restore it.
        Dim cur As Cursor = Cursor

        Try
            Cursor = Cursors.Wait

            ' トランザクション開始
            _db.Transaction = True

            ' プロセスメッセージ表示
            Call DisplayProcessMesssage(String.Empty)

            ' プロセスメッセージポップアップ
            popProcess.IsOpen = True
            ' Lets the popup paint before the definitions run on the UI thread.
            Common.DoEvents()

            ' 処理実行
            Dim sp As SiwakeProc = Nothing
            ' Collects one summary line per definition for the closing message.
            Dim sb2 As System.Text.StringBuilder = New System.Text.StringBuilder
            ' The replacement character is read once and given to every definition; a tab is the
            ' default.
            Dim repChar As String = GetSettingValue(Setting.REGKEY.RegNoSelect, vbTab, "CrlfReplaceChar")
            Dim SkipOverflowMsg As String = GetSettingValue(Setting.REGKEY.RegSiwakeSkipOverflowMsg, String.Empty)

            ' Only enabled definitions that name an output kind are run, in FMT_NAME order, which
            ' is also the order of the summary lines.
            Dim sb As XElement = <SQL>
									SELECT
										*
									FROM [SIWAKE]
									WHERE [ENABLED] = 1
									 AND [DB_OR_CSV] IS NOT NULL
									ORDER BY
										FMT_NAME
								 </SQL>
            Dim sql As String = sb.Value.Trim.Replace(Chr(&H9), " ")

            ' Every definition runs while the transaction is on, so a failure in any of them rolls
            ' back all of them.
            Using dt As DataTable = _db.Read(sql)
                For Each dr As DataRow In dt.Rows
                    ' プロセスメッセージ表示
                    Call DisplayProcessMesssage(NullToEmpty(dr("FMT_NAME").ToString) & " 仕訳中．．．")
                    Common.DoEvents()

                    ' A fresh SiwakeProc per definition shares _db, and with it the open
                    ' transaction.
                    sp = New SiwakeProc(_db)
                    ' ----- 共通設定 -----
                    sp.CrlfReplaceCharForCSV = repChar
                    '   フォーマット名(KEY)
                    sp.FMT_NAME = NullToEmpty(dr("FMT_NAME").ToString)
                    '   出力先種類 1:DB 0:CSV
                    sp.DB_OR_CSV = CType(EmptyToZeroB(dr("DB_OR_CSV").ToString), Siwake.DBorCSVKind)

                    ' ----- DB出力設定 -----
                    '   DBパス
                    sp.DB_PATH = NullToEmpty(dr("DB_PATH").ToString)
                    '   テーブル名
                    sp.TBL_NAME = NullToEmpty(dr("TBL_NAME").ToString)
                    '   上書き設定
                    sp.OVERWRITE = EmptyToZeroB(dr("OVERWRITE").ToString)

                    ' ----- CSV出力設定 -----
                    '   仕訳データパス
                    sp.CSV_PATH = NullToEmpty(dr("CSV_PATH").ToString)
                    '   ヘッダー出力
                    sp.CSV_TOUT = EmptyToZeroB(dr("CSV_TOUT").ToString)
                    '   追加書込み
                    sp.CSV_APPEND = EmptyToZeroB(dr("CSV_APPEND").ToString)

                    ' ----- 仕訳データ設定 -----
                    '   分割文字
                    sp.SPLIT_CHAR = NullToEmpty(dr("SPLIT_CHAR").ToString)
                    '   仕訳項目
                    sp.KART_ITEM = NullToEmpty(dr("KART_ITEM").ToString)

                    ' ----- 条件設定 -----
                    '   差出人
                    sp.COND_FROM = NullToEmpty(dr("COND_FROM").ToString)
                    '   条件演算子 from
                    sp.OPE_FROM = NullToEmpty(dr("OPE_FROM").ToString)
                    '   宛先
                    sp.COND_TO = NullToEmpty(dr("COND_TO").ToString)
                    '   条件演算子 to
                    sp.OPE_TO = NullToEmpty(dr("OPE_TO").ToString)
                    '   件名
                    sp.COND_SUBJECT = NullToEmpty(dr("COND_SUBJECT").ToString)
                    '   条件演算子 subject
                    sp.OPE_SUBJECT = NullToEmpty(dr("OPE_SUBJECT").ToString)

                    ' ----- ログイン設定 -----
                    '   ユーザー
                    sp.USER = NullToEmpty(dr("USER").ToString)
                    '   パスワード
                    sp.PASS = NullToEmpty(dr("PASS").ToString)

                    ' ----- 上書き設定 -----
                    '   仕訳取込経路(1:スクリプト(DB直挿し) 0:アプリケーション経由(既定))
                    sp.SIWAKE_TYPE = EmptyToZeroB(dr("SIWAKE_TYPE").ToString)

                    ' SPLITC_CRLF uses the same nonzero-means-on rule as the other flags.
                    If EmptyToZeroB(dr("SPLITC_CRLF").ToString) Then
                        sp.SPLITC_CRLF = True
                    Else
                        sp.SPLITC_CRLF = False
                    End If

                    '   オーバーフロー時の警告メッセージ表示の有無
                    sp.SiwakeSkipOverflowMsg = SkipOverflowMsg

                    ' SIWAKEプロシージャよびだし
                    sp.Execute()

                    ' Each line reads as the format name, two spaces, the grouped count and 件. For
                    ' example, 1234 records shows as "1,234件".
                    sb2.AppendFormat("{0}  {1}件{2}", sp.FMT_NAME, String.Format("{0:#,##0}", sp.RecordCount), vbCrLf)
                Next
            End Using

            ' The transaction is switched off only after every definition has run; the Catch
            ' blocks roll back instead.
            _db.Transaction = False

            ' 再表示
            Display()

            ' プロセスメッセージポップアップ終了
            popProcess.IsOpen = False

            ' The summary is shown only after the list has been reloaded.
            MessageBoxEx.Show(Me, sb2.ToString & "を仕訳しました。", Title, MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex2 As ApplicationException
            ' ApplicationException must be caught before Exception because it derives from it.
            ' Both roll back, but this one is shown as information, not as an error.
            _db.RollBack()

            MessageBoxEx.Show(Me, ex2.Message, Title, MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            ' Any other failure also rolls back every definition run so far.
            _db.RollBack()

            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' プロセスメッセージポップアップ終了
            popProcess.IsOpen = False

            ' The popup is closed again here so it closes on every path, including a failure
            ' before the success path reached it.
            Cursor = cur
        End Try
    End Sub
#End Region

#Region "ソースイニシャライズ"
    ''' <summary>
    ''' SourceInitializedイベント
    ''' </summary>
    Private Sub MailRecv_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SourceInitialized
        ' ウィンドウスケール
        Call WindowScale(Me)
    End Sub
#End Region

End Class
