Imports System.Text

Public Class PaymentSetAllDeposit

#Region "プロパティ"

    ''' <summary>
    ''' キャンセルフラグを取得・設定する
    ''' </summary>
    ''' <returns></returns>
    Public Property IsCancel As Boolean = True

    ''' <summary>
    ''' 支払方法を取得・設定する
    ''' </summary>
    ''' <returns></returns>
    Public Property SetShiharai As String = String.Empty

    ''' <summary>
    ''' 入金日を取得・設定する
    ''' </summary>
    ''' <returns></returns>
    Public Property NyuYmd As Date? = Nothing

    ''' <summary>
    ''' お礼メール送信フラグを取得・設定する
    ''' </summary>
    ''' <returns></returns>
    Public Property IsMailSet As Boolean = False

#End Region '#Region "プロパティ"

#Region "フィールド"

    ''' <summary>
    ''' データベースオブジェクト
    ''' </summary>
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing

#End Region '#Region "フィールド"

#Region "コンストラクタ"

    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)
        MyBase.New()

        Me.InitializeComponent()
        Me._db = db
    End Sub

#End Region '#Region "コンストラクタ"

#Region "ロードイベント"

    ''' <summary>
    ''' ロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub PaymentSetAllDeposit_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The items must be loaded before InitialWindow selects index 0.
        Call Me.SetPayment()
        Call Me.InitialWindow()
    End Sub

    ''' <summary>
    ''' 初期表示
    ''' </summary>
    Private Sub InitialWindow()
        Me.cboPayment.SelectedIndex = 0
        Me.txtDate.SelectedDate = DateTime.Now.Date
        Me.optMailNo.IsChecked = True
    End Sub

#End Region '#Region "ロードイベント"

#Region "メソッド"

    ''' <summary>
    ''' 支払い方法を設定する
    ''' </summary>
    Private Sub SetPayment()
        Dim sb As New StringBuilder()

        ' クリアする
        Me.cboPayment.Items.Clear()
        ' This is added first so that it always sits at index 0, ahead of the methods read from
        ' PAYMENT.
        Me.cboPayment.Items.Add("全て")

        ' SQL生成
        sb.Length = 0
        ' DISTINCT lists each method once, sorted, and only from rows whose OK column is 1.
        sb.Append("SELECT DISTINCT")
        sb.Append(" [METHOD]")
        sb.Append(" FROM [PAYMENT]")
        sb.Append(" WHERE [OK] = 1")
        sb.Append(" ORDER BY")
        sb.Append(" [METHOD]")

        Using dt As DataTable = Me._db.Read(sb.ToString())
            For Each dr As DataRow In dt.Rows()
                Me.cboPayment.Items.Add(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("METHOD").ToString()))
            Next
        End Using
    End Sub

#End Region '#Region "メソッド"

#Region "ボタンクリックイベント"

    ''' <summary>
    ''' 終了処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnQuit_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 更新処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnUpdate_Click(sender As Object, e As RoutedEventArgs) Handles btnUpdate.Click

        ' Only this handler clears the cancel flag. Closing through btnQuit or the window frame
        ' leaves IsCancel True, and the caller should then ignore the other properties.
        Me.IsCancel = False

        ' Index 0 is the "全て" entry, so choosing it leaves SetShiharai as an empty string.
        If 0 < Me.cboPayment.SelectedIndex Then
            Me.SetShiharai = Me.cboPayment.Text
        End If

        ' If the picker is cleared, NyuYmd stays Nothing.
        If Me.txtDate.SelectedDate.HasValue Then
            Me.NyuYmd = Me.txtDate.SelectedDate.Value
        End If

        ' IsChecked is nullable, and an indeterminate state counts as no. IsMailSet is never reset
        ' to False here.
        If Me.optMailYes.IsChecked.HasValue AndAlso Me.optMailYes.IsChecked.Value Then
            'メール必要時はここに出力する
            Me.IsMailSet = True
        End If


        Me.Close()
    End Sub

#End Region 'ボタンクリックイベント

#Region "SourceInitialized"

    ''' <summary>
    ''' ウィンドウの表示後に呼び出され
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub PaymentSetAllDeposit_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized

        'ウィンドウサイズを可変に
        CommonClass.WindowScale(Me)

    End Sub

#End Region '#Region "SourceInitialized"

End Class
