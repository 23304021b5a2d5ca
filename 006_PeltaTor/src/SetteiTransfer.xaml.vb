Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

''' <summary>
''' 運送業者(TRANSFER)の設定。表示する行が、受注詳細・出荷日一括設定の運送業者一覧と追跡URLになる。
''' </summary>
Public Class SetteiTransfer
    ''' <summary>
    ''' The caller passes this Database in and owns it; this window only reads and writes through it
    ''' and never disconnects it.
    ''' </summary>
    Private _db As Database = Nothing
    ''' <summary>
    ''' Rows the grid edits land in this table through its DefaultView; the columns are added when
    ''' the window loads.
    ''' </summary>
    Private _list As New DataTable

    Public Sub New(ByRef db As Database)
        InitializeComponent()
        _db = db
    End Sub

    Private Sub SetteiTransfer_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        _list.Columns.Add("NAME", GetType(String))
        _list.Columns.Add("URL", GetType(String))
        ' DefaultValue True makes a row the user adds in the grid start as displayed.
        _list.Columns.Add("DISP", GetType(Boolean)).DefaultValue = True
        ' Rows come in ORD order, and the save writes that grid order back as ORD 1, 2, 3 and so
        ' on.
        Using dt As DataTable = _db.Read("SELECT [NAME], [URL], [DISP] FROM [TRANSFER] ORDER BY [ORD]")
            For Each dr As DataRow In dt.Rows
                ' Only a DISP that reads as 1 becomes a checked box; any other value, empty
                ' included, is unchecked.
                _list.Rows.Add(StringLib.NullToEmpty(dr("NAME").ToString()), StringLib.NullToEmpty(dr("URL").ToString()), StringLib.EmptyToZeroI(dr("DISP").ToString()) = 1)
            Next
        End Using
        grdTransfer.ItemsSource = _list.DefaultView
    End Sub

#Region "イベント"
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnUpdate.Click
        ' Commits the row still being edited, so its last typed value is in _list before the names
        ' are checked and saved.
        grdTransfer.CommitEdit(DataGridEditingUnit.Row, True)

        ' 運送業者名は一覧のキーになるため、空白行は登録せず、重複は登録しない
        Dim names As New List(Of String)
        ' Names are compared after trimming and case-sensitively, so "A " and "A" count as
        ' duplicates but "a" and "A" do not.
        For Each row As DataRowView In _list.DefaultView
            Dim name As String = StringLib.NullToEmpty(row("NAME").ToString()).Trim()
            If name.Length = 0 Then Continue For
            If names.Contains(name) Then
                MessageBoxEx.Show(Me, name & " が重複しています。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                ' Leaves before any database change, keeping the window open with the user's
                ' edits.
                Exit Sub
            End If
            names.Add(name)
        Next

        Dim crCur As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try
            ' The delete and every insert run between Transaction True and False, and any
            ' exception in between leads to RollBack.
            _db.Transaction = True
            ' The table is replaced wholesale, so rows removed from the grid disappear from
            ' TRANSFER.
            _db.Execute("DELETE FROM [TRANSFER]")
            Dim ord As Integer = 0
            For Each row As DataRowView In _list.DefaultView
                Dim name As String = StringLib.NullToEmpty(row("NAME").ToString()).Trim()
                If name.Length = 0 Then Continue For
                ' ORD counts only saved rows: grid rows "A", blank, "B" are stored with ORD 1 and
                ' 2.
                ord += 1
                _db.Execute("INSERT INTO [TRANSFER]([NAME], [URL], [DISP], [ORD]) VALUES(@NAME, @URL, @DISP, @ORD)", New Database.Parameter() {
                    New Database.Parameter("@NAME", Database.ParameterTypeKind.NVarchar, name),
                    New Database.Parameter("@URL", Database.ParameterTypeKind.NVarchar, StringLib.NullToEmpty(row("URL").ToString()).Trim()),
                    New Database.Parameter("@DISP", Database.ParameterTypeKind.Int, If(row("DISP") Is DBNull.Value OrElse CBool(row("DISP")), 1, 0)),
                    New Database.Parameter("@ORD", Database.ParameterTypeKind.Int, ord)})
            Next
            _db.Transaction = False
        Catch ex As Exception
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
            ' Returning here keeps the window open so the user can retry, while Finally still
            ' restores the cursor.
            Exit Sub
        Finally
            Me.Cursor = crCur
        End Try
        ' The window closes only after a successful save.
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region

#Region "ウィンドウの拡大縮小対応"
    Private Sub SetteiTransfer_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        ' Runs on SourceInitialized, when WPF has created the window handle.
        CommonClass.WindowScale(Me)
    End Sub
#End Region
End Class
