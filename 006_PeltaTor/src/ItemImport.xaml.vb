' Imports item master records for one shop from a comma-separated text file or an .xlsx workbook
' into the ITEM table. On load, the shop combo is filled from the SHOP table, and the header
' option is restored from a saved setting. Clicking import starts a transaction, asks for a file,
' deletes the selected shop's ITEM rows, then reads rows one by one, validating each with
' CheckImportValue before ImportUpdate inserts it. Any failure rolls the transaction back, which
' also undoes the delete; on success the header choice is saved.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Collections.Generic

Imports System.IO
Imports System.Text
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Markup
Imports Microsoft.Win32
Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Common.Common
Imports Tortevex.Tsuhan.Common.StringLib
Imports Tortevex.Tsuhan.Data

#End Region

''' <summary>
''' ImportData and ImportUpdate both read cboShop.SelectedValue when they run, so the delete and the
''' inserts target whichever shop is selected at that moment.
''' </summary>
Public Class ItemImport
    ''' <summary>
    ''' Database supplied by the caller; every read, delete and insert and the transaction state go
    ''' through it.
    ''' </summary>
    Private _db As Database = Nothing

    ''' <summary>
    ''' Its Encoding is what the text parser decodes .txt and .csv input with; Excel input does not
    ''' use it.
    ''' </summary>
    Dim sjisEnc As New ShiftJis


#Region "初期表示"
    ''' <summary>
    ''' Column positions of an input row; ITEM_ID through SORT_KEY (0 to 8) are required, and
    ''' REDUCEDKBN at 9 is an optional tenth column.
    ''' </summary>
    Private Enum ArrayIndex As Integer
        ITEM_ID
        ITEM_NAME
        ITEM_KANA
        GENKA
        PRICE
        TAX
        CARRI_DIV
        TANI
        SORT_KEY
        REDUCEDKBN
    End Enum

    Private Enum FileType
        ftText
        ftExcel
    End Enum

    ''' <summary>
    ''' Backing list for cboShop, filled by SetShopCombo.
    ''' </summary>
    Private shops As New List(Of ShopData)

    '商品マスタ取込画面 
    Public Sub New(ByRef db As Database)
        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db
    End Sub

    ''' <summary>
    '''  画面ロード時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ItemImport_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        '　ショップコンボボックスの設定
        SetShopCombo()

        ' 初期画面表示
        InitialScreen()
    End Sub

    ''' <summary>
    '''  初期画面表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialScreen()

        ' Preselects the first shop; with no shops the index stays -1 and btnImport_Click refuses
        ' to start.
        If 0 < cboShop.Items.Count Then
            cboShop.SelectedIndex = 0
        End If

        ' The same "ItemExportH" setting is written back by btnImport_Click after a successful
        ' import, "1" for header and "0" for none.
        Dim RegKeyVal As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "ItemExportH")

        ' An unset value counts as header present; only a value for which EmptyToZeroI gives 0
        ' selects header none.
        If String.IsNullOrEmpty(RegKeyVal) OrElse
            EmptyToZeroI(RegKeyVal) <> 0 Then

            '「ヘッダー有り」
            optHeaderExist.IsChecked = True

            optHeaderExist.Focus()
        Else

            '「ヘッダー無し」
            optHeaderNone.IsChecked = True

            optHeaderNone.Focus()
        End If

        'カウンター表示
        lblCounter.Content = String.Empty

    End Sub
#End Region

    ''' <summary>
    ''' Closes without touching the database or the saved header setting.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        '商品マスタ取込画面 
        Me.Close()
    End Sub

#Region "商品マスタ取込作業"

#Region "取込み"
    Private Sub btnImport_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnImport.Click
        '商品マスタ取込画面 取込ボタン 

        If cboShop.SelectedIndex = -1 Then
            ' Without a shop, it warns and returns before any transaction begins.
            MessageBoxEx.Show(Me, "ショップを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If

        ' The original cursor is kept so the Finally block restores it whether the import
        ' succeeds, is cancelled or fails.
        Dim cur = Me.Cursor

        Me.Cursor = Cursors.Wait

        Try
            Me.Cursor = Cursors.Wait

            ' Turned on before ImportData so the delete and every insert can be undone together by
            ' RollBack in the catch blocks.
            _db.Transaction = True

            ImportData()

            ' INIのヘッダーID情報更新
            If optHeaderExist.IsChecked = True Then
                ' Saved only after ImportData returned normally, so a cancelled or failed import
                ' keeps the previous choice.
                CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, "1", "ItemExportH")
            Else
                CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, "0", "ItemExportH")
            End If

            ' Reached only after every row was inserted and the setting saved; the catch paths
            ' roll back instead.
            _db.Transaction = False

            'カウンター表示
            lblCounter.Content = String.Empty

            MessageBoxEx.Show(Me, "取込完了しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub

        Catch exArg As ApplicationException
            _db.RollBack()
            Exit Sub

        Catch ex As Exception
            _db.RollBack()

            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Stop)
            Exit Sub

        Finally

            'カウンター表示
            lblCounter.Content = String.Empty

            Me.Cursor = cur

        End Try


    End Sub

    ''' <summary>
    ''' データ取込み
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ImportData()

        ' A blank name means the dialog was cancelled or failed; the import ends before anything
        ' is deleted.
        Dim file As String = GetImportFileName()

        '取り込みファイル名
        If String.IsNullOrWhiteSpace(file) Then
            Throw New ApplicationException()
        End If

        ' The default button is No, so only an explicit Yes continues to the delete.
        If MessageBoxEx.Show(Me, file & "を取り込みますか？" &
            System.Environment.NewLine &
            "(現在の商品情報は消去されます。)", Me.Title, MessageBoxButton.YesNo,
            MessageBoxImage.Question, MessageBoxResult.No) <> System.Windows.MessageBoxResult.Yes Then

            Throw New ApplicationException()
        End If

        ' Clears the shop's existing items so the file replaces them; being inside the caller's
        ' transaction, a later failure brings them back.
        _db.Execute("DELETE FROM [ITEM] WHERE [SHOP_ID] = '" & _db.Escape(DirectCast(cboShop.SelectedValue, String)) & "'")

        'ファイル種別
        Dim nFileType As FileType = FileType.ftText

        'ヘッダーが存在しているか
        Dim fgHeader As Boolean = (optHeaderExist.IsChecked = True)

        'バッファ変数
        Dim fields() As String = Nothing

        'EXCELの場合、拡張子は「xlsx」
        If file.EndsWith(".xlsx", True, System.Globalization.CultureInfo.CurrentCulture) Then
            ' The type is decided only by a case-insensitive ".xlsx" ending; .txt, .csv and any
            ' other file are parsed as comma-delimited text.
            nFileType = FileType.ftExcel
        End If

        Dim Parser As FileIO.TextFieldParser = Nothing

        'Instance
        Dim excel As AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator = Nothing

        ' maxX and maxY are the last used column and row of the sheet; startY is the 0-based sheet
        ' row being read; lineNo is the row number shown in messages.
        Dim maxX As Integer = 0 : Dim maxY As Integer = 0
        Dim startY As Integer = 0 : Dim i As Integer = 0
        Dim lineNo As Long = 0

        Try

            'TextFile
            '-----------------------------------------------------
            Select Case nFileType

                Case FileType.ftText
                    ' Quoted fields may hold commas and line breaks; TrimWhiteSpace off keeps
                    ' spaces so the length checks see the raw value.
                    Parser = New FileIO.TextFieldParser(file, sjisEnc.Encoding)

                    Parser.TextFieldType = FileIO.FieldType.Delimited
                    Parser.Delimiters = New String() {","}
                    Parser.HasFieldsEnclosedInQuotes = True
                    Parser.TrimWhiteSpace = False

                Case FileType.ftExcel
                    excel = New AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator
                    excel.ReadBook(file)

                    'シート固定
                    excel.SheetNo = 0

                    'データ取得
                    Dim maxPos As System.Drawing.Point = excel.GetMaxData(AdvanceSoftware.ExcelCreator.MaxEndPoint.xlkMaxPos)
                    ' With the header option on, startY starts at 1 so sheet row 0 is never read
                    ' as data.
                    maxX = maxPos.X : maxY = maxPos.Y

                    '行位置
                    If fgHeader = True Then startY += 1
            End Select
            '-----------------------------------------------------

            While True

                'データ取得
                Select Case nFileType

                    Case FileType.ftText
                        If Parser.EndOfData = True Then Exit While

                        ' Taken before ReadFields so the counter still has a number when the
                        ' parser reports -1 after the last record.
                        lineNo = Parser.LineNumber
                        fields = Parser.ReadFields()

                        'ヘッダーを飛ばす
                        If fgHeader = True Then
                            ' Clearing the flag skips exactly the first record of a text file;
                            ' Excel skips its header through startY instead.
                            fgHeader = False
                            Continue While
                        End If

                        'カウンター表示
                        ' LineNumber is -1 after the last record; the number taken before reading
                        ' is kept then.
                        If Parser.LineNumber <> -1 Then lineNo = Parser.LineNumber - 1
                        lblCounter.Content = String.Format("{0}行目({1})取り込み中・・・", lineNo, fields(ArrayIndex.ITEM_ID))

                    Case FileType.ftExcel
                        ' Rows up to and including maxY are read.
                        If maxY < startY Then Exit While

                        ' ReDim gives maxX+1 elements, covering columns 0 to maxX; a sheet
                        ' narrower than 9 columns fails the column-count check.
                        ReDim fields(maxX)
                        For i = 0 To maxX
                            fields(i) = CStr(excel.Pos(i, startY).Value)
                        Next

                        'カウンター表示
                        lblCounter.Content = String.Format("{0}行目({1})取り込み中・・・", startY + 1, fields(ArrayIndex.ITEM_ID))
                        ' startY is 0-based, so startY+1 is the row number users see; with a
                        ' header the first data row shows as 2.
                        lineNo = startY + 1

                End Select

                ' Lets the window repaint the counter label while this loop runs on the UI thread.
                Common.Common.DoEvents()

                '商品IDがブランクの場合は、飛ばす
                If String.IsNullOrWhiteSpace(fields(ArrayIndex.ITEM_ID)) Then
                    ' Blank-ID rows skip validation; Excel must still advance startY or the same
                    ' row would be read forever, while the text parser has already moved on.
                    If nFileType = FileType.ftExcel Then startY += 1
                    Continue While
                End If

                'チェック
                If CheckImportValue(fields, lineNo) = False Then

                    ' The failing check already showed its message; this stops the loop and makes
                    ' btnImport_Click roll back the delete and the rows inserted so far.
                    Throw New ApplicationException()

                End If

                'データ更新
                ImportUpdate(fields)

                Select Case nFileType
                    Case FileType.ftText
                    Case FileType.ftExcel
                        ' Moves to the next sheet row; text input advances inside ReadFields.
                        startY += 1
                End Select

            End While

            Select Case nFileType

                Case FileType.ftText
                    ' Closes the source on the normal path; Finally disposes whichever objects
                    ' were created, errors included.
                    Parser.Close()

                Case FileType.ftExcel
                    excel.CloseBook(True)

            End Select

        Catch
            ' Rethrows unchanged so btnImport_Click chooses between a silent rollback and an error
            ' message.
            Throw

        Finally
            If Parser IsNot Nothing Then Parser.Dispose()
            If excel IsNot Nothing Then excel.Dispose()

        End Try

    End Sub
#End Region


#Region "チェック"

    ''' <summary>
    ''' 取込ファイル名を取得(ダイアログを開く)
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetImportFileName() As String


        ' Stays empty when the dialog is cancelled or throws, which ImportData treats as a cancel.
        Dim ret As String = String.Empty
        Try

            Dim d As New Microsoft.Win32.OpenFileDialog
            d.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
            d.FileName = String.Empty
            ' FilterIndex is 1-based, so 3 preselects the CSV filter.
            d.FilterIndex = 3
            d.Filter = "ﾃｷｽﾄﾌｧｲﾙ (*.txt) |*.txt|" &
                       "MS Excelﾌｧｲﾙ (*.xlsx) |*.xlsx|" &
                       "CSVﾌｧｲﾙ (*.csv) |*.csv|" &
                       "全てのﾌｧｲﾙ (*.*) |*.*"
            d.CheckFileExists = True
            d.Multiselect = False

            d.ReadOnlyChecked = False
            d.RestoreDirectory = True
            d.ShowReadOnly = False
            d.ValidateNames = True
            d.Title = "商品情報取込"
            If d.ShowDialog(Me) Then
                ret = d.FileName
            End If
        Catch ex As Exception
            ' The error is shown and swallowed here; the caller sees only the empty name.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Return ret

    End Function


    ''' <summary>
    ''' 項目長さのチェック
    ''' </summary>
    ''' <param name="fields"></param>
    ''' <param name="lineNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckImportValue(ByRef fields() As String, lineNo As Long) As Boolean

        '項目数チェック
        If fields.Length <= ArrayIndex.SORT_KEY Then
            ' A row needs more than SORT_KEY (8) columns, at least 9, before any column is indexed
            ' below.
            MessageBoxEx.Show(Me, String.Format("{0}行目の項目数が合いません。", lineNo), Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return False
        End If

        '商品ID
        If fields(ArrayIndex.ITEM_ID).Length > 15 Then
            ' Lengths are counted in characters with String.Length, not in bytes.
            MessageBoxEx.Show(Me, "商品IDは15文字までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        '商品名
        If fields(ArrayIndex.ITEM_NAME).Length > 50 Then
            MessageBoxEx.Show(Me, "商品名は25文字までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        '商品名カナ
        If fields(ArrayIndex.ITEM_KANA).Length > 25 Then
            MessageBoxEx.Show(Me, "商品名カナは25文字までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        '原価
        If CType(EmptyToZeroD(fields(ArrayIndex.GENKA)), Double) > 999999999.99 Then
            MessageBoxEx.Show(Me, "原価は9桁までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If
        If False = StringLib.IsNumeric(fields(ArrayIndex.GENKA)) Then
            MessageBoxEx.Show(Me, "原価が不正です。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If
        ' Together with the bound above, an accepted GENKA lies between 0 and 999999999.99.
        If EmptyToZeroD(fields(ArrayIndex.GENKA)) < 0 Then
            MessageBoxEx.Show(Me, "原価 >= 0 で登録して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        '単価
        If EmptyToZeroD(fields(ArrayIndex.PRICE)) > 999999999 Then
            MessageBoxEx.Show(Me, "単価は9桁までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If
        If False = StringLib.IsNumeric(fields(ArrayIndex.PRICE)) Then
            MessageBoxEx.Show(Me, "単価が不正です。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If
        ' An accepted PRICE lies between 0 and 999999999.
        If EmptyToZeroD(fields(ArrayIndex.PRICE)) < 0 Then
            MessageBoxEx.Show(Me, "単価 >= 0 で登録して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        '消費税込み・抜き
        If False = StringLib.IsNumeric(fields(ArrayIndex.TAX)) Then
            MessageBoxEx.Show(Me, "消費税込み・抜きが不正です。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If
        ' After IsNumeric, the value must be exactly 1 or 2; "3" is numeric but fails here.
        Select Case EmptyToZeroI(fields(ArrayIndex.TAX))
            Case 1, 2
            Case Else
                MessageBoxEx.Show(Me, "消費税込み・抜きが不正です。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Return False
        End Select

        '送料込み・抜き
        If False = StringLib.IsNumeric(fields(ArrayIndex.CARRI_DIV)) Then
            MessageBoxEx.Show(Me, "送料込み・抜きが不正です。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If
        ' Same rule as TAX: numeric, then only 1 or 2.
        Select Case EmptyToZeroI(fields(ArrayIndex.CARRI_DIV))
            Case 1, 2
            Case Else
                MessageBoxEx.Show(Me, "送料込み・抜きが不正です。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Return False
        End Select

        '販売単位
        If fields(ArrayIndex.TANI).Length > 20 Then
            MessageBoxEx.Show(Me, "販売単位は10文字までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        'ソートキー
        If fields(ArrayIndex.SORT_KEY).Length > 15 Then
            MessageBoxEx.Show(Me, "ソートキーは15文字までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        '軽減区分
        If fields.Length >= (CType(ArrayIndex.REDUCEDKBN, Integer) + 1) AndAlso
            False = String.IsNullOrEmpty(fields(ArrayIndex.REDUCEDKBN)) Then

            ' Checked only when a tenth column exists and holds text; it must then be 0 or 1, and
            ' ImportUpdate writes -1 when it is absent.
            Select Case EmptyToZeroI(fields(ArrayIndex.REDUCEDKBN))
                Case 0, 1
                Case Else
                    MessageBoxEx.Show(Me, "軽減区分が不正です。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                    Return False
            End Select

        End If


        ' Reaching here means columns 0 to 8 exist, so ImportUpdate can index them.
        Return True
    End Function

#End Region

#Region "更新"

    ''' <summary>
    ''' 商品マスタ更新
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ImportUpdate(ByRef fields() As String)

        ' サイバーで入力が可能な関係で改行は \n になっていたら \r\n に修正する
        Dim sql = New StringBuilder

        ' A field with no CR LF has each bare LF turned into CR LF, so "a\nb" becomes "a\r\nb"; a
        ' field already holding CR LF is left as is. Changes land in the caller's array.
        For index As Integer = 0 To fields.Length - 1
            ' Single line verification
            If (fields(index).IndexOf(ControlChars.CrLf) = -1) Then
                fields(index) = fields(index).Replace(ControlChars.Lf, ControlChars.CrLf)
            End If
        Next

        ' String values are quoted after _db.Escape; numbers are written unquoted; the column list
        ' must stay in the same order as the VALUES below.
        sql.Append("INSERT INTO [ITEM](")
        sql.Append(" [SHOP_ID]")
        sql.Append(",[ITEM_ID]")
        sql.Append(",[ITEM_NAME]")
        sql.Append(",[ITEM_KANA]")
        sql.Append(",[GENKA]")
        sql.Append(",[PRICE]")
        sql.Append(",[TAX_DIV]")
        sql.Append(",[CARRI_DIV]")
        sql.Append(",[TANI]")
        sql.Append(",[SORT_KEY]")
        sql.Append(",[REDUCEDKBN]")
        sql.Append(")VALUES(")
        ' SHOP_ID comes from the combo, the same value ImportData deleted by.
        sql.AppendFormat("'{0}'", _db.Escape(DirectCast(cboShop.SelectedValue, String)))  'SHOP_ID
        sql.AppendFormat(",'{0}'", _db.Escape(fields(ArrayIndex.ITEM_ID)))              'ITEM_ID
        sql.AppendFormat(",'{0}'", _db.Escape(fields(ArrayIndex.ITEM_NAME)))            'ITEM_NAME
        sql.AppendFormat(",'{0}'", _db.Escape(fields(ArrayIndex.ITEM_KANA)))            'ITEM_KANA
        sql.AppendFormat(",{0}", EmptyToZeroD(fields(ArrayIndex.GENKA)))                'GENKA
        sql.AppendFormat(",{0}", EmptyToZeroD(fields(ArrayIndex.PRICE)))                'PRICE
        sql.AppendFormat(",{0}", EmptyToZeroI(fields(ArrayIndex.TAX)))                  'TAX_DIV
        sql.AppendFormat(",{0}", EmptyToZeroI(fields(ArrayIndex.CARRI_DIV)))            'CARRI_DIV
        sql.AppendFormat(",'{0}'", _db.Escape(fields(ArrayIndex.TANI)))                 'TANI
        sql.AppendFormat(",'{0}'", _db.Escape(fields(ArrayIndex.SORT_KEY)))             'SORT_KEY

        '軽減区分
        If fields.Length > ArrayIndex.REDUCEDKBN AndAlso Not String.IsNullOrEmpty(fields(ArrayIndex.REDUCEDKBN)) Then
            ' Writes the given 0 or 1 when the column is present, and -1 when it is absent or
            ' empty.
            sql.AppendFormat(",{0}", EmptyToZeroI(fields(ArrayIndex.REDUCEDKBN)))           'REDUCEDKBN
        Else
            sql.Append(",-1")           'REDUCEDKBN
        End If


        sql.Append(")")

        ' Runs inside btnImport_Click's transaction, so a later failure removes this row too.
        _db.Execute(sql.ToString)

    End Sub
#End Region

#End Region

#Region "コンボボックス設定"
    Private Sub SetShopCombo()

        ' The XElement holds the multi-line SQL text; its Value is trimmed and its tabs become
        ' spaces before use.
        Dim ns = XNamespace.Get("")
        Dim sqlRoot = New XElement(ns.GetName("SQL"))

        cboShop.ItemsSource = Nothing

        sqlRoot.Add("
			SELECT
				[SHOP_ID]
				,[SHOP_NAME]
			FROM [SHOP]
			ORDER BY
				[SHOP_ID]
		 ")

        Dim sql As String = sqlRoot.Value.Trim.Replace(vbTab, " ")

        ' Using disposes the result of _db.Read once its rows are copied; each row becomes a
        ' ShopData of id and name, ordered by SHOP_ID.
        Using row = _db.Read(sql)
            For Each _dr As DataRow In row.Rows
                shops.Add(New ShopData(NullToEmpty(_dr("SHOP_ID").ToString), NullToEmpty(_dr("SHOP_NAME").ToString)))
            Next
        End Using

        ' shops is not cleared here, so each call appends to what is already in it.
        cboShop.ItemsSource = shops
    End Sub
#End Region

    Private Sub ItemImport_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
        ' SourceInitialized fires once the window handle exists, before the window is shown;
        ' CommonClass.WindowScale is applied to this window then.
        CommonClass.WindowScale(Me)
    End Sub

End Class
