' A WPF window that shows, creates, edits and deletes one CUSTOMER record chosen by _no, where 0
' means a new entry. On Loaded it clears every field; when _no is nonzero, Display loads the
' customer row, its CHUMON orders (with CHUMON_D item names joined into a note column) and its
' DESTINATION rows into the controls and two in-memory DataTables. Update runs the PreUpdate
' checks, then UpdateCustomer and UpdateDestination inside one transaction on the shared _db, and
' writes the resulting number back to lblNo and _no. A CustomerList window opens as a dialog to
' pick a record to show or to add as a destination. The list given through SetterListWindow is
' asked to search again after each update and delete.
Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Public Class CustomerDetail

    ''' <summary>データベース</summary>
    Private _db As Database = Nothing

    ''' <summary>ログイン情報</summary>
    Private _loginInfo As LoginInfo = Nothing

    ''' <summary>検索一覧ウィンドウ</summary>
    Private _listWindow As CustomerList = Nothing

    ''' <summary>管理番号</summary>
    ''' <remarks>0の場合は新規登録</remarks>
    Private _no As Integer = 0

    ''' <summary>管理番号</summary>
    Public WriteOnly Property No() As Integer
        Set(ByVal value As Integer)
            ' Must be set before the window is shown, because the Loaded handler reads _no once to
            ' choose between loading a record and new-entry mode.
            _no = value
        End Set
    End Property

    ''' <summary>請求情報</summary>
    Private _seikyuData As DataTable = Nothing

    ''' <summary>送付先情報</summary>
    Private _destData As DataTable = Nothing

    ''' <summary>コンストラクタ</summary>
    ''' <param name="db">データベース</param>
    ''' <param name="logInfo">ログイン情報</param>
    Sub New(ByRef db As Database, ByRef logInfo As LoginInfo)

        ' この呼び出しは、 Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me._db = db
        ' Every query, the transaction flag and the rollback in this window go through this one
        ' _db instance, so the caller's connection state is the one used here.
        Me._loginInfo = logInfo
    End Sub

    ''' <summary>検索画面の設定</summary>
    ''' <param name="listwin">検索一覧ウィンドウ</param>
    Public Sub SetterListWindow(ByRef listwin As CustomerList)
        ' Optional: when it stays Nothing, updates and deletes simply skip the re-search of the
        ' list.
        Me._listWindow = listwin
    End Sub

    ''' <summary>初回表示時</summary>
    Private Sub CustomerDetail_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded

        ' 初回表示時の設定
        ClearScreen()

        ' Both panels start hidden each time the window opens; nothing else in this class changes
        ' their visibility.
        grdTanto.Visibility = Windows.Visibility.Hidden
        grdNendo.Visibility = Windows.Visibility.Hidden

        ' A nonzero _no loads the stored record. For a new entry the delete button is collapsed,
        ' because there is no stored row to remove yet.
        If _no <> 0 Then
            ' ->初回検索
            Display()
            ' <-
        Else
            btnDelete.Visibility = Windows.Visibility.Collapsed
        End If

        ' 参照のみなら更新は出来ない
        Select Case _loginInfo.Permission
            ' This check runs after Display, so read-only users still see the filled fields. Only
            ' these two permission values disable the buttons; every other value leaves update and
            ' delete enabled.
            Case LoginInfo.LOGIN_PERMISSION.NO_ACCESS, LoginInfo.LOGIN_PERMISSION.ReadOnly
                btnUpdate.IsEnabled = False
                btnDelete.IsEnabled = False
        End Select
    End Sub

    ''' <summary>閉じるボタン押下</summary>
    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
        ' ->画面を閉じる
        Me.Close()
        ' <-
    End Sub

    ''' <summary>画面クリア</summary>
    Private Sub ClearScreen()
        ' Returns every control to its empty state. Loaded and btnSearch call this before Display,
        ' and Display relies on that, because it only sets the fields that have stored values and
        ' appends to _destData.
        lblNo.Content = String.Empty
        cboKbn.SelectedIndex = -1
        txtTanto.Clear()
        lblTanto.Content = String.Empty

        txtCustNo.Clear()

        txtCompany.Clear()
        txtDivision.Clear()
        txtSimei.Clear()
        txtKana.Clear()
        txtYubin.Clear()
        txtJusyo.Clear()

        txtTel.Clear()
        txtTel2.Clear()
        txtTel3.Clear()
        txtFax.Clear()

        txtEmail.Clear()
        txtEmail2.Clear()
        txtEmail3.Clear()

        cboSex.SelectedIndex = -1
        txtBirthYmd.SelectedDate = Nothing

        txtSCompany.Clear()
        txtSDivision.Clear()
        txtSSimei.Clear()
        txtSYubin.Clear()
        txtSJusyo.Clear()

        txtSTel.Clear()

        txtUriNendo1.Clear()
        txtUriNendo2.Clear()
        txtUriNendo3.Clear()
        txtUriNendo4.Clear()
        txtUriNendo5.Clear()
        txtUriKin1.Clear()
        txtUriKin2.Clear()
        txtUriKin3.Clear()
        txtUriKin4.Clear()
        txtUriKin5.Clear()

        txtMisyuKin.Clear()

        ' The order table is disposed and unbound, so the grid shows nothing until Display builds
        ' a new one.
        If (_seikyuData IsNot Nothing) Then
            _seikyuData.Dispose()
            _seikyuData = Nothing
        End If
        grdSeikyu.DataContext = _seikyuData

        ' _destData is always replaced by a fresh empty table from MakeDestData, so after any
        ' ClearScreen it is never Nothing. Display, btnAddDest and UpdateDestination all depend on
        ' that.
        If (_destData IsNot Nothing) Then
            _destData.Dispose()
        End If
        MakeDestData()
        grdDestination.DataContext = _destData

        txtBiko.Clear()

        ' The five DM flags and their dates are only filled by Display; the date labels are never
        ' written back by UpdateCustomer.
        chkDMKbn1.IsChecked = False
        lblDMYmd1.Content = String.Empty

        chkDMKbn2.IsChecked = False
        lblDMYmd2.Content = String.Empty

        chkDMKbn3.IsChecked = False
        lblDMYmd3.Content = String.Empty

        chkDMKbn4.IsChecked = False
        lblDMYmd4.Content = String.Empty

        chkDMKbn5.IsChecked = False
        lblDMYmd5.Content = String.Empty

        chkPermDM.IsChecked = False
        txtPermDMDate.SelectedDate = Nothing

    End Sub

    ''' <summary>クリアボタン押下</summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClear.Click

        ' ->画面のクリア
        ClearScreen()
        ' The next Update then registers a new customer instead of overwriting the one shown.
        _no = 0
        ' <-

        ' ->初期フォーカス
        Keyboard.Focus(cboKbn)
        ' <-
    End Sub

    ''' <summary>テキストボックスなどのフォーカスが移ったとき</summary>
    ''' <remarks>前後の空白を取り除く</remarks>
    Private Sub CustomerDetail_PreviewLostKeyboardFocus(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles MyBase.PreviewLostKeyboardFocus

        ' Registered on the window, so it sees focus leaving any child control before the move
        ' happens, which allows the move to be cancelled further down.
        Dim setCtrl As Control = CType(e.OldFocus, Control)

        ' Text and combo values are trimmed whenever focus leaves them, so leading and trailing
        ' spaces never reach the UPDATE statement.
        If (TypeOf setCtrl Is TextBox) Then
            ' ->前後の空白を取り除く
            CType(setCtrl, TextBox).Text = CType(setCtrl, TextBox).Text.Trim()
            ' <-

        ElseIf (TypeOf setCtrl Is ComboBox) Then
            ' ->前後の空白を取り除く
            CType(setCtrl, ComboBox).Text = CType(setCtrl, ComboBox).Text.Trim()
            ' <-

        End If

        ' 郵便番号チェック
        If (String.Compare(setCtrl.Name, txtYubin.Name) = 0 _
            OrElse String.Compare(setCtrl.Name, txtSYubin.Name) = 0) Then
            ' Controls are matched by Name. On a bad value the text is selected and e.Handled =
            ' True cancels the focus change, so focus stays in the box until the value passes.
            If (IsValidYubin(CType(setCtrl, TextBox).Text) = False) Then
                ' 誤ってる場合は再入力
                CType(setCtrl, TextBox).SelectAll()
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty value passes. Otherwise only "-" is removed before the length is counted, so the
    ''' test is on length alone. For example, "123-4567" becomes "1234567" (7, valid), while
    ''' "12-345" becomes "12345" (5), which shows the message and returns False.
    ''' </summary>
    Private Function IsValidYubin(ByVal value As String) As Boolean

        ' 何も入力されていない場合は正しい
        If (String.IsNullOrEmpty(value) = True) Then
            Return True
        End If

        ' 数字以外を削除
        If (value.Replace("-", String.Empty).Length <> 7) Then
            MessageBoxEx.Show(Me, "郵便番号が誤ってます。", Me.Title)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A double-click on either date picker opens its calendar drop-down, in addition to the
    ''' picker's own button.
    ''' </summary>
    Private Sub txtYmd_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles txtBirthYmd.MouseDoubleClick, txtPermDMDate.MouseDoubleClick

        CType(sender, DatePicker).IsDropDownOpen = True

    End Sub

    ''' <summary>不要な文字の削除</summary>
    Private Sub RemoveNeedlessChar()

        ' Runs on the single-line fields only. txtJusyo, txtSJusyo and txtBiko are not passed
        ' through, so they keep any line breaks the user typed.
        txtCustNo.Text = RemoveNeedlessChar(txtCustNo.Text)

        txtCompany.Text = RemoveNeedlessChar(txtCompany.Text)
        txtDivision.Text = RemoveNeedlessChar(txtDivision.Text)
        txtSimei.Text = RemoveNeedlessChar(txtSimei.Text)
        txtKana.Text = RemoveNeedlessChar(txtKana.Text)
        txtYubin.Text = RemoveNeedlessChar(txtYubin.Text)

        txtTel.Text = RemoveNeedlessChar(txtTel.Text)
        txtTel2.Text = RemoveNeedlessChar(txtTel2.Text)
        txtTel3.Text = RemoveNeedlessChar(txtTel3.Text)
        txtFax.Text = RemoveNeedlessChar(txtFax.Text)

        txtEmail.Text = RemoveNeedlessChar(txtEmail.Text)
        txtEmail2.Text = RemoveNeedlessChar(txtEmail2.Text)
        txtEmail3.Text = RemoveNeedlessChar(txtEmail3.Text)

        txtSCompany.Text = RemoveNeedlessChar(txtSCompany.Text)
        txtSDivision.Text = RemoveNeedlessChar(txtSDivision.Text)
        txtSSimei.Text = RemoveNeedlessChar(txtSSimei.Text)
        txtSYubin.Text = RemoveNeedlessChar(txtSYubin.Text)
        txtSTel.Text = RemoveNeedlessChar(txtSTel.Text)

    End Sub

    ''' <summary>
    ''' Removes CR, LF and tab wherever they occur, e.g. "A" &amp; vbCrLf &amp; "B" &amp; vbTab
    ''' &amp; "C" becomes "ABC". StringBuilder.Replace changes the builder in place and returns it,
    ''' so the chained result needs no assignment.
    ''' </summary>
    Private Function RemoveNeedlessChar(ByVal value As String) As String

        Dim result As New Text.StringBuilder(value)

        ' 改行とタブを削除
        result.Replace(vbCr, String.Empty).Replace(vbLf, String.Empty).Replace(vbTab, String.Empty)

        Return result.ToString()
    End Function

    ''' <summary>更新ボタン押下</summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnUpdate.Click

        ' ->事前チェック
        If PreUpdate() = False Then
            ' Nothing is written when a check fails. PreUpdate has already shown the message and
            ' moved focus.
            Exit Sub
        End If
        ' <-

        ' ->モーダルを表示
        Dim oldCursor As Cursor = Me.Cursor
        ' <-

        Try
            ' keyNo starts from the number shown in lblNo. UpdateCustomer takes it ByRef and
            ' overwrites it with either the new MAX+1 number or the existing _no.
            Dim keyNo As Integer = StringLib.EmptyToZeroI(DirectCast(lblNo.Content, String))
            Me.Cursor = Cursors.Wait

            ' ->トランザクション指定
            _db.Transaction = True
            ' <-

            ' ->顧客と送付先の更新
            UpdateCustomer(keyNo)
            ' UpdateDestination must follow UpdateCustomer, because for a new entry keyNo only
            ' holds the assigned number after that call returns.
            UpdateDestination(keyNo)
            ' <-

            ' ->トランザクション終了
            _db.Transaction = False
            ' <-

            ' ->管理番号
            ' 新規登録時に必要
            lblNo.Content = keyNo.ToString()
            ' Saving the number in _no makes the next Update modify this record instead of
            ' inserting another one.
            _no = keyNo
            ' <-

        Catch ex As Exception

            ' エラーが発生した場合はロールバック後に処理中止
            _db.RollBack()
            ' After the rollback the entered values stay on screen, so the user can correct them
            ' and press Update again.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' ->モーダル解除
            Me.Cursor = oldCursor
            ' <-
        End Try

        ' ->一覧の再検索
        If _listWindow IsNot Nothing Then
            ' This runs after both the success and the error path, so the list is refreshed either
            ' way.
            _listWindow.AutoSearch(sender)
        End If
        ' <-

    End Sub

    ''' <summary>更新ボタンの事前チェック処理</summary>
    Private Function PreUpdate() As Boolean

        ' ->不要な文字の削除
        RemoveNeedlessChar()
        ' <-

        ' ->顧客区分
        If String.IsNullOrEmpty(DirectCast(cboKbn.SelectedValue, String)) Then
            ' RemoveNeedlessChar runs first, so every check below sees the cleaned text. A missing
            ' customer class is a hard stop.
            MessageBoxEx.Show(Me, "顧客区分を選択してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(cboKbn)
            Return False
        End If
        ' <-

        ' ->氏名
        If String.IsNullOrEmpty(txtSimei.Text) Then
            ' An empty name is only a warning. The dialog defaults to No, and only an explicit Yes
            ' lets the save go on.
            If (MessageBoxEx.Show(Me, "氏名が入力されていませんが登録しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> Windows.MessageBoxResult.Yes) Then
                Keyboard.Focus(txtSimei)
                Return False
            End If
        End If
        ' <-

        ' ->DM送付許可日
        If (chkPermDM.IsChecked = True) Then
            ' A checked DM permission needs a date, because UpdateCustomer writes that date into
            ' DM送信許可日.
            If (txtPermDMDate.SelectedDate Is Nothing) Then
                MessageBoxEx.Show(Me, "DM送信許可日を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(txtPermDMDate)
                Return False
            End If
        End If
        ' <-

        Return True
    End Function

    ''' <summary>画面表示</summary>
    Private Sub Display()
        ' The wait cursor is restored in Finally on every path, including the early Exit Try when
        ' no row is found.
        Dim oldCursor As Cursor = Me.Cursor
        Try
            Me.Cursor = Cursors.Wait

            Dim find As XElement = Nothing
            Dim sql As XElement = Nothing

            ' ->表示
            sql = <SQL>
				SELECT
					[CUSTOMER].*
					,[TANTO].[担当者名] AS TANMEI
				FROM [CUSTOMER]
					LEFT OUTER JOIN [TANTO]
						ON [TANTO].[担当者コード] = [CUSTOMER].[担当者コード]
				WHERE [顧客NO] = <%= _no %>
			</SQL>

            ' The XML literal keeps the tabs and line breaks of the source layout in its Value.
            ' Tabs become spaces; the line breaks stay as whitespace between the SQL tokens.
            Dim sqlText As String = sql.Value.Replace(vbTab, " ")

            ' The LEFT OUTER JOIN keeps the customer row even when its 担当者コード has no TANTO match;
            ' TANMEI is then empty.
            Using row As DataTable = _db.Read(sqlText)
                If row.Rows.Count = 0 Then
                    ' An unknown number leaves every field as ClearScreen left it and skips the
                    ' order and destination queries.
                    Exit Try
                End If

                Dim rowCustomer As DataRow = row.Rows(0)

                lblNo.Content = _no.ToString()
                txtTanto.Text = StringLib.NullToEmpty(rowCustomer("担当者コード").ToString())
                lblTanto.Content = StringLib.NullToEmpty(rowCustomer("TANMEI").ToString())
                ' Any exception from setting a stored class value on the combo is swallowed, so
                ' the rest of the record still loads.
                Try
                    cboKbn.SelectedValue = StringLib.NullToEmpty(rowCustomer("顧客区分").ToString())
                Catch
                End Try

                txtCustNo.Text = StringLib.NullToEmpty(rowCustomer("顧客番号").ToString())

                txtCompany.Text = StringLib.NullToEmpty(rowCustomer("顧客会社名").ToString())
                txtDivision.Text = StringLib.NullToEmpty(rowCustomer("顧客所属").ToString())
                txtSimei.Text = StringLib.NullToEmpty(rowCustomer("顧客名").ToString())
                txtKana.Text = StringLib.NullToEmpty(rowCustomer("顧客名カナ").ToString())
                txtYubin.Text = StringLib.NullToEmpty(rowCustomer("郵便番号").ToString())
                txtJusyo.Text = StringLib.NullToEmpty(rowCustomer("住所").ToString())

                txtTel.Text = StringLib.NullToEmpty(rowCustomer("TEL番号").ToString())
                txtTel2.Text = StringLib.NullToEmpty(rowCustomer("TEL番号2").ToString())
                txtTel3.Text = StringLib.NullToEmpty(rowCustomer("TEL番号3").ToString())
                txtFax.Text = StringLib.NullToEmpty(rowCustomer("FAX番号").ToString())

                txtEmail.Text = StringLib.NullToEmpty(rowCustomer("EMAIL").ToString())
                txtEmail2.Text = StringLib.NullToEmpty(rowCustomer("EMAIL2").ToString())
                txtEmail3.Text = StringLib.NullToEmpty(rowCustomer("EMAIL3").ToString())

                Try
                    cboSex.Text = StringLib.NullToEmpty(rowCustomer("性別").ToString())
                Catch
                End Try
                Dim birthYmd As String = StringLib.NullToEmpty(rowCustomer("生年月日").ToString())
                Dim birthYmdDate As Date = Nothing
                ' An unparsable or empty birth date leaves the picker empty instead of raising an
                ' error.
                If (Date.TryParse(birthYmd, birthYmdDate) = True) Then
                    txtBirthYmd.SelectedDate = birthYmdDate
                End If

                txtSCompany.Text = StringLib.NullToEmpty(rowCustomer("請求者会社名").ToString())
                txtSDivision.Text = StringLib.NullToEmpty(rowCustomer("請求者所属").ToString())
                txtSSimei.Text = StringLib.NullToEmpty(rowCustomer("請求者名").ToString())
                txtSYubin.Text = StringLib.NullToEmpty(rowCustomer("請求者郵便番号").ToString())
                txtSJusyo.Text = StringLib.NullToEmpty(rowCustomer("請求者住所").ToString())

                txtSTel.Text = StringLib.NullToEmpty(rowCustomer("請求者電話番号").ToString())

                ' Each of the five year slots is filled only when its year is nonzero. The amount
                ' is formatted with "#,##0", e.g. 1234567.8 shows as "1,234,568".
                If StringLib.EmptyToZeroI(rowCustomer("年度1").ToString()) <> 0 Then
                    txtUriNendo1.Text = rowCustomer("年度1").ToString()
                    txtUriKin1.Text = String.Format("{0:#,##0}", StringLib.EmptyToZeroD(rowCustomer("年度純売上額1").ToString()))
                End If
                If StringLib.EmptyToZeroI(rowCustomer("年度2").ToString()) <> 0 Then
                    txtUriNendo2.Text = rowCustomer("年度2").ToString()
                    txtUriKin2.Text = String.Format("{0:#,##0}", StringLib.EmptyToZeroD(rowCustomer("年度純売上額2").ToString()))
                End If
                If StringLib.EmptyToZeroI(rowCustomer("年度3").ToString()) <> 0 Then
                    txtUriNendo3.Text = rowCustomer("年度3").ToString()
                    txtUriKin3.Text = String.Format("{0:#,##0}", StringLib.EmptyToZeroD(rowCustomer("年度純売上額3").ToString()))
                End If
                If StringLib.EmptyToZeroI(rowCustomer("年度4").ToString()) <> 0 Then
                    txtUriNendo4.Text = rowCustomer("年度4").ToString()
                    txtUriKin4.Text = String.Format("{0:#,##0}", StringLib.EmptyToZeroD(rowCustomer("年度純売上額4").ToString()))
                End If
                If StringLib.EmptyToZeroI(rowCustomer("年度5").ToString()) <> 0 Then
                    txtUriNendo5.Text = rowCustomer("年度5").ToString()
                    txtUriKin5.Text = String.Format("{0:#,##0}", StringLib.EmptyToZeroD(rowCustomer("年度純売上額5").ToString()))
                End If

                ' The unpaid amount is always shown, so a stored zero displays as "0" rather than
                ' blank.
                txtMisyuKin.Text = String.Format("{0:#,##0}", StringLib.EmptyToZeroD(rowCustomer("未収金金額").ToString()))
                txtBiko.Text = StringLib.NullToEmpty(rowCustomer("備考").ToString())

                ' A DM flag counts as set for any nonzero value, and each issue date is shown only
                ' when the column is not NULL.
                If StringLib.EmptyToZeroI(rowCustomer("DM区分1").ToString()) <> 0 Then
                    chkDMKbn1.IsChecked = True
                End If
                If rowCustomer.IsNull("DM発行日1") = False Then
                    lblDMYmd1.Content = CDate(rowCustomer("DM発行日1")).ToString("yyyy/MM/dd")
                End If
                If StringLib.EmptyToZeroI(rowCustomer("DM区分2").ToString()) <> 0 Then
                    chkDMKbn2.IsChecked = True
                End If
                If rowCustomer.IsNull("DM発行日2") = False Then
                    lblDMYmd2.Content = CDate(rowCustomer("DM発行日2")).ToString("yyyy/MM/dd")
                End If
                If StringLib.EmptyToZeroI(rowCustomer("DM区分3").ToString()) <> 0 Then
                    chkDMKbn3.IsChecked = True
                End If
                If rowCustomer.IsNull("DM発行日3") = False Then
                    lblDMYmd3.Content = CDate(rowCustomer("DM発行日3")).ToString("yyyy/MM/dd")
                End If

                If StringLib.EmptyToZeroI(rowCustomer("DM区分4").ToString()) <> 0 Then
                    chkDMKbn4.IsChecked = True
                End If
                If rowCustomer.IsNull("DM発行日4") = False Then
                    lblDMYmd4.Content = CDate(rowCustomer("DM発行日4")).ToString("yyyy/MM/dd")
                End If
                If StringLib.EmptyToZeroI(rowCustomer("DM区分5").ToString()) <> 0 Then
                    chkDMKbn5.IsChecked = True
                End If
                If rowCustomer.IsNull("DM発行日5") = False Then
                    lblDMYmd5.Content = CDate(rowCustomer("DM発行日5")).ToString("yyyy/MM/dd")
                End If

                ' The permission box is set from the flag on every load, checked for any nonzero
                ' value.
                chkPermDM.IsChecked = StringLib.EmptyToZeroI(rowCustomer("DM送信許可").ToString()) <> 0 ' 0でなければチェックする
                If rowCustomer.IsNull("DM送信許可日") = False Then
                    txtPermDMDate.SelectedDate = CDate(rowCustomer("DM送信許可日"))
                End If
            End Using

            ' ->請求情報
            sql = <SQL>
				SELECT
					[ID]
					,[受注日]
					,[出荷日]
					,[請求額]
					,[入金日]
					,[入金額]
					,CASE WHEN [請求額] = [入金額] THEN 0 ELSE 1 END AS MINYUFLG
					,'' AS 備考
				FROM [CHUMON]
				WHERE [顧客NO] = <%= _no %>
				ORDER BY
					[受注日]
					,[ID]
			 </SQL>

            ' The order query also computes MINYUFLG, which is 0 when billed equals paid and 1
            ' otherwise, and returns an empty 備考 column that the loop below fills.
            sqlText = sql.Value.Trim().Replace(vbTab, " ")

            ' This table is kept in a field rather than a Using block, because the grid stays
            ' bound to it; ClearScreen disposes it later.
            _seikyuData = _db.Read(sqlText)

            Dim bikoTxt As New Text.StringBuilder
            ' One extra CHUMON_D query runs per order, so loading time grows with the number of
            ' orders.
            For Each rowSeikyu As DataRow In _seikyuData.Rows
                ' The builder is reused and reset for each order, so notes never carry over from
                ' the previous row.
                bikoTxt.Length = 0

                sql = <SQL>
					SELECT
						[ITEM_MEI]
					FROM [CHUMON_D]
					WHERE [ID] = <%= StringLib.EmptyToZeroI(rowSeikyu("ID").ToString()) %>
					ORDER BY
						[ITEM_NO]
				 </SQL>

                sqlText = sql.Value.Trim().Replace(vbTab, " ")

                Using bikoData As DataTable = _db.Read(sqlText)
                    For Each rowBiko As DataRow In bikoData.Rows
                        bikoTxt.AppendFormat("{0},", StringLib.NullToEmpty(rowBiko("ITEM_MEI").ToString()))
                    Next
                End Using

                ' The trailing comma is dropped, e.g. item names "Pen" and "Ink" give "Pen,Ink,"
                ' and then "Pen,Ink". An order with no items keeps an empty note.
                If (0 < bikoTxt.Length) Then
                    bikoTxt.Length -= 1
                End If
                ' The note is written into the DataTable before it is bound at the next step, so
                ' the grid shows it straight away.
                rowSeikyu("備考") = bikoTxt.ToString()
            Next

            grdSeikyu.DataContext = _seikyuData
            ' <-

            ' ->送付先
            sql = <SQL>
				SELECT
					[届け先顧客NO]
					,[顧客名]
					,[TEL番号]
					,[郵便番号]
					,[住所]
					,[DESTINATION].[最終取引日]
				FROM [DESTINATION]
					LEFT OUTER JOIN [CUSTOMER]
						ON [CUSTOMER].[顧客NO] = [DESTINATION].[届け先顧客NO]
				WHERE [DESTINATION].[顧客NO] = <%= _no %>
				ORDER BY
					[届け先顧客NO]
			 </SQL>

            ' Destination names, phones and addresses come from the CUSTOMER row of 届け先顧客NO
            ' through the LEFT OUTER JOIN. The last-trade date comes from DESTINATION itself.
            sqlText = sql.Value.Trim().Replace(vbTab, " ")

            Using data As DataTable = _db.Read(sqlText)
                Dim row As DataRow = Nothing
                For Each srcRow As DataRow In data.Rows

                    ' Rows are appended to the table built by ClearScreen. Calling Display without
                    ' clearing first would add every destination a second time.
                    row = _destData.NewRow()

                    row("顧客名") = StringLib.NullToEmpty(srcRow("顧客名").ToString())
                    row("TEL番号") = StringLib.NullToEmpty(srcRow("TEL番号").ToString())
                    row("郵便番号") = StringLib.NullToEmpty(srcRow("郵便番号").ToString())
                    ' Address line breaks are removed, giving one-line cells in the destination
                    ' grid.
                    row("住所") = StringLib.NullToEmpty(srcRow("住所").ToString()).Replace(vbCr, String.Empty).Replace(vbLf, String.Empty)
                    row("顧客NO") = StringLib.EmptyToZeroI(srcRow("届け先顧客NO").ToString())
                    ' The raw value is copied, so a DBNull date stays DBNull and UpdateDestination
                    ' then writes null for it.
                    row("最終取引日") = srcRow("最終取引日")

                    _destData.Rows.Add(row)
                Next
            End Using
            ' <-

        Catch ex As Exception
            ' An error part-way through leaves whatever was already loaded on screen, and the
            ' cursor is still restored in Finally.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = oldCursor
        End Try
    End Sub

    ''' <summary>顧客の更新処理</summary>
    ''' <param name="custNo">顧客NO</param>
    Private Sub UpdateCustomer(ByRef custNo As Integer)

        ' custNo is ByRef: on return the caller holds the number that was inserted or updated.
        Dim find As XElement = Nothing
        Dim sql As String = String.Empty

        ' ->顧客
        Dim permDMDate As Date = Date.Today
        ' A new number is MAX+1, e.g. a highest 顧客NO of 120 gives 121. WITH(UPDLOCK) holds its
        ' lock until the transaction ends, which is why btnUpdate turns the transaction on before
        ' this call.
        If (_no = 0) Then
            ' ->採番
            find = <SQL>
				SELECT
					MAX([顧客NO])
				FROM [CUSTOMER] WITH(UPDLOCK)
			 </SQL>

            sql = find.Value.Trim().Replace(vbTab, " ")
            Using row As DataTable = _db.Read(sql)
                custNo = StringLib.EmptyToZeroI(row.Rows(0)(0).ToString()) + 1
            End Using
            ' <-

            ' ->新規登録
            find = <SQL>
				INSERT INTO [CUSTOMER](
					[顧客NO]
					,[顧客区分]
					,[作成日]
				)VALUES(
					<%= custNo %>
					,<%= StringLib.EmptyToZeroI(DirectCast(cboKbn.SelectedValue, String)) %>
					,GETDATE()
				)
			 </SQL>

            ' Only the key, the class and the creation date are inserted here. Every other column
            ' is filled by the shared UPDATE below, so new and existing records take the same
            ' write path.
            sql = find.Value.Trim().Replace(vbTab, " ")
            _db.Execute(sql)
            ' <-

        Else
            ' permDMDate stays today unless the checks below find the DM permission and its date
            ' both unchanged.
            custNo = _no

            ' DM送信許可日が変わったかを確認
            find = <SQL>
				SELECT
					[DM送信許可]
					,[DM送信許可日]
					,[DM送信許可更新日]
				FROM [CUSTOMER]
				WHERE [顧客NO] = <%= custNo %>
			 </SQL>

            sql = find.Value.Trim().Replace(vbTab, " ")

            Using row As DataTable = _db.Read(sql)
                ' When the stored row is missing, permDMDate remains today.
                If (0 < row.Rows.Count) Then
                    Dim rowCustomer As DataRow = row.Rows(0)

                    ' The stored update date is kept only while the flag equals the checkbox and
                    ' the date is unchanged. That means both dates are NULL, or both are set and
                    ' fall on the same day, and a stored update date exists. Any change to the
                    ' flag or the date writes today's date.
                    If (StringLib.EmptyToZeroI(rowCustomer("DM送信許可").ToString()) = If(chkPermDM.IsChecked = True, 1, 0)) Then
                        ' DM送信許可が変わっていない
                        If (rowCustomer.IsNull("DM送信許可日")) Then
                            If (txtPermDMDate.SelectedDate Is Nothing) Then
                                If (rowCustomer.IsNull("DM送信許可更新日")) Then
                                Else
                                    ' DM送信許可更新日を取得
                                    permDMDate = CDate(rowCustomer("DM送信許可更新日")).Date
                                End If
                            End If
                        End If

                        If (rowCustomer.IsNull("DM送信許可日") = False) Then
                            If (txtPermDMDate.SelectedDate IsNot Nothing) Then
                                If (CDate(rowCustomer("DM送信許可日")).Date = txtPermDMDate.SelectedDate.Value.Date) Then
                                    ' DM送信許可日が変わっていない
                                    If (rowCustomer.IsNull("DM送信許可更新日") = False) Then
                                        permDMDate = CDate(rowCustomer("DM送信許可更新日")).Date
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End Using
            ' <-

        End If

        ' ->地区
        Dim tiku As New TikuCheck(_db)
        ' The address is set and Check is called before TikuCd and TikuMei are read; the UPDATE
        ' uses both results.
        tiku.Jusyo = txtJusyo.Text
        tiku.Check()
        Dim tikuCd = tiku.TikuCd
        Dim tikuMei = tiku.TikuMei
        ' <-

        ' ->更新
        find = <SQL>
			UPDATE [CUSTOMER] SET
				[顧客区分] = <%= StringLib.EmptyToZeroI(DirectCast(cboKbn.SelectedValue, String)) %>
				,[顧客番号] = '<%= _db.Escape(txtCustNo.Text) %>'
				,[顧客会社名] = '<%= _db.Escape(txtCompany.Text) %>'
				,[顧客所属] = '<%= _db.Escape(txtDivision.Text) %>'
				,[顧客名カナ] = '<%= _db.Escape(txtKana.Text) %>'
				,[顧客名] = '<%= _db.Escape(txtSimei.Text) %>'
				,[郵便番号] = '<%= _db.Escape(txtYubin.Text) %>'
				,[住所] = '<%= _db.Escape(txtJusyo.Text) %>'
				,[EMAIL] = '<%= _db.Escape(txtEmail.Text) %>'
				,[EMAIL2] = '<%= _db.Escape(txtEmail2.Text) %>'
				,[EMAIL3] = '<%= _db.Escape(txtEmail3.Text) %>'
				,[性別] = '<%= _db.Escape(cboSex.Text) %>'
				,[生年月日] = <%= If(txtBirthYmd.SelectedDate Is Nothing, "null", "'" & txtBirthYmd.SelectedDate.Value.ToString("yyyy/MM/dd") & "'") %>
				,[TEL番号] = '<%= _db.Escape(txtTel.Text) %>'
				,[検索用TEL番号] = '<%= _db.Escape(StringLib.PicupNum(txtTel.Text)) %>'
				,[TEL番号2] = '<%= _db.Escape(txtTel2.Text) %>'
				,[TEL番号3] = '<%= _db.Escape(txtTel3.Text) %>'
				,[FAX番号] = '<%= _db.Escape(txtFax.Text) %>'
				,[地区コード] = <%= tikuCd %>
				,[地区名] = '<%= _db.Escape(tikuMei) %>'
				,[担当者コード] = <%= If(String.IsNullOrEmpty(txtTanto.Text), 40, StringLib.EmptyToZeroI(txtTanto.Text)) %>
				,[担当者名] = null
				,[請求者電話番号] = '<%= _db.Escape(StringLib.PicupNum(txtSTel.Text)) %>'
				,[請求者電話番号枝番] = 0
				,[請求者TEL番号] = '<%= _db.Escape(txtSTel.Text) %>'
				,[請求者会社名] = '<%= _db.Escape(txtSCompany.Text) %>'
				,[請求者所属] = '<%= _db.Escape(txtSDivision.Text) %>'
				,[請求者名] = '<%= _db.Escape(txtSSimei.Text) %>'
				,[請求者郵便番号] = '<%= _db.Escape(txtSYubin.Text) %>'
				,[請求者住所] = '<%= _db.Escape(txtSJusyo.Text) %>'
				,[DM送信許可] = <%= If(chkPermDM.IsChecked = True, 1, 0) %>
				,[DM送信許可日] = <%= If(txtPermDMDate.SelectedDate Is Nothing, "null", "'" & txtPermDMDate.SelectedDate.Value.ToString("yyyy/MM/dd") & "'") %>
				,[DM送信許可更新日] = '<%= permDMDate.ToString("yyyy/MM/dd") %>'
				,[DM区分1] = <%= If(chkDMKbn1.IsChecked = True, 1, 0) %>
				,[DM区分2] = <%= If(chkDMKbn2.IsChecked = True, 1, 0) %>
				,[DM区分3] = <%= If(chkDMKbn3.IsChecked = True, 1, 0) %>
				,[DM区分4] = <%= If(chkDMKbn4.IsChecked = True, 1, 0) %>
				,[DM区分5] = <%= If(chkDMKbn5.IsChecked = True, 1, 0) %>
				,[備考] = '<%= _db.Escape(txtBiko.Text) %>'
				,[顧客電話番号] = '<%= _db.Escape(StringLib.PicupNum(txtTel.Text)) %>'
				,[顧客電話番号枝番] = 0
				,[年度1] = <%= StringLib.EmptyToZeroI(txtUriNendo1.Text) %>
				,[年度2] = <%= StringLib.EmptyToZeroI(txtUriNendo2.Text) %>
				,[年度3] = <%= StringLib.EmptyToZeroI(txtUriNendo3.Text) %>
				,[年度4] = <%= StringLib.EmptyToZeroI(txtUriNendo4.Text) %>
				,[年度5] = <%= StringLib.EmptyToZeroI(txtUriNendo5.Text) %>
				,[年度純売上額1] = <%= StringLib.EmptyToZeroD(txtUriKin1.Text) %>
				,[年度純売上額2] = <%= StringLib.EmptyToZeroD(txtUriKin2.Text) %>
				,[年度純売上額3] = <%= StringLib.EmptyToZeroD(txtUriKin3.Text) %>
				,[年度純売上額4] = <%= StringLib.EmptyToZeroD(txtUriKin4.Text) %>
				,[年度純売上額5] = <%= StringLib.EmptyToZeroD(txtUriKin5.Text) %>
				,[未収金金額] = <%= StringLib.EmptyToZeroD(txtMisyuKin.Text) %>
			WHERE [顧客NO] = <%= custNo %>
		 </SQL>

        ' Text values are passed through _db.Escape inside quotes. Dates are written as yyyy/MM/dd
        ' or null, checkboxes as 1 or 0, and an empty txtTanto as 40. The search phone columns
        ' take StringLib.PicupNum of the entered number.
        sql = find.Value.Trim().Replace(vbTab, " ")
        _db.Execute(sql)
        ' <-

    End Sub

    ''' <summary>送付先更新</summary>
    ''' <param name="custNo">顧客NO</param>
    ''' <remarks>いったん削除して登録</remarks>
    Private Sub UpdateDestination(ByVal custNo As Integer)
        ' Destinations are replaced as a set: every stored row for this customer is deleted, then
        ' each row now in _destData is inserted. Removing a grid row therefore deletes it from the
        ' database on the next Update.
        Dim sql As String = String.Empty

        ' ->削除
        Dim find As XElement = <SQL>
			DELETE FROM [DESTINATION] WHERE [顧客NO] = <%= custNo %>
		 </SQL>

        sql = find.Value.Trim().Replace(vbTab, " ")
        _db.Execute(sql)
        ' <-

        For Each destRow As DataRow In _destData.Rows

            ' ->登録
            find = <SQL>
				INSERT INTO [DESTINATION](
					[顧客NO]
					,[届け先顧客NO]
					,[最終取引日]
				)VALUES(
					<%= custNo %>
					,<%= StringLib.EmptyToZeroI(destRow("顧客NO").ToString()) %>
					,<%= If(destRow.IsNull("最終取引日"), "null", "'" & CDate(destRow("最終取引日")).ToString("yyyy/MM/dd") & "'") %>
				)
			 </SQL>

            ' Each insert runs inside the transaction begun in btnUpdate_Click, so a failure here
            ' is rolled back together with the customer update.
            sql = find.Value.Trim().Replace(vbTab, " ")
            _db.Execute(sql)
            ' <-
        Next
    End Sub

    ''' <summary>削除ボタン押下</summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDelete.Click
        ' lblNo is only filled by Display and by a successful Update, so an unsaved new entry
        ' cannot be deleted.
        If Not String.IsNullOrEmpty(DirectCast(lblNo.Content, String)) Then
            Dim find As XElement = Nothing
            Dim sql As String = String.Empty

            ' Both confirmations default to No, and any answer other than Yes ends the handler
            ' without deleting.
            If (MessageBoxEx.Show(Me, "管理番号:" & _no.ToString() & " を削除しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> Windows.MessageBoxResult.Yes) Then
                ' ->いいえが選ばれたら処理を終了
                Exit Sub
                ' <-
            Else

                ' 請求情報の件数を確認
                find = <SQL>
						SELECT
							COUNT(*) AS CNT
						FROM [SEIKYU_H]
						WHERE [顧客NO] = <%= _no %>
					</SQL>

                ' A positive SEIKYU_H count for this customer asks for a second confirmation
                ' before deleting.
                sql = find.Value.Trim().Replace(vbTab, " ")

                Using recordset As DataTable = _db.Read(sql)
                    If 0 < recordset.Rows.Count AndAlso StringLib.EmptyToZeroD(recordset.Rows(0)(0).ToString()) > CDec(0) Then
                        If (MessageBoxEx.Show(Me, "請求情報が存在しますが、削除しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> Windows.MessageBoxResult.Yes) Then
                            Exit Sub
                        End If
                    End If
                End Using

            End If

            Dim oldCursor As Cursor = Me.Cursor
            Try
                ' ->モーダルを表示
                Me.Cursor = Cursors.Wait
                ' <-

                Dim cust As New Tortevex.Tsuhan.Data.Customer(_db)
                ' The deletion itself is done by the Customer class against the same _db.
                cust.Delete(_no)

            Catch ex As Exception
                ' After an error the handler still refreshes the list and closes the window.
                MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)

            Finally
                ' ->モーダル解除
                Me.Cursor = oldCursor
                ' <-
            End Try

            ' 削除後に再検索
            If _listWindow IsNot Nothing Then _listWindow.AutoSearch(sender)

            ' 削除後に画面を閉じる
            Me.Close()
        Else
            MessageBoxEx.Show(Me, "削除する顧客を表示して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
        End If
    End Sub

    ''' <summary>顧客区分変更</summary>
    Private Sub cboKbn_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboKbn.SelectionChanged

        Dim tilte As String = String.Empty
        ' Values 0, 1 and 2 set the three title texts; any other value leaves the title label
        ' blank.
        Select Case StringLib.EmptyToZeroI(DirectCast(cboKbn.SelectedValue, String))
            Case 0
                tilte = "注文者"
            Case 1
                tilte = "届け先"
            Case 2
                tilte = "見込み客"
        End Select
        lblOrderTitle.Content = tilte
    End Sub

    ''' <summary>送付先情報の作成</summary>
    Private Sub MakeDestData()
        ' These column names are the same strings that Display and UpdateDestination use as
        ' literal keys, so changing a constant means changing those literals too.
        _destData = New DataTable
        _destData.Columns.Add(DestDataColumn.SIMEI, GetType(String))
        _destData.Columns.Add(DestDataColumn.TEL, GetType(String))
        _destData.Columns.Add(DestDataColumn.YUBIN, GetType(String))
        _destData.Columns.Add(DestDataColumn.JUSYO, GetType(String))
        _destData.Columns.Add(DestDataColumn.NO, GetType(Integer))
        _destData.Columns.Add(DestDataColumn.LASTYMD, GetType(Date))
    End Sub

    ''' <summary>検索ボタン押下</summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSearch.Click

        ' The search window is modal, and a SelectNo of 0 means nothing was picked. Any unsaved
        ' edits on this screen are discarded when a new record is loaded.
        Dim search As New CustomerList(_db, _loginInfo)
        search.Mode = CustomerList.ModeKind.Search

        search.Owner = Me
        search.ShowDialog()

        If search.SelectNo <> 0 Then
            _no = search.SelectNo
            ' ClearScreen must run before Display so the destination table starts empty.
            ClearScreen()
            Display()
        End If
    End Sub

    ''' <summary>
    ''' Holds the column names of the in-memory destination table that MakeDestData builds and
    ''' btnAddDest fills.
    ''' </summary>
    Private Class DestDataColumn

        ''' <summary>顧客名</summary>
        Public Const SIMEI As String = "顧客名"

        ''' <summary>TEL番号</summary>
        Public Const TEL As String = "TEL番号"

        ''' <summary>郵便番号</summary>
        Public Const YUBIN As String = "郵便番号"

        ''' <summary>住所</summary>
        Public Const JUSYO As String = "住所"

        ''' <summary>顧客NO</summary>
        Public Const NO As String = "顧客NO"

        ''' <summary>最終取引日</summary>
        Public Const LASTYMD As String = "最終取引日"

    End Class


    ''' <summary>送付先追加ボタン押下</summary>
    Private Sub btnAddDest_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnAddDest.Click
        ' Uses the same modal search as btnSearch, but the picked customer is added as a
        ' destination row instead of being loaded.
        Dim search As New CustomerList(_db, _loginInfo)
        search.Mode = CustomerList.ModeKind.Search

        search.Owner = Me
        search.ShowDialog()

        If search.SelectNo <> 0 Then
            Dim selectNo As Integer = search.SelectNo

            ' 自分自身は登録できない
            If _no = selectNo Then
                MessageBoxEx.Show(Me, "同じ顧客は追加できません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Exit Sub
            End If

            ' 一覧に存在したら登録しない
            For Each row As DataRow In _destData.Rows
                If (StringLib.EmptyToZeroI(row("顧客NO").ToString()) = selectNo) Then
                    MessageBoxEx.Show(Me, "既に追加されています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                    Exit Sub
                End If
            Next

            ' ->顧客情報の取得
            Dim find As XElement = <SQL>
				SELECT
					[顧客名]
					,[TEL番号]
					,[郵便番号]
					,[住所]
				FROM [CUSTOMER]
				WHERE [顧客NO] = <%= selectNo %>
			 </SQL>

            Dim sql As String = find.Value.Trim().Replace(vbTab, " ")
            Using recordset As DataTable = _db.Read(sql)
                ' When the picked number no longer exists, nothing is added and no message is
                ' shown.
                If 0 < recordset.Rows.Count Then
                    Dim rowCust As DataRow = recordset.Rows(0)

                    ' The last-trade date is left DBNull, so UpdateDestination stores null for a
                    ' newly added destination.
                    Dim rowDest As DataRow = _destData.NewRow()

                    rowDest(DestDataColumn.SIMEI) = StringLib.NullToEmpty(rowCust("顧客名").ToString())
                    rowDest(DestDataColumn.TEL) = StringLib.NullToEmpty(rowCust("TEL番号").ToString())
                    rowDest(DestDataColumn.YUBIN) = StringLib.NullToEmpty(rowCust("郵便番号").ToString())
                    rowDest(DestDataColumn.JUSYO) = StringLib.NullToEmpty(rowCust("住所").ToString()).Replace(vbCr, String.Empty).Replace(vbLf, String.Empty)
                    rowDest(DestDataColumn.NO) = selectNo

                    _destData.Rows.Add(rowDest)
                End If
            End Using
            ' <-
        End If
    End Sub

    ''' <summary>送付先削除ボタン押下</summary>
    Private Sub btnDelDest_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDelDest.Click

        ' Nothing happens when no grid row is selected.
        If grdDestination.SelectedItem Is Nothing Then
            Exit Sub
        End If

        ' SelectedIndex is zero-based, so the prompt shows a one-based row number, e.g. index 0
        ' shows as row 1.
        If MessageBoxEx.Show(Me, (grdDestination.SelectedIndex + 1).ToString() & "行目を削除しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> Windows.MessageBoxResult.Yes Then
            Exit Sub
        End If

        ' The row is only removed from _destData. The database changes on the next Update, when
        ' UpdateDestination rewrites the whole set.
        _destData.Rows.Remove(DirectCast(grdDestination.SelectedItem, DataRowView).Row)
    End Sub

    ''' <summary>担当者入力変更</summary>
    Private Sub txtTanto_PreviewLostKeyboardFocus(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtTanto.PreviewLostKeyboardFocus
        ' ->担当者名の表示
        DisplayTantoInfo(txtTanto, lblTanto)
        ' <-
    End Sub

    ''' <summary>
    ''' The label is cleared first, so an empty or unknown code never leaves an old name on screen.
    ''' An empty code returns without a query.
    ''' </summary>
    Private Sub DisplayTantoInfo(ByRef idCtrl As TextBox, ByRef nameCtrl As Label)
        Dim find As XElement = Nothing
        Dim sql As String = String.Empty

        nameCtrl.Content = String.Empty

        If (String.IsNullOrEmpty(idCtrl.Text)) Then
            Exit Sub
        End If

        ' カーソルを砂時計にする
        Dim oldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Try
            ' ->担当者の検索
            find = <SQL>
					SELECT
						[担当者名]
					FROM [TANTO]
					WHERE [担当者コード] = '<%= _db.Escape(idCtrl.Text) %>'
				</SQL>

            ' The code is compared as an escaped string literal against 担当者コード.
            sql = find.Value.Trim().Replace(vbTab, " ")

            Using row As DataTable = _db.Read(sql)
                If row.Rows.Count > 0 Then
                    Dim rowTanto As DataRow = row.Rows(0)

                    nameCtrl.Content = StringLib.NullToEmpty(rowTanto("担当者名").ToString())
                Else
                    ' A wrong code only shows a warning: focus still moves on, and the code stays
                    ' in txtTanto for UpdateCustomer.
                    MessageBoxEx.Show(Me, "担当者が誤っています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                End If
            End Using
            ' <-
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' モーダル解除
            Me.Cursor = oldCursor
        End Try
    End Sub

    ''' <summary>
    ''' ウィンドウサイズ設定
    ''' </summary>
    Private Sub CustomerDetail_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        ' SourceInitialized fires once, after the window handle exists and before the window is
        ' first shown.
        CommonClass.WindowScale(Me)
    End Sub

End Class
