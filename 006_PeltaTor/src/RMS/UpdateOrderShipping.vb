' Builds and posts a shipping update for one order. MakeBasketList turns the order's packages into
' basket entries, merging shipping rows already on the order with per-basket data held in
' DeliveryInfo and stamping every row with ShippingDate. Execute then sends those entries with
' OrderNo as JSON through Common and returns the raw reply text. Callers set OrderNo, ShippingDate
' and DeliveryInfo before MakeBasketList, and may adjust the list before passing it to Execute.
' Error bodies from a WebException are returned the same way as success bodies, so callers must
' inspect the text, and Nothing means no body was received.
Namespace RMS
    Friend Class UpdateOrderShipping
        Implements ICommon

        Private _common As Common = Nothing

        ''' <summary>
        ''' 処理対象の受注番号
        ''' </summary>
        ''' <remarks></remarks>
        Public Property OrderNo As String = String.Empty

        Public Property EndPoint As String = "https://api.rms.rakuten.co.jp/es/2.0/order/updateOrderShipping/"

        ''' <summary>
        ''' 出荷処理時の出荷日
        ''' </summary>
        ''' <remarks></remarks>
        Public Property ShippingDate As Date = Date.Now
        ''' <summary>
        ''' Keyed by the integer basket ID produced by EmptyToZeroI in MakeBasketList. A basket
        ''' missing from this dictionary gets no carrier or number from it.
        ''' </summary>
        Public Property DeliveryInfo As New Dictionary(Of Integer, DeliveryInfoClass)

        Public Property OutputRequestFunc As [Delegate] = Nothing Implements ICommon.OutputRequestFunc
        Public Property OutputResponseFunc As [Delegate] = Nothing Implements ICommon.OutputResponseFunc

        Public Sub New(ByRef com As Common)
            _common = com
        End Sub

        ''' <summary>
        ''' Produces one basket entry per package, in package order. Each entry holds one shipping
        ''' row per existing shipping row, or a single new row when the package has none.
        ''' </summary>
        Public Function MakeBasketList(ByRef orderInfo As Response.OrderModel) As List(Of Request.BasketidModelClass)

            Dim BasketidModelList As New List(Of Request.BasketidModelClass)
            Dim BasketidModel As Request.BasketidModelClass = Nothing
            Dim ShippingModel As Request.ShippingModelListClass = Nothing

            For Each Package As Response.PackageModel In orderInfo.PackageModelList
                BasketidModel = New Request.BasketidModelClass
                ' This converted value is the key for every DeliveryInfo lookup below.
                BasketidModel.basketId = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(Package.basketId)
                ' A package without shipping rows gets one new row with detail ID 0, whose carrier
                ' and number come only from DeliveryInfo. If the basket is not in DeliveryInfo,
                ' those fields keep their defaults.
                If Package.ShippingModelList.Count = 0 Then
                    ShippingModel = New Request.ShippingModelListClass
                    ShippingModel.shippingDetailId = 0
                    If DeliveryInfo.ContainsKey(BasketidModel.basketId) Then
                        ShippingModel.deliveryCompany = DeliveryInfo(BasketidModel.basketId).DeliveryCompany
                        ShippingModel.deliveryCompanyName = DeliveryInfo(BasketidModel.basketId).DeliveryCompanyName
                    End If
                    If DeliveryInfo.ContainsKey(BasketidModel.basketId) Then
                        ShippingModel.shippingNumber = DeliveryInfo(BasketidModel.basketId).ShippingNumber
                    End If
                    ShippingModel.shippingDate = ShippingDate.ToString("yyyy-MM-dd")
                    BasketidModel.ShippingModelList.Add(ShippingModel)
                Else
                    ' For existing rows, the carrier on the order wins over DeliveryInfo, but the
                    ' DeliveryInfo shipping number wins over the order's. For example, a row with
                    ' carrier X and number A, with DeliveryInfo holding number B, is sent as
                    ' carrier X with number B.
                    For Each Shipping As Response.ShippingModel In Package.ShippingModelList
                        ShippingModel = New Request.ShippingModelListClass
                        ' An empty detail ID is sent as 0 rather than converted.
                        If Not String.IsNullOrEmpty(Shipping.shippingDetailId) Then
                            ShippingModel.shippingDetailId = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(Shipping.shippingDetailId)
                        Else
                            ShippingModel.shippingDetailId = 0
                        End If
                        If Not String.IsNullOrEmpty(Shipping.deliveryCompany) Then
                            ShippingModel.deliveryCompany = Shipping.deliveryCompany
                            ShippingModel.deliveryCompanyName = Shipping.deliveryCompanyName
                        Else
                            If DeliveryInfo.ContainsKey(BasketidModel.basketId) Then
                                ShippingModel.deliveryCompany = DeliveryInfo(BasketidModel.basketId).DeliveryCompany
                                ShippingModel.deliveryCompanyName = DeliveryInfo(BasketidModel.basketId).DeliveryCompanyName
                            End If
                        End If
                        If DeliveryInfo.ContainsKey(BasketidModel.basketId) Then
                            ShippingModel.shippingNumber = DeliveryInfo(BasketidModel.basketId).ShippingNumber
                        Else
                            ShippingModel.shippingNumber = Shipping.shippingNumber
                        End If
                        ' Every row gets the same ShippingDate, replacing whatever date the order
                        ' row had.
                        ShippingModel.shippingDate = ShippingDate.ToString("yyyy-MM-dd")
                        BasketidModel.ShippingModelList.Add(ShippingModel)
                    Next
                End If
                BasketidModelList.Add(BasketidModel)
            Next
            Return BasketidModelList
        End Function

        ''' <summary>
        ''' basketIdModels is placed into the request as given. It is normally the list from
        ''' MakeBasketList.
        ''' </summary>
        Public Function Execute(ByRef basketIdModels As List(Of Request.BasketidModelClass)) As String
            Try
                ''プロトコルバージョン
                SSLInit.Initial()

                '' パラメタ領域
                Dim param As New Request.UpdateOrderShippingParameter
                param.orderNumber = Me.OrderNo
                param.BasketidModelList = basketIdModels
                Dim jsonStr As String = Common.ConvertToJson(param)
                Dim body As Byte() = Common.ConvertToByteArr(jsonStr)

                '' WebRequest の作成
                Dim request As System.Net.HttpWebRequest _
                    = _common.MakeHttpWebRequest(Me.EndPoint, body.Length)

                '' リクエストストリームに書き込み
                _common.SendJson(request, OutputRequestFunc, jsonStr, body)

                '' レスポンス
                Dim responseJson As String = _common.ReceiveJson(request, OutputResponseFunc)

                ' An empty reply falls through to the final Return Nothing.
                If Not String.IsNullOrEmpty(responseJson) Then
                    Return responseJson
                End If

            Catch ex As System.Net.WebException
                '' Exception
                Dim responseJson As String = String.Empty
                ' An error body filled in here is returned as plain text, exactly like a success
                ' reply.
                _common.CheckWebException(ex, OutputResponseFunc, responseJson)
                If Not System.String.IsNullOrEmpty(responseJson) Then
                    Return responseJson
                End If
            Catch
                Throw
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' All three values default to empty strings, so a partly filled entry sends empty strings
        ''' for the fields left unset.
        ''' </summary>
        Public Class DeliveryInfoClass
            Public Property DeliveryCompany As String = String.Empty
            Public Property DeliveryCompanyName As String = String.Empty
            Public Property ShippingNumber As String = String.Empty
        End Class

    End Class

End Namespace
