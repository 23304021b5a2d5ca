' Shows an about window with the running program's file version and a list of open source
' components, each with a license link. The window is its own data context, so the XAML binds
' directly to the FileVersionInfo dependency property, which the constructor fills. On Loaded, a
' fixed component list is copied into a data table sorted by name and bound to a grid. An empty
' table hides the heading and grid instead. Clicking a link opens its address, Escape closes the
' window, and window scaling is applied once the native window exists.
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Interop
Imports Tortevex.Tsuhan.Data.Database
Imports Newtonsoft.Json.Linq
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Diagnostics

Public Class AboutBox
    ''' <summary>
    ''' オープンソースライセンスのリストデータを記録するクラス
    ''' </summary>
    ''' <remarks></remarks>
    Private Class OpenSourceInfo
        ''' <summary>
        ''' One grid row per entry. LinkTitle defaults to "license", so entries that set only a name
        ''' and URL still get link text.
        ''' </summary>
        Public Property AppName() As String = String.Empty
        Public Property Url() As String = String.Empty
        Public Property LinkTitle() As String = "license"
    End Class

    ''' <summary>
    ''' オープンソースライセンスのリスト
    ''' </summary>
    ''' <remarks></remarks>
    Private opensourceList As New List(Of OpenSourceInfo)

    ''' <summary>
    ''' ｺﾝｽﾄﾗｸﾀ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        InitializeComponent()

        ' Bindings in the XAML resolve against this window, so FileVersionInfo and other public
        ' members can be bound without a separate view model.
        DataContext = Me

        ' Reads the version resource from the executing assembly's file on disk. Storing it
        ' through the dependency property notifies any binding already attached.
        FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)

    End Sub

    ''' <summary>
    ''' ﾊﾞｰｼﾞｮﾝ情報（FileVersionInfo) の依存関係ﾌﾟﾛﾊﾟﾃｨ
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly FileVersionInfoProperty As DependencyProperty = DependencyProperty.Register("FileVersionInfo", GetType(FileVersionInfo), GetType(AboutBox), New UIPropertyMetadata(Nothing))

    ''' <summary>
    ''' ﾊﾞｰｼﾞｮﾝ情報（FileVersionInfo) ※バインディングに使用
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FileVersionInfo() As FileVersionInfo
        Get
            ' The dependency property is registered with a Nothing default, so this getter returns
            ' Nothing only if read before the constructor assigns it.
            Return CType(GetValue(FileVersionInfoProperty), FileVersionInfo)
        End Get
        Set(value As FileVersionInfo)
            ' SetValue raises property change notification, so bound version text would update if
            ' the value were ever reassigned.
            SetValue(FileVersionInfoProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' キーダウンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AboutBox_KeyDown(sender As Object, e As Windows.Input.KeyEventArgs) Handles Me.KeyDown
        'ESC キーで閉じる
        If e.Key = System.Windows.Input.Key.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' ハイパーリンクのクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Hyperlink_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ' The cast assumes the event originates from a Hyperlink with a NavigateUri. A failed
        ' cast, a missing URI or a failed launch is swallowed, so the click simply does nothing.
        Try
            'アソシエートされているブラウザで表示する
            System.Diagnostics.Process.Start(CType(e.OriginalSource, System.Windows.Documents.Hyperlink).NavigateUri.AbsoluteUri)
        Catch
            '何もしない
        End Try
    End Sub


    ''' <summary>
    ''' オープンソース情報の表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisplayOpenSourceList()
        '表示用データの作成
        Dim DisplayData As DataTable = MakeOpenSourceData()

        'データの表示
        grdList.DataContext = DisplayData

        'データの表示数によって、項目の表示制御を行う
        If DisplayData.Rows.Count = 0 Then
            '項目が０件の場合、利用しているソースが存在しないため、コンポーネントを非表示とする。
            tbOpenSourceTitle.Visibility = Windows.Visibility.Collapsed
            ' Collapsed frees the layout space instead of only hiding it, which lets SizeToContent
            ' on Height shrink the window to the remaining content.
            grdList.Visibility = Windows.Visibility.Collapsed
            '画面高さをコンテンツの高さに合わせる
            Me.SizeToContent = Windows.SizeToContent.Height
        End If
    End Sub

    ''' <summary>
    ''' オープンソース情報の表示用データの作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Function MakeOpenSourceData() As DataTable
        ' Builds one row per list entry. With the single entry added by MakeOpenSourceList, the
        ' result has one row and the list stays visible.
        Dim datatable As New DataTable
        Dim datarow As DataRow = Nothing

        '表示用データテーブルの項目定義
        datatable.Columns.Add("APPNAME", GetType(String))
        datatable.Columns.Add("URL", GetType(String))
        datatable.Columns.Add("TITLE", GetType(String))

        'オープンソースの情報の取得
        MakeOpenSourceList()

        'オープンソースの情報をデータテーブルに設定
        For Each item As OpenSourceInfo In opensourceList
            datarow = datatable.NewRow
            datarow("APPNAME") = item.AppName
            datarow("URL") = item.Url
            datarow("TITLE") = item.LinkTitle
            datatable.Rows.Add(datarow)
        Next

        'ソート
        datatable.DefaultView.Sort = "APPNAME"

        ' The sort is set on DefaultView, so the rows themselves stay in insertion order. A grid
        ' bound to the table reads that view, so entries added as "B…", "A…" display as A, B.
        Return datatable
    End Function

    ''' <summary>
    ''' 画面初期表示時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AboutBox_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        'オープンソース情報の表示
        DisplayOpenSourceList()
    End Sub

    ''' <summary>
    ''' オープンソース情報を取得する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MakeOpenSourceList()
        'Newtonsoft.Json
        opensourceList.Add(New OpenSourceInfo With _
                            {.AppName = "Newtonsoft.Json", _
                             .Url = "https://github.com/JamesNK/Newtonsoft.Json/blob/master/LICENSE.md"})

    End Sub

    ''' <summary>
    ''' スケール設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AboutBox_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        ' Runs on SourceInitialized, when the window handle exists but before first display, so
        ' scaling takes effect without a visible resize.
        WindowScale(Me)
    End Sub
End Class
