' Implements the main order list window, which runs in one of two modes. In List mode it opens the
' shared Database in _db, signs the user in and hides commands by permission, option and license.
' It also acts as the hub that opens the order detail, mail, import, report and settings dialogs,
' each handed the same _db. In Search mode it uses a Database passed in through SetterDB, hides
' most commands, and closes as soon as a row is picked; the caller then reads SelectedID. A search
' builds one SQL string from the filter controls and the last header clicked, then copies each
' fetched row into a display DataTable with three derived 0/1 status flags, and that table becomes
' the grid's DataContext. On a user close, Closing checks for unsent mail, cleans up, disconnects,
' and saves column order and window placement; SourceInitialized restores scale and placement
' before Loaded.
Imports System.Collections.Generic
Imports System.IO
Imports System.ComponentModel
Imports Tortevex.Tsuhan
Imports System.Windows
Imports System.Windows.Interop
Imports System.Windows.Media
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Printing
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common
Imports System.Xml.Linq

Partial Public Class OrderList
    Inherits Window

    ''' <summary>
    ''' Set by the caller through ShowMode before the window loads. List runs the full window on its
    ''' own connection; Search hides the commands and closes on a pick so the caller can read
    ''' SelectedID.
    ''' </summary>
    Public Enum ShowModeKind
        List
        Search
    End Enum

    ''' <summary>
    ''' Values start at 1 so they equal the Dictionary keys built in SetDateModeCombo.
    ''' MakeDisplaySQL parses the combo's selected value back into one of these to choose which date
    ''' column the From and To pickers filter on.
    ''' </summary>
    Private Enum SearchDateModeKind
        OrderDate = 1       '受注日
        SyuYoteiDate        '出荷予定日
        SyuDate             '出荷日
        NyuDate             '入金日
        CancelDate          'キャンセル日
    End Enum

    ''' <summary>
    ''' Column names of the display DataTable built in MakeDisplayDataTable. MakeDisplaySQL compares
    ''' the grid's SortMemberPath with these names to turn a header click into an ORDER BY, so a
    ''' column whose SortMemberPath is none of them falls back to the default order.
    ''' </summary>
    Private Class ListColumnName
        Public Const ISCHECKED As String = "ISCHECKED"
        Public Const ORDERDATE As String = "ORDERDATE"
        Public Const COMPANY As String = "COMPANY"
        Public Const SIMEI As String = "SIMEI"
        Public Const TEL As String = "TEL"
        Public Const SYUDATE As String = "SYUDATE"
        Public Const PAYMENT As String = "PAYMENT"
        Public Const YUBIN As String = "YUBIN"
        Public Const JUSYO As String = "JUSYO"
        Public Const EMAIL As String = "EMAIL"
        Public Const ID As String = "ID"
        Public Const ZSIMEI As String = "ZSIMEI"
        Public Const SYUYOTEIDATE As String = "SYUYOTEIDATE"
        Public Const NYUDATE As String = "NYUDATE"
        Public Const DELIHDATE As String = "DELIHDATE"
        Public Const DELIHTIME As String = "DELIHTIME"
        Public Const ITEMID As String = "ITEMID"
        Public Const ITEMMEI As String = "ITEMMEI"
        Public Const ORDSTATUS As String = "ORDSTATUS"
        Public Const SYUSTATUS As String = "SYUSTATUS"
        Public Const NYUSTATUS As String = "NYUSTATUS"
    End Class

    ''' <summary>
    ''' Direction of the last header click as recorded by grdList_Sorting. It stays None until the
    ''' first click, and both None and Asc add no keyword to ORDER BY.
    ''' </summary>
    Private Enum SortDirection
        None
        Asc
        Desc
    End Enum

    ''' <summary>
    ''' Connection shared with every dialog this window opens; DBConnect sets it in List mode and
    ''' SetterDB in Search mode.
    ''' </summary>
    Private _db As Database = Nothing
    Private _loginInfo As LoginInfo = Nothing

    ''' <summary>
    ''' Set when the window closes itself before a session exists (password prompt cancelled, or no
    ''' access). Closing then returns at once, skipping the unsent-mail check and every List-mode
    ''' step that would touch the database.
    ''' </summary>
    Private isAutoClose As Boolean = False
    ''' <summary>
    ''' Becomes True only at the end of a successful DBConnect; Loaded stops early while it is still
    ''' False.
    ''' </summary>
    Private _isDBConnected As Boolean = False
    ''' <summary>
    ''' True only for closes the user asked for: the quit button, or the system close command seen
    ''' in WndProc. It gates the unsent-mail check and the backup prompt in Closing, so closes
    ''' started by code skip both.
    ''' </summary>
    Private isCloseReasonUser As Boolean = False
    ''' <summary>
    ''' True while Loaded runs, so that checking the saved scale item in SetSetteiLargerChecked does
    ''' not run mnuSetteiLargerChecked's save and restart message.
    ''' </summary>
    Private isLoading As Boolean = False

    ''' <summary>
    ''' Default file name offered by the save and restore dialogs, and the fixed name of the backup
    ''' copy made on close.
    ''' </summary>
    Private Const INIT_TSUHAN_FILE As String = "Tus7.dat"

    ''' <summary>
    ''' Extension kept with its dot; SaveData strips the dot before using it as DefaultExt.
    ''' </summary>
    Private Const INIT_EXTENT As String = ".dat"

    ''' <summary>
    ''' Appended straight to HomePath, which is why it keeps its leading backslash.
    ''' </summary>
    Private Const WINDOW_PLACEMENT_FILE As String = "\winplace.dat"

    ''' <summary>
    ''' SortMemberPath of the last header clicked. While it is empty, MakeDisplaySQL orders by
    ''' newest 受注日 first.
    ''' </summary>
    Private prevSortColumn As String = String.Empty
    Private prevSortDirection As SortDirection = SortDirection.None

    ''' <summary>
    ''' At most one detail window is kept. WithEvents lets _detail_Closed clear this reference, so
    ''' the next request opens a fresh window.
    ''' </summary>
    Private WithEvents _detail As OrderDetail = Nothing
    Private _showMode As ShowModeKind = ShowModeKind.List
    ''' <summary>
    ''' Search-mode result, taken from the selected row's ID. It stays 0 if the window closes with
    ''' nothing selected.
    ''' </summary>
    Private _selectedID As Integer = 0

    ''' <summary>
    ''' DataGridColumn has no Tag of its own, so this attached property named Tag gives each column
    ''' a key. SetDataGridColumnTag fills it, and the column-order file stores it.
    ''' </summary>
    Public Shared ReadOnly DataGridColumnTagProperty As DependencyProperty = DependencyProperty.RegisterAttached("Tag", GetType(Object), GetType(DataGridColumn), New FrameworkPropertyMetadata(Nothing))

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Must be set before the window loads, because Loaded and Closing both branch on it.
    ''' </summary>
    Public WriteOnly Property ShowMode As ShowModeKind
        Set(value As ShowModeKind)
            _showMode = value
        End Set
    End Property

    ''' <summary>
    ''' Read by the caller after a Search-mode window has closed.
    ''' </summary>
    Public ReadOnly Property SelectedID As Integer
        Get
            Return _selectedID
        End Get
    End Property

    ''' <summary>
    ''' Search mode never calls DBConnect, so the caller must hand over an open Database here before
    ''' showing the window.
    ''' </summary>
    Public Sub SetterDB(ByRef db As Database)
        _db = db
    End Sub

#Region "画面制御"
    '--------------------------------------------------------------------------------------------------
    '画面制御
    '--------------------------------------------------------------------------------------------------
    Private Sub OrderList_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The detail window is not owned by this one, so it is closed here explicitly; its Closed
        ' handler then clears _detail.
        If Not _detail Is Nothing Then
            _detail.Close()
        End If
        ' Nothing more is done when the window closed itself during connection or login, since the
        ' database may never have opened.
        If isAutoClose Then
            Return
        End If
        ' On a user close, IsExistNotSent returns False when the user chose to deal with pending
        ' mail instead of quitting, and the close is cancelled.
        If isCloseReasonUser Then
            If Not IsExistNotSent() Then
                e.Cancel = True
                Return
            End If
        End If
        ' Search mode shares the caller's connection, so nothing is disconnected or saved for it.
        Select Case _showMode
            Case ShowModeKind.Search
                '検索は閉じるだけ
            Case Else
                ' LogmonCheck.DelLogInfo runs only on non-standalone installs, the same ones that
                ' go through LogmonCheck's license check in Loaded.
                If Not CommonClass.IsStandalone() Then
                    Dim l_checker As New LogmonCheck(_db)
                    l_checker.DelLogInfo()
                End If
                ' ExecAutoDelete works through _db, so it has to run before DBDisconnect.
                ExecAutoDelete()
                DBDisconnect()

                ' Runs on every List-mode close, including closes started by code, so the next
                ' Loaded restores the same column layout.
                SaveListColumnOrder()

                ' For the local SqlCe file, Shrink runs while the title carries a progress suffix;
                ' the original title is put back afterwards.
                If _db.DBType = Database.DataTypeKind.SqlCe Then

                    Dim t As String = Me.Title

                    Me.Title = Me.Title + " データファイル縮小中・・・"
                    CType(_db.Session, Tortevex.Tsuhan.Data.SqlCe).Shrink()
                    Me.Title = t
                End If

                ' The backup prompt appears only on a user close of a standalone install. By this
                ' point DBDisconnect has released this window's connection to the data file that
                ' UnloadingBackUp copies.
                If isCloseReasonUser Then
                    If CommonClass.IsStandalone() Then
                        UnloadingBackUp()
                    End If
                End If

                ' Written last; RestoreWindowPlacement reads it back in SourceInitialized.
                SaveWindowPlacement()
        End Select
    End Sub

    Private Sub OrderList_ContentRendered(sender As Object, e As EventArgs) Handles Me.ContentRendered
        ' A Static local keeps its value between calls for this window, so the updater starts only
        ' on the first ContentRendered.
        Static at As Boolean = True

        If at Then
            at = False

            If Not CommonClass.IsStandalone() Then
                RunAutoUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The order of setup steps matters. The WndProc hook must exist before any user close.
    ''' Handlers are added before SetSetteiLargerChecked checks a scale item, and isLoading keeps
    ''' that from saving. Column tags are set before RestoreListColumnOrder matches against them. In
    ''' List mode, DBConnect and GetLoginInfo must succeed before the payment combo reads from _db.
    ''' Every early Return below follows a path that has already called Close.
    ''' </summary>
    Private Sub OrderList_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        isLoading = True

        ' The hook lets WndProc see the system close command, which the Closing event cannot tell
        ' apart from a close started in code.
        Dim src As System.Windows.Interop.HwndSource = HwndSource.FromHwnd(New System.Windows.Interop.WindowInteropHelper(Me).Handle)
        src.AddHook(New System.Windows.Interop.HwndSourceHook(AddressOf WndProc))

        RegisterEventHandler()

        SetDataGridColumnTag()

        InitialWindow()

        SetSetteiLargerChecked()

        mnuHelpHelp.Visibility = Windows.Visibility.Collapsed
        ' In Search mode the receive-mail button becomes the selection button (btnMailRecv_Click
        ' then returns the selected ID) and the other commands are hidden; no connection or login
        ' happens here.
        Select Case _showMode
            Case ShowModeKind.Search
                mnuAll.Visibility = Windows.Visibility.Collapsed
                btnMailRecv.Content = "選択"
                btnMailSend.Visibility = Windows.Visibility.Collapsed
                btnOutputSyuka.Visibility = Windows.Visibility.Collapsed
                btnDeleteOrder.Visibility = Windows.Visibility.Collapsed
                btnNyukin.Visibility = Windows.Visibility.Collapsed
                btnSyuka.Visibility = Windows.Visibility.Collapsed
                btnOrderDetail.Visibility = Windows.Visibility.Collapsed
            Case Else
                ' _isDBConnected stays False only when the user cancelled the password prompt, and
                ' that path has already started closing the window.
                DBConnect()
                If Not _isDBConnected Then
                    Return
                End If

                If Not GetLoginInfo() Then
                    Return
                End If
                ' Save/restore, database password and registration concern only the local data
                ' file, so they are hidden on networked installs.
                If Not CommonClass.IsStandalone() Then
                    mnuSaveRestore.Visibility = Windows.Visibility.Collapsed
                    mnuSetteiDBPassword.Visibility = Windows.Visibility.Collapsed
                    mnuHelpPassword.Visibility = Windows.Visibility.Collapsed
                End If

                ' These two items are hidden when CheckValidOption.RMSApi reports the option as
                ' unavailable for this database.
                If Not CheckValidOption.RMSApi(_db) Then
                    mnuSetteiRakutenAPI.Visibility = Windows.Visibility.Collapsed
                    mnuImportRakutenAPI.Visibility = Windows.Visibility.Collapsed
                End If

                ' The API cooperation submenu is hidden when none of its items is visible. This
                ' has to follow the option check above, which may collapse some of them.
                Dim l_anyItemVisible As Boolean = False
                For Each l_mnuItem As MenuItem In mnuSetteiAPICooperation.Items
                    If l_mnuItem.Visibility = Windows.Visibility.Visible Then
                        l_anyItemVisible = True
                        Exit For
                    End If
                Next
                If Not l_anyItemVisible Then
                    mnuSetteiAPICooperation.Visibility = Windows.Visibility.Collapsed
                End If
        End Select

        ' Both run in either mode, so _db must be open at this point however it was obtained.
        SetPaymentCombo()
        SetDateModeCombo()

        ' Runs after SetDataGridColumnTag, whose tags are what the saved lines are matched
        ' against.
        RestoreListColumnOrder()

        If WindowState = Windows.WindowState.Minimized Then
            WindowState = Windows.WindowState.Normal
        End If

        ' License checks apply only in List mode. Networked installs check the connection license
        ' through LogmonCheck when one exists, and standalone installs use ProtectCheck. Either
        ' failure closes the window with isCloseReasonUser False, so Closing skips the unsent-mail
        ' and backup prompts but still disconnects and saves.
        Select Case _showMode
            Case OrderList.ShowModeKind.List
                If Not CommonClass.IsStandalone() Then
                    ' ライセンスチェック
                    Dim l_checker As New LogmonCheck(_db)
                    If l_checker.HaveLicense Then
                        If Not l_checker.Check() Then
                            MessageBoxEx.Show(Me, "接続ライセンス数を越えています。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                            Me.Close()
                            Return
                        End If
                    End If
                Else
                    ProtectCheck.Check()
                    If ProtectCheck.IsCheckError Then
                        Me.Close()
                        Return
                    End If
                End If
        End Select

        'バージョンチェック
        CheckUpdate()

        ' Skipped by the early returns above, all of which are already closing the window.
        isLoading = False
    End Sub

    ''' <summary>
    ''' An empty ConnectString setting selects the local SqlCe data file; otherwise the stored
    ''' string opens SQL Server, with no retry. For the local file, a password mismatch (recognised
    ''' by the start of the exception message) opens EntryDBPassword, and the loop tries again with
    ''' GetDBPassword's value. Any other error is rethrown to the caller, and cancelling the prompt
    ''' closes the window with isAutoClose set.
    ''' </summary>
    Private Sub DBConnect()
        Dim l_ConnectString As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "ConnectString")

        If String.IsNullOrWhiteSpace(l_ConnectString) Then
            ' A first start finds no file: it is made from Schema\tsuhan.sql, with an empty password.
            If Not IO.File.Exists(CommonClass.DataFilePath()) Then
                NewDataFile.Create(CommonClass.DataFilePath()).Disconnect()
            End If
            Dim dlg As EntryDBPassword = Nothing
            While True
                Try
                    ' A new Database is created on each attempt, so a failed connection is never
                    ' reused.
                    _db = New Database(Database.DataTypeKind.SqlCe)
                    _db.ConnectionString = _db.MakeConnectionString(CommonClass.DataFilePath(), GetDBPassword())
                    _db.Connect()
                Catch ex As Exception
                    ' Matched by message prefix, so this depends on the exact text of the
                    ' exception the provider raises.
                    If ex.Message.StartsWith("指定されたパスワードがデータベースのパスワードと一致しません。") Then
                        GoTo RETRY
                    Else
                        Throw ex
                    End If
                End Try
                ' Reached only after Connect has succeeded; the RETRY label below is entered only
                ' through the GoTo in the Catch.
                Exit While
RETRY:          dlg = New EntryDBPassword()
                dlg.Owner = Me
                dlg.ShowDialog()
                If dlg.IsCancel Then
                    ' With isAutoClose set, Closing returns at once, since no database is open.
                    Me.isAutoClose = True

                    Me.Close()

                    Return
                End If
                dlg = Nothing
            End While
        Else
            _db = New Database(Database.DataTypeKind.SqlServer)
            _db.ConnectionString = l_ConnectString
            _db.Connect()
        End If

        ' Also reached after the SQL Server branch; a failure there propagates as an exception and
        ' leaves the flag False.
        _isDBConnected = True
    End Sub

    ''' <summary>
    ''' Also used by SaveData, RestoreData and the password menu to release the data file; each of
    ''' them reconnects through DBConnect afterwards.
    ''' </summary>
    Private Sub DBDisconnect()
        If _db IsNot Nothing Then
            _db.Disconnect()
        End If
    End Sub

    Private Sub btnQuit_Click(sender As Object, e As RoutedEventArgs) Handles btnQuit.Click
        ' Marks the close as user-initiated, so Closing runs the unsent-mail check and the backup
        ' prompt.
        isCloseReasonUser = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets every filter, selects the first date mode, and disposes the bound result table before
    ''' unbinding it. Loaded also calls it, so the window starts with an empty list.
    ''' </summary>
    Private Sub InitialWindow()
        txtTel.Clear()
        txtCompany.Clear()
        txtSimei.Clear()
        txtEmail.Clear()
        txtID.Clear()
        txtCustomer_id.Clear()
        txtItemID.Clear()

        cboPayment.Text = String.Empty

        chkNoCheck.IsChecked = False
        chkShukka.IsChecked = False
        chkNyukin.IsChecked = False
        chkCancel.IsChecked = False
        cboDateMode.SelectedIndex = 0

        txtStDate.SelectedDate = Nothing
        txtEdDate.SelectedDate = Nothing

        If Not grdList.DataContext Is Nothing Then
            CType(grdList.DataContext, DataTable).Dispose()
        End If
        grdList.DataContext = Nothing
    End Sub

    Private Sub btnInitialize_Click(sender As Object, e As RoutedEventArgs) Handles btnInitialize.Click
        InitialWindow()
        Keyboard.Focus(txtTel)
    End Sub

    ''' <summary>
    ''' Fills the payment filter with each distinct enabled METHOD from PAYMENT, in sorted order.
    ''' The SQL sits in an XML CDATA literal so it can span lines, and tabs are replaced with spaces
    ''' before it is sent. Items are cleared first, so running it again does not add duplicates.
    ''' </summary>
    Private Sub SetPaymentCombo()
        Dim sql As New XElement("SQL")
        sql.Add(
            <![CDATA[
			SELECT DISTINCT
				[METHOD]
			FROM [PAYMENT]
			WHERE [OK] = 1
			ORDER BY
				[METHOD]
		 ]]>.Value)
        Dim l_strSql As String = sql.Value.Trim().Replace(ControlChars.Tab, " ")

        cboPayment.Items.Clear()
        Dim l_cmbItem As ComboBoxItem = Nothing
        Using l_dt As DataTable = _db.Read(l_strSql)
            For Each dr As DataRow In l_dt.Rows
                l_cmbItem = New ComboBoxItem
                l_cmbItem.Content = StringLib.NullToEmpty(dr("METHOD").ToString())
                cboPayment.Items.Add(l_cmbItem)
            Next
        End Using

    End Sub

    ''' <summary>
    ''' Keys are SearchDateModeKind values and the texts are the labels shown; only the DataContext
    ''' is set here. MakeDisplaySQL later parses cboDateMode.SelectedValue as one of these keys, so
    ''' the combo's binding must give the key as the selected value.
    ''' </summary>
    Private Sub SetDateModeCombo()
        'ComboBox.ItemsSource で設定する場合、この Dictionary のままだと Key でソートされてしまう
        '  → ItemsSource に DataView や ObservableCollection を使用すればソートされない
        Dim dataContext As New Dictionary(Of Integer, String)()
        dataContext.Add(SearchDateModeKind.OrderDate, "受注日")
        dataContext.Add(SearchDateModeKind.SyuYoteiDate, "出荷予定日")
        dataContext.Add(SearchDateModeKind.SyuDate, "出荷日")
        dataContext.Add(SearchDateModeKind.NyuDate, "入金日")
        dataContext.Add(SearchDateModeKind.CancelDate, "キャンセル日")

        cboDateMode.DataContext = dataContext
    End Sub
#End Region

#Region "検索処理"
    '--------------------------------------------------------------------------------------------------
    '検索処理
    '--------------------------------------------------------------------------------------------------
    Private Sub CheckAll(sender As Object, e As RoutedEventArgs)
        ' Handler for the header check box: copies its state into ISCHECKED on every row of the
        ' bound table. An indeterminate (Nothing) state does not compare equal to True, so it
        ' clears every row. Nothing happens when no search result is bound.
        Dim l_chk As CheckBox = CType(sender, CheckBox)
        If grdList.DataContext IsNot Nothing Then
            For Each dr As DataRow In CType(grdList.DataContext, DataTable).Rows
                If l_chk.IsChecked = True Then
                    dr(ListColumnName.ISCHECKED) = True
                Else
                    dr(ListColumnName.ISCHECKED) = False
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' 一覧をダブルクリックした場合、注文明細を表示する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Row_DoubleClick(sender As Object, e As System.Windows.Input.MouseEventArgs)
        ' Same path as the detail button: opens the order detail in List mode, or picks the row
        ' and closes in Search mode.
        ShowOrderDetail()
    End Sub

    ''' <summary>
    ''' Runs the query from MakeDisplaySQL, copies each fetched row into a fresh table from
    ''' MakeDisplayDataTable with formatted text and three derived flags, and binds that table to
    ''' the grid. The previous bound table is disposed first. Using disposes the fetched table,
    ''' while the display table stays bound until the next search or reset. Any error is shown in a
    ''' message box.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As RoutedEventArgs) Handles btnSearch.Click
        If Not grdList.DataContext Is Nothing Then
            CType(grdList.DataContext, DataTable).Dispose()
        End If

        Try
            Using dt As DataTable = _db.Read(MakeDisplaySQL())
                Dim dtDisplay As DataTable = MakeDisplayDataTable()

                Dim drDisplay As DataRow = Nothing
                For Each dr As DataRow In dt.Rows
                    drDisplay = dtDisplay.NewRow()

                    drDisplay(ListColumnName.ISCHECKED) = False '最初はチェックOFF
                    drDisplay(ListColumnName.ORDERDATE) = StringLib.NullToEmpty(dr("受注日").ToString())

                    ' Company and division are joined with one space and not trimmed, so an empty
                    ' division leaves a trailing space.
                    drDisplay(ListColumnName.COMPANY) = StringLib.NullToEmpty(dr("会社名").ToString) + " " + StringLib.NullToEmpty(dr("所属").ToString)
                    drDisplay(ListColumnName.SIMEI) = StringLib.NullToEmpty(dr("氏名").ToString())
                    drDisplay(ListColumnName.TEL) = StringLib.NullToEmpty(dr("電話番号").ToString())
                    drDisplay(ListColumnName.SYUDATE) = StringLib.NullToEmpty(dr("出荷日").ToString())
                    drDisplay(ListColumnName.PAYMENT) = StringLib.NullToEmpty(dr("支払方法").ToString())
                    drDisplay(ListColumnName.YUBIN) = StringLib.NullToEmpty(dr("郵便番号").ToString())
                    ' CR is removed and LF becomes a space, so a CRLF line break in the address
                    ' shows as a single space in the one-line cell.
                    drDisplay(ListColumnName.JUSYO) = StringLib.NullToEmpty(dr("住所").ToString()).Replace(ControlChars.Cr, String.Empty).Replace(ControlChars.Lf, " ")
                    drDisplay(ListColumnName.EMAIL) = StringLib.NullToEmpty(dr("メールアドレス").ToString())
                    '追加項目
                    drDisplay(ListColumnName.ID) = StringLib.EmptyToZeroI(dr("ID").ToString())
                    '配送先が異なっているかどうか
                    If IsZoutou(dr) Then
                        ' Filled only when the delivery address differs from the orderer's. Empty
                        ' parts still contribute their separating spaces and only the outer spaces
                        ' are trimmed: an empty company and division with name X gives two spaces
                        ' then X, trimmed to X.
                        drDisplay(ListColumnName.ZSIMEI) = (StringLib.NullToEmpty(dr("SOUF_COMPANY").ToString) + " " + StringLib.NullToEmpty(dr("SOUF_DIVISION").ToString) + " " + StringLib.NullToEmpty(dr("SOUF_SIMEI").ToString())).Trim
                    Else
                        drDisplay(ListColumnName.ZSIMEI) = String.Empty
                    End If
                    drDisplay(ListColumnName.SYUYOTEIDATE) = StringLib.NullToEmpty(dr("出荷予定日").ToString())
                    drDisplay(ListColumnName.NYUDATE) = StringLib.NullToEmpty(dr("入金日").ToString())
                    drDisplay(ListColumnName.DELIHDATE) = StringLib.NullToEmpty(dr("SOUF_HDELIDATE").ToString())
                    drDisplay(ListColumnName.DELIHTIME) = StringLib.NullToEmpty(dr("SOUF_HDELITIME").ToString())
                    drDisplay(ListColumnName.ITEMID) = StringLib.NullToEmpty(dr("ITEM_ID").ToString())
                    drDisplay(ListColumnName.ITEMMEI) = StringLib.NullToEmpty(dr("ITEM_MEI").ToString())
                    '注文受付区分
                    If IsDate(dr("出荷日").ToString()) Then
                        ' ORDSTATUS is 0 once 出荷日 parses as a date. Otherwise it is 1 unless 登録日時
                        ' is set and 注文受付送信 converts to 2. For example, an unshipped order with
                        ' 登録日時 set and 注文受付送信 0 gives 1.
                        drDisplay(ListColumnName.ORDSTATUS) = 0
                    Else
                        If dr.IsNull("登録日時") _
                            OrElse StringLib.EmptyToZeroI(dr("注文受付送信").ToString()) <> 2 Then
                            drDisplay(ListColumnName.ORDSTATUS) = 1
                        Else
                            drDisplay(ListColumnName.ORDSTATUS) = 0
                        End If
                    End If
                    '出荷
                    If Not IsDate(dr("出荷日").ToString()) Then
                        ' SYUSTATUS is 1 while 出荷日 is not a date. With a date, it stays 1 if
                        ' GetMinSyukaFlg returns 0, meaning some detail line still has ITEM_SYUKKA
                        ' 0. This costs one extra query for each listed order that has a ship
                        ' date.
                        drDisplay(ListColumnName.SYUSTATUS) = 1
                    Else
                        If 0 = GetMinSyukaFlg(StringLib.EmptyToZeroI(dr("ID").ToString())) Then
                            drDisplay(ListColumnName.SYUSTATUS) = 1
                        Else
                            drDisplay(ListColumnName.SYUSTATUS) = 0
                        End If
                    End If
                    '入金
                    If StringLib.EmptyToZeroD(dr("請求額").ToString()) <> StringLib.EmptyToZeroD(dr("入金額").ToString()) Then
                        ' NYUSTATUS is 1 whenever 請求額 and 入金額 differ after conversion, in either
                        ' direction. 5000 billed with 3000 paid gives 1, 5000 with 6000 also gives
                        ' 1, and equal amounts give 0.
                        drDisplay(ListColumnName.NYUSTATUS) = 1
                    Else
                        drDisplay(ListColumnName.NYUSTATUS) = 0
                    End If

                    dtDisplay.Rows.Add(drDisplay)
                Next

                ' This table is what CheckAll, the delete button, AutoSearch and InitialWindow
                ' later read back through grdList.DataContext.
                grdList.DataContext = dtDisplay
            End Using

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' True when any of six delivery fields (company, division, name, postal code, address, phone)
    ''' differs from the order's own value. Each pair is normalised with StringLib.MakeCompareString
    ''' and compared with StringLib.CompareText. When an order has no CHUMON_Z row, the left join
    ''' gives DBNull; its ToString is an empty string, which is compared like any other value.
    ''' </summary>
    Private Function IsZoutou(ByRef dr As DataRow) As Boolean
        If StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_COMPANY").ToString()), StringLib.MakeCompareString(dr("会社名").ToString())) <> 0 OrElse
            StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_DIVISION").ToString()), StringLib.MakeCompareString(dr("所属").ToString())) <> 0 OrElse
            StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_SIMEI").ToString()), StringLib.MakeCompareString(dr("氏名").ToString())) <> 0 OrElse
            StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_YUBIN").ToString()), StringLib.MakeCompareString(dr("郵便番号").ToString())) <> 0 OrElse
            StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_JUSYO").ToString()), StringLib.MakeCompareString(dr("住所").ToString())) <> 0 OrElse
            StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_TEL").ToString()), StringLib.MakeCompareString(dr("電話番号").ToString())) <> 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds the list query: each order with its first delivery row (SOUF_NO = 1), its first
    ''' detail line (ITEM_NO = 1) and its payment settings, filtered by every non-blank control and
    ''' ordered by the last header click. The WHERE starts with a base condition on ID, so each
    ''' filter can be appended with AND. Text inputs pass through _db.Escape before being placed
    ''' inside quotes.
    ''' </summary>
    Private Function MakeDisplaySQL() As String

        Dim sb As New System.Text.StringBuilder
        sb.Length = 0
        sb.Append("SELECT")
        sb.Append(" [CHUMON].[ID]")
        sb.Append(",[受注日]")
        sb.Append(",[会社名]")
        sb.Append(",[所属]")
        sb.Append(",[氏名]")
        sb.Append(",[電話番号]")
        sb.Append(",[出荷日]")
        sb.Append(",[支払方法]")
        sb.Append(",[郵便番号]")
        sb.Append(",[住所]")
        sb.Append(",[メールアドレス]")
        sb.Append(",[SOUF_COMPANY]")
        sb.Append(",[SOUF_DIVISION]")
        sb.Append(",[SOUF_SIMEI]")
        sb.Append(",[SOUF_YUBIN]")
        sb.Append(",[SOUF_JUSYO]")
        sb.Append(",[SOUF_TEL]")
        sb.Append(",[出荷予定日]")
        sb.Append(",[入金日]")
        sb.Append(",[SOUF_HDELIDATE]")
        sb.Append(",[SOUF_HDELITIME]")
        sb.Append(",DET.[ITEM_ID]")
        sb.Append(",DET.[ITEM_MEI]")
        sb.Append(",[登録日時]")
        sb.Append(",[注文受付送信]")
        sb.Append(",[入金額]")
        sb.Append(",[請求額]")
        sb.Append(",[PAYMENT].[NYUKIN] as NYUKANRI")
        sb.Append(" FROM [CHUMON]")
        sb.Append(" LEFT OUTER JOIN [CHUMON_Z]")
        sb.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
        sb.Append(" AND [CHUMON_Z].[SOUF_NO] = 1")
        sb.Append(" LEFT OUTER JOIN [CHUMON_D] DET")
        sb.Append(" ON DET.[ID] = [CHUMON].[ID]")
        sb.Append(" AND DET.[ITEM_NO] = 1")
        sb.Append(" LEFT OUTER JOIN [PAYMENT]")
        sb.Append(" ON [PAYMENT].[SHOP_ID] = [CHUMON].[ショップID]")
        sb.Append(" AND [PAYMENT].[METHOD] = [CHUMON].[支払方法]")

        '
        '検索パラメータ設定条件
        '
        sb.Append(" WHERE [CHUMON].[ID] > -1")
        If Not String.IsNullOrWhiteSpace(txtTel.Text) Then
            ' The input passes through StringLib.PicupNum and must equal 検索用電話番号 exactly; the
            ' displayed 電話番号 is not searched.
            sb.AppendFormat(" AND [検索用電話番号] = '{0}'", _db.Escape(StringLib.PicupNum(txtTel.Text)))
        End If
        If Not String.IsNullOrWhiteSpace(txtCompany.Text) Then
            ' Contains match on 会社名.
            sb.AppendFormat(" AND [会社名] LIKE '%{0}%'", _db.Escape(txtCompany.Text))
        End If
        If Not String.IsNullOrWhiteSpace(txtSimei.Text) Then
            ' Name search ignores spaces: full-width (U+3000) and ASCII spaces are removed from
            ' both the stored 氏名 or 氏名カナ and the input before the contains match. So the input AB
            ' CD finds a stored AB, full-width space, CD. The columns are first converted to
            ' NVARCHAR of the size from CommonClass.NVarcharMaxSize.
            sb.Append(" AND (")
            sb.AppendFormat("REPLACE(REPLACE(CONVERT(NVARCHAR({1}),[氏名]), '" + ChrW(&H3000) + "', ''), ' ', '') LIKE REPLACE(REPLACE('%{0}%', '" + ChrW(&H3000) + "', ''), ' ', '')", _db.Escape(txtSimei.Text), CommonClass.NVarcharMaxSize(_db))
            sb.AppendFormat(" OR REPLACE(REPLACE(CONVERT(NVARCHAR({1}),[氏名カナ]), '" + ChrW(&H3000) + "', ''), ' ', '') LIKE REPLACE(REPLACE('%{0}%', '" + ChrW(&H3000) + "', ''), ' ', '')", _db.Escape(txtSimei.Text), CommonClass.NVarcharMaxSize(_db))
            sb.Append(")")
        End If
        If Not String.IsNullOrWhiteSpace(txtEmail.Text) Then
            ' E-mail and customer number are exact matches after conversion to NVARCHAR.
            sb.AppendFormat(" AND CONVERT(NVARCHAR({1}), [メールアドレス]) = '{0}'", _db.Escape(txtEmail.Text), CommonClass.NVarcharMaxSize(_db))
        End If
        If Not String.IsNullOrWhiteSpace(txtID.Text) Then
            ' The ID filter is converted to a number with StringLib.EmptyToZeroI and placed
            ' without quotes.
            sb.AppendFormat(" AND [CHUMON].[ID] = {0}", StringLib.EmptyToZeroI(txtID.Text))
        End If
        If Not String.IsNullOrWhiteSpace(txtCustomer_id.Text) Then
            sb.AppendFormat(" AND CONVERT(NVARCHAR({1}), [顧客番号]) = '{0}'", _db.Escape(txtCustomer_id.Text), CommonClass.NVarcharMaxSize(_db))
        End If
        If Not String.IsNullOrWhiteSpace(txtItemID.Text) Then
            sb.Append(" AND EXISTS(")
            sb.Append("SELECT")
            sb.Append(" 1")
            sb.Append(" FROM [CHUMON_D]")
            sb.Append(" WHERE [CHUMON_D].[ID] = [CHUMON].[ID]")
            sb.AppendFormat(" AND [CHUMON_D].ITEM_ID = '{0}'", _db.Escape(txtItemID.Text))
            sb.Append(")")
        End If
        If Not String.IsNullOrWhiteSpace(cboPayment.Text) Then
            sb.AppendFormat(" AND [支払方法] = '{0}'", _db.Escape(cboPayment.Text))
        End If
        ' Orders not yet acknowledged: 登録日時 empty, and 注文受付送信 either NULL or 0.
        If chkNoCheck.IsChecked = True Then
            '「受付区分」未チェック
            sb.Append(" AND [登録日時] IS NULL")
            sb.Append(" AND COALESCE([注文受付送信], 0) = 0")
        End If
        If chkShukka.IsChecked = True Then
            '「出荷」チェックであれば出荷が0
            sb.Append(" AND COALESCE([出荷区分], 0) = 0")
        End If
        If chkNyukin.IsChecked = True Then
            '「入金」チェックであれば請求額があり入金額が0以下
            sb.Append(" AND COALESCE([請求額], 0) > 0 AND COALESCE([入金額], 0) <= 0")
        End If
        ' A NULL キャンセル日 also fails <> '', so only orders with a non-empty キャンセル日 remain.
        If chkCancel.IsChecked = True Then
            'キャンセル
            sb.Append(" AND [キャンセル日] <> ''")
        End If
        Dim stDate As Nullable(Of Date)
        Dim edDate As Nullable(Of Date)
        stDate = txtStDate.SelectedDate
        edDate = txtEdDate.SelectedDate
        ' Date bounds apply only when at least one picker has a value, and a single bound gives an
        ' open range. The selected mode chooses the column. Each bound is inclusive and is
        ' compared as text in yyyy/MM/dd form.
        If stDate.HasValue OrElse edDate.HasValue Then
            Select Case StringLib.EmptyToZeroI(cboDateMode.SelectedValue.ToString())
                Case SearchDateModeKind.OrderDate
                    If txtStDate.SelectedDate.HasValue Then
                        sb.AppendFormat(" AND [受注日] >= '{0}'", txtStDate.SelectedDate.Value.ToString("yyyy/MM/dd"))
                    End If
                    If txtEdDate.SelectedDate.HasValue Then
                        sb.AppendFormat(" AND [受注日] <= '{0}'", txtEdDate.SelectedDate.Value.ToString("yyyy/MM/dd"))
                    End If
                Case SearchDateModeKind.SyuYoteiDate
                    If txtStDate.SelectedDate.HasValue Then
                        sb.AppendFormat(" AND [出荷予定日] >= '{0}'", txtStDate.SelectedDate.Value.ToString("yyyy/MM/dd"))
                    End If
                    If txtEdDate.SelectedDate.HasValue Then
                        sb.AppendFormat(" AND [出荷予定日] <= '{0}'", txtEdDate.SelectedDate.Value.ToString("yyyy/MM/dd"))
                    End If
                Case SearchDateModeKind.SyuDate
                    If txtStDate.SelectedDate.HasValue Then
                        sb.AppendFormat(" AND [出荷日] >= '{0}'", txtStDate.SelectedDate.Value.ToString("yyyy/MM/dd"))
                    End If
                    If txtEdDate.SelectedDate.HasValue Then
                        sb.AppendFormat(" AND [出荷日] <= '{0}'", txtEdDate.SelectedDate.Value.ToString("yyyy/MM/dd"))
                    End If
                Case SearchDateModeKind.NyuDate
                    If txtStDate.SelectedDate.HasValue Then
                        sb.AppendFormat(" AND [入金日] >= '{0}'", txtStDate.SelectedDate.Value.ToString("yyyy/MM/dd"))
                    End If
                    If txtEdDate.SelectedDate.HasValue Then
                        sb.AppendFormat(" AND [入金日] <= '{0}'", txtEdDate.SelectedDate.Value.ToString("yyyy/MM/dd"))
                    End If
                Case SearchDateModeKind.CancelDate
                    If txtStDate.SelectedDate.HasValue Then
                        sb.AppendFormat(" AND [キャンセル日] >= '{0}'", txtStDate.SelectedDate.Value.ToString("yyyy/MM/dd"))
                    End If
                    If txtEdDate.SelectedDate.HasValue Then
                        sb.AppendFormat(" AND [キャンセル日] <= '{0}'", txtEdDate.SelectedDate.Value.ToString("yyyy/MM/dd"))
                    End If
            End Select
        End If

        '
        'ORDER BY
        '
        Dim existsOrder As Boolean = True
        ' Every sort ends with the order ID as a tie-breaker. 会社名, 所属, 氏名, 住所, メールアドレス and
        ' SOUF_SIMEI are sorted through the convert(nvarchar(n), ...) template; the other columns
        ' are used directly.
        sb.Append(" ORDER BY")

        If Not String.IsNullOrEmpty(prevSortColumn) Then
            Dim descAsc As String = String.Empty
            Select Case prevSortDirection
                Case SortDirection.Desc
                    descAsc = " DESC"
            End Select
            Dim TemplateTextCompare As String = "convert(nvarchar(" + CommonClass.NVarcharMaxSize(_db) + "),{0})"
            If String.Compare(prevSortColumn, ListColumnName.ID) = 0 Then
                sb.AppendFormat(" [CHUMON].[ID]{0}", descAsc)
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.ORDERDATE) = 0 Then
                sb.AppendFormat(" [受注日]{0}", descAsc)
                sb.Append(",[CHUMON].[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.COMPANY) = 0 Then
                ' Example: clicking the COMPANY column while it shows ascending makes
                ' grdList_Sorting store Desc. The query then ends with ORDER BY
                ' convert(nvarchar(n),[会社名]) DESC, convert(nvarchar(n),[所属]) DESC, [ID].
                sb.AppendFormat(" {0}{1}", String.Format(TemplateTextCompare, "[会社名]"), descAsc)
                sb.AppendFormat(",{0}{1}", String.Format(TemplateTextCompare, "[所属]"), descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.SIMEI) = 0 Then
                sb.AppendFormat(" {0}{1}", String.Format(TemplateTextCompare, "[氏名]"), descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.TEL) = 0 Then
                sb.AppendFormat(" [電話番号]{0}", descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.SYUDATE) = 0 Then
                sb.AppendFormat(" [出荷日]{0}", descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.PAYMENT) = 0 Then
                sb.AppendFormat(" [支払方法]{0}", descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.YUBIN) = 0 Then
                sb.AppendFormat(" [郵便番号]{0}", descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.JUSYO) = 0 Then
                sb.AppendFormat(" {0}{1}", String.Format(TemplateTextCompare, "[住所]"), descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.EMAIL) = 0 Then
                sb.AppendFormat(" {0}{1}", String.Format(TemplateTextCompare, "[メールアドレス]"), descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.ZSIMEI) = 0 Then
                sb.AppendFormat(" {0}{1}", String.Format(TemplateTextCompare, "[SOUF_SIMEI]"), descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.SYUYOTEIDATE) = 0 Then
                sb.AppendFormat(" [出荷予定日]{0}", descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.NYUDATE) = 0 Then
                sb.AppendFormat(" [入金日]{0}", descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.DELIHDATE) = 0 Then
                sb.AppendFormat(" [SOUF_HDELIDATE]{0}", descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.DELIHTIME) = 0 Then
                sb.AppendFormat(" [SOUF_HDELITIME]{0}", descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.ITEMID) = 0 Then
                sb.AppendFormat(" [ITEM_ID]{0}", descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            ElseIf String.Compare(prevSortColumn, ListColumnName.ITEMMEI) = 0 Then
                sb.AppendFormat(" [ITEM_MEI]{0}", descAsc)
                sb.Append(",[ID]")
                existsOrder = False
            End If
        End If

        ' Reached when no header has been clicked, or when the clicked column matches none of the
        ' names above (such as ISCHECKED or the status columns): newest 受注日 first, then ID.
        If existsOrder Then
            sb.Append(" [受注日] DESC")
            sb.Append(",[CHUMON].[ID]")
        End If

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Schema of the bound table, named from ListColumnName. ISCHECKED is Boolean for the check box
    ''' column and ID is Integer. The three status columns hold the 0/1 flags set in
    ''' btnSearch_Click, and all other columns are display strings.
    ''' </summary>
    Private Function MakeDisplayDataTable() As DataTable
 
        Dim dt As New DataTable
        dt.Columns.Add(ListColumnName.ORDERDATE, GetType(String))
        dt.Columns.Add(ListColumnName.COMPANY, GetType(String))
        dt.Columns.Add(ListColumnName.SIMEI, GetType(String))
        dt.Columns.Add(ListColumnName.TEL, GetType(String))
        dt.Columns.Add(ListColumnName.SYUDATE, GetType(String))
        dt.Columns.Add(ListColumnName.PAYMENT, GetType(String))
        dt.Columns.Add(ListColumnName.YUBIN, GetType(String))
        dt.Columns.Add(ListColumnName.JUSYO, GetType(String))
        dt.Columns.Add(ListColumnName.EMAIL, GetType(String))
        dt.Columns.Add(ListColumnName.ISCHECKED, GetType(Boolean))

        '追加項目
        dt.Columns.Add(ListColumnName.ID, GetType(Integer))
        dt.Columns.Add(ListColumnName.ZSIMEI, GetType(String))
        dt.Columns.Add(ListColumnName.SYUYOTEIDATE, GetType(String))
        dt.Columns.Add(ListColumnName.NYUDATE, GetType(String))
        dt.Columns.Add(ListColumnName.DELIHDATE, GetType(String))
        dt.Columns.Add(ListColumnName.DELIHTIME, GetType(String))
        dt.Columns.Add(ListColumnName.ITEMID, GetType(String))
        dt.Columns.Add(ListColumnName.ITEMMEI, GetType(String))
        '追加処理
        dt.Columns.Add(ListColumnName.ORDSTATUS, GetType(Integer))
        dt.Columns.Add(ListColumnName.SYUSTATUS, GetType(Integer))
        dt.Columns.Add(ListColumnName.NYUSTATUS, GetType(Integer))

        Return dt
    End Function
#End Region

#Region "イベント発生時処理"
    '--------------------------------------------------------------------------------------------------
    'イベント発生時処理
    Private Sub DatePickerPreviewKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Space opens the calendar drop-down. Marking the key handled keeps it from being typed
        ' into the date text.
        If e.Key = Key.Space Then
            e.Handled = True
            CType(sender, DatePicker).IsDropDownOpen = True
        End If
    End Sub

    ''' <summary>
    ''' Called from Loaded before SetSetteiLargerChecked, which is why the scale handler has to
    ''' check isLoading.
    ''' </summary>
    Private Sub RegisterEventHandler()
        AddHandler txtStDate.PreviewKeyDown, AddressOf DatePickerPreviewKeyDown
        AddHandler txtEdDate.PreviewKeyDown, AddressOf DatePickerPreviewKeyDown

        AddHandlerLargeMenu()
    End Sub

    ''' <summary>
    ''' In Search mode, the selected row's ID becomes SelectedID and the window closes. In List
    ''' mode, one unowned OrderDetail is created on first use at this window's top-left and reused
    ''' afterwards, being activated and restored if minimised. The selected order is then loaded
    ''' into it. With no selection, the detail window is opened or raised but no order is loaded.
    ''' </summary>
    Private Sub ShowOrderDetail()
        Dim row As DataRowView
        Select Case _showMode
            Case ShowModeKind.Search
                If grdList.SelectedItem IsNot Nothing Then
                    row = CType(grdList.SelectedItem, DataRowView)

                    _selectedID = StringLib.EmptyToZeroI(row("ID").ToString())
                End If

                Me.Close()
            Case Else
                If _detail Is Nothing Then
                    _detail = New OrderDetail()
                    _detail.SetterDB(_db)
                    '発注台帳で使うので、Owner（オーナー）ではセットしない
                    _detail.SetterListWindow(Me)
                    _detail.SetterLoginInfo(_loginInfo)
                    _detail.Left = Me.Left
                    _detail.Top = Me.Top
                    _detail.Show()
                Else
                    _detail.Activate()
                    If _detail.WindowState = Windows.WindowState.Minimized Then
                        _detail.WindowState = Windows.WindowState.Normal
                    End If
                End If
                If grdList.SelectedItem IsNot Nothing Then
                    row = CType(grdList.SelectedItem, DataRowView)
                    _detail.Display(StringLib.EmptyToZeroI(row("ID").ToString()))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Writes one line per column to column_order.dat in the application folder, replacing the
    ''' file: the column's tag, a tab, then its DisplayIndex. The first template column, for
    ''' example, writes ISCHECKED, a tab and a value such as 0. The final line feed is removed.
    ''' </summary>
    Private Sub SaveListColumnOrder()
        Dim sb As New System.Text.StringBuilder()

        sb.Length = 0
        For Each col As DataGridColumn In grdList.Columns
            sb.AppendFormat("{0}{1}{2}{3}", col.GetValue(DataGridColumnTagProperty).ToString, ControlChars.Tab, col.DisplayIndex.ToString, ControlChars.Lf)
        Next
        If 0 < sb.Length Then
            sb.Length -= 1
        End If

        Using sw As New StreamWriter(Setting.GetApplicationDir + "\column_order.dat", False, System.Text.Encoding.UTF8)
            sw.Write(sb.ToString)
            sw.Flush()
            sw.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Each saved line is split at the tab, and the first column whose tag equals the saved tag
    ''' receives that DisplayIndex. Tags must therefore differ between columns for each column to
    ''' get its own position back. Renaming a header, which is the tag of a non-template column,
    ''' loses its saved position. Lines whose tag matches no column are ignored.
    ''' </summary>
    Private Sub RestoreListColumnOrder()
        If File.Exists(Setting.GetApplicationDir + "\column_order.dat") Then
            Dim strmTmp As String = String.Empty
            Using sr As New StreamReader(Setting.GetApplicationDir + "\column_order.dat", System.Text.Encoding.UTF8)
                strmTmp = sr.ReadToEnd()
                sr.Close()
            End Using
            Dim rows() As String = strmTmp.Split(New Char() {ControlChars.Lf})
            For Each row As String In rows
                Dim values() As String = row.Split(New Char() {ControlChars.Tab})
                For Each col As DataGridColumn In grdList.Columns
                    If String.Compare(values(0), col.GetValue(DataGridColumnTagProperty).ToString) = 0 Then
                        col.DisplayIndex = StringLib.EmptyToZeroI(values(1))
                        Exit For
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub btnOrderDetail_Click(sender As Object, e As RoutedEventArgs) Handles btnOrderDetail.Click
        ShowOrderDetail()
    End Sub

    ''' <summary>
    ''' Clearing the reference makes ShowOrderDetail and mnuOrderNew create a new window after the
    ''' user has closed this one.
    ''' </summary>
    Private Sub _detail_Closed(sender As Object, e As EventArgs) Handles _detail.Closed
        _detail = Nothing
    End Sub

    ''' <summary>
    ''' If the first column is a template column it is tagged ISCHECKED; any other template column
    ''' gets an empty tag. Every other column is tagged with its header text, so changing header
    ''' text changes the key used by the column-order file.
    ''' </summary>
    Private Sub SetDataGridColumnTag()
        Dim idx As Integer = -1
        For Each col As DataGridColumn In grdList.Columns
            idx += 1
            If TypeOf col Is DataGridTemplateColumn Then
                If idx = 0 Then
                    col.SetValue(DataGridColumnTagProperty, "ISCHECKED")
                Else
                    col.SetValue(DataGridColumnTagProperty, String.Empty)
                End If
            Else
                col.SetValue(DataGridColumnTagProperty, col.Header.ToString())
            End If
        Next
    End Sub

    ''' <summary>
    ''' In Search mode this is the selection button set up in Loaded; in List mode it opens the mail
    ''' receive dialog.
    ''' </summary>
    Private Sub btnMailRecv_Click(sender As Object, e As RoutedEventArgs) Handles btnMailRecv.Click
        Select Case _showMode
            Case ShowModeKind.Search
                If grdList.SelectedItem IsNot Nothing Then
                    Dim row As DataRowView = CType(grdList.SelectedItem, DataRowView)
                    _selectedID = StringLib.EmptyToZeroI(row("ID").ToString())
                End If

                Me.Close()
            Case Else
                Dim dlg As New MailRecv(_db)
                dlg.Owner = Me
                dlg.ShowDialog()
        End Select
    End Sub

    ''' <summary>
    ''' After a confirmation that defaults to No, deletes each order whose ISCHECKED is set through
    ''' Chumon.Delete. It then reruns the search so the grid shows what remains, and restores the
    ''' cursor in Finally.
    ''' </summary>
    Private Sub btnDeleteOrder_Click(sender As Object, e As RoutedEventArgs) Handles btnDeleteOrder.Click
        If MessageBoxEx.Show(Me, "チェックされた注文を削除しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
            Return
        End If

        Dim savedCursor As Cursor = Me.Cursor
        Try
            Me.Cursor = Cursors.Wait

            Dim chumon As New Chumon(_db)
            For Each dr As DataRow In CType(grdList.DataContext, DataTable).Rows
                If CType(dr("ISCHECKED"), Boolean) Then
                    chumon.Delete(StringLib.EmptyToZeroI(dr("ID").ToString()))
                End If
            Next

            btnSearch_Click(sender, Nothing)

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        Finally
            Me.Cursor = savedCursor
        End Try
    End Sub

    Private Sub mnuSetteiAccount_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiAccount.Click
        Dim setteiAccount As New SetteiAccountList(_db)
        setteiAccount.Owner = Me
        setteiAccount.ShowDialog()
    End Sub

    ''' <summary>
    ''' Signs in through LoginInfo.Auth. NO_ACCESS closes the window with isAutoClose set and
    ''' returns False, so Loaded stops. Any role other than Admin loses the settings menu. ReadOnly
    ''' additionally loses the commands that create orders, import data or send mail, and has the
    ''' receive, send and delete buttons disabled.
    ''' </summary>
    Private Function GetLoginInfo() As Boolean
        _loginInfo = New LoginInfo(_db, Me)
        _loginInfo.Auth()

        If _loginInfo.Permission = LoginInfo.LOGIN_PERMISSION.NO_ACCESS Then
            isAutoClose = True

            Me.Close()

            Return False
        End If
        Select Case _loginInfo.Permission
            Case LoginInfo.LOGIN_PERMISSION.Admin
            Case Else
                'システム管理者以外は、設定メニュー非表示
                mnuSettei.Visibility = Windows.Visibility.Collapsed
        End Select
        Select Case _loginInfo.Permission
            Case LoginInfo.LOGIN_PERMISSION.NO_ACCESS, LoginInfo.LOGIN_PERMISSION.ReadOnly
                '参照のみであれば、新規追加ボタン非表示
                mnuOrderNew.Visibility = Windows.Visibility.Collapsed
                mnuOrderRecv.Visibility = Windows.Visibility.Collapsed
                mnuImportYahoo.Visibility = Windows.Visibility.Collapsed
                mnuImportAmazon.Visibility = Windows.Visibility.Collapsed
                mnuImportRakuten.Visibility = Windows.Visibility.Collapsed
                mnuImportWowma.Visibility = Windows.Visibility.Collapsed
                mnuSendOrder.Visibility = Windows.Visibility.Collapsed
                mnuPrintSyuka.Visibility = Windows.Visibility.Collapsed
                mnuSendSyuka.Visibility = Windows.Visibility.Collapsed
                mnuImportInvoiceNo.Visibility = Windows.Visibility.Collapsed
                mnuSendNyukin.Visibility = Windows.Visibility.Collapsed
                mnuSendTokusoku.Visibility = Windows.Visibility.Collapsed
                mnuCustomerImport.Visibility = Windows.Visibility.Collapsed
                mnuItemImport.Visibility = Windows.Visibility.Collapsed

                mnuRestore.Visibility = Windows.Visibility.Collapsed
                mnuHelpPassword.Visibility = Windows.Visibility.Collapsed

                btnMailRecv.IsEnabled = False
                btnMailSend.IsEnabled = False
                btnDeleteOrder.IsEnabled = False
        End Select

        Return True
    End Function

   

    Private Sub mnuSetteiSiwake_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiSiwake.Click
        Dim dlg As New SetteiSiwakeList(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Asks for a template first; an empty TemplateId stops here without opening the send window.
    ''' </summary>
    Private Sub btnMailSend_Click(sender As Object, e As RoutedEventArgs) Handles btnMailSend.Click
        Dim dlgSelTmpl As New MailSendSelectTemplate(_db)
        dlgSelTmpl.Owner = Me
        dlgSelTmpl.ShowDialog()

        If String.IsNullOrEmpty(dlgSelTmpl.TemplateId) Then
            Return
        End If

        DisplaySendMail(dlgSelTmpl.TemplateId)
    End Sub

    ''' <summary>
    ''' Each import dialog gets the shared _db and is shown modally over this window.
    ''' </summary>
    Private Sub mnuImportYahoo_Click(sender As Object, e As RoutedEventArgs) Handles mnuImportYahoo.Click
        Dim dlg As New ImportYahooCSV(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuImportAmazon_Click(sender As Object, e As RoutedEventArgs) Handles mnuImportAmazon.Click
        Dim dlg As New ImportAmazonTSV(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuImportRakuten_Click(sender As Object, e As RoutedEventArgs) Handles mnuImportRakuten.Click
        Dim dlg As New ImportRakutenCSV(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuImportRakutenAPI_Click(sender As Object, e As RoutedEventArgs) Handles mnuImportRakutenAPI.Click
        Dim dlg As New ImportRakutenAPI(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuSetteiSendTmpl_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiSendTmpl.Click
        Dim setteiSendTmplList As New SetteiSendTmplList(_db)
        setteiSendTmplList.Owner = Me
        setteiSendTmplList.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns False only when a pending template is found and the user declines to quit; in that
    ''' case the MailSend window for that template is shown modally first. Each enabled template
    ''' flagged NOTSENT is checked, in TEMPLATE_ID order, for at least one row to send from its
    ''' source: a database query, a CSV file or an Excel sheet. Answering Yes moves on to the next
    ''' template. The result starts as True, so an error, which is reported in a message box, still
    ''' lets the window close.
    ''' </summary>
    Private Function IsExistNotSent() As Boolean

        IsExistNotSent = True
        Dim sql As New XElement("SQL")
        sql.Add(
            <![CDATA[
				SELECT
					[TEMPLATE_ID]
				FROM [SENDTMPL]
				WHERE [ENABLED] = 1
				 AND [NOTSENT] = 1
				ORDER BY
					[TEMPLATE_ID]
			 ]]>.Value)
        Dim l_SQL As String = sql.Value.Trim().Replace(ControlChars.Tab, " ")
        Dim mailSend As MailSend = Nothing
        Dim template As SendTmpl = Nothing
        Dim dbUser As Database = Nothing
        Dim l_hasUnsent As Boolean = False
        Dim l_cur As System.Windows.Input.Cursor = Me.Cursor

        Me.Cursor = System.Windows.Input.Cursors.Wait
        Try
            Using dt As DataTable = _db.Read(l_SQL)

                For Each dr As DataRow In dt.Rows
                    l_hasUnsent = False
                    mailSend = New MailSend(_db)
                    mailSend.TempalteId = StringLib.NullToEmpty(dr("TEMPLATE_ID").ToString)
                    mailSend.GetTemplate()
                    template = mailSend._template

                    ' For the Sqlce, BEFORE_DB and Network kinds, any row returned by
                    ' MakeGetDataSQL counts as unsent mail; Finally releases the connection
                    ' through CloseDB.
                    Select Case template.DB_OR_CSV
                        Case SendTmpl.DBorCSVKind.Sqlce, SendTmpl.DBorCSVKind.BEFORE_DB, SendTmpl.DBorCSVKind.Network
                            ConnectDB(template, dbUser)
                            Try
                                Using dt1 As DataTable = dbUser.Read(mailSend.MakeGetDataSQL())
                                    If 0 < dt1.Rows.Count Then
                                        l_hasUnsent = True
                                    End If
                                End Using
                            Catch
                                Throw
                            Finally
                                CloseDB(template, dbUser)
                            End Try
                        ' When CSV_TOUT is non-zero, the first record is read and discarded as a
                        ' header. The scan stops at the first record that CSVExcelMatch accepts.
                        Case SendTmpl.DBorCSVKind.CSV
                            mailSend.GetCSVExcelHeader()
                            Using l_parser As Microsoft.VisualBasic.FileIO.TextFieldParser = mailSend.GetCSVParser
                                If Not l_parser.EndOfData Then
                                    If template.CSV_TOUT <> 0 Then
                                        mailSend.csvTable = l_parser.ReadFields()
                                    End If
                                    While Not l_parser.EndOfData
                                        mailSend.csvTable = l_parser.ReadFields()
                                        If (mailSend.CSVExcelMatch) Then
                                            l_hasUnsent = True
                                            Exit While
                                        End If
                                    End While
                                End If
                                l_parser.Close()
                            End Using
                        ' GetMaxData's X and Y are used as the last column and row indexes, and
                        ' both loops include them, so each row fills X + 1 cells of csvTable. With
                        ' EXCEL_AUTO set, the whole sheet is scanned, starting at row 1 when
                        ' CSV_TOUT marks a header row. Otherwise START_ROW and END_ROW are
                        ' one-based, so 2 and 10 scan zero-based rows 1 through 9.
                        Case SendTmpl.DBorCSVKind.Excel
                            mailSend.OpenXlsx()
                            Try
                                mailSend.GetCSVExcelHeader()

                                Dim xcells As Integer = 0
                                Dim yrows As Integer = 0
                                Dim excelDetail As System.Drawing.Point = mailSend.xlsx.GetMaxData(AdvanceSoftware.ExcelCreator.MaxEndPoint.Pos)
                                xcells = excelDetail.X
                                yrows = excelDetail.Y

                                Dim nStartRow As Integer = 0
                                Dim nEndRow As Integer = yrows
                                If template.EXCEL_AUTO <> 0 Then
                                    If template.CSV_TOUT <> 0 Then
                                        nStartRow = 1     'ヘッダーは読み込まない
                                    End If
                                Else
                                    nStartRow = template.START_ROW - 1
                                    nEndRow = template.END_ROW - 1
                                End If
                                For i As Integer = nStartRow To nEndRow
                                    ReDim mailSend.csvTable(xcells)
                                    Array.Clear(mailSend.csvTable, 0, mailSend.csvTable.Length)
                                    For j As Integer = 0 To xcells
                                        mailSend.csvTable(j) = mailSend.xlsx.Pos(j, i).Str
                                    Next
                                    If (mailSend.CSVExcelMatch()) Then
                                        l_hasUnsent = True
                                        Exit For
                                    End If
                                Next
                            Catch
                                Throw
                            Finally
                                mailSend.CloseXlsx()
                            End Try
                    End Select

                    ' Any answer other than Yes opens this template's send window and vetoes the
                    ' close.
                    If l_hasUnsent Then
                        If MessageBoxEx.Show(Me, "未送信のテンプレート(" + template.TEMPLATE_ID + ")があります。終了しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question) <> MessageBoxResult.Yes Then
                            mailSend.Owner = Me
                            mailSend.ShowDialog()
                            Return False
                        End If
                    End If
                    ' The MailSend window used only for checking is closed without ever being
                    ' shown.
                    mailSend.Close()
                    mailSend = Nothing
                Next
            End Using
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = l_cur
        End Try
    End Function

    ''' <summary>
    ''' Fills dbUser according to the template's source kind. The Sqlce kind opens a Database of
    ''' kind Access on the path in SEND_DATA, and Network opens SQL Server with the template's user
    ''' and password. Any other kind leaves dbUser as it was. Each call is matched by a CloseDB for
    ''' the same template.
    ''' </summary>
    Private Sub ConnectDB(ByRef _template As SendTmpl, ByRef dbUser As Database)
        Select Case _template.DB_OR_CSV
            Case SendTmpl.DBorCSVKind.Sqlce
                dbUser = New Database(Database.DataTypeKind.Access)
                dbUser.ConnectionString = dbUser.MakeConnectionString(_template.SEND_DATA)
                dbUser.Connect()
            Case SendTmpl.DBorCSVKind.BEFORE_DB
                ' The program's own DB (BEFORE_DB) shares the main connection, which CloseDB
                ' therefore leaves open.
                dbUser = _db
            Case SendTmpl.DBorCSVKind.Network
                Dim strServerName As String = String.Empty
                Dim strDatabaseName As String = String.Empty
                ' Network SEND_DATA is split at the last backslash. "SRV\DB" gives server "SRV"
                ' and database "DB", and text with no backslash is all database name with an empty
                ' server.
                Dim tmp As Integer = _template.SEND_DATA.LastIndexOf("\"c)
                If -1 < tmp Then
                    strServerName = _template.SEND_DATA.Substring(0, tmp)
                    strDatabaseName = _template.SEND_DATA.Substring(tmp + 1)
                Else
                    strDatabaseName = _template.SEND_DATA
                End If

                dbUser = New Database(Database.DataTypeKind.SqlServer)
                dbUser.ConnectionString = dbUser.MakeConnectionString(strServerName, strDatabaseName, _template.USER, _template.PASS)
                dbUser.Connect()
        End Select
    End Sub

    ''' <summary>
    ''' Called from IsExistNotSent's Finally, so the template's connection is released even when its
    ''' query throws.
    ''' </summary>
    Private Sub CloseDB(ByRef _template As SendTmpl, ByRef dbUser As Database)
        If _template.DB_OR_CSV <> SendTmpl.DBorCSVKind.BEFORE_DB Then
            dbUser.Disconnect()
        End If
    End Sub

    ''' <summary>
    ''' 自動検索処理
    ''' </summary>
    Friend Sub AutoSearch(ByRef sender As Object)
        ' Refreshes the list with the current filters only when an earlier search left at least
        ' one row; with no search yet, or an empty result, it does nothing. It is declared Friend,
        ' so other code in the assembly can call it.
        If grdList.DataContext IsNot Nothing Then
            If CType(grdList.DataContext, DataTable).Rows.Count = 0 Then

                Return
            End If
            btnSearch_Click(sender, Nothing)

        End If
    End Sub

    Private Sub mnuCustomerList_Click(sender As Object, e As RoutedEventArgs) Handles mnuCustomerList.Click
        Dim dlg As New CustomerList(_db, _loginInfo)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuSetteiShop_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiShop.Click
        Dim dlg As New SetteiShop(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuItemList_Click(sender As Object, e As RoutedEventArgs) Handles mnuItemList.Click
        Dim dlg As New ItemList(_db, _loginInfo)
        dlg.Mode = ItemList.ModeKind.List
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuSelectReport_Click(sender As Object, e As RoutedEventArgs) Handles mnuSelectReport.Click
        DisplaySelectReport()
    End Sub

    Private Sub mnuSetteiOrderSource_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiOrderSource.Click
        Dim dlg As New SetteiOrderSource(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same flow as the shipping print menu: a report chosen in SelectSyukaReport opens the report
    ''' selector on that report, and a blank ReportName does nothing.
    ''' </summary>
    Private Sub btnOutputSyuka_Click(sender As Object, e As RoutedEventArgs) Handles btnOutputSyuka.Click
        Dim dlg As New SelectSyukaReport(_db)
        dlg.Owner = Me
        dlg.ShowDialog()

        If Not String.IsNullOrWhiteSpace(dlg.ReportName) Then
            DisplaySelectReport(dlg.ReportName)
        End If

    End Sub

    Private Sub mnuPrintKiwami_Click(sender As Object, e As RoutedEventArgs) Handles mnuPrintKiwami.Click
        Dim dlg As New PrintKiwami(_db, _loginInfo)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuSettingReport_Click(sender As Object, e As RoutedEventArgs) Handles mnuSettingReport.Click
        Dim dlg As New SettingReport(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuSetteiReportFormat_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiReportFormat.Click
        Dim dlg As New SetteiReportFormat
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuSetteiTransfer_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiTransfer.Click
        Dim dlg As New SetteiTransfer(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuImportInvoiceNo_Click(sender As Object, e As RoutedEventArgs) Handles mnuImportInvoiceNo.Click
        Dim dlg As New ShipmentImportInvoiceNumber(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub btnNyukin_Click(sender As Object, e As RoutedEventArgs) Handles btnNyukin.Click
        Dim dlg As New PaymentList(_db, _loginInfo)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub
    ''' <summary>
    ''' Auto-delete is on only when the RegAutoDelete setting starts with A. The rest is converted
    ''' with StringLib.EmptyToZeroI and passed to MailData.Delete for the Attach folder under
    ''' HomePath. For example, A30 passes 30, while the default 0 does nothing.
    ''' </summary>
    Private Sub ExecAutoDelete()
        Dim filePath As String = CommonClass.HomePath() + "\Attach"
        Dim deltiming As String = CommonClass.GetSettingValue(Setting.REGKEY.RegAutoDelete, "0")

        If deltiming.StartsWith("A") Then
            Dim i As Integer = StringLib.EmptyToZeroI(deltiming.Substring("A".Length))
            Dim mail As New MailData(_db, filePath)
            mail.Delete(i)
        End If

    End Sub
#End Region

#Region "設定・メール"
    '--------------------------------------------------------------------------------------------------
    '設定・メール
    Private Sub mnuSetteiMailOption_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiMailOption.Click
        Dim dlg As New SetteiMailOption(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuSetteiDMKbn_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiDMKbn.Click
        Dim dlg As New SetteiDMKbn(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuSetteiMailExport_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiMailExport.Click
        Dim dlg As New SetteiMailExport(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuSetteiMailImport_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiMailImport.Click
        Dim dlg As New SetteiMailImport(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub
#End Region

#Region "CSV入出力・マスタ照会"
    '--------------------------------------------------------------------------------------------------
    'CSV出力・マスタ照会
    Private Sub mnuCustomerExport_Click(sender As Object, e As RoutedEventArgs) Handles mnuCustomerExport.Click
        Dim dlg As New CustomerExport(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuCustomerImport_Click(sender As Object, e As RoutedEventArgs) Handles mnuCustomerImport.Click
        Dim dlg As New CustomerImport(_db)

        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub btnSyuka_Click(sender As Object, e As RoutedEventArgs) Handles btnSyuka.Click
        Dim dlg As New ShipmentPlanList(_db, _loginInfo)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuItemExport_Click(sender As Object, e As RoutedEventArgs) Handles mnuItemExport.Click
        Dim dlg As New ItemExport(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuItemImport_Click(sender As Object, e As RoutedEventArgs) Handles mnuItemImport.Click
        Dim dlg As New ItemImport(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub
#End Region

#Region "検索部分"
    '--------------------------------------------------------------------------------------------------
    '検索部分
    Private Sub RunAutoUpdate()
        ' Starts AutoUpdate.exe from the startup folder without waiting for it; nothing happens if
        ' the file is absent.
        If File.Exists(CommonClass.GetStartupPath() + "\AutoUpdate.exe") Then
            Process.Start(CommonClass.GetStartupPath() + "\AutoUpdate.exe")
        End If
    End Sub

    Private Sub mnuOutputOrder_Click(sender As Object, e As RoutedEventArgs) Handles mnuOutputOrder.Click
        Dim dlg As New OrderExport(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the item list in Search mode with no shop restriction. A chosen ID fills the item
    ''' filter and moves focus to the payment combo; otherwise focus returns to the item box.
    ''' </summary>
    Private Sub btnItemSearch_Click(sender As Object, e As RoutedEventArgs) Handles btnItemSearch.Click
        Dim dlg As New ItemList(_db, _loginInfo)
        dlg.Owner = Me
        dlg.Mode = ItemList.ModeKind.Search
        dlg.ShopId = String.Empty
        dlg.ShowDialog()
        If Not String.IsNullOrEmpty(dlg.SelectId) Then
            txtItemID.Text = dlg.SelectId
            Keyboard.Focus(cboPayment)
        Else
            Keyboard.Focus(txtItemID)
        End If
    End Sub

    ''' <summary>
    ''' Always starts a fresh detail window with no order loaded. The current one is closed first
    ''' (its Closed handler also clears _detail), and the new one receives the connection, login
    ''' info and list window, then is shown at this window's top-left.
    ''' </summary>
    Private Sub mnuOrderNew_Click(sender As Object, e As RoutedEventArgs) Handles mnuOrderNew.Click
        If Not _detail Is Nothing Then
            _detail.Close()
            _detail = Nothing
        End If

        _detail = New OrderDetail
        _detail.SetterDB(_db)
        _detail.SetterLoginInfo(_loginInfo)
        '発注台帳で使うので、Owner（オーナー）ではセットしない
        _detail.SetterListWindow(Me)
        _detail.Left = Me.Left
        _detail.Top = Me.Top

        If _detail.WindowState = Windows.WindowState.Minimized Then
            _detail.WindowState = Windows.WindowState.Normal
        End If
        _detail.Show()
    End Sub

    Private Sub mnuOrderRecv_Click(sender As Object, e As RoutedEventArgs) Handles mnuOrderRecv.Click
        Dim dlg As New MailRecv(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' These menu shortcuts pass a fixed template ID to DisplaySendMail, or a fixed report name to
    ''' DisplaySelectReport.
    ''' </summary>
    Private Sub mnuSendOrder_Click(sender As Object, e As RoutedEventArgs) Handles mnuSendOrder.Click
        DisplaySendMail("注文受付")
    End Sub

    Private Sub mnuPrintOrderList_Click(sender As Object, e As RoutedEventArgs) Handles mnuPrintOrderList.Click
        DisplaySelectReport("注文一覧表")
    End Sub

    Private Sub mnuSyukaProc_Click(sender As Object, e As RoutedEventArgs) Handles mnuSyukaProc.Click
        Dim dlg As New ShipmentPlanList(_db, _loginInfo)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuPrintSyukaYoteiList_Click(sender As Object, e As RoutedEventArgs) Handles mnuPrintSyukaYoteiList.Click
        DisplaySelectReport("出荷予定一覧表")
    End Sub

    Private Sub mnuPrintSyuka_Click(sender As Object, e As RoutedEventArgs) Handles mnuPrintSyuka.Click
        Dim dlg As New SelectSyukaReport(_db)
        dlg.Owner = Me
        dlg.ShowDialog()

        If Not String.IsNullOrWhiteSpace(dlg.ReportName) Then
            DisplaySelectReport(dlg.ReportName)
        End If

    End Sub

    Private Sub mnuSendSyuka_Click(sender As Object, e As RoutedEventArgs) Handles mnuSendSyuka.Click
        DisplaySendMail("出荷案内")
    End Sub

    Private Sub mnuPrintSyukaList_Click(sender As Object, e As RoutedEventArgs) Handles mnuPrintSyukaList.Click
        DisplaySelectReport("出荷一覧表")
    End Sub

    Private Sub mnuNyukinProc_Click(sender As Object, e As RoutedEventArgs) Handles mnuNyukinProc.Click
        Dim dlg As New PaymentList(_db, _loginInfo)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub mnuSendNyukin_Click(sender As Object, e As RoutedEventArgs) Handles mnuSendNyukin.Click
        DisplaySendMail("入金確認")
    End Sub

    Private Sub mnuSendTokusoku_Click(sender As Object, e As RoutedEventArgs) Handles mnuSendTokusoku.Click
        DisplaySendMail("督促")
    End Sub

    Private Sub mnuPrintMinyukinList_Click(sender As Object, e As RoutedEventArgs) Handles mnuPrintMinyukinList.Click
        DisplaySelectReport("未入金一覧表")
    End Sub

    Private Sub mnuPrintNyukinList_Click(sender As Object, e As RoutedEventArgs) Handles mnuPrintNyukinList.Click
        DisplaySelectReport("入金一覧表")
    End Sub

    ''' <summary>
    ''' Overload for the menu entry without a preset report: passes String.Empty as ReportName.
    ''' </summary>
    Private Sub DisplaySelectReport()
        DisplaySelectReport(String.Empty)
    End Sub

    Private Sub DisplaySelectReport(reportName As String)
        Dim dlgSelRep As New SelectReport(_db, _loginInfo)
        dlgSelRep.ReportName = reportName

        dlgSelRep.Owner = Me
        dlgSelRep.ShowDialog()
    End Sub

    ''' <summary>
    ''' The template ID goes into the property spelled TempalteId before the modal, owned dialog is
    ''' shown.
    ''' </summary>
    Private Sub DisplaySendMail(templateId As String)
        Dim dlgMailSend As New MailSend(_db)
        dlgMailSend.TempalteId = templateId
        dlgMailSend.Owner = Me
        dlgMailSend.ShowDialog()
    End Sub
#End Region

    Private Sub mnuImportWowma_Click(sender As Object, e As RoutedEventArgs) Handles mnuImportWowma.Click
        Dim dlg As New ImportWaumaCSV(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Row headers show the 1-based position. LoadingRow is raised again whenever a row container
    ''' is reused, so the number follows the row's current index.
    ''' </summary>
    Private Sub grdList_LoadingRow(sender As Object, e As DataGridRowEventArgs) Handles grdList.LoadingRow
        e.Row.Header = (e.Row.GetIndex() + 1).ToString()
    End Sub

    Private Sub mnuHelpHelp_Click(sender As Object, e As RoutedEventArgs) Handles mnuHelpHelp.Click

    End Sub

    ''' <summary>
    ''' The registration item is hidden on networked installs and for read-only users, both in
    ''' Loaded.
    ''' </summary>
    Private Sub mnuHelpPassword_Click(sender As Object, e As RoutedEventArgs) Handles mnuHelpPassword.Click
        Dim entry As New Regist()
        entry.Owner = Me
        entry.ShowDialog()
    End Sub

    Private Sub mnuHelpVersion_Click(sender As Object, e As RoutedEventArgs) Handles mnuHelpVersion.Click
        Dim about As New AboutBox()
        about.Owner = Me
        about.ShowDialog()
    End Sub

    Private Sub mnuCustomerContactExport_Click(sender As Object, e As RoutedEventArgs) Handles mnuCustomerContactExport.Click
        Dim dlg As New CustomerContactExport(_db)
        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' The save and restore items are collapsed on networked installs, so these handlers run only
    ''' against the local data file.
    ''' </summary>
    Private Sub mnuSave_Click(sender As Object, e As RoutedEventArgs) Handles mnuSave.Click
        SaveData()
    End Sub

    Private Sub mnuRestore_Click(sender As Object, e As RoutedEventArgs) Handles mnuRestore.Click
        RestoreData()
    End Sub

    ''' <summary>
    ''' Copies the local data file to a .dat file the user chooses. The dialog starts at the path
    ''' saved in RegSavePathT, or at the desktop with the default name. The chosen path is saved
    ''' before copying. The connection is closed during the copy so the file is not held open, and
    ''' DBConnect runs in Finally so the window is connected again even if the copy fails.
    ''' </summary>
    Private Sub SaveData()
        Dim savedCursor As Cursor = Me.Cursor

        Try
            Dim filename As String = String.Empty
            Dim sfd As New Microsoft.Win32.SaveFileDialog()
            sfd.DefaultExt = INIT_EXTENT.Substring(1)
            sfd.FilterIndex = 1
            sfd.Filter = "DATﾌｧｲﾙ(*.dat)|*.dat"
            sfd.OverwritePrompt = True
            sfd.RestoreDirectory = True
            sfd.ValidateNames = True
            sfd.Title = "データの退避"

            Dim l_saveFile As String = CommonClass.GetSettingValue(Setting.REGKEY.RegSavePathT)
            If String.IsNullOrEmpty(l_saveFile) Then
                sfd.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                sfd.FileName = INIT_TSUHAN_FILE
            Else
                Dim l_FileInfo As New FileInfo(l_saveFile)
                sfd.InitialDirectory = l_FileInfo.DirectoryName
                sfd.FileName = l_FileInfo.Name
            End If
            ' ShowDialog returns Nothing or False on cancel; only True yields a file name, and an
            ' empty name ends here.
            Dim result As Nullable(Of Boolean) = sfd.ShowDialog(Me)
            If result.HasValue Then
                If result.Value Then
                    filename = sfd.FileName
                End If
            End If

            If String.IsNullOrEmpty(filename) Then
                Return
            End If

            CommonClass.SetSettingValue(Setting.REGKEY.RegSavePathT, filename)

            Me.Cursor = Cursors.Wait
            DBDisconnect()
            Try
                File.Copy(CommonClass.DataFilePath, filename, True)
            Finally
                DBConnect()
            End Try

            MessageBoxEx.Show(Me, "終了しました。", "データの退避", MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = savedCursor
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the local data file with a chosen .dat after a confirmation that defaults to No and
    ''' a CheckDataFile test. The path is saved only once the file has passed that test. After
    ''' reconnecting, the five WK_ tables are emptied in the restored database.
    ''' </summary>
    Private Sub RestoreData()
        Dim savedCursor As Cursor = Me.Cursor
        Try
            Dim filename As String = String.Empty

            Dim sfd As New Microsoft.Win32.OpenFileDialog()
            sfd.FilterIndex = 1
            sfd.Filter = "DATﾌｧｲﾙ(*.dat)|*.dat|全てのﾌｧｲﾙ(*.*)|*.*"
            sfd.CheckFileExists = True
            sfd.Multiselect = False
            sfd.ReadOnlyChecked = False
            sfd.RestoreDirectory = True
            sfd.ShowReadOnly = False
            sfd.ValidateNames = True
            sfd.Title = "データの復元"

            Dim l_tusDatafile As String = CommonClass.GetSettingValue(Setting.REGKEY.RegSavePathT)
            If String.IsNullOrEmpty(l_tusDatafile) Then
                sfd.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                sfd.FileName = INIT_TSUHAN_FILE
            Else
                Dim l_fileInfo As New FileInfo(l_tusDatafile)
                sfd.InitialDirectory = l_fileInfo.DirectoryName
                sfd.FileName = l_fileInfo.Name
            End If

            Dim result As Nullable(Of Boolean) = sfd.ShowDialog(Me)
            If result.HasValue Then
                If result.Value Then
                    filename = sfd.FileName
                End If
            End If

            If String.IsNullOrEmpty(filename) Then
                Return
            End If

            If MessageBoxEx.Show(Me, "データを復元しますか？", "データの復元", MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
                Return
            End If

            If Not CheckDataFile(filename) Then
                MessageBoxEx.Show(Me, "ファイルが異なります。", "データの復元", MessageBoxButton.OK, MessageBoxImage.Warning)
                Return
            End If

            CommonClass.SetSettingValue(Setting.REGKEY.RegSavePathT, filename)

            DBDisconnect()
            Try
                ' The current file is first copied next to itself with .back appended, overwriting
                ' any earlier copy: data path D becomes D.back. Only then is it overwritten with
                ' the chosen file.
                File.Copy(CommonClass.DataFilePath, CommonClass.DataFilePath + ".back", True)
                File.Copy(filename, CommonClass.DataFilePath, True)
            Finally
                DBConnect()
            End Try

            ' ワーク系クリア
            Dim sb As New System.Text.StringBuilder
            sb.Length = 0
            sb.Append("DELETE FROM [WK_CUSTOMER]")
            _db.Execute(sb.ToString)

            sb.Length = 0
            sb.Append("DELETE FROM [WK_ITEMLIST]")
            _db.Execute(sb.ToString)

            sb.Length = 0
            sb.Append("DELETE FROM [WK_NOUHIN]")
            _db.Execute(sb.ToString)

            sb.Length = 0
            sb.Append("DELETE FROM [WK_PRINT]")
            _db.Execute(sb.ToString)

            sb.Length = 0
            sb.Append("DELETE FROM [WK_URIAGE]")
            _db.Execute(sb.ToString)

            MessageBoxEx.Show(Me, "終了しました。", "データの復元", MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = savedCursor
        End Try
    End Sub

    '--------------------------------------------------------------------------------------------------
    '指定されたファイルがデータファイルかどうか
    Private Function CheckDataFile(fileName As String) As Boolean
        ' Opens the candidate as SqlCe with the current password and queries CHUMON_Z for ID -1,
        ' so success depends on the table being readable, not on any row. A password mismatch
        ' opens EntryDBPassword and retries; cancelling the prompt, or any other error, returns
        ' False. Finally disconnects after each attempt.
        Dim dlg As EntryDBPassword = Nothing
        Dim sql As New XElement("SQL")
        Dim l_strSql As String
        Dim dbUser As Database = Nothing
        While True
            Try
                dbUser = New Database(Database.DataTypeKind.SqlCe)
                dbUser.ConnectionString = dbUser.MakeConnectionString(fileName, GetDBPassword())
                dbUser.Connect()

                sql.Add(
                    <![CDATA[
SELECT
	1
FROM [CHUMON_Z]
WHERE [ID] = -1
					]]>.Value)
                l_strSql = sql.Value.Trim()

                Using dt As DataTable = dbUser.Read(l_strSql)
                End Using
            Catch ex As Exception
                If ex.Message.StartsWith("指定されたパスワードがデータベースのパスワードと一致しません。") Then
                    GoTo RETRY
                Else
                    Return False
                End If
            Finally
                If dbUser IsNot Nothing Then
                    dbUser.Disconnect()
                    dbUser = Nothing
                End If
            End Try
            Exit While
RETRY:      dlg = New EntryDBPassword()
            dlg.Owner = Me
            dlg.ShowDialog()
            If dlg.IsCancel Then
                Return False
            End If
            dlg = Nothing
        End While

        Return True
    End Function

    Private Sub UnloadingBackUp()
        ' Runs on a user close of a standalone install, after DBDisconnect. The folder dialog
        ' starts at the saved BackUpPath, or at the desktop when none is saved or the folder no
        ' longer exists. Declining to overwrite an existing copy jumps back to Retry and reopens
        ' the dialog at the last chosen folder, and cancelling the dialog ends without copying.
        ' The folder is saved as BackUpPath only after the overwrite question is settled.
        Dim savedCursor As Cursor = Me.Cursor

        Try
            Dim path As String
            Dim fullpath As String
            If MessageBoxEx.Show(Me, "バックアップを行いますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.Yes) <> MessageBoxResult.Yes Then
                Return
            End If

            path = CommonClass.GetSettingValue(Setting.REGKEY.BackUpPath)
            fullpath = String.Empty
            If String.IsNullOrEmpty(path) OrElse Not System.IO.Directory.Exists(path) Then
                path = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
            End If

Retry:
            Using fbdlg As New System.Windows.Forms.FolderBrowserDialog()
                fbdlg.Description = "バックアップ"
                fbdlg.SelectedPath = path
                If fbdlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                    Return
                End If
                path = fbdlg.SelectedPath
            End Using
            fullpath = path + "\" + INIT_TSUHAN_FILE

            If IO.File.Exists(fullpath) Then
                If MessageBoxEx.Show(Me, fullpath + "が存在します。" + ControlChars.CrLf + "上書きしますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.Yes) <> MessageBoxResult.Yes Then
                    GoTo Retry
                End If
            End If

            CommonClass.SetSettingValue(Setting.REGKEY.BackUpPath, path)

            Me.Cursor = Cursors.Wait
            System.IO.File.Copy(CommonClass.DataFilePath, fullpath, True)

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, "バックアップ", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = savedCursor
        End Try
    End Sub

    Private Sub mnuSetteiSecurity_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiSecurity.Click
        Dim dlg As New SetteiSecurity(_db)

        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Records the clicked column and the direction it will take next: a column showing Ascending
    ''' becomes Desc, and anything else (unsorted or Descending) becomes Asc. The event is not
    ''' marked handled, and the stored values shape the ORDER BY of the next MakeDisplaySQL.
    ''' </summary>
    Private Sub grdList_Sorting(sender As Object, e As DataGridSortingEventArgs) Handles grdList.Sorting
        prevSortColumn = e.Column.SortMemberPath
        If e.Column.SortDirection.HasValue AndAlso e.Column.SortDirection.Value = ComponentModel.ListSortDirection.Ascending Then
            prevSortDirection = SortDirection.Desc
        Else
            prevSortDirection = SortDirection.Asc
        End If
    End Sub

    ''' <summary>
    ''' The connection is closed while SetteiDBPassword runs and reopened afterwards. If the stored
    ''' password no longer matches, DBConnect goes through its password prompt.
    ''' </summary>
    Private Sub mnuSetteiDBPassword_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiDBPassword.Click
        DBDisconnect()
        Dim dlg As New SetteiDBPassword(_db)

        dlg.Owner = Me
        dlg.ShowDialog()
        DBConnect()
    End Sub

    ''' <summary>
    ''' Reads the encrypted value stored under the UserId name of RegNoSelect and decrypts it with
    ''' modBf.bfDecrypt; an empty setting is returned unchanged.
    ''' </summary>
    Private Function GetDBPassword() As String
        Dim l_EncryptPassword As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "UserId")
        If Not String.IsNullOrEmpty(l_EncryptPassword) Then
            l_EncryptPassword = modBf.bfDecrypt("YOUR_DB_PASSWORD_KEY", l_EncryptPassword)
        End If
        Return l_EncryptPassword
    End Function

    Private Sub mnuSetteiMailFlgOption_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiMailFlgOption.Click
        Dim dlg As New SetteiMailFlgOption(_db)

        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Watches only for the system close command, to set isCloseReasonUser. The low four bits of
    ''' wParam are masked off, so hex F061 and F060 both count as a close. handled is never set and
    ''' zero is returned, so every message continues to normal processing.
    ''' </summary>
    Private Function WndProc(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr, ByRef handled As Boolean) As System.IntPtr

        Select Case msg
            Case &H112 'WM_SYSCOMMAND
                Dim param As Int64 = wParam.ToInt64()
                Select Case param And &HFFF0
                    Case &HF060 'SC_CLOSE
                        isCloseReasonUser = True
                End Select
            Case &H10 'WM_CLOSE
        End Select
        Return IntPtr.Zero
    End Function

    ''' <summary>
    ''' Runs only when an OnlineUpdate URL is configured. When CheckOnlineUpdate reports an update
    ''' with a non-blank UpdateUrl, ConfirmUpdate is shown modeless so loading can finish. Its
    ''' values are copied out before chk is disposed.
    ''' </summary>
    Private Sub CheckUpdate()
        Dim url As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "OnlineUpdate")
        If String.IsNullOrWhiteSpace(url) Then
            Return
        End If

        Using chk As New CheckOnlineUpdate()
            chk.Url = url
            chk.Execute()
            If chk.IsExistUpdate Then
                If Not String.IsNullOrWhiteSpace(chk.UpdateUrl) Then
                    Dim dlg As New ConfirmUpdate()
                    dlg.UpdateUrl = chk.UpdateUrl
                    dlg.NewestVersion = chk.NewestVersion
                    dlg.Owner = Me

                    dlg.Show()
                End If
            End If
        End Using

    End Sub

    Private Sub mnuSetteiRakutenAPI_Click(sender As Object, e As RoutedEventArgs) Handles mnuSetteiRakutenAPI.Click
        Dim dlg As New SetteiRakutenAPI(_db)

        dlg.Owner = Me
        dlg.ShowDialog()
    End Sub

    Private Sub btnImportDeliNo_Click(sender As Object, e As RoutedEventArgs) Handles btnImportDeliNo.Click
        mnuImportInvoiceNo_Click(sender, e)
    End Sub

    ''' <summary>
    ''' 出荷フラグをチェックする
    ''' </summary>
    ''' <returns>任意の出荷フラグ</returns>
    ''' <remarks></remarks>
    Private Function GetMinSyukaFlg(ByVal id As Integer) As Integer
        ' Returns the smallest ITEM_SYUKKA over the order's detail lines, so 0 means some line is
        ' still at 0. MIN without GROUP BY returns one row even when the order has no lines, and
        ' that NULL then goes through EmptyToZeroI. The initial 1 is kept only if Read returns no
        ' rows.
        Dim minSyukaFlg As Integer = 1

        Dim sql As New System.Text.StringBuilder
        sql.Append("SELECT")
        sql.Append(" MIN(ITEM_SYUKKA)")

        '検索パラメータ設定条件
        sql.Append(" FROM [CHUMON_D]")
        sql.AppendFormat(" WHERE [ID] = {0}", id)
        Using dt As DataTable = _db.Read(sql.ToString)
            If 0 < dt.Rows.Count Then
                minSyukaFlg = StringLib.EmptyToZeroI(dt.Rows.Item(0)(0).ToString())
            End If
        End Using

        Return minSyukaFlg
    End Function

    ''' <summary>
    ''' Every scale item reports Checked to the same handler; Unchecked has no handler.
    ''' </summary>
    Private Sub AddHandlerLargeMenu()
        For Each mnu As MenuItem In Me.mnuSetteiLarge.Items
            AddHandler mnu.Checked, AddressOf mnuSetteiLargerChecked
        Next
    End Sub

    ''' <summary>
    ''' Makes the scale items behave like radio items. The other items are unchecked, which raises
    ''' only Unchecked and so does not re-enter this handler. The chosen item's Tag is then
    ''' converted to a number, stored as RegLargeRate, and the user is told to restart.
    ''' </summary>
    Private Sub mnuSetteiLargerChecked(sender As Object, e As RoutedEventArgs)
        If isLoading Then
            Return
        End If

        Dim selectedMenu As MenuItem = CType(sender, MenuItem)

        For Each mnu As MenuItem In Me.mnuSetteiLarge.Items
            If Not mnu.Equals(selectedMenu) Then
                mnu.IsChecked = False
            End If
        Next

        Dim scale As Double = StringLib.EmptyToZeroD(CStr(selectedMenu.Tag))
        CommonClass.SetSettingValue(Setting.REGKEY.RegLargeRate, scale.ToString)
        MessageBoxEx.Show(Me, "イッツ通販７を再起動して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub

    Private Sub SetSetteiLargerChecked()
        ' Checks the item whose Tag equals the saved rate, using 100 when the setting is unset or
        ' converts to 0. For example, a saved 125 checks the item tagged 125; if no item matches,
        ' none is checked.
        Dim scale As Decimal = StringLib.EmptyToZeroD(CommonClass.GetSettingValue(Setting.REGKEY.RegLargeRate, "100"))
        If scale = 0 Then
            scale = 100
        End If

        For Each mnu As MenuItem In Me.mnuSetteiLarge.Items
            If StringLib.EmptyToZeroD(CStr(mnu.Tag)) = scale Then
                mnu.IsChecked = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Serialises the native WINDOWPLACEMENT to XML in winplace.dat under HomePath, replacing the
    ''' file; nothing is written if GetWindowPlacement fails.
    ''' </summary>
    Private Sub SaveWindowPlacement()
        Dim hwnd As IntPtr
        Dim wp As New WINDOWPLACEMENT()
        Dim helper As New WindowInteropHelper(Me)
        hwnd = helper.Handle
        If NativeMethods.GetWindowPlacement(hwnd, wp) Then
            Dim serializer As New Xml.Serialization.XmlSerializer(GetType(WINDOWPLACEMENT))
            Using sw As New IO.StreamWriter(CommonClass.HomePath() + WINDOW_PLACEMENT_FILE, False, System.Text.Encoding.UTF8)
                serializer.Serialize(sw, wp)
                sw.Flush()
                sw.Close()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Applies the saved placement to the window handle. Any error, such as an unreadable file, is
    ''' ignored so startup continues at the default position. CheckCharacters is off, so characters
    ''' invalid in XML do not stop the read.
    ''' </summary>
    Private Sub RestoreWindowPlacement()
        Try
            Dim filepath As String = CommonClass.HomePath() + WINDOW_PLACEMENT_FILE
            If IO.File.Exists(filepath) Then
                Dim wp As WINDOWPLACEMENT
                Dim serializer As New Xml.Serialization.XmlSerializer(GetType(WINDOWPLACEMENT))
                Dim setting As New Xml.XmlReaderSettings()
                setting.CheckCharacters = False
                Using sr As New IO.StreamReader(filepath, System.Text.Encoding.UTF8)
                    Using reader As Xml.XmlReader = Xml.XmlReader.Create(sr, setting)
                        wp = CType(serializer.Deserialize(reader), WINDOWPLACEMENT)

                        Dim helper As New Interop.WindowInteropHelper(Me)
                        Dim hwnd As IntPtr = helper.Handle

                        NativeMethods.SetWindowPlacement(hwnd, wp)
                    End Using
                End Using
            End If
        Catch
            ' nop
        End Try
    End Sub

    ''' <summary>
    ''' Raised once the window handle exists and before Loaded, so scaling and the saved placement
    ''' are applied before the window first shows its content.
    ''' </summary>
    Private Sub OrderList_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
        RestoreWindowPlacement()
    End Sub
End Class
