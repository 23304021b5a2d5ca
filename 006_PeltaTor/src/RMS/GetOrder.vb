' Fetches order details for the numbers in OrderNumberList through a shared Common instance and
' returns them as a GetOrderResponse. An HTTP error body is converted into a GetOrderResponse
' holding one ERROR message and an empty order list, so callers check MessageModelList in either
' case. Nothing comes back when the reply is empty or the error carried no body.
Imports Newtonsoft.Json

Namespace RMS
Class GetOrder
    Implements ICommon

    Private _common As Common = Nothing
    ''' <summary>注文番号</summary>
    Public Property OrderNumberList As List(Of String) = New List(Of String)
    ''' <summary>要求先</summary>
    Property EndPoint As String = "https://api.rms.rakuten.co.jp/es/2.0/order/getOrder/"
    ''' <summary>一括処理最大件数</summary>
    Public Const MAX_ORDERNUMBER_COUNT As Integer = 100

    ''' <summary>
    ''' Nothing turns off request or response logging.
    ''' </summary>
    Property OutputRequestFunc As [Delegate] = Nothing Implements ICommon.OutputRequestFunc
    Property OutputResponseFunc As [Delegate] = Nothing Implements ICommon.OutputResponseFunc

    Sub New(ByRef com As Common)
        _common = com
    End Sub

    Public Function Execute() As Response.GetOrderResponse
        Try

            ' Sets the process-wide TLS protocols before the request is created.
            SSLInit.Initial()

            Dim param = New Request.GetOrderParameter()
            param.orderNumberList = OrderNumberList.ToList()
            ' The API version sent with every getOrder request is fixed at 3.
            param.version = 3
            Dim json As String = Common.ConvertToJson(param)
            Dim jsonArr = Common.ConvertToByteArr(json)
            ' The content length is taken from the UTF-8 bytes, matching what SendJson writes.
            Dim wreq As Net.HttpWebRequest = _common.MakeHttpWebRequest(EndPoint, jsonArr.Length)
            _common.SendJson(wreq, OutputRequestFunc, json, jsonArr)
            Dim responseJson As String = _common.ReceiveJson(wreq, OutputResponseFunc)
            If String.IsNullOrEmpty(responseJson) = False Then
                Return JsonConvert.DeserializeObject(Of Response.GetOrderResponse)(responseJson)
            End If

        Catch wex As Net.WebException
            Dim errorJson As String = String.Empty
            _common.CheckWebException(wex, OutputResponseFunc, errorJson)
            If String.IsNullOrEmpty(errorJson) = False Then
                Dim wRet = JsonConvert.DeserializeObject(Of Response.ErrorResults)(errorJson)

                Dim ret = New Response.GetOrderResponse()
                ret.MessageModelList = New List(Of Response.MessageModelGetOrder)()
                ret.OrderModelList = New List(Of Response.OrderModel)()

                ret.MessageModelList.Add(New Response.MessageModelGetOrder With {
                    .message = wRet.Results.message,
                    .messageCode = wRet.Results.errorCode,
                    .messageType = "ERROR"
                })

                Return ret
            End If
        Catch
            ' Exceptions other than WebException are rethrown unchanged.
            Throw
        End Try

        Return Nothing
    End Function

End Class
End Namespace
