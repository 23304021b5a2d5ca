' Builds authenticated JSON POST requests for the order API, sends a UTF-8 body, reads the UTF-8
' reply and passes header-and-body log text to optional delegates. One instance holds the
' credentials and timeout used by every request it builds. Callers create the request with
' MakeHttpWebRequest, then call SendJson, then ReceiveJson. When ReceiveJson throws a
' WebException, CheckWebException reads any error body into the caller's string and logs it.
Imports Newtonsoft.Json

Namespace RMS
Class Common
    Public Property ServiceSecret As String = String.Empty
    Public Property LicenseKey As String = String.Empty
    ''' <summary>
    ''' HttpWebRequest.Timeout is in milliseconds, so 5 * 60 * 1000 = 300000 is five minutes.
    ''' </summary>
    Public Property Timeout As Integer = 5 * 60 * 1000

    Public Shared Function ConvertToJson(ByVal obj As Object) As String
        Return JsonConvert.SerializeObject(obj)
    End Function

    Public Shared Function ConvertToByteArr(ByVal value As String) As Byte()
        Return Text.Encoding.UTF8.GetBytes(value)
    End Function

    Private Function MakeAuthKey() As String
        ' The header value is "ESA " plus the Base64 of ServiceSecret:LicenseKey in ASCII; for
        ' example, secret "a" and key "b" give "a:b" and the value "ESA YTpi".
        Return "ESA " & Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(ServiceSecret & ":" & LicenseKey))
    End Function

    Private Function GetAllHeaders(ByVal headers As Net.WebHeaderCollection) As String
        Dim str As New Text.StringBuilder
        ' Every header goes into the log text; the Authorization value is masked.
        For Each k As String In headers.AllKeys
            str.AppendFormat("{0}: {1}", k, If(String.Equals(k, "Authorization", StringComparison.OrdinalIgnoreCase), "***", headers(k)))
            str.AppendLine()
        Next
        Return str.ToString
    End Function

    Public Function MakeHttpWebRequest(ByVal url As String, ByVal contentLength As Integer) As Net.HttpWebRequest
        Dim wreq As Net.HttpWebRequest = DirectCast(Net.WebRequest.Create(Constant.ChangeBaseUrl(url)), Net.HttpWebRequest)

        wreq.Method = "POST"
        wreq.Timeout = Timeout
        ' NoCacheNoStore makes each POST reach the server and keeps replies out of any cache.
        wreq.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)

        wreq.Headers.Add("Authorization", MakeAuthKey())
        wreq.ContentType = "application/json; charset=utf-8"
        ' The length must be the byte count of the body that SendRequest later writes, not the
        ' string length: "あ" is one character but three UTF-8 bytes.
        wreq.ContentLength = contentLength
        Return wreq
    End Function

    Private Sub SendRequest(ByRef wreq As System.Net.HttpWebRequest, ByVal send() As Byte)
        Using requestStream As IO.Stream = wreq.GetRequestStream
            requestStream.Write(send, 0, send.Length)
            requestStream.Close()
        End Using
    End Sub

    Private Function ReceiveResponse(ByRef wres As System.Net.HttpWebResponse) As String
        Dim result As String = String.Empty

        Using responseStream As IO.Stream = wres.GetResponseStream
            Using objReader As IO.StreamReader = New IO.StreamReader(responseStream, System.Text.Encoding.UTF8)
                result = objReader.ReadToEnd
                objReader.Close()
            End Using
            responseStream.Close()
        End Using

        Return result
    End Function

    ''' <summary>
    ''' The log is produced before the body is written, so it appears even if sending fails; jsonStr
    ''' only feeds the log and jsonArr is what is sent, so both must hold the same text.
    ''' </summary>
    Public Sub SendJson(ByRef wreq As Net.HttpWebRequest, ByRef requestDelegate As [Delegate], ByRef jsonStr As String, ByRef jsonArr As Byte())
        OutputRequestLog(requestDelegate, wreq, jsonStr)
        SendRequest(wreq, jsonArr)
    End Sub

    Public Function ReceiveJson(ByRef wreq As Net.HttpWebRequest, ByRef responseDelegate As [Delegate]) As String
        Dim response As String = String.Empty
        ' GetResponse throws WebException for error status codes, so only successful replies are
        ' read here; error bodies are read by CheckWebException.
        Using wres As System.Net.HttpWebResponse = DirectCast(wreq.GetResponse, System.Net.HttpWebResponse)
            response = ReceiveResponse(wres)
            OutputRequestLog(responseDelegate, wres, response)
            wres.Close()
        End Using
        Return response
    End Function

    Public Sub OutputRequestLog(ByRef requestDelegate As [Delegate], ByRef wreq As Net.HttpWebRequest, ByVal body As String)
        If requestDelegate IsNot Nothing Then
            Dim request As New Text.StringBuilder
            request.Append(GetAllHeaders(wreq.Headers))
            request.AppendLine()
            request.Append(body)
            ' DynamicInvoke passes one string, so the delegate must take a single parameter that
            ' accepts a String.
            requestDelegate.DynamicInvoke(request.ToString())
        End If
    End Sub

    Public Sub OutputRequestLog(ByRef responseDelegate As [Delegate], ByRef wres As Net.HttpWebResponse, ByVal body As String)
        If responseDelegate IsNot Nothing Then
            Dim response As New Text.StringBuilder
            ' The status line is the numeric code and the description, e.g. "404: Not Found".
            response.AppendFormat("{0}: {1}", CInt(wres.StatusCode), wres.StatusDescription)
            response.AppendLine()
            response.Append(GetAllHeaders(wres.Headers))
            response.AppendLine()
            response.Append(body)
            responseDelegate.DynamicInvoke(response.ToString)
        End If
    End Sub

    Public Sub CheckWebException(ByRef we As Net.WebException, ByRef responseDelegate As [Delegate], ByRef response As String)

        ' Only an HTTP response has a body to read; failures without one, such as a timeout, show
        ' the message instead and leave response unchanged.
        If TypeOf (we.Response) Is System.Net.HttpWebResponse Then
            ' HTTPエラー
            Dim wres As System.Net.HttpWebResponse = DirectCast(we.Response, System.Net.HttpWebResponse)
            response = ReceiveResponse(wres)
            ' レスポンス
            OutputRequestLog(responseDelegate, wres, response)
        Else
            MessageBoxEx.Show(we.Message)
        End If

        If we.Response IsNot Nothing Then
            we.Response.Close()
        End If

    End Sub
End Class
End Namespace
