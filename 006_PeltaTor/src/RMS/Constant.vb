Namespace RMS
''' <summary>
''' Endpoints for the order API. GetOrder.EndPoint holds its own copy of the getOrder URL rather
''' than this constant, so an address change must be made in both places. Common.MakeHttpWebRequest
''' passes every URL through ChangeBaseUrl, so the settings file can point all of them elsewhere.
''' </summary>
Class Constant

    ''' <summary>
    ''' 注文の詳細を取得する接続先
    ''' </summary>
    Public Const RMS_API_RAKUTEN_PAY_GET_ORDER As String = "https://api.rms.rakuten.co.jp/es/2.0/order/getOrder/"
    ''' <summary>
    ''' 注文の検索と一覧を取得する接続先
    ''' </summary>
    Public Const RMS_API_RAKUTEN_PAY_SEARCH_ORDER As String = "https://api.rms.rakuten.co.jp/es/2.0/order/searchOrder/"
    ''' <summary>
    ''' 注文の確認
    ''' </summary>
    Public Const RMS_API_RAKUTEN_PAY_CONFIRM_ORDER As String = "https://api.rms.rakuten.co.jp/es/2.0/order/confirmOrder/"
    ''' <summary>
    ''' 配送情報の変更
    ''' </summary>
    Public Const RMS_API_RAKUTEN_PAY_UPDATE_ORDER_DELIVERY As String = "https://api.rms.rakuten.co.jp/es/2.0/order/updateOrderDelivery/"
    ''' <summary>
    ''' 送り主情報の変更
    ''' </summary>
    Public Const RMS_API_RAKUTEN_PAY_UPDATE_ORDER_SENDER As String = "https://api.rms.rakuten.co.jp/es/2.0/order/updateOrderSender/"
    ''' <summary>
    ''' 決済情報の取得
    ''' </summary>
    Public Const RMS_API_RAKUTEN_PAY_GET_PAYMENT As String = "https://api.rms.rakuten.co.jp/es/2.0/order/getPayment/"
    ''' <summary>
    ''' 注文キャンセル
    ''' </summary>
    Public Const RMS_API_RAKUTEN_PAY_CANCEL_ORDER As String = "https://api.rms.rakuten.co.jp/es/2.0/order/cancelOrder/"
    ''' <summary>
    ''' 出荷完了報告情報の登録
    ''' </summary>
    Public Const RMS_API_RAKUTEN_PAY_UPDATE_ORDER_SHIPPING As String = "https://api.rms.rakuten.co.jp/es/2.0/order/updateOrderShipping/"

    ''' <summary>
    ''' 各接続先に共通の先頭部分
    ''' </summary>
    Public Const RMS_API_BASE_URL As String = "https://api.rms.rakuten.co.jp/"
    ''' <summary>
    ''' 設定ファイルのキー(接続先の先頭部分を置き換えるURL。例 http://127.0.0.1:8080/)
    ''' </summary>
    Public Const RMS_API_URL_KEY As String = "RmsApiUrl"

    ''' <summary>
    ''' 設定ファイルに接続先(RMS_API_URL_KEY)があれば、urlの先頭部分(RMS_API_BASE_URL)をそれに置き換えて返す。
    ''' 無ければurlをそのまま返す
    ''' </summary>
    Public Shared Function ChangeBaseUrl(ByVal url As String) As String
        Dim baseUrl As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, RMS_API_URL_KEY)
        If String.IsNullOrEmpty(baseUrl) OrElse Not url.StartsWith(RMS_API_BASE_URL) Then
            Return url
        End If
        Return baseUrl.TrimEnd("/"c) & "/" & url.Substring(RMS_API_BASE_URL.Length)
    End Function

End Class
End Namespace
