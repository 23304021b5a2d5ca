' Dialog that shows and saves the [NYUKIN_BASE] value of the [CONTROL] table as two option
' buttons. On load InitialWindow checks optBaseSettle, then DisplayData reads the stored value and
' switches to optBasePrompt when it is 1. The update button writes 1 or 0 back and closes the
' window.
Imports System.Text
Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Public Class PaymentListBase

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
	Private Sub PaymentListBase_Loaded( _
ByVal sender As System.Object, _
ByVal e As System.Windows.RoutedEventArgs) _
Handles Me.Loaded

		'初期処理
		InitialWindow()
		' Must run after InitialWindow, because the default check and focus set there are
		' overridden here only when the stored value is 1.
		DisplayData()
	End Sub

	''' <summary>
	'''	初期処理
	''' </summary>
	Private Sub InitialWindow()

		optBaseSettle.IsChecked = True
		Keyboard.Focus(optBaseSettle)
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

#Region "更新ボタン クリックイベント"

	''' <summary>
	'''	更新ボタン クリックイベント
	''' </summary>
	Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnUpdate.Click

		Dim saveCursor As Cursor = Me.Cursor
		Me.Cursor = Cursors.Wait
		Try
			Dim sql As StringBuilder = New StringBuilder()
			sql.Length = 0
			sql.Append("UPDATE [CONTROL] SET")
			' optBasePrompt maps to 1 and every other state to 0. There is no WHERE clause, so
			' every row of [CONTROL] receives the value.
			sql.AppendFormat(" [NYUKIN_BASE] = {0}", If(optBasePrompt.IsChecked = True, 1, 0))
			_db.Execute(sql.ToString())
		Catch ex As Exception
			' The error is shown instead of rethrown, and Close still runs after the Finally block
			' restores the cursor.
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			Me.Cursor = saveCursor
		End Try

		'画面を閉じる
		Close()
	End Sub

#End Region

#End Region

#Region "画面情報を表示する"

	''' <summary>
	'''	画面情報を表示する
	''' </summary>
	Private Sub DisplayData()

		Dim sql As StringBuilder = New StringBuilder()
		sql.Length = 0
		sql.Append("SELECT")
		sql.Append(" [NYUKIN_BASE]")
		sql.Append(" FROM [CONTROL]")
		Using dt As DataTable = _db.Read(sql.ToString())
			' Only the first row counts; with no rows the default from InitialWindow stays.
			If (0 < dt.Rows.Count) Then
				Dim dr As DataRow = dt.Rows(0)
				Select Case StringLib.EmptyToZeroI(dr("NYUKIN_BASE").ToString())
					Case 1
						optBasePrompt.IsChecked = True
						Keyboard.Focus(optBasePrompt)
				End Select
			End If
		End Using
	End Sub

#End Region

#Region "ページ SourceInitialized イベント"

	''' <summary>
	'''	ページ SourceInitialized イベント
	''' </summary>
	Private Sub PaymentListBase_SourceInitialized( _
ByVal sender As System.Object, _
ByVal e As System.EventArgs) _
Handles Me.SourceInitialized

		'ウインドウスケール
		CommonClass.WindowScale(Me)
	End Sub

#End Region

End Class
