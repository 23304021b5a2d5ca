' Shows a dialog for editing one block of text. Text reads and writes the txt box directly, with
' no separate copy. IsEdited is set True only by the OK handler here, so a Cancel or any other
' close leaves it as it was.
Imports System.Windows
Imports System.Windows.Threading

'************************************************************************************************
'*　クラス名　： OrderDetailReply
'*　クラス説明： 保管状況詳細入力画面
'************************************************************************************************
Public Class OrderDetailReply


	' 編集済みフラグ
	Public Property IsEdited As Boolean = False

	''' <summary>
	''' 保管状況詳細
	''' </summary>
	Public Property Text As String
		Get
			Return txt.Text
		End Get
		Set(value As String)
			txt.Text = value
		End Set
	End Property

	''' <summary>
	''' OKボタンクリック時
	''' </summary>
	Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs) Handles btnOK.Click
		' Set before closing so the flag is already True when the closed window is checked.
		IsEdited = True
		Me.Close()

	End Sub

	''' <summary>
	''' Cancelボタンクリック時
	''' </summary>
	Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click
		' IsEdited stays unchanged, so typed text is not marked as accepted.
		Me.Close()
	End Sub

	''' <summary>
	''' ウィンドウ読み込み完了後
	''' </summary>
	Private Sub OrderDetailReply_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
		'★画面解像度取得
		Call WindowScale(Me)

	End Sub
End Class
