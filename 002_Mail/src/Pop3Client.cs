/*
 * Talks POP3 to one mail server over a TcpClient, optionally wrapped in an SslStream, and leaves
 * each server reply in ResponseMsg for the caller to read. Login must run first: it connects,
 * reads the greeting and sends USER and PASS, while every other command method does nothing as
 * long as no connection exists. Logout sends QUIT and releases the streams. Each command goes out
 * through WriteToNetStream, its reply comes back through ReadFromNetStream, and CheckForError
 * throws when the reply does not start with +OK. Uidl and IsReaded compare the server's current
 * identifier list with one the caller stored earlier through PrevUidlString.
 */
using System;
using System.Collections;
using System.IO;
using System.Net.Sockets;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Text;
namespace Tortevex.Mail;

public class Pop3Client
{
    #region POP3プロトコル定数
    /// <summary>
    /// Only the leading text is compared, by CheckForError and Uidl, so any reply starting
    /// otherwise, such as -ERR, counts as a failure.
    /// </summary>
    private const string POP3_RESPONSE_SUCCESS = "+OK";
    private const string POP3_REQUEST_USER = "USER ";
    private const string POP3_REQUEST_PASS = "PASS ";
    private const string POP3_REQUEST_QUIT = "QUIT";
    private const string POP3_REQUEST_STAT = "STAT";
    private const string POP3_REQUEST_TOP = "TOP ";
    private const string POP3_REQUEST_RETRIEVE = "RETR ";
    private const string POP3_REQUEST_DELETE = "DELE ";
    private const string POP3_REQUEST_RESET = "RSET";
    private const string POP3_REQUEST_NOOP = "NOOP";
    private const string POP3_REQUEST_UIDL = "UIDL";
    private const string POP3_REQUEST_LIST = "LIST";
    private const string CRLF_STRING = "\r\n";
    private const string LF_STRING = "\n";
    private const char LF_CHAR = '\n';
    /// <summary>
    /// A multi-line POP3 reply ends with a line holding a single dot. ReadFromNetStream stops when
    /// the accumulated text ends with this and then cuts the last three characters, which keeps the
    /// CRLF that ended the final data line.
    /// </summary>
    private const string MULTIRESPONSE_TERMINATOR = CRLF_STRING + ".\r\n";
    #endregion

    #region トレース定数
    private const string TRACE_RECV_KEYWORDS = "Recv:";
    private const string TRACE_SEND_KEYWORDS = "Send:";
    #endregion

    private const char UIDL_SEPARATOR = ' ';
    /// <summary>
    /// Used both as the default decoding for replies and as the encoding of the trace file.
    /// </summary>
    private const int CODEPAGE_SHIFTJIS = 932;  // SHIFT-JISエンコードのコードページ

    private TcpClient tcpClient;
    private NetworkStream netStream;
    private SslStream sslStream;

    private string server;
    private string user;
    private string password;
    /// <summary>
    /// Defaults to 110; the Port setter refuses negative numbers only.
    /// </summary>
    private int port = 110;
    private bool over_ssl = false;
    /// <summary>
    /// In milliseconds; Login applies it to the socket send and receive timeouts, and
    /// ReadFromNetStream uses it as the limit of its polling wait.
    /// </summary>
    private int timeout = 60000; // 60sec

    /// <summary>
    /// Set only by Stat, from the second token of its reply; it stays 0 until Stat succeeds.
    /// </summary>
    private int mailCount = 0;
    /// <summary>
    /// Number of body lines that Top asks for; with the default 0, the TOP command requests the
    /// headers only.
    /// </summary>
    private int toplineCount = 0;

    /// <summary>
    /// Most commands store the reply here before checking it, so after a failure it holds the error
    /// text. Login appends each reply only after its check has passed.
    /// </summary>
    private string responseMsg;

    private pcErrorRequest er;

    #region トレース関連
    private string traceOutput;
    private bool isTrace; // トレースを実行するかのフラグを用意する
    #endregion

    #region UIDL関連
    private ArrayList uidlList;
    /// <summary>
    /// Set only through UidlCheck; while it is false, IsReaded returns false without touching
    /// either identifier list.
    /// </summary>
    private bool uidlCheckOn = false;
    /// <summary>
    /// Filled by Uidl() with one identifier per CRLF-terminated line, in server order, with the
    /// message numbers removed.
    /// </summary>
    private string uidlString;
    /// <summary>
    /// Caller-supplied list from an earlier session in the same one-per-line form; its setter
    /// guarantees a trailing CRLF.
    /// </summary>
    private string prevUidlString;
    #endregion

    public string Server
    {
        get { return server; }
        set { server = value; }
    }

    public string User
    {
        get { return user; }
        set { user = value; }
    }

    public string Password
    {
        get { return password; }
        set { password = value; }
    }

    public int Port
    {
        get { return port; }
        set
        {
            if (value < 0)
                throw (new Exception("Invalid port no"));

            port = value;
        }
    }

    public bool OverSsl
    {
        get { return over_ssl; }
        set { over_ssl = value; }
    }

    public int Timeout
    {
        get { return timeout; }
        set { timeout = value; }
    }

    public int MailCount
    {
        get { return mailCount; }
    }

    public int TopLineCount
    {
        get { return toplineCount; }
        set { toplineCount = value; }
    }

    public string ResponseMsg
    {
        get { return responseMsg; }
    }

    /// <summary>
    /// Each command sets this before sending and resets it to NO_REQUEST only after a good reply,
    /// so after an exception it names the step that failed.
    /// </summary>
    public pcErrorRequest ErrorRequest
    {
        get { return er; }
    }

    public bool UidlCheck
    {
        set { uidlCheckOn = value; }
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

    public string UidlString
    {
        get { return uidlString; }
    }

    public string PrevUidlString
    {
        get { return prevUidlString; }
        set 
        { 
            prevUidlString = value;

            // The trailing CRLF lets IsReaded match the last identifier as a whole line. For
            // example, "a\r\nb" becomes "a\r\nb\r\n", so "\r\nb\r\n" can be found. A null value
            // throws NullReferenceException here.
            if (!prevUidlString.EndsWith(CRLF_STRING))
                prevUidlString = prevUidlString + CRLF_STRING;
        }
    }

    /// <summary>
    /// All settings are given through properties before Login is called.
    /// </summary>
    public Pop3Client()
    {
    }

    #region Loginメソッド
    /// <summary>
    /// Login
    /// </summary>
    /// <returns></returns>
    public int Login()
    {
        // Returns the same 0 as a successful login but opens no connection, so every later command
        // method is a no-op. A null Server or User throws NullReferenceException.
        if (server.Length == 0)
            return 0;

        if (user.Length == 0)
            return 0;

        tcpClient = new TcpClient();

        try
        {
            //TCP/IPのネットワーク接続とポート番号で、POP3サーバに接続する
            tcpClient.Connect(server, port);

            //受信バッファのサイズを設定する
            //(初期の受信バッファのサイズは8192バイトです)
            tcpClient.NoDelay = true;
            // 1 MiB, the same size as the buffer ReadFromNetStream allocates for each reply.
            tcpClient.ReceiveBufferSize = 1048576;
            // With these timeouts set, a blocked socket Read or Write throws instead of waiting
            // indefinitely.
            tcpClient.ReceiveTimeout = timeout;
            tcpClient.SendTimeout = timeout;
        }
        catch
        {
            // The socket error is replaced by a message naming the host, and ErrorRequest is left
            // at CONNECT.
            er = pcErrorRequest.CONNECT;
            tcpClient.Close();
            tcpClient = null;
            throw (new Exception("Cannot connect to target host " + server));
        }

        try
        {
            //ストリームの設定
            netStream = tcpClient.GetStream();

            if (netStream == null)
            {
                er = pcErrorRequest.CONNECT;
                throw (new Exception("Cannot open socket"));
            }

            // From here on, reads and writes go through sslStream instead of netStream. over_ssl
            // picks the stream in ReadFromNetStream and WriteToNetStream, so it must not change
            // while connected.
            if (over_ssl)
            {
                sslStream = new SslStream(netStream, false,
                                          new RemoteCertificateValidationCallback(ValidateRemoteCertificate));
                // Performs the TLS handshake against the name in server; it throws
                // AuthenticationException when ValidateRemoteCertificate rejects the certificate.
                sslStream.AuthenticateAsClient(server);
            }

            string recv = null;

            //挨拶文を読む
            recv = ReadFromNetStream(false);
            // The greeting is read before any command, because in POP3 the server speaks first.
            CheckForError(recv);
            responseMsg = recv;

            // USERを送信
            er = pcErrorRequest.LOGIN;
            // From here, ErrorRequest reports LOGIN for both a USER failure and a PASS failure.
            WriteToNetStream(POP3_REQUEST_USER + user);
            recv = ReadFromNetStream(false);
            CheckForError(recv);
            responseMsg += recv;

            // PASSを送信
            WriteToNetStream(POP3_REQUEST_PASS + password);
            recv = ReadFromNetStream(false);
            CheckForError(recv);
            responseMsg += recv;
        }
        catch
        {
            // Any failure after connecting, including a TLS or authentication error, closes the
            // socket and rethrows the original exception.
            tcpClient.Close();
            tcpClient = null;
            throw;
        }

        er = pcErrorRequest.NO_REQUEST;

        return 0;
    }
    #endregion

    #region Logoutメソッド
    /// <summary>
    /// If the QUIT reply does not start with +OK, the exception leaves before the streams and
    /// socket are closed.
    /// </summary>
    public void Logout()
    {
        if (tcpClient != null)
        {
            er = pcErrorRequest.LOGOUT;
            WriteToNetStream(POP3_REQUEST_QUIT);
            string recv = ReadFromNetStream(false);
            CheckForError(recv);
            responseMsg = recv;

            if (over_ssl)
            {
                sslStream.Close();
                sslStream.Dispose();
            }
            netStream.Close();
            netStream.Dispose();

            tcpClient.Close();

            er = pcErrorRequest.NO_REQUEST;
        }
        // Clearing tcpClient turns the command methods into no-ops until the next Login.
        tcpClient = null;
    }
    #endregion

    #region Statメソッド
    public void Stat()
    {
        if (tcpClient != null)
        {
            er = pcErrorRequest.STAT;
            WriteToNetStream(POP3_REQUEST_STAT);
            this.responseMsg = ReadFromNetStream(false);
            this.CheckForError(this.responseMsg);
            er = pcErrorRequest.NO_REQUEST;
            // A STAT reply looks like "+OK 2 48212", so the second space-separated token gives
            // mailCount 2. A reply without that token throws IndexOutOfRangeException, and a
            // non-numeric one throws FormatException.
            string[] token = this.responseMsg.Split(' ');
            mailCount = int.Parse(token[1]);
        }
    }
    #endregion

    #region Topメソッド
    public void Top(int mailIndex)
    {
        if (tcpClient != null)
        {
            er = pcErrorRequest.TOP;
            WriteToNetStream(POP3_REQUEST_TOP
                + mailIndex.ToString() + " "
                + toplineCount.ToString());
            responseMsg = ReadFromNetStream(true);
            CheckForError(responseMsg);

            // If the text read so far has at most one CRLF, meaning only a status line, one more
            // multi-line read is appended. For example, "+OK\r\n" alone triggers it, while
            // "+OK\r\nSubject: x\r\n" does not.
            int crlfpos = responseMsg.IndexOf(CRLF_STRING);
            if (crlfpos == -1)
            {
                this.responseMsg += ReadFromNetStream(true);
            }
            else if (responseMsg.IndexOf(CRLF_STRING, crlfpos + 1) == -1)
            {
                this.responseMsg += ReadFromNetStream(true);
            }
            er = pcErrorRequest.NO_REQUEST;
        }
    }
    #endregion

    #region Retrieveメソッド
    /// <summary>
    /// The whole message, status line included, is decoded with enc instead of the Shift-JIS
    /// default. It is left in ResponseMsg without the terminating dot line.
    /// </summary>
    public void Retrieve(int mailIndex, Encoding enc)
    {
        if (tcpClient != null)
        {
            er = pcErrorRequest.RETR;
            WriteToNetStream(POP3_REQUEST_RETRIEVE + mailIndex.ToString());
            this.responseMsg = ReadFromNetStream(true, enc);
            CheckForError(this.responseMsg);
            er = pcErrorRequest.NO_REQUEST;
        }
    }
    #endregion

    #region Deleteメソッド
    public void Delete(int mailIndex)
    {
        if (tcpClient != null)
        {
            er = pcErrorRequest.DELE;
            // DELE only marks the message. The server removes marked messages when the session
            // ends with QUIT, and Reset clears the marks.
            WriteToNetStream(POP3_REQUEST_DELETE + mailIndex.ToString());
            this.responseMsg = ReadFromNetStream(false);
            CheckForError(this.responseMsg);
            er = pcErrorRequest.NO_REQUEST;
        }
    }
    #endregion

    #region Resetメソッド
    /// <summary>
    /// 全てのメール削除リクエストをキャンセルする
    /// </summary>
    public void Reset()
    {
        if (tcpClient != null)
        {
            er = pcErrorRequest.RSET;
            WriteToNetStream(POP3_REQUEST_RESET);
            this.responseMsg = ReadFromNetStream(false);
            CheckForError(this.responseMsg);
            er = pcErrorRequest.NO_REQUEST;
        }
    }
    #endregion

    #region Noopメソッド
    /// <summary>
    /// POP3サーバがアクティブなことを明示確認する為に用います。
    /// </summary>
    public void Noop()
    {
        if (tcpClient != null)
        {
            er = pcErrorRequest.NOOP;
            WriteToNetStream(POP3_REQUEST_NOOP);
            this.responseMsg = ReadFromNetStream(false);
            CheckForError(this.responseMsg);
            er = pcErrorRequest.NO_REQUEST;
        }
    }
	#endregion
	
    #region Uidlメソッド
    /// <summary>
    /// 全メッセージについて順序番号，およびメッセージ一意識別子を
    /// 文字列で返します。
    /// </summary>
    public void Uidl()
    {
        if (tcpClient != null)
        {
            er = pcErrorRequest.UIDL;
            WriteToNetStream(POP3_REQUEST_UIDL);
            // The reply is a status line followed by one "number identifier" line per message.
            this.responseMsg = ReadFromNetStream(true);
            this.CheckForError(this.responseMsg);

            //responseMsgはUIDLの結果なので、このままでは返さない。
            //例 +OK You received 2 messages, 48212 bytes.\r\n1 20050414_093207.30644.5486184F.29\r\n.


            //取得が成功した場合は、順序番号とメッセージ一意識別子だけを
            //キャッシュして返す。
            //例 1 20050414_093207.30644.5486184F.29,...
            if (responseMsg.StartsWith(POP3_RESPONSE_SUCCESS))
            {
                this.uidlList = new ArrayList();
                // Everything after the first CRLF is the listing. Without a CRLF, the whole reply,
                // status line included, is passed on.
                int crlfIndex = this.responseMsg.IndexOf(CRLF_STRING);
                if (crlfIndex != -1)
                {
                    this.uidlString = this.responseMsg.Substring(crlfIndex + CRLF_STRING.Length);
                }
                else
                {
                    this.uidlString = this.responseMsg;
                }

                // For example, "1 abc\r\n2 def\r\n" becomes "abc\r\ndef\r\n".
                this.uidlString = this.AdjustUidl(this.uidlString);

                this.uidlList.Clear();
                this.uidlList.TrimToSize();
                this.uidlList=null;
            }

            er = pcErrorRequest.NO_REQUEST;
        }
        
    }
    
	
	/// <summary>
    /// 1つのメッセージに対する，順序番号とメッセー
    /// ジ一意識別子を返します。
    /// </summary>
    /// <param name="mailIndex">メールのインデックス(1スタート)</param>
    public void Uidl(int mailIndex)
    {
        if (tcpClient != null)
        {
            er = pcErrorRequest.UIDL;
            WriteToNetStream("UIDL " + mailIndex.ToString());
            // Single-line variant: the reply "+OK n id" stays in ResponseMsg and does not change
            // UidlString.
            this.responseMsg = ReadFromNetStream(false);
            CheckForError(this.responseMsg);
            er = pcErrorRequest.NO_REQUEST;
        }
    }
	#endregion
	
	#region Listメソッド
	/// <summary>
    /// LISTコマンドは、POP3用のメッセージの情報表示（ここではUIDL）を返します
    /// </summary>
    public void List()
    {
        if (tcpClient != null)
        {
            er = pcErrorRequest.LIST;
            WriteToNetStream(POP3_REQUEST_LIST);
            // The multi-line listing stays raw in ResponseMsg, status line included.
            this.responseMsg = ReadFromNetStream(true);
            CheckForError(this.responseMsg);
            er = pcErrorRequest.NO_REQUEST;
        }

    }
	
	/// <summary>
    /// LISTコマンドは、POP3用の対象メッセージの情報表示（ここではUIDL）を返します
    /// </summary>
    /// <param name="mailIndex"></param>
    public void List(int mailIndex)
    {
        if (tcpClient != null)
        {
            er = pcErrorRequest.LIST;
            WriteToNetStream("LIST " + mailIndex.ToString());
            // Single-line variant for one message; the reply stays in ResponseMsg.
            this.responseMsg = ReadFromNetStream(false);
            CheckForError(this.responseMsg);
            er = pcErrorRequest.NO_REQUEST;
        }

    }
    #endregion
	
    #region サーバーからの受信メソッド	
    private string ReadFromNetStream(bool isMultiline)
    {
        // Code page 932 is the decoding for every reply except in Retrieve, which passes its own
        // encoding.
        return ReadFromNetStream(isMultiline, Encoding.GetEncoding(CODEPAGE_SHIFTJIS));
    }

    private string ReadFromNetStream(bool isMultiline, Encoding enc)
    {
        // Without TLS, it polls DataAvailable every 300 ms for up to timeout ms before the
        // blocking read. With the default 60000, that is at most 200 waits. With TLS, it goes
        // straight to sslStream.Read.
        int waited = 0;
        while (!over_ssl && !netStream.DataAvailable && waited < timeout)
        {
            System.Threading.Thread.Sleep(300);
            waited += 300;
        }

        StringBuilder temp = new StringBuilder();

        int readSize = 0;
        // A fresh 1 MiB buffer per call; a reply longer than this arrives over several passes of
        // the loop.
        byte[] ReadData = new byte[1048576];
        string inputSingle = string.Empty;
        // Counts consecutive zero-byte reads. Nine 300 ms sleeps, about 2.7 seconds, pass before
        // the tenth one ends the loop.
        int DataAvailableFalseCount = 0;
        Decoder decoder = enc.GetDecoder();

        for (; ; )
        {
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
                // One decoder is kept across reads, so a multi-byte character split across two
                // reads is completed by the next chunk.
                byte[] chunk = memStream.ToArray();
                char[] chars = new char[enc.GetMaxCharCount(chunk.Length + 1)];
                int charCount = decoder.GetChars(chunk, 0, chunk.Length, chars, 0);
                inputSingle = new string(chars, 0, charCount); // 受信データのバイト配列から1行の文字列を取得
            }
            temp.Append(inputSingle);             // 出力するデータを蓄積

            //===================================
            //ネットワークの遅延の為、再読み込み
            DataAvailableFalseCount = 0;
            //===================================

            if ((isMultiline == false || inputSingle.StartsWith("-ERR")) &&
                inputSingle.EndsWith(CRLF_STRING))
                break;

            // The newest chunk alone decides the check above: it ends single-line replies, and
            // also -ERR replies to multi-line commands, which carry no dot line. Multi-line
            // replies are checked on the whole accumulated text, because the terminator can be
            // split between two reads.
            if (isMultiline &&
                temp.ToString().EndsWith(MULTIRESPONSE_TERMINATOR))
                break;
        }

        //マルチバイトレスポンスの場合、最後にドットがつくので
        //それをを取っ払う
        if (temp.ToString().EndsWith(MULTIRESPONSE_TERMINATOR))
            temp.Length -= 3;

        //トレースが有効ならば出力
        if (isTrace) this.TraceOut(temp.ToString(), true);

        // The result includes the status line. For a multi-line reply, the last CRLF stays but the
        // dot line is gone, for example "+OK\r\nline\r\n".
        return temp.ToString(); // 受信データの文字列を返す
    }
    #endregion

    #region サーバーへの送信メソッド	

    /// <summary>
    /// サーバーへメールデータとなる文字列を送信する
    /// </summary>
    /// <param name="command"></param>
    private void WriteToNetStream(string command)
    {
        //send command and data to server
        //コマンドの最後にCRLFをつけて送る
        //[その2] 送る文字列を作る ここから--------------
        string myCommand = command + CRLF_STRING;     // コマンドにCRLF追加
        // The command is encoded as ASCII, so any non-ASCII character in a user name or password
        // is sent as '?'.
        byte[] ba = Encoding.ASCII.GetBytes(myCommand.ToCharArray()); // 
                                                       // 送信データのバイト配列を作る
        //[その2] 送る文字列を作る ここまで--------------

        // データ送信
        if (!over_ssl)
        {
            // Flush sends each command at once, before the caller starts waiting for the reply.
            netStream.Write(ba, 0, ba.Length);
            netStream.Flush();
        }
        else
        {
            sslStream.Write(ba, 0, ba.Length);
            sslStream.Flush();
        }

        //トレースが有効ならば出力（パスワードは伏せる）
        if (isTrace)
        {
            // Only the PASS line is masked; USER and every other command are traced exactly as
            // sent.
            if (command.StartsWith(POP3_REQUEST_PASS))
                this.TraceOut(POP3_REQUEST_PASS + "********" + CRLF_STRING, false);
            else
                this.TraceOut(myCommand, false);
        }
    }
    #endregion

    #region エラーチェック
    /// <summary>
    /// エラーチェック
    /// </summary>
    /// <param name="response"></param>
    private void CheckForError(string response)
    {
        // Any reply not starting with +OK, including an empty string, becomes an exception whose
        // message is the full reply text.
        if (!response.StartsWith(POP3_RESPONSE_SUCCESS))
            throw (new Exception(response));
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
        // The file is opened in append mode and closed again for every entry. If tracing is on but
        // TraceFile is unset, the constructor throws, and the exception reaches the command that
        // was being traced.
        using(StreamWriter writer=
            new StreamWriter(traceOutput, true, Encoding.GetEncoding(CODEPAGE_SHIFTJIS)))
        {
            try
            {
                if (recv)
                {
                    // The prefix marks the direction. The text itself is written unchanged, so
                    // each entry ends with the CRLF of the command or reply it records.
                    trace = TRACE_RECV_KEYWORDS + trace;
                }
                else
                {
                    trace = TRACE_SEND_KEYWORDS + trace;
                }

                writer.Write(trace);
            }
            catch
            {
                throw;
            }
            finally
            {
                writer.Close();
            }
        }
    }
    #endregion

    #region UIDL
    /// <summary>
    /// mailIndex is 1-based like POP3 message numbers, so 1 picks the first identifier of the
    /// latest Uidl() list. An index beyond the list throws IndexOutOfRangeException, and calling
    /// this before Uidl() throws NullReferenceException.
    /// </summary>
    public bool IsReaded(int mailIndex)
    {
        bool ret = false;

        if (uidlCheckOn)
        {
            string[] uidlTempList =
                uidlString.Split(new char[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);

            // An unset PrevUidlString becomes just CRLF here and matches nothing. For example,
            // with previous "a1\r\nb2\r\n" and target "b2", "\r\na1\r\nb2\r\n" contains
            // "\r\nb2\r\n", so the result is true. A target "b" would not match inside "b2".
            string uidlTempTarget = uidlTempList[mailIndex - 1];

            // The identifier is looked for as a whole CRLF-delimited line in the previous list.
            if ((CRLF_STRING + prevUidlString).IndexOf(CRLF_STRING + uidlTempTarget + CRLF_STRING) > -1)
                ret = true;
        }
        return ret;
    }

    /// <summary>
    /// UIDLの為の見た目調整
    /// 
    /// UIDLリストの順序番号を除いた識別子だけを取得する
    /// </summary>
    /// <param name="uidl"></param>
    /// <returns></returns>
    private string AdjustUidl(string uidl)
    {
        // 作業エリア
        string result = string.Empty;
        // Splitting on both CR and LF and dropping empty entries treats CRLF, bare LF and blank
        // lines alike.
        string[] lines = uidl.Split(new char[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);

        // 順序番号以内の文字列を切る
        for (int i=0; i<lines.Length; i++)
        {
            // Drops everything up to the first space, which is the message number; a line without
            // a space is kept whole.
            if (lines[i].IndexOf(' ') > -1)
            {
                lines[i] = lines[i].Substring(lines[i].IndexOf(' ') + 1);
            }
        }

        //改行を含む文字列に変換する
        for (int i=0; i<lines.Length; i++)
        {
            // Every line, the last included, gets a CRLF, which is the form IsReaded and
            // PrevUidlString expect.
            result = result + lines[i] + '\r' + '\n';
        }

        return result;
    }
    #endregion

    #region SSL分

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
}
