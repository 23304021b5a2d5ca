' Asks the user whether to apply an update and, on confirmation, downloads the update package and
' hands it to the Windows Installer. The caller sets UpdateUrl, NewestVersion and optionally
' Timeout before showing the window; NewestVersion is read once on Loaded to build the message.
' The update button downloads over HTTPS into a temporary file, then starts msiexec on it and
' closes. An exception during the download is shown as an error and leaves the window open for
' another try. Cancel only closes.
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Interop
Imports Tortevex.Tsuhan.Data.Database
Imports Newtonsoft.Json.Linq
Imports System.Net.Mail
Imports System.Net.Mime

Public Class ConfirmUpdate
    ''' <summary>
    ''' アップデートファイルのパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Property UpdateUrl As String = String.Empty

    ''' <summary>
    ''' 最新バージョン
    ''' </summary>
    ''' <remarks></remarks>
    Public Property NewestVersion As String = String.Empty

    ''' <summary>
    ''' アップデート/キャンセル操作の際のタイムアウト値（ミリ秒）
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Timeout As Integer = 30000

    ''' <summary>
    ''' NewestVersion is read here, so it must be set before the window is shown.
    ''' </summary>
    Private Sub ConfirmUpdate_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        '初期表示処理
        InitialScreen()
    End Sub

    ''' <summary>
    ''' 初期画面表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialScreen()
        'アップデートメッセージ
        lblMessage.Content = String.Format("新しい更新プログラム({0})を適用できます。", NewestVersion)
    End Sub

    ''' <summary>
    ''' アップデートボタン押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnUpdate_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnUpdate.Click
        Dim updateFile As String = String.Empty
        ' Saved so the Finally block can restore the original cursor whether the download
        ' succeeds, throws, or the window has already closed.
        Dim preCursor As System.Windows.Input.Cursor = Me.Cursor

        Try
            'マウスカーソル(待機)
            Me.Cursor = Windows.Input.Cursors.Wait

            'アップデートファイルの取得
            updateFile = GetUpdateFile()

            'アップデートの実行
            ExecUpdate(updateFile)

            '閉じる
            Me.Close()

        Catch ex As Exception
            'エラーメッセージの表示
            MessageBoxEx.Show(Me, ex.Message, Title, Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)

        Finally
            Me.Cursor = preCursor

        End Try
    End Sub

    ''' <summary>
    ''' キャンセルボタン押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnCancel.Click
        '閉じる
        Me.Close()
    End Sub


    ''' <summary>
    ''' アップデートファイルの取得処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetUpdateFile() As String
        Dim stream As Stream = Nothing
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse
        Dim fileStream As FileStream = Nothing
        Dim buff() As Byte
        Dim size As Integer

        ' 取得先は HTTPS のみ許可する
        Dim updateUri As New Uri(UpdateUrl)
        ' Rejects non-HTTPS addresses before any temp file or connection is created. A relative or
        ' malformed UpdateUrl makes the Uri constructor above throw, and the button handler
        ' reports that like any other error.
        If Not String.Equals(updateUri.Scheme, Uri.UriSchemeHttps, StringComparison.OrdinalIgnoreCase) Then
            Throw New InvalidOperationException("更新プログラムの取得先は HTTPS である必要があります。")
        End If

        '一時フォルダにアップデートファイルを格納する(一時ファイル名取得)
        Dim updateFile As String = Path.GetTempFileName()

        ' SSL証明書検証時のイベントを追加
        ServicePointManager.ServerCertificateValidationCallback = AddressOf OnRemoteCertificateValidationCallback

        ' The certificate callback assigned just above is a static, process-wide setting. It
        ' accepts only certificates with no policy errors, so a name mismatch or untrusted chain
        ' makes GetResponse throw. Timeout, in milliseconds (30000 = 30 s), bounds the wait for
        ' the response.
        request = CType(HttpWebRequest.Create(updateUri), HttpWebRequest)
        ' タイムアウト値の設定
        request.Timeout = Timeout
        ' リダイレクトを行うかどうか設定する・・・しない
        request.AllowAutoRedirect = False
        ' キャッシュを残すかどうか設定する・・・残さない
        request.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)

        ' レスポンス
        response = CType(request.GetResponse(), HttpWebResponse)
        Try
            ' GetResponse already throws for error status codes. With redirects disabled, though,
            ' a 3xx answer arrives as a normal response; for example, a 302 fails this check
            ' instead of its body being saved as the update file.
            If CInt(response.StatusCode) >= 300 Then
                Throw New InvalidOperationException("更新プログラムの取得に失敗しました。")
            End If
            stream = response.GetResponseStream()

            ' ファイル取り出し
            fileStream = New FileStream(updateFile, FileMode.Create, FileAccess.Write)
            ' Copies the body in 1024-byte chunks, so the whole package is never held in memory at
            ' once.
            buff = New Byte(1023) {}
            size = 0
            Do
                ' Read may return fewer bytes than requested, so only size bytes are written. A
                ' return of 0 means the end of the stream.
                size = stream.Read(buff, 0, buff.Length)
                '読み取り失敗(0バイト)を読み取ったら処理を抜ける
                If size = 0 Then
                    Exit Do
                End If
                '書き込み
                fileStream.Write(buff, 0, size)
            Loop

        Finally
            ' The file must be closed before msiexec opens it. The response is closed even when
            ' the status check throws.
            If fileStream IsNot Nothing Then fileStream.Close()
            If stream IsNot Nothing Then stream.Close()
            response.Close()
        End Try

        ' The temporary file is not deleted here; msiexec reads it after this method returns.
        Return updateFile
    End Function

    ''' <summary>
    ''' SSL証明書の検証コールバック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="certificate"></param>
    ''' <param name="chain"></param>
    ''' <param name="sslPolicyErrors"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function OnRemoteCertificateValidationCallback(sender As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        '証明書エラーがない場合のみ許可する
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' アップデートを実行する
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <remarks></remarks>
    Private Sub ExecUpdate(fileName As String)
        ' ErrorDialog requires UseShellExecute to be True; otherwise no error dialog is shown when
        ' the launch fails.
        Dim si As New System.Diagnostics.ProcessStartInfo()
        si.UseShellExecute = True

        '多くの場合、このpropに実行ファイル名を指定してプロセスを起動します
        si.FileName = "msiexec"

        'FileNameの実行ファイルの起動時に渡される引数:（サイレントインストール）
        si.Arguments = "/qr /p """ & fileName & """"

        '親フォーム
        If Owner IsNot Nothing Then
            'エラーダイアログの親フォームの所有者
            si.ErrorDialog = True
            ' Parents the shell's error dialog, shown when msiexec cannot be started, to the owner
            ' window so it appears in front of the owner.
            si.ErrorDialogParentHandle = New System.Windows.Interop.WindowInteropHelper(Owner).Handle
        End If

        'プロセスの起動
        Try
            ' The installer runs without waiting. The argument /p applies the file as a patch with
            ' reduced UI (/qr), and the path is quoted because the temp folder path may contain
            ' spaces. A failure to start is ignored, so the window still closes.
            Process.Start(si)
        Catch
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' スケール設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ConfirmUpdate_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        ' Applied once the native handle exists, before the window is first drawn.
        WindowScale(Me)
    End Sub
End Class
