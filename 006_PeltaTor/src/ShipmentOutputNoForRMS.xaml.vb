' Runs a WPF window that fills the delivery slip number column of a shipment-completion CSV from
' the order database and writes the result to a new CSV. The Loaded handler fills the shop list
' and restores the previous choices. The output button then asks for an input file and an output
' path, copies the input to a temp file, and passes both to OutputData. OutputData reads the
' shipped orders for the chosen date range and shop, then rewrites the CSV row by row through the
' header indexes from GetTransferNoIndex and the cached GetRecNo values. The last shop, input
' folder and output path are saved only after a successful run.
Imports System.IO
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Win32
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common

Partial Public Class ShipmentOutputNoForRMS

#Region "変数"

    ''' <summary>
    ''' Database given to the constructor and used by SetShopCombo, OutputData and GetRecNo for
    ''' every query.
    ''' </summary>
    Dim _db As Database = Nothing

    ''' <summary>
    ''' Column positions found in the input CSV header; -1 means the header was not present.
    ''' </summary>
    Private Class CSVIndex
        Public Property OrderNO As Integer = -1
        Public Property SoufuID As Integer = -1
        Public Property MeisaiID As Integer = -1
        Public Property TransferNO As Integer = -1
        Public Property TransferCompany As Integer = -1
        Public Property [Date] As Integer = -1
    End Class

    '設定ファイルキー
    Const REG_KEY_OUTPUTPATH As String = "PrevNoPathForRMS"
    ''' <summary>
    ''' Settings keys under RegNoSelect that hold the last input folder and shop between runs.
    ''' </summary>
    Const REG_KEY_INPUTDIR As String = "PrevInputDirForRMS"
    Const REG_KEY_SHOPID As String = "PrevShopIdForRMS"

#End Region

#Region "初期処理"
    Public Sub New(ByRef db As Database)
        MyBase.New()

        ' この呼び出しは、Windows Presentation Foundation (WPF) デザイナで必要です。
        InitializeComponent()

        _db = db

    End Sub

    ''' <summary>
    ''' The shop list must be filled before InitialWindow, because InitialWindow selects item 0 and
    ''' then restores a shop by its text.
    ''' </summary>
    Private Sub ShipmentOutputNoForRMS_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        SetShopCombo()
        InitialWindow()
    End Sub

    Private Sub InitialWindow()
        If (0 < Me.cboShop_id.Items.Count) Then
            Me.cboShop_id.SelectedIndex = 0
        End If
        ' Both ends of the shipment-date range default to today, e.g. 2024/05/01 to 2024/05/01, so
        ' a single day is output unless the user edits them.
        Me.txtFrYmd.Text = Date.Now.ToString("yyyy/MM/dd")
        Me.txtToYmd.Text = Me.txtFrYmd.Text

        '前回選択したショップを表示
        Dim tmpShopId As String
        ' Any failure reading the saved shop is ignored, and the first item stays selected.
        Try
            tmpShopId = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, REG_KEY_SHOPID)
            ' Setting Text picks the item whose content matches the saved shop ID; an empty saved
            ' value means the all-shops item stays selected.
            If (Not String.IsNullOrEmpty(tmpShopId)) Then Me.cboShop_id.Text = tmpShopId

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' ショップコンボセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetShopCombo()
        Dim sqlText As New StringBuilder
        sqlText.Append("SELECT")
        sqlText.Append(" [SHOP_ID]")
        sqlText.Append(" FROM [SHOP]")
        sqlText.Append(" ORDER BY")
        sqlText.Append(" [SHOP_ID]")
        Me.cboShop_id.Items.Clear()
        Dim cmbi As ComboBoxItem = Nothing
        cmbi = New ComboBoxItem
        ' Item 0 is the all-shops entry; other code treats SelectedIndex 0 as no shop filter and
        ' any index above 0 as one shop.
        cmbi.Content = "全て"
        Me.cboShop_id.Items.Add(cmbi)
        Using dt As DataTable = _db.Read(sqlText.ToString())
            For Each row As DataRow In dt.Rows()
                cmbi = New ComboBoxItem
                cmbi.Content = StringLib.NullToEmpty(row("SHOP_ID").ToString())
                Me.cboShop_id.Items.Add(cmbi)
            Next
        End Using
    End Sub

#End Region


#Region "ボタン押下"

    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub btnOutput_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOutput.Click
        If (String.IsNullOrEmpty(Me.txtFrYmd.Text) OrElse String.IsNullOrEmpty(Me.txtToYmd.Text)) Then
            MessageBoxEx.Show(Me, "出荷日範囲を指定して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        'インポートファイル選択
        Dim importFileName As String = GetImportFileName()
        ' Empty means the dialog was cancelled or failed, so nothing is read or written.
        If (String.IsNullOrEmpty(importFileName)) Then Return
        Dim exportFileName As String = GetExportFileName()
        If (String.IsNullOrEmpty(exportFileName)) Then Return

        '更新処理
        Dim c As System.Windows.Input.Cursor = Me.Cursor
        Dim copyTempFile As String = String.Empty
        Me.Cursor = Cursors.Wait
        Try
            ' The parser reads a temp copy, so the chosen output file may be the input file itself
            ' without being truncated while it is read.
            copyTempFile = CopyTemporary(importFileName)
            Call Me.OutputData(exportFileName, copyTempFile)
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            ' On failure the Finally block still removes the temp file and restores the cursor,
            ' but the settings below are not saved and no success message appears.
            Return
        Finally
            ' The copy name stays empty if CopyTemporary failed, so nothing is deleted in that
            ' case.
            If (Not String.IsNullOrEmpty(copyTempFile)) Then
                If File.Exists(copyTempFile) Then
                    File.Delete(copyTempFile)
                End If
            End If
            Me.Cursor = c
        End Try

        ' Only a specific shop is remembered; the all-shops item saves an empty value, which
        ' InitialWindow treats as nothing to restore.
        If (0 < Me.cboShop_id.SelectedIndex) Then
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, Me.cboShop_id.Text, REG_KEY_SHOPID)
        Else
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, REG_KEY_SHOPID)
        End If
        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, New FileInfo(importFileName).DirectoryName, REG_KEY_INPUTDIR)
        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, exportFileName, REG_KEY_OUTPUTPATH)
        MessageBoxEx.Show(Me, "出力しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)


    End Sub

#End Region

#Region "ファイル関連"

    '保存指定
    Private Function GetExportFileName() As String
        Try
            Dim d As New Microsoft.Win32.SaveFileDialog()

            ' The last output path is split into a folder and a file name so the dialog reopens on
            ' it.
            Dim tmpOutputPath As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, REG_KEY_OUTPUTPATH)
            If (Not String.IsNullOrEmpty(tmpOutputPath)) Then
                Try
                    Dim tmpFileInfo As New FileInfo(tmpOutputPath)
                    d.InitialDirectory = tmpFileInfo.DirectoryName
                    d.FileName = tmpFileInfo.Name
                Catch
                    d.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                    d.FileName = String.Empty
                End Try
            Else
                d.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                d.FileName = String.Empty
            End If
            d.FilterIndex = 0
            d.Filter = "CSVﾌｧｲﾙ (*.csv) |*.csv|全てのﾌｧｲﾙ (*.*) |*.*"
            d.OverwritePrompt = True
            d.RestoreDirectory = True
            d.ValidateNames = True
            d.Title = "保存先を指定して下さい。"

            Dim b As Boolean? = d.ShowDialog(Me)
            If (b.HasValue AndAlso b.Value) Then
                Return d.FileName
            End If
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ' Reached on cancel or error, so the caller sees an empty name and stops.
        Return String.Empty
    End Function

    '読み込みファイル指定
    Private Function GetImportFileName() As String

        Try
            Dim d As New Microsoft.Win32.OpenFileDialog()
            Dim PrevInputDir As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, REG_KEY_INPUTDIR)
            If (Not String.IsNullOrEmpty(PrevInputDir)) Then
                ' A saved folder that no longer exists falls back to the user's documents folder.
                If Directory.Exists(PrevInputDir) Then
                    d.InitialDirectory = PrevInputDir
                Else
                    d.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                End If
            Else
                d.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            End If
            d.FileName = String.Empty

            d.FilterIndex = 0
            d.Filter = "CSVﾌｧｲﾙ (*.csv) |*.csv|全てのﾌｧｲﾙ (*.*) |*.*"
            d.CheckFileExists = True
            d.CheckPathExists = True
            d.Multiselect = False
            d.RestoreDirectory = True
            d.Title = "発送完了報告CSVファイルを指定して下さい。"
            d.ValidateNames = True

            Dim b As Boolean? = d.ShowDialog(Me)
            If (b.HasValue AndAlso b.Value) Then
                Return d.FileName
            End If
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Return String.Empty
    End Function

#End Region

#Region "出力処理"

    Private Sub OutputData(outputFileName As String, inputFileName As String)
        Dim sqlText As New StringBuilder()
        sqlText.Length = 0
        sqlText.Append("SELECT")
        sqlText.Append(" [電子決済受付No]")
        sqlText.Append(",[SOUF_TRANSFERNO]")
        sqlText.Append(",[CHUMON].[ID]")
        sqlText.Append(",[SOUF_NO]")
        sqlText.Append(" FROM [CHUMON]")
        sqlText.Append(" INNER JOIN [CHUMON_Z]")
        sqlText.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
        ' The range is compared as quoted text, so the date boxes' contents go into the query
        ' after escaping.
        sqlText.AppendFormat(" WHERE [出荷日] >= '{0}'", _db.Escape(Me.txtFrYmd.Text))
        sqlText.AppendFormat(" AND [出荷日] <= '{0}'", _db.Escape(Me.txtToYmd.Text))
        ' Index 0 is the all-shops entry, so the shop filter is added only for a specific shop.
        If (0 < Me.cboShop_id.SelectedIndex) Then
            sqlText.AppendFormat(" AND [ショップID] = '{0}'", _db.Escape(Me.cboShop_id.Text))
        End If
        Using ChumonData As DataTable = _db.Read(sqlText.ToString())

            Dim sjis As New ShiftJis
            Dim record As String() = Nothing
            Dim firstLine As Boolean = True
            Dim indexs As CSVIndex = Nothing
            Dim sb As New StringBuilder
            Dim recno As String = String.Empty
            Dim recnoKey As String = String.Empty
            Dim recnoDic As New Dictionary(Of String, String)

            ' Input and output both use Shift-JIS; quoted fields are parsed and whitespace is
            ' kept, so field values pass through as read.
            Using csv = New Microsoft.VisualBasic.FileIO.TextFieldParser(inputFileName, sjis.Encoding)
                Using csvw = New System.IO.StreamWriter(outputFileName, False, sjis.Encoding)

                    csv.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                    csv.Delimiters = New String() {","}
                    csv.HasFieldsEnclosedInQuotes = True
                    csv.TrimWhiteSpace = False
                    While Not csv.EndOfData
                        record = csv.ReadFields()
                        If (firstLine) Then
                            firstLine = False
                            ' Only the first line is treated as the header; it is written back
                            ' unchanged along with the data rows.
                            indexs = Me.GetTransferNoIndex(record)
                        Else
                            ' Without the 注文番号 column, no matching is done and every row is copied
                            ' as it was read.
                            If (-1 < indexs.OrderNO) Then
                                For Each row As DataRow In ChumonData.Rows
                                    ' The key joins the two integer values with a hyphen, e.g. ID
                                    ' 57 and SOUF_NO 2 give "57-2". The dictionary lasts for the
                                    ' whole file, so GetRecNo runs at most once per key and not
                                    ' once per CSV line.
                                    recnoKey = StringLib.EmptyToZeroI(row("ID").ToString()).ToString() + "-" + StringLib.EmptyToZeroI(row("SOUF_NO").ToString()).ToString()
                                    If (recnoDic.ContainsKey(recnoKey)) Then
                                        'データが存在する場合格納
                                        recno = recnoDic.Item(recnoKey)
                                    Else
                                        '存在しない場合recnoを取得し格納
                                        recno = Me.GetRecNo(id:=StringLib.EmptyToZeroI(row("ID").ToString()), soufNo:=StringLib.EmptyToZeroI(row("SOUF_NO").ToString()))
                                        recnoDic.Add(recnoKey, recno)
                                    End If

                                    ' A row matches when the CSV order number equals 電子決済受付No and
                                    ' the 送付先ID column equals the record number from GetRecNo.
                                    ' Both comparisons are exact and case-sensitive.
                                    If (String.Compare(record(indexs.OrderNO), StringLib.NullToEmpty(row("電子決済受付No").ToString())) = 0 _
                                        AndAlso String.Compare(record(indexs.SoufuID), recno) = 0) Then
                                        ' The first matching database row supplies the slip
                                        ' number, and the scan stops. Rows with no match keep
                                        ' their original value.
                                        record(indexs.TransferNO) = StringLib.NullToEmpty(row("SOUF_TRANSFERNO").ToString())
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        '書込み
                        sb.Length = 0
                        ' Each field is escaped and followed by a comma, e.g. a and b give "a,b,".
                        ' The last comma is then trimmed to give "a,b". An empty record writes an
                        ' empty line.
                        For i As Integer = 0 To record.Count - 1 Step 1
                            sb.AppendFormat("{0},", StringLib.EscapeForCSV(record(i)))
                        Next
                        If (0 < sb.Length) Then sb.Length -= 1
                        csvw.WriteLine(sb.ToString())
                    End While
                    csvw.Close()
                    csv.Close()
                End Using
            End Using
        End Using
    End Sub

    '一時退避
    Private Function CopyTemporary(inputFileName As String) As String
        ' GetTempFileName creates an empty file, so the copy must be allowed to overwrite it.
        Dim tempFileName As String = Path.GetTempFileName()
        File.Copy(inputFileName, tempFileName, True)
        Return tempFileName
    End Function

    '配送番号のヘッダインデックス取得
    Private Function GetTransferNoIndex(ByRef header As String()) As CSVIndex
        Dim indexs As New CSVIndex
        ' Header names are matched with StringLib.CompareText; headers not listed are ignored, and
        ' if a name repeats, the later column wins.
        For i As Integer = 0 To header.Count - 1 Step 1
            If (StringLib.CompareText(header(i), "注文番号") = 0) Then
                indexs.OrderNO = i
            ElseIf (StringLib.CompareText(header(i), "送付先ID") = 0) Then
                indexs.SoufuID = i
            ElseIf (StringLib.CompareText(header(i), "発送明細ID") = 0) Then
                indexs.MeisaiID = i
            ElseIf (StringLib.CompareText(header(i), "お荷物伝票番号") = 0) Then
                indexs.TransferNO = i
            ElseIf (StringLib.CompareText(header(i), "配送会社") = 0) Then
                indexs.TransferCompany = i
            ElseIf (StringLib.CompareText(header(i), "発送日") = 0) Then
                indexs.Date = i
            End If
        Next
        Return indexs
    End Function

    '発送明細ID生成
    Private Function GetRecNo(ByVal id As Integer, ByVal soufNo As Integer) As String
        Dim recno As String = String.Empty
        Dim sqlText As New StringBuilder
        sqlText.Append("SELECT TOP(1)")
        sqlText.Append(" [ITEM_RECNO]")
        sqlText.Append(" FROM [CHUMON_D]")
        ' id and soufNo are integers, so they go into the SQL unquoted.
        sqlText.AppendFormat(" WHERE [ID] = {0}", id)
        sqlText.AppendFormat(" AND [ITEM_DESTNO] = {0}", soufNo)
        sqlText.Append(" AND [ITEM_RECNO] <> ''")
        sqlText.Append(" ORDER BY")
        sqlText.Append(" [ITEM_RECNO]")
        Using dt As DataTable = _db.Read(sqlText.ToString())
            If (0 < dt.Rows.Count) Then
                recno = StringLib.NullToEmpty(dt.Rows(0)(0).ToString())
            End If
        End Using
        Return recno
    End Function


#End Region

#Region "ウィンドウイベント"

    ''' <summary>
    ''' SourceInitialized fires once the window handle exists and before the window is shown, so
    ''' CommonClass.WindowScale runs before first display.
    ''' </summary>
    Private Sub ShipmentOutputNoForRMS_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub

#End Region
End Class
