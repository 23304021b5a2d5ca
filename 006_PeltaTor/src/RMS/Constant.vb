Namespace RMS
''' <summary>
''' Endpoints for the order API. GetOrder.EndPoint holds its own copy of the getOrder URL rather
''' than this constant, so an address change must be made in both places.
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

End Class
End Namespace
