' Builds an order-search request from progress codes and a date range, posts it as JSON through
' the shared Common helper, and turns the reply into a SearchOrderResponse. Execute is the only
' entry point, and the caller sets OrderProgress, FromDate and ToDate before calling it. When a
' WebException carries an error body, that body is repackaged as a response holding a single ERROR
' message, so callers read failures the same way as results. With no body at all, Nothing comes
' back.
Namespace RMS
    Friend Class SerchOrder
        Implements ICommon

        Private _common As Common = Nothing

        ''' <summary>
        ''' Copied with ToList when the request is built, so later edits to this list do not touch a
        ''' request already sent.
        ''' </summary>
        Public Property OrderProgress As New List(Of Integer)
        Public Property FromDate As Date = Date.MinValue
        Public Property ToDate As Date = Date.MaxValue
        Public Property EndPoint As String = "https://api.rms.rakuten.co.jp/es/2.0/order/searchOrder/"
        Public Property OutputRequestFunc As [Delegate] = Nothing Implements ICommon.OutputRequestFunc
        Public Property OutputResponseFunc As [Delegate] = Nothing Implements ICommon.OutputResponseFunc

        Public Sub New(ByRef com As Common)
            _common = com
        End Sub

        Public Function Execute() As Response.SearchOrderResponse
            Try
                ''プロトコルバージョン
                SSLInit.Initial()

                '' パラメタ領域
                Dim param As New Request.SearchOrderParameter
                param.orderProgressList = OrderProgress.ToList()
                param.dateType = 1
                ' Only the date part of FromDate and ToDate is used. The range covers whole days
                ' at both ends, fixed to the +0900 offset whatever the Date values hold. A day d
                ' becomes dT00:00:00+0900 here and dT23:59:59+0900 below.
                param.startDatetime = Me.FromDate.ToString("yyyy-MM-dd") & "T00:00:00+0900"
                param.endDatetime = Me.ToDate.ToString("yyyy-MM-dd") & "T23:59:59+0900"
                param.PaginationRequestModel.SortModelList.Add(New Request.SortModel With {.sortColumn = 1, .sortDirection = 1})

                Dim jsonStr As String = Common.ConvertToJson(param)
                ' The byte array is built before the request because its length is passed to
                ' MakeHttpWebRequest.
                Dim body As Byte() = Common.ConvertToByteArr(jsonStr)

                '' WebRequest の作成
                Dim request As System.Net.HttpWebRequest _
                    = _common.MakeHttpWebRequest(Me.EndPoint, body.Length)

                '' リクエストストリームに書き込み
                _common.SendJson(request, OutputRequestFunc, jsonStr, body)

                '' レスポンス
                Dim responseJson As String = _common.ReceiveJson(request, OutputResponseFunc)

                '' デシリアライズ
                If Not String.IsNullOrEmpty(responseJson) Then
                    ' Reached only with a non-empty reply. An empty reply leaves the Try without a
                    ' Return, and the function returns Nothing.
                    Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of Response.SearchOrderResponse)(responseJson)
                End If

            Catch ex As System.Net.WebException
                '' Exception
                Dim responseJson As String = String.Empty
                ' responseJson is read back after this call. If it is still empty, the error
                ' carried no usable body and Nothing is returned.
                _common.CheckWebException(ex, OutputResponseFunc, responseJson)
                If Not System.String.IsNullOrEmpty(responseJson) Then
                    Dim errorResponseModel As Response.ErrorResults = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Response.ErrorResults)(responseJson)
                    ' All three collections are created empty so callers can walk the error result
                    ' without null checks.
                    Dim result As New Response.SearchOrderResponse
                    result.MessageModelList = New List(Of Response.MessageModel)
                    result.orderNumberList = New List(Of String)
                    result.PaginationResponseModel = New Response.PaginationResponseModelClass

                    ' The error code is carried in messageCode, and messageType marks the entry as
                    ' an error.
                    result.MessageModelList.Add(New Response.MessageModel With {
                                                 .message = errorResponseModel.Results.message, _
                                                 .messageCode = errorResponseModel.Results.errorCode, _
                                                 .messageType = "ERROR"
                                                 })
                    Return result
                End If
                Return Nothing
            Catch
                ' Exceptions other than WebException are rethrown unchanged.
                Throw
            End Try
        End Function

    End Class

End Namespace
