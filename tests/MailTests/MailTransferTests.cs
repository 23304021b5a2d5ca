/*
 * Runs mail end to end through the servers MailServers starts: SmtpClient sends a MailMessage and
 * Pop3Client reads the Maildir back for MailParse. Send and Receive repeat the order of calls the
 * program's own send and receive paths use. Receive logs in, reads the count and UIDLs, and
 * fetches headers first to pick an encoding. Then it retrieves and parses each message not seen
 * before and returns UidlString so a later call can skip them. Other tests cover a locked
 * attachment, a wrong password, a closed port, a silent server and a very long body placed
 * straight into the Maildir.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Net;
using System.Net.Sockets;
using System.Threading.Tasks;
using Tortevex.Mail;
using Xunit;

/// <summary>
/// Send with SmtpClient to aiosmtpd and receive the same Maildir from dovecot with Pop3Client and
/// MailParse, in the steps MailSend.SendMail and MailRecv.RecvMail take.
/// </summary>
public class MailTransferTests : IDisposable
{
    const string Body = "山田様\r\n\r\nご注文ありがとうございます。\r\n注文番号：1001\r\n商品：りんご 3kg";
    /// <summary>
    /// xUnit makes a new instance for each test, so every test gets its own servers and empty
    /// Maildir, and Dispose tears them down.
    /// </summary>
    readonly MailServers servers = new MailServers();
    readonly string attachDir;

    public MailTransferTests()
    {
        // Received attachments are saved here, inside the servers' directory, so Dispose removes
        // them too.
        attachDir = Path.Combine(servers.Dir, "Attach");
        Directory.CreateDirectory(attachDir);
    }

    public void Dispose() => servers.Dispose();

    /// <summary>
    /// Builds the mail with attachments in RFC format and calls MakeMailData before sending. It
    /// logs in with an empty user and password, resets, sends with the mail's encoding and logs
    /// out.
    /// </summary>
    void Send(string subject, string attach)
    {
        var mail = new MailMessage
        {
            From = "\"通販ショップ\" <shop@example.com>",
            To = MailServers.User + "@example.com",
            Body = Body,
            Subject = subject,
        };
        if (attach != null)
        {
            mail.Attach.Add(attach);
        }
        mail.AttachRfcFormat = true;
        mail.MakeMailData();

        var sc = new SmtpClient { Server = "127.0.0.1", Port = servers.SmtpPort, User = "", Pass = "", OverSsl = false };
        sc.Login();
        sc.Reset();
        sc.Encode = mail.Encode;
        sc.Send(mail);
        sc.Logout();
    }

    Pop3Client NewPop3Client(string password) => new Pop3Client
    {
        Server = "127.0.0.1", Port = servers.Pop3Port, User = MailServers.User, Password = password, OverSsl = false,
    };

    List<MailParse> Receive(string prevUidl, bool delete, out string uidl)
    {
        var pc = NewPop3Client(MailServers.Password);
        pc.UidlCheck = true;
        pc.PrevUidlString = prevUidl;
        var got = new List<MailParse>();
        // Login returns 0 on success; anything else fails the test here rather than in a later
        // call.
        Assert.Equal(0, pc.Login());
        pc.Stat();
        pc.Uidl();
        // POP3 numbers messages from 1 to MailCount.
        for (int i = 1; i <= pc.MailCount; i++)
        {
            // IsReaded is true for a message whose UIDL appears in PrevUidlString, and such a
            // message is neither fetched nor parsed.
            if (!pc.IsReaded(i))
            {
                var mp = new MailParse { AttachPath = attachDir };
                // Only the headers are fetched first, so that the charset they declare can choose
                // the encoding for the full retrieval.
                pc.Top(i);
                // Cuts off the server's first status line up to its CRLF, leaving the message text
                // itself.
                mp.ParseMail = pc.ResponseMsg.Substring(pc.ResponseMsg.IndexOf("\r\n") + 2);
                mp.Parse();
                Encoding enc;
                try
                {
                    enc = Encoding.GetEncoding(mp.Charset);
                }
                catch
                {
                    // A charset .NET does not know, or none, falls back to code page 932
                    // (Shift_JIS).
                    enc = Encoding.GetEncoding(932);
                }
                pc.Retrieve(i, enc);
                mp.ParseMail = pc.ResponseMsg.Substring(pc.ResponseMsg.IndexOf("\r\n") + 2);
                mp.Parse();
                got.Add(mp);
            }
            // Deletion is marked for every message, fetched or skipped; the server carries it out
            // when Logout ends the session.
            if (delete)
            {
                pc.Delete(i);
            }
        }
        // The UIDLs of this session, to pass as prevUidl to the next Receive.
        uidl = pc.UidlString;
        pc.Logout();
        return got;
    }

    [Fact]
    public void JapaneseMailWithAttachmentIsSentReceivedParsedAndDeleted()
    {
        // 600 bytes of the pattern i*7 mod 256, so the attachment is binary and spans several
        // base64 lines.
        byte[] data = Enumerable.Range(0, 600).Select(i => (byte)(i * 7)).ToArray();
        File.WriteAllBytes(Path.Combine(servers.Dir, "注文.bin"), data);
        string subject = "【通販ショップ】ご注文確認のお知らせ（注文番号：1001）";

        // The path is joined with a backslash, the separator the mail code splits file names on.
        Send(subject, servers.Dir + "\\注文.bin");
        var mp = Assert.Single(Receive("", true, out _));

        Assert.Equal(subject, mp.Subject);
        Assert.Equal("shop@example.com", mp.FromAddress);
        Assert.Equal("通販ショップ", mp.FromName);
        Assert.Equal(Body, mp.Body.TrimEnd('\r', '\n'));
        // The pair is the saved path, built with a backslash, and then the bare name; the saved
        // bytes must equal the sent ones.
        Assert.Equal(attachDir + "\\注文.bin;注文.bin", mp.AttachFile);
        Assert.Equal(data, File.ReadAllBytes(Path.Combine(attachDir, "注文.bin")));

        // A new session after the deleting one must find the mailbox empty, which proves the
        // deletions took effect at logout.
        var pc = NewPop3Client(MailServers.Password);
        pc.Login();
        pc.Stat();
        pc.Logout();
        Assert.Equal(0, pc.MailCount);
    }

    [Fact]
    public void LockedAttachmentFailsTheMailInsteadOfSendingItEmpty()
    {
        string file = Path.Combine(servers.Dir, "注文.bin");
        File.WriteAllBytes(file, new byte[] { 1, 2, 3 });
        var mail = new MailMessage { From = "shop@example.com", To = MailServers.User + "@example.com", Body = Body, Subject = "添付" };
        mail.Attach.Add(servers.Dir + "\\注文.bin");
        mail.AttachRfcFormat = true;
        var sc = new SmtpClient { Server = "127.0.0.1", Port = servers.SmtpPort, User = "", Pass = "", OverSsl = false, Timeout = 3000 };
        sc.Login();
        sc.Reset();
        // FileShare.None keeps the file locked for the rest of the block, so any attempt to read
        // it fails.
        using (new FileStream(file, FileMode.Open, FileAccess.ReadWrite, FileShare.None))
        {
            // Locked while MailSend.CreateMessageFile builds the mail, and while SendMail sends it
            // and logs out in its Finally.
            Assert.Throws<IOException>(() => mail.MakeMailData());
            // Send must fail with an IOException that names the file, even though Logout then runs
            // in finally.
            var ex = Assert.Throws<IOException>(() => { try { sc.Send(mail); } finally { sc.Logout(); } });
            Assert.Contains("注文.bin", ex.Message);
        }
        // Nothing reached the Maildir, so no mail went out with an empty attachment.
        Assert.Empty(Receive("", false, out _));
    }

    [Fact]
    public void WrongPop3PasswordFailsLoginAsLoginStep()
    {
        var pc = NewPop3Client("wrong");
        // A refused login throws a plain Exception carrying the server's -ERR reply, and
        // ErrorRequest records LOGIN as the failing step; Logout must leave that unchanged.
        var ex = Assert.Throws<Exception>(() => pc.Login());
        Assert.StartsWith("-ERR", ex.Message);
        Assert.Equal(pcErrorRequest.LOGIN, pc.ErrorRequest);
        pc.Logout();
        Assert.Equal(pcErrorRequest.LOGIN, pc.ErrorRequest);
    }

    [Fact]
    public void LogoutAfterLoginToClosedPortDoesNotThrow()
    {
        var pc = NewPop3Client(MailServers.Password);
        // FreePort returns a port nothing listens on, so the connection is refused and Login
        // throws; Logout afterwards must not throw.
        pc.Port = MailServers.FreePort();
        Assert.Throws<Exception>(() => pc.Login());
        pc.Logout();
    }

    [Fact]
    public void SecondReceiveSkipsByUidlWhatTheFirstTook()
    {
        Send("一通目", null);
        string uidl;
        // The first receive finds one new message and hands back its UIDL list.
        Assert.Equal("一通目", Assert.Single(Receive("", false, out uidl)).Subject);

        Send("二通目", null);
        // With the first list, only the second message is new, and with the second list nothing
        // is.
        Assert.Equal("二通目", Assert.Single(Receive(uidl, false, out uidl)).Subject);
        Assert.Empty(Receive(uidl, false, out _));
    }

    [Fact]
    public void LongJapaneseMailComesBackWhole()
    {
        // Delivered straight into the Maildir, since MailMessage writes ISO-2022-JP only.
        string body = string.Join("\r\n", Enumerable.Repeat(Body, 20000));
        // Dropped into Maildir/new as UTF-8 with 8bit encoding; 20000 copies of Body make a body
        // far larger than a single socket read.
        File.WriteAllText(Path.Combine(servers.Dir, "Maildir", "new", "long.eml"), "From: shop@example.com\r\nTo: "
            + MailServers.User + "@example.com\r\nSubject: long\r\nMIME-Version: 1.0\r\nContent-Type: text/plain; charset=UTF-8\r\n"
            + "Content-Transfer-Encoding: 8bit\r\n\r\n" + body + "\r\n", new UTF8Encoding(false));
        // The whole body must come back character for character, with only trailing line breaks
        // ignored.
        Assert.Equal(body, Assert.Single(Receive("", false, out _)).Body.TrimEnd('\r', '\n'));
    }

    [Fact]
    public void ServerThatNeverAnswersFailsLoginWithinTheTimeout()
    {
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        // The listener accepts connections into its backlog but never sends a greeting, so both
        // clients wait for a reply that never comes.
        int port = ((IPEndPoint)listener.LocalEndpoint).Port;
        var sc = new SmtpClient { Server = "127.0.0.1", Port = port, User = "", Pass = "", OverSsl = false, Timeout = 1000 };
        var pc = new Pop3Client { Server = "127.0.0.1", Port = port, User = MailServers.User, Password = MailServers.Password, OverSsl = false, Timeout = 1000 };
        // Both logins run at once with a 1000 ms timeout. Wait throws AggregateException once both
        // have faulted, but if they hang for 20 seconds Wait just returns false and Assert.Throws
        // fails.
        var logins = Task.WhenAll(Task.Run(() => sc.Login()), Task.Run(() => pc.Login()));
        Assert.Throws<AggregateException>(() => logins.Wait(20000));
        listener.Stop();
    }
}
