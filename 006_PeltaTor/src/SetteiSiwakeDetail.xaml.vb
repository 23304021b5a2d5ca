' Edits one mail-splitting setting, keyed by the format name: how a mail body is split into items,
' which From/To/Subject conditions apply, and where the items are written. The destination is an
' Access table, an Excel sheet, a CSV file, a table in the database given to the constructor, or a
' SQL Server table. On load, InitialScreen runs first; then the main database's table list and the
' CHUMON_D and CHUMON_Z column lists are filled; then DisplayData reads the SIWAKE row and its
' FIELD rows into the controls and the field grid. Column lists feed the grid's mapping combo box,
' and changing the output kind or table reloads them and drops mappings that no longer fit. The
' run button feeds the screen into SiwakeProc against a sample body, while the save button checks
' input with CheckEntry and writes SIWAKE and FIELD inside a transaction on the shared Database.
Imports Tortevex.Tsuhan.Common
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Siwake
Imports AdvanceSoftware.ExcelCreator.Xlsx

Public Partial Class SetteiSiwakeDetail
    Inherits Window

#Region "定数定義"
    ''' <summary>
    ''' Output choices as the screen sees them. The numeric codes stored in DB_OR_CSV follow a
    ''' different order, so DisplayData and UpdateData translate between the two by hand.
    ''' SelectedOutput derives the current member from the radio buttons.
    ''' </summary>
    Private Enum OutputKind
        Access
        Excel
        CSV
        Tsuhan
        SQLServer
    End Enum

    ''' <summary>
    ''' Written to FIELD.SECTION in place of an empty section on save, so a blank section survives
    ''' the round trip through the database.
    ''' </summary>
    Private Const FIELD_SECTION_NOTHING As String = "#NOTHING#"
    ''' <summary>
    ''' Joins server name and database name into the single DB_PATH value used for SQL Server
    ''' output.
    ''' </summary>
    Private Const COMP_DB_NAME_SEPARATOR As String = "\"
    ''' <summary>
    ''' Row count that PaddingData fills the field grid up to, giving the user blank rows to type
    ''' into; blank rows are skipped when running and saving.
    ''' </summary>
    Private Const DATA_MAX_COUNT As Integer = 500   '最大レコード数
    ''' <summary>
    ''' デフォルトの区切り文字
    ''' </summary>
    ''' <remarks></remarks>
    Private Const DEFAULT_SPLIT_CHAR As String = "="
#End Region

#Region "フィールド"
    ''' <summary>
    ''' 仕訳定義のフォーマット名称
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property FmtName() As String
        Set(ByVal value As String)
            ' The title shows the format name. _fmtName is also the key that DisplayData and
            ' UpdateData use, so it has to be set before the window loads.
            _fmtName = value
            Me.Title = "仕訳設定(" & _fmtName & ")"
        End Set
    End Property
    ''' <summary>
    ''' Key of the SIWAKE row and the FIELD rows this window reads and writes.
    ''' </summary>
    Private _fmtName As String = String.Empty
#End Region

#Region "フォーム コンストラクタ (複写)"
    ''' <summary>
    ''' フォームのコンストラクタ
    ''' </summary>
    ''' <remarks>
    ''' 【註】他のフォームにて本フォームをインスタンスとして保持し、複数回利用する事を前提としたコンストラクタ<br/>
    ''' </remarks>
    Public Sub New(ByRef db As Database)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db
    End Sub
#End Region

#Region "閉じるボタンクリック"
    ''' <summary>
    ''' 閉じるボタンクリック
    ''' </summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">起動時引数</param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        ' Closing writes nothing; only the save button runs UpdateData.
        Me.Close()
    End Sub
#End Region

#Region "画面ロード"
    ''' <summary>
    ''' 画面ロード
    ''' </summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">起動時引数</param>
    ''' <remarks></remarks>
    Private Sub SetteiSiwakeDetail_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        ' 画面の初期化
        Call InitialScreen()
        ' 出力先のテーブル名を表示する
        Call SetTableName(OutputKind.Tsuhan)
        ' 付随情報取得          ※sub procedure
        Call GetTsuhanDetailTableColumns()
        ' データの取得・設定    ※sub procedure
        Call DisplayData()
    End Sub
#End Region

#Region "初期処理"
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialScreen()
        ' Resets every input to its default before DisplayData fills in stored values. If
        ' optOutputMDB was not already checked, checking it raises optOutputChecked, which clears
        ' the other kinds' inputs and the column list.
        optOutputMDB.IsChecked = True
        txtMDBPath.Clear()
        ' Tag holds the path whose table list is currently loaded; the PreviewLostKeyboardFocus
        ' handlers compare against it to decide whether to reload.
        txtMDBPath.Tag = txtMDBPath.Text
        cboMDBTable.Items.Clear()
        chkMDBDuplicate.IsChecked = False
        txtExcelPath.Clear()
        ' Same rule for the Excel path and its sheet list.
        txtExcelPath.Tag = txtExcelPath.Text
        cboExcelTable.Items.Clear()
        chkExcelInsertHeader.IsChecked = True
        chkExcelAppend.IsChecked = True
        txtCsvPath.Clear()
        chkCsvInsertHeader.IsChecked = True
        chkCsvAppend.IsChecked = True
        cboTsuhanTable.Items.Clear()
        chkTsuhanDuplicate.IsChecked = False
        txtSQLServerName.Clear()
        txtSQLDbName.Clear()
        txtSQLUserName.Clear()
        txtSQLPasswd.Clear()
        cboSQLTable.Items.Clear()
        ' Split-by-separator is the default type with the default separator. The 特殊形式 combo and
        ' the line-feed checkbox stay disabled until optSplitExtra is checked.
        optSplitChar.IsChecked = True
        txtSplitChar.Text = DEFAULT_SPLIT_CHAR
        cboSplitExtra.SelectedIndex = -1
        cboSplitExtra.IsEnabled = False
        chkExistLF.IsChecked = False
        chkExistLF.IsEnabled = False
        txtPattern.Clear()
        txtFromCond.Clear()
        cboFromOpe.SelectedIndex = -1
        txtToCond.Clear()
        cboToOpe.SelectedIndex = -1
        txtSubjectCond.Clear()
        cboSubjectOpe.SelectedIndex = -1
        txtBody.Clear()
        grdResult.Items.Clear()
    End Sub

    ''' <summary>
    ''' Shared Checked handler for the five output options. It shows the panel for the chosen kind
    ''' and picks the mapping editor: a combo box of column names for Access, the main database and
    ''' SQL Server, or a free-text box for Excel and CSV, which have no schema to read.
    ''' </summary>
    Private Sub optOutputChecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles optOutputMDB.Checked, optOutputExcel.Checked, optOutputCSV.Checked, optOutputTsuhan.Checked, optOutputSQLServer.Checked

        Dim rb As RadioButton = CType(sender, RadioButton)

        ' These column names belong to the previous output's table, so they are dropped. They come
        ' back only when a table is selected again through GetColumnNames.
        _columnNames.Clear()

        ' Options are matched by control name. Each branch sets all eight visibilities, so no
        ' panel from the previous choice stays shown.
        If String.Compare(rb.Name, optOutputMDB.Name) = 0 Then
            grdOutputMDB.Visibility = Windows.Visibility.Visible
            grdOutputExcel.Visibility = Windows.Visibility.Collapsed
            grdOutputCSV.Visibility = Windows.Visibility.Collapsed
            grdOutputTsuhan.Visibility = Windows.Visibility.Collapsed
            grdOutputSQLServer.Visibility = Windows.Visibility.Collapsed
            btnRef.Visibility = Windows.Visibility.Visible
            cboDbItemName.Visibility = Windows.Visibility.Visible
            txtDbItemName.Visibility = Windows.Visibility.Collapsed
        ElseIf String.Compare(rb.Name, optOutputExcel.Name) = 0 Then
            grdOutputMDB.Visibility = Windows.Visibility.Collapsed
            grdOutputExcel.Visibility = Windows.Visibility.Visible
            grdOutputCSV.Visibility = Windows.Visibility.Collapsed
            grdOutputTsuhan.Visibility = Windows.Visibility.Collapsed
            grdOutputSQLServer.Visibility = Windows.Visibility.Collapsed
            btnRef.Visibility = Windows.Visibility.Visible
            cboDbItemName.Visibility = Windows.Visibility.Collapsed
            txtDbItemName.Visibility = Windows.Visibility.Visible
        ElseIf String.Compare(rb.Name, optOutputCSV.Name) = 0 Then
            grdOutputMDB.Visibility = Windows.Visibility.Collapsed
            grdOutputExcel.Visibility = Windows.Visibility.Collapsed
            grdOutputCSV.Visibility = Windows.Visibility.Visible
            grdOutputTsuhan.Visibility = Windows.Visibility.Collapsed
            grdOutputSQLServer.Visibility = Windows.Visibility.Collapsed
            btnRef.Visibility = Windows.Visibility.Visible
            cboDbItemName.Visibility = Windows.Visibility.Collapsed
            txtDbItemName.Visibility = Windows.Visibility.Visible
        ElseIf String.Compare(rb.Name, optOutputTsuhan.Name) = 0 Then
            grdOutputMDB.Visibility = Windows.Visibility.Collapsed
            grdOutputExcel.Visibility = Windows.Visibility.Collapsed
            grdOutputCSV.Visibility = Windows.Visibility.Collapsed
            grdOutputTsuhan.Visibility = Windows.Visibility.Visible
            grdOutputSQLServer.Visibility = Windows.Visibility.Collapsed
            ' Hidden rather than Collapsed keeps the browse button's space in the layout; the main
            ' database and SQL Server outputs have no file to pick.
            btnRef.Visibility = Windows.Visibility.Hidden
            cboDbItemName.Visibility = Windows.Visibility.Visible
            txtDbItemName.Visibility = Windows.Visibility.Collapsed
        ElseIf String.Compare(rb.Name, optOutputSQLServer.Name) = 0 Then
            grdOutputMDB.Visibility = Windows.Visibility.Collapsed
            grdOutputExcel.Visibility = Windows.Visibility.Collapsed
            grdOutputCSV.Visibility = Windows.Visibility.Collapsed
            grdOutputTsuhan.Visibility = Windows.Visibility.Collapsed
            grdOutputSQLServer.Visibility = Windows.Visibility.Visible
            btnRef.Visibility = Windows.Visibility.Hidden
            cboDbItemName.Visibility = Windows.Visibility.Visible
            txtDbItemName.Visibility = Windows.Visibility.Collapsed
        End If

        ' Runs after the switch, when the sender is already checked, so SelectedOutput reports the
        ' new kind and only the other kinds' inputs are cleared.
        ClearOutputElement()

    End Sub

    ''' <summary>
    ''' Clears the path, table and connection inputs of every kind except the selected one, so
    ''' running or saving cannot pick up leftovers. For example, SiwakeValidation always sends the
    ''' SQL Server user and password, and these are empty unless SQL Server is chosen.
    ''' </summary>
    Private Sub ClearOutputElement()

        If SelectedOutput() <> OutputKind.Access Then
            txtMDBPath.Clear()
            cboMDBTable.SelectedIndex = -1
        End If

        If SelectedOutput() <> OutputKind.Excel Then
            txtExcelPath.Clear()
            cboExcelTable.SelectedIndex = -1
        End If

        If SelectedOutput() <> OutputKind.CSV Then
            txtCsvPath.Clear()
        End If

        If SelectedOutput() <> OutputKind.Tsuhan Then
            cboTsuhanTable.SelectedIndex = -1
        End If

        If SelectedOutput() <> OutputKind.SQLServer Then
            txtSQLServerName.Clear()
            txtSQLDbName.Clear()
            txtSQLUserName.Clear()
            txtSQLPasswd.Clear()
            cboSQLTable.SelectedIndex = -1
        End If

    End Sub

#End Region

#Region "MDBファイル参照"
    ''' <summary>
    ''' Puts the picked file into the active kind's path box and loads its table or sheet list; CSV
    ''' needs no list. Focus then goes back to the path box.
    ''' </summary>
    Private Sub btnRef_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnRef.Click

        Dim fileName As String = String.Empty
        ' Cancelling the dialog leaves every path box untouched.
        If Not GetOutputFileName(fileName) Then Exit Sub

        If optOutputMDB.IsChecked = True Then
            Me.txtMDBPath.Text = fileName
            ' SelectedOutput is Access in this branch, so the Access table list is reloaded for
            ' the new file.
            Call SetTableName(SelectedOutput())
            Keyboard.Focus(Me.txtMDBPath)
        ElseIf optOutputExcel.IsChecked = True Then
            Me.txtExcelPath.Text = fileName
            Call SetSheetName()
            Keyboard.Focus(Me.txtExcelPath)
        ElseIf optOutputCSV.IsChecked = True Then
            txtCsvPath.Text = fileName
            Keyboard.Focus(Me.txtCsvPath)
        End If
    End Sub

    ''' <summary>
    ''' Shows an open-file dialog set up for the output kind. It returns True with the chosen path
    ''' in fileName, or False on cancel. The Access file must already exist, while Excel and CSV
    ''' names may be files that do not exist yet.
    ''' </summary>
    Private Function GetOutputFileName(ByRef fileName As String) As Boolean
        'OpenFileDialogクラスのインスタンスを作成
        Dim ofd As New Microsoft.Win32.OpenFileDialog

        '[ファイルの種類]に表示される選択肢を指定
        ofd.AddExtension = True
        ofd.CheckPathExists = True
        ' No filter is set for the main database or SQL Server; btnRef is hidden for both, so the
        ' button does not reach this path for them.
        If optOutputMDB.IsChecked = True Then
            ofd.CheckFileExists = True
            ofd.Filter = "MS Accessデータベース(*.accdb)|*.accdb"
        ElseIf optOutputExcel.IsChecked = True Then
            ofd.CheckFileExists = False
            ofd.Filter = "MS Excelファイル(*.xlsx)|*.xlsx"
        ElseIf optOutputCSV.IsChecked = True Then
            ofd.CheckFileExists = False
            ofd.Filter = "CSVファイル(*.csv)|*.csv|テキストファイル(*.txt)|*.txt|全て(*.*)|*.*"
        End If
        ofd.FilterIndex = 0

        ' Starts in the user's documents folder. RestoreDirectory puts the process's current
        ' directory back after the dialog closes.
        ofd.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)

        ofd.Multiselect = False
        ofd.ReadOnlyChecked = False
        ofd.RestoreDirectory = True
        ofd.ShowReadOnly = False
        ofd.Title = Me.Title

        'ダイアログを表示する
        If ofd.ShowDialog(Me) = True Then
            'OKボタンがクリックされたとき、選択されたファイル名を返す
            fileName = ofd.FileName
            Return True
        Else
            Return False
        End If

    End Function
#End Region

#Region "テーブル名の設定"
    ''' <summary>
    ''' テーブル名を設定する
    ''' </summary>
    ''' <param name="output"></param>
    ''' <remarks></remarks>
    Private Sub SetTableName(ByVal output As OutputKind)

        ' Fills the table list for the Access file or the main database; for other kinds it only
        ' drops the column names. Each branch opens its own Database, reads the table names, and
        ' disconnects in the inner Finally before the outer Catch shows any error. The wait cursor
        ' is restored either way.
        Dim sbQuery As New StringBuilder()
        Dim tables As New List(Of String)

        _columnNames.Clear()
        Select Case output
            Case OutputKind.Access

                ' Clearing the source first drops the old selection. The SelectionChanged handler
                ' ignores the resulting index of -1, so no column load runs for an empty choice.
                cboMDBTable.ItemsSource = Nothing

                Dim curBackup As Cursor = Me.Cursor

                Me.Cursor = Cursors.Wait

                Try
                    ' The connection string is built from the path box alone, so an empty or wrong
                    ' path surfaces as a connection error in the message box.
                    Dim db As New Database(Database.DataTypeKind.Access)
                    db.ConnectionString = db.MakeConnectionString(Me.txtMDBPath.Text)

                    db.Connect()

                    Try
                        ' テーブルリストの取得
                        db.GetTables(tables)

                        cboMDBTable.ItemsSource = tables
                    Catch
                        ' Rethrown so the outer handler can report it, after the Finally below has
                        ' disconnected.
                        Throw
                    Finally
                        db.Disconnect()
                    End Try

                Catch ex As Exception
                    MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
                Finally
                    Me.Cursor = curBackup
                End Try
            Case OutputKind.Tsuhan

                cboTsuhanTable.ItemsSource = Nothing

                Dim curBackup As Cursor = Me.Cursor

                Me.Cursor = Cursors.Wait

                Try
                    ' A separate Database is opened and closed here; _db itself is only read for
                    ' its type and connection string.
                    Dim db As New Database(_db.DBType)
                    db.ConnectionString = _db.ConnectionString

                    db.Connect()

                    Try
                        ' テーブルリストの取得
                        db.GetTables(tables)

                        cboTsuhanTable.ItemsSource = tables
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try

                Catch ex As Exception
                    MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
                Finally
                    Me.Cursor = curBackup
                End Try
        End Select

    End Sub
    ''' <summary>
    ''' Shared Database given to the constructor. It reads and writes the SIWAKE and FIELD settings
    ''' and supplies the type and connection string for main-database lookups.
    ''' </summary>
    Dim _db As Database = Nothing

#End Region

#Region "シートリストの設定"
    ''' <summary>
    ''' シート名リストを取得する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetSheetName()

        Try
            ' Reads sheet names through the shared XlsxCreator. If the call throws, the error is
            ' shown and the previous list stays in place, since the assignment is never reached.
            Dim sheets As List(Of String) = CommonClass.GetSheetName(xlsx, txtExcelPath.Text)

            cboExcelTable.ItemsSource = sheets
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
#End Region

#Region "SQLServer"
    ''' <summary>
    ''' 選択されている出力方法
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SelectedOutput() As OutputKind

        ' Returns the checked output, or Access when no option is checked. Callers therefore
        ' cannot tell "none" from Access, which is why CheckEntry tests the radio buttons
        ' directly.
        If optOutputMDB.IsChecked = True Then
            Return OutputKind.Access
        ElseIf optOutputExcel.IsChecked = True Then
            Return OutputKind.Excel
        ElseIf optOutputCSV.IsChecked = True Then
            Return OutputKind.CSV
        ElseIf optOutputTsuhan.IsChecked = True Then
            Return OutputKind.Tsuhan
        ElseIf optOutputSQLServer.IsChecked = True Then
            Return OutputKind.SQLServer
        Else
            Return OutputKind.Access
        End If

    End Function

    ''' <summary>
    ''' テーブル一覧の取得
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSQLGetTable_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSQLGetTable.Click

        ' パラメータチェック
        If String.IsNullOrEmpty(txtSQLServerName.Text) Then
            ' The password is not required here, so an empty password is passed on to the
            ' connection string.
            MessageBoxEx.Show(Me, "コンピュータ名を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
            Keyboard.Focus(txtSQLServerName)
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtSQLDbName.Text) Then
            MessageBoxEx.Show(Me, "データベース名を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
            Keyboard.Focus(txtSQLDbName)
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtSQLUserName.Text) Then
            MessageBoxEx.Show(Me, "ユーザー名を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
            Keyboard.Focus(txtSQLUserName)
            Exit Sub
        End If

        ' テーブルリストの設定
        SetSQLTable()

    End Sub

    ''' <summary>
    ''' テーブル一覧の取得処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetSQLTable()

        ' Lists the tables of the SQL Server database named in the connection boxes. Both the
        ' button and DisplayData call it, the latter before restoring the saved table selection.
        Dim curBackup As Cursor = Me.Cursor

        Me.Cursor = Cursors.Wait

        cboSQLTable.ItemsSource = Nothing

        Try
            Dim db As New Database(Database.DataTypeKind.SQLServer)
            db.ConnectionString = db.MakeConnectionString(Me.txtSQLServerName.Text, _
                                                          Me.txtSQLDbName.Text, _
                                                          Me.txtSQLUserName.Text, _
                                                          Me.txtSQLPasswd.Password _
                                                          )

            db.Connect()

            Try
                Dim tables As New List(Of String)

                ' テーブルリストの取得
                db.GetTables(tables)

                cboSQLTable.ItemsSource = tables
            Catch
                Throw
            Finally
                db.Disconnect()
            End Try

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = curBackup
        End Try
    End Sub
#End Region

#Region "選択テーブル変更処理"
    ''' <summary>
    ''' Accessのテーブル変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboMDBTable_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboMDBTable.SelectionChanged
        ' An index of -1 comes from clearing or replacing the list; a column load at that point
        ' would have no table to read.
        If cboMDBTable.SelectedIndex = -1 Then Exit Sub

        GetColumnNames()
    End Sub

    ''' <summary>
    ''' 通販データベースのテーブル変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboTsuhanTable_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboTsuhanTable.SelectionChanged
        If cboTsuhanTable.SelectedIndex = -1 Then Exit Sub

        GetColumnNames()
    End Sub

    ''' <summary>
    ''' SQLServerのテーブル変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboSQLTable_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboSQLTable.SelectionChanged
        ' Same rule as the Access and main-database handlers: each real selection change reloads
        ' _columnNames for the new table.
        If cboSQLTable.SelectedIndex = -1 Then Exit Sub

        GetColumnNames()
    End Sub

    ''' <summary>
    ''' カラム名保持
    ''' </summary>
    ''' <remarks></remarks>
    Dim _columnNames As New List(Of String)

    ''' <summary>
    ''' 項目設定の一覧
    ''' </summary>
    ''' <remarks></remarks>
    Dim data As New ViewModelSetteiSiwakeDetailField

    ''' <summary>
    ''' カラム名取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetColumnNames()
        ' Rebuilds _columnNames for the table chosen under the current output kind, then drops
        ' mappings the lists no longer contain. Excel and CSV read no table, so for them the list
        ' ends up holding only the blank entry.
        Dim curBackup As Cursor = Me.Cursor

        Me.Cursor = Cursors.Wait

        _columnNames.Clear()

        Try
            Select Case SelectedOutput()
                Case OutputKind.Access
                    Dim db As New Database(Database.DataTypeKind.Access)
                    db.ConnectionString = db.MakeConnectionString(Me.txtMDBPath.Text)

                    db.Connect()

                    Try
                        db.GetColumns(CType(cboMDBTable.SelectedValue, String), _columnNames)
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try

                Case OutputKind.Tsuhan
                    Dim db As New Database(_db.DBType)
                    db.ConnectionString = _db.ConnectionString

                    db.Connect()

                    Try
                        ' If SelectedValue yields no name, the selected item itself is used, so
                        ' either way of setting the combo box supplies a table name.
                        Dim tableName As String = CType(cboTsuhanTable.SelectedValue, String)
                        If String.IsNullOrEmpty(tableName) Then
                            tableName = CType(cboTsuhanTable.SelectedItem, String)
                        End If

                        ' テーブルの列名取得
                        db.GetColumns(tableName, _columnNames)
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try

                Case OutputKind.SQLServer
                    Dim db As New Database(Database.DataTypeKind.SQLServer)
                    db.ConnectionString = db.MakeConnectionString(Me.txtSQLServerName.Text, _
                                                                  Me.txtSQLDbName.Text, _
                                                                  Me.txtSQLUserName.Text, _
                                                                  Me.txtSQLPasswd.Password _
                                                                  )

                    db.Connect()

                    Try
                        db.GetColumns(CType(cboSQLTable.SelectedValue, String), _columnNames)
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try
            End Select
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = curBackup
        End Try

        ' The blank first entry lets the grid's combo box offer "no mapping". It is added even
        ' after a failed load, so after an error the list is just the blank entry.
        _columnNames.Insert(0, String.Empty)

        ' Any mapping not found in its own table's column list is cleared. With only the blank
        ' entry present, every destination-table mapping is cleared.
        For Each value As SetteiSiwakeDetailField In data.Fields
            ' Rows reading from CHUMON_D or CHUMON_Z, compared ignoring case, are checked against
            ' those tables' columns loaded at startup; all other rows use the output table's
            ' columns. For example, a row with OtherTable "chumon_d" and DbItemName "QTY" keeps
            ' its mapping only if "QTY" is in _chumondNames.
            Dim names As List(Of String) = Me._columnNames
            If String.Compare(value.OtherTable, "CHUMON_D", True) = 0 Then
                names = Me._chumondNames
            ElseIf String.Compare(value.OtherTable, "CHUMON_Z", True) = 0 Then
                names = Me._chumonzNames
            End If
            ' List.Contains compares case-sensitively, so a stored name that differs from the
            ' column only in case is cleared.
            If String.IsNullOrEmpty(value.DbItemName) = False AndAlso names.Contains(value.DbItemName) = False Then
                value.DbItemName = String.Empty
            End If
        Next

    End Sub
#End Region

#Region "データ表示"
    ''' <summary>
    ''' データを表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisplayData()

        ' Loads the SIWAKE row for _fmtName together with its FIELD rows in ORD order. The outer
        ' join gives one row per field, or a single row with empty field columns when the setting
        ' has none. Header values come from the first row, and rows with an empty ITEM_NAME are
        ' skipped, which takes care of that single row.
        Dim strSQL As String

        Dim curBackup As Cursor = Me.Cursor

        Me.Cursor = Cursors.Wait

        Try
            ' The format name is placed inside the quoted SQL literal after passing through
            ' _db.Escape. The XML literal's text becomes the SQL statement.
            Dim xml As XElement = <SQL>
				SELECT
					[SIWAKE].[DB_OR_CSV]
					,[SIWAKE].[DB_PATH]
					,[SIWAKE].[TBL_NAME]
					,[SIWAKE].[OVERWRITE]
					,[SIWAKE].[CSV_PATH]
					,[SIWAKE].[CSV_TOUT]
					,[SIWAKE].[CSV_APPEND]
					,[SIWAKE].[USER]
					,[SIWAKE].[PASS]
					,[SIWAKE].[SIWAKE_TYPE]
					,[SIWAKE].[SPLIT_CHAR]
					,[SIWAKE].[SPLITC_CRLF]
					,[SIWAKE].[KART_ITEM]
					,[SIWAKE].[COND_FROM]
					,[SIWAKE].[OPE_FROM]
					,[SIWAKE].[COND_TO]
					,[SIWAKE].[OPE_TO]
					,[SIWAKE].[COND_SUBJECT]
					,[SIWAKE].[OPE_SUBJECT]
					,[FIELD].[ITEM_NAME]
					,[FIELD].[DB_ITEM_NAME]
					,[FIELD].[ITEM_TYPE]
					,[FIELD].[MULTILINE]
					,[FIELD].[OTHER_TABLE]
					,[FIELD].[SECTION]
				FROM [SIWAKE]
					LEFT OUTER JOIN [FIELD]
						ON [FIELD].[FMT_NAME] = [SIWAKE].[FMT_NAME]
				WHERE [SIWAKE].[FMT_NAME] = '<%= _db.Escape(_fmtName) %>'
				ORDER BY
					[FIELD].[ORD]
			 </SQL>

            ' Trimming and turning tabs into spaces strip the indentation the XML literal carries
            ' into its text.
            strSQL = xml.Value.Trim().Replace(ControlChars.Tab, " "c)

            Using dt As DataTable = _db.Read(strSQL)
                ' With no SIWAKE row, the controls keep InitialScreen's defaults and the field
                ' grid ends up holding only padding rows.
                If 0 < dt.Rows.Count Then
                    With dt.Rows(0)
                        ' An empty DB_OR_CSV reads as 0, which matches no case and leaves the
                        ' Access option from InitialScreen checked.
                        Select Case StringLib.EmptyToZeroI(.Item("DB_OR_CSV").ToString())
                            Case 1
                                ' Checking the option first lets optOutputChecked clear the other
                                ' kinds' inputs. The table list then has to be loaded before the
                                ' stored table name can be selected from it.
                                optOutputMDB.IsChecked = True
                                Me.txtMDBPath.Text = StringLib.NullToEmpty(.Item("DB_PATH").ToString())
                                Call SetTableName(OutputKind.Access)
                                ' Selecting the stored name raises cboMDBTable_SelectionChanged,
                                ' which loads the columns. If the table no longer exists, nothing
                                ' is selected.
                                cboMDBTable.SelectedValue = StringLib.NullToEmpty(.Item("TBL_NAME").ToString())
                                ' Any nonzero number counts as True. The checkbox is only ever set
                                ' here, since InitialScreen already left it unchecked.
                                If StringLib.EmptyToZeroI(.Item("OVERWRITE").ToString()) Then
                                    chkMDBDuplicate.IsChecked = True
                                Else
                                End If
                            Case 2
                                optOutputCSV.IsChecked = True
                                txtCsvPath.Text = StringLib.NullToEmpty(.Item("CSV_PATH").ToString())
                                ' Same 0/1 convention. CSV and Excel output share the CSV_TOUT and
                                ' CSV_APPEND columns for their header and append flags.
                                If StringLib.EmptyToZeroI(.Item("CSV_TOUT").ToString()) Then
                                    chkCsvInsertHeader.IsChecked = True
                                Else
                                    chkCsvInsertHeader.IsChecked = False
                                End If
                                If StringLib.EmptyToZeroI(.Item("CSV_APPEND").ToString()) Then
                                    chkCsvAppend.IsChecked = True
                                Else
                                    chkCsvAppend.IsChecked = False
                                End If
                            Case 3
                                optOutputExcel.IsChecked = True
                                ' Excel output keeps its file path in DB_PATH and its sheet name
                                ' in TBL_NAME, the same columns UpdateData writes them to.
                                txtExcelPath.Text = StringLib.NullToEmpty(.Item("DB_PATH").ToString())
                                Call SetSheetName()
                                cboExcelTable.SelectedValue = StringLib.NullToEmpty(.Item("TBL_NAME").ToString())
                                If StringLib.EmptyToZeroI(.Item("CSV_TOUT").ToString()) Then
                                    chkExcelInsertHeader.IsChecked = True
                                Else
                                    chkExcelInsertHeader.IsChecked = False
                                End If
                                If StringLib.EmptyToZeroI(.Item("CSV_APPEND").ToString()) Then
                                    chkExcelAppend.IsChecked = True
                                Else
                                    chkExcelAppend.IsChecked = False
                                End If
                            Case 4
                                optOutputTsuhan.IsChecked = True
                                ' Loaded filled the main database's table list before DisplayData
                                ' runs, so the stored name can be selected without a reload.
                                cboTsuhanTable.SelectedValue = StringLib.NullToEmpty(.Item("TBL_NAME").ToString())
                                If StringLib.EmptyToZeroI(.Item("OVERWRITE").ToString()) Then
                                    chkTsuhanDuplicate.IsChecked = True
                                Else
                                End If
                            Case 5
                                optOutputSQLServer.IsChecked = True
                                ' DB_PATH holds the server and database joined by
                                ' COMP_DB_NAME_SEPARATOR. The split is at the last separator, so
                                ' "HOST\ORDERS" gives server "HOST" and database "ORDERS", and any
                                ' earlier separator stays in the server name. With no separator,
                                ' the whole value is the database name and the server is blank.
                                Dim dbPath As String = StringLib.NullToEmpty(.Item("DB_PATH").ToString())
                                Dim pos As Integer = dbPath.LastIndexOf(COMP_DB_NAME_SEPARATOR)
                                If -1 < pos Then
                                    txtSQLServerName.Text = dbPath.Substring(0, pos)
                                    txtSQLDbName.Text = dbPath.Substring(pos + 1)
                                Else
                                    txtSQLServerName.Clear()
                                    txtSQLDbName.Text = dbPath
                                End If
                                txtSQLUserName.Text = StringLib.NullToEmpty(.Item("USER").ToString())
                                txtSQLPasswd.Password = StringLib.NullToEmpty(.Item("PASS").ToString())
                                ' The connection boxes must be filled first, because SetSQLTable
                                ' builds its connection string from them.
                                Call SetSQLTable()
                                cboSQLTable.SelectedValue = StringLib.NullToEmpty(.Item("TBL_NAME").ToString())
                        End Select

                        ' Called for every kind so that _columnNames matches the restored table,
                        ' even when selecting it raised no SelectionChanged. It runs before the
                        ' FIELD rows are read below, so its mapping check applies to the rows held
                        ' before this load, not to the stored mappings.
                        Call GetColumnNames()

                        ' Split types are 0 for split character, 10 for 自由形式 and 11 for 本文. Any
                        ' other value is taken as the Tag of a 特殊形式 item ("1" to "9", "12") and selected
                        ' through SelectedValuePath="Tag".
                        Select Case StringLib.EmptyToZeroI(.Item("SIWAKE_TYPE").ToString())
                            Case 0
                                optSplitChar.IsChecked = True
                                txtSplitChar.Text = StringLib.NullToEmpty(.Item("SPLIT_CHAR").ToString())
                            Case 10
                                optSplitFreeline.IsChecked = True
                            Case 11
                                optSplitBody.IsChecked = True
                            Case Else
                                optSplitExtra.IsChecked = True
                                cboSplitExtra.SelectedValue = StringLib.NullToEmpty(.Item("SIWAKE_TYPE").ToString())
                                ' SPLITC_CRLF is restored only for 特殊形式, the only type whose
                                ' line-feed checkbox is enabled.
                                If StringLib.EmptyToZeroI(.Item("SPLITC_CRLF").ToString()) Then
                                    chkExistLF.IsChecked = True
                                Else
                                    chkExistLF.IsChecked = False
                                End If
                        End Select

                        ' KART_ITEM holds whatever txtPattern shows: the pattern setting, or the
                        ' body setting when the 本文 type is chosen.
                        txtPattern.Text = StringLib.NullToEmpty(.Item("KART_ITEM").ToString())
                        txtFromCond.Text = StringLib.NullToEmpty(.Item("COND_FROM").ToString())
                        ' Comparator combos are set by value. A stored value missing from a list
                        ' leaves no selection, which CheckEntry reports on save if that
                        ' condition's text is filled.
                        cboFromOpe.SelectedValue = StringLib.NullToEmpty(.Item("OPE_FROM").ToString())
                        txtToCond.Text = StringLib.NullToEmpty(.Item("COND_TO").ToString())
                        cboToOpe.SelectedValue = StringLib.NullToEmpty(.Item("OPE_TO").ToString())
                        txtSubjectCond.Text = StringLib.NullToEmpty(.Item("COND_SUBJECT").ToString())
                        cboSubjectOpe.SelectedValue = StringLib.NullToEmpty(.Item("OPE_SUBJECT").ToString())

                    End With
                End If

                ' The field list is rebuilt from the query on each load; the header assignments
                ' above do not touch data.Fields.
                data.Fields.Clear()

                For Each row As DataRow In dt.Rows
                    If String.IsNullOrEmpty(row.Item("ITEM_NAME").ToString()) Then
                        Continue For
                    End If

                    Dim fldinf As New SetteiSiwakeDetailField

                    fldinf.ItemName = StringLib.NullToEmpty(row.Item("ITEM_NAME").ToString())
                    fldinf.DbItemName = StringLib.NullToEmpty(row.Item("DB_ITEM_NAME").ToString())
                    fldinf.ItemType = StringLib.EmptyToZeroS(row.Item("ITEM_TYPE").ToString())
                    ' Any nonzero MULTILINE value means a multiline item.
                    If StringLib.EmptyToZeroI(row.Item("MULTILINE").ToString()) Then
                        fldinf.Multiline = True
                    Else
                        fldinf.Multiline = False
                    End If
                    fldinf.OtherTable = StringLib.NullToEmpty(row.Item("OTHER_TABLE").ToString())
                    ' A NULL SECTION gives an empty string from ToString, so both NULL and the
                    ' marker end up as an empty section.
                    If String.Compare(row.Item("SECTION").ToString(), FIELD_SECTION_NOTHING) <> 0 Then
                        fldinf.Section = StringLib.NullToEmpty(row.Item("SECTION").ToString())
                    Else
                        fldinf.Section = String.Empty
                    End If

                    data.Fields.Add(fldinf)

                Next

                ' The grid gets its data before PaddingData runs, because PaddingData counts the
                ' grid's items.
                grdField.DataContext = data
            End Using

            ' パディング処理
            PaddingData()
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' Records the paths as loaded, even after an error, so leaving a path box unchanged
            ' does not reload its list and lose the restored selection.
            txtMDBPath.Tag = txtMDBPath.Text
            txtExcelPath.Tag = txtExcelPath.Text
            Me.Cursor = curBackup
        End Try

    End Sub
#End Region

#Region "パディング処理"
    ''' <summary>
    ''' パディング処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PaddingData()

        ' Tops up data.Fields with blank rows. The loop bound is inclusive, so starting from 3
        ' rows it adds 498 (indexes 3 to 500) and the grid holds 501. At 500 rows or more, nothing
        ' is added.
        If grdField.Items.Count < DATA_MAX_COUNT Then
            ' データを追加する
            Dim fldinf As SetteiSiwakeDetailField = Nothing
            For i As Integer = grdField.Items.Count To DATA_MAX_COUNT
                fldinf = New SetteiSiwakeDetailField
                data.Fields.Add(fldinf)
            Next
        End If

    End Sub
#End Region

#Region "仕訳実行"
    ''' <summary>
    ''' 仕訳実行
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSiwake_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSiwake.Click
        ' Runs the current screen settings against the sample body without saving; CheckEntry is
        ' not called first.
        SiwakeValidation()
    End Sub

    ''' <summary>
    ''' Builds a SiwakeProc from the screen and runs its Validation on txtBody, with one Result per
    ''' mapped row. It then shows each Result's DbFieldName and FieldValue in grdResult and switches
    ''' to the result tab. ApplicationException messages are shown as information, any other
    ''' exception as an error.
    ''' </summary>
    Private Sub SiwakeValidation()

        Dim curBackup As Cursor = Me.Cursor

        Try
            Me.Cursor = Cursors.Wait

            Dim siwake As SiwakeProc = Nothing

            ' SiwakeProc receives _db, but every setting below is taken from the screen, not from
            ' the saved SIWAKE row.
            siwake = New SiwakeProc(_db)

            siwake.FMT_NAME = _fmtName

            Select Case SelectedOutput()
                Case OutputKind.Access
                    siwake.DB_OR_CSV = Tortevex.Tsuhan.Data.Siwake.DBorCSVKind.Database
                    siwake.DB_PATH = txtMDBPath.Text
                    siwake.TBL_NAME = CType(cboMDBTable.SelectedValue, String)
                    siwake.OVERWRITE = Convert.ToByte(If(chkMDBDuplicate.IsChecked = True, 1, 0))
                Case OutputKind.Excel
                    siwake.DB_OR_CSV = Tortevex.Tsuhan.Data.Siwake.DBorCSVKind.Excel
                    siwake.CSV_PATH = txtExcelPath.Text
                    siwake.TBL_NAME = CType(Me.cboExcelTable.SelectedValue, String)
                    siwake.CSV_TOUT = Convert.ToByte(If(chkExcelInsertHeader.IsChecked = True, 1, 0))
                    siwake.CSV_APPEND = Convert.ToByte(If(Me.chkExcelAppend.IsChecked = True, 1, 0))
                Case OutputKind.CSV
                    siwake.DB_OR_CSV = Tortevex.Tsuhan.Data.Siwake.DBorCSVKind.CSV
                    siwake.CSV_PATH = Me.txtCsvPath.Text
                    siwake.CSV_TOUT = Convert.ToByte(If(chkCsvInsertHeader.IsChecked = True, 1, 0))
                    siwake.CSV_APPEND = Convert.ToByte(If(Me.chkCsvAppend.IsChecked = True, 1, 0))
                Case OutputKind.Tsuhan
                    siwake.DB_OR_CSV = Tortevex.Tsuhan.Data.Siwake.DBorCSVKind.Tokui
                    siwake.TBL_NAME = CType(cboTsuhanTable.SelectedValue, String)
                    siwake.OVERWRITE = Convert.ToByte(If(chkTsuhanDuplicate.IsChecked = True, 1, 0))
                Case OutputKind.SQLServer
                    siwake.DB_OR_CSV = Tortevex.Tsuhan.Data.Siwake.DBorCSVKind.SQLServer
                    ' Loading splits DB_PATH again at the last COMP_DB_NAME_SEPARATOR.
                    siwake.DB_PATH = Me.txtSQLServerName.Text & COMP_DB_NAME_SEPARATOR & Me.txtSQLDbName.Text
                    siwake.TBL_NAME = CType(Me.cboSQLTable.SelectedValue, String)
            End Select

            siwake.SPLIT_CHAR = txtSplitChar.Text
            siwake.KART_ITEM = txtPattern.Text
            siwake.COND_FROM = txtFromCond.Text
            siwake.OPE_FROM = CType(cboFromOpe.SelectedValue, String)
            siwake.COND_TO = txtToCond.Text
            siwake.OPE_TO = CType(cboToOpe.SelectedValue, String)

            siwake.COND_SUBJECT = Me.txtSubjectCond.Text
            siwake.OPE_SUBJECT = CType(cboSubjectOpe.SelectedValue, String)

            ' Always passed, whatever the output. ClearOutputElement empties these boxes unless
            ' SQL Server is chosen.
            siwake.USER = txtSQLUserName.Text
            siwake.PASS = txtSQLPasswd.Password

            ' If no split option is checked, SIWAKE_TYPE is not assigned here.
            If optSplitChar.IsChecked = True Then
                siwake.SIWAKE_TYPE = 0
            ElseIf optSplitExtra.IsChecked = True Then
                ' The 特殊形式 item's Tag string ("1" to "9", "12") becomes SIWAKE_TYPE, the same code
                ' DisplayData reads back.
                siwake.SIWAKE_TYPE = StringLib.EmptyToZeroB(cboSplitExtra.SelectedValue.ToString())
            ElseIf optSplitFreeline.IsChecked = True Then
                siwake.SIWAKE_TYPE = 10
            ElseIf optSplitBody.IsChecked = True Then
                siwake.SIWAKE_TYPE = 11
            End If

            ' IsChecked is a nullable Boolean, and the indeterminate null state counts as False.
            If chkExistLF.IsChecked.HasValue Then
                siwake.SPLITC_CRLF = chkExistLF.IsChecked.Value
            Else
                siwake.SPLITC_CRLF = False
            End If

            ' Starts empty and grows by one element per mapped row through ReDim Preserve. Rows
            ' with no DbItemName, including every blank padding row, are left out.
            Dim results As Tortevex.Tsuhan.Siwake.Result() = New Tortevex.Tsuhan.Siwake.Result() {}
            Dim idx As Integer = -1
            For Each item As SetteiSiwakeDetailField In grdField.Items
                If String.IsNullOrEmpty(item.DbItemName) Then
                    ' スキップ
                Else
                    idx += 1
                    ReDim Preserve results(idx)
                    results(idx) = New Tortevex.Tsuhan.Siwake.Result
                    results(idx).FieldName = item.ItemName
                    results(idx).DbFieldName = item.DbItemName
                    ' Only ItemType 2, which DbItemNameSelectionChanged sets for numeric columns,
                    ' is sent to SiwakeProc as 1; type 1 or no type is sent as 0. For example, a
                    ' row mapped to an Int32 column is sent as 1.
                    If item.ItemType.HasValue AndAlso item.ItemType.Value = 2 Then
                        results(idx).ItemType = 1
                    Else
                        results(idx).ItemType = 0
                    End If
                    results(idx).Multiline = Convert.ToByte(If(item.Multiline, 1, 0))
                    results(idx).Section = item.Section
                    results(idx).OtherTable = item.OtherTable
                    ' Every mapped row goes to destination 1.
                    results(idx).DestinationNo = 1
                End If
            Next

            ' Validation receives the array itself, and the loop below reads each Result's
            ' FieldValue after it returns.
            siwake.Validation(txtBody.Text, results)

            ' 表示
            Dim dt As New DataTable
            Dim dr As DataRow = Nothing

            dt.Columns.Add("DBITEMNAME", GetType(String))
            dt.Columns.Add("RESULT", GetType(String))
            For Each result As Tortevex.Tsuhan.Siwake.Result In results
                dr = dt.NewRow
                dr.Item("DBITEMNAME") = result.DbFieldName
                dr.Item("RESULT") = result.FieldValue
                dt.Rows.Add(dr)
            Next

            Me.grdResult.DataContext = dt

            MessageBoxEx.Show(Me, "終了しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)

            ' The result tab is selected only after success; on an exception the current tab
            ' stays.
            tabResult.IsSelected = True

        Catch ex As ApplicationException
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = curBackup
        End Try
    End Sub
#End Region

#Region "データ削除"
    ''' <summary>
    ''' 全件削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDeleteAll.Click

        ' No is the default button, so pressing Enter keeps the rows.
        Select Case MessageBoxEx.Show(Me, "全件削除しますか？", Me.Title, _
                                      MessageBoxButton.YesNo, MessageBoxImage.Question, _
                                      MessageBoxResult.No)
            Case MessageBoxResult.Yes
                ' After clearing, PaddingData refills the grid with blank rows.
                data.Fields.Clear()
            Case Else
                Exit Sub
        End Select

        ' パディング処理
        PaddingData()
    End Sub

    ''' <summary>
    ''' 行削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDeleteRow_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDeleteRow.Click

        ' The selected row may be a blank padding row; after confirmation it is removed like any
        ' other.
        Dim item As SetteiSiwakeDetailField = CType(grdField.SelectedItem, SetteiSiwakeDetailField)
        If item Is Nothing Then Return

        Select Case MessageBoxEx.Show(Me, "選択行(" + item.ItemName + ")を削除しますか？", Me.Title, _
                                      MessageBoxButton.YesNo, MessageBoxImage.Question, _
                                      MessageBoxResult.No)
            Case MessageBoxResult.Yes
                ' Padding only adds rows when fewer than DATA_MAX_COUNT remain. Removing one of
                ' 501 rows leaves 500, and nothing is added back.
                data.Fields.Remove(item)
            Case Else
                Exit Sub
        End Select

        ' パディング処理
        PaddingData()
    End Sub
#End Region

#Region "上へボタン"
    ''' <summary>
    ''' 上へボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnUp.Click

        If Me.grdField.SelectedItem IsNot Nothing Then
            ' Row 0 cannot move up. Move shifts the item inside data.Fields, and the grid shows
            ' the new order.
            If Me.grdField.SelectedIndex < 1 Then
                Exit Sub
            End If
            data.Fields.Move(Me.grdField.SelectedIndex, Me.grdField.SelectedIndex - 1)

            Me.grdField.ScrollIntoView(Me.grdField.SelectedItem)
        End If

    End Sub
#End Region


#Region "下へボタン"
    ''' <summary>
    ''' 下へボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDown.Click

        If Me.grdField.SelectedItem IsNot Nothing Then
            ' With 501 rows, the last index is 500 and Count - 2 is 499, so the last row exits
            ' here and cannot move down.
            If grdField.SelectedIndex > grdField.Items.Count - 2 Then
                Exit Sub
            End If
            data.Fields.Move(Me.grdField.SelectedIndex, Me.grdField.SelectedIndex + 1)

            Me.grdField.ScrollIntoView(Me.grdField.SelectedItem)
        End If

    End Sub
#End Region


#Region "仕訳形式変更"
    ''' <summary>
    ''' 特殊形式チェック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub optSplitExtra_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles optSplitExtra.Checked
        ' If nothing is chosen, the combo defaults to its first item, so SelectedValue is set when
        ' running or saving as long as the list has items.
        cboSplitExtra.IsEnabled = True
        If cboSplitExtra.SelectedValue Is Nothing Then cboSplitExtra.SelectedIndex = 0
        chkExistLF.IsEnabled = True
    End Sub
    ''' <summary>
    ''' 特殊形式のチェックを外す
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub optSplitExtra_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles optSplitExtra.Unchecked
        ' Leaving 特殊形式 clears both its choice and the line-feed flag, so SPLITC_CRLF is saved as 0
        ' for every other split type.
        cboSplitExtra.SelectedIndex = -1
        cboSplitExtra.IsEnabled = False
        chkExistLF.IsChecked = False
        chkExistLF.IsEnabled = False
    End Sub

    ''' <summary>
    ''' 区切り文字チェック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub optSplitChar_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles optSplitChar.Checked
        ' Puts the default separator back when the box is empty, for example after
        ' optSplitChar_Unchecked cleared it.
        txtSplitChar.IsEnabled = True
        If String.IsNullOrEmpty(txtSplitChar.Text) Then
            txtSplitChar.Text = DEFAULT_SPLIT_CHAR
        End If
        ' The mail-set button is only offered with a separator because ParseBody splits lines on
        ' txtSplitChar. Its label follows the button's visibility.
        Me.btnSetFromMail.Visibility = Windows.Visibility.Visible
        Me.lblSetFromMail.Visibility = Me.btnSetFromMail.Visibility
    End Sub

    ''' <summary>
    ''' 区切り文字のチェックを外す
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub optSplitChar_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles optSplitChar.Unchecked
        ' Clearing means SPLIT_CHAR is saved empty for every other split type.
        txtSplitChar.Clear()
        txtSplitChar.IsEnabled = False
        Me.btnSetFromMail.Visibility = Windows.Visibility.Hidden
        Me.lblSetFromMail.Visibility = Me.btnSetFromMail.Visibility
    End Sub
#End Region

#Region "確定ボタン"
    ''' <summary>
    ''' Validates first, then runs UpdateData between setting _db.Transaction to True and back to
    ''' False. Any exception calls _db.RollBack before the message is shown.
    ''' </summary>
    Private Sub btnEntry_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnEntry.Click

        '確定前チェック処理
        If CheckEntry() = False Then Return

        Dim curBackup As Cursor = Me.Cursor

        Me.Cursor = Cursors.Wait

        Try
            _db.Transaction = True

            '変更データの更新処理を行う
            UpdateData()

            _db.Transaction = False

        Catch ex As Exception
            _db.RollBack()

            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = curBackup
        End Try
    End Sub

    ''' <summary>
    ''' 画面の内容を仕訳設定(SIWAKE)と項目(FIELD)に登録する。新しい仕訳設定は有効とする。
    ''' </summary>
    Private Sub UpdateData()
        ' Collects the SIWAKE column values as parameters named "@" plus the column name. Only the
        ' current output kind's columns are added, so columns belonging to other kinds are not
        ' passed.
        Dim values As New List(Of Database.Parameter)
        Dim add As Action(Of String, Database.ParameterTypeKind, Object) =
            Sub(name, type, value) values.Add(New Database.Parameter("@" & name, type, If(value, DBNull.Value)))
        ' Short local names for the two parameter types used most below.
        Dim str As Database.ParameterTypeKind = Database.ParameterTypeKind.NVarchar
        Dim int As Database.ParameterTypeKind = Database.ParameterTypeKind.Int

        ' DB_OR_CSV の値は DisplayData と同じ(1 Access, 2 CSV, 3 Excel, 4 通販データベース, 5 SQL Server)
        Select Case SelectedOutput()
            Case OutputKind.Access
                add("DB_OR_CSV", int, 1)
                add("DB_PATH", str, txtMDBPath.Text)
                add("TBL_NAME", str, CType(cboMDBTable.SelectedValue, String))
                add("OVERWRITE", int, If(chkMDBDuplicate.IsChecked = True, 1, 0))
            Case OutputKind.CSV
                add("DB_OR_CSV", int, 2)
                add("CSV_PATH", str, txtCsvPath.Text)
                add("CSV_TOUT", int, If(chkCsvInsertHeader.IsChecked = True, 1, 0))
                add("CSV_APPEND", int, If(chkCsvAppend.IsChecked = True, 1, 0))
            Case OutputKind.Excel
                add("DB_OR_CSV", int, 3)
                add("DB_PATH", str, txtExcelPath.Text)
                ' シート名は入力もできる
                add("TBL_NAME", str, If(CType(cboExcelTable.SelectedValue, String), cboExcelTable.Text))
                add("CSV_TOUT", int, If(chkExcelInsertHeader.IsChecked = True, 1, 0))
                add("CSV_APPEND", int, If(chkExcelAppend.IsChecked = True, 1, 0))
            Case OutputKind.Tsuhan
                add("DB_OR_CSV", int, 4)
                add("TBL_NAME", str, CType(cboTsuhanTable.SelectedValue, String))
                add("OVERWRITE", int, If(chkTsuhanDuplicate.IsChecked = True, 1, 0))
            Case OutputKind.SQLServer
                add("DB_OR_CSV", int, 5)
                add("DB_PATH", str, txtSQLServerName.Text & COMP_DB_NAME_SEPARATOR & txtSQLDbName.Text)
                add("TBL_NAME", str, CType(cboSQLTable.SelectedValue, String))
                add("USER", str, txtSQLUserName.Text)
                add("PASS", str, txtSQLPasswd.Password)
        End Select

        ' 仕訳形式は DisplayData と同じ(0 区切り文字, 10 自由形式, 11 本文, 特殊形式はそのTag)
        If optSplitExtra.IsChecked = True Then
            ' The Tag text is converted to an integer, and an empty Tag reads as 0.
            add("SIWAKE_TYPE", int, StringLib.EmptyToZeroI(cboSplitExtra.SelectedValue.ToString()))
        Else
            ' If no split option is checked at all, this yields 0; CheckEntry has already rejected
            ' that case before UpdateData runs.
            add("SIWAKE_TYPE", int, If(optSplitFreeline.IsChecked = True, 10, If(optSplitBody.IsChecked = True, 11, 0)))
        End If
        add("SPLIT_CHAR", str, txtSplitChar.Text)
        ' True stores 1; False or indeterminate stores 0.
        add("SPLITC_CRLF", int, If(chkExistLF.IsChecked = True, 1, 0))
        add("KART_ITEM", Database.ParameterTypeKind.NText, txtPattern.Text)
        add("COND_FROM", str, txtFromCond.Text)
        add("OPE_FROM", str, CType(cboFromOpe.SelectedValue, String))
        add("COND_TO", str, txtToCond.Text)
        add("OPE_TO", str, CType(cboToOpe.SelectedValue, String))
        add("COND_SUBJECT", str, txtSubjectCond.Text)
        add("OPE_SUBJECT", str, CType(cboSubjectOpe.SelectedValue, String))

        ' 有効フラグを残すため、既存の設定は削除せず更新する
        Dim isExist As Boolean
        ' Any row with this format name makes isExist True, which is passed to MakeUpsertSQL.
        Using dt As DataTable = _db.Read("SELECT [FMT_NAME] FROM [SIWAKE] WHERE [FMT_NAME] = @FMT_NAME",
                                         {New Database.Parameter("@FMT_NAME", str, _fmtName)})
            isExist = 0 < dt.Rows.Count
        End Using
        ' Only a new setting gets an ENABLED value, starting at 1; for an existing row, ENABLED is
        ' not among the values passed.
        If Not isExist Then add("ENABLED", int, 1)
        ' FMT_NAME is added after the value columns. MakeUpsertSQL receives "FMT_NAME" as the key
        ' column and the same list that is then passed as parameters, so placeholders and values
        ' come from one source.
        add("FMT_NAME", str, _fmtName)
        _db.Execute(CommonClass.MakeUpsertSQL("SIWAKE", "FMT_NAME", values, isExist), values.ToArray())

        ' 項目は入れ替える。メール項目名称の無い行(空行)は登録しない
        Dim fmt As New Database.Parameter("@FMT_NAME", str, _fmtName)
        ' Existing FIELD rows for the format are deleted first, then the grid's named rows are
        ' inserted. ord counts only inserted rows, so the saved ORD runs 1, 2, 3 with no gaps,
        ' even when blank rows sit between them in the grid.
        Call New Tortevex.Tsuhan.Data.Field(_db).DeleteByFmtName(_fmtName)
        Dim ord As Integer = 0
        For Each item As SetteiSiwakeDetailField In data.Fields
            ' Rows without a mail item name are dropped; CheckEntry has already refused mapped
            ' rows that lack one.
            If String.IsNullOrEmpty(item.ItemName) Then Continue For
            ord += 1
            ' ITEM_TYPE is NULL when the row has no type, and an empty section is written as
            ' FIELD_SECTION_NOTHING.
            _db.Execute("INSERT INTO [FIELD]([FMT_NAME], [ORD], [ITEM_NAME], [DB_ITEM_NAME], [ITEM_TYPE], [MULTILINE], [OTHER_TABLE], [SECTION]) " &
                        "VALUES(@FMT_NAME, @ORD, @ITEM_NAME, @DB_ITEM_NAME, @ITEM_TYPE, @MULTILINE, @OTHER_TABLE, @SECTION)", {
                        fmt,
                        New Database.Parameter("@ORD", int, ord),
                        New Database.Parameter("@ITEM_NAME", str, item.ItemName),
                        New Database.Parameter("@DB_ITEM_NAME", str, item.DbItemName),
                        New Database.Parameter("@ITEM_TYPE", int, If(item.ItemType.HasValue, CObj(CInt(item.ItemType.Value)), DBNull.Value)),
                        New Database.Parameter("@MULTILINE", int, If(item.Multiline, 1, 0)),
                        New Database.Parameter("@OTHER_TABLE", str, item.OtherTable),
                        New Database.Parameter("@SECTION", str, If(String.IsNullOrEmpty(item.Section), FIELD_SECTION_NOTHING, item.Section))})
        Next
    End Sub

#End Region

#Region "確定前チェック"
    ''' <summary>
    ''' Checks the screen tab by tab: output, split method, conditions, then field rows. On the
    ''' first problem it selects that tab, shows a warning, focuses the control where there is one
    ''' and returns False. It returns True only when every check passes and the user accepts an
    ''' empty mapping list, if that applies.
    ''' </summary>
    Private Function CheckEntry() As Boolean

        If optOutputMDB.IsChecked = True Then
            If String.IsNullOrEmpty(txtMDBPath.Text) Then
                Me.tabOutput.IsSelected = True
                MessageBoxEx.Show(Me, "データベース名を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(txtMDBPath)
                Return False
            End If
            ' A path alone is not enough; a table name must be chosen.
            If String.IsNullOrEmpty(CType(cboMDBTable.SelectedValue, String)) Then
                Me.tabOutput.IsSelected = True
                MessageBoxEx.Show(Me, "テーブル名を選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(Me.cboMDBTable)
                Return False
            End If
        ElseIf optOutputExcel.IsChecked = True Then
            If String.IsNullOrEmpty(txtExcelPath.Text) Then
                Me.tabOutput.IsSelected = True
                MessageBoxEx.Show(Me, "Excelファイル名を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(txtExcelPath)
                Return False
            End If
            ' A sheet name may be typed instead of picked, so either SelectedValue or the typed
            ' text satisfies this check, matching UpdateData's fallback.
            If String.IsNullOrEmpty(CType(cboExcelTable.SelectedValue, String)) AndAlso String.IsNullOrEmpty(cboExcelTable.Text) Then
                Me.tabOutput.IsSelected = True
                MessageBoxEx.Show(Me, "シート名を選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(cboExcelTable)
                Return False
            End If
        ElseIf optOutputCSV.IsChecked = True Then
            If String.IsNullOrEmpty(txtCsvPath.Text) Then
                Me.tabOutput.IsSelected = True
                MessageBoxEx.Show(Me, "CSVファイル名を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(txtCsvPath)
                Return False
            End If
        ElseIf optOutputTsuhan.IsChecked = True Then
            If String.IsNullOrEmpty(CType(cboTsuhanTable.SelectedValue, String)) Then
                Me.tabOutput.IsSelected = True
                MessageBoxEx.Show(Me, "テーブル名を選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(cboTsuhanTable)
                Return False
            End If
        ElseIf optOutputSQLServer.IsChecked = True Then
            ' Unlike the table-list button, saving also requires a table; the password may still
            ' be empty.
            If String.IsNullOrEmpty(txtSQLServerName.Text) Then
                Me.tabOutput.IsSelected = True
                MessageBoxEx.Show(Me, "コンピューター名を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(txtSQLServerName)
                Return False
            End If
            If String.IsNullOrEmpty(txtSQLDbName.Text) Then
                Me.tabOutput.IsSelected = True
                MessageBoxEx.Show(Me, "データベース名を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(txtSQLDbName)
                Return False
            End If
            If String.IsNullOrEmpty(txtSQLUserName.Text) Then
                Me.tabOutput.IsSelected = True
                MessageBoxEx.Show(Me, "ユーザー名を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(txtSQLUserName)
                Return False
            End If
            If String.IsNullOrEmpty(CType(cboSQLTable.SelectedValue, String)) Then
                Me.tabOutput.IsSelected = True
                MessageBoxEx.Show(Me, "テーブル名を選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(cboSQLTable)
                Return False
            End If
        Else
            ' Reached only when no output option is checked. The tab header is used as the name of
            ' the thing to choose.
            Me.tabOutput.IsSelected = True
            MessageBoxEx.Show(Me, CType(Me.tabOutput.Header, String) & "を選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False

        End If

        If optSplitChar.IsChecked = True Then
            If String.IsNullOrEmpty(Me.txtSplitChar.Text) Then
                Me.tabWay.IsSelected = True
                MessageBoxEx.Show(Me, "区切り文字を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(txtSplitChar)
                Return False
            End If
        ElseIf optSplitExtra.IsChecked = True Then
            ' SelectedValue is the item's Tag, and an empty Tag counts as nothing selected.
            If String.IsNullOrEmpty(CType(Me.cboSplitExtra.SelectedValue, String)) Then
                Me.tabWay.IsSelected = True
                MessageBoxEx.Show(Me, "特殊形式を選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(Me.cboSplitExtra)
                Return False
            End If
        ElseIf optSplitFreeline.IsChecked = True Then
            ' pass
        ElseIf optSplitBody.IsChecked = True Then
            ' 本文 needs non-blank text in txtPattern, and text of only whitespace counts as empty;
            ' 自由形式 needs nothing.
            If String.IsNullOrWhiteSpace(txtPattern.Text) Then
                Me.tabWay.IsSelected = True
                MessageBoxEx.Show(Me, "本文設定を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Keyboard.Focus(txtPattern)
                Return False
            End If
        Else
            Me.tabWay.IsSelected = True
            MessageBoxEx.Show(Me, "仕訳方式を選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        ' Condition text needs a comparator. The LostFocus handlers below usually supply the first
        ' one, and this check catches text set without one.
        If String.IsNullOrEmpty(txtFromCond.Text) = False AndAlso Me.cboFromOpe.SelectedIndex = -1 Then
            Me.tabWhere.IsSelected = True
            MessageBoxEx.Show(Me, "送信者(FROM) 比較を選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.cboFromOpe)
            Return False
        End If
        If String.IsNullOrEmpty(txtToCond.Text) = False AndAlso Me.cboToOpe.SelectedIndex = -1 Then
            Me.tabWhere.IsSelected = True
            MessageBoxEx.Show(Me, "あて先(TO) 比較を選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.cboToOpe)
            Return False
        End If
        If String.IsNullOrEmpty(txtSubjectCond.Text) = False AndAlso Me.cboSubjectOpe.SelectedIndex = -1 Then
            Me.tabWhere.IsSelected = True
            MessageBoxEx.Show(Me, "件名(SUBJECT) 比較を選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.cboSubjectOpe)
            Return False
        End If

        ' exist records whether any row maps to an output column. Each mapped row also needs a
        ' mail item name and a type.
        Dim exist As Boolean = False
        For Each item As SetteiSiwakeDetailField In data.Fields
            If String.IsNullOrEmpty(item.DbItemName) = False Then
                If String.IsNullOrEmpty(item.ItemName) Then
                    Me.tabField.IsSelected = True
                    Me.grdField.ScrollIntoView(item)
                    MessageBoxEx.Show(Me, "メール項目名称を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                    Return False
                End If
                If item.ItemType.HasValue = False Then
                    Me.tabField.IsSelected = True
                    Me.grdField.ScrollIntoView(item)
                    MessageBoxEx.Show(Me, "タイプを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                    Return False
                End If
                exist = True
            End If
        Next

        ' Compares every pair of named rows, case-sensitively. Under 自由形式 a name may repeat if the
        ' sections differ, so "商品" in section "A" and in section "B" passes; with any other split
        ' type the second "商品" is rejected. The grid scrolls to the later row of the pair.
        For idx As Integer = 0 To Me.data.Fields.Count - 2
            If String.IsNullOrEmpty(data.Fields(idx).ItemName) Then Continue For
            For innerIdx As Integer = idx + 1 To Me.data.Fields.Count - 1
                If String.IsNullOrEmpty(data.Fields(innerIdx).ItemName) Then Continue For
                If optSplitFreeline.IsChecked = True Then
                    If String.Compare(data.Fields(idx).ItemName, data.Fields(innerIdx).ItemName) = 0 _
                        AndAlso String.Compare(Me.data.Fields(idx).Section, Me.data.Fields(innerIdx).Section) = 0 Then
                        Me.tabField.IsSelected = True
                        Me.grdField.ScrollIntoView(Me.data.Fields(innerIdx))
                        MessageBoxEx.Show(Me, "重複行があります。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                        Return False
                    End If
                ElseIf String.Compare(data.Fields(idx).ItemName, data.Fields(innerIdx).ItemName) = 0 Then
                    Me.tabField.IsSelected = True
                    Me.grdField.ScrollIntoView(Me.data.Fields(innerIdx))
                    MessageBoxEx.Show(Me, "重複行があります。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                    Return False
                End If
            Next
        Next


        ' With no mapped row, the user must confirm. No is the default, and declining shows the
        ' field tab.
        If exist = False Then
            If MessageBoxEx.Show(Me, "出力項目が１つも設定されていませんが、登録しますか？", Me.Title, _
                                 MessageBoxButton.YesNo, MessageBoxImage.Question, _
                                 MessageBoxResult.No) <> Windows.MessageBoxResult.Yes Then
                Me.tabField.IsSelected = True
                Return False
            End If
        End If

        Return True
    End Function
#End Region

#Region "本文区切り位置セットラベル"
    ''' <summary>
    ''' txtPattern serves both the pattern and the 本文 setting; only its label changes with the split
    ''' type.
    ''' </summary>
    Private Sub optSplitBody_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles optSplitBody.Checked
        Me.lblPatternTitle.Content = "本文設定"
    End Sub

    Private Sub optSplitBody_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles optSplitBody.Unchecked
        Me.lblPatternTitle.Content = "パターン設定"
    End Sub
#End Region

#Region "条件の比較設定"
    ''' <summary>
    ''' 比較条件の設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtFromCond_LostFocus(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles txtFromCond.LostFocus
        ' Empty text clears the comparator so none is saved. Non-empty text with no comparator
        ' gets the first list entry.
        If String.IsNullOrEmpty(txtFromCond.Text) Then
            cboFromOpe.SelectedIndex = -1
        Else
            If cboFromOpe.SelectedIndex = -1 Then
                cboFromOpe.SelectedIndex = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same rule for the TO condition.
    ''' </summary>
    Private Sub txtToCond_LostFocus(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles txtToCond.LostFocus
        If String.IsNullOrEmpty(txtToCond.Text) Then
            cboToOpe.SelectedIndex = -1
        Else
            If cboToOpe.SelectedIndex = -1 Then
                cboToOpe.SelectedIndex = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same rule for the SUBJECT condition.
    ''' </summary>
    Private Sub txtSubjectCond_LostFocus(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles txtSubjectCond.LostFocus
        If String.IsNullOrEmpty(txtSubjectCond.Text) Then
            cboSubjectOpe.SelectedIndex = -1
        Else
            If cboSubjectOpe.SelectedIndex = -1 Then
                cboSubjectOpe.SelectedIndex = 0
            End If
        End If
    End Sub
#End Region

#Region "コピーボタン"
    ''' <summary>
    ''' Fills DbItemName from ItemName for every row that has a mail item name. Rows already mapped
    ''' are confirmed through SetteiSiwakeDetailCopy, and the mode the dialog returns carries over
    ''' to later rows.
    ''' </summary>
    Private Sub btnCopyFromMail_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnCopyFromMail.Click

        If MessageBoxEx.Show(Me, "「メール項目名称」の内容を「データ出力項目名」にコピーしますか？", Me.Title, _
                             MessageBoxButton.YesNo, MessageBoxImage.Question, _
                             MessageBoxResult.No) <> Windows.MessageBoxResult.Yes Then
            Exit Sub
        End If

        ' Starting at ReplaceNo makes the dialog appear for the first mapped row; it keeps
        ' appearing while the mode is ReplaceOne or ReplaceNo. After ReplaceAll, later mapped rows
        ' are replaced without asking. Any other returned mode stops the prompts and leaves later
        ' mapped rows unchanged.
        Dim replaceMode As SetteiSiwakeDetailCopy.ReplaceModeKind = SetteiSiwakeDetailCopy.ReplaceModeKind.ReplaceNo
        Dim replaceAsk As Boolean = False

        For Each item As SetteiSiwakeDetailField In data.Fields
            If String.IsNullOrEmpty(item.ItemName) Then
                Continue For
            End If

            replaceAsk = False
            ' Unmapped rows are always filled, with no prompt.
            If String.IsNullOrEmpty(item.DbItemName) Then
                replaceAsk = True
            Else
                ' 上書き処理
                Select Case replaceMode
                    Case SetteiSiwakeDetailCopy.ReplaceModeKind.ReplaceOne, SetteiSiwakeDetailCopy.ReplaceModeKind.ReplaceNo
                        Dim copy As New SetteiSiwakeDetailCopy With {.ReplaceMode = replaceMode, _
                                                    .Comment = "既に「" + item.DbItemName + "」が入力されています。" + ControlChars.Lf + "「" + item.ItemName + "」に置き換えますか？"}

                        copy.Owner = Me
                        copy.ShowDialog()
                        replaceMode = copy.ReplaceMode
                End Select

                Select Case replaceMode
                    Case SetteiSiwakeDetailCopy.ReplaceModeKind.ReplaceOne
                        replaceAsk = True
                    Case SetteiSiwakeDetailCopy.ReplaceModeKind.ReplaceAll
                        replaceAsk = True
                End Select
            End If

            If replaceAsk = False Then Continue For

            ' For outputs with a column list, the name is copied only if it exactly matches a
            ' column of the output table. Otherwise the row ends with no mapping, even if it had
            ' one before. Excel and CSV take the name as free text.
            Select Case SelectedOutput()
                Case OutputKind.Access, OutputKind.Tsuhan, OutputKind.SQLServer
                    If _columnNames.Contains(item.ItemName) = True Then
                        item.DbItemName = item.ItemName
                    Else
                        item.DbItemName = String.Empty
                    End If
                Case Else
                    item.DbItemName = item.ItemName
            End Select
        Next


    End Sub
#End Region

#Region "メール設定"
    Private Sub btnSetFromMail_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSetFromMail.Click

        Dim msg As String

        ' Any existing mapping triggers a warning, because ParseBody replaces the whole field
        ' list.
        Dim linked As Boolean = False
        For Each fld As SetteiSiwakeDetailField In Me.data.Fields
            If String.IsNullOrEmpty(fld.DbItemName) = False Then
                linked = True
                Exit For
            End If
        Next

        If linked = True Then
            If MessageBoxEx.Show(Me, "設定されている内容が初期化されますがよろしいですか？", Me.Title, _
                                 MessageBoxButton.YesNo, MessageBoxImage.Question, _
                                 MessageBoxResult.No) <> Windows.MessageBoxResult.Yes Then
                Exit Sub
            End If
        End If

        ' The mail dialog receives the current conditions, and its Body is read after it closes.
        ' An empty Body leaves the grid unchanged.
        Dim siwakeDetailMail As New SetteiSiwakeDetailMail(_db)

        siwakeDetailMail.CondFrom = Me.txtFromCond.Text
        siwakeDetailMail.OpeFrom = StringLib.NullToEmpty(CType(Me.cboFromOpe.SelectedValue, String))
        siwakeDetailMail.CondTo = Me.txtToCond.Text
        siwakeDetailMail.OpeTo = StringLib.NullToEmpty(CType(Me.cboToOpe.SelectedValue, String))
        siwakeDetailMail.CondSubject = txtSubjectCond.Text
        siwakeDetailMail.OpeSubject = StringLib.NullToEmpty(CType(Me.cboSubjectOpe.SelectedValue, String))
        siwakeDetailMail.Owner = Me
        siwakeDetailMail.ShowDialog()

        msg = siwakeDetailMail.Body

        ' ギブアップ
        If String.IsNullOrEmpty(msg) Then Exit Sub

        ' 入力欄へ設定
        ParseBody(msg)
    End Sub

    ''' <summary>
    ''' Rebuilds the field list from a mail body. Names come first from lines holding the separator,
    ''' then from tags in txtPattern; four fixed header items and padding follow. Existing rows and
    ''' their mappings are discarded.
    ''' </summary>
    Private Sub ParseBody(ByRef body As String)

        Dim curBackup As Cursor = Me.Cursor

        Me.Cursor = Cursors.Wait

        Try
            Dim fld As SetteiSiwakeDetailField

            Dim namePattern As List(Of String)
            Dim sb As StringBuilder
            Dim lines As String()

            namePattern = New List(Of String)
            sb = New StringBuilder(body)

            ' CR is removed so that CRLF and LF bodies both split the same way on LF.
            sb.Replace(ControlChars.Cr, String.Empty)
            lines = sb.ToString().Split(ControlChars.Lf)

            Dim line As String
            Dim pos As Integer
            For Each line In lines
                ' A name is taken only when the separator sits after the first character. With
                ' separator "=", the line "商品名 = りんご" gives "商品名", while "=x" or a line without
                ' "=" gives nothing. If the separator box is empty, IndexOf returns 0 and no line
                ' yields a name.
                pos = line.IndexOf(txtSplitChar.Text)
                If 0 < pos Then
                    namePattern.Add(line.Substring(0, pos).TrimEnd())
                End If
            Next

            ' Each text between SiwakeProc's KARTITEM_TAG_START and KARTITEM_TAG_END is added as a
            ' name, scanning left to right. A start marker without an end marker stops the scan.
            If String.IsNullOrEmpty(Me.txtPattern.Text) = False Then
                ' パターン設定
                Dim proc As New SiwakeProc(_db)
                Dim expr As String = Me.txtPattern.Text
                Dim tagStartPos As Integer = -1
                Dim tagEndPos As Integer = -1
                Do
                    tagStartPos = expr.IndexOf(proc.KARTITEM_TAG_START)
                    If tagStartPos = -1 Then Exit Do
                    tagEndPos = expr.IndexOf(proc.KARTITEM_TAG_END, tagStartPos)
                    If tagEndPos = -1 Then Exit Do
                    namePattern.Add(expr.Substring(tagStartPos + proc.KARTITEM_TAG_START.Length, tagEndPos - tagStartPos - proc.KARTITEM_TAG_START.Length))
                    ' The search continues in the text after the end marker, so tags are taken in
                    ' the order they appear.
                    expr = expr.Substring(tagEndPos + proc.KARTITEM_TAG_END.Length)
                Loop
            End If

            data.Fields.Clear()
            For Each part As String In namePattern
                ' Empty names, for example from an empty tag, are skipped. Repeated names are
                ' kept, and CheckEntry rejects them later unless sections make them distinct.
                If String.IsNullOrEmpty(part) Then Continue For
                fld = New SetteiSiwakeDetailField
                fld.ItemName = part
                data.Fields.Add(fld)
            Next

            '            SENT_DATE   送信日時    1   0   -   -   -   -   -   -
            fld = New SetteiSiwakeDetailField
            ' Fixed items for sent date, sender, recipient and subject are appended after the body
            ' items, with ItemType 1 and no multiline.
            fld.ItemName = "#SENT_DATE"
            fld.ItemType = 1
            fld.Multiline = False
            data.Fields.Add(fld)
            '            FROM_ADDRESS    送信者メールアドレス    1   0   -   -   -   -   -   -
            fld = New SetteiSiwakeDetailField
            fld.ItemName = "#FROM_ADDRESS"
            fld.ItemType = 1
            fld.Multiline = False
            data.Fields.Add(fld)
            '            TO_ADDRESS  あて先メールアドレス    1   0   -   -   -   -   -   -
            fld = New SetteiSiwakeDetailField
            fld.ItemName = "#TO_ADDRESS"
            fld.ItemType = 1
            fld.Multiline = False
            data.Fields.Add(fld)

            '            SUBJECT MAIL件名    1   0   -   -   -   -   -   -
            fld = New SetteiSiwakeDetailField
            fld.ItemName = "#SUBJECT"
            fld.ItemType = 1
            fld.Multiline = False
            data.Fields.Add(fld)

            ' パディング処理
            PaddingData()
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = curBackup
        End Try

    End Sub
#End Region

#Region "テーブル・シートチェックイベント"

    ''' <summary>
    ''' Reloads the Access table list when the path box loses focus with a path different from Tag.
    ''' A path that does not exist marks the event handled, which keeps focus in the box, and a
    ''' warning is shown.
    ''' </summary>
    Private Sub txtMDBPath_PreviewLostKeyboardFocus(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtMDBPath.PreviewLostKeyboardFocus

        ' Accessファイルでテーブルリスト取得
        If Not String.IsNullOrEmpty(txtMDBPath.Text) Then

            If System.IO.File.Exists(txtMDBPath.Text) = False Then
                e.Handled = True
                MessageBoxEx.Show(Me, "ファイルが存在しません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Exit Sub
            End If

            ' Tag changes only in InitialScreen and DisplayData, so every exit with a path other
            ' than the loaded one reloads the list.
            If String.Compare(txtMDBPath.Text, CType(txtMDBPath.Tag, String)) = 0 Then
                Exit Sub
            End If

            ' The previous table is selected again if the new file has a table with the same name.
            Dim selectedValue As String = CType(cboMDBTable.SelectedItem, String)

            SetTableName(OutputKind.Access)

            If String.IsNullOrEmpty(selectedValue) = False AndAlso cboMDBTable.ItemsSource IsNot Nothing Then
                If CType(cboMDBTable.ItemsSource, List(Of String)).Contains(selectedValue) Then
                    cboMDBTable.SelectedValue = selectedValue
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Excelファイル名変更されたした際にSheet名を再取得
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtExcelPath_PreviewLostKeyboardFocus(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtExcelPath.PreviewLostKeyboardFocus

        ' Excelファイル名からシートリスト取得
        If Not String.IsNullOrEmpty(txtExcelPath.Text) Then
            ' A missing Excel file is passed over without a message, and the sheet list stays as
            ' it was.
            If System.IO.File.Exists(txtExcelPath.Text) Then
                If String.Compare(txtExcelPath.Text, CType(txtExcelPath.Tag, String)) <> 0 Then
                    Dim selectedValue As String = CType(cboExcelTable.SelectedItem, String)

                    Try
                        Dim sheets As List(Of String) = CommonClass.GetSheetName(xlsx, txtExcelPath.Text)

                        cboExcelTable.ItemsSource = sheets

                        ' The previous sheet is selected again if the new workbook has a sheet
                        ' with the same name.
                        If String.IsNullOrEmpty(selectedValue) = False Then
                            If sheets.Contains(selectedValue) Then
                                cboExcelTable.SelectedValue = selectedValue
                            End If
                        End If
                    Catch ex As Exception
                        MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
                    End Try
                End If
            End If
        End If

    End Sub

#End Region

#Region "出力項目テーブル変更"
    ''' <summary>
    ''' Sets the current row's ItemType from the chosen column's data type: numeric columns give 2
    ''' and others give 1, which SiwakeValidation then sends as 1 or 0. For example, an Int32 column
    ''' gives 2 and a String column gives 1. Any error is swallowed and the type stays as it was.
    ''' </summary>
    Private Sub DbItemNameSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
        Dim cbo As ComboBox = CType(sender, ComboBox)

        ' The grid's current row is taken as the row whose combo box changed.
        Dim fld As SetteiSiwakeDetailField = CType(grdField.CurrentItem, SetteiSiwakeDetailField)

        Select Case SelectedOutput()
            Case OutputKind.Access, OutputKind.Tsuhan, OutputKind.SQLServer
                ' pass
            Case Else
                Exit Sub
        End Select

        Dim tp As Type = Nothing
        Try
            ' A cleared choice, empty or Nothing, leaves the type unchanged.
            If String.IsNullOrEmpty(CType(cbo.SelectedValue, String)) Then Exit Sub
            Select Case SelectedOutput()
                Case OutputKind.Access
                    Dim db As New Database(Database.DataTypeKind.Access)
                    db.ConnectionString = db.MakeConnectionString(Me.txtMDBPath.Text)

                    db.Connect()

                    Try
                        tp = db.GetColumnType(CType(cboMDBTable.SelectedValue, String), CType(cbo.SelectedValue, String))
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try
                Case OutputKind.Excel
                    ' pass
                Case OutputKind.CSV
                    ' pass
                Case OutputKind.Tsuhan
                    ' The main database's column type is read through _db directly, for the
                    ' selected table.
                    tp = _db.GetColumnType(CType(cboTsuhanTable.SelectedValue, String), CType(cbo.SelectedValue, String))
                Case OutputKind.SQLServer
                    Dim db As New Database(Database.DataTypeKind.SQLServer)
                    db.ConnectionString = db.MakeConnectionString(Me.txtSQLServerName.Text, _
                                                                  Me.txtSQLDbName.Text, _
                                                                  Me.txtSQLUserName.Text, _
                                                                  Me.txtSQLPasswd.Password _
                                                                  )

                    db.Connect()

                    Try
                        tp = db.GetColumnType(CType(cboSQLTable.SelectedValue, String), CType(cbo.SelectedValue, String))
                    Catch
                        Throw
                    Finally
                        db.Disconnect()
                    End Try
            End Select

            ' tp stays Nothing for Excel and CSV, or when the lookup finds no type; in those cases
            ' the type is not changed.
            If tp IsNot Nothing Then
                If tp Is GetType(Byte) _
                    OrElse tp Is GetType(Int16) _
                    OrElse tp Is GetType(Int32) _
                    OrElse tp Is GetType(Int64) _
                    OrElse tp Is GetType(Decimal) _
                    OrElse tp Is GetType(Single) _
                    OrElse tp Is GetType(Double) _
                    OrElse tp Is GetType(SByte) _
                    OrElse tp Is GetType(UInt16) _
                    OrElse tp Is GetType(UInt32) _
                    OrElse tp Is GetType(UInt64) _
                    Then
                    fld.ItemType = 2
                Else
                    fld.ItemType = 1
                End If
            End If
        Catch
        End Try
    End Sub

#End Region

#Region "検索ボックスフォーカスアウト"
    ''' <summary>
    ''' For Excel and CSV names, checks the count written after SiwakeProc's KARTITEM_SLIDE_TAG.
    ''' Text ending at the tag, or a count of 0, shows a warning and keeps focus. A count that
    ''' differs from other rows' counts asks whether to change the others.
    ''' </summary>
    Private Sub txtDbItemNamePreviewLostKeyboardFocus(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs)
        Dim txt As TextBox = CType(sender, TextBox)

        Select Case SelectedOutput()
            Case OutputKind.Access, OutputKind.Tsuhan, OutputKind.SQLServer
            ' pass
            Case OutputKind.Excel, OutputKind.CSV
                Dim proc As New SiwakeProc(_db)

                If -1 < txt.Text.IndexOf(proc.KARTITEM_SLIDE_TAG) Then
                    If txt.Text.EndsWith(proc.KARTITEM_SLIDE_TAG) Then
                        MessageBoxEx.Show(Me, "'" + proc.KARTITEM_SLIDE_TAG + "'の後に、出力する最大数を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                        e.Handled = True
                        Exit Sub
                    End If

                    Try
                        Dim pos As Integer = txt.Text.IndexOf(proc.KARTITEM_SLIDE_TAG)
                        ' The count is the text starting one character after the tag's position,
                        ' read as an integer; empty text reads as 0.
                        Dim slideValue As Integer = StringLib.EmptyToZeroI(txt.Text.Substring(pos + 1))

                        If 0 = slideValue Then
                            MessageBoxEx.Show(Me, "'" + proc.KARTITEM_SLIDE_TAG + "'の後に、出力する最大数を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                            e.Handled = True
                            Exit Try
                        End If

                        ' 最大値チェック
                        Dim curItem As SetteiSiwakeDetailField = CType(Me.grdField.CurrentItem, SetteiSiwakeDetailField)
                        Dim maxValue As Integer?
                        Dim replaceAll As Boolean? = Nothing
                        ' Rows with the same ItemName as the current row are skipped, so the row
                        ' is not compared with itself. Only the first differing count asks; once
                        ' it is answered, replaceAll stops any further prompts.
                        For Each fld As SetteiSiwakeDetailField In data.Fields
                            If String.Compare(curItem.ItemName, fld.ItemName) = 0 Then
                                ' pass
                            Else
                                maxValue = GetSlideValue(proc, fld.DbItemName)

                                If maxValue.HasValue AndAlso maxValue.Value <> slideValue AndAlso replaceAll.HasValue = False Then
                                    If MessageBoxEx.Show(Me, "出力する最大数が他と異なっています。他を変更しますか？", Me.Title, _
                                                         MessageBoxButton.YesNo, MessageBoxImage.Question, _
                                                         MessageBoxResult.No) = Windows.MessageBoxResult.Yes Then
                                        replaceAll = True
                                    Else
                                        replaceAll = False
                                        ' Declining rewrites this row to the other row's count:
                                        ' with 5 here and 3 elsewhere, this row ends with 3.
                                        txt.Text = txt.Text.Substring(0, pos + 1) + maxValue.Value.ToString()
                                        Exit Try
                                    End If
                                End If
                            End If
                        Next

                        ' Accepting rewrites the count in every row holding the tag: with 5 here
                        ' and 3 elsewhere, all those rows end with 5.
                        If replaceAll.HasValue Then
                            If replaceAll = True Then
                                ' 全置換
                                For Each fld As SetteiSiwakeDetailField In data.Fields
                                    If fld.DbItemName.IndexOf(proc.KARTITEM_SLIDE_TAG) > -1 Then
                                        fld.DbItemName = fld.DbItemName.Substring(0, fld.DbItemName.IndexOf(proc.KARTITEM_SLIDE_TAG) + 1) + slideValue.ToString()
                                    End If
                                Next
                            End If
                        End If

                    Catch
                    End Try
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns the number after the tag in value, or Nothing when value has no tag. If value is
    ''' Nothing, IndexOf throws and the swallowed exception leaves the result Nothing.
    ''' </summary>
    Private Function GetSlideValue(ByRef proc As SiwakeProc, ByVal value As String) As Integer?
        GetSlideValue = Nothing
        Try
            If -1 < value.IndexOf(proc.KARTITEM_SLIDE_TAG) Then
                GetSlideValue = StringLib.EmptyToZeroI(value.Substring(value.IndexOf(proc.KARTITEM_SLIDE_TAG) + 1))
            End If
        Catch
        End Try
    End Function
#End Region

#Region "グリッド内コンボボックス処理"
    ''' <summary>
    ''' When a template cell starts editing, its combo box gets the column list matching the row's
    ''' OtherTable and shows the row's current mapping. It follows the same CHUMON_D and CHUMON_Z
    ''' rule as GetColumnNames; cells without a combo box are left alone.
    ''' </summary>
    Private Sub grdField_PreparingCellForEdit(ByVal sender As System.Object, ByVal e As System.Windows.Controls.DataGridPreparingCellForEditEventArgs) Handles grdField.PreparingCellForEdit
        If TypeOf e.Column Is DataGridTemplateColumn Then
            Dim myComboBox As ComboBox = GetComboBox(e.EditingElement)
            If myComboBox Is Nothing Then Exit Sub

            Dim fld As SetteiSiwakeDetailField = CType(e.Row.Item, SetteiSiwakeDetailField)

            If String.Compare(fld.OtherTable, "CHUMON_D", True) = 0 Then
                myComboBox.ItemsSource = Me._chumondNames
            ElseIf String.Compare(fld.OtherTable, "CHUMON_Z", True) = 0 Then
                myComboBox.ItemsSource = Me._chumonzNames
            Else
                myComboBox.ItemsSource = Me._columnNames
            End If
            myComboBox.SelectedValue = fld.DbItemName
        End If
    End Sub

    ''' <summary>
    ''' Depth-first search of the visual tree for the first ComboBox, starting with the element
    ''' itself. Returns Nothing when there is none.
    ''' </summary>
    Private Function GetComboBox(ByRef editingElement As DependencyObject) As ComboBox
        Dim ret As ComboBox = Nothing

        If TypeOf editingElement Is ComboBox Then
            Return CType(editingElement, ComboBox)
        Else
            Dim totalChildrenCount As Integer = VisualTreeHelper.GetChildrenCount(editingElement)
            If 0 < totalChildrenCount Then
                For i As Integer = 0 To totalChildrenCount - 1
                    ret = GetComboBox(VisualTreeHelper.GetChild(editingElement, i))
                    If ret IsNot Nothing Then
                        Return ret
                    End If
                Next
            End If
        End If

        Return ret
    End Function
#End Region

#Region "得意先付随情報一覧の取得"
    ''' <summary>
    ''' 得意先付随情報一覧の取得
    ''' </summary>
    ''' <remarks>※総務と共通処理</remarks>
    Dim _chumondNames As New List(Of String)
    ''' <summary>
    ''' Column names of CHUMON_D and CHUMON_Z, each with a blank first entry. They are filled at
    ''' load and used for rows whose OtherTable names those tables.
    ''' </summary>
    Dim _chumonzNames As New List(Of String)

    ''' <summary>
    ''' Excelファイル操作
    ''' </summary>
    ''' <remarks></remarks>
    Dim xlsx As New XlsxCreator

    ''' <summary>
    ''' Reads both lists through a new Database built from _db's type and connection string. If the
    ''' CHUMON_D read fails, CHUMON_Z is not read and the error is shown.
    ''' </summary>
    Private Sub GetTsuhanDetailTableColumns()
        Try
            Dim db As New Database(_db.DBType)
            db.ConnectionString = _db.ConnectionString

            db.Connect()

            Try
                db.GetColumns("CHUMON_D", _chumondNames)
                _chumondNames.Insert(0, String.Empty)

                db.GetColumns("CHUMON_Z", _chumonzNames)
                _chumonzNames.Insert(0, String.Empty)
            Catch
                Throw
            Finally
                db.Disconnect()
            End Try
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
#End Region

#Region "データグリッドでのタブ→次のセルへ移動"

    Private Sub grdField_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles grdField.PreviewKeyDown

        ' KeyEventArgs から UIElement を得る
        Dim myElement As UIElement = CType(e.OriginalSource, UIElement)

        If e.Key = Key.Enter AndAlso Not myElement Is Nothing Then ' Enter キーが押された場合
            ' Marking the key handled stops the grid's own Enter handling, so Enter moves to the
            ' next column through CommonClass instead.
            e.Handled = True
            Call CommonClass.MoveToNextColumnForDataGrid(Me.grdField)
        End If

    End Sub

#End Region

#Region "初期表示時"
    Private Sub SetteiSiwakeDetail_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        ' Runs once the window's native handle exists, before it is first shown.
        Call CommonClass.WindowScale(Me)
    End Sub
#End Region

End Class
