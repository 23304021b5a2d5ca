' Dialog that lets the user pick one payment method, which it returns through SetShiharai and
' IsCancel. On load SetPayment fills cboPayment with a leading "全て" entry followed by the distinct
' [METHOD] values of [PAYMENT] rows with [OK] = 1. InitialWindow then selects that first entry.
Imports System.Text
Imports System.Windows
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class PaymentListFilter

#Region "プロパティ"

    Public Property IsCancel As Boolean = True
    Public Property SetShiharai As String = String.Empty

#End Region

#Region "コンストラクタ"

	''' <summary>
	'''	コンストラクタ
	''' </summary>
	Public Sub New(ByRef db As Database)
		MyBase.New()

		InitializeComponent()

		_db = db
	End Sub

#End Region

#Region "変数定義"

	Private _db As Database = Nothing

#End Region

#Region "イベント"

#Region "ページ Loaded イベント"

	''' <summary>
	'''	ページ Loaded イベント
	''' </summary>
	Private Sub PaymentListFilter_Loaded( _
  ByVal sender As System.Object, _
  ByVal e As System.Windows.RoutedEventArgs) _
  Handles Me.Loaded

        '支払方法を取得
        SetPayment()

		'初期処理
		InitialWindow()
	End Sub

	''' <summary>
	'''	初期処理
	''' </summary>
	Private Sub InitialWindow()
        ' Index 0 is the "全て" entry that SetPayment adds, so SetPayment must run before this in
        ' the Loaded handler.
        cboPayment.SelectedIndex = 0
    End Sub

#End Region

#Region "支払方法を設定する"

	''' <summary>
	''' 支払方法を設定する
	''' </summary>
	Private Sub SetPayment()

		Dim sql As StringBuilder = New StringBuilder()
		' Clearing first keeps repeated calls from duplicating entries and keeps "全て" at index 0,
		' ahead of the query results.
		cboPayment.Items.Clear()
		cboPayment.Items.Add("全て")
		sql.Length = 0
		sql.Append("SELECT DISTINCT")
		sql.Append(" [METHOD]")
		sql.Append(" FROM [PAYMENT]")
		sql.Append(" WHERE [OK] = 1")
		sql.Append(" ORDER BY")
		sql.Append(" [METHOD]")
		Using dt As DataTable = _db.Read(sql.ToString())
			For Each dr As DataRow In dt.Rows
                ' The query already makes the values unique and sorts them, so items appear in
                ' [METHOD] order.
                cboPayment.Items.Add(StringLib.NullToEmpty(dr("METHOD").ToString()))
            Next
		End Using
	End Sub

#End Region

#Region "終了ボタン クリックイベント"

	''' <summary>
	'''	終了ボタン クリックイベント
	''' </summary>
	Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnQuit.Click

		'画面を閉じる
		Close()
	End Sub

#End Region

    ''' <summary> 更新ボタン クリックイベント </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnUpdate.Click
        IsCancel = False
        ' Index 0 is "全て", so choosing it leaves SetShiharai at its initial String.Empty while
        ' IsCancel still becomes False.
        If 0 < cboPayment.SelectedIndex Then
            SetShiharai = cboPayment.Text
        End If
        Me.Close()
    End Sub

#Region "ページ SourceInitialized イベント"

    ''' <summary> ページ SourceInitialized イベント </summary>
    Private Sub PaymentListFilter_SourceInitialized( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles Me.SourceInitialized

        'ウインドウスケール
        CommonClass.WindowScale(Me)
    End Sub

#End Region

#End Region

End Class
