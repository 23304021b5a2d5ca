/*
 * Starts throwaway SMTP and POP3 servers for the mail tests and tears them down again. The
 * constructor fills the dovecot.conf template beside the test binaries with this run's directory,
 * user, group and POP3 port. It writes a one-line passwd file, starts aiosmtpd as a child process
 * and dovecot through Run, then waits until the SMTP port accepts connections. Start and Run
 * prefix each command with setpriv when the servers must run as another user, and Run throws with
 * dovecot's log when a command fails. Dispose stops dovecot with the same config, kills aiosmtpd
 * and deletes the directory with all mail in it.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

/// <summary>
/// Debian's aiosmtpd (SMTP, Maildir handler) and dovecot (POP3, passwd-file user) on 127.0.0.1 and
/// free ports, sharing one Maildir in a temp dir; stopped and removed on Dispose.
/// </summary>
public sealed class MailServers : IDisposable
{
    public const string User = "taro";
    public const string Password = "himitsu";
    /// <summary>
    /// A new directory per instance, so each instance's servers see only the mail of its own test.
    /// </summary>
    public readonly string Dir = Path.Combine(Path.GetTempPath(), "mailtests-" + Guid.NewGuid().ToString("N"));
    public readonly int SmtpPort = FreePort();
    public readonly int Pop3Port = FreePort();
    readonly string conf;
    readonly string asUser;
    readonly Process smtp;

    public MailServers()
    {
        Directory.CreateDirectory(Dir);
        // dovecot refuses mail access as root, so under root both servers run as nobody.
        string user = Environment.UserName == "root" ? "nobody" : Environment.UserName;
        // The user's primary group, which the config template and chown need.
        string group = Run("/usr/bin/id", "-gn " + user).Trim();
        conf = Path.Combine(Dir, "dovecot.conf");
        File.WriteAllText(conf, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dovecot.conf"))
            .Replace("{DIR}", Dir).Replace("{USER}", user).Replace("{GROUP}", group).Replace("{PORT}", Pop3Port.ToString()));
        // A passwd-file entry: user, plain password, empty uid, gid and comment fields, then the
        // home directory.
        File.WriteAllText(Path.Combine(Dir, "passwd"), User + ":{PLAIN}" + Password + "::::" + Dir + "\n");
        if (user != Environment.UserName)
        {
            Run("/bin/chown", user + ":" + group + " " + Dir);
            // setpriv options that make Start run each command under that user and group with no
            // extra groups.
            asUser = "--reuid=" + user + " --regid=" + group + " --clear-groups ";
        }

        // -n keeps aiosmtpd from switching user, and the Mailbox handler writes each received mail
        // into Dir/Maildir, where dovecot reads it.
        smtp = Start("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:" + SmtpPort
            + " -c aiosmtpd.handlers.Mailbox " + Path.Combine(Dir, "Maildir"));
        Run("/usr/sbin/dovecot", "-c " + conf);
        // Retries every 100 ms. Once i reaches 100 (about ten seconds) or aiosmtpd has exited, the
        // filter no longer catches, so the SocketException ends the constructor.
        for (int i = 0; ; i++)
        {
            try
            {
                using (new TcpClient("127.0.0.1", SmtpPort)) break;
            }
            catch (SocketException) when (i < 100 && !smtp.HasExited)
            {
                Thread.Sleep(100);
            }
        }
    }

    public void Dispose()
    {
        Run("/usr/sbin/dovecot", "-c " + conf + " stop");
        smtp.Kill();
        smtp.WaitForExit();
        Directory.Delete(Dir, true);
    }

    internal static int FreePort()
    {
        // Port 0 lets the system pick a free loopback port, which is read back and released.
        var l = new TcpListener(IPAddress.Loopback, 0);
        l.Start();
        int port = ((IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        return port;
    }

    Process Start(string file, string args)
    {
        // With asUser set, the command becomes setpriv with those options followed by the real
        // program and its arguments.
        var psi = new ProcessStartInfo(asUser == null ? file : "/usr/bin/setpriv", asUser == null ? args : asUser + file + " " + args)
        {
            UseShellExecute = false,
            RedirectStandardOutput = true,
        };
        return Process.Start(psi);
    }

    string Run(string file, string args)
    {
        using (var p = Start(file, args))
        {
            // Output is read to the end before waiting, so the process cannot block on a full
            // output pipe.
            string output = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            // dovecot.log is appended when it exists, since a failing dovecot command often
            // explains itself only there.
            if (p.ExitCode != 0)
            {
                string log = Path.Combine(Dir, "dovecot.log");
                throw new InvalidOperationException(file + " " + args + " exited with " + p.ExitCode
                    + (File.Exists(log) ? "\n" + File.ReadAllText(log) : ""));
            }
            return output;
        }
    }
}
