' Dialog that collects one ship date, delivery date, carrier and mail choice to apply to many
' shipments at once, and hands them back through its public properties after it closes. On load it
' fills the carrier combo from the TRANSFER table, then sets defaults and restores the previous
' carrier and mail choice from saved settings. Confirming copies the inputs into the properties,
' clears IsCancel and saves the carrier and mail choice; closing any other way leaves IsCancel
' True.
Imports System.Windows
Imports System.Xml.XPath
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.XmlQuery

''' <summary>
''' 出荷日一括設定ダイアログ
''' </summary>
''' <remarks></remarks>
Partial Public Class ShipmentSetAllSyuYmd

    ''' <summary>
    ''' Set by the constructor and read by SetTransfer during Loaded, so it must be usable by the
    ''' time the window loads.
    ''' </summary>
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing          'データベース接続

    ''' <summary>
    ''' Setting names for the last carrier and mail choice, read in InitialWindow and written in
    ''' btnUpdate_Click.
    ''' </summary>
    Private Const REG_KEY_TAKUHAI As String = "PrevSPTakuhai"           '前回入力値退避用（運送業者）
    Private Const REG_KEY_MAILOPT As String = "PrevSVMailOpt"           '前回入力値退避用（メール一斉送付）

    ''' <summary>
    ''' Maps each carrier name in the combo to its tracking URL, including a blank name mapped to a
    ''' blank URL.
    ''' </summary>
    Private transferUrls As New Dictionary(Of String, String)           '運送業者リスト

    ''' <summary>
    ''' 処理キャンセルステータス
    ''' </summary>
    ''' <value>True=キャンセル</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsCancel As Boolean = True

    ''' <summary>
    ''' 出荷日
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SyuYmd As String = String.Empty

    ''' <summary>
    ''' お届日
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DeliYmd As String = String.Empty

    ''' <summary>
    ''' 時間帯コピーステータス
    ''' </summary>
    ''' <value>True=お届時間帯コピーあり</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsCopyDeliHTime As Boolean = False

    ''' <summary>
    ''' 運送業者
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Transfer As String = String.Empty

    ''' <summary>
    ''' 追跡URL
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TransferUrl As String = String.Empty

    ''' <summary>
    ''' メール送信要求
    ''' </summary>
    ''' <value>True=送信要求あり</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsMailSet As Boolean = False

    ''' <summary>
    ''' コンストラクタ出荷日一括設定ダイアログ
    ''' </summary>
    ''' <param name="db">データベース接続</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)
        InitializeComponent()

        _db = db
    End Sub

    Private Sub ShipmentSetAllSyuYmd_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        'ユーザーコントロール準備／再構築後に実行
        SetTransfer()               '運送業者リスト
        ' Must run after SetTransfer, because InitialWindow checks the item count and selects a
        ' carrier by text, and both need the list filled.
        InitialWindow()
    End Sub

    ''' <summary>
    ''' フォーム初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialWindow()
        ' 初期値設定
        txtSyuYmd.Text = Date.Now.ToString("yyyy/MM/dd")            '出荷日
        optCopyHTime.IsChecked = True                               '時間帯はお届日...コピーあり
        If 0 < cboTransfer.Items.Count Then
            Dim val As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, REG_KEY_TAKUHAI)
            If String.IsNullOrEmpty(val) Then
                ' Index 0 is the blank entry that SetTransfer adds first, so having no saved value
                ' means no carrier is selected.
                cboTransfer.SelectedIndex = 0                       '運送業者
            Else
                Try
                    ' Restores the last carrier by its displayed text; any exception is swallowed,
                    ' which leaves the selection unchanged.
                    cboTransfer.Text = val
                Catch
                End Try
            End If
        End If
        Dim strOpt As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, REG_KEY_MAILOPT)
        If Not String.IsNullOrEmpty(strOpt) Then
            ' btnUpdate_Click saves this as "1" or "0". A nonzero value selects the mail option
            ' and zero selects the no-mail option; an absent setting leaves both buttons
            ' untouched.
            If StringLib.EmptyToZeroI(strOpt) <> 0 Then
                optMailYes.IsChecked = True                         'メール一括送付
            Else
                optMailNo.IsChecked = True                          'メール未設定
            End If
        End If
    End Sub

    ''' <summary>
    ''' 運送業者項目設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetTransfer()
        ' Both lists are cleared first so that a repeated Loaded does not duplicate entries.
        cboTransfer.Items.Clear()
        cboTransfer.Items.Add(String.Empty)
        transferUrls.Clear()
        transferUrls.Add(String.Empty, String.Empty)

        ' 運送業者データ取得
        Dim sql As String = <SQL>
SELECT
	*
FROM [TRANSFER]
WHERE [DISP] = 1
ORDER BY
	[ORD]								
							</SQL>.Value.Trim()
        ' Only rows with DISP = 1 are read, in ORD order. Dictionary.Add throws ArgumentException
        ' if two of these rows share a NAME, or if one has an empty NAME, because the blank key is
        ' already present.
        Using dt = _db.Read(sql)
            For Each dr As DataRow In dt.Rows
                cboTransfer.Items.Add(StringLib.NullToEmpty(dr.Item("NAME").ToString()))
                transferUrls.Add(StringLib.NullToEmpty(dr.Item("NAME").ToString()), StringLib.NullToEmpty(dr.Item("URL").ToString()))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' 終了ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnQuit_Click(sender As Object, e As RoutedEventArgs) Handles btnQuit.Click
        ' ダイアログ消去
        Me.Close()
    End Sub

    ''' <summary>
    ''' 設定実施ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnUpdate_Click(sender As Object, e As RoutedEventArgs) Handles btnUpdate.Click
        ' 入力チェック
        If String.IsNullOrEmpty(txtSyuYmd.Text) Then
            ' Only emptiness is checked and the text is not parsed as a date. Returning here
            ' leaves IsCancel True.
            MessageBoxEx.Show(Me, "出荷日を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        IsCancel = False
        SyuYmd = txtSyuYmd.Text                     '出荷日
        DeliYmd = txtDeliYmd.Text
        ' お届時間帯コピー
        IsCopyDeliHTime = If(optCopyHTime.IsChecked = True, True, False)
        ' Text is used, so the carrier returned is whatever the combo shows.
        Transfer = cboTransfer.Text
        ' A name that is not in the dictionary gets an empty URL instead of throwing.
        If transferUrls.ContainsKey(cboTransfer.Text) Then
            TransferUrl = transferUrls.Item(cboTransfer.Text)
        Else
            TransferUrl = String.Empty
        End If
        'メール一括送信
        IsMailSet = If(optMailYes.IsChecked = True, True, False)
        ' 運送業者退避
        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, cboTransfer.Text, REG_KEY_TAKUHAI)
        ' 同時送付退避
        CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, If(IsMailSet, "1", "0"), REG_KEY_MAILOPT)
        'ダイアログ消去
        Me.Close()
    End Sub

    ''' <summary>
    ''' 初期化完了後最初に起動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ShipmentSetAllSyuYmd_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        ' Runs once the window handle exists, before the window is first shown.
        CommonClass.WindowScale(Me)
    End Sub
End Class
