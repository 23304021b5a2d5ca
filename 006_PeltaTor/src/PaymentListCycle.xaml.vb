' Dialog for entering a whole number, which it returns to the caller through the Cycle and
' IsCancel properties. The caller sets Cycle before showing it, and InitialWindow copies it into
' txtCycle. The up and down buttons step the text within bounds. The update button parses the text
' back into Cycle, clears IsCancel and closes.
Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class PaymentListCycle

#Region "プロパティ"

	''' <summary>
	''' Stays True unless the update button is pressed, so closing any other way reads as a cancel.
	''' </summary>
	Public Property IsCancel As Boolean = True
	Public Property Cycle As Integer = 1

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
	Private Sub PaymentListCycle_Loaded( _
  ByVal sender As System.Object, _
  ByVal e As System.Windows.RoutedEventArgs) _
  Handles Me.Loaded

		'初期処理
		InitialWindow()
	End Sub

	''' <summary>
	'''	初期処理
	''' </summary>
	Private Sub InitialWindow()

		txtCycle.Text = Cycle.ToString()
		Keyboard.Focus(txtCycle)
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

		IsCancel = False
		' Cycle is taken from the text box as it stands, so a value typed directly skips the
		' bounds the up and down buttons apply.
		Cycle = StringLib.EmptyToZeroI(txtCycle.Text)

		Close()
	End Sub

#End Region

#Region "アップ ボタン クリックイベント"

	''' <summary>
	'''	アップ ボタン クリックイベント
	''' </summary>
	Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnUp.Click

		Dim nVal As Integer = StringLib.EmptyToZeroI(txtCycle.Text)
		' The ceiling is the largest number that fits in txtCycle.MaxLength digits. With MaxLength
		' 2 the string "99" gives 99, so 98 becomes 99 and 99 stays 99.
		If (nVal < StringLib.EmptyToZeroI(New String("9"c, txtCycle.MaxLength))) Then
			nVal += 1
		End If
		txtCycle.Text = nVal.ToString()
		Keyboard.Focus(txtCycle)
	End Sub

#End Region

#Region "ダウン ボタン クリックイベント"

	''' <summary>
	'''	ダウン ボタン クリックイベント
	''' </summary>
	Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDown.Click

		Dim nVal As Integer = StringLib.EmptyToZeroI(txtCycle.Text)
		' The floor is 1, so 2 becomes 1, while 1 or anything lower is written back unchanged.
		If (1 < nVal) Then
			nVal -= 1
		End If
		txtCycle.Text = nVal.ToString()
		Keyboard.Focus(txtCycle)
	End Sub

#End Region

#Region "ページ SourceInitialized イベント"

	''' <summary>
	'''	ページ SourceInitialized イベント
	''' </summary>
	Private Sub PaymentListCycle_SourceInitialized( _
	 ByVal sender As System.Object, _
	 ByVal e As System.EventArgs) _
	 Handles Me.SourceInitialized

		'ウインドウスケール
		CommonClass.WindowScale(Me)
	End Sub


#End Region

#End Region

End Class
