' Imports customer records from a comma-delimited text file or an .xlsx workbook into the CUSTOMER
' table, all within one database transaction. The import button opens the transaction. ImportData
' then reads the chosen file into one field array per row, in ArrayIndex order. For each row,
' CheckImportValue validates the values and uses CheckCustomerData to decide whether the row
' matches a stored customer, asking the user how to treat duplicates; ImportUpdate then writes an
' UPDATE or an INSERT. The first failing row throws, so every row of that import is rolled back,
' while the user's duplicate answer is kept in warningFlg for later rows.
Imports System.Text
Imports Microsoft.Win32
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Common.StringLib
Imports System.Globalization
Imports System.Environment
Imports SF = System.Enum

Partial Public Class CustomerImport
#Region " 定数 "
	''' <summary>
	''' Only an .xlsx extension selects ftExcel; every other extension, including .csv and .txt, is
	''' parsed as comma-delimited text.
	''' </summary>
	Private Enum FileType As Integer
		ftText = 0
		ftExcel
	End Enum
	''' <summary>
	''' Column positions of one import record, in the order that text fields and Excel columns 0 to
	''' 21 must follow; PERMDMDATE is 21, so a valid record has 22 fields, which the ReDim in the
	''' Excel branch and the field-count check in CheckImportValue rely on.
	''' </summary>
	Private Enum ArrayIndex As Integer
		CUST_NO = 0
		CUST_CD
		KBN
		COMPANY
		DIVISION
		SIMEI
		YUBIN
		JUSYO
		TEL
		TEL2
		TEL3
		FAX
		EMAIL
		EMAIL2
		EMAIL3
		DMKBN1
		DMKBN2
		DMKBN3
		DMKBN4
		DMKBN5
		PERMDM
		PERMDMDATE
	End Enum
	''' <summary>
	''' Outcome of checking one row: icrErr aborts the whole import, icrNoUpdate skips the row, and
	''' icrNoErr lets ImportUpdate write it.
	''' </summary>
	Private Enum ImportCheckReturn As Integer
		icrErr = 0
		icrNoErr
		icrNoUpdate
	End Enum
	''' <summary>
	''' CheckCustomerData returns ccrExist for a matched customer and ccrCusNoExist otherwise.
	''' </summary>
	Private Enum CusCheckReturn As Integer
		ccrNoExist = 0
		ccrCusNoExist
		ccrExist
	End Enum
#End Region
#Region " メンバー変数 "
	''' <summary>
	''' The caller's connection; the import switches its Transaction on and off and rolls it back on
	''' failure.
	''' </summary>
	Private _db As Database = Nothing
	''' <summary>
	''' Supplies both the encoding used to read text files and the LenB values that the column
	''' limits are compared against.
	''' </summary>
	Private sjisEnc As New ShiftJis
	''' <summary>
	''' Last answer from the duplicate dialog; it is reset to None on each import click and read for
	''' every later duplicate row, so a plain Update or NoUpdate choice applies to the rest of that
	''' import without asking again.
	''' </summary>
	Private warningFlg As CustomerImportMessage.ResultKind = CustomerImportMessage.ResultKind.None
#End Region
#Region " プロパティー "
#End Region
#Region " コンストラクタ "
	''' <summary>
	''' Keeps the caller's Database so the import runs on its connection and transaction.
	''' </summary>
	Public Sub New(ByRef db As Database)
		Me.InitializeComponent()

		_db = db
	End Sub
#End Region
#Region " メソッド "
#Region " メインフォーム動作 "
    Private Sub CustomerImport_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        InitialScreen()
    End Sub
#End Region
#Region " 閉じるボタン "
	Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
		Me.Close()
	End Sub
#End Region
#Region " 画面初期化 "
	Private Sub InitialScreen()
		' A missing setting or any non-zero value selects the header option; only a stored zero
		' selects the no-header option, and the same key is written back after a successful
		' import.
		Dim RegNoSelect As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "CustExportH")
		If String.IsNullOrEmpty(RegNoSelect) OrElse EmptyToZeroI(RegNoSelect) <> 0 Then
			optHeaderExist.IsChecked = True
			Keyboard.Focus(optHeaderExist)
		Else
			optHeaderNone.IsChecked = True
			Keyboard.Focus(optHeaderNone)
		End If
		lblCounter.Content = String.Empty
	End Sub
#End Region
#Region " 取込ボタン "
	Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnImport.Click
		Dim currentCursor As Cursor = Me.Cursor
		Me.Cursor = Cursors.Wait
		Try

			Me.Cursor = Cursors.Wait
			' Every write of the import happens between setting Transaction True here and False
			' below, so the lock taken in GetLastCustNo lasts until the end of the import.
			_db.Transaction = True

			warningFlg = CustomerImportMessage.ResultKind.None

			ImportData()

			' The header choice is saved only when ImportData finished without throwing.
			If optHeaderExist.IsChecked = True Then
				CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, "1", "CustExportH")
			Else
				CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, "0", "CustExportH")
			End If

			_db.Transaction = False

			lblCounter.Content = String.Empty
			MessageBoxEx.Show(Me, "取込完了しました。", Title, MessageBoxButton.OK, MessageBoxImage.Asterisk)

		Catch exp As ApplicationException
			' ApplicationException marks a cancelled file choice or a row already reported to the
			' user, so it rolls back without showing a second message.
			_db.RollBack()
		Catch exp As Exception
			' Any other failure also discards every row written so far and shows the exception
			' text.
			_db.RollBack()
			MessageBoxEx.Show(Me, exp.Message, Title, MessageBoxButton.OK, MessageBoxImage.Hand)
		Finally
			lblCounter.Content = String.Empty
			Me.Cursor = currentCursor
		End Try
	End Sub
#End Region
	''' <summary>
	''' Reads the chosen file row by row and writes each row before reading the next, so earlier
	''' rows are already in the open transaction when a later one fails, and the caller's rollback
	''' undoes them. A cancelled dialog gives an empty name, which throws ApplicationException.
	''' </summary>
	Private Sub ImportData()
		Dim fields() As String
		Dim fname As String = Me.GetImportFileName
		If String.IsNullOrWhiteSpace(fname) Then
			Throw New ApplicationException
		End If
		Dim ftp As FileType = FileType.ftText
		' True while a header row is still to be skipped; it is cleared once that row has been
		' passed over.
		Dim additionalFlg As Boolean = If(optHeaderExist.IsChecked = True, True, False)
		Dim isExist As Boolean = False
		' The extension match ignores case, so .XLSX also selects the Excel reader.
		If fname.EndsWith(".xlsx", True, CultureInfo.CurrentCulture) Then
			ftp = FileType.ftExcel
		End If
		Dim strXml As XElement = <SQL><![CDATA[
SELECT
	*
FROM [CUSTOMER]
							]]></SQL>
		Dim sql As String = strXml.Value.Trim
		Using dt As DataTable = _db.Read(sql)
			Select Case ftp
				Case FileType.ftText
					' Fields are comma separated, may be wrapped in double quotes, and keep their
					' surrounding spaces.
					Using myReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(fname, sjisEnc.Encoding)
						myReader.TextFieldType = FileIO.FieldType.Delimited
						myReader.Delimiters = New String() {","}
						myReader.HasFieldsEnclosedInQuotes = True
						myReader.TrimWhiteSpace = False
						While Not myReader.EndOfData
							Dim lineNo As Long = myReader.LineNumber
							fields = myReader.ReadFields
							' LineNumber already points at the next line, so minus one gives the
							' record just read. After the last record it is -1, and the number taken
							' before reading is kept.
							If myReader.LineNumber <> -1 Then
								lineNo = myReader.LineNumber - 1
							End If
							' Exactly one record, the first, is skipped when a header is expected.
							If additionalFlg = True Then
								additionalFlg = False
								Continue While
							End If
							' The name is shown only when the record is long enough to have one;
							' short records are rejected next by CheckImportValue.
							lblCounter.Content = String.Format("{0}行目({1})取り込み中・・・", lineNo, If(fields.Length > ArrayIndex.SIMEI, fields(ArrayIndex.SIMEI), String.Empty))
							' Called for each row right after the progress label changes, inside a
							' long synchronous loop.
							Common.DoEvents()
							isExist = False
							Select Case CheckImportValue(fields, lineNo, isExist)
								Case ImportCheckReturn.icrErr
									Throw New ApplicationException
								Case ImportCheckReturn.icrNoUpdate
									Continue While
							End Select
							' Reached only for icrNoErr; isExist chooses UPDATE over INSERT.
							ImportUpdate(fields, isExist)
						End While
						myReader.Close()
					End Using
				Case FileType.ftExcel
					Using excl As New AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator
						excl.ReadBook(fname)
						excl.SheetNo = 0
						Dim S1 As Integer = 0
						Dim MaxX As Integer = 0
						Dim MaxY As Integer = 0
						' The point's Y is used as the last row index, which the loop below reads
						' inclusively.
						Dim Point As System.Drawing.Point = excl.GetMaxData(AdvanceSoftware.ExcelCreator.MaxEndPoint.分かる範囲)
						MaxX = Point.X
						MaxY = Point.Y
						' Rows are zero-based, so skipping the header means starting at row 1.
						If additionalFlg = True Then
							S1 = S1 + 1
						End If
						For i As Integer = S1 To MaxY
							' ReDim fields(21) creates 22 elements, one per ArrayIndex member, so
							' Excel rows always pass the field-count check.
							ReDim fields(21)
							For n As Integer = 0 To fields.Length - 1
								fields(n) = excl.Pos(n, i).Str
							Next
							' A row without a name counts as blank and is skipped without an
							' error.
							If String.IsNullOrEmpty(fields(ArrayIndex.SIMEI)) Then
								Continue For
							End If
							' A date cell can come back as text that is not a date; its raw value
							' is then read as an OLE Automation date number and reformatted as
							' yyyy/MM/dd, and a value that cannot be converted is cleared, which
							' fails validation only when DM permission is set.
							If Not String.IsNullOrEmpty(fields(ARRAYINDEX.PERMDMDATE)) AndAlso Not IsDate(fields(ArrayIndex.PERMDMDATE)) Then
								Try
									fields(ARRAYINDEX.PERMDMDATE) = DateTime.FromOADate(Convert.ToDouble(excl.Pos(ARRAYINDEX.PERMDMDATE, i).Value)).ToString("yyyy/MM/dd")
								Catch
									fields(ARRAYINDEX.PERMDMDATE) = String.Empty
								End Try
							End If

							' i is zero-based, so i + 1 is the sheet row number; with a header,
							' the first data row i = 1 is reported as row 2.
							lblCounter.Content = String.Format("{0}行目({1})取り込み中・・・", i + 1, fields(ArrayIndex.SIMEI))
							Common.DoEvents()
							isExist = False
							Select Case CheckImportValue(fields, i + 1, isExist)
								Case ImportCheckReturn.icrErr
									Throw New ApplicationException
								Case ImportCheckReturn.icrNoUpdate
									Continue For
							End Select
							ImportUpdate(fields, isExist)
						Next
						excl.CloseBook(True)
					End Using
			End Select
		End Using

	End Sub
#Region " ファイル取込 "
	''' <summary>
	''' Returns the chosen path, or an empty string when the user cancels or when the dialog throws,
	''' in which case the error is shown first.
	''' </summary>
	Private Function GetImportFileName() As String
		Try
			Dim ofd As New OpenFileDialog
			ofd.InitialDirectory = GetFolderPath(SpecialFolder.DesktopDirectory)
			ofd.FileName = String.Empty
			' FilterIndex is one-based, so 3 preselects the CSV entry of the filter below.
			ofd.FilterIndex = 3
			ofd.Filter = "ﾃｷｽﾄﾌｧｲﾙ (*.txt) |*.txt|MS Excelﾌｧｲﾙ (*.xlsx) |*.xlsx|CSVﾌｧｲﾙ (*.csv) |*.csv|全てのﾌｧｲﾙ (*.*) |*.*"
			ofd.CheckFileExists = True
			ofd.Multiselect = False
			ofd.ReadOnlyChecked = False
			ofd.RestoreDirectory = True
			ofd.ShowReadOnly = False
			ofd.ValidateNames = True
			ofd.Title = "顧客情報取込"
			If ofd.ShowDialog(Me) = True Then
				Return ofd.FileName
			End If
		Catch exp As Exception
			MessageBoxEx.Show(Me, exp.Message, Title, MessageBoxButton.OK, MessageBoxImage.Hand)
		End Try
		Return String.Empty
	End Function
	''' <summary>
	''' Checks run in a fixed order, and the first failure shows its message and returns icrErr. The
	''' duplicate lookup comes first, so a skipped duplicate returns before any value check. fields
	''' is changed in place (CUST_NO is replaced by the stored number and PERMDMDATE may be
	''' cleared), and ImportUpdate relies on those changes.
	''' </summary>
	Private Function CheckImportValue(ByRef fields() As String, ByVal lineNo As Long, ByRef isExist As Boolean) As ImportCheckReturn
		' Fewer than 22 fields is an error, because the checks below index up to PERMDMDATE.
		If fields.Length <= ArrayIndex.PERMDMDATE Then
			MessageBoxEx.Show(Me, String.Format("{0}行目の項目数が合いません。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If

		'  既に存在する？
		isExist = False
		Dim cusCheck As CusCheckReturn = CheckCustomerData(fields)
		Select Case cusCheck
			Case CusCheckReturn.ccrExist
				isExist = True
				' None and the two EveryTimeDisplay values open the dialog; a stored NoUpdate
				' skips the row silently; a stored Update matches no case and goes on to
				' validation with isExist True, so the row is updated without asking.
				Select Case warningFlg
					Case CustomerImportMessage.ResultKind.None, _
						CustomerImportMessage.ResultKind.NoUpdateEveryTimeDisplay, _
						CustomerImportMessage.ResultKind.UpdateEveryTimeDisplay
						Dim sb As New StringBuilder
						sb.AppendFormat("管理番号：{0}{1}", fields(ArrayIndex.CUST_NO), vbNewLine)
						sb.AppendFormat("氏名：{0}{1}", fields(ArrayIndex.SIMEI), vbNewLine)
						sb.AppendFormat("電話番号：{0}{1}", fields(ArrayIndex.TEL), vbNewLine)
						sb.Append("が既に登録されています")
						Dim cmsg As New CustomerImportMessage(_db)
						cmsg.Message = sb.ToString
						' The dialog is seeded with the previous answer, and its Result becomes
						' the new one.
						cmsg.Result = warningFlg
						cmsg.Owner = Me
						cmsg.ShowDialog()
						warningFlg = cmsg.Result
						Select Case warningFlg
							Case CustomerImportMessage.ResultKind.NoUpdate, _
								CustomerImportMessage.ResultKind.NoUpdateEveryTimeDisplay
								Return ImportCheckReturn.icrNoUpdate
							Case CustomerImportMessage.ResultKind.Update, _
								CustomerImportMessage.ResultKind.UpdateEveryTimeDisplay
							' Any other result, such as None, stops the import at this duplicate.
							Case Else
								MessageBoxEx.Show(Me, String.Format("{0}行目：既に登録されています", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
								Return ImportCheckReturn.icrErr
						End Select
					Case CustomerImportMessage.ResultKind.NoUpdate
						Return ImportCheckReturn.icrNoUpdate
				End Select
		End Select

		' Each limit is compared with sjisEnc.LenB of the value rather than its character count;
		' the customer code allows 20.
		Dim keyLen As Integer = 20
		If keyLen < sjisEnc.LenB(fields(ArrayIndex.CUST_CD)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：顧客番号は半角で20文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If

		' An empty customer class is rejected explicitly before its value is checked for 0 to 2.
		If String.IsNullOrEmpty(fields(ArrayIndex.KBN)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：顧客区分が設定されていません。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If
		Select Case EmptyToZeroI(fields(ArrayIndex.KBN))
			Case 0, 1, 2
			Case Else
				MessageBoxEx.Show(Me, String.Format("{0}行目：顧客区分は０～２の整数値を指定して下さい。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Return ImportCheckReturn.icrErr
		End Select

		Dim otherLen As Integer = 255
		If otherLen < sjisEnc.LenB(fields(ArrayIndex.COMPANY)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：会社名は半角で255文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If
		If otherLen < sjisEnc.LenB(fields(ArrayIndex.DIVISION)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：顧客所属は半角で255文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If

		Dim nameLen As Integer = 50
		If nameLen < sjisEnc.LenB(fields(ArrayIndex.SIMEI)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：顧客名は半角で50文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If

		Dim yubinLen As Integer = 8
		If yubinLen < sjisEnc.LenB(fields(ArrayIndex.YUBIN)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：郵便番号が誤っています。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If
		Dim jusyoLen As Integer = 255
		If jusyoLen < sjisEnc.LenB(fields(ArrayIndex.JUSYO)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：住所は半角で255文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If
		Dim telLen As Integer = 14
		If telLen < sjisEnc.LenB(fields(ArrayIndex.TEL)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：電話番号は半角で14文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If
		If telLen < sjisEnc.LenB(fields(ArrayIndex.TEL2)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：電話番号は半角で14文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If
		If telLen < sjisEnc.LenB(fields(ArrayIndex.TEL3)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：電話番号は半角で14文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If
		Dim faxLen As Integer = 14
		If faxLen < sjisEnc.LenB(fields(ArrayIndex.FAX)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：FAX番号は半角で14文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If

		Dim emailLen As Integer = 255
		If emailLen < sjisEnc.LenB(fields(ArrayIndex.EMAIL)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：メールアドレスは255文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If
		If emailLen < sjisEnc.LenB(fields(ArrayIndex.EMAIL2)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：メールアドレスは255文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If
		If emailLen < sjisEnc.LenB(fields(ArrayIndex.EMAIL3)) Then
			MessageBoxEx.Show(Me, String.Format("{0}行目：メールアドレスは255文字までです。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return ImportCheckReturn.icrErr
		End If

		' Each DM flag and the permission flag must come out of EmptyToZeroI as 0 or 1.
		Select Case EmptyToZeroI(fields(ArrayIndex.DMKBN1))
			Case 0, 1
			Case Else
				MessageBoxEx.Show(Me, String.Format("{0}行目：DM区分1は０または１を指定して下さい。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Return ImportCheckReturn.icrErr
		End Select
		Select Case EmptyToZeroI(fields(ArrayIndex.DMKBN2))
			Case 0, 1
			Case Else
				MessageBoxEx.Show(Me, String.Format("{0}行目：DM区分2は０または１を指定して下さい。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Return ImportCheckReturn.icrErr
		End Select
		Select Case EmptyToZeroI(fields(ArrayIndex.DMKBN3))
			Case 0, 1
			Case Else
				MessageBoxEx.Show(Me, String.Format("{0}行目：DM区分3は０または１を指定して下さい。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Return ImportCheckReturn.icrErr
		End Select
		Select Case EmptyToZeroI(fields(ArrayIndex.DMKBN4))
			Case 0, 1
			Case Else
				MessageBoxEx.Show(Me, String.Format("{0}行目：DM区分4は０または１を指定して下さい。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Return ImportCheckReturn.icrErr
		End Select
		Select Case EmptyToZeroI(fields(ArrayIndex.DMKBN5))
			Case 0, 1
			Case Else
				MessageBoxEx.Show(Me, String.Format("{0}行目：DM区分5は０または１を指定して下さい。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Return ImportCheckReturn.icrErr
		End Select
		Select Case EmptyToZeroI(fields(ArrayIndex.PERMDM))
			Case 0, 1
			Case Else
				MessageBoxEx.Show(Me, String.Format("{0}行目：DM送信許可は０または１を指定して下さい。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Return ImportCheckReturn.icrErr
		End Select
		' The text itself is compared with "0", so any other text, for example "1", requires a
		' parseable permission date; with exactly "0" the date is cleared, so it is stored as
		' null.
		If String.Compare(fields(ArrayIndex.PERMDM), "0") <> 0 Then
			If Not IsDate(fields(ArrayIndex.PERMDMDATE)) Then
				MessageBoxEx.Show(Me, String.Format("{0}行目：DM送信許可日には日付を入力して下さい。", lineNo), Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Return ImportCheckReturn.icrErr
			End If
		Else
			fields(ArrayIndex.PERMDMDATE) = String.Empty
		End If

		Return ImportCheckReturn.icrNoErr
	End Function
	Private Function CheckCustomerData(ByRef fields() As String) As CusCheckReturn
		Dim strXml As XElement
		Dim sql As String
		'  顧客Noで存在をチェック
		If Not String.IsNullOrEmpty(fields(ArrayIndex.CUST_NO)) Then
			strXml = <SQL><![CDATA[
SELECT
	[顧客NO]
	,[顧客名]
	,[住所]
FROM [CUSTOMER]
WHERE [顧客NO] = ]]><%= EmptyToZeroI(PicupNum(fields(ArrayIndex.cust_no))) %>
					 </SQL>
			sql = strXml.Value.Trim
			Using dt As DataTable = _db.Read(sql)
				' Only the first returned row is compared; if its name differs, the phone lookup
				' still runs.
				If 0 < dt.Rows.Count Then
					Dim dr As DataRow = dt.Rows(0)
					If String.Compare(fields(ArrayIndex.SIMEI).Replace(" ", String.Empty).Replace("　", String.Empty), NullToEmpty(dr("顧客名").ToString).Replace(" ", String.Empty).Replace("　", String.Empty)) = 0 Then
						fields(ARRAYINDEX.CUST_NO) = NullToEmpty(dr("顧客NO").ToString)
						Return CusCheckReturn.ccrExist
					End If
				End If
			End Using
		End If
		'  電話番号で存在をチェック
		If Not String.IsNullOrEmpty(fields(ARRAYINDEX.TEL)) Then
			' The phone is reduced with PicupNum in the same way ImportUpdate fills 検索用TEL番号, so
			' the two must stay in step for this lookup to find earlier imports.
			strXml = <SQL><![CDATA[
SELECT
	[顧客NO]
	,[顧客名]
	,[住所]
FROM [CUSTOMER]
WHERE [検索用TEL番号] = ']]><%= _db.Escape(PicupNum(fields(ARRAYINDEX.TEL))) %><![CDATA['
								]]></SQL>
			sql = strXml.Value.Trim
			Using dt As DataTable = _db.Read(sql)
				' Several customers may share a phone number; the first one whose name matches
				' wins.
				For Each dr As DataRow In dt.Rows
					If String.Compare(fields(ArrayIndex.SIMEI).Replace(" ", String.Empty).Replace("　", String.Empty), NullToEmpty(dr("顧客名").ToString).Replace(" ", String.Empty).Replace("　", String.Empty)) = 0 Then
						fields(ARRAYINDEX.CUST_NO) = NullToEmpty(dr("顧客NO").ToString)
						Return CusCheckReturn.ccrExist
					End If
				Next
			End Using
		End If

		Return CusCheckReturn.ccrCusNoExist
	End Function
	''' <summary>
	''' Writes one validated row inside the caller's transaction, either as an UPDATE keyed by the
	''' customer number that CheckCustomerData stored in fields or as an INSERT with a new number.
	''' </summary>
	Private Sub ImportUpdate(ByRef fields() As String, ByVal isExist As Boolean)
		Dim sb As New StringBuilder
		For i As Integer = 0 To fields.Length - 1
			' A value with no CRLF has each lone LF turned into CRLF, so a<LF>b becomes
			' a<CR><LF>b; a value that already holds a CRLF is left as it is.
			If fields(i).IndexOf(ControlChars.CrLf) = -1 Then
				fields(i) = fields(i).Replace(ControlChars.Lf, ControlChars.CrLf)
			End If
		Next
		If isExist = True Then
			sb.Append("UPDATE [CUSTOMER] SET")
			sb.AppendFormat(" [顧客番号] = '{0}'", _db.Escape(fields(ARRAYINDEX.CUST_CD)))
			sb.AppendFormat(",[顧客区分] = {0}", EmptyToZeroI(fields(ARRAYINDEX.KBN)))
			sb.AppendFormat(",[顧客会社名] = '{0}'", _db.Escape(fields(ARRAYINDEX.COMPANY)))
			sb.AppendFormat(",[顧客所属] = '{0}'", _db.Escape(fields(ARRAYINDEX.DIVISION)))
			sb.AppendFormat(",[顧客名] = '{0}'", _db.Escape(fields(ARRAYINDEX.SIMEI)))
			sb.AppendFormat(",[郵便番号] = '{0}'", _db.Escape(fields(ARRAYINDEX.YUBIN)))
			sb.AppendFormat(",[住所] = '{0}'", _db.Escape(fields(ARRAYINDEX.JUSYO)))
			sb.AppendFormat(",[TEL番号] = '{0}'", _db.Escape(fields(ARRAYINDEX.TEL)))
			' The search phone column is derived from the main phone, matching the lookup in
			' CheckCustomerData.
			sb.AppendFormat(",[検索用TEL番号] = '{0}'", _db.Escape(PicupNum(fields(ARRAYINDEX.TEL))))
			sb.AppendFormat(",[TEL番号2] = '{0}'", _db.Escape(fields(ARRAYINDEX.TEL2)))
			sb.AppendFormat(",[TEL番号3] = '{0}'", _db.Escape(fields(ARRAYINDEX.TEL3)))
			sb.AppendFormat(",[FAX番号] = '{0}'", _db.Escape(fields(ARRAYINDEX.FAX)))
			sb.AppendFormat(",[EMail] = '{0}'", _db.Escape(fields(ARRAYINDEX.EMAIL)))
			sb.AppendFormat(",[EMAIL2] = '{0}'", _db.Escape(fields(ARRAYINDEX.EMAIL2)))
			sb.AppendFormat(",[EMAIL3] = '{0}'", _db.Escape(fields(ARRAYINDEX.EMAIL3)))
			sb.AppendFormat(",[DM区分1] = {0}", EmptyToZeroI(fields(ARRAYINDEX.DMKBN1)))
			sb.AppendFormat(",[DM区分2] = {0}", EmptyToZeroI(fields(ARRAYINDEX.DMKBN2)))
			sb.AppendFormat(",[DM区分3] = {0}", EmptyToZeroI(fields(ARRAYINDEX.DMKBN3)))
			sb.AppendFormat(",[DM区分4] = {0}", EmptyToZeroI(fields(ARRAYINDEX.DMKBN4)))
			sb.AppendFormat(",[DM区分5] = {0}", EmptyToZeroI(fields(ARRAYINDEX.DMKBN5)))
			sb.AppendFormat(",[DM送信許可] = {0}", EmptyToZeroI(fields(ARRAYINDEX.PERMDM)))
			' CheckImportValue has either confirmed PERMDMDATE with IsDate or cleared it, so CDate
			' receives either a date or nothing.
			If Not String.IsNullOrEmpty(fields(ARRAYINDEX.PERMDMDATE)) Then
				sb.AppendFormat(",[DM送信許可日] = '{0}'", CDate(fields(ARRAYINDEX.PERMDMDATE)).ToString("yyyy/MM/dd"))
			Else
				sb.Append(",[DM送信許可日] = null")
			End If
			'  DM送信許可更新日の更新をする？
			If UpdatePermDMUpdDate(fields) = True Then
				sb.AppendFormat(",[DM送信許可更新日] = '{0}'", Date.Now.ToString("yyyy/MM/dd"))
			End If
			' CUST_NO here is the stored number copied in by CheckCustomerData, not necessarily
			' the value from the file.
			sb.AppendFormat(" WHERE [顧客NO] = {0}", EmptyToZeroI(fields(ARRAYINDEX.CUST_NO)))
		Else
			' The column list and the values below must keep the same order, including EMAIL2 and
			' EMAIL3 before EMail.
			sb.Append("INSERT INTO [CUSTOMER](")
			sb.Append("[顧客NO],[顧客番号],[顧客区分],")
			sb.Append("[顧客会社名],[顧客所属],[顧客名],")
			sb.Append("[郵便番号],[住所],[TEL番号],[検索用TEL番号],")
			sb.Append("[TEL番号2],[TEL番号3],[FAX番号],")
			sb.Append("[EMAIL2],[EMAIL3],")
			sb.Append("[EMail],[DM区分1],[DM区分2],")
			sb.Append("[DM区分3],[DM区分4],[DM区分5]")
			sb.Append(",[DM送信許可],[DM送信許可日],[DM送信許可更新日]")
			sb.Append(")VALUES(")
			' The file's CUST_NO is ignored; the new number is the current maximum plus one, so
			' 120 gives 121, and because earlier inserts are in the same transaction each row gets
			' the next number.
			sb.AppendFormat("{0}", GetLastCustNo() + 1)
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.CUST_CD)))
			sb.AppendFormat(",{0}", EmptyToZeroI(fields(ARRAYINDEX.KBN)))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.COMPANY)))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.DIVISION)))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.SIMEI)))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.YUBIN)))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.JUSYO)))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.TEL)))
			sb.AppendFormat(",'{0}'", _db.Escape(PicupNum(fields(ARRAYINDEX.TEL))))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.TEL2)))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.TEL3)))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.FAX)))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.EMAIL2)))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.EMAIL3)))
			sb.AppendFormat(",'{0}'", _db.Escape(fields(ARRAYINDEX.EMAIL)))
			sb.AppendFormat(",{0}", EmptyToZeroI(fields(ARRAYINDEX.DMKBN1)))
			sb.AppendFormat(",{0}", EmptyToZeroI(fields(ARRAYINDEX.DMKBN2)))
			sb.AppendFormat(",{0}", EmptyToZeroI(fields(ARRAYINDEX.DMKBN3)))
			sb.AppendFormat(",{0}", EmptyToZeroI(fields(ARRAYINDEX.DMKBN4)))
			sb.AppendFormat(",{0}", EmptyToZeroI(fields(ARRAYINDEX.DMKBN5)))
			sb.AppendFormat(",{0}", EmptyToZeroI(fields(ARRAYINDEX.PERMDM)))
			If Not String.IsNullOrEmpty(fields(ARRAYINDEX.PERMDMDATE)) Then
				sb.AppendFormat(",'{0}'", CDate(fields(ARRAYINDEX.PERMDMDATE)).ToString("yyyy/MM/dd"))
			Else
				sb.Append(",null")
			End If
			' A new customer always gets today as its permission update date.
			sb.AppendFormat(",'{0}'", Date.Now.ToString("yyyy/MM/dd"))
			sb.Append(")")
		End If
		_db.Execute(sb.ToString)
	End Sub
	''' <summary>
	''' Decides whether an update should stamp today into DM送信許可更新日. It returns True when the stored
	''' permission flag differs from the file, when no update date is stored yet, or when both
	''' permission dates exist and differ; for example, stored 0 and file 1 gives True. When no
	''' stored row is found, it returns False.
	''' </summary>
	Private Function UpdatePermDMUpdDate(ByRef fields() As String) As Boolean
		Dim strXml As XElement
		Dim sql As String
		strXml = <SQL><![CDATA[
SELECT
	[DM送信許可]
	,[DM送信許可日]
	,[DM送信許可更新日] 
FROM [CUSTOMER]
WHERE [顧客NO] = ]]><%= EmptyToZeroI(fields(ARRAYINDEX.CUST_NO)) %>
				 </SQL>
		sql = strXml.Value.Trim
		Using dt As DataTable = _db.Read(sql)
			If 0 < dt.Rows.Count Then
				Dim dr As DataRow = dt.Rows(0)
				'  'DM送信許可に変更があるか？
				If EmptyToZeroI(dr("DM送信許可").ToString) <> EmptyToZeroI(fields(ARRAYINDEX.PERMDM)) Then
					Return True
				End If
				'  DM送信許可更新日が入ったいるか？
				If dr.IsNull("DM送信許可更新日") = True Then
					Return True
				End If
				'  DM送信許可日に変更があるか？
				If dr.IsNull("DM送信許可日") = False AndAlso _
				Not String.IsNullOrEmpty(fields(ARRAYINDEX.PERMDMDATE)) AndAlso _
				Not Date.Compare(CDate(dr("DM送信許可日")), CDate(fields(ARRAYINDEX.PERMDMDATE))) = 0 Then
					Return True
				End If
			End If
		End Using

		Return False
	End Function
	''' <summary>
	''' Returns the highest customer number, read with SQL Server's UPDLOCK hint so the lock is held
	''' until the import's transaction ends, and another session reading with the same hint waits
	''' instead of taking the same next number. Tabs from the literal are turned into spaces.
	''' </summary>
	Public Function GetLastCustNo() As Integer
		Dim strXml As XElement
		Dim sql As String
		Dim value As Integer = 0
		strXml = <SQL><![CDATA[
			SELECT
				MAX(顧客NO)
			FROM [CUSTOMER] WITH (UPDLOCK)
		 ]]></SQL>
		sql = strXml.Value.Trim.Replace(ControlChars.Tab, " ")
		Using dt As DataTable = _db.Read(sql)
			If 0 < dt.Rows.Count Then
				' The single cell is read through its text, so a null MAX from an empty table
				' reaches EmptyToZeroI as empty text.
				value = EmptyToZeroI(dt.Rows(0)(0).ToString)
			End If
		End Using
		Return value
	End Function
#End Region
#Region " ソース初期化 "
    ''' <summary>
    ''' Runs once the window's native handle has been created, before the window is first shown.
    ''' </summary>
    Private Sub CustomerImport_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
#End Region
#End Region

End Class
