' Lets the user filter customers by phone number, customer category and postal-code range, then
' writes the matching CUSTOMER rows either as a Shift-JIS CSV file or as a contact XML file
' through ContactXml. The phone, category and postal controls tick their own check boxes as the
' user edits them, and MakeSQL turns whichever boxes are ticked into one WHERE clause. So the
' filter used at export time is what the check boxes say. The export button picks CSV or XML from
' the format radio buttons. Both paths ask for a file, read rows through MakeSQL and throw
' ApplicationException to stop quietly, which btnExport_Click swallows while it shows any other
' exception. The XML type is read from a stored setting on load and written back on each XML
' export, so the last-used type comes back the next time.
Imports System.Text
Imports System.IO
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common
Public Class CustomerContactExport
    ''' <summary>
    ''' Setting name that holds the chosen XML type: OutputXML writes "0" for optTypeFudeou and "1"
    ''' for optTypeFudemame, and InitialScreen reads it back.
    ''' </summary>
    Private Const REG_KEY_XMLMODE As String = "XMLMode"
    ''' <summary>
    ''' OutputXML uses this DTD name, and the copy of it in the startup folder, when optTypeFudeou
    ''' is selected, together with version "1.1a".
    ''' </summary>
    Private Const MODE_FUDEOU14_DTD_FILENAME As String = "ContactXML_01_01a_20030312.dtd"
    Private Const MODE_FUDEMAME14_DTD_FILENAME As String = "ContactXML_01_01_20020920.dtd"

	''' <summary>
	''' Database handle shared by the phone lookup and both exports; it comes from the caller and is
	''' only read from here.
	''' </summary>
	Private _db As Tortevex.Tsuhan.Data.Database = Nothing

	Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)
		InitializeComponent()
		Me._db = db
	End Sub

	Private Sub CustomerContactExport_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
		InitialScreen()
	End Sub

	''' <summary>
	''' Resets every filter to empty and unticked, selects CSV, then restores the XML type from the
	''' stored setting.
	''' </summary>
	Private Sub InitialScreen()
		Me.optFormatCSV.IsChecked = True
		Me.chkTel.IsChecked = False
		Me.txtTel.Clear()
		Me.lblCustomerName.Content = String.Empty
		Me.chkKbn.IsChecked = False
		Me.cboKbn.SelectedIndex = -1
		Me.chkYubin.IsChecked = False
		Me.txtFromYubin.Clear()
		Me.txtToYubin.Clear()
        ' optTypeFudeou is checked first, so the stored value only needs to override it for type
        ' 1; Case 0 and Case Else leave it as it is.
        Me.optTypeFudeou.IsChecked = True
        Dim XMLModeVal As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, REG_KEY_XMLMODE)
        Select Case StringLib.EmptyToZeroI(XMLModeVal)
            Case 0
            Case 1      ' 筆まめ1.4
                Me.optTypeFudemame.IsChecked = True
			Case Else
		End Select
	End Sub

    ''' <summary>
    ''' grpType only matters for XML, so it is hidden for CSV and shown for XML; the two buttons are
    ''' told apart by their Name.
    ''' </summary>
    Private Sub optFormatChecked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles _
optFormatCSV.Checked, optFormatXML.Checked
        Dim myButton As RadioButton = CType(sender, RadioButton)
        If String.Compare(myButton.Name, Me.optFormatCSV.Name) = 0 Then
            Me.grpType.Visibility = System.Windows.Visibility.Hidden
        ElseIf String.Compare(myButton.Name, Me.optFormatXML.Name) = 0 Then
            Me.grpType.Visibility = System.Windows.Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Runs the chosen export under a wait cursor. ApplicationException is the stop signal the
    ''' exports throw when the save dialog is cancelled or no rows match (that case has already
    ''' shown its own message), so it is swallowed; any other exception is shown as an error.
    ''' Finally puts the cursor back in every case.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnExport.Click
        Dim oldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try
            If Me.optFormatCSV.IsChecked = True Then
                OutputCSV()
            ElseIf Me.optFormatXML.IsChecked = True Then
                OutputXML()
            End If
        Catch app As ApplicationException
            ' 中断
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = oldCursor
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' When focus leaves the phone box, the number is looked up and company name plus customer name
    ''' are shown, cut to 20 characters (a 12-character company and a 10-character name show the
    ''' first 20 of the 22). With no match a warning is shown and e.Handled = True keeps focus in
    ''' the box. With several matches the label is left as it is; TextChanged has already blanked it
    ''' after any edit.
    ''' </summary>
    Private Sub txtTel_PreviewLostKeyboardFocus(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtTel.PreviewLostKeyboardFocus
        If String.IsNullOrEmpty(Me.txtTel.Text) = True Then
            Exit Sub
        End If

        Dim tel As String

        ' MakeSQL applies the same PicupNum conversion to the same column, so the lookup and the
        ' export filter compare the number in the same form.
        tel = StringLib.PicupNum(Me.txtTel.Text)

        With New System.Xml.Linq.XElement("SQL") '各行に余分なスペースを付加してSQL文を生成する (.Value で文字列としてSQL文を取得できる)
            .Add(<x xml:space="preserve">
SELECT
	[顧客会社名]
	,[顧客名]
FROM [CUSTOMER]
WHERE [検索用TEL番号] = '<%= Me._db.Escape(tel) %>'
							</x>.Value)

            ' Trim removes the newline at the start of the literal and the tabs at its end; the
            ' inner line breaks and indentation stay in the SQL as plain whitespace.
            Dim sql As String = .Value.Trim()

            Using dt As DataTable = Me._db.Read(sql)
                If dt.Rows.Count = 0 Then
                    MessageBoxEx.Show(Me, "電話番号が見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                    e.Handled = True
                ElseIf dt.Rows.Count = 1 Then
                    Dim dr As DataRow = dt.Rows(0)
                    Dim name As String = StringLib.NullToEmpty(dr("顧客会社名").ToString()) + StringLib.NullToEmpty(dr("顧客名").ToString())
                    If 20 < name.Length Then
                        name = name.Substring(0, 20)
                    End If
                    Me.lblCustomerName.Content = name
                End If
            End Using
        End With
    End Sub

	''' <summary>
	''' Changes made before the window is loaded are ignored. Any edit blanks the looked-up name,
	''' because it may no longer match the number, and ticks the phone filter only while the box has
	''' text.
	''' </summary>
	Private Sub txtTel_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles txtTel.TextChanged
		If Me.IsLoaded = False Then Exit Sub
		Me.lblCustomerName.Content = String.Empty
		If String.IsNullOrEmpty(Me.txtTel.Text) = True Then
			Me.chkTel.IsChecked = False
		Else
			Me.chkTel.IsChecked = True
		End If
	End Sub

	''' <summary>
	''' Unticks the category filter when nothing new is selected. Otherwise it ticks it only if the
	''' selected ComboData has a non-empty Value.
	''' </summary>
	Private Sub cboKbn_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboKbn.SelectionChanged
        If e.AddedItems.Count = 0 OrElse e.AddedItems(0) Is Nothing = True Then
            Me.chkKbn.IsChecked = False
            Exit Sub
        End If
        Dim cd As ComboData = CType(e.AddedItems(0), ComboData)
		If String.IsNullOrEmpty(cd.Value) = True Then
			Me.chkKbn.IsChecked = False
		Else
			Me.chkKbn.IsChecked = True
		End If
	End Sub

	''' <summary>
	''' Shared by both postal boxes: the filter stays ticked while either end of the range has text,
	''' so a range with only a lower or only an upper bound is allowed.
	''' </summary>
	Private Sub txtYubinTextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles txtFromYubin.TextChanged, txtToYubin.TextChanged
		If Me.IsLoaded = False Then Exit Sub
		If String.IsNullOrEmpty(Me.txtFromYubin.Text) = False OrElse String.IsNullOrEmpty(Me.txtToYubin.Text) = False Then
			Me.chkYubin.IsChecked = True
		Else
			Me.chkYubin.IsChecked = False
		End If
	End Sub

	''' <summary>
	''' Builds the export query over every CUSTOMER column from the ticked filters, joined by AND,
	''' ordered by postal code and then phone number. With nothing ticked there is no WHERE and
	''' every customer is exported. For example, a ticked phone filter and category 2 give "...
	''' WHERE [検索用TEL番号] = '&lt;digits&gt;' AND [顧客区分] = 2 ORDER BY [郵便番号],[TEL番号]".
	''' </summary>
	Private Function MakeSQL() As String
		Dim sql As New StringBuilder
		Dim where As New StringBuilder
		If Me.chkTel.IsChecked = True Then
			where.AppendFormat("[検索用TEL番号] = '{0}'", Me._db.Escape(StringLib.PicupNum(Me.txtTel.Text)))
		End If
		If Me.chkKbn.IsChecked = True AndAlso Me.cboKbn.SelectedItem IsNot Nothing Then
			If 0 < where.Length Then
				where.Append(" AND ")
			End If
			' The category Value goes through EmptyToZeroI and is written without quotes, so the
			' column is compared as a number.
			where.AppendFormat("[顧客区分] = {0}", StringLib.EmptyToZeroI(CType(Me.cboKbn.SelectedItem, ComboData).Value))
		End If
		' Postal codes are compared as quoted strings with >= and <=, so bounds given together
		' form an inclusive range and either bound works alone.
		If Me.chkYubin.IsChecked = True Then
            If String.IsNullOrEmpty(Me.txtFromYubin.Text) = False Then  '郵便番号から
                If 0 < where.Length Then
                    where.Append(" AND ")
                End If
                where.AppendFormat("[郵便番号] >= '{0}'", Me._db.Escape(Me.txtFromYubin.Text))
            End If
            If String.IsNullOrEmpty(Me.txtToYubin.Text) = False Then   '郵便番号まで
                If 0 < where.Length Then
                    where.Append(" AND")
                End If
                where.AppendFormat("[郵便番号] <= '{0}'", Me._db.Escape(Me.txtToYubin.Text))
            End If
		End If
        ' SQL
        sql.Append("SELECT")
        sql.Append(" *")
        sql.Append(" FROM [CUSTOMER]")
        If 0 < where.Length Then
            sql.AppendFormat(" WHERE {0}", where.ToString())
        End If
		sql.Append(" ORDER BY")
		sql.Append(" [郵便番号]")
		sql.Append(",[TEL番号]")
		Return sql.ToString
	End Function

	''' <summary>
	''' Asks for a target file, then writes one line per matching customer with 15 fields. Each
	''' field is double-quoted and passed through EscapeForCSV, there is no header line, and the
	''' file is overwritten in Shift-JIS. Cancelling the dialog or finding no rows throws
	''' ApplicationException, which btnExport_Click treats as a silent stop.
	''' </summary>
	Private Sub OutputCSV()
		Dim csvfile As String = String.Empty
		Dim dlg = New Microsoft.Win32.SaveFileDialog
		dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
		dlg.FileName = "customer.csv"
		dlg.FilterIndex = 1
		dlg.Filter = "CSVﾌｧｲﾙ (*.csv) |*.csv|全てのﾌｧｲﾙ (*.*) |*.*"
		dlg.OverwritePrompt = True
		dlg.RestoreDirectory = True
		dlg.ValidateNames = True
		dlg.Title = Me.Title
        ' ShowDialog returns a nullable Boolean, so only an explicit True takes the file name; a
        ' cancel leaves csvfile empty and triggers the throw below.
        If dlg.ShowDialog(Me) = True Then
            csvfile = dlg.FileName
        End If
        If String.IsNullOrEmpty(csvfile) Then
            Throw New ApplicationException
        End If

        Using dt As DataTable = _db.Read(Me.MakeSQL)
            If dt.Rows.Count = 0 Then
                MessageBoxEx.Show(Me, "データが見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Throw New ApplicationException
            End If

            Dim buf As New StringBuilder
            Dim sjis As New ShiftJis
            Using writer As New StreamWriter(csvfile, False, sjis.Encoding)

                For Each row As DataRow In dt.Rows
                    ' The one builder is reused for every row, so it is emptied before each line.
                    buf.Length = 0
                    buf.AppendFormat("""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("顧客会社名").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("顧客所属").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("顧客名").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("顧客名カナ").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("郵便番号").ToString())))
                    ' Line breaks inside an address are replaced with a full-width space, so each
                    ' customer stays on one CSV line.
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("住所").ToString()).Replace(vbCrLf, "　")))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("TEL番号").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("TEL番号2").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("TEL番号3").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("FAX番号").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("EMail").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("EMail2").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("EMail3").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("生年月日").ToString())))
                    buf.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("性別").ToString())))

                    writer.WriteLine(buf.ToString())
                Next
                writer.Flush()
                writer.Close()
            End Using 'writer
        End Using 'dt

		MessageBoxEx.Show(Me, "出力しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub

    ''' <summary>
    ''' Uses the same dialog pattern and query as OutputCSV, then writes through ContactXml in a
    ''' fixed order: FileName and DTD settings, OpenFile, OutputHeader, one WriteRecord per row,
    ''' OutputFooter, CloseFile. Dispose runs in Finally even if writing fails. The selected type
    ''' decides the DTD file and version string, and it is saved to the setting that InitialScreen
    ''' reads.
    ''' </summary>
    Private Sub OutputXML()
        Dim xmlfile As String = String.Empty
        Dim dlg = New Microsoft.Win32.SaveFileDialog
        dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        dlg.FileName = "customer.xml"
        dlg.FilterIndex = 1
        dlg.Filter = "XMLﾌｧｲﾙ (*.xml) |*.xml|全てのﾌｧｲﾙ (*.*) |*.*"
        dlg.OverwritePrompt = True
        dlg.RestoreDirectory = True
        dlg.ValidateNames = True
        dlg.Title = Me.Title
        If dlg.ShowDialog(Me) = True Then
            xmlfile = dlg.FileName
        End If
        If String.IsNullOrEmpty(xmlfile) Then
            Throw New ApplicationException
        End If

        Using dt As DataTable = _db.Read(Me.MakeSQL)

            If dt.Rows.Count = 0 Then
                MessageBoxEx.Show(Me, "データが見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Throw New ApplicationException
            End If

            Dim contactFile As ContactXml = New ContactXml()
            Try
                ' One record object is reused for every row. Every field is reassigned on each
                ' pass, Gender included on all three branches, so no value carries over from the
                ' previous customer.
                Dim contactRecord As ContactXmlRecord = New ContactXmlRecord()
                contactFile.FileName = xmlfile
                If optTypeFudeou.IsChecked = True Then
                    contactFile.DTDFileName = MODE_FUDEOU14_DTD_FILENAME
                    ' DTD_SrcFile points at the copy in the application's startup folder, while
                    ' DTDFileName is the bare name set alongside it.
                    contactFile.DTD_SrcFile = CommonClass.GetStartupPath() + "\" + MODE_FUDEOU14_DTD_FILENAME
                    contactFile.ContactXMLVersion = "1.1a"
                    CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, "0", REG_KEY_XMLMODE)
                Else
                    contactFile.DTDFileName = MODE_FUDEMAME14_DTD_FILENAME
                    contactFile.DTD_SrcFile = CommonClass.GetStartupPath() + "\" + MODE_FUDEMAME14_DTD_FILENAME
                    contactFile.ContactXMLVersion = "1.1"
                    CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, "1", REG_KEY_XMLMODE)
                End If
                contactFile.OpenFile()
                contactFile.OutputHeader()
                For Each row As DataRow In dt.Rows
                    contactRecord.CustomerNo = StringLib.EmptyToZeroI(row("顧客NO").ToString())
                    contactRecord.Company = StringLib.NullToEmpty(row("顧客会社名").ToString())
                    contactRecord.Department = StringLib.NullToEmpty(row("顧客所属").ToString())
                    contactRecord.Name = StringLib.NullToEmpty(row("顧客名").ToString())
                    contactRecord.NameA = StringLib.NullToEmpty(row("顧客名カナ").ToString())
                    contactRecord.ZIP7 = StringLib.NullToEmpty(row("郵便番号").ToString())
                    contactRecord.Address = StringLib.NullToEmpty(row("住所").ToString())
                    contactRecord.Phone = StringLib.NullToEmpty(row("TEL番号").ToString())
                    contactRecord.Phone2 = StringLib.NullToEmpty(row("TEL番号2").ToString())
                    contactRecord.Phone3 = StringLib.NullToEmpty(row("TEL番号3").ToString())
                    contactRecord.Fax = StringLib.NullToEmpty(row("FAX番号").ToString())
                    contactRecord.EMail = StringLib.NullToEmpty(row("EMail").ToString())
                    contactRecord.EMail2 = StringLib.NullToEmpty(row("EMail2").ToString())
                    contactRecord.EMail3 = StringLib.NullToEmpty(row("EMail3").ToString())
                    ' The XML record also carries EMail4 and EMail5, which the CSV export does not
                    ' write.
                    contactRecord.EMail4 = StringLib.NullToEmpty(row("EMail4").ToString())
                    contactRecord.EMail5 = StringLib.NullToEmpty(row("EMail5").ToString())
                    contactRecord.Birthday = StringLib.NullToEmpty(row("生年月日").ToString())
                    ' "男"/"女", or "男性"/"女性" as CustomerDetail stores them, is mapped. Any other
                    ' value is written as an empty gender.
                    If StringLib.NullToEmpty(row("性別").ToString()).StartsWith("男") Then
                        contactRecord.Gender = "Male"
                    ElseIf StringLib.NullToEmpty(row("性別").ToString()).StartsWith("女") Then
                        contactRecord.Gender = "Female"
                    Else
                        contactRecord.Gender = ""
                    End If

                    contactFile.WriteRecord(contactRecord)
                Next

                contactFile.OutputFooter()
                contactFile.CloseFile()

                ' DTD_FILE is read after CloseFile so that the closing message can name the DTD
                ' file.
                Dim dtdFileName As String = contactFile.DTD_FILE
                MessageBoxEx.Show(Me, "終了しました。" + vbCrLf + "別のフォルダにコピーされる場合は[" + dtdFileName + "]も必要です。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
            Finally
                If contactFile IsNot Nothing Then
                    contactFile.Dispose()
               End If
            End Try

        End Using
    End Sub

    ''' <summary>
    ''' Applies CommonClass.WindowScale once the window handle exists, before the window is shown.
    ''' </summary>
    Private Sub CustomerContactExport_SourceInitialized(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
End Class
