' Code-behind for a WPF order detail window that edits one order, its shipping destinations shown
' as tabs, and a detail grid backed by a DataTable. The owner passes in the database, login info
' and list window through the Setter methods before showing the window. Loaded then builds the tax
' info, the detail table and the combo boxes, registers callbacks on singletons and applies
' permissions. A tab change saves the tab being left before showing the new one, unless
' isDisplaying is set. Closing offers to save pending edits, releases the order lock and records
' the window placement in a field shared by all instances.
Imports GrapeCity.ActiveReports
Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Common.Assert
Imports Tortevex.Tsuhan.Common.ErrorCheck
Imports Tortevex.Tsuhan.Common.Format
Imports Tortevex.Tsuhan.Data
Imports Newtonsoft.Json
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public Class OrderDetail
    Inherits System.Windows.Window

    Private data As ViewModel = New ViewModel
    ''' <summary>
    ''' Index of the destination tab last shown. It starts at 1 rather than 0, because tab 0 is the
    ''' one that makes the grid read-only.
    ''' </summary>
    Private prevSoufuTabIndex As Integer = 1
    ''' <summary>
    ''' While true, tabSoufu_SelectionChanged does nothing, so tab switches made while the screen is
    ''' being filled neither save nor redisplay destination data.
    ''' </summary>
    Private isDisplaying As Boolean = False

    ''' <summary>
    ''' Closing asks whether to save only when this is true.
    ''' </summary>
    Private isDirtyData As Boolean = False
    ''' <summary>
    ''' Closing reads this right after calling btnUpdate_Click; a true value there keeps the window
    ''' open.
    ''' </summary>
    Private isAutoUpdateError As Boolean = False
    Private isClearScreen As Boolean = False

    ''' <summary>
    ''' Stored mail status codes. Each one pairs with the one-character display text of the same
    ''' suffix below, so the two sets must change together.
    ''' </summary>
    Private Const MAILSTATUS_NONE_VALUE As Integer = 0
    Private Const MAILSTATUS_RESERVE_VALUE As Integer = 1
    Private Const MAILSTATUS_FINISHED_VALUE As Integer = 2

    Private Const MAILSTATUS_NONE_CONTENT As String = "未"
    Private Const MAILSTATUS_RESERVE_CONTENT As String = "送"
    Private Const MAILSTATUS_FINISHED_CONTENT As String = "済"

    Private Const ZEIKBN_INCLUDE As String = "税込"
    Private Const ZEIKBN_EXCLUDE As String = "税抜"

    Private ReadOnly PREV_ORDER_DATE_BACKCOLOR_NOTHING As SolidColorBrush = Brushes.White
    Private ReadOnly PREV_ORDER_DATE_BACKCOLOR_EXIST As SolidColorBrush = Brushes.LightYellow

    Private prevTelValue As String = String.Empty

    Private _prevInfo As PrevInfo = New PrevInfo

    Private _loginInfo As LoginInfo = Nothing
    Private _soufuInfo() As SoufuInfo = Nothing

    ' The markup compiler declares these named elements from OrderDetail.xaml.
#If False Then
    Friend WithEvents lblCustNo As System.Windows.Controls.Label
    Friend WithEvents cboJump As System.Windows.Controls.ComboBox
    Friend WithEvents cboShop_id As System.Windows.Controls.ComboBox
    Friend WithEvents lblStatus As System.Windows.Controls.Label
    Friend WithEvents lblLock As System.Windows.Controls.Label
    Friend WithEvents lblTanCd As System.Windows.Controls.Label
    Friend WithEvents txtJusyo As System.Windows.Controls.TextBox
    Friend WithEvents chkPermDM As System.Windows.Controls.CheckBox
    Friend WithEvents chkMobile As System.Windows.Controls.CheckBox
    Friend WithEvents txtPlan_date As System.Windows.Controls.DatePicker
    Friend WithEvents txtSyu_date As System.Windows.Controls.DatePicker
    Friend WithEvents txtSei_date As System.Windows.Controls.DatePicker
    Friend WithEvents txtNyu_date As System.Windows.Controls.DatePicker
    Friend WithEvents txtCan_date As System.Windows.Controls.DatePicker
    Friend WithEvents bdrKingaku As System.Windows.Controls.Border
    Friend WithEvents lblTax As System.Windows.Controls.Label
    Friend WithEvents lblShipping As System.Windows.Controls.Label
    Friend WithEvents lblHandling As System.Windows.Controls.Label
    Friend WithEvents lblUsePoin8tTitle As System.Windows.Controls.Label
    Friend WithEvents txtUsePoint As System.Windows.Controls.TextBox
    Friend WithEvents lblUsePoint10Title As System.Windows.Controls.Label
    Friend WithEvents txtUsePoint10 As System.Windows.Controls.TextBox
    Friend WithEvents lblUseCoupon8Title As System.Windows.Controls.Label
    Friend WithEvents txtUseCoupon As System.Windows.Controls.TextBox
    Friend WithEvents lblUseCoupon10Title As System.Windows.Controls.Label
    Friend WithEvents txtUseCoupon10 As System.Windows.Controls.TextBox
    Friend WithEvents txtSeiGaku As System.Windows.Controls.TextBox
    Friend WithEvents lblZeiRate1 As System.Windows.Controls.Label
    Friend WithEvents lblZeiRate1Kin As System.Windows.Controls.Label
    Friend WithEvents lblZeiRate1Zei As System.Windows.Controls.Label
    Friend WithEvents lblZeiRate2 As System.Windows.Controls.Label
#End If

    ''' <summary>
    ''' Shared, so every OrderDetail window uses one placement record, and each Closing overwrites
    ''' it with the placement of the window being closed.
    ''' </summary>
    Private Shared detailWindowPlacement As WINDOWPLACEMENT = New WINDOWPLACEMENT

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps the database passed in. It must be called before the window loads, because Loaded
    ''' builds ZeiInfo from it.
    ''' </summary>
    Public Sub SetterDB(ByRef db As Database)
        _db = db
    End Sub

    ''' <summary>
    ''' Must be set before Loaded, which reads Permission from it and would fail on Nothing.
    ''' </summary>
    Public Sub SetterLoginInfo(ByRef logInfo As LoginInfo)
        _loginInfo = logInfo
    End Sub

    ' 一覧画面でダブルクリックした行に応じた範囲をデータベースから取得するために、
    ' 一覧画面から情報を受け取る必要がある
    '============================================================================================================
    ' Function   :   SetterListWindow()
    ' Description:   受注データ一覧画面を保持する
    ' Argument   :   In win
    '                   受注データ一覧画面
    '============================================================================================================
    Public Sub SetterListWindow(ByRef win As OrderList)
        _listWindow = win
    End Sub

    ''' <summary>
    ''' 出荷送付先TAB選択変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>_非同期処理中に操作されても、前回送付先の更新を正しく行なえるようにすること</remarks>
    Private Sub tabSoufu_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles tabSoufu.SelectionChanged
        ' Selection events raised before the window has loaded are ignored, so the initial tab
        ' setup saves nothing.
        If (Me.IsLoaded) Then
            If (isDisplaying) Then
                Exit Sub   ' 表示中の時はなにもしない
            End If

            ' 前回送付先の更新処理
            SetSoufuInfo()

            'シーケンシャルで実行
            prevSoufuTabIndex = tabSoufu.SelectedIndex
            ' SetSoufuInfo has already run while prevSoufuTabIndex still held the tab being left;
            ' only then is the index moved and the new tab shown. Example: going from tab 2 to tab
            ' 0 saves tab 2, records 0, shows tab 0 and makes the grid read-only.
            DisplaySoufuDetail(tabSoufu.SelectedIndex)
            ' Tab 0 gives a read-only grid, and every other tab lets the grid be edited.
            If (tabSoufu.SelectedIndex = 0) Then
                grdDetail.IsReadOnly = True
            Else
                grdDetail.IsReadOnly = False
            End If

        End If
    End Sub

    Private Sub InitialDetailData()
        ' Replaces any previous table with a fresh, empty one of 17 columns. Cost, price, quantity
        ' and amount are Decimal, shipping division is Short, and shipping date is kept as text.
        detailData = New DataTable
        detailData.Columns.Add("送付先", GetType(Integer))
        detailData.Columns.Add("商品ID", GetType(String))
        detailData.Columns.Add("商品名", GetType(String))
        detailData.Columns.Add("カラー", GetType(String))
        detailData.Columns.Add("サイズ", GetType(String))
        detailData.Columns.Add("原価", GetType(Decimal))
        detailData.Columns.Add("単価", GetType(Decimal))
        detailData.Columns.Add("数量", GetType(Decimal))
        detailData.Columns.Add("金額", GetType(Decimal))
        detailData.Columns.Add("税区分", GetType(String))
        detailData.Columns.Add("出荷区分", GetType(Short))
        detailData.Columns.Add("出荷日", GetType(String))
        detailData.Columns.Add("メモ", GetType(String))
        detailData.Columns.Add("送付先名", GetType(String))
        detailData.Columns.Add("レコードNo", GetType(String))
        detailData.Columns.Add("軽減区分", GetType(String))
        detailData.Columns.Add("税率", GetType(String))
    End Sub

    Private Sub MainWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If (isDirtyData) Then
            ' Cleared before the update call, so the check after it reflects only this attempt and
            ' not an earlier failure.
            isAutoUpdateError = False
            Select Case MessageBoxEx.Show(Me, "未更新データがあります。更新しますか？", Me.Title, MessageBoxButton.YesNoCancel, _
                                          MessageBoxImage.Question, MessageBoxResult.Cancel)
                Case MessageBoxResult.Yes
                    btnUpdate_Click(btnUpdate, Nothing)
                    If (isAutoUpdateError) Then
                        e.Cancel = True
                        Exit Sub
                    End If
                ' No lets the window close without saving the pending edits.
                Case MessageBoxResult.No
                Case MessageBoxResult.Cancel
                    e.Cancel = True
                    Exit Sub
            End Select
        End If
        ' Reached only when closing goes ahead, since each cancelling branch exits first, so the
        ' order lock is released only by a window that really closes.
        DeleteChumonLock()

        Dim hwd As Interop.WindowInteropHelper = New Interop.WindowInteropHelper(Me)
        Dim hwnd As IntPtr = hwd.Handle
        ' Reads the native handle while the window still exists and stores its current placement
        ' in the shared field.
        Call NativeMethods.GetWindowPlacement(hwnd, OrderDetail.detailWindowPlacement)
    End Sub

    Private Sub MainWindow_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        SetReplyTabInitialize()

        ' Needs _db, so SetterDB must have been called before the window loads.
        _zeiInfo = New ZeiInfo(_db)
        InitialDetailData()

        SetSourceCombo()
        SetShopCombo()
        SetTransferCombo()
        ClearScreen()
        Me.HideScrollButtonForTabControl(tabOrder)
        Me.HideScrollButtonForTabControl(tabIken)
        Me.HideScrollButtonForTabControl(tabReply)

        ' A window that opens minimized is restored to normal size.
        If (Me.WindowState = Windows.WindowState.Minimized) Then
            Me.WindowState = Windows.WindowState.Normal
        End If

        ' Each singleton holds a single delegate, so this assignment replaces the one set by any
        ' window loaded earlier, and the most recently loaded window receives the calls.
        NotifyCalc.GetInstance().calcDelegate = AddressOf Me.CalcList

        NotifyDirty.GetInstance().dirtyDelegate = AddressOf SetDirtyData

        NotitySetSyuYmd.GetInstance().setSyuYmdDelegate = AddressOf SetSyuYmd

        SetMaxLengthForCombo()

        'イベントハンドラを追加。入力されるたびに更新フラグ更新
        '桁あふれの関係上、追加するタイミングは、ユーザコントロールの生成が終わってから
        AddHandlerDirtyFlg()

        ' NO_ACCESS and ReadOnly users lose the initialize, delete and update buttons; every other
        ' permission leaves them as the markup set them.
        Select Case _loginInfo.Permission
            Case LoginInfo.LOGIN_PERMISSION.NO_ACCESS, LoginInfo.LOGIN_PERMISSION.ReadOnly
                Me.btnInitialize.IsEnabled = False
                Me.btnDelete.IsEnabled = False
                Me.btnUpdate.IsEnabled = False
            Case Else
        End Select

        ' Render sizes are already measured by the time Loaded runs. If the payment block ends no
        ' lower than the amount block, both tabs move up: tabIken spans 258 to 348, and tabReply
        ' starts at 356, leaving a gap of 8.
        If bdrPayment.RenderSize.Height + bdrPayment.Margin.Top <= _
           bdrKingaku.RenderSize.Height + bdrKingaku.Margin.Top Then
            tabIken.Margin = New Thickness(tabIken.Margin.Left, 258, tabIken.Margin.Right, tabIken.Margin.Bottom)
            tabIken.Height = 90
            tabReply.Margin = New Thickness(tabReply.Margin.Left, 356, tabReply.Margin.Right, tabReply.Margin.Bottom)
            tabReply.Height = 90
        End If

    End Sub

    Private Sub ClearSoufu()
        '出荷送付先
        Me.txtZCompany.Clear()
        Me.txtZDivision.Clear()
        Me.txtZSimei.Clear()
        Me.txtZYubin.Clear()
        Me.txtZJusyo.Clear()
        Me.txtZTel.Clear()
        Me.txtNoshi.Clear()
        Me.txtNoshiComment.Clear()
        Me.txtHDelivery_date.Clear()
        ' The date picker is given today's date before its text is blanked.
        Me.txtDelivery_date.SelectedDate = Date.Today
        Me.txtDelivery_date.Text = String.Empty
        Me.txtHDelivery_time.Text = String.Empty
        ' Text is reset as well as the selection, so any value typed into the combo is cleared
        ' too.
        Me.cboDelivery_time.SelectedIndex = -1
        Me.cboDelivery_time.Text = String.Empty
        Me.cboTransfer.SelectedIndex = -1
        Me.cboTransfer.Text = String.Empty
        ' Only the selection of cboTransferKbn is reset; its text is left as it is.
        Me.cboTransferKbn.SelectedIndex = -1
        Me.txtDenNo.Clear()
    End Sub

End Class
