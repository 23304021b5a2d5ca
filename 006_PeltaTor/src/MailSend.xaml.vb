Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Mail

Public Class MailSend

	''' <summary>
	''' Base window title; setting TempalteId appends the template id in parentheses.
	''' </summary>
	Private Const DEFAULT_WINDOW_TITLE As String = "差込送信"

	Private _db As Database = Nothing
	''' <summary>
	''' Loaded by GetTemplate on first activation and read by almost every method below, so nothing
	''' that uses it may run before the window has been activated once.
	''' </summary>
	Friend _template As SendTmpl = Nothing
	Private _account As Account = Nothing

	''' <summary>
	''' Grid source with the columns ISCHECKED, TO, SUBJECT and KEY. Row i (0-based) corresponds to
	''' SendBox file sr_(i+1).itb, and SendMail relies on that pairing.
	''' </summary>
	Private data As DataTable = Nothing
	''' <summary>
	''' Filled by GetPrimaryKeys while the list is built. It gives the column order of the
	''' tab-joined KEY value and of the WHERE clause in UpdateSentField, so both must use the same
	''' list.
	''' </summary>
	Private keyInfo As New List(Of TableKeyInfo)        ' 更新対象テーブルのキー情報
	''' <summary>
	''' Connection to the recipient source. For BEFORE_DB it is the same object as _db, which is why
	''' CloseDB skips disconnecting in that case.
	''' </summary>
	Private dbUser As Database = Nothing
	''' <summary>
	''' Header row of the CSV file or row 0 of the sheet; GetFieldNumber maps field names to column
	''' indexes through it.
	''' </summary>
	Private csvHeader() As String = Nothing
	''' <summary>
	''' Fields of the current CSV or Excel record. ReplaceBody, CheckIfPhrase and CSVExcelMatch read
	''' it implicitly, so it must hold the current record before they are called.
	''' </summary>
	Friend csvTable() As String = Nothing

	''' <summary>
	''' Workbook opened by OpenXlsx and released by CloseXlsx; it is only valid between those two
	''' calls.
	''' </summary>
	Friend xlsx As AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator = Nothing

	Private _templateId As String = String.Empty

	''' <summary>
	''' Folder for the serialized messages and the sentaddr distinct-address list; it is emptied
	''' each time the list is rebuilt.
	''' </summary>
	Private _sendboxPath As String = CommonClass.HomePath() & "\SendBox"
	Private _logPath As String = CommonClass.HomePath() & "\Log"
	''' <summary>
	''' Message files are named prefix + 1-based row number + extension, as built by
	''' MakeSendboxFilename.
	''' </summary>
	Private Const SEND_TEMP_FILE_NAME As String = "sr_"
	Private Const SEND_TEMP_FILE_EXTENT As String = ".itb"
	''' <summary>
	''' File in SendBox that collects addresses already used in this build, for the TO_DISTINCT
	''' check.
	''' </summary>
	Private Const SENT_ADDRESS_FILENAME As String = "sentaddr"

	' 差込フィールドのタグ
	Private Const BODY_FIELD_IF_TAG As String = "<?IF " ' 条項によって挿入される文字列
	''' <summary>
	''' Fields in the IF tag are separated by single spaces, and the compare value runs up to the
	''' first "?&gt;" after the operator.
	''' </summary>
	Private Const BODY_FIELD_IF_TAG_MID As String = "?>" ' "<?IF " + field + " " + ope + " " + value + "?>" + insert + "<?ENDIF?>"
	Private Const BODY_FIELD_IF_TAG_END As String = "<?ENDIF?>"
	' IF文の比較演算子
	Private Const IF_OPE_EQ As String = "==" ' =
	Private Const IF_OPE_NOT_EQ As String = "!=" ' ≠
	Private Const IF_OPE_GT As String = ">" ' >
	Private Const IF_OPE_GE As String = ">=" ' ≧
	Private Const IF_OPE_LT As String = "<" ' <
	Private Const IF_OPE_LE As String = "<=" ' ≦
	''' <summary>
	''' The &amp; and | operators test integer bits and are evaluated only when the compare value is
	''' treated as numeric.
	''' </summary>
	Private Const IF_OPE_BAND As String = "&" ' AND
	Private Const IF_OPE_BOR As String = "|" ' OR

	Friend Const BODY_FIELD_FORMAT_SEPARATOR As String = "|"
	''' <summary>
	''' A numeric part after DATE is a day offset and any other part is a date format, applied left
	''' to right by FieldFormat.
	''' </summary>
	Friend Const BODY_FIELD_DATE_FORMAT_STRING As String = "DATE" ' "<@フィールド名|DATE|書式|日付加算@>"
	Friend Const BODY_FIELD_CHAR_FORMAT As String = "CHAR" ' <@フィールド名|CHAR|LPAD(5)@>
	Friend Const BODY_FIELD_CHAR_FORMAT_LPAD As String = "LPAD(" ' "<@フィールド名|CHAR|LPAD(5)@>" スペースで左パディング
	Friend Const BODY_FIELD_CHAR_FORMAT_RPAD As String = "RPAD(" ' "<@フィールド名|CHAR|RPAD(8)@>" スペースで右パデイング
	Friend Const BODY_FIELD_CHAR_FORMAT_PAD_END As String = ")"

	''' <summary>
	''' Number of checked rows as last shown by DisplayCount; SendMail uses it in its progress text.
	''' </summary>
	Private _totalCount As Integer = 0
	Private _sendCount As Integer = 0
	''' <summary>
	''' Starts at _totalCount for each send run and is decremented on every successful send, so
	''' whatever remains counts the failed or skipped mails.
	''' </summary>
	Private _missCount As Integer = 0

	''' <summary>
	''' Must be set before the window is first activated, because GetTemplate reads _templateId at
	''' that point.
	''' </summary>
	Public WriteOnly Property TempalteId() As String
		Set(value As String)
			_templateId = value
			Title = DEFAULT_WINDOW_TITLE & "(" & _templateId & ")"
		End Set
	End Property

	''' <summary>
	''' The shared database is kept for loading the template and account; the SendBox and Log
	''' folders are created up front so later file writes do not fail on a missing directory.
	''' </summary>
	Public Sub New(ByRef db As Database)
		' この呼び出しは、デザイナーで必要です。
		InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化を追加します。
		_db = db
		If Not IO.Directory.Exists(_sendboxPath) Then
			IO.Directory.CreateDirectory(_sendboxPath)
		End If
		If Not IO.Directory.Exists(_logPath) Then
			IO.Directory.CreateDirectory(_logPath)
		End If
	End Sub

	''' <summary>
	''' The same formatter writes the .itb files in CreateMessageFile and reads them back in
	''' DisplayDetail and SendMail, so the stored MailMessage shape must match on both sides.
	''' </summary>
	Private serializer As New Runtime.Serialization.Formatters.Binary.BinaryFormatter	' シリアライズ用

	' 注文の送付先・商品の差込タグ
	Private Const START_TAG_SOUFU As String = "<!LOOP 送付先>"
	''' <summary>
	''' Order-loop tags are only honoured for a BEFORE_DB template on table CHUMON, where
	''' ReplaceOtherTableForChumon expands them.
	''' </summary>
	Private Const END_TAG_SOUFU As String = "<!END_LOOP 送付先>"
	Private Const SOUFU_SASIKOMI_TAG As String = "<@送付先."
	Private Const SOUFU_SASIKOMI_TAG_END As String = "@>"
	''' <summary>
	''' An EXIT tag anywhere inside a loop body stops that loop after its first row.
	''' </summary>
	Private Const SOUFU_LOOP_EXIT_TAG As String = "<EXIT 送付先>"
	Private Const START_TAG_ITEM As String = "<!LOOP 商品>"
	Private Const END_TAG_ITEM As String = "<!END_LOOP 商品>"
	Private Const ITEM_SASIKOMI_TAG As String = "<@商品."
	Private Const ITEM_SASIKOMI_TAG_END As String = "@>"
	Private Const ITEM_LOOP_EXIT_TAG As String = "<EXIT 商品>"

	''' <summary>
	''' Activated fires every time the window regains focus. The Static flag makes the screen setup
	''' and list build run only on the first activation.
	''' </summary>
	Private Sub MailSend_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
		Static firstSet As Boolean = True

		If firstSet Then
			firstSet = False

			InitializeScreen()
			GetTemplate()

			' IsValidTemplate also builds the recipient list and message files; a missing
			' template, data file or fixed attachment closes the window.
			If Not IsValidTemplate() Then
				Me.Close()
			End If
		End If
	End Sub

	''' <summary>
	''' InitData must run before IsValidTemplate, which clears and fills data.Rows.
	''' </summary>
	Private Sub InitializeScreen()
		DisplayCount(0)
		ClearDetail()
		InitData()

		popProcess.IsOpen = False
	End Sub

	''' <summary>
	''' Creates a fresh grid table and rebinds it, dropping any earlier rows.
	''' </summary>
	Private Sub InitData()
		data = New DataTable
		data.Columns.Add("ISCHECKED", GetType(Boolean))
		data.Columns.Add("TO", GetType(String))
		data.Columns.Add("SUBJECT", GetType(String))
		data.Columns.Add("KEY", GetType(String))

		grdList.DataContext = data
	End Sub

	Private Sub DisplayCount(count As Integer)
		_totalCount = count
		' For example, a count of 1234 formats as "1,234", which is then left-padded to seven
		' characters.
		lblSendCount.Content = "送信対象" & String.Format("{0:#,##0}", count).PadLeft(7) & "件"
	End Sub

	''' <summary>
	''' The account is looked up by the template's ACCOUNT_ID; IsValidTemplate checks TEMPLATE_ID
	''' afterwards to detect a template id that did not resolve.
	''' </summary>
	Friend Sub GetTemplate()
		_template = New SendTmpl(_db, _templateId)
		_account = Account.GetData(_db, _template.ACCOUNT_ID)
	End Sub

	''' <summary>
	''' Handler for the header check box. IsChecked is nullable, so any state other than True counts
	''' as unchecked and the count becomes 0.
	''' </summary>
	Private Sub CheckAll(sender As Object, e As RoutedEventArgs)
		Dim checkAllBox As CheckBox = CType(sender, CheckBox)

		For Each row As DataRow In data.Rows()
			row.Item("ISCHECKED") = checkAllBox.IsChecked
		Next

		If checkAllBox.IsChecked = True Then
			DisplayCount(data.Rows.Count)
		Else
			DisplayCount(0)
		End If
	End Sub

	''' <summary>
	''' Recounts checked rows from scratch after any single row toggles, rather than adjusting the
	''' previous total.
	''' </summary>
	Private Sub GridCheck(sender As Object, e As RoutedEventArgs)
		Dim _count As Integer = 0

		For Each row As DataRow In data.Rows()
			If CType(row.Item("ISCHECKED"), Boolean) Then
				_count += 1
			End If
		Next

		DisplayCount(_count)
	End Sub

	Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Validates the template, then rebuilds the grid and the SendBox files for the current data.
	''' Errors raised while reading rows are shown in a message box, but the function still returns
	''' True and keeps the rows built so far.
	''' </summary>
	Private Function IsValidTemplate() As Boolean
		If String.IsNullOrEmpty(_template.TEMPLATE_ID) Then
			MessageBoxEx.Show(Me, _templateId & "が見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
			Return False
		End If

		' 送信データが存在するかチェック
		Select Case _template.DB_OR_CSV
			' Only these kinds keep a file path in SEND_DATA; BEFORE_DB uses the open database and
			' SINGLE_DB holds a server and database name.
			Case SendTmpl.DBorCSVKind.DB, SendTmpl.DBorCSVKind.CSV, SendTmpl.DBorCSVKind.EXCEL
				If Not IO.File.Exists(_template.SEND_DATA) Then
					MessageBoxEx.Show(Me, _template.SEND_DATA & " が見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
					Return False
				End If
		End Select

		' Deleting all files removes stale sr_N.itb files from the previous build and also resets
		' the sentaddr list used by CheckDistinct.
		DeleteAllFilesForSendBox()
		data.Rows.Clear()

		Dim _subject As String = String.Empty

		' 添付ファイルチェック
		Dim _attach() As String = Nothing
		' Attachment lists that contain <@ differ per row and are checked later, when
		' CreateMessageFile throws for a missing file.
		If Not String.IsNullOrEmpty(_template.ATTACH_FILE) AndAlso _template.ATTACH_FILE.IndexOf("<@") = -1 Then
			If SeparateAttachFile(_template.ATTACH_FILE, _attach) Then
				For idx As Integer = _attach.GetLowerBound(0) To _attach.GetUpperBound(0)
					If Not IO.File.Exists(_attach(idx)) Then
						MessageBoxEx.Show(Me, "添付ファイル(" & _attach(idx) & ")が見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
						Return False
					End If
				Next
			End If
		End If

		Dim _buff As DataRow = Nothing
		Dim _body As String = String.Empty
		Dim _attachFile As String = String.Empty
		Dim _idx As Integer = 0
		Dim _checkedCount As Integer = 0

		Select Case _template.DB_OR_CSV
			Case SendTmpl.DBorCSVKind.DB, SendTmpl.DBorCSVKind.BEFORE_DB, SendTmpl.DBorCSVKind.SINGLE_DB
				Try
					ConnectDB()
				Catch ex As Exception
					MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
					Return False
				End Try
				Try
					' Primary keys are read so that UpdateSentField can locate each sent row
					' again.
					dbUser.GetPrimaryKeys(_template.SEND_TABLE, keyInfo)
					Dim _keys As New Text.StringBuilder
					' MakeGetDataSQL composes the SELECT from the template's table and extraction
					' conditions.
					Using dt As DataTable = dbUser.Read(MakeGetDataSQL)
						For Each dr As DataRow In dt.Rows   ' フィールドをリプレース
							_idx += 1
							_subject = _template.SUBJECT
							ReplaceBody(_subject, dr)

							' Normalizes line breaks: CRs are removed and each LF becomes CRLF.
							' The IF and loop handling searches for vbCrLf, so this must happen
							' before ReplaceBody.
							_body = _template.BODY.Replace(vbCr, String.Empty).Replace(vbLf, vbCrLf)
							ReplaceBody(_body, dr)

							_attachFile = _template.ATTACH_FILE
							ReplaceBody(_attachFile, dr)

							_buff = data.NewRow
							' The address comes from the column named by TO_ITEM in the source
							' row.
							_buff.Item("TO") = StringLib.NullToEmpty(dr.Item(_template.TO_ITEM).ToString)
							_buff.Item("SUBJECT") = _subject
							' Rows with an empty address are listed unchecked, so SendMail skips
							' them.
							If Not String.IsNullOrEmpty(_buff.Item("TO").ToString) Then
								_buff.Item("ISCHECKED") = True
								_checkedCount += 1
							Else
								_buff.Item("ISCHECKED") = False
							End If

							' The KEY is filled only when a sent field is configured. Key values
							' are joined by tabs in keyInfo order, with a trailing tab trimmed;
							' for example ID 12 and CODE A01 give "12<TAB>A01".
							_keys.Length = 0
							If Not String.IsNullOrEmpty(_template.SENT_FLD) Then     ' 送信日時フィールド指定がある
								For Each info As TableKeyInfo In keyInfo
									If info.DataType Is GetType(Date) Then
										_keys.Append(CDate(dr.Item(info.ColumnName)).ToString("yyyy/MM/dd HH:mm:ss"))
									Else
										_keys.Append(dr.Item(info.ColumnName).ToString)
									End If
									_keys.Append(ControlChars.Tab)
								Next
								If 0 < _keys.Length Then
									_keys.Length -= 1
								End If
							End If
							_buff.Item("KEY") = _keys.ToString

							data.Rows.Add(_buff)

							' _idx matches the 1-based grid row just added, so the file name stays
							' aligned with the grid.
							CreateMessageFile(_idx, _buff.Item("TO").ToString, _body, _subject, _attachFile)
						Next
					End Using
				Catch ex As Exception
					MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
				Finally
					CloseDB()
				End Try

			Case SendTmpl.DBorCSVKind.CSV
				' The header is read with its own parser, so the data parser below starts again at
				' the first line.
				GetCSVExcelHeader()         ' ヘッダ取得

				Dim _recVal As String = String.Empty	' 差込信フィールドの値
				Try
				Using csvData As FileIO.TextFieldParser = GetCSVParser()
					' When CSV_TOUT is set, the first line is a header and is read and discarded.
					If csvData.EndOfData = False Then
						If _template.CSV_TOUT <> 0 Then
							csvTable = csvData.ReadFields()
						End If
					End If
					Do Until csvData.EndOfData
						csvTable = csvData.ReadFields()
						If CSVExcelMatch() Then
							_recVal = csvTable(GetFieldNumber(_template.TO_ITEM))
							' CheckDistinct returns True for an address already used in this
							' build. The row is then skipped before _idx is incremented, so file
							' numbers stay consecutive.
							If _template.TO_DISTINCT <> 0 AndAlso CheckDistinct(_recVal) Then
								Continue Do
							End If

							_idx += 1

							_subject = _template.SUBJECT
							ReplaceBody(_subject)

							_body = _template.BODY.Replace(vbCr, String.Empty).Replace(vbLf, vbCrLf)
							ReplaceBody(_body)

							_attachFile = _template.ATTACH_FILE
							ReplaceBody(_attachFile)

							_buff = data.NewRow
							_buff.Item("TO") = _recVal
							_buff.Item("SUBJECT") = _subject
							If Not String.IsNullOrEmpty(_buff.Item("TO").ToString) Then
								_buff.Item("ISCHECKED") = True
								_checkedCount += 1
							Else
								_buff.Item("ISCHECKED") = False
							End If
							' CSV rows carry no KEY, so UpdateSentField writes nothing back for
							' CSV sources.
							_buff.Item("KEY") = String.Empty
							data.Rows.Add(_buff)

							CreateMessageFile(_idx, _buff.Item("TO").ToString, _body, _subject, _attachFile)
						End If
					Loop
					csvData.Close()
				End Using   ' csvData
				Catch ex As Exception
					MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
				End Try

			Case SendTmpl.DBorCSVKind.EXCEL
				Try
					OpenXlsx()
					GetCSVExcelHeader() ' ヘッダ取得

					Dim maxX As Integer = 0
					Dim maxY As Integer = 0
					Dim _xlsxRecVal As String = String.Empty

					' The returned point is used below as the inclusive 0-based bounds of the used
					' columns (X) and rows (Y).
					Dim maxEndPosition As Drawing.Point = xlsx.GetMaxData(AdvanceSoftware.ExcelCreator.MaxEndPoint.PLURAL)
					maxX = maxEndPosition.X
					maxY = maxEndPosition.Y

					Dim rowStart As Integer = 0
					Dim rowEnd As Integer = maxY

					' In auto mode the whole used range is read, skipping row 0 when it is a
					' header. Otherwise START_ROW and END_ROW are 1-based, so 2 and 10 read sheet
					' rows 1 to 9.
					If _template.EXCEL_AUTO <> 0 Then
						If _template.CSV_TOUT <> 0 Then
							rowStart = 1
						End If
					Else
						rowStart = _template.START_ROW - 1
						rowEnd = _template.END_ROW - 1
					End If

					_xlsxRecVal = String.Empty
					For row As Integer = rowStart To rowEnd
						' A new array sized maxX + 1 is made for every row, so cells from the
						' previous row never carry over.
						ReDim csvTable(maxX)
						Array.Clear(csvTable, 0, csvTable.Length)
						For col As Integer = 0 To maxX
							csvTable(col) = xlsx.Pos(col, row).Str()
						Next

						If CSVExcelMatch() Then
							_xlsxRecVal = csvTable(GetFieldNumber(_template.TO_ITEM))
							If _template.TO_DISTINCT <> 0 AndAlso CheckDistinct(_xlsxRecVal) Then
								Continue For
							End If
							_idx += 1

							_subject = _template.SUBJECT
							ReplaceBody(_subject)

							_body = _template.BODY.Replace(vbCr, String.Empty).Replace(vbLf, vbCrLf)
							ReplaceBody(_body)

							_attachFile = _template.ATTACH_FILE
							ReplaceBody(_attachFile)

							_buff = data.NewRow
							_buff.Item("TO") = _xlsxRecVal
							_buff.Item("SUBJECT") = _subject
							If Not String.IsNullOrEmpty(_buff.Item("TO").ToString) Then
								_buff.Item("ISCHECKED") = True
								_checkedCount += 1
							Else
								_buff.Item("ISCHECKED") = False
							End If
							' The 0-based sheet row is stored so UpdateSentField can write the
							' sent marker into the same row.
							_buff.Item("KEY") = row.ToString
							data.Rows.Add(_buff)

							CreateMessageFile(_idx, _buff.Item("TO").ToString, _body, _subject, _attachFile)
						End If
					Next
				Catch ex As Exception
					MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
				Finally
					CloseXlsx()
				End Try
		End Select

		' The displayed count covers only rows that got an address and were therefore checked.
		DisplayCount(_checkedCount)

		Return True
	End Function

	''' <summary>
	''' Builds SELECT table.* FROM [table] with an optional WHERE. For a BEFORE_DB template on
	''' CHUMON, it left-joins CHUMON_T on ID and adds the three tax-rate, base-amount and tax
	''' columns under Japanese aliases that templates can use as field names.
	''' </summary>
	Friend Function MakeGetDataSQL() As String
		Dim sql As New Text.StringBuilder
		Dim isChumon As Boolean = False

		' 差込対象が注文の場合に表示名称の表示に必要なデータをつける
		If _template.DB_OR_CSV = SendTmpl.DBorCSVKind.BEFORE_DB AndAlso String.Compare(_template.SEND_TABLE, "CHUMON", True) = 0 Then
			isChumon = True
		End If

		sql.Append("SELECT")
		sql.Append(" " & _template.SEND_TABLE & ".*")
		If isChumon Then
			sql.Append(",CHUMON_T.ZEIRATE1 AS 消費税率1")
			sql.Append(",CHUMON_T.ZEIRATE1KIN AS 対象金額1")
			sql.Append(",CHUMON_T.ZEIRATE1ZEI AS 消費税額1")
			sql.Append(",CHUMON_T.ZEIRATE2 AS 消費税率2")
			sql.Append(",CHUMON_T.ZEIRATE2KIN AS 対象金額2")
			sql.Append(",CHUMON_T.ZEIRATE2ZEI AS 消費税額2")
			sql.Append(",CHUMON_T.ZEIRATE3 AS 消費税率3")
			sql.Append(",CHUMON_T.ZEIRATE3KIN AS 対象金額3")
			sql.Append(",CHUMON_T.ZEIRATE3ZEI AS 消費税額3")
		End If
		sql.Append(" FROM [" & _template.SEND_TABLE & "]")
		If isChumon Then
			sql.Append(" LEFT OUTER JOIN CHUMON_T")
			sql.Append(" ON CHUMON_T.ID = " & _template.SEND_TABLE & ".ID")
		End If

		' Each MakeWhere result starts with " AND ", and the first one is stripped. For example "
		' AND [A] = 'x' AND [B] >= 3" becomes "[A] = 'x' AND [B] >= 3".
		Dim sbWhere As New Text.StringBuilder

		If Not String.IsNullOrEmpty(_template.EXTR_ITEM) Then
			sbWhere.Append(MakeWhere(_template.EXTR_ITEM, _template.EXTR_DATA, _template.EXTR_OPE, _template.EXTR_TYPE))
		End If
		If Not String.IsNullOrEmpty(_template.EXTR_ITEM2) Then
			sbWhere.Append(MakeWhere(_template.EXTR_ITEM2, _template.EXTR_DATA2, _template.EXTR_OPE2, _template.EXTR_TYPE2))
		End If
		If Not String.IsNullOrEmpty(_template.EXTR_ITEM3) Then
			sbWhere.Append(MakeWhere(_template.EXTR_ITEM3, _template.EXTR_DATA3, _template.EXTR_OPE3, _template.EXTR_TYPE3))
		End If
		If 0 < sbWhere.Length Then
			sql.Append(" WHERE ")
			If sbWhere.ToString.StartsWith(" AND ") Then
				sbWhere.Remove(0, 5)
			End If
			sql.Append(sbWhere.ToString)
		End If
		Return sql.ToString
	End Function

	''' <summary>
	''' Returns one condition prefixed with " AND ", or an empty string when OPE is not one of = ! *
	''' ^ ] [.
	''' </summary>
	Private Function MakeWhere(field_name As String, COND As String, OPE As String, extrType As SendTmpl.ExtrTypeKind) As String
		Dim sbWhere As New Text.StringBuilder
		Dim sameLimit As String = String.Empty
		Dim operator1 As String = String.Empty
		Dim operator2 As String = String.Empty

		' Text and date-time values are wrapped in single quotes; numeric types are inserted bare.
		Select Case extrType
			Case SendTmpl.ExtrTypeKind.ZENHANKAKU, SendTmpl.ExtrTypeKind.DATE_TIME
				sameLimit = "'"
		End Select

		Dim nvarchar As String
		' Text columns are compared through convert(nvarchar(...)). The length is MAX on SQL
		' Server and 4000 otherwise, chosen from the main database's type in _db.
		Select Case extrType
			Case SendTmpl.ExtrTypeKind.ZENHANKAKU
				nvarchar = String.Empty

				Select Case _db.DBType
					Case Database.DataTypeKind.SQLServer
						nvarchar = "MAX"
					Case Else
						nvarchar = "4000"
				End Select
				operator1 = "convert(nvarchar(" & nvarchar & "),"
				operator2 = ")"
		End Select

		' Date tokens are replaced by a yyyy/MM/dd string for text and date types, or by the Ticks
		' of local midnight for INT32 and DECIMAL. Other types keep the token text unchanged.
		Select Case COND
			Case "#ITS_TODAY#"
				Select Case extrType
					Case SendTmpl.ExtrTypeKind.INT32Str, SendTmpl.ExtrTypeKind.ZENHANKAKU, SendTmpl.ExtrTypeKind.DATE_TIME
						COND = Date.Now.ToString("yyyy/MM/dd")
					Case SendTmpl.ExtrTypeKind.INT32, SendTmpl.ExtrTypeKind.DECIMAL
						COND = Date.Today.Ticks.ToString
					Case Else
				End Select
			Case "#ITS_YESTERDAY#"
				Select Case extrType
					Case SendTmpl.ExtrTypeKind.INT32Str, SendTmpl.ExtrTypeKind.ZENHANKAKU, SendTmpl.ExtrTypeKind.DATE_TIME
						COND = Date.Now.AddDays(-1).ToString("yyyy/MM/dd")
					Case SendTmpl.ExtrTypeKind.INT32, SendTmpl.ExtrTypeKind.DECIMAL
						COND = Date.Today.AddDays(-1).Ticks.ToString
					Case Else
				End Select
			Case "#ITS_TOMORROW#"
				Select Case extrType
					Case SendTmpl.ExtrTypeKind.INT32Str, SendTmpl.ExtrTypeKind.ZENHANKAKU, SendTmpl.ExtrTypeKind.DATE_TIME
						COND = Date.Now.AddDays(1).ToString("yyyy/MM/dd")
					Case SendTmpl.ExtrTypeKind.INT32, SendTmpl.ExtrTypeKind.DECIMAL
						COND = Date.Today.AddDays(1).Ticks.ToString
					Case Else
				End Select
			Case Else
				' The token may carry a day offset. Spaces are removed, and the remainder after
				' the token, such as "-2" in "#ITS_TODAY# - 2", is passed to
				' StringLib.EmptyToZeroI as the number of days.
				If Not String.IsNullOrEmpty(COND) AndAlso COND.StartsWith("#ITS_TODAY#") Then
					Dim adjustDay As Integer = 0

					COND = COND.Replace(" ", String.Empty)
					If "#ITS_TODAY#".Length < COND.Length Then
						adjustDay = StringLib.EmptyToZeroI(COND.Substring("#ITS_TODAY#".Length))
					End If
					Select Case extrType
						Case SendTmpl.ExtrTypeKind.INT32Str, SendTmpl.ExtrTypeKind.ZENHANKAKU, SendTmpl.ExtrTypeKind.DATE_TIME
							COND = Date.Now.AddDays(adjustDay).ToString("yyyy/MM/dd")
						Case SendTmpl.ExtrTypeKind.INT32, SendTmpl.ExtrTypeKind.DECIMAL
							COND = Date.Today.AddDays(adjustDay).Ticks.ToString
						Case Else
					End Select
				End If
		End Select

		' 抽出データ作成
		Select Case OPE
			Case "="
				sbWhere.AppendFormat(" AND {3}[{0}]{4} = {2}{1}{2}", _db.Escape(field_name), _db.Escape(COND), sameLimit, operator1, operator2)
			Case "!"
				sbWhere.AppendFormat(" AND {3}[{0}]{4} <> {2}{1}{2}", _db.Escape(field_name), _db.Escape(COND), sameLimit, operator1, operator2)
			Case "*"
				' LIKE patterns are quoted literally, so the type-based quote in sameLimit is not
				' used here.
				sbWhere.AppendFormat(" AND {2}[{0}]{3} LIKE '%{1}%'", _db.Escape(field_name), _db.Escape(COND), operator1, operator2)
			Case "^"
				sbWhere.AppendFormat(" AND {2}[{0}]{3} NOT LIKE '%{1}%'", _db.Escape(field_name), _db.Escape(COND), operator1, operator2)
			Case "]"
				sbWhere.AppendFormat(" AND {3}[{0}]{4} >= {2}{1}{2}", _db.Escape(field_name), _db.Escape(COND), sameLimit, operator1, operator2)
			Case "["
				sbWhere.AppendFormat(" AND {3}[{0}]{4} <= {2}{1}{2}", _db.Escape(field_name), _db.Escape(COND), sameLimit, operator1, operator2)
		End Select

		Return sbWhere.ToString
	End Function

	''' <summary>
	''' Deletes every file in the folder, including sentaddr, or creates the folder if it is
	''' missing.
	''' </summary>
	Private Sub DeleteAllFilesForSendBox()
		If Not IO.Directory.Exists(_sendboxPath) Then
			IO.Directory.CreateDirectory(_sendboxPath)
		Else
			Dim dirInfo As New IO.DirectoryInfo(_sendboxPath)
			For Each fileInfo As IO.FileInfo In dirInfo.GetFiles()
				fileInfo.Delete()
			Next
		End If
	End Sub

	''' <summary>
	''' CSV and Excel overload: with no row, field values are taken from csvTable.
	''' </summary>
	Private Sub ReplaceBody(ByRef body As String)
		ReplaceBody(body, Nothing)
	End Sub

	Private Sub ReplaceBody(ByRef body As String, ByRef dr As DataRow)
		Dim wkFieldName As String = String.Empty
		Dim ePos As Integer
		Dim sPos As Integer
		Dim _pos As Integer = 0
		Dim wkStart As String = String.Empty
		Dim _formats() As String = Nothing
		Dim wkFieldValue As String = String.Empty
		Dim appendValue As String

		On Error GoTo ReplaceBodyExit

		' Loops are expanded first so that their <@送付先. and <@商品. tags are filled from the order's
		' own rows before the generic scan below reaches them.
		ReplaceOtherTableForChumon(body, dr)

		CheckIfPhrase(body, dr)

ReplaceBodyLoop:
		Do While True
			If String.IsNullOrEmpty(body) Then Exit Do
			' _pos moves past each inserted value, so text that a field value itself contains,
			' even "<@", is never re-expanded.
			sPos = body.IndexOf("<@", _pos)
			If sPos = -1 Then Exit Do

			' An opening "<@" with no "@>" after it is stepped over and left in the text.
			ePos = body.IndexOf("@>", sPos)
			If ePos <> -1 Then
				wkFieldName = body.Substring(sPos + "<@".Length, ePos - sPos - "<@".Length)
				' Empty parts are dropped, so "<@PRICE||#,##0@>" still yields PRICE and #,##0.
				_formats = wkFieldName.Split(BODY_FIELD_FORMAT_SEPARATOR.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
				wkFieldName = _formats(0)
				wkStart = body.Substring(0, sPos)

				' 差込フィールドを内容に置き換える
				Select Case _template.DB_OR_CSV
					Case SendTmpl.DBorCSVKind.DB, SendTmpl.DBorCSVKind.BEFORE_DB, SendTmpl.DBorCSVKind.SINGLE_DB ' DB
						' A NULL database value removes the tag and inserts nothing.
						If Not dr.IsNull(wkFieldName) Then
							wkFieldValue = StringLib.NullToEmpty(dr.Item(wkFieldName).ToString)
							wkStart &= FieldFormat(wkFieldValue, _formats)
						End If
					Case Else
						' GetFieldNumber resolves names or 1-based numbers to a column. An index
						' outside csvTable raises an error, which leaves the tag in place through
						' the handler.
						appendValue = FieldFormat(csvTable(GetFieldNumber(wkFieldName)), _formats)
						wkStart &= appendValue
				End Select
				' The next search starts right after the inserted value.
				_pos = wkStart.Length
				wkStart &= body.Substring(ePos + "@>".Length)
				body = wkStart
				Array.Clear(_formats, 0, _formats.Length)
			Else
				_pos = sPos + 1
			End If
		Loop

		Exit Sub

' The handler resumes at the top of the scan loop, one character past the failing tag.
ReplaceBodyExit:
		_pos = sPos + 1
		Resume ReplaceBodyLoop
	End Sub

	Private Sub CheckIfPhrase(ByRef value As String)
		CheckIfPhrase(value, Nothing)
	End Sub

	''' <summary>
	''' Evaluates "&lt;?IF field ope value?&gt;text&lt;?ENDIF?&gt;" blocks. The text is kept when
	''' the test holds and removed otherwise, and tags that sit alone on their lines are cut
	''' together with their line breaks. On a runtime error the handler moves searchPos one
	''' character past the current IF and continues, leaving that block as it is.
	''' </summary>
	Private Sub CheckIfPhrase(ByRef tempvalue As String, ByRef dr As DataRow)
		On Error GoTo CheckIfPhraseExit

		Dim fieldName As String
		Dim fieldValue As String

		Dim startPos As Integer = 0
		Dim fieldPos As Integer = 0
		Dim opePos As Integer = 0
		Dim valuePos As Integer = 0
		Dim endPos As Integer = 0

		Dim fieldType As Boolean
		Dim status As Boolean

		Dim ope As String = String.Empty
		Dim value As String = String.Empty
		Dim data As String
		Dim search2 As Integer
		Dim crlfPos As Integer

		Dim searchPos As Integer

		Dim startSearch As String
		Dim wkFieldName As String

		value = String.Empty
		fieldType = False
		status = False
		searchPos = 0

		While True

			' searchPos only advances in the error handler; a successfully processed block is cut
			' out of the text, so a fresh search from the same position finds the next one.
			startPos = tempvalue.IndexOf(BODY_FIELD_IF_TAG, searchPos)	' <?IF 
			If startPos = -1 Then Exit While
			fieldPos = tempvalue.IndexOf(" ", startPos + BODY_FIELD_IF_TAG.Length)	' fieldは<?IF  [field]から
			If fieldPos = -1 Then Exit While
			If String.Compare(tempvalue.Substring(fieldPos, 1), " ") <> 0 Then Exit While
			fieldName = tempvalue.Substring(startPos + BODY_FIELD_IF_TAG.Length, fieldPos - startPos - BODY_FIELD_IF_TAG.Length)	' フィールド名

			opePos = tempvalue.IndexOf(" ", fieldPos + 1)					' opeは<?IF  field [ope]から
			If opePos = -1 Then Exit While
			ope = tempvalue.Substring(fieldPos + 1, opePos - fieldPos - 1)	' 比較演算子文字列

			valuePos = tempvalue.IndexOf(BODY_FIELD_IF_TAG_MID, opePos + 1)
			If valuePos = -1 Then Exit While
			value = tempvalue.Substring(opePos + 1, valuePos - opePos - 1)	' 比較値
			' Writing '' as the compare value compares against an empty string.
			If String.Compare(value, "''") = 0 Then value = String.Empty

			endPos = tempvalue.IndexOf(BODY_FIELD_IF_TAG_END, valuePos)
			If endPos = -1 Then Exit While							' <?IF field ope value?>差込文字列<?ENDIF?>

			' CheckNestIf moves endPos to the ENDIF that matches this IF. Inner IF blocks remain
			' inside the kept text and are evaluated on later passes of this loop.
			CheckNestIf(tempvalue, startPos, endPos)

			data = tempvalue.Substring(valuePos + BODY_FIELD_IF_TAG_MID.Length, endPos - valuePos - BODY_FIELD_IF_TAG_MID.Length)	' 差込文字列

			Select Case _template.DB_OR_CSV
				Case SendTmpl.DBorCSVKind.DB, SendTmpl.DBorCSVKind.BEFORE_DB, SendTmpl.DBorCSVKind.SINGLE_DB ' DB
					' A quoted value forces a string comparison. Otherwise the column's .NET type
					' from the source schema decides between numeric and string comparison.
					If value.StartsWith("'") AndAlso value.EndsWith("'") Then
						fieldType = False
						value = value.Substring(1, value.Length - 2)
					Else
						Dim clm As Type = dbUser.GetColumnType(_template.SEND_TABLE, fieldName)
						If clm Is GetType(Byte) OrElse clm Is GetType(SByte) _
								OrElse clm Is GetType(Int16) OrElse clm Is GetType(UInt16) _
								OrElse clm Is GetType(Int32) OrElse clm Is GetType(UInt32) _
								OrElse clm Is GetType(Int64) OrElse clm Is GetType(UInt64) _
								OrElse clm Is GetType(Single) OrElse clm Is GetType(Double) _
								OrElse clm Is GetType(Decimal) Then
							fieldType = True ' 数字
						Else
							fieldType = False
						End If
					End If
					fieldValue = StringLib.NullToEmpty(dr.Item(fieldName).ToString)

				Case Else
					' For CSV and Excel an unquoted value is always compared numerically. For
					' example "<?IF 3 > 100?>" compares column 3 as a number with 100.
					If value.StartsWith("'") AndAlso value.EndsWith("'") Then
						fieldType = False
						value = value.Substring(1, value.Length - 2)
					Else
						fieldType = True
					End If
					' CSV *OR* EXCEL
					fieldValue = csvTable(GetFieldNumber(fieldName))
			End Select

			status = False

			' Numeric tests convert both sides with EmptyToZeroD. String tests use String.Compare
			' for == and !=, and VB string operators for the ordering tests.
			If String.Compare(ope, IF_OPE_EQ) = 0 Then  ' =
				If fieldType Then
					If StringLib.EmptyToZeroD(fieldValue) = StringLib.EmptyToZeroD(value) Then
						status = True
					End If
				Else
					If String.Compare(fieldValue, value) = 0 Then
						status = True
					End If
				End If
			ElseIf String.Compare(ope, IF_OPE_NOT_EQ) = 0 Then  ' ＝でない
				If fieldType Then
					If StringLib.EmptyToZeroD(fieldValue) <> StringLib.EmptyToZeroD(value) Then
						status = True
					End If
				Else
					If String.Compare(fieldValue, value) <> 0 Then
						status = True
					End If
				End If
			ElseIf String.Compare(ope, IF_OPE_GT) = 0 Then  ' >
				If fieldType Then
					If StringLib.EmptyToZeroD(fieldValue) > StringLib.EmptyToZeroD(value) Then
						status = True
					End If
				Else
					If fieldValue > value Then
						status = True
					End If
				End If
			ElseIf String.Compare(ope, IF_OPE_GE) = 0 Then  ' >=
				If fieldType Then
					If StringLib.EmptyToZeroD(fieldValue) >= StringLib.EmptyToZeroD(value) Then
						status = True
					End If
				Else
					If fieldValue >= value Then
						status = True
					End If
				End If
			ElseIf String.Compare(ope, IF_OPE_LT) = 0 Then  ' <
				If fieldType Then
					If StringLib.EmptyToZeroD(fieldValue) < StringLib.EmptyToZeroD(value) Then
						status = True
					End If
				Else
					If fieldValue < value Then
						status = True
					End If
				End If
			ElseIf String.Compare(ope, IF_OPE_LE) = 0 Then  ' <=
				If fieldType Then
					If StringLib.EmptyToZeroD(fieldValue) <= StringLib.EmptyToZeroD(value) Then
						status = True
					End If
				Else
					If fieldValue <= value Then
						status = True
					End If
				End If
			ElseIf String.Compare(ope, IF_OPE_BAND) = 0 Then  ' AND
				' The bit tests apply only to numeric comparisons; with a quoted value they are
				' never true. For example 5 & 4 gives 4, which is true, while 2 & 4 gives 0, which
				' is false.
				If fieldType Then
					If (StringLib.EmptyToZeroL(fieldValue) And StringLib.EmptyToZeroL(value)) <> 0 Then
						status = True
					End If
				End If
			ElseIf String.Compare(ope, IF_OPE_BOR) = 0 Then  ' OR
				If fieldType Then
					If (StringLib.EmptyToZeroL(fieldValue) Or StringLib.EmptyToZeroL(value)) <> 0 Then
						status = True
					End If
				End If
			End If
			'一行まるまるが空かどうかの判定  start----------------------
			crlfPos = tempvalue.LastIndexOf(vbCrLf, startPos)
			If (crlfPos <> -1) Then ' 改行があった場合
				'直前の改行と<?IF?>の始まりの間に文字があればそれが空かどうかの判定
				If (crlfPos + 2 <> startPos) Then
					startSearch = tempvalue.Substring(crlfPos + 2, startPos - crlfPos - 2)
					startSearch = startSearch.Replace(vbTab, String.Empty)
					startSearch = startSearch.Replace(" ", String.Empty)

					If String.IsNullOrEmpty(startSearch) Then
						startPos = crlfPos '改行文字の前に戻す
					End If
				End If
			End If
			If String.Compare(tempvalue.Substring(valuePos + BODY_FIELD_IF_TAG_MID.Length, vbCrLf.Length), vbCrLf) = 0 Then
				valuePos = valuePos + vbCrLf.Length
			End If

			'直前の改行と<?ENDIF?>の間に文字があればそれが空かどうかの判定
			crlfPos = tempvalue.LastIndexOf(vbCrLf, endPos)
			If crlfPos <> -1 Then
				If crlfPos + 2 <> endPos Then
					startSearch = tempvalue.Substring(crlfPos + 2, endPos - crlfPos - 2)

					startSearch = startSearch.Replace(vbTab, String.Empty)
					startSearch = startSearch.Replace(" ", String.Empty)

					If Not String.IsNullOrEmpty(startSearch) Then
						search2 = BODY_FIELD_IF_TAG_END.Length
					Else
						search2 = BODY_FIELD_IF_TAG_END.Length + endPos - crlfPos
						endPos = crlfPos
					End If

				Else
					search2 = BODY_FIELD_IF_TAG_END.Length
				End If
			Else
				search2 = BODY_FIELD_IF_TAG_END.Length
			End If
			'一行まるまるが空かどうかの判定  end------------------------

			wkFieldName = String.Empty
			' Keeps the text before the block, or before the line break it was moved back to.
			If 0 < startPos Then
				wkFieldName = tempvalue.Substring(0, startPos)
			End If

			If status = True Then
				wkFieldName = wkFieldName & data
			End If

			' When the block is dropped and a CRLF directly follows "<?ENDIF?>", that CRLF is cut
			' too, so the removed block leaves no empty line.
			If Not status = True Then
				If endPos + BODY_FIELD_IF_TAG_END.Length + vbCrLf.Length < tempvalue.Length Then
					If String.Compare(tempvalue.Substring(endPos + BODY_FIELD_IF_TAG_END.Length, vbCrLf.Length), vbCrLf) <> 0 Then
						tempvalue = wkFieldName & tempvalue.Substring(endPos + search2)
					Else
						tempvalue = wkFieldName & tempvalue.Substring(endPos + search2 + 2)
					End If
				Else
					tempvalue = wkFieldName & tempvalue.Substring(endPos + search2)
				End If
			Else
				tempvalue = wkFieldName & tempvalue.Substring(endPos + search2)
			End If
' The error handler resumes here and the loop searches again from the advanced searchPos.
CheckIfPhraseNext:
		End While
		Exit Sub

CheckIfPhraseExit:
		searchPos = startPos + 1
		Resume CheckIfPhraseNext
	End Sub

	''' <summary>
	''' Maps a field reference to a 0-based csvTable index. CSV takes a header name, or a 1-based
	''' number so "3" gives 2. Excel also accepts column letters through
	''' CommonClass.ChangeExcelColString2Numeric. Database kinds and unknown CSV names give 0, which
	''' silently selects the first column.
	''' </summary>
	Private Function GetFieldNumber(ByRef fieldName As String) As Integer
		Dim fldno As Integer = 0

		Try
			Select Case _template.DB_OR_CSV
				Case SendTmpl.DBorCSVKind.CSV
					If Not IsNumeric(fieldName) Then ' name
						For idx As Integer = csvHeader.GetLowerBound(0) To csvHeader.GetUpperBound(0)
							If String.Compare(csvHeader(idx), fieldName) = 0 Then
								fldno = idx
								Exit For
							End If
						Next

					Else ' number
						fldno = StringLib.EmptyToZeroI(fieldName) - 1

					End If

				Case SendTmpl.DBorCSVKind.EXCEL
					If Not IsNumeric(fieldName) Then ' name
						fldno = Array.IndexOf(csvHeader, fieldName)
						If fldno < 0 Then fldno = CommonClass.ChangeExcelColString2Numeric(fieldName)

					Else ' number
						If Integer.TryParse(fieldName, fldno) Then
							fldno -= 1
						End If

					End If
			End Select

			Return fldno
		Catch
			For index As Integer = csvHeader.GetLowerBound(0) To csvHeader.GetUpperBound(0)
				If String.Compare(csvHeader(index), fieldName) = 0 Then
					Return index
				End If
			Next

			Return 0
		End Try

	End Function

	''' <summary>
	''' Applies the format parts after the field name. Part 1 selects DATE or CHAR,
	''' case-insensitively; anything else is a numeric format. A value that is not numeric or not a
	''' date for its mode, or any formatting error, returns the value unchanged.
	''' </summary>
	Private Function FieldFormat(ByRef fieldValue As String, ByRef formatString() As String) As String
		Dim formattedValue As String = String.Empty

		Try
			' A tag without format parts has only the field name at index 0.
			If formatString.GetUpperBound(0) = 0 Then Return fieldValue    ' フォーマットがない

			Dim fmtFlg As Byte = 0  ' DATE対象=1 Char対象=2
			Dim strFormat As String = String.Empty
			If StrComp(formatString(1), BODY_FIELD_DATE_FORMAT_STRING, CompareMethod.Text) = 0 Then
				fmtFlg = 1
			ElseIf StrComp(formatString(1), BODY_FIELD_CHAR_FORMAT, CompareMethod.Text) = 0 Then
				fmtFlg = 2
			End If

			formattedValue = fieldValue

			Select Case fmtFlg
				Case 0 ' Num
					' The first format applies to the numeric value, so "1234" with "#,##0" gives
					' "1,234"; further parts reformat the resulting string.
					If IsNumeric(formattedValue) Then
						For idx As Integer = 1 To formatString.GetUpperBound(0)
							If idx = 1 Then
								formattedValue = Format(StringLib.EmptyToZeroD(formattedValue), formatString(idx))
							Else
								' A part made only of @ characters is treated as a right-aligned
								' width, so "@@@@@" left-pads the value with spaces to five
								' characters.
								If String.Compare(formatString(idx), New String("@"c, formatString(idx).Length)) = 0 Then
									' Stringのフォーマットに@を使用時、日付のフォーマットが自動でDATEになるので、StringのバグでSystem.FormatExceptionがスローされる件の対処
									formattedValue = formattedValue.PadLeft(formatString(idx).Length, " "c)
								Else
									formattedValue = Format(formattedValue, formatString(idx))
								End If
							End If
						Next

						Exit Select
					End If
				Case 1 ' Date
					If IsDate(formattedValue) Then
						Dim strAdd As String
						For idx As Integer = 2 To formatString.GetUpperBound(0)
							strFormat = formatString(idx)

							' A numeric part adds days and resets the text to yyyy/MM/dd, so a
							' later part can reformat it; for example |DATE|7|MM/dd shifts the
							' date by 7 days before formatting it.
							If IsNumeric(strFormat) Then
								' 算術日付処理
								strAdd = DateAdd("d", StringLib.EmptyToZeroI(strFormat), CDate(formattedValue)).ToString("yyyy/MM/dd")
								formattedValue = strAdd
							Else
								formattedValue = Format(CDate(formattedValue), strFormat)
							End If
						Next

						Exit Select
					End If
				Case 2 ' Char
					Dim padLength As Integer = 0

					For idx As Integer = 2 To formatString.GetUpperBound(0)
						strFormat = formatString(idx)
						If strFormat.EndsWith(BODY_FIELD_CHAR_FORMAT_PAD_END) Then

							' Pad widths sit inside the brackets, so "AB" with LPAD(5) gives "
							' AB" and RPAD(5) gives "AB   ". Longer values are not cut.
							If strFormat.StartsWith(BODY_FIELD_CHAR_FORMAT_RPAD) Then   ' CHAR|RPAD(5)
								padLength = StringLib.EmptyToZeroI(strFormat.Substring(BODY_FIELD_CHAR_FORMAT_RPAD.Length, strFormat.Length - BODY_FIELD_CHAR_FORMAT_RPAD.Length - BODY_FIELD_CHAR_FORMAT_PAD_END.Length))
								formattedValue = formattedValue.PadRight(padLength, " "c)

							ElseIf strFormat.StartsWith(BODY_FIELD_CHAR_FORMAT_LPAD) Then  ' CHAR|LPAD(5)
								padLength = StringLib.EmptyToZeroI(strFormat.Substring(BODY_FIELD_CHAR_FORMAT_LPAD.Length, strFormat.Length - BODY_FIELD_CHAR_FORMAT_LPAD.Length - BODY_FIELD_CHAR_FORMAT_PAD_END.Length))
								formattedValue = formattedValue.PadLeft(padLength, " "c)

							Else
								formattedValue = Format(formattedValue, strFormat)

							End If
						Else
							formattedValue = Format(formattedValue, strFormat)
						End If
					Next
			End Select
		Catch
			Return fieldValue
		End Try

		Return formattedValue
	End Function

	''' <summary>
	''' Splits a semicolon list and drops empty entries, so "a.pdf;;b.pdf" gives two files. The
	''' function returns False for an empty or all-separator string and then leaves attachArr
	''' untouched.
	''' </summary>
	Private Function SeparateAttachFile(ByRef attachFile As String, ByRef attachArr() As String) As Boolean
		If String.IsNullOrEmpty(attachFile) Then Return False

		Dim _arr() As String = Nothing

		_arr = attachFile.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)

		If 0 <= _arr.GetUpperBound(0) Then
			If String.IsNullOrEmpty(_arr(0)) Then
				Return False

			Else
				attachArr = _arr

			End If
		Else
			Return False

		End If

		Return True
	End Function

	''' <summary>
	''' With no selection SelectedIndex is -1, so index 0 finds no sr_0 file and the preview is just
	''' cleared.
	''' </summary>
	Private Sub grdList_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles grdList.SelectionChanged
		DisplayDetail(grdList.SelectedIndex + 1)
	End Sub

	''' <summary>
	''' For example index 3 gives &lt;home&gt;\SendBox\sr_3.itb.
	''' </summary>
	Private Function MakeSendboxFilename(idx As Integer) As String
		Return _sendboxPath & "\" & SEND_TEMP_FILE_NAME & idx.ToString & SEND_TEMP_FILE_EXTENT
	End Function

	Private Sub ClearDetail()
		txtFromName.Clear()
		txtToName.Clear()
		txtCcName.Clear()
		txtBccName.Clear()
		txtReplyName.Clear()
		txtSubject.Clear()
		txtBody.Clear()
		txtAttachFile.Clear()
	End Sub

	''' <summary>
	''' Loads the message file for a 1-based row and shows its fields. A missing file leaves the
	''' cleared preview, and the Finally block still restores the cursor.
	''' </summary>
	Private Sub DisplayDetail(idx As Integer)
		Dim oldCursor As Cursor = Me.Cursor
		Me.Cursor = Cursors.Wait
		Try
			Dim fileName As String = MakeSendboxFilename(idx)

			ClearDetail()
			If Not IO.File.Exists(fileName) Then Exit Sub

			Dim Mail As MailMessage = Nothing
			Using st As IO.FileStream = New IO.FileStream(fileName, IO.FileMode.Open)
				Mail = DirectCast(serializer.Deserialize(st), MailMessage)
				st.Close()
			End Using

			txtFromName.Text = Mail.From
			txtToName.Text = Mail.To
			txtCcName.Text = Mail.Cc
			txtBccName.Text = Mail.Bcc
			txtReplyName.Text = Mail.ReplyTo
			txtSubject.Text = Mail.Subject
			txtBody.Text = Mail.Body
			Dim _buff As New Text.StringBuilder
			' Attachments are joined with ";", the same separator the template uses.
			For Each _a As String In Mail.Attach
				_buff.AppendFormat("{0}{1}", _a, ";")
			Next
			If 0 < _buff.Length Then
				_buff.Length -= 1
			End If
			txtAttachFile.Text = _buff.ToString

		Catch ex As Exception
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)

		Finally
			Me.Cursor = oldCursor

		End Try
	End Sub

	''' <summary>
	''' Requires a sender address and SMTP server. If a disabled account's prompt is declined,
	''' nothing is sent, but the source is still opened and closed, any open order window is
	''' refreshed and the result message reports every checked mail as unsent.
	''' </summary>
	Private Sub btnSend_Click(sender As Object, e As RoutedEventArgs) Handles btnSend.Click
		If String.IsNullOrEmpty(_account.SENDMAIL_ID) OrElse _
			String.IsNullOrEmpty(_account.SMTP_SERVER) Then
			MessageBoxEx.Show(Me, "接続設定を先に登録してください。", Title, MessageBoxButton.OK, MessageBoxImage.Information)
			Return
		End If

		Dim sendFg As Boolean = True
		If _account.ENABLED = 0 Then
			If MessageBoxEx.Show(Me, "アカウント：" & _account.ACCOUNT_ID & " が有効になっていません。送信しますか？", Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
				sendFg = False
			End If
		End If

		Dim oldCursor As Cursor = Me.Cursor
		Me.Cursor = Cursors.Wait
		Try
			_sendCount = 0
			' Every checked mail starts as a miss; SendMail decrements this for each success.
			_missCount = _totalCount

			popProcess.IsOpen = True

			' The source is opened so UpdateSentField can write sent markers. CSV needs no handle
			' because nothing is written back.
			Select Case _template.DB_OR_CSV
				Case SendTmpl.DBorCSVKind.DB, SendTmpl.DBorCSVKind.BEFORE_DB, SendTmpl.DBorCSVKind.SINGLE_DB
					ConnectDB()
				Case SendTmpl.DBorCSVKind.EXCEL
					OpenXlsx()
			End Select

			If sendFg Then
				SendMail()
			End If

			' 呼出元帳票があれば、その再表示
			Dim orderDetail As OrderDetail = CommonClass.GetOrderDetailWindow()
			If orderDetail IsNot Nothing Then
				orderDetail.UpdateMailStatus()
				orderDetail = Nothing
			End If

			popProcess.IsOpen = False

			Dim strResult As String = String.Empty
			If _missCount = 0 Then
				strResult = _sendCount.ToString & "件のメールを送信しました。"
			Else
				strResult = _sendCount.ToString & "件のメールを送信しました。" & vbCrLf & _missCount.ToString & "件のメールを送信できませんでした。"
			End If
			MessageBoxEx.Show(Me, strResult, Title, MessageBoxButton.OK, MessageBoxImage.Information)
		Catch ex As Exception
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)

		Finally
			Select Case _template.DB_OR_CSV
				Case SendTmpl.DBorCSVKind.DB, SendTmpl.DBorCSVKind.BEFORE_DB, SendTmpl.DBorCSVKind.SINGLE_DB
					CloseDB()
				Case SendTmpl.DBorCSVKind.EXCEL
					CloseXlsx()
			End Select

			popProcess.IsOpen = False
			Me.Cursor = oldCursor
		End Try

		' Rebuilds the list and message files after the run, so the grid reflects data that may
		' have changed through the sent markers.
		IsValidTemplate()

	End Sub

	Private Sub DisplayProcessMesssage(msg As String)
		lblProcess.Content = msg
		' Pumps the message loop so the label repaints during the blocking send loop.
		Common.DoEvents()
	End Sub

	''' <summary>
	''' Sends each checked row's file over one SMTP session. After every WaitMailCount successful
	''' sends it logs out, sleeps WaitTime seconds and logs in again; for example 50 and 10 pause
	''' ten seconds after the 50th, 100th and later mails. A setting of 0 disables the pause.
	''' </summary>
	Private Sub SendMail()
		Const REG_VALUE_NAME_WAITMAILCOUNT As String = "WaitMailCount"
		Const REG_VALUE_NAME_WAITTIME As String = "WaitTime"

		Dim waitMailCount As Integer = StringLib.EmptyToZeroI(CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, "0", REG_VALUE_NAME_WAITMAILCOUNT))
		Dim waittime As Integer = StringLib.EmptyToZeroI(CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, "0", REG_VALUE_NAME_WAITTIME))
		Dim sentCount As Integer = 0
		Dim msgIdx As Integer

		Dim mail As MailMessage = Nothing

		' POP-before-SMTP logs in and out of POP3 once before the SMTP session when the account
		' requires it.
		If _account.POP_BEFORE_SMTP <> 0 Then Pop3Login()

		Dim sc As New SmtpClient()
		sc.Timeout = StringLib.EmptyToZeroI(CommonClass.GetSettingValue(Setting.REGKEY.RegTimeOut, sc.Timeout.ToString))
		sc.IsTrace = False

		' The -sl command-line option writes an SMTP trace to Log\smtp.log, and any earlier trace
		' file is deleted first.
		If CommonClass.IsExistCommandlineOption("-sl") Then
			sc.IsTrace = True
			sc.TraceFile = _logPath & "\smtp.log"
		End If
		If sc.IsTrace Then
			If IO.File.Exists(sc.TraceFile) Then IO.File.Delete(sc.TraceFile)
		End If

		SmtpLogin(sc)

		Try
		msgIdx = 0
		sentCount = 0
		mail = Nothing

		' msgIdx counts every grid row, including skipped ones, so it keeps matching the 1-based
		' file numbers.
		For Each dr As DataRow In data.Rows()
			msgIdx += 1
			If Not CType(dr.Item("ISCHECKED"), Boolean) OrElse Not IO.File.Exists(MakeSendboxFilename(msgIdx)) Then Continue For

			sentCount += 1
			' The progress count is the number of attempted mails, shown against the checked
			' total.
			DisplayProcessMesssage(_account.ACCOUNT_ID & ":送信中" & sentCount.ToString & "/" & _totalCount.ToString)
			Using st As IO.FileStream = New IO.FileStream(MakeSendboxFilename(msgIdx), IO.FileMode.Open)
				mail = DirectCast(serializer.Deserialize(st), MailMessage)
				st.Close()
			End Using

			' The client takes its encoding from each message before sending it.
			sc.Encode = mail.Encode
			Try
				sc.Send(mail)
				_sendCount += 1
				_missCount -= 1

				If Not String.IsNullOrEmpty(_template.SENT_FLD) Then
					UpdateSentField(dr)
				End If

				If waitMailCount <> 0 Then
					If _sendCount Mod waitMailCount = 0 Then
						sc.Logout()
						System.Threading.Thread.Sleep(waittime * 1000)
						SmtpLogin(sc)
					End If
				End If
			Catch appEx As ApplicationException
				sc.Reset()
			Catch ex As Exception
				Throw ex
			End Try
		Next

		DisplayProcessMesssage(_account.ACCOUNT_ID & ":" & _account.SMTP_SERVER & " 切断中・・・")
		Finally
			sc.Logout()
		End Try
	End Sub

	''' <summary>
	''' Opens and closes a POP3 session with the account's credentials and transport security
	''' setting; no mail is read.
	''' </summary>
	Private Sub Pop3Login()
		Dim pc As New Pop3Client

		DisplayProcessMesssage(_account.ACCOUNT_ID & ":" & _account.POP3_SERVER & " 接続中・・・")
		pc.Server = _account.POP3_SERVER
		pc.Port = _account.POP3_PORT
		pc.User = _account.LOGIN_NAME
		pc.Password = _account.PASSWD
		If _account.POP_OVER_SSL <> 0 Then
			pc.OverSsl = True
		Else
			pc.OverSsl = False
		End If
		pc.Login()

		DisplayProcessMesssage(_account.ACCOUNT_ID & ":" & pc.Server & " 切断中・・・")
		pc.Logout()
	End Sub

	''' <summary>
	''' Applies the account's SMTP server, credentials, SSL flag and port, logs in, then resets the
	''' session state before the first message.
	''' </summary>
	Private Sub SmtpLogin(ByRef sc As SmtpClient)
		DisplayProcessMesssage(_account.ACCOUNT_ID & ":" & _account.SMTP_SERVER & ":" & _account.SMTP_PORT.ToString & " 接続中・・・")
		sc.Server = _account.SMTP_SERVER
		If String.Compare(My.Computer.Name, "DEVVM-WIN7") = 0 Then
			sc.IsTrace = True
			sc.TraceFile = "C:\Users\devuser\Documents\WPF\WpfApplication2\smtp.log"
		End If
		sc.User = _account.SMTP_USER
		sc.Pass = _account.SMTP_PASSWD
		sc.OverSsl = (_account.SMTP_OVER_SSL <> 0)
		sc.Port = _account.SMTP_PORT
		sc.Login()

		sc.Reset()
	End Sub

	''' <summary>
	''' Writes the template's sent value back to the source row of a sent mail; rows without a KEY,
	''' which includes every CSV row, are left alone. The date tokens expand as in MakeWhere but
	''' take no day offset.
	''' </summary>
	Private Sub UpdateSentField(ByRef dr As DataRow)
		If String.IsNullOrEmpty(dr.Item("KEY").ToString) Then Return

		Dim wkValue As String = _template.SENT_VALUE
		Select Case wkValue
			Case "#ITS_TODAY#"
				Select Case _template.SENT_TYPE
					Case SendTmpl.ExtrTypeKind.ZENHANKAKU, SendTmpl.ExtrTypeKind.DATE_TIME
						wkValue = Date.Now.ToString("yyyy/MM/dd")
					Case SendTmpl.ExtrTypeKind.INT32, SendTmpl.ExtrTypeKind.DECIMAL
						wkValue = Date.Today.Ticks.ToString
					Case Else
				End Select
			Case "#ITS_YESTERDAY#"
				Select Case _template.SENT_TYPE
					Case SendTmpl.ExtrTypeKind.ZENHANKAKU, SendTmpl.ExtrTypeKind.DATE_TIME
						wkValue = Date.Now.AddDays(-1).ToString("yyyy/MM/dd")
					Case SendTmpl.ExtrTypeKind.INT32, SendTmpl.ExtrTypeKind.DECIMAL
						wkValue = Date.Today.AddDays(-1).Ticks.ToString
					Case Else
				End Select
			Case "#ITS_TOMORROW#"
				Select Case _template.SENT_TYPE
					Case SendTmpl.ExtrTypeKind.ZENHANKAKU, SendTmpl.ExtrTypeKind.DATE_TIME
						wkValue = Date.Now.AddDays(1).ToString("yyyy/MM/dd")
					Case SendTmpl.ExtrTypeKind.INT32, SendTmpl.ExtrTypeKind.DECIMAL
						wkValue = Date.Today.AddDays(1).Ticks.ToString
					Case Else
				End Select
		End Select

		Select Case _template.DB_OR_CSV
			Case SendTmpl.DBorCSVKind.DB, SendTmpl.DBorCSVKind.BEFORE_DB, SendTmpl.DBorCSVKind.SINGLE_DB
				' The tab-joined KEY is split in the same keyInfo order it was built in. For table
				' T, field SENT, a text type, value done and key ID 12, the result is "UPDATE [T]
				' SET SENT = 'done' WHERE [ID] = 12".
				Dim key() As String = StringLib.NullToEmpty(dr.Item("KEY").ToString).Split(ControlChars.Tab)
				Dim sql As New Text.StringBuilder
				sql.AppendFormat("UPDATE [{0}] SET", _template.SEND_TABLE)
				sql.AppendFormat(" {0} = ", _template.SENT_FLD)
				Select Case _template.SENT_TYPE
					Case SendTmpl.ExtrTypeKind.ZENHANKAKU
						sql.AppendFormat("'{0}'", dbUser.Escape(wkValue))
					Case SendTmpl.ExtrTypeKind.INT32
						sql.Append(StringLib.EmptyToZeroD(wkValue).ToString)
					Case SendTmpl.ExtrTypeKind.DATE_TIME
						Select Case _template.DB_OR_CSV
							Case SendTmpl.DBorCSVKind.DB
								' Only the Access kind uses #...# date literals; other databases
								' get a quoted string.
								sql.AppendFormat("#{0}#", wkValue)
							Case Else
								sql.AppendFormat("'{0}'", dbUser.Escape(wkValue))
						End Select
					Case SendTmpl.ExtrTypeKind.DECIMAL
						If StringLib.EmptyToZeroI(wkValue) <> 0 Then
							sql.Append("0")
						Else
							sql.Append("1")
						End If
				End Select
				Dim wkWhereFld As String = String.Empty
				Dim cnt As Integer = -1
				For Each ti As TableKeyInfo In keyInfo
					cnt += 1
					If 0 < wkWhereFld.Length Then wkWhereFld &= " AND "
					wkWhereFld &= String.Format("[{0}] = ", ti.ColumnName)
					If ti.DataType Is GetType(Date) Then
						Select Case _template.DB_OR_CSV
							Case SendTmpl.DBorCSVKind.DB
								wkWhereFld &= String.Format("#{0}#", key(cnt))
							Case Else
								wkWhereFld &= String.Format("'{0}'", dbUser.Escape(key(cnt)))
						End Select
					ElseIf ti.DataType Is GetType(String) Then
						wkWhereFld &= String.Format("'{0}'", dbUser.Escape(key(cnt)))
					Else
						wkWhereFld &= StringLib.EmptyToZeroD(key(cnt)).ToString
					End If
				Next
				sql.AppendFormat(" WHERE {0}", wkWhereFld)
				dbUser.Execute(sql.ToString)

			' For Excel the KEY holds the 0-based sheet row. The marker is written into the
			' SENT_FLD column and saved when CloseXlsx closes the book.
			Case SendTmpl.DBorCSVKind.EXCEL
				Dim sentRow As Integer = StringLib.EmptyToZeroI(dr.Item("KEY").ToString)
				Dim sentCol As Integer = GetFieldNumber(_template.SENT_FLD)
				If _template.SENT_TYPE = SendTmpl.ExtrTypeKind.INT32 Then
					xlsx.Pos(sentCol, sentRow).Value = StringLib.EmptyToZeroD(wkValue)
				Else
					xlsx.Pos(sentCol, sentRow).Str = wkValue
				End If
		End Select
	End Sub

	''' <summary>
	''' Reads the first CSV line, or every used cell of sheet row 0, into csvHeader; for Excel the
	''' workbook must already be open.
	''' </summary>
	Friend Sub GetCSVExcelHeader()
		Select Case _template.DB_OR_CSV
			Case SendTmpl.DBorCSVKind.CSV
				Using csvData As FileIO.TextFieldParser = GetCSVParser()
					csvHeader = csvData.ReadFields()
					csvData.Close()
				End Using

			Case SendTmpl.DBorCSVKind.EXCEL
				Dim pt As Drawing.Point = xlsx.GetMaxData(AdvanceSoftware.ExcelCreator.MaxEndPoint.PLURAL)
				ReDim csvHeader(pt.X)

				For col As Integer = 0 To pt.X
					csvHeader(col) = xlsx.Pos(col, 0).Str()
				Next
		End Select
	End Sub

	''' <summary>
	''' Comma-delimited, honours quoted fields, keeps surrounding whitespace and decodes with code
	''' page 932. The caller owns and disposes the parser.
	''' </summary>
	Friend Function GetCSVParser() As FileIO.TextFieldParser
		Dim parser As New FileIO.TextFieldParser(_template.SEND_DATA, Text.Encoding.GetEncoding(932))
		parser.TextFieldType = FileIO.FieldType.Delimited
		parser.Delimiters = New String() {","}
		parser.HasFieldsEnclosedInQuotes = True
		parser.TrimWhiteSpace = False

		Return parser
	End Function

	''' <summary>
	''' All three conditions must hold; a condition whose item is empty passes.
	''' </summary>
	Friend Function CSVExcelMatch() As Boolean
		If Not CSVExcelMatchSub(_template.EXTR_ITEM, _template.EXTR_OPE, _template.EXTR_DATA, _template.EXTR_TYPE) Then Return False
		If Not CSVExcelMatchSub(_template.EXTR_ITEM2, _template.EXTR_OPE2, _template.EXTR_DATA2, _template.EXTR_TYPE2) Then Return False
		If Not CSVExcelMatchSub(_template.EXTR_ITEM3, _template.EXTR_OPE3, _template.EXTR_DATA3, _template.EXTR_TYPE3) Then Return False

		Return True
	End Function

	''' <summary>
	''' "=" compares case-insensitively, while "!" is case-sensitive. "*" and "^" test substring
	''' presence. "]" and "[" compare numerically for INT32 and as strings otherwise, so with INT32
	''' a field of "9" fails "]" against "10".
	''' </summary>
	Private Function CSVExcelMatchSub(extrItem As String, extrOpe As String, extrData As String, extrType As SendTmpl.ExtrTypeKind) As Boolean
		Dim field As Integer = -1
		If Not String.IsNullOrEmpty(extrItem) Then
			field = GetFieldNumber(extrItem)

			If String.Compare(extrOpe, "=") = 0 Then     '=
				If String.Compare(extrData, csvTable(field), True) <> 0 Then
					Return False
				End If
			ElseIf String.Compare(extrOpe, "!") = 0 Then     '≠
				If String.Compare(extrData, csvTable(field)) = 0 Then
					Return False
				End If
			ElseIf String.Compare(extrOpe, "*") = 0 Then     '*
				If -1 = csvTable(field).IndexOf(extrData) Then
					Return False
				End If
			ElseIf String.Compare(extrOpe, "^") = 0 Then     '^
				If -1 < csvTable(field).IndexOf(extrData) Then
					Return False
				End If
			ElseIf String.Compare(extrOpe, "]") = 0 Then     '>=
				If extrType = SendTmpl.ExtrTypeKind.INT32 Then
					If StringLib.EmptyToZeroD(csvTable(field)) < StringLib.EmptyToZeroD(extrData) Then
						Return False
					End If
				Else
					If csvTable(field) < extrData Then
						Return False
					End If
				End If
			ElseIf String.Compare(extrOpe, "[") = 0 Then     '<=
				If extrType = SendTmpl.ExtrTypeKind.INT32 Then
					If StringLib.EmptyToZeroD(extrData) < StringLib.EmptyToZeroD(csvTable(field)) Then
						Return False
					End If
				Else
					If extrData < csvTable(field) Then
						Return False
					End If
				End If
			End If
		End If

		Return True

	End Function

	''' <summary>
	''' Returns True when the address already appears in sentaddr, ignoring case; otherwise it
	''' appends the address and returns False. An empty address is never treated as a duplicate. The
	''' list lives only until SendBox is next emptied.
	''' </summary>
	Private Function CheckDistinct(ByRef address As String) As Boolean
		If String.IsNullOrEmpty(address) Then Return False
		If Not IO.File.Exists(_sendboxPath & "\" & SENT_ADDRESS_FILENAME) Then
			WriteSentAddressFile(address)
			Return False
		End If

		Dim _isExists As Boolean = False
		Using sr As New IO.StreamReader(_sendboxPath & "\" & SENT_ADDRESS_FILENAME, Text.Encoding.GetEncoding(932))
			Do Until sr.EndOfStream
				If String.Compare(sr.ReadLine(), address, True) = 0 Then
					_isExists = True
					Exit Do
				End If
			Loop
			sr.Close()
		End Using

		If Not _isExists Then
			WriteSentAddressFile(address)
		End If
		Return _isExists
	End Function

	Private Sub WriteSentAddressFile(address As String)
		Using sw As New System.IO.StreamWriter(_sendboxPath & "\" & SENT_ADDRESS_FILENAME, True, Text.Encoding.GetEncoding(932))
			sw.Write(address & vbCrLf)
			sw.Flush()
			sw.Close()
		End Using
	End Sub

	''' <summary>
	''' Builds one message from the account and template and writes it to sr_idx.itb. The sender is
	''' formatted as "SIMEI" &lt;SENDMAIL_ID&gt;. A missing attachment throws ApplicationException,
	''' which the list-building Catch shows before it stops.
	''' </summary>
	Private Sub CreateMessageFile(idx As Integer, ByRef toAddress As String, ByRef body As String, ByRef subject As String, ByRef attachFile As String)
		Dim attachArr() As String = Nothing
		Dim mail As New MailMessage()
		Dim _idx As Integer
		With mail
			.From = """" & _account.SIMEI & """ <" & _account.SENDMAIL_ID & ">"
			.To = toAddress
			.Cc = _template.CC_ADDRESS
			.Bcc = _template.BCC_ADDRESS
			.ReplyTo = _template.REPLY_ADDRESS
			.Body = body
			.HtmlMail = (_template.HTML_MAIL <> 0)
			.Subject = subject

			.XMailer = "DorreTix"

			If SeparateAttachFile(attachFile, attachArr) Then
				For _idx = attachArr.GetLowerBound(0) To attachArr.GetUpperBound(0)
					If IO.File.Exists(attachArr(_idx)) Then
						.Attach.Add(attachArr(_idx))
					Else
						Throw New ApplicationException("添付ファイル(" & attachArr(_idx) & ")が見つかりません。")
					End If
				Next
			End If

			.AttachRfcFormat = True

			' The mail data is built before serialization, so the stored file holds the finished
			' message.
			.MakeMailData()

			Using fs As New IO.FileStream(MakeSendboxFilename(idx), IO.FileMode.Create)
				serializer.Serialize(fs, mail)
				fs.Flush()
				fs.Close()
			End Using
			.Dispose()
		End With
	End Sub

	''' <summary>
	''' DB opens the Access file named in SEND_DATA, BEFORE_DB reuses the main database, and
	''' SINGLE_DB connects to SQL Server. For SINGLE_DB, SEND_DATA is split at its last backslash,
	''' so "SRV\INST\SALES" gives server SRV\INST and database SALES, and a value without a
	''' backslash leaves the server empty.
	''' </summary>
	Private Sub ConnectDB()
		Select Case _template.DB_OR_CSV
			Case SendTmpl.DBorCSVKind.DB
				dbUser = New Database(Database.DataTypeKind.ACCESS)
				dbUser.ConnectionString = dbUser.MakeConnectionString(_template.SEND_DATA)
				dbUser.Connect()
			Case SendTmpl.DBorCSVKind.BEFORE_DB
				dbUser = _db

			Case SendTmpl.DBorCSVKind.SINGLE_DB
				Dim server As String = String.Empty
				Dim dbName As String = String.Empty
				Dim pos As Integer = _template.SEND_DATA.LastIndexOf("\"c)
				If -1 < pos Then
					server = _template.SEND_DATA.Substring(0, pos)
					dbName = _template.SEND_DATA.Substring(pos + 1)
				Else
					dbName = _template.SEND_DATA
				End If
				dbUser = New Database(Database.DataTypeKind.SQLServer)
				dbUser.ConnectionString = dbUser.MakeConnectionString(server, dbName, _template.USER, _template.PASS)
				dbUser.Connect()

		End Select
	End Sub

	''' <summary>
	''' The shared main database stays connected for BEFORE_DB.
	''' </summary>
	Private Sub CloseDB()
		If _template.DB_OR_CSV <> SendTmpl.DBorCSVKind.BEFORE_DB Then
			dbUser.Disconnect()
		End If
	End Sub

	''' <summary>
	''' Opens SEND_DATA and selects the sheet whose name matches SEND_TABLE case-insensitively,
	''' throwing ApplicationException when no sheet matches.
	''' </summary>
	Friend Sub OpenXlsx()
		xlsx = New AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator()
		xlsx.OpenBook(_template.SEND_DATA, String.Empty)
		Dim hasSheet As Boolean = False
		For sheet As Integer = 0 To xlsx.SheetCount - 1
			If String.Compare(xlsx.SheetName2(sheet), _template.SEND_TABLE, True) = 0 Then
				xlsx.SheetNo = sheet ' 再代入もOK
				hasSheet = True
				Exit For
			End If
		Next
		If Not hasSheet Then
			Throw New ApplicationException("シート(" & _template.SEND_TABLE & ")が見つかりません。")
		End If
	End Sub

	''' <summary>
	''' The book is saved only when a sent field is configured, which keeps markers written by
	''' UpdateSentField.
	''' </summary>
	Friend Sub CloseXlsx()
		If String.IsNullOrEmpty(_template.SENT_FLD) Then
			xlsx.CloseBook(False)
		Else
			xlsx.CloseBook(True)
		End If
		xlsx.Dispose()
		xlsx = Nothing
	End Sub

	' 注文・帳票連携２
	Private Sub ReplaceOtherTableForChumon(ByRef body As String, ByRef dr As DataRow)
		If _template.DB_OR_CSV <> SendTmpl.DBorCSVKind.BEFORE_DB Then Return
		If String.Compare(_template.SEND_TABLE, "CHUMON", True) <> 0 Then Return

		Dim vartmp As String
		Dim itemStartPos As Integer = 0
		Dim itemEndPos As Integer = 0
		Dim wkFieldName As String = String.Empty
		Dim fieldValue As String = String.Empty
		Dim _formats() As String = Nothing
		Dim appendValue As String

		Dim soufuStartPos As Integer = 0
		Dim soufuEndPos As Integer = 0
		Dim soufuSrc As String = String.Empty
		Dim itemSrc As String = String.Empty
		Dim soufuTo As String = String.Empty
		Dim itemTo As String = String.Empty
		Dim reenableIf As String = String.Empty

		Dim soufuLoopExit As Boolean = False
		Dim itemLoopExit As Boolean = False


		Do While True
			soufuStartPos = body.IndexOf(START_TAG_SOUFU)
			' The end tag is searched before the start is checked; with no start tag the loop
			' exits on the next line anyway.
			soufuEndPos = body.IndexOf(END_TAG_SOUFU, soufuStartPos + 1)
			If soufuStartPos = -1 Then
				Exit Do
			End If
			If soufuEndPos = -1 Then
				Return
			End If

			soufuSrc = body.Substring(soufuStartPos + START_TAG_SOUFU.Length, soufuEndPos - soufuStartPos - START_TAG_SOUFU.Length)
			RemoveStartEndCrlf(soufuSrc)
			itemStartPos = soufuSrc.IndexOf(START_TAG_ITEM)
			itemEndPos = soufuSrc.IndexOf(END_TAG_ITEM, itemStartPos + 1)
			itemSrc = String.Empty
			If -1 < itemStartPos AndAlso -1 < itemEndPos Then
				itemSrc = soufuSrc.Substring(itemStartPos + START_TAG_ITEM.Length, itemEndPos - itemStartPos - START_TAG_ITEM.Length)
				If itemSrc.StartsWith(vbCrLf) Then
					itemSrc = itemSrc.Substring(vbCrLf.Length)
				End If
				RemoveStartEndCrlf(itemSrc)
				' The item body is cut out and replaced by an empty start/end tag pair, which acts
				' as the placeholder that the expanded items later replace.
				soufuSrc = soufuSrc.Substring(0, itemStartPos) & START_TAG_ITEM & END_TAG_ITEM & soufuSrc.Substring(itemEndPos + END_TAG_ITEM.Length)
			End If

			' The destination loop is likewise collapsed to an empty tag pair, so the next pass of
			' the Do loop finds the next destination loop.
			body = body.Substring(0, soufuStartPos) & START_TAG_SOUFU & END_TAG_SOUFU & body.Substring(soufuEndPos + END_TAG_SOUFU.Length)

			soufuTo = String.Empty
			reenableIf = String.Empty
			vartmp = String.Empty
			itemTo = String.Empty
			wkFieldName = String.Empty
			itemStartPos = 0
			itemEndPos = 0
			_formats = Nothing
			fieldValue = String.Empty
			soufuLoopExit = (-1 < soufuSrc.IndexOf(SOUFU_LOOP_EXIT_TAG))
			itemLoopExit = (-1 < itemSrc.IndexOf(ITEM_LOOP_EXIT_TAG))
			soufuSrc = soufuSrc.Replace(SOUFU_LOOP_EXIT_TAG, String.Empty)
			itemSrc = itemSrc.Replace(ITEM_LOOP_EXIT_TAG, String.Empty)
			''送付先LOOPを回す-------------------------------
			Using soufuData As DataTable = GetSoufuData(StringLib.EmptyToZeroI(dr.Item("ID").ToString))
				For Each soufuDr As DataRow In soufuData.Rows

					reenableIf = soufuSrc
					'差込フィールドを内容に置き換える
					CheckIfPhrase(reenableIf, soufuDr)

					''商品LOOPを回す---------------------------------------------------------------------------------
					itemTo = String.Empty
					If Not String.IsNullOrEmpty(itemSrc) Then
						Using itemData As DataTable = GetItemData(StringLib.EmptyToZeroI(soufuDr.Item("ID").ToString), StringLib.EmptyToZeroI(soufuDr.Item("SOUF_NO").ToString))
							For Each itemDr As DataRow In itemData.Rows

								vartmp = itemSrc
								'差込フィールドを内容に置き換える
								CheckIfPhrase(vartmp, itemDr)

								Do While True
									itemStartPos = vartmp.IndexOf(ITEM_SASIKOMI_TAG)
									itemEndPos = vartmp.IndexOf("@>", itemStartPos + 1)

									If itemStartPos = -1 OrElse itemEndPos = -1 Then
										Exit Do
									End If
									wkFieldName = vartmp.Substring(itemStartPos + ITEM_SASIKOMI_TAG.Length, itemEndPos - itemStartPos - ITEM_SASIKOMI_TAG.Length)
									_formats = wkFieldName.Split(BODY_FIELD_FORMAT_SEPARATOR.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
									wkFieldName = _formats(0)

									' A NULL column inserts an empty string.
									If Not itemDr.IsNull(wkFieldName) Then
										appendValue = FieldFormat(StringLib.NullToEmpty(itemDr.Item(wkFieldName).ToString), _formats)
									Else
										appendValue = String.Empty
									End If
									If itemStartPos = 0 Then
										vartmp = appendValue & vartmp.Substring(itemEndPos + "@>".Length)
									Else
										vartmp = vartmp.Substring(0, itemStartPos) & appendValue & vartmp.Substring(itemEndPos + "@>".Length)
									End If
								Loop
								itemTo &= vartmp
								If itemLoopExit Then Exit For
							Next
						End Using
					End If
					''商品LOOPを回す---------------------------------------------------------------------------------
					reenableIf = reenableIf.Replace(START_TAG_ITEM & END_TAG_ITEM, itemTo)
					CheckIfPhrase(reenableIf, soufuDr)
					Do While True
						soufuStartPos = reenableIf.IndexOf(SOUFU_SASIKOMI_TAG)
						soufuEndPos = reenableIf.IndexOf("@>", soufuStartPos + 1)

						If soufuStartPos = -1 OrElse soufuEndPos = -1 Then
							Exit Do
						End If
						wkFieldName = reenableIf.Substring(soufuStartPos + SOUFU_SASIKOMI_TAG.Length, soufuEndPos - soufuStartPos - SOUFU_SASIKOMI_TAG.Length)
						_formats = wkFieldName.Split(BODY_FIELD_FORMAT_SEPARATOR.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
						wkFieldName = _formats(0)

						If Not soufuDr.IsNull(wkFieldName) Then
							appendValue = FieldFormat(StringLib.NullToEmpty(soufuDr.Item(wkFieldName).ToString), _formats)
						Else
							appendValue = String.Empty
						End If
						If soufuStartPos = 0 Then
							reenableIf = appendValue & reenableIf.Substring(soufuEndPos + "@>".Length)
						Else
							reenableIf = reenableIf.Substring(0, soufuStartPos) & appendValue & reenableIf.Substring(soufuEndPos + "@>".Length)
						End If
					Loop

					soufuTo &= reenableIf
					If soufuLoopExit Then Exit For
				Next
			End Using
			' Replaces the placeholder with the text built for all destination rows.
			body = body.Replace(START_TAG_SOUFU & END_TAG_SOUFU, soufuTo)
		Loop
	End Sub

	''' <summary>
	''' Reads the order's destinations, ordered by SOUF_NO. The id is an Integer, so only a number
	''' is placed into the SQL, and tabs from the XML literal are turned into spaces.
	''' </summary>
	Private Function GetSoufuData(id As Integer) As DataTable
		Dim sql As String

		sql = <SQL><![CDATA[
			SELECT
				*
			FROM [CHUMON_Z]
			WHERE [ID] = ]]><%= id %><![CDATA[
			ORDER BY
				[SOUF_NO]
		 ]]></SQL>.Value

		sql = sql.Trim.Replace(vbTab, " ")

		Return dbUser.Read(sql)
	End Function

	''' <summary>
	''' Items are matched to a destination by ITEM_DESTNO equal to SOUF_NO and ordered by ITEM_NO.
	''' </summary>
	Private Function GetItemData(id As Integer, soufNo As Integer) As DataTable
		Dim sql As String

		sql = <SQL><![CDATA[
			SELECT
				*
			FROM [CHUMON_D]
			WHERE [ID] = ]]><%= id %><![CDATA[
			 AND [ITEM_DESTNO] = ]]><%= soufNo %><![CDATA[
			ORDER BY
				ITEM_NO
		 ]]></SQL>.Value

		sql = sql.Trim.Replace(vbTab, " ")

		Return dbUser.Read(sql)
	End Function

	''' <summary>
	''' For each further "&lt;?IF " found before the current end, the end moves to the next
	''' "&lt;?ENDIF?&gt;". For "&lt;?IF a?&gt;x&lt;?IF b?&gt;y&lt;?ENDIF?&gt;z&lt;?ENDIF?&gt;" the
	''' inner IF pushes the end from the first ENDIF to the second.
	''' </summary>
	Private Sub CheckNestIf(ByRef value As String, ifstart As Integer, ByRef ifend As Integer)
		Dim nestIf As Integer = 0
		Dim searchPos As Integer = ifstart + 1
		Dim endPos As Integer = ifend

		Do While True
			nestIf = value.IndexOf(BODY_FIELD_IF_TAG, searchPos)

			If nestIf = -1 OrElse endPos < nestIf Then
				Exit Do
			End If

			endPos = value.IndexOf(BODY_FIELD_IF_TAG_END, endPos + 1)
			searchPos = nestIf + 1
		Loop
		ifend = endPos
	End Sub

	''' <summary>
	''' Removes at most one CRLF at the start and one at the end, so extra blank lines inside the
	''' value are kept.
	''' </summary>
	Private Sub RemoveStartEndCrlf(ByRef value As String)
		If value.StartsWith(vbCrLf) Then
			value = value.Substring(vbCrLf.Length)
		End If
		If value.EndsWith(vbCrLf) Then
			value = value.Substring(0, value.Length - vbCrLf.Length)
		End If
	End Sub

#Region "For Testing"
	''' <summary>
	''' Opens the editor for the row's message file. After a save, the preview is reloaded and its
	''' To and Subject are copied back into the grid row.
	''' </summary>
	Private Sub Row_DoubleClick(sender As Object, e As Input.MouseEventArgs)
		Dim rowIdx As Integer = grdList.SelectedIndex
		If rowIdx < 0 Then Exit Sub

		Dim mse As New MailSendEdit(MakeSendboxFilename(rowIdx + 1))
		mse.Owner = Me
		mse.ShowDialog()
		If mse.IsSaved Then
			DisplayDetail(rowIdx + 1)
			data.Rows(rowIdx).Item("TO") = txtToName.Text
			data.Rows(rowIdx).Item("SUBJECT") = txtSubject.Text
		End If
	End Sub
#End Region

	''' <summary>
	''' Applies the shared window scaling once the window handle exists.
	''' </summary>
	Private Sub MailSend_SourceInitialized(sender As Object, e As EventArgs) Handles MyBase.SourceInitialized
		CommonClass.WindowScale(Me)
	End Sub

End Class
