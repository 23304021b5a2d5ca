' A WPF window that reads the convenience-store payment receipt file NTS-RECV.QPR from the NTS
' directory and shows each data record in a grid, joined with order data from the database. The
' Loaded handler parses the file through InputResultFile. The Receive button asks for a cycle in
' PaymentListCycle, calls RecvNTS and reparses the file. Records whose kind matches the
' NYUKIN_BASE setting, read in the constructor, add order numbers and expected payment dates to
' Result through SetResult. The Print button previews the grid rows as a report and sets
' isPrinted, which Closing checks before it calls NtsFileRename.
Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common

Public Class PaymentConvini
    Inherits Window

#Region "構造体"

    ''' <summary>
    ''' One order number with its expected payment date. List.Contains in SetResult compares these
    ''' structures field by field, so an entry counts as a duplicate only when both ID and NyuYmd
    ''' match.
    ''' </summary>
    Public Structure ResultData
        Dim ID As Integer
        Dim NyuYmd As String
    End Structure

#End Region

#Region "定数"

    ''' <summary>
    ''' These names are the DataTable column names built in MakeDisplayDataTable and the keys used
    ''' to fill each row, so a rename has to stay consistent across both.
    ''' </summary>
    Private Class ListColumnName
        Public Const CUSTOMERCD As String = "顧客コード"
        Public Const SIMEI As String = "氏名"
        Public Const SYUKAYMD As String = "出荷日"
        Public Const KINGAKU As String = "金額"
        Public Const SYUNOYMD As String = "収納日"
        Public Const KIGENYMD As String = "支払期限"
        Public Const NYUYOYMD As String = "入金予定日"
        Public Const KBN As String = "区分"
        Public Const CONVINI As String = "コンビニ"
    End Class

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' Nothing in this class clears Result, so entries from a reload after Receive are added to the
    ''' earlier ones, with exact duplicates skipped.
    ''' </summary>
    Public Property Result As New List(Of ResultData)

#End Region

#Region "メンバー"

    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    Private _loginInfo As LoginInfo = Nothing
    ''' <summary>
    ''' Stays True until the first InputResultFile call in Loaded has finished. While it is True,
    ''' the "file not found" and "no data" messages and the automatic close are suppressed.
    ''' </summary>
    Private isLoading As Boolean = True
    Private isPrinted As Boolean = False
    ''' <summary>
    ''' 1 makes 速報 records feed Result, and 0 makes 確定 records feed it. Any other value makes
    ''' neither kind feed it.
    ''' </summary>
    Private nyukinBase As Byte = 0

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' NYUKIN_BASE is taken from the first CONTROL row and converted with StringLib.EmptyToZeroB.
    ''' When the table has no rows, 0 is used.
    ''' </summary>
    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database, ByRef logInfo As LoginInfo)

        InitializeComponent()

        Me._db = db
        Me._loginInfo = logInfo

        Dim sb As New System.Text.StringBuilder()

        sb.Append("SELECT [NYUKIN_BASE] FROM [CONTROL]")

        Using dt As System.Data.DataTable = Me._db.Read(sb.ToString())
            If 0 < dt.Rows.Count Then
                Me.nyukinBase = StringLib.EmptyToZeroB(dt.Rows(0)("NYUKIN_BASE").ToString)
            Else
                Me.nyukinBase = 0
            End If
        End Using

    End Sub

#End Region

#Region "フォームのイベント"

    ''' <summary>
    ''' The prompt appears only when the grid has rows and Print has not run. Answering anything but
    ''' Yes cancels the close and skips the NtsFileRename call. Every close that is not cancelled
    ''' calls it, including one with an empty grid.
    ''' </summary>
    Private Sub PaymentConvini_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If Not Me.isPrinted AndAlso 0 < Me.grdList.Items.Count Then
            Dim msgboxret As MessageBoxResult = MessageBoxEx.Show(Me, "[印刷]を実行されていませんが閉じてもよろしいですか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No)
            If msgboxret <> Windows.MessageBoxResult.Yes Then
                e.Cancel = True
                Return
            End If
        End If

        ' NTSファイル名を変更 
        Dim objNTS = New NTS()
        objNTS.NtsFileRename()

    End Sub

    ''' <summary>
    ''' isLoading is cleared only after the first parse, so later reloads triggered by Receive
    ''' report a missing file or an empty result.
    ''' </summary>
    Private Sub PaymentConvini_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        InitialWindow()
        isLoading = False

    End Sub

    Private Sub btnQuit_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnQuit.Click

        Me.Close()

    End Sub

#End Region

#Region "メソッド"

    Private Sub InitialWindow()

        InputResultFile()

    End Sub

    ''' <summary>
    ''' Reads the file as Shift-JIS and treats it as fixed-width lines. Each data line becomes one
    ''' grid row, looked up against CHUMON by customer code. When the file is missing, the grid is
    ''' left unchanged.
    ''' </summary>
    Private Sub InputResultFile()

        Dim NtsDir As String = NTS.GetNtsDir()

        ' ディレクトリの存在チェック
        If String.IsNullOrEmpty(NtsDir) Then
            MessageBoxEx.Show(Me, "ｺﾝﾋﾞﾆ受信ﾃﾞｰﾀﾌｧｲﾙが定義されていません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If

        ' A trailing backslash is added so that the file name can be appended directly.
        If Not NtsDir.EndsWith("\") Then
            NtsDir &= "\"
        End If

        Dim strFileName As String = NtsDir & "NTS-RECV.QPR"
        ' ファイルがある場合のみ処理する
        If Not System.IO.File.Exists(strFileName) Then
            ' On the initial load a missing file is silent. After Receive it is reported.
            If Not Me.isLoading Then
                MessageBoxEx.Show(Me, "ﾌｧｲﾙ(" & strFileName & ")が見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
            End If
            Return
        End If

        Dim sb As New System.Text.StringBuilder()
        Dim sb2 As New System.Text.StringBuilder()

        sb.Length = 0
        ' The customer code is appended to this prefix for each record, so the query is rebuilt
        ' per line without clearing the builder.
        sb.Append("SELECT [ID],[会社名],[氏名],[出荷日] FROM [CHUMON] WHERE [ID] = ")

        sb2.Length = 0
        sb2.Append("SELECT [注文番号] FROM [SEIKYU_S] WHERE [請求NO] = ")

        ' The previous cursor is restored in Finally, even when parsing throws.
        Dim cur As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Try
            Dim sjis As New ShiftJis
            Dim isRecord As Boolean = False
            Dim rowData As System.Data.DataRow = Nothing
            Dim rowCustomer As System.Data.DataRow = Nothing

            Using dispTable As System.Data.DataTable = MakeDisplayDataTable()

                Using sr As New System.IO.StreamReader(strFileName, sjis.Encoding)

                    Dim buf As String = String.Empty
                    Dim id As Long = 0

                    Dim sbYmd As New System.Text.StringBuilder()

                    While Not sr.EndOfStream

                        buf = sr.ReadLine()

                        ' Only lines whose first character is '2' are data. A data line needs at
                        ' least 93 characters, because the store name ends at index 92. A shorter
                        ' line throws in Substring, the Catch shows the message, and the grid
                        ' keeps its previous content.
                        If 0 < buf.Length AndAlso buf(0) = "2"c Then   ' データ行

                            isRecord = True
                            rowData = dispTable.NewRow()

                            ' 顧客コード
                            id = StringLib.EmptyToZeroL(buf.Substring(34, 10))
                            ' Characters 34–43 are parsed as a Long and shown padded to 10 digits.
                            ' For example, "0000012345" becomes 12345, then "0000012345" again.
                            ' The unpadded number is used as CHUMON.ID here and as 請求NO in
                            ' SetResult.
                            rowData(ListColumnName.CUSTOMERCD) = id.ToString.PadLeft(10, "0"c)

                            Using dtCustomer As System.Data.DataTable = Me._db.Read(sb.ToString() & id.ToString())

                                ' When no order matches, the name and shipping date stay empty.
                                ' Otherwise the name is the company and the person joined by a
                                ' space, or just the person when the company is blank.
                                If 0 < dtCustomer.Rows.Count Then
                                    rowCustomer = dtCustomer.Rows(0)

                                    If Not String.IsNullOrWhiteSpace(rowCustomer("会社名").ToString()) Then
                                        rowData(ListColumnName.SIMEI) = StringLib.NullToEmpty(rowCustomer("会社名").ToString()) & " " & StringLib.NullToEmpty(rowCustomer("氏名").ToString())
                                    Else
                                        rowData(ListColumnName.SIMEI) = StringLib.NullToEmpty(rowCustomer("氏名").ToString())
                                    End If
                                    rowData(ListColumnName.SYUKAYMD) = StringLib.NullToEmpty(rowCustomer("出荷日").ToString())
                                Else
                                    rowData(ListColumnName.SIMEI) = String.Empty
                                    rowData(ListColumnName.SYUKAYMD) = String.Empty
                                End If

                            End Using

                            ' 金額
                            rowData(ListColumnName.KINGAKU) = StringLib.EmptyToZeroD(buf.Substring(52, 6))

                            ' 収納日
                            sbYmd.Length = 0
                            ' Characters 3–6, 7–8 and 9–10 are joined with slashes as
                            ' year/month/day.
                            sbYmd.AppendFormat("{0}/{1}/{2}", buf.Substring(3, 4), buf.Substring(7, 2), buf.Substring(9, 2))
                            rowData(ListColumnName.SYUNOYMD) = sbYmd.ToString

                            ' 支払期限
                            If String.Compare(buf.Substring(45, 6), "999999") <> 0 Then
                                rowData(ListColumnName.KIGENYMD) = ChangeKigen(buf.Substring(45, 6), StringLib.NullToEmpty(rowData(ListColumnName.SYUKAYMD).ToString()))
                            Else
                                rowData(ListColumnName.KIGENYMD) = String.Empty
                            End If

                            ' 入金予定日
                            If String.Compare(buf.Substring(69, 8), "00000000") <> 0 Then
                                sbYmd.Length = 0
                                sbYmd.AppendFormat("{0}/{1}/{2}", buf.Substring(69, 4), buf.Substring(73, 2), buf.Substring(75, 2))
                                rowData(ListColumnName.NYUYOYMD) = sbYmd.ToString
                            Else
                                rowData(ListColumnName.NYUYOYMD) = String.Empty
                            End If

                            ' Characters 1–2 give the record kind. Only a kind that matches
                            ' nyukinBase calls SetResult. 取消 and unknown kinds never add to
                            ' Result.
                            Select Case StringLib.EmptyToZeroI(buf.Substring(1, 2))
                                Case 1  ' 速報
                                    rowData(ListColumnName.KBN) = "速報"

                                    If Me.nyukinBase = 1 Then
                                        Me.SetResult(id, StringLib.NullToEmpty(rowData(ListColumnName.NYUYOYMD).ToString()))
                                    End If

                                Case 2  ' 確定
                                    rowData(ListColumnName.KBN) = "確定"

                                    If Me.nyukinBase = 0 Then
                                        Me.SetResult(id, StringLib.NullToEmpty(rowData(ListColumnName.NYUYOYMD).ToString()))
                                    End If

                                Case 3  ' 取消   対象外
                                    rowData(ListColumnName.KBN) = "取消"
                                Case Else
                                    rowData(ListColumnName.KBN) = String.Empty
                            End Select

                            ' コンビニ
                            rowData(ListColumnName.CONVINI) = buf.Substring(77, 16)

                            dispTable.Rows.Add(rowData)

                        End If

                    End While

                    ' The grid is bound only after the whole file has been read, so an exception
                    ' part-way through leaves the earlier binding in place.
                    Me.grdList.DataContext = dispTable

                End Using

            End Using

            ' After a reload with no data lines, the user is warned and the window then closes
            ' through btnQuit_Click. The grid is empty at that point, so Closing raises no prompt.
            If Not Me.isLoading AndAlso Not isRecord Then
                MessageBoxEx.Show(Me, "データがありません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            End If

            If Not Me.isLoading AndAlso Not isRecord Then
                btnQuit_Click(Me.btnQuit, Nothing)
            End If

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = cur
        End Try

    End Sub

    ''' <summary>
    ''' Column order and types must match the rows of any grid table, because btnPrint_Click copies
    ''' rows by ItemArray position. The amount column is Decimal so the value is kept numeric.
    ''' </summary>
    Private Function MakeDisplayDataTable() As System.Data.DataTable

        Dim ret As New System.Data.DataTable()

        ret.Columns.Add(ListColumnName.CUSTOMERCD, GetType(String))
        ret.Columns.Add(ListColumnName.SIMEI, GetType(String))
        ret.Columns.Add(ListColumnName.SYUKAYMD, GetType(String))
        ret.Columns.Add(ListColumnName.KINGAKU, GetType(Decimal))
        ret.Columns.Add(ListColumnName.SYUNOYMD, GetType(String))
        ret.Columns.Add(ListColumnName.KIGENYMD, GetType(String))
        ret.Columns.Add(ListColumnName.NYUYOYMD, GetType(String))
        ret.Columns.Add(ListColumnName.KBN, GetType(String))
        ret.Columns.Add(ListColumnName.CONVINI, GetType(String))

        Return ret

    End Function

    ''' <summary>
    ''' Expands a 5- or 6-digit deadline into a slash-separated date. The missing leading year
    ''' digits come from the shipping date, or from the current year when there is no shipping date.
    ''' Inputs of any other length are returned unchanged.
    ''' </summary>
    Private Function ChangeKigen(ByVal kigen As String, ByVal syuDate As String) As String

        Dim dtStartYmd As DateTime = DateTime.MinValue
        Dim dtEndYmd As DateTime = DateTime.MinValue

        ' If the shipping date does not parse, dtEndYmd stays DateTime.MinValue. Then no built
        ' date compares as earlier, and no years are added.
        DateTime.TryParse(syuDate, dtEndYmd)

        If kigen.Length = 5 Then

            If Not String.IsNullOrEmpty(syuDate) Then

                ' The 5-digit form is yMMdd. The first three characters of the shipping date
                ' supply the decade, and a result earlier than the shipping date is moved 10 years
                ' later.
                kigen = String.Format("{0}{1}/{2}/{3}", syuDate.Substring(0, 3), kigen.Substring(0, 1), kigen.Substring(1, 2), kigen.Substring(3, 2))

                If DateTime.TryParse(kigen, dtStartYmd) AndAlso DateTime.Compare(dtStartYmd, dtEndYmd) < 0 Then
                    kigen = dtStartYmd.AddYears(10).ToString("yyyy/MM/dd")
                End If

            Else

                kigen = String.Format("{0}{1}/{2}/{3}", DateTime.Now.Year.ToString.Substring(0, 3), kigen.Substring(0, 1), kigen.Substring(1, 2), kigen.Substring(3, 2))

            End If

        ElseIf kigen.Length = 6 Then

            If Not String.IsNullOrEmpty(syuDate) Then

                ' The 6-digit form is yyMMdd. The first two characters of the shipping date supply
                ' the century, and a result earlier than the shipping date is moved 100 years
                ' later. A string that fails to parse is returned as built.
                kigen = String.Format("{0}{1}/{2}/{3}", syuDate.Substring(0, 2), kigen.Substring(0, 2), kigen.Substring(2, 2), kigen.Substring(4, 2))
                If DateTime.TryParse(kigen, dtStartYmd) AndAlso DateTime.Compare(dtStartYmd, dtEndYmd) < 0 Then
                    kigen = dtStartYmd.AddYears(100).ToString("yyyy/MM/dd")
                End If

            Else

                kigen = String.Format("{0}{1}/{2}/{3}", DateTime.Now.Year.ToString.Substring(0, 2), kigen.Substring(0, 2), kigen.Substring(2, 2), kigen.Substring(4, 2))

            End If

        End If

        Return kigen

    End Function

    ''' <summary>
    ''' Cancelling the cycle dialog does nothing. After a successful receive, isLoading is already
    ''' False, so the reload reports a missing file or an empty result.
    ''' </summary>
    Private Sub btnReceive_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnReceive.Click

        Dim dlg As New PaymentListCycle(Me._db)
        dlg.Owner = Me
        dlg.ShowDialog()

        If dlg.IsCancel Then
            Return
        End If

        ' ＮＴＳ
        If Me.RecvNTS(dlg.Cycle) Then
            ' 画面に再表示
            InputResultFile()
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when Recv succeeds and the receipt file exists afterwards. A nonzero
    ''' Status is turned into a title and a message by ConvErrNoMsg and shown. A zero Status returns
    ''' False silently. Exceptions are shown with their stack traces and the inner exception, and
    ''' the cursor is restored in Finally.
    ''' </summary>
    Private Function RecvNTS(ByVal cycle As Integer) As Boolean

        Dim prvCur As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try

            ' NTSクラスインスタンス
            Dim nts As New NTS()
            nts.Cycle = cycle

            If nts.Recv() Then
                If System.IO.File.Exists(NTS.GetNtsDir() & "\NTS-RECV.QPR") Then
                Else
                    Return False
                End If
            Else
                If 0 <> StringLib.EmptyToZeroI(nts.Status) Then
                    Dim intErrCode As Integer = StringLib.EmptyToZeroI(nts.Status)
                    Dim strErrMsg1 As String = String.Empty
                    Dim strErrMsg2 As String = String.Empty
                    Call nts.ConvErrNoMsg(intErrCode, strErrMsg1, strErrMsg2)
                    MessageBoxEx.Show(Me, strErrMsg2, strErrMsg1, MessageBoxButton.OK, MessageBoxImage.Warning)
                    Return False
                Else
                    ' メッセージを出してもしようがない、処理キャンセラルとかは押下でそうなっているため
                    Return False
                End If
            End If

        Catch ex As Exception
            Dim sb As New Text.StringBuilder
            sb.AppendLine(ex.Message)
            sb.AppendLine(ex.StackTrace)
            If ex.InnerException IsNot Nothing Then
                sb.AppendLine(ex.InnerException.Message)
                sb.AppendLine(ex.InnerException.StackTrace)
            End If
            MessageBoxEx.Show(Me, sb.ToString(), Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            Me.Cursor = prvCur
        End Try

        Return True

    End Function


    ''' <summary>
    ''' Copies the bound rows into a fresh table with the same schema, then hands it to the report
    ''' shown in a modal preview. isPrinted is set once the preview closes, whatever the user did in
    ''' it. With nothing bound, an empty table is previewed.
    ''' </summary>
    Private Sub btnPrint_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnPrint.Click

        Using dt As System.Data.DataTable = Me.MakeDisplayDataTable()
            If Me.grdList.DataContext IsNot Nothing Then
                For Each dr As System.Data.DataRow In DirectCast(Me.grdList.DataContext, System.Data.DataTable).Rows
                    dt.Rows.Add(dr.ItemArray)
                Next
            End If

            Using rptPaymentConvini As New rptPaymentConviniList
                rptPaymentConvini.DataSource = dt
                ' プレビュー画面を起動
                Dim preview As New PreviewForm(Me._db, Me._loginInfo)
                preview.Owner = Me
                preview.isExtraReport = True
                preview.SetterReport(rptPaymentConvini)
                preview.ShowDialog()
            End Using

        End Using

        Me.isPrinted = True

    End Sub

#End Region

#Region "入金 用"

    ''' <summary>
    ''' Looks up every order number billed under the customer code in SEIKYU_S, in ascending order.
    ''' Each one is added with the given date, parsed with StringLib.EmptyToZeroI, unless the same
    ''' ID and date pair is already in Result. No matching rows adds nothing.
    ''' </summary>
    Private Sub SetResult(ByVal id As Long, ByVal nyuYmd As String)

        Dim sb As New System.Text.StringBuilder()

        sb.Append("SELECT")
        sb.Append(" [注文番号]")
        sb.Append(" FROM [SEIKYU_S]")
        sb.AppendFormat(" WHERE [請求NO] = {0}", id)
        sb.Append(" ORDER BY")
        sb.Append(" [注文番号]")

        Using dt As System.Data.DataTable = Me._db.Read(sb.ToString)
            If 0 < dt.Rows.Count Then
                Dim data = New ResultData

                For Each dr As System.Data.DataRow In dt.Rows
                    data = New ResultData
                    data.ID = StringLib.EmptyToZeroI(dr("注文番号").ToString())
                    data.NyuYmd = nyuYmd
                    If Not Me.Result.Contains(data) Then
                        Me.Result.Add(data)
                    End If
                Next
            End If
        End Using

    End Sub

#End Region

    ''' <summary>
    ''' Window scaling is applied at SourceInitialized, which comes before Loaded, so the window is
    ''' scaled before the first parse.
    ''' </summary>
    Private Sub PaymentConvini_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
        Call CommonClass.WindowScale(Me)
    End Sub

End Class
