' Exports setting rows from the database into a comma-separated text file, one record per line
' with a leading tag. On load the window fills one combo box with FMT_NAME values from SIWAKE and
' another with TEMPLATE_ID values from SENDTMPL, proposes a file on the desktop, and selects the
' Siwake mode, whose Checked handler then enables the matching panel. The Export button checks the
' path, asks before overwriting, and calls ExportSiwake or ExportSasikomi depending on the chosen
' mode. Both exporters share the same column formatting and escaping. Every query goes through the
' Database held in _db.
Imports System.Data
Imports System.IO
Imports System.Text
Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Public Class SetteiMailExport

#Region "プライベート変数"

    ''' <summary>
    ''' Connection supplied through the constructor and used for every query here: both combo fills
    ''' and both exports. This window never creates or disposes it.
    ''' </summary>
    Private _db As Database = Nothing

    ''' <summary>
    ''' Supplies the Encoding for both export writers, so Siwake and Sasikomi files are written with
    ''' the same encoding.
    ''' </summary>
    Private sjisEnc As New ShiftJis

#End Region

#Region "コンストラクタ"

    Public Sub New(ByRef db As Database)

        ' Creates the named controls, which the Loaded handler and InitialScreen need to exist
        ' before they run.
        Me.InitializeComponent()

        ' データベース接続インスタンスをセット
        _db = db

    End Sub

#End Region

#Region "フォームイベント"

    ''' <summary>
    ''' Loaded fires after the constructor has stored _db, so InitialScreen can query the database
    ''' at this point.
    ''' </summary>
    Private Sub SetteiMailExport_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        InitialScreen()

    End Sub

#End Region

#Region "ボタンイベント"

    ''' <summary>
    ''' 閉じるをクリック
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' エクスポートをクリック
    ''' </summary>
    Private Sub btnExport_Click(sender As Object, e As RoutedEventArgs) _
                                                           Handles btnExport.Click

        Dim outputFile As String = String.Empty
        Dim mode As Integer = 0

        '出力ファイルチェック
        If String.IsNullOrEmpty(txtFile.Text) Then
            ' An empty path stops the export before any query runs or any file is created.
            MessageBoxEx.Show(Me, "出力先を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        Else
            ' A typed path never goes through the save dialog's overwrite prompt, so an existing
            ' file is confirmed here. Any answer other than Yes returns without writing.
            If File.Exists(txtFile.Text) Then
                If MessageBoxEx.Show(Me, txtFile.Text & "が存在しますが、上書きしますか？",
                                     Me.Title,
                                     MessageBoxButton.YesNo,
                                     MessageBoxImage.Question) <> Windows.MessageBoxResult.Yes Then

                    Return
                End If
            End If
        End If

        ' The original cursor is saved so the Finally block can restore it whether the export
        ' succeeds or throws.
        Dim beforeCursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Try

            Me.Cursor = Cursors.Wait

            If optSiwake.IsChecked = True Then
                ExportSiwake()
            ElseIf optSasikomi.IsChecked = True Then
                ExportSasikomi()
            End If

            MessageBoxEx.Show(Me, "出力しました。",
                              Me.Title,
                              MessageBoxButton.OK,
                              MessageBoxImage.Information)

        Catch ex As Exception
            ' On failure the message is shown and the method returns, so the window stays open for
            ' another try. The cursor is still restored by Finally.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        Finally
            Me.Cursor = beforeCursor
        End Try

        ' Only reached on success, because the Catch block returns.
        Me.Close()

    End Sub

    ''' <summary>
    ''' 出力タイプ変更をチェック
    ''' </summary>
    Private Sub OutputModeChecked(sender As Object, e As System.Windows.RoutedEventArgs) Handles optSiwake.Checked, optSasikomi.Checked
        ' Handles the Checked event of both mode options. It enables the panel of the selected
        ' mode and disables the other. If neither of that mode's sub-options is checked, it
        ' defaults to All, which raises that option's own Checked handler.
        If optSiwake.IsChecked = True Then
            bdrSiwake.IsEnabled = True
            bdrSasikomi.IsEnabled = False
            If optSiwakeAll.IsChecked = False Then
                If optSiwakeSelect.IsChecked = False Then
                    optSiwakeAll.IsChecked = True
                End If
            End If
        Else
            bdrSiwake.IsEnabled = False
            bdrSasikomi.IsEnabled = True
            If optSasikomiAll.IsChecked = False Then
                If optSasikomiSelect.IsChecked = False Then
                    optSasikomiAll.IsChecked = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' 全てチェック
    ''' </summary>
    Private Sub optSiwakeChecked(sender As Object, e As RoutedEventArgs) _
                                                            Handles optSiwakeAll.Checked, optSiwakeSelect.Checked
        ' With All checked the format combo is disabled, because ExportSiwake then ignores it.
        ' With Select checked the combo is enabled and the first item is preselected, so
        ' cboSiwakeFormat.Text holds a name for the WHERE filter. If the list is empty, Text stays
        ' empty and the filter compares FMT_NAME with an empty string.
        If optSiwakeAll.IsChecked = True Then
            cboSiwakeFormat.IsEnabled = False
        Else
            cboSiwakeFormat.IsEnabled = True
            If cboSiwakeFormat.Items.Count > 0 Then
                cboSiwakeFormat.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' 指定チェック
    ''' </summary>
    Private Sub optSasikomiChecked(sender As Object, e As RoutedEventArgs) _
                                                            Handles optSasikomiAll.Checked, optSasikomiSelect.Checked
        ' Same rule as the Siwake options: the template combo is enabled and preselected only when
        ' Select is checked, because ExportSasikomi reads cboSasikomiTemplate.Text only in that
        ' case.
        If optSasikomiAll.IsChecked = True Then
            cboSasikomiTemplate.IsEnabled = False
        Else
            cboSasikomiTemplate.IsEnabled = True
            If cboSasikomiTemplate.Items.Count > 0 Then
                cboSasikomiTemplate.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' 出力先パス指定
    ''' </summary>
    Private Sub btnPath_Click(sender As Object, e As RoutedEventArgs) Handles btnPath.Click

        Try
            Dim sfd As New Microsoft.Win32.SaveFileDialog

            sfd.DefaultExt = ".it5"

            If String.IsNullOrEmpty(txtFile.Text) = False Then
                ' If the current text cannot be split into a directory and a file name, the dialog
                ' falls back to the working directory with no file name.
                Try
                    sfd.InitialDirectory = IO.Path.GetDirectoryName(txtFile.Text)
                    sfd.FileName = IO.Path.GetFileName(txtFile.Text)
                Catch ex As Exception
                    sfd.InitialDirectory = IO.Directory.GetCurrentDirectory()
                    sfd.FileName = String.Empty
                End Try
            Else
                sfd.InitialDirectory = IO.Directory.GetCurrentDirectory()
                sfd.FileName = String.Empty
            End If
            sfd.FilterIndex = 1
            ' FilterIndex 1 picks the first entry of this filter, the .it5 one.
            sfd.Filter = "ｴｸｽﾎﾟｰﾄﾌｧｲﾙ (*.it5) |*.it5|全て (*.*) |*.*"
            sfd.OverwritePrompt = True
            ' The process's current directory is put back after the dialog closes, so later
            ' GetCurrentDirectory calls are not moved by the user's browsing.
            sfd.RestoreDirectory = True
            sfd.ValidateNames = True
            sfd.Title = "出力先"

            Dim res = sfd.ShowDialog(Me)
            ' ShowDialog returns a nullable Boolean. Only an explicit True copies the chosen name,
            ' so Cancel leaves txtFile unchanged.
            If res = True AndAlso res.HasValue Then
                txtFile.Text = sfd.FileName
            End If

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

#End Region

#Region "プライベートプロシージャー"

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    Private Sub InitialScreen()

        '仕訳設定コンボボックスにデータセット
        SetSiwakeFormat()

        '送信テンプレートIDコンボボックスにデータセット
        SetSasikomiTenplate()

        'ファイル出力先にデフォルトファイル名
        txtFile.Text = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        ' For example, a desktop path of …\Desktop becomes …\Desktop\expdata.it5.
        txtFile.Text &= "\expdata.it5"

        '出力モード
        optSiwake.IsChecked = True

    End Sub

    ''' <summary>
    ''' 仕訳設定コンボボックスにデータセット
    ''' </summary>
    Private Sub SetSiwakeFormat()

        ' The XML literal keeps the SQL readable, and Value.Trim() removes the indentation and
        ' line breaks around it.
        Dim SQL_SELECT_FORMAT As String = <SQL>
SELECT
	[FMT_NAME]
FROM [SIWAKE]									
ORDER BY
	[FMT_NAME]
								</SQL>.Value.Trim()

        ' The combo is cleared first so that another call does not duplicate the entries.
        cboSiwakeFormat.Items.Clear()
        Try
            Using siwakeFormatTable As DataTable = _db.Read(SQL_SELECT_FORMAT)
                For Each objRow As DataRow In siwakeFormatTable.Rows
                    cboSiwakeFormat.Items.Add(StringLib.NullToEmpty(objRow("FMT_NAME").ToString))
                Next
            End Using
        Catch ex As Exception
            ' A failed read reports the error and leaves the combo empty or partly filled.
            ' InitialScreen still carries on with the other combo and the default path.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End Try

    End Sub

    ''' <summary>
    ''' 送信テンプレートIDコンボボックスにデータセット
    ''' </summary>
    Private Sub SetSasikomiTenplate()

        Dim SQL_SELECT_TEMPLATE As String = <SQL>
SELECT
	[TEMPLATE_ID]
FROM [SENDTMPL]
ORDER BY
	[TEMPLATE_ID]
								</SQL>.Value.Trim()

        ' The combo is cleared first so entries are never duplicated, and it is then filled in
        ' TEMPLATE_ID order.
        cboSasikomiTemplate.Items.Clear()
        Try
            Using sasikomiTemplateTable As DataTable = _db.Read(SQL_SELECT_TEMPLATE)
                For Each objRow As DataRow In sasikomiTemplateTable.Rows
                    cboSasikomiTemplate.Items.Add(StringLib.NullToEmpty(objRow("TEMPLATE_ID").ToString))
                Next
            End Using
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End Try

    End Sub

    ''' <summary>
    ''' 仕訳設定テーブル出力
    ''' </summary>
    Private Sub ExportSiwake()

        ' Writes one FH line for each SIWAKE row, followed right away by one FD line for each
        ' FIELD row with the same FMT_NAME, in ORD order. A reader can therefore attach each FD
        ' line to the most recent FH line.
        Dim SQL As String = String.Empty

        If optSiwakeAll.IsChecked = True Then
            SQL = "SELECT * FROM [SIWAKE] ORDER BY [FMT_NAME]"
        Else
            SQL = "SELECT * FROM [SIWAKE] WHERE [FMT_NAME] = '" & _db.Escape(cboSiwakeFormat.Text) & "'"
        End If

        ' If the query returns no rows, the file is still created or truncated and is left empty.
        Using objSiwakeTable As DataTable = _db.Read(SQL)

            ' False overwrites an existing file instead of appending, which matches the overwrite
            ' confirmation in btnExport_Click.
            Using objWriter As New StreamWriter(txtFile.Text, False, sjisEnc.Encoding)

                Dim sb As New StringBuilder
                Dim Col As String = String.Empty

                For Each objRow As DataRow In objSiwakeTable.Rows

                    'ヘッダーレコード
                    sb.Length = 0
                    ' Each value, including this tag, is followed by a comma. The trailing comma
                    ' is removed once the row is finished.
                    sb.AppendFormat("{0},", "FH")
                    For c = 0 To objSiwakeTable.Columns.Count - 1
                        Dim objColumn As DataColumn = objSiwakeTable.Columns(c)
                        Dim objType As Type = objColumn.DataType
                        ' Numeric columns are converted through StringLib.EmptyToZeroD to a
                        ' Decimal, so the field holds Decimal's text form rather than the raw cell
                        ' text.
                        Dim IsNumericCol As Boolean = CommonClass.IsNumericDataType(objType)
                        objColumn.DataType = objType
                        If IsNumericCol Then
                            '0詰めを解除
                            Dim Num As Decimal = StringLib.EmptyToZeroD(objRow(c).ToString)
                            Col = Num.ToString
                        Else
                            ' DateTime columns are written as yyyy/MM/dd HH:mm:ss, and a null date
                            ' becomes an empty field.
                            If objSiwakeTable.Columns(c).DataType.Equals(GetType(DateTime)) Then
                                If objRow.IsNull(c) = False Then
                                    Col = CDate(objRow(c)).ToString("yyyy/MM/dd HH:mm:ss")
                                Else
                                    Col = String.Empty
                                End If
                            Else
                                Col = StringLib.NullToEmpty(objRow(c).ToString())
                            End If
                        End If
                        ' Commas inside a value are replaced by a placeholder so that splitting
                        ' the line on commas yields one field per column. For example, a,b is
                        ' written as a<!--ITS_COMMA-->b.
                        If Col.IndexOf(","c) > -1 Then
                            Col = Col.Replace(",", "<!--ITS_COMMA-->")
                        End If
                        ' Only CR+LF pairs are replaced, which keeps each record on a single line.
                        ' A lone CR or LF is left in the value.
                        If Col.IndexOf(ControlChars.CrLf) > -1 Then
                            Col = Col.Replace(ControlChars.CrLf, "<!--ITS_CRLF-->")
                        End If
                        sb.AppendFormat("{0},", Col)
                    Next
                    ' There is always at least the tag's comma, so removing the last character
                    ' never cuts into data.
                    sb.Length -= 1
                    objWriter.WriteLine(sb.ToString)

                    'フィールドレコード
                    SQL = <SQL>
SELECT
	*
FROM [FIELD]
WHERE [FMT_NAME] = '<%= _db.Escape(StringLib.NullToEmpty(objRow("FMT_NAME").ToString)) %>'
ORDER BY
	[ORD]
					  </SQL>.Value.Trim()
                    ' Fetches the child FIELD rows whose FMT_NAME equals the current SIWAKE row's
                    ' value, passed through _db.Escape and ordered by ORD.
                    Using objFieldTable As DataTable = _db.Read(SQL)

                        For Each objFieldRow As DataRow In objFieldTable.Rows

                            sb.Length = 0
                            ' FD lines use the same numeric, date, comma and CR+LF handling as the
                            ' FH line above, over the FIELD table's columns.
                            sb.AppendFormat("{0},", "FD")
                            For c = 0 To objFieldTable.Columns.Count - 1
                                Dim objColumn As DataColumn = objFieldTable.Columns(c)
                                Dim objType As Type = objColumn.DataType
                                Dim IsNumericCol As Boolean = CommonClass.IsNumericDataType(objType)
                                objColumn.DataType = objType
                                If IsNumericCol Then
                                    '0詰めを解除
                                    Dim Num As Decimal = StringLib.EmptyToZeroD(objFieldRow(c).ToString)
                                    Col = Num.ToString
                                Else
                                    If objFieldTable.Columns(c).DataType.Equals(GetType(DateTime)) Then
                                        If objFieldRow.IsNull(c) = False Then
                                            Col = CDate(objFieldRow(c)).ToString("yyyy/MM/dd HH:mm:ss")
                                        Else
                                            Col = String.Empty
                                        End If
                                    Else
                                        Col = StringLib.NullToEmpty(objFieldRow(c).ToString())
                                    End If
                                End If
                                If Col.IndexOf(","c) > -1 Then
                                    Col = Col.Replace(",", "<!--ITS_COMMA-->")
                                End If
                                If Col.IndexOf(ControlChars.CrLf) > -1 Then
                                    Col = Col.Replace(ControlChars.CrLf, "<!--ITS_CRLF-->")
                                End If
                                sb.AppendFormat("{0},", Col)
                            Next
                            sb.Length -= 1
                            objWriter.WriteLine(sb.ToString)

                        Next

                    End Using

                Next

                objWriter.Close()

            End Using

        End Using

    End Sub

    ''' <summary>
    ''' 送信テンプレートテーブル出力
    ''' </summary>
    Private Sub ExportSasikomi()

        ' Writes one TD line for each SENDTMPL row, with no child records, using the same column
        ' formatting and escaping as ExportSiwake.
        Dim SQL As String = String.Empty

        If optSasikomiAll.IsChecked = True Then
            SQL = "SELECT * FROM [SENDTMPL] ORDER BY [TEMPLATE_ID]"
        Else
            ' With Select checked, only the template whose ID matches the combo text is exported,
            ' escaped through _db.Escape.
            SQL = "SELECT * FROM [SENDTMPL] WHERE [TEMPLATE_ID] = '"
            SQL &= _db.Escape(cboSasikomiTemplate.Text) & "'"
        End If

        Using objSasikomiTable As DataTable = _db.Read(SQL)

            Using objWriter As New StreamWriter(txtFile.Text, False, sjisEnc.Encoding)

                Dim sb As New StringBuilder
                Dim Col As String = String.Empty

                For Each objRow As DataRow In objSasikomiTable.Rows

                    'ヘッダーレコード
                    sb.Length = 0
                    sb.AppendFormat("{0},", "TD")
                    For c = 0 To objSasikomiTable.Columns.Count - 1
                        Dim objColumn As DataColumn = objSasikomiTable.Columns(c)
                        Dim objType As Type = objColumn.DataType
                        Dim IsNumericCol As Boolean = CommonClass.IsNumericDataType(objType)
                        objColumn.DataType = objType
                        If IsNumericCol Then
                            '0詰めを解除
                            Dim Num As Decimal = StringLib.EmptyToZeroD(objRow(c).ToString)
                            Col = Num.ToString
                        Else
                            If objSasikomiTable.Columns(c).DataType.Equals(GetType(DateTime)) Then
                                If objRow.IsNull(c) = False Then
                                    Col = CDate(objRow(c)).ToString("yyyy/MM/dd HH:mm:ss")
                                Else
                                    Col = String.Empty
                                End If
                            Else
                                Col = StringLib.NullToEmpty(objRow(c).ToString())
                            End If
                        End If
                        If Col.IndexOf(","c) > -1 Then
                            Col = Col.Replace(",", "<!--ITS_COMMA-->")
                        End If
                        If Col.IndexOf(ControlChars.CrLf) > -1 Then
                            Col = Col.Replace(ControlChars.CrLf, "<!--ITS_CRLF-->")
                        End If
                        sb.AppendFormat("{0},", Col)
                    Next
                    ' The trailing comma after the last column is dropped before the line is
                    ' written.
                    sb.Length -= 1
                    objWriter.WriteLine(sb.ToString)

                Next

                objWriter.Close()

            End Using

        End Using

    End Sub

#End Region

    ''' <summary>
    ''' SourceInitialized fires once the window's native handle exists and before it is first shown,
    ''' which is when CommonClass.WindowScale receives the window.
    ''' </summary>
    Private Sub SetteiMailExport_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
End Class
