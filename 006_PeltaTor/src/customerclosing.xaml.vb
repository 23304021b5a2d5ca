' Runs a year-end closing over customer records. When the window loads, it proposes a fiscal year
' and a shipment date range. When the user confirms, one database transaction covers two steps.
' SlideNendo first shifts each customer's five yearly columns down by one slot. ExecClosing then
' writes the selected period's billed and received totals into the newest slot. The isReClosing
' flag set in SlideNendo decides how ExecClosing rebuilds the outstanding balance, so SlideNendo
' must run first.
Imports System.Text
Imports System.Windows
Imports System.Windows.Input
Public Class CustomerClosing
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    ''' <summary>
    ''' True only when the entered year equals the newest year already stored, which means the
    ''' closing is being run again.
    ''' </summary>
    Private isReClosing As Boolean = False

    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db
    End Sub

    Private Sub CustomerClosing_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        InitialWindow()
    End Sub

    Private Sub InitialWindow()
        txtNendo.Clear()
        txtStSyuYmd.Text = String.Empty
        txtEdSyuYmd.Text = String.Empty
        S_SetDay()
    End Sub

    Private Sub btnQuit_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub btnUpdate_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnUpdate.Click
        If Not IsNumeric(txtNendo.Text) Then
            MessageBoxEx.Show(Me, "年度を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(txtNendo)
            Exit Sub
        End If

        If Not IsDate(txtStSyuYmd.Text) Then
            MessageBoxEx.Show(Me, "出荷日を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(txtStSyuYmd)
            Exit Sub
        End If

        If Not IsDate(txtEdSyuYmd.Text) Then
            MessageBoxEx.Show(Me, "出荷日を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(txtEdSyuYmd)
            Exit Sub
        End If

        ' The IsDate checks above come first, so both pickers hold a date before their values are
        ' compared.
        If (txtStSyuYmd.SelectedDate.Value > txtEdSyuYmd.SelectedDate.Value) Then
            MessageBoxEx.Show(Me, "範囲指定が誤っています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(txtStSyuYmd)
            Exit Sub
        End If

        Dim cur As Input.Cursor = Me.Cursor
        Cursor = Cursors.Wait
        Try
            ' The transaction stays open across SlideNendo and ExecClosing, so a failure in either
            ' step is rolled back together with the slide.
            _db.Transaction = True

            '年度をスライドさせる
            If Not SlideNendo() Then
                _db.RollBack()
                MessageBoxEx.Show(Me, "既に登録されています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Exit Sub
            End If

            ExecClosing()

            _db.Transaction = False
            MessageBoxEx.Show(Me, "終了しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Cursor = cur
        End Try

        ' The window closes after success or an exception, but stays open after a failed
        ' validation or a rejected year.
        Me.Close()
    End Sub

    Private Sub ExecClosing()
        Dim strSQL As New StringBuilder

        ' Groups CHUMON rows in the date range by customer, giving each customer's total billed
        ' (SEIKYU_T) and total received (NYUKIN_T).
        strSQL.Append("SELECT")
        strSQL.Append(" [顧客NO]")
        strSQL.Append(",SUM([請求額]) AS SEIKYU_T")
        strSQL.Append(",SUM([入金額]) AS NYUKIN_T")
        strSQL.Append(" FROM [CHUMON]")
        strSQL.AppendFormat(" WHERE [出荷日] >= '{0}'", _db.Escape(txtStSyuYmd.Text))
        strSQL.AppendFormat(" AND [出荷日] <= '{0}'", _db.Escape(txtEdSyuYmd.Text))
        strSQL.Append(" GROUP BY")
        strSQL.Append(" [顧客NO]")
        Using dt As DataTable = _db.Read(strSQL.ToString)
            For Each dr As DataRow In dt.Rows
                ' The same builder is reused, so clearing it here stops the previous customer's
                ' UPDATE from carrying over.
                strSQL.Length = 0
                strSQL.Append("UPDATE [CUSTOMER] SET")
                strSQL.AppendFormat(" [年度1] = {0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(txtNendo.Text))
                strSQL.AppendFormat(",[年度純売上額1] = {0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("SEIKYU_T").ToString))
                ' On a first run the period's net amount is added to the current balance. On a
                ' rerun it is added to 昨未収金金額, which SlideNendo copied before the first run, so
                ' the amount is not counted twice. Example: balance 1000, billed 500, received 300
                ' gives 1200 on both the first run and any rerun, not 1400.
                If Not isReClosing Then
                    strSQL.AppendFormat(",[未収金金額] = ISNULL([未収金金額], 0) + {0} - {1}", _
                                        Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("SEIKYU_T").ToString), _
                                        Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("NYUKIN_T").ToString))
                Else
                    strSQL.AppendFormat(",[未収金金額] = ISNULL([昨未収金金額], 0) + {0} - {1}", _
                                        Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("SEIKYU_T").ToString), _
                                        Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("NYUKIN_T").ToString))
                End If
                ' Only customers with orders in the range are updated. Other customers keep the 0
                ' that the slide put into 年度純売上額1.
                strSQL.AppendFormat(" WHERE [顧客NO] = {0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("顧客NO").ToString))

                _db.Execute(strSQL.ToString)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' 初期表示対象年度をセット
    ''' </summary>
    Private Sub S_SetDay()
        Dim dtStr As String = String.Empty
        ' Example with the default "04/01": on 2024/02/10, April 1 of this year is still ahead, so
        ' the range becomes 2023/04/01–2024/03/31 and the year is 2023. On 2024/05/01 the range
        ' becomes 2024/04/01–2025/03/31 and the year is 2024.
        Dim SetDayStr As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, "04/01", "ClosingDay")

        dtStr = Date.Now.ToString("yyyy") & "/" & SetDayStr
        Try
            ' If the stored setting does not parse, the empty catch leaves the fields empty, as
            ' InitialWindow cleared them.
            If Date.Parse(dtStr) > Date.Now.Date Then
                txtStSyuYmd.Text = Date.Now.AddYears(-1).ToString("yyyy") & "/" & SetDayStr
                txtEdSyuYmd.Text = Date.Parse(dtStr).AddDays(-1).ToString("yyyy/MM/dd") '前日
            Else
                txtStSyuYmd.Text = dtStr
                txtEdSyuYmd.Text = Date.Parse(dtStr).AddYears(1).AddDays(-1).ToString("yyyy/MM/dd") '1年後の前日
            End If

            txtNendo.Text = Strings.Left(txtStSyuYmd.Text, 4)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' 年度を1年スライドさせる
    ''' </summary>
    Private Function SlideNendo() As Boolean
        Dim maxNendo As Integer = -1 'DBに存在する最大年度
        Dim sql As String

        isReClosing = False

        sql = "SELECT MAX([年度1]) as MAX_NENDO FROM [CUSTOMER]"
        Using dt As DataTable = _db.Read(sql)
            If Not dt.Rows.Count < 1 Then
                maxNendo = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dt.Rows(0).Item("MAX_NENDO").ToString)
            End If
        End Using

        ' For example, if the stored maximum is 2023: entering 2024 slides and stamps 2024;
        ' entering 2023 skips the slide and marks a rerun; entering 2022 returns False, and the
        ' caller rolls back and reports the year as already registered.
        Select Case maxNendo
            Case -1
                'この時点のデータベースは最大年度のデータがない場合に想定される
            Case 0
                '初回処理時の想定(年度フィールドは0で初期化されるため0が返る)
                maxNendo = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(txtNendo.Text)
            Case Else
                If maxNendo < Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(txtNendo.Text) Then
                    '通常処理でdbよりセットした年度より設定年度が大きい場合
                    maxNendo = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(txtNendo.Text)
                ElseIf maxNendo = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(txtNendo.Text) Then
                    '再実行処理
                    maxNendo = -1 '次のif処理を通さない
                    ' Setting maxNendo to -1 skips the slide below, so existing yearly history is
                    ' kept on a rerun.
                    isReClosing = True '再実行時処理フラグをon
                Else
                    '年度設定が不正な場合
                    Return False
                End If
        End Select

        If maxNendo <> -1 Then
            ' Each yearly slot moves down one place and the old slot 5 values are dropped. Slot 1
            ' gets the new year with zero sales, and the current balance is saved as 昨未収金金額 for
            ' any later rerun.
            sql = "UPDATE [CUSTOMER] SET"
            sql += " [年度5] = [年度4]"
            sql += ",[年度純売上額5] = [年度純売上額4]"

            sql += ",[年度4] = [年度3]"
            sql += ",[年度純売上額4] = [年度純売上額3]"

            sql += ",[年度3] = [年度2]"
            sql += ",[年度純売上額3] = [年度純売上額2]"

            sql += ",[年度2] = [年度1]"
            sql += ",[年度純売上額2] = [年度純売上額1]"

            sql += ",[年度1] = " + maxNendo.ToString
            sql += ",[年度純売上額1] = 0"

            sql += ",[昨未収金金額] = [未収金金額]"
            _db.Execute(sql)
        End If

        Return True
    End Function

#Region "ウインドウスケーリング処理"
    ''' <summary>
    ''' ウインドウスケーリング処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CustomerClosing_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        'ウィンドウスケーリング処理
        CommonClass.WindowScale(Me)
    End Sub
#End Region

End Class
