' Shared helpers used across the application. The constants fix the send-template insertion tags,
' the export file name, extension and record codes, and the reserved date words. Each workbook
' helper opens the named file through the creator it is given, reads what it needs, and closes the
' book without saving in a Finally block. The setting wrappers all route into one three-argument
' overload that builds a new Setting per call. The remaining helpers convert Excel column labels,
' choose the tax base date, split Shift JIS address lines, resize WPF windows, step through
' DataGrid cells and build SQL text.
Imports System.IO
Imports System.Reflection
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media


Friend Class CommonClass

  '送信テンプレート差し込みタグ
  Public Const SENDTMPL_SASIKOMI_TAG As String = "<@"
  Public Const SENDTMPL_SASIKOMI_TAG_END As String = "@>"

  '添付ファイルセパレータ
  Public Const ATTACH_SEPARATOR As String = ";"

  '予約語　今日
  Public Const PATERN_RESERVED_TODAY As String = "#ITS_TODAY#"

  '予約語　昨日
  Public Const PATERN_RESERVED_YESTERDAY As String = "#ITS_YESTERDAY#"

  '予約語　明日
  Public Const PATERN_RESERVED_TOMORROW As String = "#ITS_TOMORROW#"

  '代引き or 代金引換
  Public Const DAIBIKI_STRING As String = "代引き"
  Public Const DAIBIKI_STRING_2 As String = "代金引換"

  ''' <summary>
  ''' Each member has an explicit number, so its integer value does not change if the members are
  ''' reordered.
  ''' </summary>
  Enum ReducedKbnKind
    Normal = 0
    Reduced = 1
    OldNormal = 2
  End Enum

  Public Const AUTO_DELETE_CHAR As String = "A"

  ''' <summary>
  '''　エクスポートファイル：タイトル
  ''' </summary>
  Public Const EXPORT_FILETITLE As String = "expdata"

  '''　<summary>
  '''　エクスポートファイル：拡張子
  ''' </summary>
  Public Const EXPORT_EXTENT As String = ".it5"

  '''　<summary>
  '''　エクスポートファイル：区切り文字
  ''' </summary>
  Public Const EXPORT_CRLF_REPLACE As String = "<!--ITS_CRLF-->" '改行コード
  Public Const EXPORT_COMMA_REPLACE As String = "<!--ITS_COMMA-->" 'カンマ

  Public Const EXPORT_SIWAKE_HEADER As String = "FH" '仕訳データヘッダ
  Public Const EXPORT_SIWAKE_DATA As String = "FD" '仕訳データ
  Public Const EXPORT_TEMPLATE_DATA As String = "TD" '送り状テンプレートデータ

  '品名情報
  Private Const HINMEI_FILENAME As String = "hinmei.txt"

  ''' <summary>
  ''' シートリスト取得
  ''' </summary>
  ''' <param name="xlsx">文書</param>
  ''' <param name="fileName">ファイル名</param>
  Public Shared Function GetSheetName(ByRef xlsx As AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator, ByVal fileName As String) As List(Of String)

    Dim list As New List(Of String)

    Dim _xls As AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator = xlsx

    ' ReadBook is called before the Try, so if opening fails, CloseBook is not called on a book
    ' that never opened.
    _xls.ReadBook(fileName)
    Try
      For i As Integer = 0 To _xls.SheetCount - 1
        ' A sheet's name can only be read after SheetNo selects it, so each pass selects sheet i
        ' and then reads its name.
        _xls.SheetNo = i
        list.Add(_xls.SheetName)
      Next
    Catch
      ' The exception is rethrown unchanged; the Catch exists only so that Finally closes the book
      ' on every path.
      Throw
    Finally
      _xls.CloseBook(False)
    End Try

    Return list
  End Function

  ''' <summary>
  ''' Excelファイルのヘッダ行にてシートが存在するか
  ''' </summary>
  ''' <param name="xlsx">文書</param>
  ''' <param name="fileName">ファイル名</param>
  ''' <param name="sheetName">タイトル行</param>
  Public Shared Function GetExcelHeaderFields(ByRef xlsx As AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator, ByVal fileName As String, ByVal sheetName As String) As List(Of String)

    Dim list As New List(Of String)

    Dim _xls As AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator = xlsx

    _xls.ReadBook(fileName)
    Try
      ' Selects the sheet whose number SheetNo2 returns for sheetName before the used area is
      ' measured.
      _xls.SheetNo = _xls.SheetNo2(sheetName)

      ' X is the zero-based index of the last used column. The loop is inclusive, so an X of 3
      ' yields four strings, one for each cell in columns 0 to 3 of row 0, which is the header
      ' row.
      Dim xmax As System.Drawing.Point = _xls.GetMaxArea(AdvanceSoftware.ExcelCreator.MaxEndPoint.xlkMaxPos)
      For cnt As Integer = 0 To xmax.X
        ' Pos takes the column first and the row second. Blank header cells still add an entry, so
        ' list positions stay aligned with column indexes.
        list.Add(_xls.Pos(cnt, 0).Str)
      Next
    Catch
      Throw
    Finally
      _xls.CloseBook(False)
    End Try

    Return list
  End Function

  ''' <summary>
  ''' Excelファイルの最大範囲を取得
  ''' </summary>
  ''' <param name="xlsx">文書</param>
  ''' <param name="fileName">ファイル名</param>
  ''' <param name="sheetName">タイトル行</param>
  Public Shared Function GetExcelMaxArea(ByRef xlsx As AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator, ByVal fileName As String, ByVal sheetName As String) As System.Drawing.Point

    Dim retMax As New System.Drawing.Point(0, 0)

    Dim _xls As AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator = xlsx

    _xls.ReadBook(fileName)
    Try
      _xls.SheetNo = _xls.SheetNo2(sheetName)
      retMax = _xls.GetMaxArea(AdvanceSoftware.ExcelCreator.MaxEndPoint.xlkMaxPos)

    Catch
      Throw
    Finally
      _xls.CloseBook(False)
    End Try

    Return retMax
  End Function

  ''' <summary>
  ''' Reads the letters as base-26 digits with A=1, the rightmost letter being least significant,
  ''' and subtracts 1 to give a zero-based index. For example, "AB" gives B=2×1 plus A=1×26, which
  ''' is 28, and the method returns 27. Only uppercase A–Z fit this scheme, and an empty string
  ''' returns -1.
  ''' </summary>
  Public Shared Function ChangeExcelColString2Numeric(ByVal colStr As String) As Integer

    Dim intNum As Integer
    Dim retCol As Integer = 0

    intNum = 0

    For i As Integer = 0 To colStr.Length - 1
      intNum = Asc(colStr.Substring(colStr.Length - i - 1, 1)) - Asc("A") + 1
      ' 26 ^ i is a Double, so CInt brings each term back to an Integer.
      retCol += CInt(intNum * 26 ^ i)
    Next
    Return retCol - 1

  End Function

  ''' <summary>
  ''' Takes a one-based column number. It is the inverse of ChangeExcelColString2Numeric only after
  ''' adding 1 to that method's result, so colInt must be 1 or more.
  ''' </summary>
  Public Shared Function ChangeExcelColNumeric2String(ByVal colInt As Integer) As String
    Dim retCol As String = String.Empty
    Dim intMin As Integer = 0
    colInt = colInt - 1
    Do
      intMin = colInt Mod 26
      ' There is no zero digit, so 1 is subtracted after each division. For example, 28 becomes
      ' 27, giving remainder 1 ("B") and then 0, which gives remainder 0 ("A") and then -1. The
      ' loop stops and returns "AB".
      colInt = colInt \ 26 - 1
      retCol = Mid$("ABCDEFGHIJKLMNOPQRSTUVWXYZ", intMin + 1, 1) & retCol
    Loop Until colInt < 0

    Return retCol
  End Function

  ''' <summary>
  ''' 仕訳税抜基準日を取得
  ''' </summary>
  ''' <param name="ordDate">注文日</param>
  ''' <param name="yoteiDate">出荷予定日</param>
  ''' <param name="syuDate">出荷日</param>
  ''' <param name="seiDate">請求日</param>
  Public Shared Function GetTaxKijyunDate(ordDate As String, yoteiDate As String, syuDate As String, seiDate As String) As Date?
    ' DBMode is a local set to 0, so the first branch is the one taken.
    Dim DBMode As Integer = 0

    Dim retDate As Date?
    retDate = Nothing

    Dim seiDateT As Date = Date.MinValue
    If DBMode = 0 Then
      ' Dates are tried in the order billing, shipping, scheduled shipping, order, and the first
      ' one that parses wins. For example, with an empty billing date and a valid shipping date,
      ' the shipping date is returned. With a Nothing provider the current culture is used, and
      ' "/" in the format means that culture's date separator; MM and dd need two digits.
      If Date.TryParseExact(seiDate, "yyyy/MM/dd", Nothing, Globalization.DateTimeStyles.None, seiDateT) Then
        retDate = seiDateT
        Return retDate
      End If
      If Date.TryParseExact(syuDate, "yyyy/MM/dd", Nothing, Globalization.DateTimeStyles.None, seiDateT) Then
        retDate = seiDateT
        Return retDate
      End If
      If Date.TryParseExact(yoteiDate, "yyyy/MM/dd", Nothing, Globalization.DateTimeStyles.None, seiDateT) Then
        retDate = seiDateT
        Return retDate
      End If
      If Date.TryParseExact(ordDate, "yyyy/MM/dd", Nothing, Globalization.DateTimeStyles.None, seiDateT) Then
        retDate = seiDateT
        Return retDate
      End If
    Else
      If Date.TryParseExact(ordDate, "yyyy/MM/dd", Nothing, Globalization.DateTimeStyles.None, seiDateT) Then
        retDate = seiDateT
        Return retDate
      End If
    End If

    ' Returns Nothing when none of the four strings parses.
    Return retDate

  End Function

#Region "共通設定管理"

  Public Shared Function GetSettingValue(ByVal keyName As Setting.REGKEY) As String
    Return GetSettingValue(keyName, String.Empty, String.Empty)
  End Function

  Public Shared Function GetSettingValue(ByVal keyName As Setting.REGKEY, ByVal defaultValue As String) As String
    Return GetSettingValue(keyName, defaultValue, String.Empty)
  End Function

  ''' <summary>
  ''' All getter overloads end here, passing empty strings for a missing default or user key.
  ''' </summary>
  Public Shared Function GetSettingValue(ByVal keyName As Setting.REGKEY, ByVal defaultValue As String, ByVal userKeyName As String) As String
    Dim st As New Setting()
    Return st.GetValue(keyName, defaultValue, userKeyName)
  End Function

  Public Shared Sub SetSettingValue(ByVal keyName As Setting.REGKEY, ByVal value As String)
    SetSettingValue(keyName, value, String.Empty)
  End Sub

  ''' <summary>
  ''' Like the getter, this builds a new Setting for each write.
  ''' </summary>
  Public Shared Sub SetSettingValue(ByVal keyName As Setting.REGKEY, ByVal value As String, ByVal userKeyName As String)
    Dim st As New Setting()
    st.SetValue(keyName, value, userKeyName)
  End Sub

#End Region

  ''' <summary>
  ''' 会社名、部課～統合配送表文書用
  ''' </summary>
  ''' <param name="strCompany">会社</param>
  ''' <param name="strDivision">部課</param>
  ''' <param name="intLineLength">１行の文字数</param>
  ''' <param name="bytSmallFont">小フォント判定</param>
  Public Shared Sub Edit_CompanyDivision(ByRef strCompany As String, ByRef strDivision As String, ByVal intLineLength As Integer, ByRef bytSmallFont As Byte)
    Dim sjis As New ShiftJis

    ' LenB counts Shift JIS bytes, so a double-byte character counts as 2 against intLineLength.
    If sjis.LenB(strCompany) <= intLineLength AndAlso _
                sjis.LenB(strDivision) <= intLineLength Then
      '両方とも１行以内なら　フォント幅変更しない　処理を抜ける
      bytSmallFont = 0
      Exit Sub
    End If

    '基本は小フォントで対応する
    '文字数制限は通常フォントで小フォント文字数＋？の範囲で対応する
    bytSmallFont = 0

    ' The two strings are joined and cut again at intLineLength bytes. For example, with a limit
    ' of 10, a 12-byte company and a 4-byte division give the first 10 bytes to strCompany and the
    ' last 6 to strDivision. strDivision is not limited to one line. bytSmallFont ends as 0 on
    ' every path.
    Dim strReplace As String = strCompany & strDivision
    Select Case sjis.CheckMultiByteChar(strReplace, intLineLength)
      ' Double1 moves the cut one byte earlier, so a double-byte character lying across the limit
      ' goes whole to the second part. In every case the two parts meet with no gap or overlap.
      Case ShiftJis.CharCode.Double1
        '２バイト目で分割
        strCompany = sjis.LeftB(strReplace, intLineLength - 1)
        strDivision = sjis.MidB(strReplace, intLineLength)

      Case ShiftJis.CharCode.Double2
        '２バイト目で分割
        strCompany = sjis.LeftB(strReplace, intLineLength)
        strDivision = sjis.MidB(strReplace, intLineLength + 1)

      Case Else
        strCompany = sjis.LeftB(strReplace, intLineLength)
        strDivision = sjis.MidB(strReplace, intLineLength + 1)
    End Select

  End Sub

  ''' <summary>
  ''' アプリケーションパス
  ''' </summary>
  Public Shared Function GetStartupPath() As String
    Dim app As [Assembly] = [Assembly].GetExecutingAssembly()

    ' Location is the path of the assembly file, so the result is the directory that contains the
    ' executing assembly.
    Return Path.GetDirectoryName(app.Location)
  End Function

  ''' <summary>
  ''' 代引き品名を取得
  ''' </summary>
  Public Shared Function GetTakuhaiItemName() As String

    Dim itemName As String = String.Empty

    Dim filePath As String = GetStartupPath() & "\" & HINMEI_FILENAME
    'ファイルの存在チェック
    If File.Exists(filePath) Then
      Using sr As New StreamReader(filePath, New ShiftJis().Encoding)
        ' Only the first line is read, decoded as Shift JIS. A missing file gives an empty string,
        ' but an empty file makes ReadLine return Nothing.
        itemName = sr.ReadLine()
      End Using
    End If

    Return itemName

  End Function

  Public Shared Function HomePath() As String
    ' Points to a folder under the current user's roaming application data folder. Neither this
    ' method nor DataFilePath creates the folder.
    Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Tortevex\ItsTsuhan7"
  End Function

  Public Shared Function DataFilePath() As String
    Return HomePath() & "\Data\tsuhan.sdf"
  End Function

  ''' <summary>
  ''' コマンドラインオプションの存在チェック
  ''' </summary>
  Public Shared Function IsExistCommandlineOption(keyword As String) As Boolean
    Dim s As String
    ' GetCommandLineArgs includes the program path as its first element. Matching is whole-string
    ' and case-insensitive, so the keyword must include any prefix such as "/".
    For Each s In Environment.GetCommandLineArgs
      If String.Compare(s, keyword, True) = 0 Then
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' 数値リストか確認（double, short, int, long, ushort, uint、ulong）
  ''' </summary>
  ''' <param name="tp">Type型</param>
  Public Shared Function IsNumericDataType(ByRef tp As Type) As Boolean
    ' Exactly eleven primitive numeric types return True. A Nullable type such as Integer? is a
    ' different Type and returns False.
    If tp.Equals(GetType(Byte)) Then
      Return True
    ElseIf tp.Equals(GetType(Decimal)) Then
      Return True
    ElseIf tp.Equals(GetType(Double)) Then
      Return True
    ElseIf tp.Equals(GetType(Short)) Then
      Return True
    ElseIf tp.Equals(GetType(Integer)) Then
      Return True
    ElseIf tp.Equals(GetType(Long)) Then
      Return True
    ElseIf tp.Equals(GetType(SByte)) Then
      Return True
    ElseIf tp.Equals(GetType(Single)) Then
      Return True
    ElseIf tp.Equals(GetType(UShort)) Then
      Return True
    ElseIf tp.Equals(GetType(UInteger)) Then
      Return True
    ElseIf tp.Equals(GetType(ULong)) Then
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' スタンドアロンかどうか（サーバ指定ボタン押下で自動的に ConnectString がセットされる）
  ''' </summary>
  Public Shared Function IsStandalone() As Boolean
    ' Standalone means the ConnectString user key under RegNoSelect is missing, empty or
    ' whitespace.
    Dim value As String = GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "ConnectString")
    Return String.IsNullOrWhiteSpace(value)
  End Function

  ''' <summary>
  ''' GetProductName
  ''' </summary>
  Public Shared Function GetProductName() As String
    ' Reads ProductName from the version resource of the executing assembly's file, not from
    ' assembly attributes.
    Return FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).ProductName
  End Function

  ''' <summary>
  ''' DataGridで表示されて編集可能な列のみカーソル移動する
  ''' </summary>
  ''' <remarks>TabOrder列を追加してもタブキーで移動可能なのを利用</remarks>
  Public Shared Sub MoveToNextColumnForDataGrid(ByRef grd As DataGrid)
    '現在の列
    Dim cc As DataGridColumn = grd.CurrentColumn
    '最後の列を取得する
    Dim lastDisplayIndex As Integer = 0
    ' Finds the highest Columns index of a visible column. Comparing it with DisplayIndex treats
    ' collection order and display order as the same.
    For i As Integer = grd.Columns.Count - 1 To 0 Step -1
      If grd.Columns(i).Visibility = Visibility.Visible Then
        lastDisplayIndex = i
        Exit For
      End If
    Next

    Dim nextColumn As DataGridColumn = Nothing
    ' CommitEdit runs before the move so that a pending edit in the cell being left is saved.
    If cc.DisplayIndex <> lastDisplayIndex Then
      '最後の列以外は「次の列」へ移動
      grd.CommitEdit()

      '次の列Index取得
      nextColumn = GetNextColumn(grd, cc.DisplayIndex + 1)
      If nextColumn IsNot Nothing Then
        grd.CurrentColumn = nextColumn
      End If
    Else
      '最後の列は先頭列の次の行へ移動

      '現在の行
      Dim currentIndex As Integer = grd.Items.IndexOf(grd.SelectedItem)
      'アイテム数
      Dim itemCount As Integer = grd.Items.Count
      '最後アイテム以外は「次の行の先頭列」へ移動
      If currentIndex + 1 <> itemCount Then
        grd.CommitEdit()

        ' The column found only decides whether the move happens; the cell that is set is always
        ' in Columns(0).
        nextColumn = GetNextColumn(grd, 0)
        If nextColumn IsNot Nothing Then
          grd.SelectedIndex = currentIndex + 1
          grd.CurrentCell = New DataGridCellInfo(grd.Items.Item(currentIndex + 1), grd.Columns(0))
        End If
      End If

    End If

  End Sub

  ''' <summary>
  ''' DataGridの次の列を取得する
  ''' </summary>
  Private Shared Function GetNextColumn(ByRef grd As DataGrid, displayIndex As Integer) As DataGridColumn
    ' Returns the first Visible column at or after displayIndex, skipping both Hidden and
    ' Collapsed columns, or Nothing if there is none.
    Dim nextColumn As DataGridColumn = Nothing
    'DisplayIndex位置分の繰り返し
    For i As Integer = displayIndex To grd.Columns.Count - 1
      '非表示列は除く
      If grd.Columns(i).Visibility = Visibility.Visible Then
        nextColumn = grd.Columns(i)
        Exit For
      End If
    Next
    Return nextColumn
  End Function

  ''' <summary>
  ''' nvarcharの最大長取得
  ''' </summary>
  Public Shared Function NVarcharMaxSize(ByRef _db As Database) As String
    ' The result is text for an nvarchar length: "MAX" for SQL Server and "4000" for every other
    ' database type.
    Dim nsize As String = "4000"

    Select Case _db.DBType
      Case Database.DataTypeKind.SqlServer
        nsize = "MAX"
    End Select

    Return nsize
  End Function

  ''' <summary>
  ''' OrderDetailの取得
  ''' </summary>
  Public Shared Function GetOrderDetailWindow() As OrderDetail
    '過去分検索
    Dim i As Integer
    ' Returns the first open OrderDetail window in the application's window list. Only one is
    ' found even if several are open.
    For i = 0 To My.Application.Windows.Count - 1
      If TypeOf My.Application.Windows(i) Is OrderDetail Then
        Return CType(My.Application.Windows(i), OrderDetail)
      End If
    Next

    '過去分が無ければNothing
    Return Nothing
  End Function

  ''' <summary>
  ''' ウィンドウ拡大率処理
  ''' </summary>
  Public Shared Sub WindowScale(ByRef win As Window)
    Dim dblRate As Double
    ' The setting is a percentage defaulting to "100", so a value of 125 gives 1.25. A blank value
    ' becomes 0, and both 0 and 1 skip scaling.
    dblRate = StringLib.EmptyToZeroD(GetSettingValue(Setting.REGKEY.RegLargeRate, "100")) / 100

    If dblRate <> 0 AndAlso dblRate <> 1 Then
      Dim scale As New ScaleTransform(dblRate, dblRate)

      For Each element As FrameworkElement In LogicalTreeHelper.GetChildren(win)
        ' Every FrameworkElement child shares one ScaleTransform, and the window size is
        ' multiplied by the same factor to match.
        element.LayoutTransform = scale
      Next

      win.Width *= scale.ScaleX
      win.Height *= scale.ScaleY

      ' The window was centred before its size changed, so Left and Top are recomputed. For
      ' example, an owner at Left 100 with ActualWidth 800 and a window 400 wide gives a Left of
      ' 300.
      If win.WindowStartupLocation = WindowStartupLocation.CenterOwner AndAlso win.Owner IsNot Nothing Then
        '中央部にならない対応
        With win.Owner
          win.Left = .Left + (.ActualWidth - win.ActualWidth) / 2
          win.Top = .Top + (.ActualHeight - win.ActualHeight) / 2
        End With
      End If


    End If
  End Sub

  ''' <summary>
  ''' 設定画面の登録SQL。values(名前は "@列名")の列で、isExist なら keyName の列が同じ行を更新し、無ければ追加する。
  ''' </summary>
  Friend Shared Function MakeUpsertSQL(ByVal tableName As String, ByVal keyName As String, ByVal values As List(Of Database.Parameter), ByVal isExist As Boolean) As String
    ' Substring(1) drops the leading "@" from each parameter name to get the column name.
    Dim names As List(Of String) = values.Select(Function(p) p.Name.Substring(1)).ToList()
    If isExist Then
      ' The key column is left out of SET and used in WHERE. With table T, key ID and parameters
      ' @ID and @NAME, this gives "UPDATE [T] SET [NAME] = @NAME WHERE [ID] = @ID". The name
      ' comparison is case-sensitive.
      Return "UPDATE [" & tableName & "] SET " & String.Join(", ", names.Where(Function(n) n <> keyName).Select(Function(n) "[" & n & "] = @" & n)) & " WHERE [" & keyName & "] = @" & keyName
    End If
    ' Every parameter becomes a column, giving for example "INSERT INTO [T]([ID], [NAME])
    ' VALUES(@ID, @NAME)".
    Return "INSERT INTO [" & tableName & "]([" & String.Join("], [", names) & "]) VALUES(@" & String.Join(", @", names) & ")"
  End Function

End Class
