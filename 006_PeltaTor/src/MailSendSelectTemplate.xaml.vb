Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' メール送信テンプレート選択のためのクラス
''' </summary>
Public Class MailSendSelectTemplate
    ''' <summary>
    ''' Set by the constructor and used only by DisplayData to query the template IDs.
    ''' </summary>
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing

    ''' <summary>
    ''' 選択されたテンプレートID
    ''' </summary>
    Public Property TemplateId As String = String.Empty


    ''' <summary>
    ''' データベースを指定してテンプレートを選択する
    ''' </summary>
    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)

        InitializeComponent()

        ' Only stores the database. No query runs until the Loaded event.
        _db = db
    End Sub

    ''' <summary>
    ''' ロード時にデータを表示する
    ''' </summary>
    Private Sub MailSendSelectTemplate_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        DisplayData()
    End Sub

    ''' <summary>
    ''' テンプレートをリストボックスに表示する
    ''' </summary>
    Private Sub DisplayData()
        Dim dt As DataTable
        Dim dr As DataRow
        Dim StrSql As String
        Dim lstTmp = New List(Of String)()
        Dim ns As XNamespace = ""
        Dim SQL As XElement = New XElement(ns + "SQL")

        ' Only rows with ENABLED = 1 are listed, ordered by ORD, so list positions follow that
        ' column.
        SQL.Add("
			SELECT
				[TEMPLATE_ID]
			FROM [SENDTMPL]
			WHERE [ENABLED] = 1
			ORDER BY
				[ORD]
		 ")
        ' Value returns the added text. Trim and the tab replacement strip the indentation of the
        ' embedded layout before the query is sent.
        StrSql = SQL.Value.Trim().Replace(vbTab, " ")

        dt = _db.Read(StrSql)
        ' The Using disposes the DataTable once the IDs have been copied into lstTmp.
        Using dt
            For Each dr In dt.Rows
                ' Each row contributes one plain string, so every list item is the ID text itself.
                lstTmp.Add(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("TEMPLATE_ID").ToString()))
            Next dr
        End Using

        lstTemplate.ItemsSource = lstTmp
    End Sub

    ''' <summary>
    ''' 閉じる
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 選択されたテンプレートを保持して閉じる
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSelect.Click
        SelectTemplate()
    End Sub

    ''' <summary>
    ''' アイテムダブルクリック時にテンプレートを選択する
    ''' </summary>
    Private Sub listBoxItem_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        ' A double-click follows the same path as the Select button.
        SelectTemplate()
    End Sub

    ''' <summary>
    ''' テンプレートを選択し、選択したテンプレートを本クラスのプロパティに設定し、
    ''' 閉じる
    ''' </summary>
    Private Sub SelectTemplate()
        ' With no selection the window stays open and TemplateId keeps its value. That value is
        ' empty unless a template was chosen earlier.
        If lstTemplate.SelectedItem Is Nothing Then
            Exit Sub
        End If

        ' The items are plain strings and no SelectedValuePath is set, so SelectedValue is the
        ' selected ID string itself.
        TemplateId = DirectCast(lstTemplate.SelectedValue, String)

        Close()
    End Sub

    ''' <summary>
    ''' ウィンドウの始まり大きさを設定
    ''' </summary>
    Private Sub MailSendSelectTemplate_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        ' Applies the shared window-size setup before the window is first shown.
        CommonClass.WindowScale(Me)
    End Sub
End Class
