Namespace RMS
''' <summary>
''' RMS APIの要求クラス(GetOrder, SerchOrder, UpdateOrderShipping)に共通の、要求と応答のログ出力先
''' </summary>
Interface ICommon
    ''' <summary>要求(ヘッダーと本文)を受け取る出力処理。Nothingなら出力しない</summary>
    Property OutputRequestFunc As [Delegate]
    ''' <summary>応答(状態、ヘッダーと本文)を受け取る出力処理。Nothingなら出力しない</summary>
    Property OutputResponseFunc As [Delegate]
End Interface
End Namespace
