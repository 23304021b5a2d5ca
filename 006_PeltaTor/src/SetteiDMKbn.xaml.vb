' Lets the user pick a shop and set five DM flags for it in the CUSENTRY table. On load, SetShopId
' fills the shop combo from SHOP, and each selection change copies that shop's stored flags from
' DMKbn into the checkboxes. The Set button deletes the shop's CUSENTRY rows and inserts a new row
' holding the checkbox states as 0 or 1. The window closes only if both statements succeed. Every
' query runs through the Database passed to the constructor.
Imports Tortevex.Tsuhan.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common

Public Class SetteiDMKbn

    Private _db As Database = Nothing

    ''' <summary>
    ''' The Database is kept in _db and used by every query in this window.
    ''' </summary>
    Public Sub New(ByRef db As Database)

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db

    End Sub

#Region "フォームイベント"

    Private Sub SetteiDMKbn_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded

        InitialScreen()

    End Sub

    Private Sub InitialScreen()
        SetShopId()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub btnSet_Click(sender As Object, e As RoutedEventArgs) Handles btnSet.Click

        Dim sql As String
        Dim c As Windows.Input.Cursor
        Dim xmlns As XNamespace = ""
        Dim xname As XName = xmlns.GetName("SQL")    'SQLタグ

        ' With no shop selected there is no id to write, so the user is warned and no SQL runs.
        If Me.cboShopId.SelectedIndex = -1 Then
            MessageBoxEx.Show(Me, "ショップを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If
        ' The previous cursor is saved so that Finally can restore it whether or not the SQL
        ' fails.
        c = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try
            Me.Cursor = Cursors.Wait

            ' The SQL is built as XElement text; Value joins the added pieces, and Trim strips the
            ' outer line breaks.
            Dim el As New XElement(xname)
            el.Add("
DELETE FROM [CUSENTRY] WHERE [SHOP_ID] = '")
            el.Add(_db.Escape(CType(Me.cboShopId.SelectedValue, String)))
            el.Add("'
								")
            sql = el.Value.Trim

            ' The delete runs first, so existing rows for this shop are removed before the new one
            ' is inserted.
            _db.Execute(sql)

            '更新
            el = New XElement(xname)
            el.Add("
INSERT INTO [CUSENTRY](
	[SHOP_ID]
	,[DMKBN1]
	,[DMKBN2]
	,[DMKBN3]
	,[DMKBN4]
	,[DMKBN5]
)VALUES(
	'")
            el.Add(_db.Escape(CType(Me.cboShopId.SelectedValue, String)))
            el.Add("'
	,")
            ' IsChecked is nullable, so only True gives 1; unchecked and indeterminate both store
            ' 0.
            el.Add(If(Me.chkDMKbn1.IsChecked = True, 1, 0))
            el.Add("
	,")
            el.Add(If(Me.chkDMKbn2.IsChecked = True, 1, 0))
            el.Add("
	,")
            el.Add(If(Me.chkDMKbn3.IsChecked = True, 1, 0))
            el.Add("
	,")
            el.Add(If(Me.chkDMKbn4.IsChecked = True, 1, 0))
            el.Add("
	,")
            el.Add(If(Me.chkDMKbn5.IsChecked = True, 1, 0))
            el.Add("
)
				  ")
            sql = el.Value.Trim

            '更新
            _db.Execute(sql)


        Catch ex As Exception
            ' Exit Sub skips the Close below, leaving the window open so the user can retry.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        Finally
            Me.Cursor = c
        End Try
        Me.Close()

    End Sub

    Private Sub SetShopId()
        Dim sql As String
        Dim xmlns As XNamespace = ""
        Dim xname As XName = xmlns.GetName("SQL")    'SQLタグ
        Dim ds As DataTable
        Dim data As DataRow
        Dim ListVal As List(Of ShopData)

        Me.cboShopId.Items.Clear()

        ListVal = New List(Of ShopData)
        Dim xel As New XElement(xname)
        xel.Add("
			SELECT
				[SHOP_ID]
				,[SHOP_RYAKU]
			FROM [SHOP]
			ORDER BY
				[SHOP_ID]
		 ")
        ' Tabs inside the statement become spaces after trimming.
        sql = xel.Value.Trim.Replace(vbTab, " ")    'SQL文の作成
        ds = _db.Read(sql)
        Try
            For Each data In ds.Rows
                ListVal.Add(New ShopData(StringLib.NullToEmpty(data("SHOP_ID").ToString), _
                                         StringLib.NullToEmpty(data("SHOP_RYAKU").ToString)))
            Next
        Finally
            ' The table is disposed even if reading a row throws.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
        ' Items was cleared above because WPF rejects setting ItemsSource while Items holds
        ' entries.
        Me.cboShopId.ItemsSource = ListVal
    End Sub

    Private Sub cboShopId_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboShopId.SelectionChanged

        ' The stored flags replace the current checkbox states, so any unsaved ticks are lost when
        ' the shop changes.
        Dim DM As New DMKbn(_db, CType(Me.cboShopId.SelectedValue, String))

        Me.chkDMKbn1.IsChecked = DM.DMKbn1
        Me.chkDMKbn2.IsChecked = DM.DMKbn2
        Me.chkDMKbn3.IsChecked = DM.DMKbn3
        Me.chkDMKbn4.IsChecked = DM.DMKbn4
        Me.chkDMKbn5.IsChecked = DM.DMKbn5

    End Sub
#End Region

#Region "ロード処理"
    Private Sub SetteiDMKbn_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub

#End Region


End Class
