Imports System.ComponentModel
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports Tortevex.Tsuhan.Common.StringLib
Imports System.Windows.Controls.Primitives

''' <summary>
''' Window that lists orders joined with their shipping-destination rows. The user can stamp a ship
''' date and related fields onto the checked rows in memory, then write the changed rows back to
''' three tables in one transaction.
''' </summary>
Public Class ShipmentPlanList
    ''' <summary>
    ''' Database handle passed in by the caller. Every query, escape and the transaction in
    ''' btnUpdate_Click go through it.
    ''' </summary>
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    Private _loginInfo As LoginInfo = Nothing
    ''' <summary>
    ''' Stays True until the Loaded handler finishes. While InitialWindow sets the defaults, the
    ''' selection and check events it raises therefore do not write those defaults back to the
    ''' settings store.
    ''' </summary>
    Private _isLoading As Boolean = True

    ''' <summary>
    ''' View model bound to grdList. Its Details collection holds one entry per order/destination
    ''' row returned by MakeDisplaySQL.
    ''' </summary>
    Private data As New ShipmentPlanListViewModel

    Sub New(ByRef db As Tortevex.Tsuhan.Data.Database, ByRef logInfo As LoginInfo)
        ' この呼び出しは、デザイナで必要です.
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します.
        Me._db = db
        Me._loginInfo = logInfo
    End Sub

    ''' <summary>
    ''' The shop combo is filled before InitialWindow runs, because InitialWindow selects index 0
    ''' ("全て") on it.
    ''' </summary>
    Private Sub ShipmentPlanList_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        'ショップコンボをセットします。
        SetShopCombo()

        'ウィンドウの初期化
        InitialWindow()

        ' Cleared only after InitialWindow, so the programmatic changes it makes to cboDate and
        ' chkNoEntrySyuYmdOnly skip the settings writes.
        _isLoading = False

        ' 参照の場合は業務ボタンを無効にします
        Select Case Me._loginInfo.Permission
            ' Read-only and no-access users can still search and view the list, but cannot set
            ' ship dates or save.
            Case LoginInfo.LOGIN_PERMISSION.ReadOnly, LoginInfo.LOGIN_PERMISSION.NO_ACCESS
                btnYmd.IsEnabled = False
                btnUpdate.IsEnabled = False
        End Select

        'RMSオプションがfalseならRMSデータ出力ボタンを表示非表示にする
        If Not CheckValidOption.RMSApi(_db) Then
            ' Collapsed rather than hidden, so the button takes no layout space when the option is
            ' off.
            btnOutputRMSAPI.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub btnQuit_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub InitialWindow()
        'コンボの初期位置を設定
        cboShop_id.SelectedIndex = 0
        cboDate.SelectedIndex = 0

        Me.txtStDate.SelectedDate = DateTime.Now.Date
        Me.txtEdDate.SelectedDate = DateTime.Now.Date

        ' A stored value of "1", or any nonzero number, restores the checkbox as checked. When
        ' nothing is stored, the default "0" leaves it unchecked.
        Me.chkNoEntrySyuYmdOnly.IsChecked = Not EmptyToZeroI(CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, "0", "ShipPlanListSyuDate")) = 0

        ' Restores the saved date-column choice, with index 1 as the default. An index outside the
        ' combo's item range is ignored and the selection stays at 0. For example, with two items
        ' a stored "5" leaves index 0 selected.
        Dim date_sel As Integer = EmptyToZeroI(CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, "1", "ShipPlanListDate"))
        If (0 <= date_sel) And (date_sel < cboDate.Items.Count) Then
            cboDate.SelectedIndex = date_sel
        End If

        ' Clearing Details discards any unsaved edits. This also happens when the Initialize
        ' button calls this method.
        data.Details.Clear()
        grdList.DataContext = data
        'フォーカス設定
        System.Windows.Input.Keyboard.Focus(txtStDate)

    End Sub

    Private Sub btnInitialize_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnInitialize.Click
        InitialWindow()
    End Sub

    ''' <summary>
    ''' An indeterminate (null) IsChecked leaves the rows unchanged.
    ''' </summary>
    Private Sub CheckAll(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim chkBox As CheckBox = CType(sender, CheckBox)
        If chkBox.IsChecked IsNot Nothing Then
            ChangeCheckBox(chkBox.IsChecked.Value)
        End If
    End Sub

    ''' <summary>
    ''' Sets IsChecked on every loaded row. It serves the select-all checkbox and also clears the
    ''' selection after a bulk date set.
    ''' </summary>
    Private Sub ChangeCheckBox(isChecked As Boolean)
        For Each row In data.Details
            If isChecked Then
                row.IsChecked = True
            Else
                row.IsChecked = False
            End If

        Next
    End Sub

    Private Sub btnDisplay_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnDisplay.Click

        ' The list is reset before querying, so a failed read leaves an empty grid rather than
        ' stale rows.
        data.Details.Clear()
        grdList.DataContext = data

        Try
            Dim det As ShipmentPlanListDetail = Nothing
            Dim date_work As DateTime = DateTime.Now

            ' Because of the left join on CHUMON_Z, each result row is one order/destination pair,
            ' and an order with several destinations appears once per destination.
            Using dt As DataTable = _db.Read(MakeDisplaySQL())

                For Each dr As DataRow In dt.Rows

                    det = New ShipmentPlanListDetail
                    det.IsChecked = False
                    det.ID = EmptyToZeroI(dr("ID").ToString)
                    det.Company = NullToEmpty(dr("会社名").ToString)
                    det.Simei = NullToEmpty(dr("氏名").ToString)
                    det.Tel = NullToEmpty(dr("電話番号").ToString)
                    det.OrderDate = NullToEmpty(dr("受注日").ToString)
                    det.HDeliDate = NullToEmpty(dr("SOUF_HDELIDATE").ToString)
                    det.HDeliTime = NullToEmpty(dr("SOUF_HDELITIME").ToString)
                    det.SeiGaku = EmptyToZeroD(dr("請求額").ToString)
                    ' The ship date is the only field parsed. An empty or unparseable value
                    ' becomes Nothing, which btnUpdate_Click writes as NULL and treats as not
                    ' shipped.
                    If DateTime.TryParse(NullToEmpty(dr("出荷日").ToString), date_work) Then
                        det.SyuDate = date_work
                    Else
                        det.SyuDate = Nothing
                    End If
                    det.DeliDate = NullToEmpty(dr("SOUF_DELIDATE").ToString)
                    det.DeliTime = NullToEmpty(dr("SOUF_DELITIME").ToString)
                    det.Payment = NullToEmpty(dr("支払方法").ToString)
                    det.Transfer = NullToEmpty(dr("SOUF_TRANSFER").ToString)
                    det.TransferNo = NullToEmpty(dr("SOUF_TRANSFERNO").ToString)
                    det.TransferURL = NullToEmpty(dr("SOUF_TRANSFERURL").ToString)
                    ' Loaded rows start with no mail request and not dirty, so btnUpdate_Click
                    ' writes only rows changed after loading.
                    det.IsMailSet = False
                    det.IsDirty = False
                    det.ShopID = NullToEmpty(dr("ショップID").ToString)
                    ' The destination number is kept because the CHUMON_Z and CHUMON_D updates use
                    ' it to target this destination's rows.
                    det.SoufuNo = NullToEmpty(dr("SOUF_NO").ToString)

                    data.Details.Add(det)
                Next
            End Using

            grdList.DataContext = data

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Optional filters are collected in cnd and joined with " AND ", added only when something
    ''' precedes them. For example, with a shop picked, both dates filled and the checkbox off, the
    ''' result is WHERE [ショップID] = 'shop' AND [column] &gt;= 'start' AND [column] &lt;= 'end'.
    ''' </summary>
    Private Function MakeDisplaySQL() As String
        Dim sql As New StringBuilder

        Dim cnd As New StringBuilder

        ' --- sql ---------------------------------
        sql.Length = 0
        sql.Append("SELECT")
        sql.Append(" [CHUMON].[ID]")
        sql.Append(",[会社名]")
        sql.Append(",[氏名]")
        sql.Append(",[電話番号]")
        sql.Append(",[受注日]")
        sql.Append(",[SOUF_HDELIDATE]")
        sql.Append(",[SOUF_HDELITIME]")
        sql.Append(",[請求額]")
        sql.Append(",[出荷日]")
        sql.Append(",[SOUF_DELIDATE]")
        sql.Append(",[SOUF_DELITIME]")
        sql.Append(",[支払方法]")
        sql.Append(",[SOUF_TRANSFER]")
        sql.Append(",[SOUF_TRANSFERNO]")
        sql.Append(",[SOUF_TRANSFERURL]")
        sql.Append(",[ショップID]")
        sql.Append(",[SOUF_NO]")

        sql.Append(" FROM [CHUMON]")
        sql.Append(" LEFT OUTER JOIN [CHUMON_Z]")
        sql.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")

        ' --- condition ---------------------------
        cnd.Length = 0
        With cnd

            ' ショップＩＤ
            If 0 < cboShop_id.SelectedIndex Then
                If .Length <> 0 Then .Append(" AND ")
                .AppendFormat("[ショップID] = '{0}'", _db.Escape(cboShop_id.Text))
            End If

            ' 日付 -----（開始）
            If Not String.IsNullOrEmpty(txtStDate.Text) Then
                If .Length <> 0 Then .Append(" AND ")
                ' The date combo's displayed text is used as the column name for both bounds, so
                ' its items have to match column names in the joined tables.
                .AppendFormat("[{0}] >= '{1}'", cboDate.Text, _db.Escape(txtStDate.Text))
            End If

            ' 日付 -----（終了）
            If Not String.IsNullOrEmpty(txtEdDate.Text) Then
                If .Length <> 0 Then .Append(" AND ")
                .AppendFormat("[{0}] <= '{1}'", cboDate.Text, _db.Escape(txtEdDate.Text))
            End If

            ' 出荷日が未入力のデータのみ
            If chkNoEntrySyuYmdOnly.IsChecked = True Then
                If .Length <> 0 Then .Append(" AND ")
                ' Matches both NULL and empty-string ship dates, so rows whose date was never set
                ' or was cleared are included.
                .Append("([出荷日] is null or [出荷日] = '')")
            End If
        End With

        ' --- condition to sql --------------------
        If cnd.Length <> 0 Then
            sql.AppendFormat(" WHERE {0}", cnd.ToString)
        End If

        ' --- order by --------------------------
        sql.Append(" ORDER BY")
        sql.Append(" [ID]")

        ' --- 昇順/降順 -----
        sql.AppendFormat(" {0}", CommonClass.GetSettingValue(Setting.REGKEY.RegListSort, " ASC"))

        '複数送付先は№でソート
        sql.Append(",[SOUF_NO]")

        Return sql.ToString

    End Function

    ''' <summary>
    ''' "全て" is inserted first, followed by SHOP_ID values in order, so index 0 always means no shop
    ''' filter.
    ''' </summary>
    Private Sub SetShopCombo()
        Dim cmbi As ComboBoxItem = Nothing

        Dim sql As New StringBuilder()
        sql.Append("SELECT")
        sql.Append(" [SHOP_ID]")
        sql.Append(" FROM [SHOP]")
        sql.Append(" ORDER BY")
        sql.Append(" [SHOP_ID]")

        cboShop_id.Items.Clear()

        cmbi = Nothing
        cmbi = New ComboBoxItem
        cmbi.Content = "全て"
        cboShop_id.Items.Add(cmbi)

        Using dt As DataTable = _db.Read(sql.ToString)

            For Each dr As DataRow In dt.Rows
                cmbi = New ComboBoxItem
                cmbi.Content = NullToEmpty(dr("SHOP_ID").ToString)
                cboShop_id.Items.Add(cmbi)
            Next
        End Using

    End Sub

    ''' <summary>
    ''' The bulk edit changes only the in-memory rows. Nothing reaches the database until
    ''' btnUpdate_Click runs.
    ''' </summary>
    Private Sub btnYmd_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnYmd.Click

        Dim ymdWin As New ShipmentSetAllSyuYmd(Me._db)
        ymdWin.Owner = Me
        ymdWin.ShowDialog()

        If ymdWin.IsCancel Then Return

        For Each det In data.Details

            ' If the dialog returns an empty ship date, every row is skipped, so the delivery
            ' date, carrier and mail flag are left as they were.
            If det.IsChecked AndAlso Not String.IsNullOrEmpty(ymdWin.SyuYmd) Then
                det.SyuDate = DateTime.Parse(ymdWin.SyuYmd)

                If Not String.IsNullOrEmpty(ymdWin.DeliYmd) Then
                    det.DeliDate = ymdWin.DeliYmd
                End If

                If ymdWin.IsCopyDeliHTime Then
                    ' Copies the requested delivery time into the actual delivery time of the same
                    ' row.
                    det.DeliTime = det.HDeliTime
                End If

                ' The tracking URL is replaced only together with a non-empty carrier. An empty
                ' carrier in the dialog keeps both existing values.
                If Not String.IsNullOrEmpty(ymdWin.Transfer) Then
                    det.Transfer = ymdWin.Transfer
                    det.TransferURL = ymdWin.TransferUrl
                End If

                det.IsMailSet = ymdWin.IsMailSet
            End If

        Next

        ' Unchecks all rows, so the next bulk set starts from no selection.
        ChangeCheckBox(False)

    End Sub

    Private Sub btnUpdate_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnUpdate.Click

        Dim tmpCursor As System.Windows.Input.Cursor = Me.Cursor
        Me.Cursor = System.Windows.Input.Cursors.Wait

        Try
            With _db
                ' Every statement for every dirty row runs inside this transaction. Any exception
                ' sends control to the RollBack in the Catch block.
                .Transaction = True
                Dim sql As New StringBuilder

                For Each det As ShipmentPlanListDetail In data.Details

                    If det.IsDirty Then

                        sql.Length = 0
                        sql.Append("UPDATE [CHUMON] SET")
                        ' With a ship date, the ship and billing dates both get it as yyyy/MM/dd
                        ' and the shipped flag becomes 1; the mail-sent flag is set only when
                        ' requested. Without a date, all four columns are reset.
                        If det.SyuDate IsNot Nothing Then
                            sql.AppendFormat(" [出荷日] = '{0}'", _db.Escape(det.SyuDate.Value.ToString("yyyy/MM/dd")))
                            sql.AppendFormat(",[請求日] = '{0}'", _db.Escape(det.SyuDate.Value.ToString("yyyy/MM/dd")))
                            If det.IsMailSet Then sql.Append(",[出荷案内送信] = 1")
                            sql.Append(",[出荷区分] = 1")
                        Else
                            sql.Append(" [出荷日] = NULL")
                            sql.Append(",[請求日] = NULL")
                            sql.Append(",[出荷案内送信] = 0")
                            sql.Append(",[出荷区分] = 0")
                        End If
                        ' CHUMON is matched by ID alone. An order with two destinations is
                        ' therefore updated once per dirty destination row, and the last row
                        ' processed decides its values.
                        sql.AppendFormat(" WHERE [ID] = {0}", det.ID)
                        .Execute(sql.ToString())

                        sql.Length = 0
                        sql.Append("UPDATE [CHUMON_Z] SET")
                        sql.AppendFormat(" SOUF_DELIDATE = '{0}'", _db.Escape(det.DeliDate))
                        sql.AppendFormat(",SOUF_DELITIME = '{0}'", _db.Escape(det.DeliTime))
                        sql.AppendFormat(",SOUF_TRANSFER = '{0}'", _db.Escape(det.Transfer))
                        sql.AppendFormat(",SOUF_TRANSFERURL = '{0}'", _db.Escape(det.TransferURL))
                        sql.AppendFormat(" WHERE [ID] = {0}", det.ID)
                        ' The destination row is targeted by ID plus SOUF_NO, so each destination
                        ' keeps its own delivery date, time and carrier.
                        sql.AppendFormat(" AND [SOUF_NO] = {0}", det.SoufuNo)
                        .Execute(sql.ToString())

                        sql.Length = 0
                        sql.Append("UPDATE [CHUMON_D] SET")
                        sql.Append(If(det.SyuDate Is Nothing, " ITEM_SYUKKA = 0", " ITEM_SYUKKA = 1"))
                        sql.Append(If(det.SyuDate Is Nothing, ",[ITEM_SYUDATE] = NULL", String.Format(",[ITEM_SYUDATE] = '{0}'", _db.Escape(det.SyuDate.Value.ToString("yyyy/MM/dd")))))
                        sql.AppendFormat(" WHERE [ID] = {0}", det.ID)
                        ' Item lines belong to a destination through ITEM_DESTNO. Only items for
                        ' this destination get the shipped flag and date.
                        sql.AppendFormat(" AND [ITEM_DESTNO] = {0}", det.SoufuNo)
                        .Execute(sql.ToString())
                    End If
                Next
                ' Dirty flags are cleared only after every statement has run. After a failure the
                ' rows stay dirty and can be saved again.
                .Transaction = False
                For Each det As ShipmentPlanListDetail In data.Details
                    det.IsDirty = False
                Next
            End With

        Catch ex As Exception
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = tmpCursor
        End Try

        ' Runs whether or not the save succeeded. An open order-detail window refreshes its mail
        ' status and delivery number; when none is returned, nothing happens.
        Dim ordDet As OrderDetail = CommonClass.GetOrderDetailWindow
        If ordDet IsNot Nothing Then
            ordDet.UpdateMailStatus()
            ordDet.UpdateDeliveryNo()
            ordDet = Nothing
        End If
    End Sub


    Private Sub cboDate_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboDate.SelectionChanged
        If _isLoading Then
            Return
        End If
        ' The date-column choice is stored as soon as it changes, and InitialWindow reads it back
        ' on the next load.
        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, cboDate.SelectedIndex.ToString, "ShipPlanListDate")
    End Sub

    Private Sub chkNoEntrySyuYmdOnly_Checked(sender As Object, e As System.Windows.RoutedEventArgs) Handles chkNoEntrySyuYmdOnly.Checked, chkNoEntrySyuYmdOnly.Unchecked
        If _isLoading Then
            Return
        End If
        ' One handler covers both Checked and Unchecked and stores "1" or "0", the values
        ' InitialWindow reads back.
        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, If(Me.chkNoEntrySyuYmdOnly.IsChecked = True, "1", "0"), "ShipPlanListSyuDate")
    End Sub

    Private Sub btnOutputRMS_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnOutputRMS.Click
        Dim outputWin As New ShipmentOutputNoForRMS(Me._db)
        outputWin.Owner = Me
        outputWin.ShowDialog()

    End Sub

    ''' <summary>
    ''' GetIndex is zero-based, so the first row's header shows "1".
    ''' </summary>
    Private Sub grdList_LoadingRow(ByVal sender As Object, ByVal e As System.Windows.Controls.DataGridRowEventArgs) Handles grdList.LoadingRow
        'インデックス番号をヘッダーに表示する設定(0始まり＋1)
        e.Row.Header = (e.Row.GetIndex() + 1).ToString
    End Sub


    Private Sub btnOutputRMSAPI_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnOutputRMSAPI.Click

        Dim outputWin As New ShipmentOutputNoForRMSAPI(Me._db)
        outputWin.Owner = Me
        outputWin.ShowDialog()

    End Sub

    Private Sub ShipmentPlanList_SourceInitialized(sender As System.Object, e As System.EventArgs) Handles Me.SourceInitialized
        ' Scaling is applied when the window handle is created, before the first display.
        CommonClass.WindowScale(Me)
    End Sub

End Class
