' Edits one row of the SENDTMPL table: the settings of a mail template whose key is TemplateId,
' shown in a WPF window that works on the Database passed to the constructor. On load it resets
' every control, lists the Tsuhan tables and the usable sending accounts, and then DisplayData
' copies the stored row into the controls. The chosen data source (Access file, Excel sheet, CSV
' file, Tsuhan database or SQL Server table) drives a chain of handlers. Picking a path or table
' reloads the table or sheet list, and GetColumnNames then fills the shared _columnNames list that
' feeds the recipient, condition and update-field combos and the body insert menu.
' SetDataTypeCombo and CheckView ask the source for column types, views and primary keys, so they
' can preset data types and decide whether the update section is usable. On register, CheckEntry
' validates the tabs in screen order and UpdateData writes every field as parameters inside a
' transaction on _db, inserting or updating the row.
Imports System.Text
Imports Microsoft.VisualBasic.FileIO.TextFieldParser
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports AdvanceSoftware.ExcelCreator.Xlsx
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common

Partial Public Class SetteiSendTmplDetail
    Inherits System.Windows.Window

    ''' <summary>
    ''' コンピュータ名とデータベース名のセパレータ
    ''' </summary>
    ''' <remarks></remarks>
    Const COMP_DB_NAME_SEPARATOR As String = "\"

    ''' <summary>
    ''' データベース操作クラス
    ''' </summary>
    ''' <remarks></remarks>
    Private _db As Database = Nothing

    ''' <summary>
    ''' カラム名のリスト取得
    ''' </summary>
    ''' <remarks></remarks>
    Dim _columnNames As New List(Of String)

    ''' <summary>
    ''' エクセル操作クラス
    ''' </summary>
    ''' <remarks></remarks>
    Dim xlsx As New XlsxCreator

    ''' <summary>
    ''' 入力ソース
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum InputKind
        ''' <summary>
        ''' Access
        ''' </summary>
        ''' <remarks></remarks>
        Access = 0
        ''' <summary>
        ''' Excel
        ''' </summary>
        ''' <remarks></remarks>
        Excel
        ''' <summary>
        ''' CSV
        ''' </summary>
        ''' <remarks></remarks>
        CSV
        ''' <summary>
        ''' ツハン
        ''' </summary>
        ''' <remarks></remarks>
        Tsuhan
        ''' <summary>
        ''' SQLServer
        ''' </summary>
        ''' <remarks></remarks>
        SQLServer
    End Enum

    ''' <summary>
    ''' 添付ファイル数の上限
    ''' </summary>
    ''' <remarks></remarks>
    Const MAX_ATTACH_FILE As Int64 = 10

    ''' <summary>
    ''' 初期化中フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Dim isInitializing As Boolean = False

    ''' <summary>
    ''' 本文用メニュー
    ''' </summary>
    ''' <remarks></remarks>
    Dim mnuBody As New ContextMenu

    ''' <summary>
    ''' テンプレートID
    ''' </summary>
    ''' <remarks></remarks>
    Dim _templateId As String = String.Empty

    ''' <summary>
    ''' テンプレートID
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    WriteOnly Property TemplateId() As String
        Set(ByVal value As String)
            ' Apart from the title, storing the ID is all the setter does. The ID has to be set
            ' before the window loads, because DisplayData and UpdateData read _templateId to find
            ' and key the SENDTMPL row. Example: an ID of T01 gives a title ending in (T01).
            _templateId = value
            Me.Title = "差込テンプレート設定(" & _templateId & ")"
        End Set
    End Property

    ''' <summary>
    ''' コンストラクター
    ''' </summary>
    ''' <param name="db"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef db As Database)
        InitializeComponent()
        ' The reference is kept for the window's lifetime. It supplies the Tsuhan connection
        ' settings, the account queries and the transaction used when saving.
        _db = db

    End Sub

    ''' <summary>
    ''' 終了ボタンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' 初期表示イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SetteiSendTmplDetail_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded

        ' Resetting comes first so the radio buttons, type lists and checkboxes are in a known
        ' state before anything is loaded into them.
        Call InitialScreen()

        '初期化時は一旦つはんデータベースの表示のみコンボに反映するようにする
        Call SetTableName(InputKind.Tsuhan)

        ' Accounts must be listed before DisplayData runs, because it selects the stored
        ' ACCOUNT_ID only when that ID is already among the combo's items.
        Call SetAccountCombo()

        ' Runs last so the table and account lists it selects from are already filled. When no row
        ' exists for the template ID, the reset values stay and the form is empty for a new
        ' template.
        Call DisplayData()
    End Sub

    ''' <summary>
    ''' 画面初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialScreen()

        ' Checking optInputMDB below raises optOutputChecked when the button's state changes,
        ' which fills the data type lists and clears the other sources' inputs. While the flag is
        ' on, the Excel header checkbox handlers do not read columns. The Finally block clears the
        ' flag even if a reset step throws.
        Try
            '初期化中フラグON
            isInitializing = True

            '入力元
            optInputMDB.IsChecked = True
            txtMDBPath.Clear()
            ' Each path box's Tag holds the last path whose table, sheet or column list was
            ' processed. The lost-focus handlers compare Text with Tag to decide whether to
            ' reload, so an empty Tag here means any typed path counts as new.
            txtMDBPath.Tag = txtMDBPath.Text
            cboMDBTable.SelectedIndex = -1

            txtExcelPath.Clear()
            txtExcelPath.Tag = txtExcelPath.Text
            cboExcelTable.SelectedIndex = -1
            ' Its handlers ignore this change because isInitializing is True, so no column read is
            ' attempted against an empty Excel path.
            chkExcelExistHeader.IsChecked = True
            ' If this changes the checkbox, chkExcelAuto_Checked disables the start and end boxes.
            ' No row range is computed yet, because Excel is not the selected source.
            chkExcelAuto.IsChecked = True
            txtExcelStart.Clear()
            txtExcelEnd.Clear()

            txtCsvPath.Clear()
            txtCsvPath.Tag = txtCsvPath.Text
            chkCsvExistHeader.IsChecked = True

            ' Only the items are cleared. The Loaded handler binds the Tsuhan table list again
            ' right after this method, through SetTableName.
            cboTsuhanTable.Items.Clear()

            txtSQLServerName.Clear()
            txtSQLDbName.Clear()
            txtSQLUserName.Clear()
            txtSQLPasswd.Clear()
            cboSQLTable.SelectedIndex = -1

            '差込元
            cboTo_item.SelectedIndex = -1
            chkTo_distinct.IsChecked = False

            '条件１
            cboExtrItem.SelectedIndex = -1
            cboExtrType.SelectedIndex = -1
            txtExtrData.Clear()
            cboExtrOpe.SelectedIndex = -1
            '条件２
            cboExtrItem2.SelectedIndex = -1
            cboExtrType2.SelectedIndex = -1
            txtExtrData2.Clear()
            cboExtrOpe2.SelectedIndex = -1
            '条件３
            cboExtrItem3.SelectedIndex = -1
            cboExtrType3.SelectedIndex = -1
            txtExtrData3.Clear()
            cboExtrOpe3.SelectedIndex = -1

            '更新
            cboSentFld.SelectedIndex = -1
            cboSentType.SelectedIndex = -1
            txtSentValue.Clear()

            '本文
            txtSubject.Clear()
            chkHtml_mail.IsChecked = False
            txtBody.Clear()
            txtAttachFile.Clear()

            'その他
            cboAccount.SelectedIndex = -1
            ' DisplaySender recomputes the label once an account is selected.
            lblSender.Content = String.Empty
            txtCc.Clear()
            txtBcc.Clear()
            txtReply.Clear()
            chkNotSent.IsChecked = False

            '本文メニュー設定
            txtBody.ContextMenu = mnuBody
        Catch
            ' Errors pass to the caller unchanged; the block exists so the flag is reset in
            ' Finally.
            Throw
        Finally
            '初期化中フラグOFF
            isInitializing = False
        End Try

    End Sub

    ''' <summary>
    ''' 入力先ラジオボタンチェックイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub optOutputChecked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles optInputMDB.Checked, optInputExcel.Checked, optInputCSV.Checked, optInputTsuhan.Checked, optInputSQLServer.Checked

        ' One handler serves all five source radio buttons, and the sender is matched by its Name.
        ' Only Checked is handled, so unchecking the previous button does nothing here.
        Dim opt As RadioButton = DirectCast(sender, RadioButton)
        ' The column list belongs to the previous source. The combos bound to it are refreshed
        ' only when GetColumnNames runs again.
        _columnNames.Clear()

        ' Holds the data type choices for the condition and update type combos. Each entry carries
        ' a code (1 text, 2 numeric, 3 date, 4 Yes/No) that CheckEntry validates against,
        ' SetDataTypeCombo presets and UpdateData stores.
        Dim list As New List(Of ComboData)

        ' Access gets all four type codes. Excel and CSV get codes 1 and 2, and Tsuhan and SQL
        ' Server get codes 1 to 3. Only the CSV branch switches the update section off.
        If String.Compare(opt.Name, optInputMDB.Name) = 0 Then
            '入力元
            grdInputMDB.Visibility = Windows.Visibility.Visible
            grdInputExcel.Visibility = Windows.Visibility.Collapsed
            grdInputCSV.Visibility = Windows.Visibility.Collapsed
            grdInputTsuhan.Visibility = Windows.Visibility.Collapsed
            grdInputSQLServer.Visibility = Windows.Visibility.Collapsed
            ' The browse button is shown only for the file-based sources (Access, Excel, CSV).
            ' GetInputFileName chooses its filter from the same radio buttons.
            btnRef.Visibility = Windows.Visibility.Visible

            '更新
            list.Add(New ComboData("1", "文字型"))
            list.Add(New ComboData("2", "数値型"))
            list.Add(New ComboData("3", "日付型"))
            list.Add(New ComboData("4", "Yes/No型"))
            '更新フィールド
            SetEnableSentFld(True)
        ElseIf String.Compare(opt.Name, optInputExcel.Name) = 0 Then
            '入力元
            grdInputMDB.Visibility = Windows.Visibility.Collapsed
            grdInputExcel.Visibility = Windows.Visibility.Visible
            grdInputCSV.Visibility = Windows.Visibility.Collapsed
            grdInputTsuhan.Visibility = Windows.Visibility.Collapsed
            grdInputSQLServer.Visibility = Windows.Visibility.Collapsed
            btnRef.Visibility = Windows.Visibility.Visible

            '更新
            list.Add(New ComboData("1", "文字型"))
            list.Add(New ComboData("2", "数値型"))
            '更新フィールド
            SetEnableSentFld(True)
        ElseIf String.Compare(opt.Name, optInputCSV.Name) = 0 Then
            '入力元
            grdInputMDB.Visibility = Windows.Visibility.Collapsed
            grdInputExcel.Visibility = Windows.Visibility.Collapsed
            grdInputCSV.Visibility = Windows.Visibility.Visible
            grdInputTsuhan.Visibility = Windows.Visibility.Collapsed
            grdInputSQLServer.Visibility = Windows.Visibility.Collapsed
            ' For CSV the update section is disabled below, which also clears any update field,
            ' type and value already entered.
            btnRef.Visibility = Windows.Visibility.Visible
            '更新
            list.Add(New ComboData("1", "文字型"))
            list.Add(New ComboData("2", "数値型"))
            '更新フィールド
            SetEnableSentFld(False)
        ElseIf String.Compare(opt.Name, optInputTsuhan.Name) = 0 Then
            '入力元
            grdInputMDB.Visibility = Windows.Visibility.Collapsed
            grdInputExcel.Visibility = Windows.Visibility.Collapsed
            grdInputCSV.Visibility = Windows.Visibility.Collapsed
            grdInputTsuhan.Visibility = Windows.Visibility.Visible
            grdInputSQLServer.Visibility = Windows.Visibility.Collapsed
            ' Tsuhan needs no file or server input, so the browse button is hidden. Its table list
            ' was loaded when the window opened.
            btnRef.Visibility = Windows.Visibility.Hidden

            '更新
            list.Add(New ComboData("1", "文字型"))
            list.Add(New ComboData("2", "数値型"))
            list.Add(New ComboData("3", "日付型"))
            '更新フィールド
            SetEnableSentFld(True)
        ElseIf String.Compare(opt.Name, optInputSQLServer.Name) = 0 Then
            '入力元
            grdInputMDB.Visibility = Windows.Visibility.Collapsed
            grdInputExcel.Visibility = Windows.Visibility.Collapsed
            grdInputCSV.Visibility = Windows.Visibility.Collapsed
            grdInputTsuhan.Visibility = Windows.Visibility.Collapsed
            grdInputSQLServer.Visibility = Windows.Visibility.Visible
            btnRef.Visibility = Windows.Visibility.Hidden

            '更新
            list.Add(New ComboData("1", "文字型"))
            list.Add(New ComboData("2", "数値型"))
            list.Add(New ComboData("3", "日付型"))
            '更新フィールド
            SetEnableSentFld(True)
        End If

        '条件
        cboExtrType.SelectedIndex = -1
        ' Selections are reset so that no type picked for the previous source carries over into
        ' the new list.
        cboExtrType2.SelectedIndex = -1
        cboExtrType3.SelectedIndex = -1
        cboSentType.SelectedIndex = -1

        ' The same list instance is bound to all four type combos, and a new list is built on
        ' every source change.
        cboExtrType.ItemsSource = list
        cboExtrType2.ItemsSource = list
        cboExtrType3.ItemsSource = list
        cboSentType.ItemsSource = list

        '入力要素をクリア
        Call ClearInputElement()

    End Sub

    ''' <summary>
    ''' 参照ボタン非表示でない入力要素をクリアする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearInputElement()
        ' Clears the path, server and table inputs of every source except the selected one.
        ' UpdateData reads some of these boxes (the SQL user and password) whatever the source, so
        ' they are empty when saved for another source. The Tsuhan combo only loses its selection,
        ' because its table list is kept.
        If SelectedInput() <> InputKind.Access Then
            txtMDBPath.Clear()
            cboMDBTable.SelectedIndex = -1
        End If

        If SelectedInput() <> InputKind.Excel Then
            txtExcelPath.Clear()
            cboExcelTable.SelectedIndex = -1
        End If

        If SelectedInput() <> InputKind.CSV Then
            txtCsvPath.Clear()
        End If

        If SelectedInput() <> InputKind.Tsuhan Then
            cboTsuhanTable.SelectedIndex = -1
        End If

        If SelectedInput() <> InputKind.SQLServer Then
            txtSQLServerName.Clear()
            txtSQLDbName.Clear()
            txtSQLUserName.Clear()
            txtSQLPasswd.Clear()
            cboSQLTable.SelectedIndex = -1
        End If

    End Sub

    ''' <summary>
    ''' ファイル参照ボタンクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnRef_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnRef.Click

        ' Opens a file dialog for the current file-based source and writes the chosen path into
        ' that source's box. For Access and Excel it also reloads the table or sheet list.
        Dim fileName As String = String.Empty

        ' Cancelling the dialog leaves every box unchanged.
        If Not GetInputFileName(fileName) Then Exit Sub

        If optInputMDB.IsChecked = True Then
            '入力元　データベース　ファイル参照

            txtMDBPath.Text = fileName

            '入力元　データベース　テーブル設定
            SetTableName(SelectedInput)

            ' Focus returns to the path box. Its Tag still holds the previous path, so when focus
            ' leaves the box later, the lost-focus handler treats the text as changed and reloads
            ' the tables.
            Keyboard.Focus(txtMDBPath)

        ElseIf optInputExcel.IsChecked = True Then
            '入力元　エクセル　ファイル参照

            txtExcelPath.Text = fileName

            '入力元　エクセル　シート設定
            SetSheetName()

            Keyboard.Focus(txtExcelPath)

        ElseIf optInputCSV.IsChecked = True Then
            '入力元　CSV　ファイル参照

            txtCsvPath.Text = fileName

            ' Nothing is read here for CSV. Because the Tag still holds the old path,
            ' txtCsvPath_PreviewLostKeyboardFocus reads the columns when focus leaves the box.
            Keyboard.Focus(txtCsvPath)

        End If

    End Sub

    ''' <summary>
    ''' 入力ファイル選択ダイアログを表示する
    ''' </summary>
    ''' <param name="fileName">選択されたファイル名</param>
    ''' <returns>ファイル選択ボタン押下時true、ファイル選択キャンセルボタン押下時false</returns>
    ''' <remarks></remarks>
    Private Function GetInputFileName(ByRef fileName As String) As Boolean
        ' Returns True and sets fileName only when the user confirms. On cancel, fileName keeps
        ' its incoming value.
        Dim dlg As New Microsoft.Win32.OpenFileDialog()

        With dlg
            '拡張子自動付加
            .AddExtension = True
            '指定されたファイル名が存在するか
            .CheckPathExists = True
            ' Access requires an existing .accdb file, while Excel and CSV also accept names of
            ' files that do not exist. When none of the three is checked, no filter is set.
            If optInputMDB.IsChecked = True Then
                '存在するファイルのみ指定可能か
                .CheckFileExists = True
                .Filter = "MS Accessデータベース(*.accdb)|*.accdb"   'アクセスのみとする
            ElseIf optInputExcel.IsChecked = True Then
                '存在しないファイルを指定可能にする
                .CheckFileExists = False
                .Filter = "MS Excelファイル(*.xlsx)|*.xlsx"   'エクセルのみとする
            ElseIf optInputCSV.IsChecked = True Then
                '存在しないファイルを指定可能にする
                .CheckFileExists = False
                .Filter = "CSVファイル(*.csv)|*.csv|テキストファイル(*.txt)|*.txt|全て(*.*)|*.*"
            End If
            '初期表示される列の設定
            .FilterIndex = 0

            '初期表示されるディレクトリの設定
            .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            '複数のファイルを選択可能か否か
            .Multiselect = False
            '読み取り専用チェックボックスは初期オフ状態にする
            .ReadOnlyChecked = False
            'ダイアログが閉じると元のディレクトリを復元するか
            .RestoreDirectory = True
            '読み取り専用チェックボックスは表示しない
            .ShowReadOnly = False
            'ダイアログのタイトル
            .Title = Me.Title

            ' ShowDialog returns a nullable Boolean, so comparing with True treats both False and
            ' Nothing as cancel.
            If .ShowDialog(Me) = True Then
                fileName = .FileName
                Return True
            Else
                Return False
            End If
        End With

    End Function

    ''' <summary>
    ''' テーブル名取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetTableName(ByVal input As InputKind)
        ' Fills a table combo for the given source. Only Access and Tsuhan are handled here: SQL
        ' Server uses SetSQLTable, Excel uses SetSheetName, and other kinds only clear
        ' _columnNames.
        Dim buf As New StringBuilder
        Dim colList As New List(Of String)
        _columnNames.Clear()

        Select Case input
            Case InputKind.Access
                'Nothingを設定しないとItemsSourceがクリアされない
                cboMDBTable.ItemsSource = Nothing

                ' The wait cursor is saved and then restored in Finally, so it comes back even
                ' when connecting fails.
                Dim curs As Windows.Input.Cursor = Me.Cursor
                Me.Cursor = Cursors.Wait
                Try
                    ' A new connection to the Access file named in txtMDBPath is opened just for
                    ' this lookup and closed in the inner Finally.
                    Dim db As New Database(Database.DataTypeKind.Access)
                    db.ConnectionString = db.MakeConnectionString(txtMDBPath.Text)
                    db.Connect()
                    Try
                        db.GetTableAndQuerys(colList)
                        cboMDBTable.ItemsSource = colList
                    Catch
                        Throw
                    Finally
                        ' Disconnect runs whether or not the lookup succeeded. The error then
                        ' reaches the outer Catch and is shown, and the combo stays empty because
                        ' its ItemsSource was set to Nothing beforehand.
                        db.Disconnect()
                    End Try
                Catch ex As Exception
                    MessageBoxEx.Show(Me, ex.Message, Me.Title, , MessageBoxImage.Error)
                Finally
                    Me.Cursor = curs
                End Try
            Case InputKind.Tsuhan
                cboTsuhanTable.ItemsSource = Nothing

                Dim curs As Windows.Input.Cursor = Me.Cursor
                Me.Cursor = Cursors.Wait
                Try
                    ' A separate Database object is built from _db's type and connection string.
                    ' _db's own Connect and Disconnect are not called here.
                    Dim db As New Database(_db.DBType)
                    db.ConnectionString = _db.ConnectionString
                    db.Connect()
                    Try
                        db.GetTableAndQuerys(colList)
                        cboTsuhanTable.ItemsSource = colList
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try

                Catch ex As Exception
                    MessageBoxEx.Show(Me, ex.Message, Me.Title, , MessageBoxImage.Error)
                Finally
                    Me.Cursor = curs
                End Try
        End Select

    End Sub

    ''' <summary>
    ''' シート名取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetSheetName()
        Try
            ' Unlike SetTableName, this does not clear the previous sheet list first, so the old
            ' sheets stay in the combo when reading fails.
            Dim sheets As List(Of String) = CommonClass.GetSheetName(xlsx, txtExcelPath.Text)

            cboExcelTable.ItemsSource = sheets

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, , MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' 選択された入力元種別を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SelectedInput() As InputKind

        ' The buttons are tested in a fixed order and the first checked one wins. With none
        ' checked the result falls back to Access; CheckEntry handles that case separately by
        ' testing the buttons itself.
        If optInputMDB.IsChecked = True Then
            Return InputKind.Access
        End If

        If optInputExcel.IsChecked = True Then
            Return InputKind.Excel
        End If

        If optInputCSV.IsChecked = True Then
            Return InputKind.CSV
        End If

        If optInputTsuhan.IsChecked = True Then
            Return InputKind.Tsuhan
        End If

        If optInputSQLServer.IsChecked = True Then
            Return InputKind.SQLServer
        End If

        '上記以外の想定外の場合
        Return InputKind.Access

    End Function

    ''' <summary>
    ''' SQLServer選択時の参照ボタンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSQLGetTable_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSQLGetTable.Click
        ' Server, database and user are required before connecting. The password box is not
        ' checked, so an empty password is passed as is.
        If String.IsNullOrEmpty(txtSQLServerName.Text) Then
            MessageBoxEx.Show(Me, "コンピュータ名を入力して下さい。", Me.Title, , MessageBoxImage.Information)
            Keyboard.Focus(txtSQLServerName)
            Return
        End If

        If String.IsNullOrEmpty(txtSQLDbName.Text) Then
            MessageBoxEx.Show(Me, "データベース名を入力して下さい。", Me.Title, , MessageBoxImage.Information)
            Keyboard.Focus(txtSQLDbName)
            Return
        End If

        If String.IsNullOrEmpty(txtSQLUserName.Text) Then
            MessageBoxEx.Show(Me, "ユーザー名を入力して下さい。", Me.Title, , MessageBoxImage.Information)
            Keyboard.Focus(txtSQLUserName)
            Return
        End If

        SetSQLTable()
    End Sub

    ''' <summary>
    ''' SQLテーブル取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetSQLTable()
        ' The wait cursor is restored in Finally, which also runs after the early Return in Catch.
        Dim curs As Windows.Input.Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        'nothingを設定しないとItemsSourceがクリアされない
        Me.cboSQLTable.ItemsSource = Nothing
        Try
            ' The connection string is built from the four SQL Server inputs, and the password
            ' comes from the PasswordBox's Password property. The table list was emptied just
            ' before, so a failed connection leaves no tables from an earlier server.
            Dim db As New Database(Database.DataTypeKind.SqlServer)
            db.ConnectionString = db.MakeConnectionString(txtSQLServerName.Text, txtSQLDbName.Text, txtSQLUserName.Text, txtSQLPasswd.Password)
            db.Connect()
            Try
                Dim tbl As New List(Of String)
                db.GetTableAndQuerys(tbl)
                cboSQLTable.ItemsSource = tbl
            Catch
                Throw
            Finally
                ' Disconnect runs in every case once Connect has succeeded.
                db.Disconnect()
            End Try

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, , MessageBoxImage.Error)
            Return
        Finally
            Me.Cursor = curs
        End Try

    End Sub

    ''' <summary>
    ''' MDBテーブル選択changedイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboMDBTable_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboMDBTable.SelectionChanged
        ' Clearing the list or the selection raises this event with index -1, which is ignored. A
        ' real selection reloads the columns, and CheckView then decides whether the update
        ' section can be used.
        If cboMDBTable.SelectedIndex = -1 Then Exit Sub
        GetColumnNames()
        'ビュー制御
        CheckView()

    End Sub

    ''' <summary>
    ''' つはんテーブル選択changedイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboTsuhanTable_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboTsuhanTable.SelectionChanged
        ' Same flow as the Access table combo, against the Tsuhan database.
        If cboTsuhanTable.SelectedIndex = -1 Then Exit Sub
        GetColumnNames()
        'ビュー制御
        CheckView()
    End Sub

    ''' <summary>
    ''' SQLServerTable選択changedイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboSQLTable_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboSQLTable.SelectionChanged
        ' Same flow as the Access table combo, against the server and database typed in the SQL
        ' Server boxes.
        If cboSQLTable.SelectedIndex = -1 Then Exit Sub
        GetColumnNames()
        'ビュー制御
        CheckView()
    End Sub

    ''' <summary>
    ''' カラム名取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetColumnNames()
        ' Rebuilds _columnNames for the selected source, then rebinds every column combo and the
        ' body menu. It runs after a table, sheet, CSV path or Excel header setting changes, and
        ' from DisplayData before stored column values are selected.
        Dim curs As Windows.Input.Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        _columnNames.Clear()

        ' Excel and CSV are read from the file on every call, and each database source opens a new
        ' connection. Errors are shown in the Catch below. The rebinding after the Try still runs,
        ' so the combos then hold the blank entry plus whatever was read before the failure.
        Try
            Select Case SelectedInput()
                Case InputKind.Access
                    Dim db As New Database(Database.DataTypeKind.Access)
                    db.ConnectionString = db.MakeConnectionString(txtMDBPath.Text)
                    db.Connect()

                    Try
                        Dim tableName As String
                        ' SelectedValue is tried first, and SelectedItem is used when it comes
                        ' back empty. The Tsuhan and SQL Server branches follow the same pattern.
                        tableName = cboMDBTable.SelectedValue
                        If String.IsNullOrEmpty(tableName) Then tableName = cboMDBTable.SelectedItem
                        db.GetColumns(tableName, _columnNames)

                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try
                Case InputKind.Excel
                    ' GetExcelHeaderFields reads the header fields of the chosen sheet. Their
                    ' count sets how many columns the sheet has, whether or not the texts are used
                    ' as names.
                    Dim xlsxList As List(Of String) = CommonClass.GetExcelHeaderFields(xlsx, txtExcelPath.Text, cboExcelTable.SelectedValue)

                    ' With a header row, the texts become the names and the list object itself is
                    ' replaced. Without one, the names come from
                    ' CommonClass.ChangeExcelColNumeric2String for positions 1 to N, so a sheet
                    ' with three fields gets three generated names.
                    If chkExcelExistHeader.IsChecked = True Then
                        _columnNames = xlsxList
                    Else
                        For intI As Integer = 1 To xlsxList.Count
                            _columnNames.Add(CommonClass.ChangeExcelColNumeric2String(intI))
                        Next
                    End If

                Case InputKind.CSV
                    ' Only the first record of the file is read, and its fields become the column
                    ' names whatever chkCsvExistHeader says. That checkbox is only stored by
                    ' UpdateData.
                    Dim fields() As String = Nothing
                    'テキストファイル操作クラスに渡す
                    Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(txtCsvPath.Text, System.Text.Encoding.GetEncoding(932))
                        With MyReader
                            '区切り文字はカンマ
                            .TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                            .Delimiters = New String() {","}
                            'フィールドが"で囲まれているか
                            .HasFieldsEnclosedInQuotes = True
                            .TrimWhiteSpace = False

                            '1行がフィールドに分割される
                            fields = .ReadFields()
                            '終了
                            .Close()
                        End With

                    End Using
                    ' For a file with no records, ReadFields gives Nothing and iterating it
                    ' throws. That ends in the Catch below, which shows the message.
                    For Each fld As String In fields
                        _columnNames.Add(fld)
                    Next
                Case InputKind.Tsuhan
                    ' Columns are read through a fresh Database object that reuses _db's type and
                    ' connection string.
                    Dim db As New Database(_db.DBType)
                    db.ConnectionString = _db.ConnectionString
                    db.Connect()

                    Try

                        Dim tableName As String
                        tableName = cboTsuhanTable.SelectedValue
                        If String.IsNullOrEmpty(tableName) Then tableName = cboTsuhanTable.SelectedItem
                        db.GetColumns(tableName, _columnNames)

                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try

                Case InputKind.SQLServer
                    Dim db As New Database(Database.DataTypeKind.SqlServer)
                    db.ConnectionString = db.MakeConnectionString(txtSQLServerName.Text, txtSQLDbName.Text, txtSQLUserName.Text, txtSQLPasswd.Password)
                    db.Connect()
                    Try

                        Dim tableName As String
                        tableName = cboSQLTable.SelectedValue
                        If String.IsNullOrEmpty(tableName) Then tableName = cboSQLTable.SelectedItem
                        db.GetColumns(tableName, _columnNames)

                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try

            End Select
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, , MessageBoxImage.Error)
        Finally
            Me.Cursor = curs
        End Try

        '空の行挿入
        _columnNames.Insert(0, String.Empty)

        ' A blank first entry is inserted so each column combo can be set back to no column; the
        ' handlers and CheckEntry treat it as unset. Example: columns NAME and MAIL give the list
        ' blank, NAME, MAIL, where index 1 is NAME. Setting ItemsSource to Nothing first makes
        ' each combo re-read a list that may be the same instance as before.
        cboTo_item.ItemsSource = Nothing
        cboTo_item.ItemsSource = _columnNames

        cboExtrItem.ItemsSource = Nothing
        cboExtrItem.ItemsSource = _columnNames

        cboExtrItem2.ItemsSource = Nothing
        cboExtrItem2.ItemsSource = _columnNames

        cboExtrItem3.ItemsSource = Nothing
        cboExtrItem3.ItemsSource = _columnNames

        cboSentFld.ItemsSource = Nothing
        cboSentFld.ItemsSource = _columnNames

        '本文にいれられるメニュー設定
        SetBodyContextMenu()

    End Sub

    ''' <summary>
    ''' Xmlから画面にデータを表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisplayData()
        ' Copies the SENDTMPL row for _templateId into the controls. When no row exists, nothing
        ' is changed, which leaves the reset form for a new template.
        Dim curs As Windows.Input.Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Try
            ' The template ID is embedded as a quoted literal after _db.Escape. The XML literal's
            ' text is trimmed and its tabs turned into spaces.
            Dim sql As String = <SQL>
				SELECT
					*
				FROM [SENDTMPL]
				WHERE [TEMPLATE_ID] = '<%= _db.Escape(_templateId) %>'
			 </SQL>.Value.Trim.Replace(vbTab, " ")

            Using dt As DataTable = _db.Read(sql)
                ' Only the first row is used.
                If 0 < dt.Rows.Count Then
                    Dim dr As DataRow
                    dr = dt.Rows(0)

                    '入力元
                    Select Case StringLib.EmptyToZeroI(dr("DB_OR_CSV").ToString)
                        ' The stored DB_OR_CSV code picks the source: 1 Access, 2 CSV, 3 Excel, 4
                        ' Tsuhan, 5 SQL Server. Each case checks its radio button first. That
                        ' raises optOutputChecked, which clears the other sources' inputs but
                        ' cannot touch the values filled in afterwards.
                        Case 1
                            '入力元　データベース
                            optInputMDB.IsChecked = True
                            txtMDBPath.Text = StringLib.NullToEmpty(dr("SEND_DATA").ToString)
                            ' The table list must be loaded before the stored table can be
                            ' selected. A stored name that is not in the list leaves the combo
                            ' unselected.
                            SetTableName(InputKind.Access)
                            ' Selecting the table raises cboMDBTable_SelectionChanged, which reads
                            ' the columns and runs CheckView.
                            cboMDBTable.SelectedValue = StringLib.NullToEmpty(dr("SEND_TABLE").ToString)
                            'ビュー制御
                            CheckView()
                        Case 2
                            '入力元　CSV
                            optInputCSV.IsChecked = True
                            txtCsvPath.Text = StringLib.NullToEmpty(dr("SEND_DATA").ToString)
                            ' CSV_TOUT holds the header flag for both CSV and Excel: non-zero
                            ' means the first row is a header.
                            If StringLib.EmptyToZeroI(dr("CSV_TOUT").ToString) <> 0 Then
                                chkCsvExistHeader.IsChecked = True
                            Else
                                chkCsvExistHeader.IsChecked = False
                            End If
                        Case 3
                            '入力元　エクセル
                            optInputExcel.IsChecked = True
                            txtExcelPath.Text = StringLib.NullToEmpty(dr("SEND_DATA").ToString())
                            ' The sheet list is loaded so the stored sheet can be selected.
                            ' Selecting it raises cboExcelTable_SelectionChanged, which reads the
                            ' columns.
                            SetSheetName()
                            cboExcelTable.SelectedValue = StringLib.NullToEmpty(dr("SEND_TABLE").ToString)
                            If StringLib.EmptyToZeroI(dr("CSV_TOUT").ToString) <> 0 Then
                                chkExcelExistHeader.IsChecked = True
                            Else
                                chkExcelExistHeader.IsChecked = False
                            End If
                            ' Changing the auto checkbox runs its handlers. Checking it fills
                            ' start 1 and an end row from the sheet, and the stored START_ROW and
                            ' END_ROW below overwrite those values when present.
                            If StringLib.EmptyToZeroI(dr("EXCEL_AUTO").ToString) <> 0 Then
                                chkExcelAuto.IsChecked = True
                            Else
                                chkExcelAuto.IsChecked = False
                            End If
                            ' A NULL column leaves the box as it was.
                            If dr.IsNull("START_ROW") = False Then txtExcelStart.Text = StringLib.EmptyToZeroI(dr("START_ROW").ToString).ToString
                            If dr.IsNull("END_ROW") = False Then txtExcelEnd.Text = StringLib.EmptyToZeroI(dr("END_ROW").ToString).ToString
                        Case 4
                            '入力元　つはん
                            optInputTsuhan.IsChecked = True
                            ' The Tsuhan table list was filled in the Loaded handler before this
                            ' method ran, so the stored table can be selected directly.
                            cboTsuhanTable.SelectedValue = StringLib.NullToEmpty(dr("SEND_TABLE").ToString)
                            'ビュー制御
                            CheckView()
                        Case 5
                            optInputSQLServer.IsChecked = True
                            ' For SQL Server, SEND_DATA holds the server and database joined by
                            ' COMP_DB_NAME_SEPARATOR, split at the last backslash. For example,
                            ' HOST\SALES gives server HOST and database SALES. Without a backslash
                            ' the whole text becomes the database name and the server box is left
                            ' empty.
                            Dim sendData As String = StringLib.NullToEmpty(dr("SEND_DATA").ToString())
                            Dim posi As Integer = sendData.LastIndexOf(COMP_DB_NAME_SEPARATOR)

                            If -1 < posi Then
                                txtSQLServerName.Text = sendData.Substring(0, posi)
                                txtSQLDbName.Text = sendData.Substring(posi + 1)
                            Else
                                txtSQLServerName.Clear()
                                txtSQLDbName.Text = sendData
                            End If

                            ' User and password are restored into the SQL Server boxes, and the
                            ' table list is fetched with them. A stored password the server
                            ' rejects therefore shows the connection error here.
                            txtSQLUserName.Text = StringLib.NullToEmpty(dr("USER").ToString)
                            txtSQLPasswd.Password = StringLib.NullToEmpty(dr("PASS").ToString)
                            SetSQLTable()
                            cboSQLTable.SelectedValue = StringLib.NullToEmpty(dr("SEND_TABLE").ToString)
                            'ビュー制御
                            CheckView()
                    End Select

                    ' Columns are read again for every source so the column combos are bound
                    ' before TO_ITEM and the condition fields are selected. For CSV this is the
                    ' only place the stored file's columns are read.
                    GetColumnNames()

                    '差込元
                    SetColumnComboValue(cboTo_item, StringLib.NullToEmpty(dr("TO_ITEM").ToString))
                    If StringLib.EmptyToZeroI(dr("TO_DISTINCT").ToString) <> 0 Then
                        chkTo_distinct.IsChecked = True
                    Else
                        chkTo_distinct.IsChecked = False
                    End If

                    '条件1
                    If String.IsNullOrEmpty(dr("EXTR_ITEM").ToString) = False Then
                        SetColumnComboValue(cboExtrItem, StringLib.NullToEmpty(dr("EXTR_ITEM").ToString))
                        ' The type combo index is the stored code minus one, which relies on the
                        ' type list being in code order. Example: EXTR_TYPE 3 selects index 2, the
                        ' date entry, while 0 selects nothing.
                        cboExtrType.SelectedIndex = StringLib.EmptyToZeroI(dr("EXTR_TYPE").ToString) - 1
                        txtExtrData.Text = StringLib.NullToEmpty(dr("EXTR_DATA").ToString)
                        ' The operator is matched against the OpeItems strings, such as "=" or
                        ' "!".
                        cboExtrOpe.SelectedValue = StringLib.NullToEmpty(dr("EXTR_OPE").ToString)
                    End If

                    '条件2
                    If String.IsNullOrEmpty(dr("EXTR_ITEM2").ToString) = False Then
                        SetColumnComboValue(cboExtrItem2, StringLib.NullToEmpty(dr("EXTR_ITEM2").ToString))
                        cboExtrType2.SelectedIndex = StringLib.EmptyToZeroI(dr("EXTR_TYPE2").ToString) - 1
                        txtExtrData2.Text = StringLib.NullToEmpty(dr("EXTR_DATA2").ToString)
                        cboExtrOpe2.SelectedValue = StringLib.NullToEmpty(dr("EXTR_OPE2").ToString)
                    End If

                    '条件3
                    If String.IsNullOrEmpty(dr("EXTR_ITEM3").ToString) = False Then
                        SetColumnComboValue(cboExtrItem3, StringLib.NullToEmpty(dr("EXTR_ITEM3").ToString))
                        cboExtrType3.SelectedIndex = StringLib.EmptyToZeroI(dr("EXTR_TYPE3").ToString) - 1
                        txtExtrData3.Text = StringLib.NullToEmpty(dr("EXTR_DATA3").ToString)
                        cboExtrOpe3.SelectedValue = StringLib.NullToEmpty(dr("EXTR_OPE3").ToString)
                    End If

                    '更新
                    If String.IsNullOrEmpty(dr("SENT_FLD").ToString) = False Then
                        SetColumnComboValue(cboSentFld, StringLib.NullToEmpty(dr("SENT_FLD").ToString))
                        ' The update field is restored the same way as a condition row, without an
                        ' operator.
                        cboSentType.SelectedIndex = StringLib.EmptyToZeroI(dr("SENT_TYPE").ToString) - 1
                        txtSentValue.Text = StringLib.NullToEmpty(dr("SENT_VALUE").ToString)
                    End If

                    '本文
                    txtSubject.Text = StringLib.NullToEmpty(dr("SUBJECT").ToString)
                    If StringLib.EmptyToZeroI(dr("HTML_MAIL").ToString) <> 0 Then
                        chkHtml_mail.IsChecked = True
                    Else
                        chkHtml_mail.IsChecked = False
                    End If

                    txtBody.Text = StringLib.NullToEmpty(dr("BODY").ToString)
                    txtAttachFile.Text = StringLib.NullToEmpty(dr("ATTACH_FILE").ToString)

                    'その他
                    If cboAccount.Items.Contains(StringLib.NullToEmpty(dr("ACCOUNT_ID").ToString)) = True Then
                        ' The stored account is selected only if it is among the enabled accounts
                        ' listed by SetAccountCombo. Otherwise the combo stays empty and
                        ' CheckEntry asks for one.
                        cboAccount.SelectedValue = StringLib.NullToEmpty(dr("ACCOUNT_ID").ToString)
                    End If
                    ' Refreshes the sender label even when the account selection did not change
                    ' and so raised no event.
                    DisplaySender()

                    txtCc.Text = StringLib.NullToEmpty(dr("CC_ADDRESS").ToString)
                    txtBcc.Text = StringLib.NullToEmpty(dr("BCC_ADDRESS").ToString)
                    txtReply.Text = StringLib.NullToEmpty(dr("REPLY_ADDRESS").ToString)
                    If StringLib.EmptyToZeroI(dr("NOTSENT").ToString) <> 0 Then
                        chkNotSent.IsChecked = True
                    Else
                        chkNotSent.IsChecked = False
                    End If
                End If
            End Using

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, , MessageBoxImage.Error)
        Finally
            ' Recording the loaded paths in the Tags marks them as processed, so leaving a path
            ' box later reloads its list only if the user edits the path. This also runs after an
            ' error.
            txtMDBPath.Tag = txtMDBPath.Text
            txtExcelPath.Tag = txtExcelPath.Text
            txtCsvPath.Tag = txtCsvPath.Text
            Me.Cursor = curs
        End Try

    End Sub

    ''' <summary>
    ''' 登録ボタンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnEntry_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnEntry.Click

        ' Nothing is written unless every check passes. CheckEntry shows its own message and
        ' focuses the field it rejected.
        If CheckEntry() = False Then Exit Sub

        Dim curs As Windows.Input.Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Try
            ' The whole save runs between switching _db.Transaction on and off. The window stays
            ' open after a successful save.
            _db.Transaction = True

            UpdateData()

            _db.Transaction = False

        Catch ex As Exception
            ' On any error the transaction is rolled back through _db and the message is shown.
            ' The form keeps its values, so the user can correct them and register again.
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, , MessageBoxImage.Error)
        Finally
            Me.Cursor = curs
        End Try
    End Sub

    ''' <summary>
    ''' 画面の内容をテンプレートに登録する。新しいテンプレートは有効とし、並び順は最後にする。
    ''' </summary>
    Private Sub UpdateData()
        ' Builds one parameter per SENDTMPL column from the form, then inserts or updates the row
        ' keyed by _templateId.
        Dim values As New List(Of Database.Parameter)
        ' The helper prefixes the name with @ and turns Nothing into DBNull. A combo with no
        ' selection, whose value converts to Nothing, is therefore stored as NULL.
        Dim add As Action(Of String, Database.ParameterTypeKind, Object) =
            Sub(name, type, value) values.Add(New Database.Parameter("@" & name, type, If(value, DBNull.Value)))
        Dim str As Database.ParameterTypeKind = Database.ParameterTypeKind.NVarchar
        Dim int As Database.ParameterTypeKind = Database.ParameterTypeKind.Int

        ' DB_OR_CSV の値は DisplayData と同じ(1 データベース, 2 CSV, 3 エクセル, 4 つはん, 5 SQLServer)
        Select Case SelectedInput()
            Case InputKind.Access
                add("DB_OR_CSV", int, 1)
                add("SEND_DATA", str, txtMDBPath.Text)
                add("SEND_TABLE", str, CStr(cboMDBTable.SelectedValue))
                add("CSV_TOUT", int, 0)
            Case InputKind.CSV
                add("DB_OR_CSV", int, 2)
                add("SEND_DATA", str, txtCsvPath.Text)
                ' CSV has no table, so an empty string is stored.
                add("SEND_TABLE", str, String.Empty)
                add("CSV_TOUT", int, If(chkCsvExistHeader.IsChecked = True, 1, 0))
            Case InputKind.Excel
                add("DB_OR_CSV", int, 3)
                add("SEND_DATA", str, txtExcelPath.Text)
                add("SEND_TABLE", str, CStr(cboExcelTable.SelectedValue))
                add("CSV_TOUT", int, If(chkExcelExistHeader.IsChecked = True, 1, 0))
            Case InputKind.Tsuhan
                add("DB_OR_CSV", int, 4)
                ' Tsuhan needs no file or server, so SEND_DATA is empty.
                add("SEND_DATA", str, String.Empty)
                add("SEND_TABLE", str, CStr(cboTsuhanTable.SelectedValue))
                add("CSV_TOUT", int, 0)
            Case InputKind.SQLServer
                add("DB_OR_CSV", int, 5)
                ' Joining server and database with the separator is the inverse of the split in
                ' DisplayData.
                add("SEND_DATA", str, txtSQLServerName.Text & COMP_DB_NAME_SEPARATOR & txtSQLDbName.Text)
                add("SEND_TABLE", str, CStr(cboSQLTable.SelectedValue))
                add("CSV_TOUT", int, 0)
        End Select
        ' User and password are written for every source. For sources other than SQL Server,
        ' ClearInputElement has emptied these boxes, so empty strings are stored.
        add("USER", str, txtSQLUserName.Text)
        add("PASS", str, txtSQLPasswd.Password)
        ' Auto mode is stored as 1 only when Excel is the source.
        add("EXCEL_AUTO", int, If(optInputExcel.IsChecked = True AndAlso chkExcelAuto.IsChecked = True, 1, 0))
        ' An empty start or end box is stored as NULL, which DisplayData skips when loading.
        add("START_ROW", int, If(String.IsNullOrEmpty(txtExcelStart.Text), DBNull.Value, CObj(StringLib.EmptyToZeroI(txtExcelStart.Text))))
        add("END_ROW", int, If(String.IsNullOrEmpty(txtExcelEnd.Text), DBNull.Value, CObj(StringLib.EmptyToZeroI(txtExcelEnd.Text))))

        add("TO_ITEM", str, CStr(cboTo_item.SelectedValue))
        add("TO_DISTINCT", int, If(chkTo_distinct.IsChecked = True, 1, 0))
        add("EXTR_ITEM", str, CStr(cboExtrItem.SelectedValue))
        ' Type codes are stored as numbers taken from the selected ComboData value. DisplayData
        ' turns them back into an index by subtracting one.
        add("EXTR_TYPE", int, StringLib.EmptyToZeroI(CStr(cboExtrType.SelectedValue)))
        add("EXTR_DATA", str, txtExtrData.Text)
        add("EXTR_OPE", str, CStr(cboExtrOpe.SelectedValue))
        add("EXTR_ITEM2", str, CStr(cboExtrItem2.SelectedValue))
        add("EXTR_TYPE2", int, StringLib.EmptyToZeroI(CStr(cboExtrType2.SelectedValue)))
        add("EXTR_DATA2", str, txtExtrData2.Text)
        add("EXTR_OPE2", str, CStr(cboExtrOpe2.SelectedValue))
        add("EXTR_ITEM3", str, CStr(cboExtrItem3.SelectedValue))
        add("EXTR_TYPE3", int, StringLib.EmptyToZeroI(CStr(cboExtrType3.SelectedValue)))
        add("EXTR_DATA3", str, txtExtrData3.Text)
        add("EXTR_OPE3", str, CStr(cboExtrOpe3.SelectedValue))
        add("SENT_FLD", str, CStr(cboSentFld.SelectedValue))
        add("SENT_TYPE", int, StringLib.EmptyToZeroI(CStr(cboSentType.SelectedValue)))
        add("SENT_VALUE", str, txtSentValue.Text)

        add("SUBJECT", str, txtSubject.Text)
        add("HTML_MAIL", int, If(chkHtml_mail.IsChecked = True, 1, 0))
        ' The body is the only text passed as NText.
        add("BODY", Database.ParameterTypeKind.NText, txtBody.Text)
        add("ATTACH_FILE", str, txtAttachFile.Text)
        add("ACCOUNT_ID", str, CStr(cboAccount.SelectedValue))
        add("CC_ADDRESS", str, txtCc.Text)
        add("BCC_ADDRESS", str, txtBcc.Text)
        add("REPLY_ADDRESS", str, txtReply.Text)
        add("NOTSENT", int, If(chkNotSent.IsChecked = True, 1, 0))

        ' The ID must stay the last parameter added before the lookup below, which passes
        ' values.Last() as its only parameter.
        add("TEMPLATE_ID", str, _templateId)

        Dim isExist As Boolean
        ' Whether a row with this ID exists decides between insert and update.
        Using dt As DataTable = _db.Read("SELECT [TEMPLATE_ID] FROM [SENDTMPL] WHERE [TEMPLATE_ID] = @TEMPLATE_ID", {values.Last()})
            isExist = 0 < dt.Rows.Count
        End Using
        If Not isExist Then
            ' A new template goes after all others: with a current maximum ORD of 7 it gets 8.
            Using dtOrd As DataTable = _db.Read("SELECT MAX([ORD]) FROM [SENDTMPL]")
                add("ORD", int, StringLib.EmptyToZeroI(dtOrd.Rows(0).Item(0).ToString()) + 1)
            End Using
            ' ORD and ENABLED are added only for a new row, so an update keeps the existing order
            ' and enabled state.
            add("ENABLED", int, 1)
        End If
        ' CommonClass.MakeUpsertSQL receives the table, the key column, the parameter list and the
        ' isExist flag. The same parameters are then passed to Execute.
        _db.Execute(CommonClass.MakeUpsertSQL("SENDTMPL", "TEMPLATE_ID", values, isExist), values.ToArray())
    End Sub

    ''' <summary>
    ''' 登録前入力チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckEntry() As Boolean
        '入力元

        If optInputMDB.IsChecked = True Then
            ' Checks run tab by tab in screen order and stop at the first problem. Each failure
            ' selects the tab holding the field, shows a warning, focuses the field where one is
            ' named and returns False. Only the selected source's inputs are checked.
            If String.IsNullOrEmpty(txtMDBPath.Text) = True Then
                tabInput.IsSelected = True
                MessageBoxEx.Show(Me, "データベース名を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                Keyboard.Focus(txtMDBPath)
                Return False
            End If
            ' A path alone is not enough: a table must be chosen from the list loaded from that
            ' file.
            If String.IsNullOrEmpty(cboMDBTable.SelectedValue) = True Then
                tabInput.IsSelected = True
                MessageBoxEx.Show(Me, "テーブル名を選択して下さい。", Me.Title, , MessageBoxImage.Warning)
                Keyboard.Focus(cboMDBTable)
                Return False
            End If

        ElseIf optInputExcel.IsChecked = True Then
            If String.IsNullOrEmpty(txtExcelPath.Text) = True Then
                tabInput.IsSelected = True
                MessageBoxEx.Show(Me, "Excelファイル名を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                Keyboard.Focus(txtExcelPath)
                Return False
            End If
            If String.IsNullOrEmpty(cboExcelTable.SelectedValue) = True Then
                tabInput.IsSelected = True
                MessageBoxEx.Show(Me, "シート名を選択して下さい。", Me.Title, , MessageBoxImage.Warning)
                Keyboard.Focus(cboExcelTable)
                Return False
            End If
            ' Start and end values are required only in manual mode, where the user enters
            ' them.
            If chkExcelAuto.IsChecked = False Then
                If String.IsNullOrEmpty(txtExcelStart.Text) = True Then
                    tabInput.IsSelected = True
                    MessageBoxEx.Show(Me, "開始値を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                    Keyboard.Focus(txtExcelStart)
                    Return False
                End If
                If String.IsNullOrEmpty(txtExcelEnd.Text) = True Then
                    tabInput.IsSelected = True
                    MessageBoxEx.Show(Me, "終了値を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                    Keyboard.Focus(txtExcelEnd)
                    Return False
                End If
            End If
        ElseIf optInputCSV.IsChecked = True Then
            If String.IsNullOrEmpty(txtCsvPath.Text) = True Then
                tabInput.IsSelected = True
                MessageBoxEx.Show(Me, "CSVファイル名を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                Keyboard.Focus(txtCsvPath)
                Return False
            End If
        ElseIf optInputTsuhan.IsChecked = True Then
            ' Tsuhan needs only a table, since its connection comes from _db.
            If String.IsNullOrEmpty(cboTsuhanTable.SelectedValue) = True Then
                tabInput.IsSelected = True
                MessageBoxEx.Show(Me, "テーブル名を選択して下さい。", Me.Title, , MessageBoxImage.Warning)
                Keyboard.Focus(cboTsuhanTable)
                Return False
            End If
        ElseIf optInputSQLServer.IsChecked = True Then
            ' SQL Server needs server, database, user and table; the password may stay empty.
            If String.IsNullOrEmpty(txtSQLServerName.Text) Then
                tabInput.IsSelected = True
                MessageBoxEx.Show(Me, "コンピューター名を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                Keyboard.Focus(txtSQLServerName)
                Return False
            End If

            If String.IsNullOrEmpty(txtSQLDbName.Text) Then
                tabInput.IsSelected = True
                MessageBoxEx.Show(Me, "データベース名を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                Keyboard.Focus(txtSQLDbName)
                Return False
            End If

            If String.IsNullOrEmpty(txtSQLUserName.Text) Then
                tabInput.IsSelected = True
                MessageBoxEx.Show(Me, "ユーザー名を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                Keyboard.Focus(txtSQLUserName)
                Return False
            End If

            If String.IsNullOrEmpty(cboSQLTable.SelectedValue) Then
                tabInput.IsSelected = True
                MessageBoxEx.Show(Me, "テーブル名を選択して下さい。", Me.Title, , MessageBoxImage.Warning)
                Keyboard.Focus(cboSQLTable)
                Return False
            End If

        Else
            ' Reached only when no source radio button is checked. The message is built from the
            ' input tab's header.
            tabInput.IsSelected = True
            MessageBoxEx.Show(Me, tabInput.Header & "を選択して下さい。", Me.Title, , MessageBoxImage.Warning)
            Return False
        End If

        '差込元
        If String.IsNullOrEmpty(cboTo_item.SelectedValue) = True Then
            ' The recipient address column is mandatory, and the blank first entry counts as not
            ' chosen.
            tabInput.IsSelected = True
            MessageBoxEx.Show(Me, "あて先メールアドレスの項目名を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
            Keyboard.Focus(cboTo_item)
            Return False
        End If

        '条件
        Dim cbo1 As ComboBox = Nothing
        Dim cbo2 As ComboBox = Nothing
        Dim txt As TextBox = Nothing
        Dim cbo3 As ComboBox = Nothing
        ' parsedDate is used only as the output of DateTime.TryParse.
        Dim parsedDate As DateTime

        '3つチェック
        For i As Integer = 1 To 3
            ' The three condition rows share one check by pointing cbo1 (column), cbo2 (type), txt
            ' (value) and cbo3 (operator) at the controls of row i.
            Select Case i
                Case 1  '１
                    cbo1 = cboExtrItem
                    cbo2 = cboExtrType
                    txt = txtExtrData
                    cbo3 = cboExtrOpe
                Case 2  '２
                    cbo1 = cboExtrItem2
                    cbo2 = cboExtrType2
                    txt = txtExtrData2
                    cbo3 = cboExtrOpe2
                Case 3
                    cbo1 = cboExtrItem3
                    cbo2 = cboExtrType3
                    txt = txtExtrData3
                    cbo3 = cboExtrOpe3
            End Select

            ' A row with no column is skipped entirely, whatever its type, value or operator hold.
            If String.IsNullOrEmpty(cbo1.SelectedValue) = False Then
                If cbo2.SelectedIndex = -1 Then
                    tabWhere.IsSelected = True
                    MessageBoxEx.Show(Me, "データ型を選択して下さい。", Me.Title, , MessageBoxImage.Warning)
                    Keyboard.Focus(cbo2)
                    Return False
                End If

                ' The codes match the type list: 1 text accepts anything, 2 must be numeric, 3
                ' must be a date or one of the three #ITS_ tokens, and 4 must be a Yes/No word.
                Select Case StringLib.EmptyToZeroI(cbo2.SelectedValue)
                    Case 1
                    Case 2
                        If Not StringLib.IsNumeric(txt.Text) Then
                            tabWhere.IsSelected = True
                            MessageBoxEx.Show(Me, "数字型のフィールドには、数字を指定して下さい。", Me.Title, , MessageBoxImage.Warning)
                            Keyboard.Focus(txt)
                            Return False
                        End If

                    Case 3
                        ' The tokens are compared case-sensitively. Example: #ITS_TODAY# passes,
                        ' but #its_today# must then parse as a date, which fails, so the row is
                        ' rejected.
                        If String.Compare(txt.Text, "#ITS_TODAY#") <> 0 AndAlso
                            String.Compare(txt.Text, "#ITS_TOMORROW#") <> 0 AndAlso
                            String.Compare(txt.Text, "#ITS_YESTERDAY#") <> 0 AndAlso
                            DateTime.TryParse(txt.Text, parsedDate) = False Then
                            tabWhere.IsSelected = True
                            MessageBoxEx.Show(Me, "日付型のフィールドには、日付と認識できる形式で入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                            Keyboard.Focus(txt)
                            Return False
                        End If

                    Case 4
                        ' The text is lower-cased first, so TRUE or Off are accepted while y or 2
                        ' are rejected.
                        Select Case txt.Text.ToLower
                            Case "yes", "true", "on", "1"
                            Case "no", "false", "off", "0"
                            Case Else
                                MessageBoxEx.Show(Me, "Yes/No型のフィールドには、Yes・True・On・1 または No・False・Off・0を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                                tabWhere.IsSelected = True
                                Keyboard.Focus(txt)
                                Return False
                        End Select
                End Select

                ' The operator is checked last, after the value.
                If cbo3.SelectedIndex = -1 Then
                    tabWhere.IsSelected = True
                    MessageBoxEx.Show(Me, "比較を選択して下さい。", Me.Title, , MessageBoxImage.Warning)
                    Keyboard.Focus(cbo3)
                    Return False
                End If

            End If

        Next

        '更新
        If String.IsNullOrEmpty(cboSentFld.SelectedValue) = False Then
            ' The update field uses the same type and value rules as a condition row, but has no
            ' operator.
            If cboSentType.SelectedIndex = -1 Then
                tabWhere.IsSelected = True
                MessageBoxEx.Show(Me, "データ型を選択して下さい。", Me.Title, , MessageBoxImage.Warning)
                Keyboard.Focus(cboSentType)
                Return False
            End If

            Select Case StringLib.EmptyToZeroI(cboSentType.SelectedValue)
                Case 1
                Case 2
                    If Not StringLib.IsNumeric(txtSentValue.Text) Then
                        tabWhere.IsSelected = True
                        MessageBoxEx.Show(Me, "数字型のフィールドには、数字を指定して下さい。", Me.Title, , MessageBoxImage.Warning)
                        Keyboard.Focus(txtSentValue)
                        Return False
                    End If

                Case 3
                    If String.Compare(txtSentValue.Text, "#ITS_TODAY#") <> 0 AndAlso
                       String.Compare(txtSentValue.Text, "#ITS_TOMORROW#") <> 0 AndAlso
                       String.Compare(txtSentValue.Text, "#ITS_YESTERDAY#") <> 0 AndAlso
                       DateTime.TryParse(txtSentValue.Text, parsedDate) = False Then
                        tabWhere.IsSelected = True
                        MessageBoxEx.Show(Me, "日付型のフィールドには、日付と認識できる形式で入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                        Keyboard.Focus(txtSentValue)
                        Return False
                    End If

                Case 4
                    Select Case txtSentValue.Text.ToLower
                        Case "yes", "true", "on", "1"
                        Case "no", "false", "off", "0"
                        Case Else
                            MessageBoxEx.Show(Me, "Yes/No型のフィールドには、Yes・True・On・1 または No・False・Off・0を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
                            tabWhere.IsSelected = True
                            Keyboard.Focus(txtSentValue)
                            Return False
                    End Select

            End Select
        End If


        '本文
        If String.IsNullOrEmpty(txtSubject.Text) = True Then
            ' On the body tab only the subject is required; the body text may be empty.
            tabBody.IsSelected = True
            MessageBoxEx.Show(Me, "件名を入力して下さい。", Me.Title, , MessageBoxImage.Warning)
            Keyboard.Focus(txtSubject)
            Return False
        End If

        'その他
        If String.IsNullOrEmpty(cboAccount.SelectedValue) = True Then
            ' An account must be chosen from the list, which holds only the enabled accounts
            ' SetAccountCombo loaded.
            MessageBoxEx.Show(Me, "接続アカウント名を選択して下さい。", Me.Title, , MessageBoxImage.Warning)
            tabCc.IsSelected = True
            Keyboard.Focus(cboAccount)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' セーブパスPreviewLostKeyboardFocus
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtMDBPath_PreviewLostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtMDBPath.PreviewLostKeyboardFocus
        ' An empty box is accepted and its Tag updated. Otherwise the file must exist before focus
        ' may leave.
        If Not String.IsNullOrEmpty(txtMDBPath.Text) Then
            If System.IO.File.Exists(txtMDBPath.Text) = False Then
                ' The Tag takes the missing path, so a later correction to an existing file counts
                ' as a change and reloads the tables.
                txtMDBPath.Tag = txtMDBPath.Text
                ' Handling this preview event cancels the focus move, so the caret stays in the
                ' box until the path is fixed or cleared.
                e.Handled = True
                MessageBoxEx.Show(Me, "ファイルが存在しません。", Me.Title, , MessageBoxImage.Warning)
                Exit Sub
            End If

            ' The table list is reloaded only when the path differs from the one last processed.
            ' The previously selected table is kept if the new file has a table of the same name.
            If String.Compare(txtMDBPath.Text, txtMDBPath.Tag) <> 0 Then
                Dim fld As String = cboMDBTable.SelectedItem

                SetTableName(InputKind.Access)

                If String.IsNullOrEmpty(fld) = False Then
                    ' ItemsSource is Nothing after a failed load, in which case no selection is
                    ' restored.
                    If cboMDBTable.ItemsSource IsNot Nothing AndAlso DirectCast(cboMDBTable.ItemsSource, List(Of String)).Contains(fld) = True Then
                        cboMDBTable.SelectedValue = fld
                    End If
                End If
            End If
        End If

        txtMDBPath.Tag = txtMDBPath.Text
    End Sub

    ''' <summary>
    ''' Excelファイル選択PreviewLostKeyboardFocus
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtExcelPath_PreviewLostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtExcelPath.PreviewLostKeyboardFocus
        ' Same rules as the Access path box, applied to the sheet list of the Excel file.
        If Not String.IsNullOrEmpty(txtExcelPath.Text) Then
            If System.IO.File.Exists(txtExcelPath.Text) = False Then
                txtExcelPath.Tag = txtExcelPath.Text
                e.Handled = True
                MessageBoxEx.Show(Me, "ファイルが存在しません。", Me.Title, , MessageBoxImage.Warning)
                Exit Sub
            End If

            If System.IO.File.Exists(txtExcelPath.Text) Then
                If String.Compare(txtExcelPath.Text, txtExcelPath.Tag) <> 0 Then
                    Dim fld As String = cboExcelTable.SelectedItem
                    Try
                        ' The sheet list is replaced only after a successful read. On error the
                        ' old list stays and the message is shown.
                        Dim tbl As List(Of String) = CommonClass.GetSheetName(xlsx, txtExcelPath.Text)
                        cboExcelTable.ItemsSource = tbl
                        If String.IsNullOrEmpty(fld) = False Then
                            ' A sheet with the same name as the one selected before is selected
                            ' again. That raises cboExcelTable_SelectionChanged, which rereads the
                            ' columns.
                            If tbl.Contains(fld) Then
                                cboExcelTable.SelectedValue = fld
                            End If
                        End If
                    Catch ex As Exception
                        MessageBoxEx.Show(Me, ex.Message, Me.Title, , MessageBoxImage.Error)
                    End Try
                End If
            End If
        End If

        txtExcelPath.Tag = txtExcelPath.Text
    End Sub

    ''' <summary>
    ''' CSVファイル選択PreviewLostKeyboardFocus
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtCsvPath_PreviewLostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtCsvPath.PreviewLostKeyboardFocus
        ' Same existence rule as the other path boxes. A changed path rereads the CSV columns,
        ' since a CSV file has no table to pick.
        If Not String.IsNullOrEmpty(txtCsvPath.Text) Then
            If System.IO.File.Exists(txtCsvPath.Text) = False Then
                txtCsvPath.Tag = txtCsvPath.Text
                e.Handled = True
                MessageBoxEx.Show(Me, "ファイルが存在しません。", Me.Title, , MessageBoxImage.Warning)
                Exit Sub
            End If

            If System.IO.File.Exists(txtCsvPath.Text) Then
                If String.Compare(txtCsvPath.Text, txtCsvPath.Tag) <> 0 Then
                    Call GetColumnNames()
                End If
            End If
        End If

        txtCsvPath.Tag = txtCsvPath.Text
    End Sub

    ''' <summary>
    ''' Unlike the table combos, no CheckView call follows a sheet change, so the update section
    ''' stays as optOutputChecked set it for Excel.
    ''' </summary>
    Private Sub cboExcelTable_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboExcelTable.SelectionChanged
        If cboExcelTable.SelectedIndex = -1 Then Exit Sub
        Call GetColumnNames()
    End Sub

    ''' <summary>
    ''' Excel自動チェックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkExcelAuto_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkExcelAuto.Checked
        ' Auto mode disables manual row entry. When Excel is selected with a path and a sheet, it
        ' also fills the range from the sheet's used area.
        txtExcelStart.IsEnabled = False
        txtExcelEnd.IsEnabled = False

        '自動チェック時最大を設定
        If optInputExcel.IsChecked = True AndAlso String.IsNullOrEmpty(txtExcelPath.Text) = False AndAlso
            String.IsNullOrEmpty(cboExcelTable.SelectedValue) = False Then
            Try
                ' Example: a used area whose Y is 99 gives start 1 and end 100. Any error is
                ' ignored and leaves both boxes as they were.
                Dim pt As System.Drawing.Point = CommonClass.GetExcelMaxArea(xlsx, txtExcelPath.Text, cboExcelTable.SelectedValue)
                txtExcelStart.Text = "1"
                txtExcelEnd.Text = (pt.Y + 1).ToString
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Excel自動チェック外しイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkExcelAuto_Unchecked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkExcelAuto.Unchecked
        ' Re-enabling keeps whatever values the boxes hold, including those filled in auto mode.
        txtExcelStart.IsEnabled = True
        txtExcelEnd.IsEnabled = True
    End Sub

    ''' <summary>
    ''' カラムコンボの設定
    ''' </summary>
    ''' <param name="cbo"></param>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub SetColumnComboValue(ByRef cbo As ComboBox, ByVal value As String)
        ' Selects a stored column in a column combo. Database sources match by name only and leave
        ' the combo unchanged if the column no longer exists.
        Select Case SelectedInput()
            Case InputKind.Access, InputKind.Tsuhan, InputKind.SQLServer
                If _columnNames.Contains(value) Then cbo.SelectedValue = value
            Case InputKind.Excel
                ' A numeric value is used directly as the index, because index 0 is the blank
                ' entry: 1 selects the first column. Otherwise the value is converted by
                ' CommonClass.ChangeExcelColString2Numeric and one is added to the result.
                If IsNumeric(value) Then
                    cbo.SelectedIndex = StringLib.EmptyToZeroI(value)
                Else
                    cbo.SelectedIndex = CommonClass.ChangeExcelColString2Numeric(value) + 1
                End If
            Case InputKind.CSV
                ' CSV uses a numeric value as an index in the same way, and otherwise matches the
                ' name.
                If IsNumeric(value) Then
                    cbo.SelectedIndex = StringLib.EmptyToZeroI(value)
                Else
                    If _columnNames.Contains(value) Then cbo.SelectedValue = value
                End If
        End Select

    End Sub

    ''' <summary>
    ''' 参照イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAttachRef_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnAttachRef.Click
        ' Lets the user add attachment files. The chosen paths are inserted at the caret, each
        ' followed by a semicolon.
        Dim dlg As New Microsoft.Win32.OpenFileDialog()

        With dlg
            '拡張子自動付加
            .AddExtension = True
            '指定されたファイル名が存在するか
            .CheckPathExists = True
            '存在するファイルのみ指定可能か
            .CheckFileExists = True

            .Filter = "全て(*.*)|*.*"
            '初期表示される列の設定
            .FilterIndex = 0
            '初期表示されるディレクトリの設定
            .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            ' When the box already holds a path list, the dialog opens on the folder and name of
            ' its first entry, the text before the first semicolon. Text starting with <@, the
            ' prefix bodyMenuClick uses for column placeholders, is not treated as a path.
            If txtAttachFile.Text.StartsWith("<@") = False Then
                If String.IsNullOrEmpty(txtAttachFile.Text) = False Then
                    ' This relies on the text containing a semicolon, which
                    ' txtAttachFile_PreviewLostKeyboardFocus appends when focus leaves the box.
                    Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(txtAttachFile.Text.Substring(0, txtAttachFile.Text.IndexOf(";")))
                    .InitialDirectory = fileInfo.DirectoryName
                    .FileName = fileInfo.Name
                Else
                    .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                    .FileName = String.Empty
                End If
            Else
                .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                .FileName = String.Empty
            End If
            '複数のファイルを選択可能か否か
            .Multiselect = True
            '読み取り専用チェックボックスは初期オフ状態にする
            .ReadOnlyChecked = False
            'ダイアログが閉じると元のディレクトリを復元するか
            .RestoreDirectory = True
            '読み取り専用チェックボックスは表示しない
            .ShowReadOnly = False
            'ダイアログのタイトル
            .Title = "添付ファイル"

            If .ShowDialog(Me) = True Then
                '添付ファイル設定
                Dim buf As New Text.StringBuilder

                ' Example: choosing a.txt and b.txt inserts their full paths as a.txt;b.txt;. Any
                ' selected text is replaced, so an entry selected by a click is replaced.
                For Each fileName As String In .FileNames
                    buf.AppendFormat("{0}{1}", fileName, ";")
                Next

                txtAttachFile.SelectedText = buf.ToString

            End If
        End With
        ' The MAX_ATTACH_FILE limit is not checked here; it is checked when focus leaves the box.
        Keyboard.Focus(txtAttachFile)
    End Sub

    ''' <summary>
    ''' 添付ファイルPreviewLostKeyboard
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtAttachFile_PreviewLostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtAttachFile.PreviewLostKeyboardFocus
        ' An empty box is left alone and focus may leave.
        If String.IsNullOrEmpty(txtAttachFile.Text) Then Exit Sub

        'パスの区切りを\にする
        txtAttachFile.Text = txtAttachFile.Text.Replace("/"c, "\"c)

        '最後に;がついていない場合は付加する
        If txtAttachFile.Text.EndsWith(";") = False Then
            txtAttachFile.Text &= ";"
        End If

        '添付ファイル数のチェック
        Dim arrFiles() As String = txtAttachFile.Text.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
        ' Slashes have become backslashes and a trailing semicolon is present by now, even if this
        ' check then fails. Empty entries are dropped before counting, so a;;b; counts 2. More
        ' than 10 entries shows the warning and keeps focus in the box.
        If MAX_ATTACH_FILE < arrFiles.Count Then
            MessageBoxEx.Show(Me, "最大添付ファイル数は" & MAX_ATTACH_FILE.ToString & "です。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            e.Handled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' 添付ファイルPreviewMouseLeftUp
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtAttachFile_PreviewMouseLeftButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles txtAttachFile.PreviewMouseLeftButtonUp

        ' Turns a click inside the list into a selection of the whole entry around the caret,
        ' including its trailing semicolon. A click at the very end is left alone.
        If String.IsNullOrEmpty(txtAttachFile.Text) Then Exit Sub
        If txtAttachFile.SelectionStart = txtAttachFile.Text.Length Then Exit Sub
        Dim pos As Integer = txtAttachFile.SelectionStart
        Dim ext As Boolean = False
        '開始位置補正
        For I As Integer = pos To 0 Step -1
            ' Example: for a.txt;b.txt; with the caret at 7, the backward scan finds the semicolon
            ' at 5, so the start becomes 6. The forward scan finds the one at 11, giving a length
            ' of 11 - 6 + 1 = 6, which selects b.txt;.
            If String.Compare(txtAttachFile.Text.Substring(I, 1), ";") = 0 Then
                txtAttachFile.SelectionStart = I + 1
                ext = True
                Exit For
            End If
        Next
        ' No semicolon before the caret means the click is in the first entry.
        If ext = False Then
            txtAttachFile.SelectionStart = 0
        End If

        '選択範囲補正
        For J As Integer = pos To txtAttachFile.Text.Length - 1
            If String.Compare(txtAttachFile.Text.Substring(J, 1), ";") = 0 Then
                txtAttachFile.SelectionLength = J - txtAttachFile.SelectionStart + 1
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' アカウントコンボをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetAccountCombo()
        ' Lists the sending accounts: enabled ones whose MODE is POP3SMTP or SMTPOnly, ordered by
        ' ID. The enum values are written into the SQL as integers.
        Dim list As New List(Of String)

        Dim sql As String = <SQL>
			SELECT
				[ACCOUNT_ID]
			FROM [ACCOUNT]
			WHERE [ENABLED] = 1
			 AND [MODE] IN (<%= CInt(AccountMode.POP3SMTP) %>, <%= CInt(AccountMode.SMTPOnly) %>)
			ORDER BY
				[ACCOUNT_ID]
		 </SQL>.Value.Trim.Replace(vbTab, " ")
        Using dt As DataTable = _db.Read(sql)
            For Each dr As DataRow In dt.Rows
                list.Add(StringLib.NullToEmpty(dr("ACCOUNT_ID").ToString))
            Next
        End Using
        ' The IDs are bound as plain strings, so each ID is both item and value. That lets
        ' DisplayData test Items.Contains with the stored ID.
        cboAccount.ItemsSource = list

    End Sub

    ''' <summary>
    ''' アカウントビューSelectionChangedイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboAccount_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboAccount.SelectionChanged
        ' Any change, including clearing the selection, refreshes the sender label.
        DisplaySender()
    End Sub

    ''' <summary>
    ''' 送信元表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisplaySender()
        ' The label is cleared first, so it stays empty when no account is selected or the account
        ' row is not found.
        lblSender.Content = String.Empty
        If cboAccount.SelectedIndex = -1 Then Exit Sub

        ' The selected account ID goes into the SQL as an escaped literal.
        Dim sql As String = <SQL>
			SELECT
				[SENDMAIL_ID]
				,[SIMEI]
			FROM [ACCOUNT]
			WHERE [ACCOUNT_ID] = '<%= _db.Escape(cboAccount.SelectedValue) %>'
		 </SQL>.Value.Trim.Replace(vbTab, " ")

        Using dt As DataTable = _db.Read(sql)
            If 0 < dt.Rows.Count Then
                Dim dr As DataRow
                dr = dt.Rows(0)

                Dim buf As New Text.StringBuilder
                ' The display is the name followed by the sending address in angle brackets. The
                ' name is wrapped in double quotes, or in single quotes when it already contains a
                ' double quote, and is left out when empty.
                If String.IsNullOrEmpty(dr("SIMEI").ToString) = False Then
                    If -1 < dr("SIMEI").ToString.IndexOf("""") Then
                        buf.AppendFormat("'{0}' ", StringLib.NullToEmpty(dr("SIMEI").ToString))
                    Else
                        buf.AppendFormat("""{0}"" ", StringLib.NullToEmpty(dr("SIMEI").ToString))
                    End If
                End If
                buf.AppendFormat("<{0}>", StringLib.NullToEmpty(dr("SENDMAIL_ID").ToString))

                lblSender.Content = buf.ToString
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Excelヘッダーチェックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkExcelExistHeader_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkExcelExistHeader.Checked
        ' Ignored while InitialScreen runs. Otherwise the columns are reread, so the names switch
        ' between header texts and generated column names.
        If isInitializing Then Exit Sub
        GetColumnNames()
    End Sub

    ''' <summary>
    ''' Excelヘッダーチェック外しイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkExcelExistHeader_Unchecked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkExcelExistHeader.Unchecked
        If isInitializing Then Exit Sub
        GetColumnNames()
    End Sub

    ''' <summary>
    ''' 条件項目変更イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboExtrItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboExtrItem.SelectionChanged, cboExtrItem2.SelectionChanged, cboExtrItem3.SelectionChanged
        ' One handler serves the three condition column combos. The sender's Name gives the row
        ' number, and any other sender is ignored.
        Dim cboFilde As ComboBox = sender
        Dim num As Integer = -1

        If String.Compare(cboFilde.Name, cboExtrItem.Name) = 0 Then
            num = 1
        ElseIf String.Compare(cboFilde.Name, cboExtrItem2.Name) = 0 Then
            num = 2
        ElseIf String.Compare(cboFilde.Name, cboExtrItem3.Name) = 0 Then
            num = 3
        Else
            Exit Sub
        End If

        ' Choosing the blank entry clears that row's type, operator and value. Choosing a column
        ' presets the row's type from the column's data type.
        If String.IsNullOrEmpty(cboFilde.SelectedValue) Then
            Select Case num
                Case 1
                    cboExtrType.SelectedIndex = -1
                    cboExtrOpe.SelectedIndex = -1
                    txtExtrData.Clear()
                Case 2
                    cboExtrType2.SelectedIndex = -1
                    cboExtrOpe2.SelectedIndex = -1
                    txtExtrData2.Clear()
                Case 3
                    cboExtrType3.SelectedIndex = -1
                    cboExtrOpe3.SelectedIndex = -1
                    txtExtrData3.Clear()
            End Select
        Else
            Select Case num
                Case 1
                    SetDataTypeCombo(cboFilde, cboExtrType)
                Case 2
                    SetDataTypeCombo(cboFilde, cboExtrType2)
                Case 3
                    SetDataTypeCombo(cboFilde, cboExtrType3)
            End Select

        End If
    End Sub

    ''' <summary>
    ''' データ型選択変更
    ''' </summary>
    ''' <param name="cboFieldName"></param>
    ''' <param name="cboFieldType"></param>
    ''' <remarks></remarks>
    Private Sub SetDataTypeCombo(ByRef cboFieldName As ComboBox, ByRef cboFieldType As ComboBox)
        ' Presets cboFieldType from the column's type. Excel and CSV give no type information, so
        ' nothing changes for them, and database sources need a table selected first.
        Select Case SelectedInput()
            Case InputKind.Access
                If String.IsNullOrEmpty(cboMDBTable.SelectedValue) Then Exit Sub
            Case InputKind.Excel
                Exit Sub
            Case InputKind.CSV
                Exit Sub
            Case InputKind.Tsuhan
                If String.IsNullOrEmpty(cboTsuhanTable.SelectedValue) Then Exit Sub
            Case InputKind.SQLServer
                If String.IsNullOrEmpty(cboSQLTable.SelectedValue) Then Exit Sub
        End Select

        ' fldType stays Nothing when the lookup fails, which leaves the type combo as it was.
        Dim fldType As Type = Nothing

        Select Case SelectedInput()
            Case InputKind.Access
                Dim curs As Windows.Input.Cursor = Me.Cursor
                Me.Cursor = Cursors.Wait
                Try
                    Dim db As New Database(Database.DataTypeKind.Access)
                    db.ConnectionString = db.MakeConnectionString(txtMDBPath.Text)
                    db.Connect()
                    Try
                        ' For Access, a lookup error ends in the empty Catch, so no type is preset
                        ' and no message appears.
                        fldType = db.GetColumnType(cboMDBTable.SelectedValue, cboFieldName.SelectedValue)
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try
                Catch
                Finally
                    Me.Cursor = curs
                End Try
            Case InputKind.Tsuhan
                ' Tsuhan types are read through _db itself rather than through a separate
                ' connection as in the other branches.
                fldType = _db.GetColumnType(cboTsuhanTable.SelectedValue, cboFieldName.SelectedValue)
            Case InputKind.SQLServer
                Dim curs As Windows.Input.Cursor = Me.Cursor
                Me.Cursor = Cursors.Wait
                Try
                    ' For SQL Server, a lookup error is shown as a message.
                    Dim db As New Database(Database.DataTypeKind.SqlServer)
                    db.ConnectionString = db.MakeConnectionString(txtSQLServerName.Text,
                                                                  txtSQLDbName.Text,
                                                                  txtSQLUserName.Text,
                                                                  txtSQLPasswd.Password)

                    db.Connect()

                    Try
                        fldType = db.GetColumnType(cboSQLTable.SelectedValue, cboFieldName.SelectedValue)
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try
                Catch ex As Exception
                    MessageBoxEx.Show(Me, ex.Message, Me.Title, , MessageBoxImage.Error)
                Finally
                    Me.Cursor = curs
                End Try
        End Select

        If fldType Is Nothing = False Then
            Select Case fldType
                ' Integer and floating point types map to code 2 and DateTime maps to 3. Anything
                ' else, including Boolean, maps to 1. Example: a Decimal column selects the
                ' numeric entry.
                Case GetType(Byte), GetType(Short), GetType(Integer), GetType(Long),
                                    GetType(Decimal), GetType(Single), GetType(Double), GetType(SByte),
                                    GetType(UShort), GetType(UInteger), GetType(ULong)
                    cboFieldType.SelectedValue = "2"
                Case GetType(DateTime)
                    cboFieldType.SelectedValue = "3"
                Case Else
                    cboFieldType.SelectedValue = "1"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' 更新項目変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboSentFld_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboSentFld.SelectionChanged
        ' Same behavior as the condition combos, applied to the update field: the blank entry
        ' clears type and value, and a column presets its type.
        If String.IsNullOrEmpty(cboSentFld.SelectedValue) Then
            cboSentType.SelectedIndex = -1
            txtSentValue.Clear()
        Else
            SetDataTypeCombo(cboSentFld, cboSentType)
        End If
    End Sub

    ''' <summary>
    ''' ビュー制御
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckView()
        ' Enables the update section only for a real table with at least one primary key; a view
        ' or a keyless table disables and clears it. Excel and CSV have no branch here, so the
        ' flag stays False for them.
        Dim isEnableSentFld As Boolean = False
        Dim listKeys As New List(Of TableKeyInfo)

        Select Case SelectedInput()
            Case InputKind.Access
                Dim curs As Windows.Input.Cursor = Me.Cursor
                Me.Cursor = Cursors.Wait
                Try
                    Dim db As New Database(Database.DataTypeKind.Access)
                    db.ConnectionString = db.MakeConnectionString(txtMDBPath.Text)
                    db.Connect()

                    Try
                        Dim tableName As String
                        tableName = cboMDBTable.SelectedValue
                        If String.IsNullOrEmpty(tableName) Then tableName = cboMDBTable.SelectedItem
                        ' IsView decides first, and primary keys are read only for tables that are
                        ' not views. Example: a table keyed on ID enables the section, while a
                        ' view does not.
                        isEnableSentFld = db.IsView(tableName) = False
                        If isEnableSentFld Then
                            db.GetPrimaryKeys(tableName, listKeys)
                            If listKeys.Count = 0 Then isEnableSentFld = False
                        End If
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try
                Catch
                Finally
                    Me.Cursor = curs
                End Try
            Case InputKind.Tsuhan
                Dim curs As Windows.Input.Cursor = Me.Cursor
                Me.Cursor = Cursors.Wait
                Try
                    Dim db As New Database(_db.DBType)
                    db.ConnectionString = _db.ConnectionString
                    db.Connect()

                    Try
                        Dim tableName As String
                        tableName = cboTsuhanTable.SelectedValue
                        If String.IsNullOrEmpty(tableName) Then tableName = cboTsuhanTable.SelectedItem
                        isEnableSentFld = db.IsView(tableName) = False
                        If isEnableSentFld Then
                            db.GetPrimaryKeys(tableName, listKeys)
                            If listKeys.Count = 0 Then isEnableSentFld = False
                        End If
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try
                Catch ex As Exception
                    MessageBoxEx.Show(Me, ex.Message, Me.Title, , MessageBoxImage.Error)
                Finally
                    Me.Cursor = curs
                End Try
            Case InputKind.SQLServer
                Dim curs As Windows.Input.Cursor = Me.Cursor
                Me.Cursor = Cursors.Wait
                Try
                    Dim db As New Database(Database.DataTypeKind.SqlServer)
                    db.ConnectionString = db.MakeConnectionString(txtSQLServerName.Text,
                                                                  txtSQLDbName.Text,
                                                                  txtSQLUserName.Text,
                                                                  txtSQLPasswd.Password)

                    db.Connect()

                    Try
                        Dim tableName As String
                        tableName = cboSQLTable.SelectedValue
                        If String.IsNullOrEmpty(tableName) Then tableName = cboSQLTable.SelectedItem
                        isEnableSentFld = db.IsView(tableName) = False
                        If isEnableSentFld Then
                            db.GetPrimaryKeys(tableName, listKeys)
                            If listKeys.Count = 0 Then isEnableSentFld = False
                        End If
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try
                Catch ex As Exception
                    MessageBoxEx.Show(Me, ex.Message, Me.Title, , MessageBoxImage.Error)
                Finally
                    Me.Cursor = curs
                End Try
        End Select

        SetEnableSentFld(isEnableSentFld)

    End Sub

    ''' <summary>
    ''' 更新欄活性・非活性
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEnableSentFld(ByVal isEnableSentFld As Boolean)
        ' Enabling keeps the current values. Disabling first clears the field, type and value,
        ' because UpdateData saves these controls whether or not they are enabled.
        If isEnableSentFld Then
            cboSentFld.IsEnabled = True
            cboSentType.IsEnabled = True
            txtSentValue.IsEnabled = True
            Exit Sub
        End If

        cboSentFld.SelectedIndex = -1
        cboSentType.SelectedIndex = -1
        txtSentValue.Clear()

        cboSentFld.IsEnabled = False
        cboSentType.IsEnabled = False
        txtSentValue.IsEnabled = False

    End Sub

    ''' <summary>
    ''' メールアドレスが変かチェック
    ''' </summary>
    ''' <param name="address"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckAddress(ByVal address As String) As Boolean
        ' Returns False, after showing a warning, only for text with unbalanced angle brackets (a
        ' < with no later >, or a > with no <) whose FromAddress after MailParse equals the raw
        ' text. Text without brackets, or with a matching pair, is accepted untouched.
        Dim pos As Integer = 0
        If String.IsNullOrEmpty(address) = False Then
            pos = address.IndexOf("<"c)
            If -1 < pos Then
                If address.IndexOf(">"c, pos) = -1 Then
                    Dim mail As New MailParse()
                    mail.From = address
                    If String.Compare(mail.FromAddress, address) = 0 Then
                        MessageBoxEx.Show(Me, "メールアドレスと認識できません。", Me.Title, , MessageBoxImage.Warning)
                        Return False
                    End If
                End If
            ElseIf -1 < address.IndexOf(">"c) Then
                Dim mail As New MailParse
                mail.From = address
                If String.Compare(mail.FromAddress, address) = 0 Then
                    MessageBoxEx.Show(Me, "メールアドレスと認識できません。", Me.Title, , MessageBoxImage.Warning)
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' BccPreviewLostKeyboardFocus
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtBcc_PreviewLostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtBcc.PreviewLostKeyboardFocus
        ' A rejected address keeps focus in the box. The CC and Reply-To boxes use the same rule.
        If CheckAddress(txtBcc.Text) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' CcPreviewLostKeyboardFocus
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtCc_PreviewLostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtCc.PreviewLostKeyboardFocus
        If CheckAddress(txtCc.Text) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' ReplyPreviewLostKeyboardFocus
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtReply_PreviewLostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtReply.PreviewLostKeyboardFocus
        If CheckAddress(txtReply.Text) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' 本文用メニュー設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBodyContextMenu()
        ' Rebuilds the body's context menu from _columnNames, skipping the blank entry so that
        ' every menu item is a real column.
        mnuBody.Items.Clear()
        Dim itm As MenuItem = Nothing
        For Each col As String In _columnNames
            If String.IsNullOrEmpty(col) Then
            Else
                itm = New MenuItem
                itm.Header = col

                ' The old items are discarded on each rebuild, and each new item gets its own
                ' Click handler.
                AddHandler itm.Click, AddressOf bodyMenuClick

                mnuBody.Items.Add(itm)
            End If
        Next
    End Sub

    Private Sub bodyMenuClick(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim itm As MenuItem = sender
        ' Inserts the placeholder <@column@> at the caret, replacing any selected text. Example:
        ' the MAIL item inserts <@MAIL@>.
        Me.txtBody.SelectedText = "<@" & itm.Header & "@>"
    End Sub

    ''' <summary>
    ''' Runs once the window's native handle exists, before Loaded, and hands the window to
    ''' CommonClass.WindowScale.
    ''' </summary>
    Private Sub SetteiSendTmplDetail_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub

End Class
