' A WPF window that exports every row of the CUSTOMER table, ordered by 顧客NO, either as a
' Shift-JIS comma-separated text file or as an .xlsx workbook, with an optional header row. On
' load, the header option is restored from a saved setting. Clicking export asks for a path, picks
' the format from the file extension, writes the file, and then saves the header option and
' closes, but only if every step succeeded. The database handle comes in through the constructor
' and is used only for the single read. When the target file already exists, output goes to a
' randomly named sibling file, which replaces the target only after writing finishes and is
' deleted if anything fails.
Imports System.Windows
Imports System.Windows.Input
Imports System.Text
Imports System.IO
Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Common.StringLib
Imports Tortevex.Tsuhan.Data
Imports AdvanceSoftware.ExcelCreator.Xlsx

Public Class CustomerExport
    ''' <summary>
    ''' Set by the constructor and read only by ExportData, so the window must be created through
    ''' New(db) before an export can run.
    ''' </summary>
    Private _db As Database = Nothing
    ''' <summary>
    ''' Supplies the encoding for the text format only; the xlsx branch does not use it.
    ''' </summary>
    Private sjisEnc As New Common.ShiftJis

    Public Sub New(ByRef db As Database)
        InitializeComponent()
        _db = db
    End Sub
    Private Sub CustomerExport_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        InitialScreen()
    End Sub

    ''' <summary>
    '''    初期表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialScreen()
        ' The value is empty until an export has succeeded, and then it is "1" or "0" as saved by
        ' btnExport_Click. Empty, or anything EmptyToZeroI turns into a nonzero number, selects
        ' the header option: "1" gives header output and "0" gives none.
        Dim strHeaderOutput As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "CustExportH")
        If String.IsNullOrEmpty(strHeaderOutput) OrElse _
            EmptyToZeroI(strHeaderOutput) <> 0 Then
            optHeaderOutput.IsChecked = True
            Keyboard.Focus(optHeaderOutput)
        Else
            optHeaderNone.IsChecked = True
            Keyboard.Focus(optHeaderNone)
        End If
    End Sub
    ''' <summary>
    '''     閉じるボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' ExportData signals a cancelled dialog with an ApplicationException, which is swallowed so
    ''' the window stays open without a message. Any other exception is shown and also leaves the
    ''' window open. The Finally block restores the cursor on every path, including the early
    ''' Returns.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnExport.Click
        Dim bakCursor As System.Windows.Input.Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try
            Try
                Me.Cursor = Cursors.Wait
                ExportData()
                ' Stored only after ExportData returns normally, so a cancelled or failed export
                ' keeps the previously saved choice.
                CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, If(Me.optHeaderOutput.IsChecked = True, "1", "0"), "CustExportH")
                MessageBoxEx.Show(Me, "出力しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
            Catch ex As ApplicationException
                Return
            Catch ex As Exception
                MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End Try
        Finally
            Me.Cursor = bakCursor
        End Try
        ' Reached only when no exception occurred, because both Catch blocks return.
        Me.Close()
    End Sub

    Private Sub ExportData()
        Dim exportFileName As String = Me.GetExportFileName
        If String.IsNullOrWhiteSpace(exportFileName) Then
            ' An empty name means the dialog was cancelled, or GetExportFileName already reported
            ' its own error. The message-less ApplicationException tells the caller to stop
            ' quietly.
            Throw New ApplicationException
        End If
        Dim ftExport As FileType = FileType.ftText
        Dim hFlag As Boolean = Me.optHeaderOutput.IsChecked = True
        Dim exportData As StringBuilder = New StringBuilder
        ' The comparison ignores case, so ".XLSX" also selects Excel. The .txt, .csv and any other
        ' extension all get the same comma-separated text.
        If exportFileName.EndsWith(".xlsx", True, System.Globalization.CultureInfo.CurrentCulture) Then
            ftExport = FileType.ftExcel
        End If
        ' The dialog has already asked before overwriting. The new content is written beside the
        ' existing file first, so that file stays until the export has succeeded.
        Dim writeFile As String = exportFileName
        If IO.File.Exists(exportFileName) Then
            ' For example, an existing C:\out\cust.csv leads to writing C:\out\<random>.csv.
            ' Keeping the extension and the directory puts the temporary file on the same volume
            ' as the target for File.Replace.
            writeFile = Path.Combine(Path.GetDirectoryName(exportFileName), Path.GetRandomFileName() & Path.GetExtension(exportFileName))
        End If
        Dim XMLSelectNode As XElement = <SQL xmlns="">
SELECT
	*
FROM [CUSTOMER]
ORDER BY
	[顧客NO]								
							</SQL>

        ' Trim strips the line breaks and tabs that the XML literal carries around the query text.
        Dim sql As String = XMLSelectNode.Value.Trim()
        Try
        ' The whole table is loaded into memory before any output is written. Both formats read
        ' the same columns from this one result.
        Using dt As DataTable = _db.Read(sql)
            Select Case ftExport
                Case FileType.ftText
                    ' Append is False, so the file is created or truncated.
                    Using sw As StreamWriter = New StreamWriter(writeFile, False, sjisEnc.Encoding)
                        ' These 22 names must stay in the same order as the fields appended for
                        ' each row below.
                        If hFlag Then
                            exportData.Length = 0
                            exportData.Append("顧客NO")
                            exportData.Append(",顧客番号")
                            exportData.Append(",顧客区分")
                            exportData.Append(",顧客会社名")
                            exportData.Append(",顧客所属")
                            exportData.Append(",顧客名")
                            exportData.Append(",郵便番号")
                            exportData.Append(",住所")
                            exportData.Append(",TEL番号")
                            exportData.Append(",TEL番号2")
                            exportData.Append(",TEL番号3")
                            exportData.Append(",FAX番号")
                            exportData.Append(",EMAIL")
                            exportData.Append(",EMAIL2")
                            exportData.Append(",EMAIL3")
                            exportData.Append(",DM区分1")
                            exportData.Append(",DM区分2")
                            exportData.Append(",DM区分3")
                            exportData.Append(",DM区分4")
                            exportData.Append(",DM区分5")
                            exportData.Append(",DM送信許可")
                            exportData.Append(",DM送信許可日")
                            sw.WriteLine(exportData.ToString)
                        End If
                        For Each dr As DataRow In dt.Rows
                            ' The buffer is reused for every line, so it is cleared first. Text
                            ' columns are passed through EscapeForCSV and wrapped in double
                            ' quotes, while 顧客NO, 顧客区分, DM区分1-5 and DM送信許可 are written unquoted. A
                            ' DBNull value turns into an empty field through ToString, so a row
                            ' can start, for example, 12,"A-001",1,"…".
                            exportData.Length = 0
                            exportData.Append(NullToEmpty(dr("顧客NO").ToString))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("顧客番号").ToString)))
                            exportData.AppendFormat(",{0}", NullToEmpty(dr("顧客区分").ToString))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("顧客会社名").ToString)))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("顧客所属").ToString)))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("顧客名").ToString)))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("郵便番号").ToString)))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("住所").ToString)))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("TEL番号").ToString)))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("TEL番号2").ToString)))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("TEL番号3").ToString)))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("FAX番号").ToString)))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("EMail").ToString)))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("EMAIL2").ToString)))
                            exportData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(dr("EMAIL3").ToString)))
                            exportData.AppendFormat(",{0}", NullToEmpty(dr("DM区分1").ToString))
                            exportData.AppendFormat(",{0}", NullToEmpty(dr("DM区分2").ToString))
                            exportData.AppendFormat(",{0}", NullToEmpty(dr("DM区分3").ToString))
                            exportData.AppendFormat(",{0}", NullToEmpty(dr("DM区分4").ToString))
                            exportData.AppendFormat(",{0}", NullToEmpty(dr("DM区分5").ToString))
                            exportData.AppendFormat(",{0}", NullToEmpty(dr("DM送信許可").ToString))
                            ' A null date still appends a bare comma, so every line keeps 22
                            ' fields. A present date is written as, for example, 2020/04/01.
                            If Not dr.IsNull("DM送信許可日") Then
                                exportData.AppendFormat(",{0}", CDate(dr("DM送信許可日")).ToString("yyyy/MM/dd"))
                            Else
                                exportData.Append(",")
                            End If
                            sw.WriteLine(exportData.ToString())
                        Next
                        sw.Flush()
                        sw.Close()
                    End Using
                Case FileType.ftExcel
                    Using xls As XlsxCreator = New XlsxCreator
                        ' Creates a book with one sheet, which is then addressed as sheet 0.
                        xls.CreateBook(writeFile, 1, AdvanceSoftware.ExcelCreator.xlsxVersion.ver2007)
                        xls.SheetNo = 0
                        xls.SheetName = "顧客"
                        ' Starting at -1 means the first row written is row 0 in both cases. With
                        ' the header option, the header sits in row 0 and the data starts in row
                        ' 1; without it, the data starts in row 0.
                        Dim rowNo As Integer = -1
                        If hFlag Then
                            rowNo += 1
                            xls.Pos(0, rowNo).Str = "顧客NO"
                            xls.Pos(1, rowNo).Str = "顧客番号"
                            xls.Pos(2, rowNo).Str = "顧客区分"
                            xls.Pos(3, rowNo).Str = "顧客会社名"
                            xls.Pos(4, rowNo).Str = "顧客所属"
                            xls.Pos(5, rowNo).Str = "顧客名"
                            xls.Pos(6, rowNo).Str = "郵便番号"
                            xls.Pos(7, rowNo).Str = "住所"
                            xls.Pos(8, rowNo).Str = "TEL番号"
                            xls.Pos(9, rowNo).Str = "TEL番号2"
                            xls.Pos(10, rowNo).Str = "TEL番号3"
                            xls.Pos(11, rowNo).Str = "FAX番号"
                            xls.Pos(12, rowNo).Str = "EMAIL"
                            xls.Pos(13, rowNo).Str = "EMAIL2"
                            xls.Pos(14, rowNo).Str = "EMAIL3"
                            xls.Pos(15, rowNo).Str = "DM区分1"
                            xls.Pos(16, rowNo).Str = "DM区分2"
                            xls.Pos(17, rowNo).Str = "DM区分3"
                            xls.Pos(18, rowNo).Str = "DM区分4"
                            xls.Pos(19, rowNo).Str = "DM区分5"
                            xls.Pos(20, rowNo).Str = "DM送信許可"
                            xls.Pos(21, rowNo).Str = "DM送信許可日"
                        End If
                        For Each dr As DataRow In dt.Rows
                            rowNo += 1
                            ' Pos takes (column, row). Numeric columns go through EmptyToZeroL or
                            ' EmptyToZeroI, so an empty value becomes 0 here, while the text
                            ' format leaves the same field empty.
                            xls.Pos(0, rowNo).Int64 = EmptyToZeroL(dr("顧客NO").ToString)
                            xls.Pos(1, rowNo).Str = NullToEmpty(dr("顧客番号").ToString)
                            xls.Pos(2, rowNo).Long = EmptyToZeroI((dr("顧客区分").ToString))
                            xls.Pos(3, rowNo).Str = NullToEmpty(dr("顧客会社名").ToString)
                            xls.Pos(4, rowNo).Str = NullToEmpty(dr("顧客所属").ToString)
                            xls.Pos(5, rowNo).Str = NullToEmpty(dr("顧客名").ToString)
                            xls.Pos(6, rowNo).Str = NullToEmpty(dr("郵便番号").ToString)
                            xls.Pos(7, rowNo).Str = NullToEmpty(dr("住所").ToString)
                            xls.Pos(8, rowNo).Str = NullToEmpty(dr("TEL番号").ToString)
                            xls.Pos(9, rowNo).Str = NullToEmpty(dr("TEL番号2").ToString)
                            xls.Pos(10, rowNo).Str = NullToEmpty(dr("TEL番号3").ToString)
                            xls.Pos(11, rowNo).Str = NullToEmpty(dr("FAX番号").ToString)
                            xls.Pos(12, rowNo).Str = NullToEmpty(dr("EMail").ToString)
                            xls.Pos(13, rowNo).Str = NullToEmpty(dr("EMAIL2").ToString)
                            xls.Pos(14, rowNo).Str = NullToEmpty(dr("EMAIL3").ToString)
                            xls.Pos(15, rowNo).Long = EmptyToZeroI((dr("DM区分1").ToString))
                            xls.Pos(16, rowNo).Long = EmptyToZeroI((dr("DM区分2").ToString))
                            xls.Pos(17, rowNo).Long = EmptyToZeroI((dr("DM区分3").ToString))
                            xls.Pos(18, rowNo).Long = EmptyToZeroI((dr("DM区分4").ToString))
                            xls.Pos(19, rowNo).Long = EmptyToZeroI((dr("DM区分5").ToString))
                            xls.Pos(20, rowNo).Long = EmptyToZeroI((dr("DM送信許可").ToString))
                            ' The date is stored as a yyyy/MM/dd string, not as a date cell. A
                            ' null date leaves column 21 unset.
                            If Not dr.IsNull("DM送信許可日") Then
                                xls.Pos(21, rowNo).Str = CDate(dr("DM送信許可日")).ToString("yyyy/MM/dd")
                            End If
                        Next
                        xls.CloseBook(True)
                    End Using
            End Select
        End Using

        ' By this point the writer or workbook has been disposed by its Using block, so the
        ' temporary file is no longer held open.
        If (writeFile <> exportFileName) Then
            ' No backup name is given, so the old content of the target is discarded once the new
            ' file takes its name.
            File.Replace(writeFile, exportFileName, Nothing)
        End If
        Catch
            ' The partly written file is removed and the file that was there is kept.
            If (writeFile <> exportFileName) AndAlso File.Exists(writeFile) Then
                ' This only removes the temporary sibling file. When the target did not exist
                ' beforehand, the output was written straight to it and is not removed here.
                File.Delete(writeFile)
            End If
            ' Rethrows the original exception unchanged, so btnExport_Click shows its message.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Returns the chosen path, or an empty string when the user cancels or the dialog throws. In
    ''' the error case the message is shown here, so the caller does not report it again.
    ''' </summary>
    Private Function GetExportFileName() As String
        Try
            Dim saveFile As New Microsoft.Win32.SaveFileDialog
            With saveFile
                .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                .FileName = String.Empty
                ' FilterIndex counts from 1, so 3 preselects the CSV entry.
                .FilterIndex = 3
                .Filter = "ﾃｷｽﾄﾌｧｲﾙ (*.txt) |*.txt" & _
                            "|MS Excelﾌｧｲﾙ (*.xlsx) |*.xlsx" & _
                            "|CSVﾌｧｲﾙ (*.csv) |*.csv" & _
                            "|全てのﾌｧｲﾙ (*.*) |*.*"
                ' The user confirms an overwrite here, and ExportData relies on that confirmation
                ' before it replaces an existing file.
                .OverwritePrompt = True
                .RestoreDirectory = True
                .ValidateNames = True
                .Title = "顧客情報出力"
                ' ShowDialog returns a Nullable(Of Boolean); only True returns the name, and False
                ' or Nothing falls through to the empty result.
                If .ShowDialog(Me) Then
                    Return .FileName
                End If
            End With
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return String.Empty
    End Function

    Private Sub CustomerExport_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        ' SourceInitialized fires once the window's native handle exists, before the window is
        ' first shown.
        CommonClass.WindowScale(Me)
    End Sub

#Region "列挙型"
    ''' <summary>
    ''' Chooses the branch in ExportData. Only the .xlsx extension sets ftExcel; every other name
    ''' stays ftText.
    ''' </summary>
    Private Enum FileType
        ftText = 0                  'テキスト
        ftExcel = 1                 'MS Excel
    End Enum

#End Region

End Class
