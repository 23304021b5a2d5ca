' Exports the items of one chosen shop to a file the user picks. On load, the window fills the
' shop combo from the SHOP table and restores the header option from a stored setting. The export
' button checks that a shop is selected and asks for a file name. It then writes that shop's ITEM
' rows, ordered by SORT_KEY, as quoted Shift-JIS comma-separated text or as an .xlsx sheet, chosen
' by the file extension. After a successful export the header choice is saved and the window
' closes; a cancelled dialog ends the export silently and leaves the window open.
Imports System.IO
Imports System.Text
Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.Xml.Linq

Public Class ItemExport

#Region "名前空間定義"

    ''' <summary>
    ''' Chooses the writer in ExportData. Only a name ending in ".xlsx" selects ftExcel; every other
    ''' extension, including .txt and .csv, produces text.
    ''' </summary>
    Private Enum FileType
        ftText = 0          'テキスト形式
        ftExcel = 1         'Excel形式
    End Enum

#End Region

#Region "変数宣言"

    ''' <summary>
    ''' Supplied by the constructor and used both to escape the shop ID and to run both queries.
    ''' </summary>
    Private _db As Database = Nothing                   ' DBクラス
    ''' <summary>
    ''' Supplies the encoding for the StreamWriter in the text branch.
    ''' </summary>
    Private sjisEnc As ShiftJis = New ShiftJis()        'シフトJISエンコード変換
    ''' <summary>
    ''' Filled by SetShopCombo and bound to cboShop as its ItemsSource.
    ''' </summary>
    Private shops As New List(Of ShopData)

#End Region

#Region "Windowイベント"

    ''' <summary>
    ''' The database must be set here, because the Loaded handler queries it through SetShopCombo.
    ''' </summary>
    Public Sub New(ByRef db As Database)
        InitializeComponent()
        _db = db
    End Sub

    Private Sub ItemExport_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded

        ' The combo is filled before InitialScreen so that the first shop can be preselected
        ' there.
        SetShopCombo()

        '初期画面セット
        InitialScreen()

    End Sub

    ''' <summary>
    ''' 初期画面処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialScreen()

        ' With no shops, nothing is selected, and btnExport_Click will refuse to export.
        If (0 < cboShop.Items.Count) Then
            cboShop.SelectedIndex = 0
        End If

        ' An empty value (never saved) or any value that converts to non-zero turns the header on.
        ' Only a stored "0" selects no header; btnExport_Click writes "1" or "0" back.
        Dim RegNoSelect As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "ItemExportH")

        If String.IsNullOrEmpty(RegNoSelect) OrElse (StringLib.EmptyToZeroI(RegNoSelect) <> 0) Then
            optHeaderOutput.IsChecked = True
            Keyboard.Focus(optHeaderOutput)
        Else
            optHeaderNone.IsChecked = True
            Keyboard.Focus(optHeaderNone)
        End If
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' データ出力
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnExport.Click
        ' SelectedIndex -1 means no shop is chosen, so the shop ID for the query is missing.
        If (cboShop.SelectedIndex = -1) Then
            MessageBoxEx.Show(Me, "ショップを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        Dim currentCursor As Cursor = Me.Cursor
        Cursor = Cursors.Wait
        Try
            Me.Cursor = Cursors.Wait
            ' ExportData throws ApplicationException when no file name was chosen, and any failure
            ' while writing propagates from it.
            ExportData()
            ' The header choice is saved only after the export succeeded, so a failed or cancelled
            ' run keeps the previous setting.
            If (optHeaderOutput.IsChecked = True) Then
                CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, "1", "ItemExportH")
            Else
                CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, "0", "ItemExportH")
            End If

            MessageBoxEx.Show(Me, "出力しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ae As ApplicationException
            Return
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        Finally
            ' The cursor is restored on success, on cancel and on error alike.
            Me.Cursor = currentCursor
        End Try

        ' Reached only after a successful export; the return statements in both Catch blocks keep
        ' the window open.
        Me.Close()

    End Sub

    ''' <summary>
    ''' 出力ファイル作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExportData()
        Dim sql As XElement = Nothing

        Dim exportFile As String = GetExportFileName()

        ' An empty name means the dialog was cancelled or failed. Throwing ApplicationException
        ' lets btnExport_Click end quietly.
        If String.IsNullOrWhiteSpace(exportFile) Then
            Throw New ApplicationException
        End If

        Dim fileType As FileType = FileType.ftText
        Dim outputHeader As Boolean = (optHeaderOutput.IsChecked = True)
        Dim sb As New StringBuilder

        ' The comparison ignores case, so "Items.XLSX" is written as a workbook and "Items.csv" as
        ' text.
        If (exportFile.EndsWith(".xlsx", True, System.Globalization.CultureInfo.CurrentCulture) = True) Then
            fileType = FileType.ftExcel
        End If

        ' The save dialog's OverwritePrompt has already asked to replace this file. The new content
        ' is written beside it first, so the old file stays until the export has succeeded.
        Dim writeFile As String = exportFile
        If File.Exists(exportFile) Then
            ' The temporary file goes in the same directory and keeps the extension, for example
            ' C:\out\a.csv becomes C:\out\<random>.csv. This keeps File.Replace within one
            ' directory.
            writeFile = Path.Combine(Path.GetDirectoryName(exportFile), Path.GetRandomFileName() & Path.GetExtension(exportFile))
        End If

        ' The shop ID passes through _db.Escape before it is embedded between the quotes of the
        ' SQL literal. The command text is the element's inner text.
        sql = <SQL>
                  SELECT
                      *
                  FROM [ITEM]
                  WHERE [SHOP_ID] = '<%= _db.Escape(DirectCast(cboShop.SelectedValue, String)) %>'
                  ORDER BY
                      [SORT_KEY]
                                            
              </SQL>

        ' Trim removes the indentation and line breaks that the XML literal leaves around the
        ' statement.
        Dim command As String = sql.Value.Trim()
        Try
        Using dt As DataTable = _db.Read(command)

            Select Case fileType
                Case FileType.ftText
                    '出力
                    Using sw As StreamWriter = New StreamWriter(writeFile, False, sjisEnc.Encoding)
                        'ヘッダー
                        If (outputHeader = True) Then
                            ' One StringBuilder is reused for the header and every row, so it is
                            ' emptied before each line.
                            sb.Length = 0
                            sb.Append("商品ID")
                            sb.Append(",商品名")
                            sb.Append(",商品名カナ")
                            sb.Append(",原価")
                            sb.Append(",単価")
                            sb.Append(",消費税込み")
                            sb.Append(",送料込み")
                            sb.Append(",販売単位")
                            sb.Append(",表示順")
                            sb.Append(",軽減区分")

                            sw.WriteLine(sb.ToString())
                        End If

                        For Each dr As DataRow In dt.Rows
                            ' Every field is run through EscapeForCSV and wrapped in double
                            ' quotes. GENKA keeps two decimals and PRICE none, so a cost of 12.5
                            ' gives "12.50" and a price of 99.6 gives "100".
                            sb.Length = 0
                            '商品ID
                            sb.AppendFormat("""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(dr("ITEM_ID").ToString())))
                            '商品名
                            sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(dr("ITEM_NAME").ToString())))
                            '商品名カナ
                            sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(dr("ITEM_KANA").ToString())))
                            '原価
                            sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(String.Format("{0:0.00}", StringLib.EmptyToZeroD(dr("GENKA").ToString()))))
                            '単価
                            sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(String.Format("{0:0}", StringLib.EmptyToZeroD(dr("PRICE").ToString()))))
                            '消費税
                            sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(dr("TAX_DIV").ToString())))
                            '送料込み価格
                            sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(dr("CARRI_DIV").ToString())))
                            '販売単位(単価の単位)
                            sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(dr("TANI").ToString())))
                            '表示順
                            sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(dr("SORT_KEY").ToString())))
                            '軽減区分
                            If StringLib.EmptyToZeroI(dr("REDUCEDKBN").ToString()) = -1 Then
                                ' REDUCEDKBN -1 is written as an empty quoted field; any other
                                ' value is written as its integer.
                                sb.Append(",""""")
                            Else
                                sb.AppendFormat(",""{0}""", StringLib.EmptyToZeroI(dr("REDUCEDKBN").ToString()))
                            End If

                            sw.WriteLine(sb.ToString())
                        Next
                        ' The writer is flushed and closed here, so the file is complete before
                        ' File.Replace below moves it.
                        sw.Flush()
                        sw.Close()
                    End Using

                Case FileType.ftExcel
                    Using xls As New AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator
                        ' The workbook is created directly at writeFile with a single sheet, which
                        ' is then selected and named.
                        xls.CreateBook(writeFile, 1, AdvanceSoftware.ExcelCreator.xlsxVersion.ver2007)

                        xls.SheetNo = 0
                        xls.SheetName = "商品"

                        ' Starting at -1 puts the header in row 0 and data from row 1, or data
                        ' from row 0 when there is no header; Pos takes column first, then row.
                        Dim rows As Integer = -1

                        If outputHeader Then
                            rows += 1
                            xls.Pos(0, rows).Str = "商品ID"
                            xls.Pos(1, rows).Str = "商品名"
                            xls.Pos(2, rows).Str = "商品名カナ"
                            xls.Pos(3, rows).Str = "原価"
                            xls.Pos(4, rows).Str = "単価"
                            xls.Pos(5, rows).Str = "消費税込み"
                            xls.Pos(6, rows).Str = "送料込み"
                            xls.Pos(7, rows).Str = "販売単位"
                            xls.Pos(8, rows).Str = "表示順"
                            xls.Pos(9, rows).Str = "軽減区分"
                        End If

                        For Each dr As DataRow In dt.Rows
                            ' Unlike the text output, cost, price, TAX_DIV and CARRI_DIV go into
                            ' numeric cells, while IDs, names, unit and sort key stay strings.
                            rows += 1
                            '商品ID
                            xls.Pos(0, rows).Str = StringLib.NullToEmpty(dr("ITEM_ID").ToString())
                            '商品名
                            xls.Pos(1, rows).Str = StringLib.NullToEmpty(dr("ITEM_NAME").ToString())
                            '商品名カナ
                            xls.Pos(2, rows).Str = StringLib.NullToEmpty(dr("ITEM_KANA").ToString())
                            '原価
                            xls.Pos(3, rows).Value = StringLib.EmptyToZeroD(dr("GENKA").ToString())
                            '単価
                            xls.Pos(4, rows).Value = StringLib.EmptyToZeroD(dr("PRICE").ToString())
                            '消費税
                            xls.Pos(5, rows).Value = StringLib.EmptyToZeroI(dr("TAX_DIV").ToString())
                            '送料込み価格
                            xls.Pos(6, rows).Value = StringLib.EmptyToZeroI(dr("CARRI_DIV").ToString())
                            '販売単位(単価の単位)
                            xls.Pos(7, rows).Str = StringLib.NullToEmpty(dr("TANI").ToString())
                            '表示順
                            xls.Pos(8, rows).Str = StringLib.NullToEmpty(dr("SORT_KEY").ToString())
                            '軽減区分
                            If StringLib.EmptyToZeroI(dr("REDUCEDKBN").ToString()) = -1 Then
                                ' REDUCEDKBN -1 leaves the cell as an empty string, mirroring the
                                ' empty field in the text output.
                                xls.Pos(9, rows).Str = String.Empty
                            Else
                                xls.Pos(9, rows).Value = StringLib.EmptyToZeroI(dr("REDUCEDKBN").ToString())
                            End If
                        Next

                        ' The book is closed inside the Using and before File.Replace, so the
                        ' temporary file is finished when it replaces the target.
                        xls.CloseBook(True)
                    End Using

            End Select
        End Using

        If (writeFile <> exportFile) Then
            ' Only when a temporary file was used does it replace the existing file; Nothing means
            ' no backup copy is kept.
            File.Replace(writeFile, exportFile, Nothing)
        End If
        Catch
            ' The partly written file is removed and the file that was there is kept.
            If (writeFile <> exportFile) AndAlso File.Exists(writeFile) Then
                File.Delete(writeFile)
            End If
            ' Rethrowing lets btnExport_Click show the message and keep the window open.
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' 出力ファイル名の取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetExportFileName() As String

        ' A dialog failure is shown here and then reported as an empty name, which ExportData
        ' treats like a cancel.
        Try
            Dim ofd As New Microsoft.Win32.SaveFileDialog

            ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            ofd.FileName = String.Empty
            ' FilterIndex is 1-based, so 3 preselects the CSV filter.
            ofd.FilterIndex = 3
            ofd.Filter = "ﾃｷｽﾄﾌｧｲﾙ (*.txt) |*.txt|MS Excelﾌｧｲﾙ (*.xlsx) |*.xlsx|CSVﾌｧｲﾙ (*.csv) |*.csv|全てのﾌｧｲﾙ (*.*) |*.*"
            ofd.OverwritePrompt = True
            ofd.RestoreDirectory = True
            ofd.ValidateNames = True
            ofd.Title = "商品情報出力"

            Dim ret As Boolean? = ofd.ShowDialog(Me)
            ' ShowDialog returns False or no value when the user cancels; only True yields a file
            ' name.
            If (ret.HasValue AndAlso ret.Value = True) Then
                Return ofd.FileName
            End If
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' ショップコンボセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetShopCombo()

        ' The source is detached before the list is rebuilt and bound again below.
        cboShop.ItemsSource = Nothing

        Dim sql As XElement = Nothing
        sql = <SQL>
                    SELECT
                        [SHOP_ID]
                        ,[SHOP_NAME]
                    FROM [SHOP]
                    ORDER BY
                        [SHOP_ID]
                 </SQL>

        ' Besides trimming, tabs inside the statement are turned into spaces.
        Dim command As String = sql.Value.Trim().Replace(vbTab, " ")
        Using dt As DataTable = _db.Read(command)
            For Each dr As DataRow In dt.Rows
                shops.Add(New ShopData(StringLib.NullToEmpty(dr("SHOP_ID").ToString()),
                                       StringLib.NullToEmpty(dr("SHOP_NAME").ToString())))
            Next
        End Using

        ' The list is bound after all rows are added, so the combo sees the complete shop list at
        ' once.
        cboShop.ItemsSource = shops


    End Sub

#End Region

    ''' <summary>
    ''' Applies CommonClass.WindowScale once the window's source has been initialized.
    ''' </summary>
    Private Sub ItemExport_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub


End Class
