/*
 * Sends mail through one SMTP server over a TcpClient, optionally wrapped in an SslStream. Login
 * connects, reads the greeting and sends EHLO. When User and Pass are both set, it authenticates
 * with PLAIN or LOGIN, depending on what the server advertised. Send then submits one MailMessage
 * with MAIL FROM, RCPT TO for the To, Cc and Bcc fields, and DATA, and Logout sends QUIT and
 * releases the streams. Every command passes through WriteToNetStream and every reply through
 * ReadFromNetStream. CheckForError throws unless a reply starts with 2 or 3, and the command
 * methods do nothing while no connection exists.
 */
using System;
using System.IO;
using System.Net.Sockets;

using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Text;
namespace Tortevex.Mail;

public class SmtpClient
{
    #region SMTPプロトコル定数
    /// <summary>
    /// Sent in EHLO in place of the machine name when the name fails the ASCII check in Login.
    /// </summary>
    private const string DEFAULT_CLIENT_NAME = "localhost";
    private const string SMTP_REQUEST_EHLO = "EHLO ";
    private const string SMTP_REQUEST_HELO = "HELO ";
    private const string SMTP_REQUEST_RESET = "RSET";
    private const string SMTP_REQUEST_MAILFROM = "MAIL FROM: ";
    private const string SMTP_REQUEST_RCPTTO = "RCPT TO: ";
    private const string SMTP_REQUEST_DATA = "DATA";
    private const string SMTP_REQUEST_END = ".";
    private const string SMTP_REQUEST_QUIT = "QUIT";

    /// <summary>
    /// Auth compares this with the text after the three-digit code and separator of each reply
    /// line.
    /// </summary>
    private const string SMTP_AUTH_LINE = "AUTH ";
    private const string SMTP_AUTH_PLAIN = "PLAIN";
    private const string SMTP_AUTH_LOGIN = "LOGIN";

    private const string CRLF_STRING = "\r\n";
    #endregion

    #region トレース定数
    private const string TRACE_RECV_KEYWORDS = "Recv:";
    private const string TRACE_SEND_KEYWORDS = "Send:";
    #endregion

    private TcpClient tcpClient;
    private NetworkStream netStream;
    private SslStream sslStream;

    private string server;
    /// <summary>
    /// Defaults to 25. With OverSsl set, the TLS handshake starts right after connecting, with no
    /// STARTTLS step.
    /// </summary>
    private int port = 25;
    private string user;
    private string pass;
    /// <summary>
    /// In milliseconds; used as ReceiveTimeout and as the polling limit in ReadFromNetStream. No
    /// SendTimeout is set from it.
    /// </summary>
    private int timeout = 60000; // 60sec
    private bool over_ssl = false;
    /// <summary>
    /// Login, Auth and Send append every reply of their exchange here, while Logout and Reset
    /// replace it with a single reply.
    /// </summary>
    private string responseMsg;

    #region トレース関連
    private string traceOutput;
    private bool   isTrace; // トレースを実行するかのフラグを用意する
    #endregion

    public string Server
    {
        set 
        { 
            server = value; 
        }
    }

    public int Port
    {
        set 
        {
            if (value < 0)
                throw(new Exception("Invalid port no"));

            port = value;
        }
    }

    public int Timeout
    {
        get { return timeout; }
        set { timeout = value; }
    }

    public bool OverSsl
    {
        get { return over_ssl; }
        set { over_ssl = value; }
    }

    public string User
    {
        set { user = value; }
    }

    public string Pass
    {
        set { pass = value; }
    }

    /// <summary>
    /// プロパティ Encode
    /// </summary>
    private string outputEncode = Encoding.ASCII.EncodingName;
    /// <summary>
    /// An encoding name that Encoding.GetEncoding rejects is ignored, and the previous name is
    /// kept. The chosen encoding is used for every command sent, the message body included, and for
    /// the trace file.
    /// </summary>
    public string Encode
    {
        set
        {
            try
            {
                Encoding.GetEncoding(value);
                outputEncode = value;
            }
            catch
            {
                // 何もしないで終了
            }
        }
    }

    public string ResponseMsg
    {
        get { return responseMsg; }
    }

    public string TraceFile
    {
        get { return traceOutput; }
        set { traceOutput = value; }
    }

    public bool IsTrace
    {
        get { return isTrace; } // フラグを返す
        set { isTrace = value; } // フラグを用意する
    }

    public SmtpClient()
    {
    }

    #region Loginメソッド
    /// <summary>
    /// Login
    /// </summary>
    /// <returns></returns>
    public int Login()
    {
        // Returns the same 0 as success but opens no connection, so later commands are no-ops.
        if (string.IsNullOrEmpty(server))
            return 0;

        tcpClient = new TcpClient();

        try
        {
            //TCP/IPのネットワーク接続とポート番号で、SMTPサーバに接続する
            tcpClient.Connect(server, port);

            //受信バッファのサイズを設定する
            //(初期の受信バッファのサイズは8192バイトです)
            tcpClient.NoDelay = true;
            // 1 MiB, the size of the buffer ReadFromNetStream allocates for each reply.
            tcpClient.ReceiveBufferSize = 1048576;
            tcpClient.ReceiveTimeout = timeout;
        }
        catch
        {
            // The socket error is replaced with a message naming the host.
            throw (new Exception("Cannot connect to target host " + server));
        }

        //ストリームの設定
        netStream = tcpClient.GetStream();

        if (netStream == null)
        {
            throw (new Exception("Cannot open socket"));
        }

        // TLS begins immediately, so Port must point at a listener that expects TLS from the first
        // byte.
        if (over_ssl)
        {
            this.sslStream=new SslStream(netStream, false,
                new RemoteCertificateValidationCallback(ValidateRemoteCertificate));

            // Throws AuthenticationException when ValidateRemoteCertificate rejects the server
            // certificate.
            this.sslStream.AuthenticateAsClient(server);
        }

        // 挨拶文を読む
        string recv = null;
        recv = ReadFromNetStream();
        CheckForError(recv);
        responseMsg = recv;

        //「EHLO~」コマンドを送信
        string localMachineName = Environment.MachineName;
        if (localMachineName.Length != Encoding.ASCII.GetByteCount(localMachineName))
        {
            localMachineName = DEFAULT_CLIENT_NAME;
        }
        // EHLO, not HELO, so that the reply lists the server's extensions, including the AUTH line
        // that Auth looks for.
        WriteToNetStream(SMTP_REQUEST_EHLO + localMachineName);
        recv = ReadFromNetStream();
        CheckForError(recv);
        // responseMsg now holds the greeting followed by the EHLO reply, and Auth scans all of it,
        // not only the recv it is given.
        responseMsg += recv;

        // サーバー認証
        this.Auth(recv);

        return 0;
    }
    #endregion

    #region Logoutメソッド
    /// <summary>
    /// Logout
    /// </summary>
    public void Logout()
    {
        // If the QUIT reply starts with neither 2 nor 3, the exception leaves before the streams
        // and socket are closed.
        if (tcpClient != null)
        {
            WriteToNetStream(SMTP_REQUEST_QUIT);
            string recv = ReadFromNetStream();
            CheckForError(recv);
            this.responseMsg = recv;

            if (over_ssl)
            {
                sslStream.Close();
                sslStream.Dispose();
            }
            netStream.Close();
            netStream.Dispose();

            tcpClient.Close();
        }
        tcpClient = null;
    }
    #endregion

    #region Resetメソッド
    /// <summary>
    /// Reset
    /// </summary>
    public void Reset()
    {
        if (tcpClient != null)
        {
            // RSET drops any transaction in progress on the server, while the session stays open.
            WriteToNetStream(SMTP_REQUEST_RESET);
            string recv = ReadFromNetStream();
            CheckForError(recv);
            this.responseMsg = recv;
        }
    }
    #endregion

    #region Sendメソッド
    /// <summary>
    /// Send
    /// </summary>
    /// <param name="mailMessage">送信するメール</param>
    public void Send(MailMessage mailMessage)
    {
        // Each of ToAddress, CcAddress and Bcc goes out whole in a single RCPT TO, wrapped in
        // angle brackets.
        if (tcpClient != null)
        {
            // 送信元アドレス
            WriteToNetStream(SMTP_REQUEST_MAILFROM + "<" + mailMessage.FromAddress + ">");
            string recv = ReadFromNetStream();
            CheckForError(recv);
            this.responseMsg = recv;

            // 送信先アドレス
            WriteToNetStream(SMTP_REQUEST_RCPTTO + "<" + mailMessage.ToAddress + ">");
            recv = ReadFromNetStream();
            CheckForError(recv);
            this.responseMsg += recv;

            // Empty Cc and Bcc values are skipped, so no RCPT TO is sent for them.
            if (mailMessage.CcAddress.Length != 0)
            {
                // CCアドレス
                WriteToNetStream(SMTP_REQUEST_RCPTTO + "<" + mailMessage.CcAddress + ">");
                recv = ReadFromNetStream();
                CheckForError(recv);
                this.responseMsg += recv;
            }

            if (mailMessage.Bcc.Length != 0)
            {
                // BCCアドレス
                WriteToNetStream(SMTP_REQUEST_RCPTTO + "<" + mailMessage.Bcc + ">");
                recv = ReadFromNetStream();
                CheckForError(recv);
                this.responseMsg += recv;
            }

            string body = mailMessage.MailData;

            // The server answers DATA with a 3xx code, which CheckForError accepts along with 2xx.
            WriteToNetStream(SMTP_REQUEST_DATA);
            recv = ReadFromNetStream();
            CheckForError(recv);
            this.responseMsg += recv;

            // Dot-stuffing happens after DATA is accepted and before the body is written, so a
            // body line holding only "." cannot end the data early.
            this.AdjustDotByBody(ref body);

            // WriteToNetStream adds a CRLF after the body, so the lone "." that follows stands on
            // its own line and ends the message.
            WriteToNetStream(body);
            WriteToNetStream(SMTP_REQUEST_END);
            recv = ReadFromNetStream();
            CheckForError(recv);
            this.responseMsg += recv;
        }
    }
    #endregion

    #region サーバーからの受信メソッド	
    /// <summary>
    /// Replies are decoded as ASCII, whatever Encode is set to.
    /// </summary>
    private string ReadFromNetStream()
    {
        // Without TLS, it polls DataAvailable every 300 ms for up to timeout ms before the
        // blocking read; with TLS, it reads at once.
        int waited = 0;
        while (!over_ssl && !netStream.DataAvailable && waited < timeout)
        {
            System.Threading.Thread.Sleep(300);
            waited += 300;
        }

        StringBuilder temp = new StringBuilder(); // 受信するデータ用

        // バッファ充填用
        int readSize = 0; // 充填回数
        byte[] ReadData = new byte[1048576]; //バッファ
        string inputSingle = string.Empty; //1行入力用
        // Nine 300 ms sleeps between zero-byte reads, about 2.7 seconds, pass before the tenth one
        // ends the loop.
        int DataAvailableFalseCount = 0; //ネットワーク遅延を考慮した、再確認用

        for (;;)
        {
            if (ReadData != null)
                ReadData.Initialize();

            if (!over_ssl)
            {
                readSize = netStream.Read(ReadData, 0, ReadData.Length);
            }
            else
            {
                readSize = sslStream.Read(ReadData, 0, ReadData.Length);
            }

            //===================================
            //ネットワークの遅延の為、再読み込み
            if (readSize == 0)
            {
                ++DataAvailableFalseCount;
                if (10 <= DataAvailableFalseCount)
                    break;
                System.Threading.Thread.Sleep(300);
                continue;
            }
            //===================================
            using (MemoryStream memStream = new MemoryStream())
            {
                memStream.Capacity = 0;
                memStream.Write(ReadData, 0, readSize); 
                memStream.Close();
                inputSingle = Encoding.ASCII.GetString(memStream.ToArray()); // 受信データのバイト配列から1行の文字列を取得
            }
            temp.Append(inputSingle);             // 出力するデータを蓄積

            //===================================
            //ネットワークの遅延の為、再読み込み
            DataAvailableFalseCount = 0;
            //===================================
            
            // 改行で終わっているか
            if (inputSingle.EndsWith(CRLF_STRING))
            {
                // A chunk ending in CRLF whose fourth character is a space, such as "250 OK\r\n",
                // is a one-line reply, and reading stops. "250-SIZE" means more lines follow.
                if (3 < inputSingle.Length)
                {
                    // 4文字目が半角スペースなら最終行なのでブレイク
                    // (ハイフンの場合はマルチレスポンスの読み込みを続ける)
                    if (inputSingle[3] == ' ')
                        break;
                }
            }

            //===================================
            //マルチレスポンスの処理

            bool retFlg = false;

            // Every line gathered so far is scanned, and any line with a space as its fourth
            // character ends the read, even one whose CRLF has not arrived yet. For example,
            // "250-PIPELINING\r\n250 HELP" stops here.
            string[] inputArray = temp.ToString().Split(new char[] { CRLF_STRING[0], CRLF_STRING[1] }, StringSplitOptions.RemoveEmptyEntries);

            foreach (string lineString in inputArray)
            {
                if (3 < lineString.Length)
                {
                    // 4文字目が半角スペースの行を探す
                    if (lineString[3] == ' ')
                    {
                        retFlg = true;      // マルチレスポンスで読み込んだSMTPリプライを見つけた場合にブレイク用フラグをTrueにする

                        break;  // SMTPリプライを発見したので、ループを抜ける
                    }
                }
            }

            if (retFlg == true)
            {
                break;      // 読み込みループを抜ける
            }
        }

        //トレースが有効ならば出力
        if (isTrace) this.TraceOut(temp.ToString(), true);

        return temp.ToString(); // 受信データの文字列を返す
    }
    #endregion

    #region サーバーへの送信メソッド
    /// <summary>
    /// With isSecret set, asterisks are traced instead of the text; Auth passes true for every
    /// credential line.
    /// </summary>
    private void WriteToNetStream(string command, bool isSecret = false)
    {
        //send command and data to server
        //コマンドの最後にCRLFをつけて送る
        //[その2] 送る文字列を作る ここから--------------
        string myCommand = command + CRLF_STRING;     // コマンドにCRLF追加
        // Encoded with the Encode setting, ASCII by default; commands, addresses and the message
        // body all use it.
        byte[] ba = Encoding.GetEncoding(outputEncode).GetBytes(myCommand.ToCharArray()); // 送信データのバイト配列を作る
        //[その2] 送る文字列を作る ここまで--------------

        // データ送信
        if (!over_ssl)
        {
            netStream.Write(ba, 0, ba.Length);
            netStream.Flush();
        }
        else
        {
            sslStream.Write(ba, 0, ba.Length);
            sslStream.Flush();
        }

        //トレースが有効ならば出力（認証情報は伏せる）
        if (isTrace) this.TraceOut(isSecret ? "********" + CRLF_STRING : myCommand, false);
    }
    #endregion

    #region エラーチェック
    /// <summary>
    /// エラーチェック
    /// </summary>
    /// <param name="response"></param>
    private void CheckForError(string response)
    {
        // Only the first character is checked: 2xx and 3xx replies pass, and any other reply
        // throws with the reply text as its message. An empty reply throws
        // IndexOutOfRangeException.
        if (response[0].CompareTo('2') == 0)
        {
            return;
        }
        if (response[0].CompareTo('3') == 0)
        {
            return;
        }
        throw (new ApplicationException(response));
    }
    #endregion

    #region トレース
    /// <summary>
    /// 送受信記録をテキストファイルに出力
    /// </summary>
    /// <param name="trace">出力する文字列</param>
    /// <param name="recv">送信/受信</param>
    private void TraceOut(string trace, bool recv)
    {
        // エラー発生を想定し、try～catch文を実行する
        try
        {
            // StreamWriterはファイルに文字列を書き込み用
            using (StreamWriter writer = 
                new StreamWriter(traceOutput, true, Encoding.GetEncoding(outputEncode)))
            {
                // Errors in writing are swallowed here, and errors in opening the file, such as an
                // unset TraceFile, are swallowed by the outer try. A trace failure therefore only
                // loses the entry and never interrupts the mail exchange.
                try
                {
                    // 送受信の区別を示すキーワードを先頭に付ける
                    if (recv)
                    {
                        // 受信
                        trace = TRACE_RECV_KEYWORDS + trace;
                    }
                    else
                    {
                        // 送信
                        trace = TRACE_SEND_KEYWORDS + trace;
                    }

                    writer.Write(trace); // トレースの文字列を出力
                }
                catch
                {
                    // 何もしないで終了
                }
                finally
                {
                    writer.Close(); // writer使用後、閉じる処理を行う
                }
            }
        }
        catch
        {
            // 何もしないで終了
        }
    }
    #endregion

    #region Auth
    /// <summary>
    /// Returns at once when either credential is empty, so no AUTH is sent and the session
    /// continues unauthenticated.
    /// </summary>
    private void Auth(string response)
    {
        if (string.IsNullOrEmpty(user) || string.IsNullOrEmpty(pass))
        {
            return;
        }

        string recv = string.Empty;


        // The lines come from responseMsg (greeting plus EHLO reply), not from the response
        // parameter.
        string[] responseLines = responseMsg.Split(new char[] { CRLF_STRING[0], CRLF_STRING[1] }, StringSplitOptions.RemoveEmptyEntries);
        string authname = string.Empty;
        for (int i = 0; i < responseLines.Length; i++)
        {
            // Substring(4) skips the code and separator, so "250-AUTH LOGIN PLAIN" gives "AUTH
            // LOGIN PLAIN". A line shorter than four characters throws
            // ArgumentOutOfRangeException.
            if (responseLines[i].Substring(4).StartsWith(SMTP_AUTH_LINE))
            {
                // PLAIN wins when both are listed; in the example above the result is PLAIN. Only
                // the first AUTH line is examined, and if it names neither method, no
                // authentication happens.
                if (-1 < responseLines[i].IndexOf(" " + SMTP_AUTH_PLAIN))
                {
                    authname = SMTP_AUTH_PLAIN;
                    break;
                }
                if (-1 < responseLines[i].IndexOf(" " + SMTP_AUTH_LOGIN))
                {
                    authname = SMTP_AUTH_LOGIN;
                    break;
                }
                break;
            }
        }
        if (string.IsNullOrEmpty(authname))
        {
            return;
        }

        // 「AUTH PLAIN」「AUTH LOGIN」の処理
        if (string.Compare(authname, SMTP_AUTH_PLAIN) == 0)
        {
            // 「AUTH PLAIN」コマンド送信
            WriteToNetStream(SMTP_AUTH_LINE + SMTP_AUTH_PLAIN);
            // AUTH PLAIN is sent without an initial response, so the server answers with a 334
            // challenge, which CheckForError accepts as a 3xx reply.
            recv = ReadFromNetStream();
            CheckForError(recv);
            responseMsg += recv;
            // ユーザ名＋パスワード送信
            WriteToNetStream(
                Convert.ToBase64String(
                    Encoding.ASCII.GetBytes(
                        string.Format("{0}\0{0}\0{1}"
                            , user, pass))), true);
            // Reply to the base64 of user, NUL, user, NUL, pass, with the user name serving as
            // both authorization and authentication identity. A 2xx reply passes, while a 5xx
            // rejection throws.
            recv = ReadFromNetStream();
            CheckForError(recv);
            responseMsg += recv;
        }
        else if (string.Compare(authname, SMTP_AUTH_LOGIN) == 0)
        {
            // 「AUTH LOGIN」コマンド送信
            WriteToNetStream(SMTP_AUTH_LINE + SMTP_AUTH_LOGIN);
            // LOGIN takes three round trips: the command, then the user name, then the password,
            // the latter two each sent as base64 of its ASCII bytes. Every reply must start with 2
            // or 3 to go on.
            recv += ReadFromNetStream();
            CheckForError(recv);
            responseMsg += recv;
            // ユーザ名部分
            WriteToNetStream(
                Convert.ToBase64String(Encoding.ASCII.GetBytes(user)), true);
            recv = ReadFromNetStream();
            CheckForError(recv);
            responseMsg += recv;
            // パスワード部分
            WriteToNetStream(
                Convert.ToBase64String(Encoding.ASCII.GetBytes(pass)), true);
            recv = ReadFromNetStream();
            CheckForError(recv);
            responseMsg += recv;
        }
    }
    #endregion

    #region サーバー証明書検証
    /// <summary>
    /// サーバー証明書の検証を行うコールバックメソッド
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="certificate"></param>
    /// <param name="chain"></param>
    /// <param name="sslPolicyErrors"></param>
    /// <returns></returns>
    private static bool ValidateRemoteCertificate(object sender,
        X509Certificate certificate,
        X509Chain chain, SslPolicyErrors sslPolicyErrors)
    {
        // サーバー証明書の検証するように要求しているか
        if (sslPolicyErrors == SslPolicyErrors.None)
        {
            // 検証に問題ないのでtrueを返す
            return true;
        }

        // 上記以外なら、falseを返す。
        return false;
    }
    #endregion

    /// <summary>
    /// メール本文の行頭ドットをエスケープする
    /// </summary>
    /// <param name="body"></param>
    private void AdjustDotByBody(ref string body)
    {
        body = body.Replace(CRLF_STRING + ".", CRLF_STRING + "..");
    }
}
