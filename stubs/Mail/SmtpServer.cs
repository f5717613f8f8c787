// Stand-in for Gmail's SMTP server, for tests and local runs: SMTP on TcpListener (127.0.0.1) with
// STARTTLS, then AUTH LOGIN or PLAIN against the one login given at start; each message it takes is
// kept as a file (<mailDir>/<time>-<id>.eml), as the client sent it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using Stubs;

namespace MailStub;

public sealed class SmtpServer : LoopbackServer
{
    const string Host = "smtp.gmail.com";
    readonly X509Certificate2 certificate;
    readonly string user, password, mailDir;

    public SmtpServer(int port, X509Certificate2 certificate, string user, string password, string mailDir) : base(port, "smtp-accept")
    {
        this.certificate = certificate;
        this.user = user;
        this.password = password;
        this.mailDir = mailDir;
        Directory.CreateDirectory(mailDir);
    }

    protected override void Serve(TcpClient client) { new Session(this, client.GetStream()).Run(); }

    /// <summary>One connection: the state of its dialogue.</summary>
    sealed class Session
    {
        readonly SmtpServer server;
        Stream stream;
        bool secure, loggedIn;
        string from;
        readonly List<string> recipients = new List<string>();

        public Session(SmtpServer server, Stream stream) { this.server = server; this.stream = stream; }

        public void Run()
        {
            Reply("220 " + Host + " ESMTP stand-in ready");
            string line;
            while ((line = ReadLine()) != null)
            {
                int space = line.IndexOf(' ');
                string verb = (space < 0 ? line : line.Substring(0, space)).ToUpperInvariant();
                string arg = space < 0 ? "" : line.Substring(space + 1).Trim();
                switch (verb)
                {
                    case "EHLO":
                        // The stub offers only STARTTLS, AUTH LOGIN PLAIN and 8BITMIME, unlike
                        // Gmail, whose answer also lists SIZE, further mechanisms such as XOAUTH2,
                        // and other extensions.
                        Reply("250-" + Host + " at your service", secure ? "250-AUTH LOGIN PLAIN" : "250-STARTTLS", "250 8BITMIME");
                        break;
                    case "HELO": Reply("250 " + Host); break;
                    case "STARTTLS":
                        if (secure) { Reply("503 5.5.1 TLS already active"); break; }
                        Reply("220 2.0.0 Ready to start TLS");
                        var ssl = new SslStream(stream, false);
                        ssl.AuthenticateAsServer(server.certificate, false, SslProtocols.Tls | SslProtocols.Tls11 | SslProtocols.Tls12, false);
                        stream = ssl;
                        secure = true;
                        loggedIn = false;
                        Reset();
                        break;
                    case "AUTH": Auth(arg); break;
                    case "MAIL":
                        if (!loggedIn) { Reply("530 5.7.0 Authentication Required"); break; }
                        Reset();
                        from = Address(arg);
                        Reply("250 2.1.0 OK");
                        break;
                    case "RCPT":
                        if (from == null) { Reply("503 5.5.1 MAIL first"); break; }
                        recipients.Add(Address(arg));
                        Reply("250 2.1.5 OK");
                        break;
                    case "DATA":
                        if (recipients.Count == 0) { Reply("503 5.5.1 RCPT first"); break; }
                        Reply("354 Go ahead");
                        // The message is kept exactly as read, with no size limit and none of the
                        // trace headers, such as Received, that Gmail adds to mail it accepts.
                        string file = server.Keep(ReadData());
                        Reset();
                        Reply("250 2.0.0 OK kept as " + Path.GetFileName(file));
                        break;
                    case "RSET": Reset(); Reply("250 2.1.5 Flushed"); break;
                    case "NOOP": Reply("250 2.0.0 OK"); break;
                    case "QUIT": Reply("221 2.0.0 closing connection"); return;
                    default: Reply("502 5.5.1 Unrecognized command"); break;
                }
            }
        }

        /// <summary>AUTH LOGIN (user and password asked one by one) or AUTH PLAIN ("\0user\0password"), over TLS only.</summary>
        void Auth(string arg)
        {
            if (!secure) { Reply("530 5.7.0 Must issue a STARTTLS command first"); return; }
            string[] parts = arg.Split(new[] { ' ' }, 2);
            string mechanism = parts[0].ToUpperInvariant(), initial = parts.Length > 1 ? parts[1] : null;
            string name, pass;
            try
            {
                if (mechanism == "LOGIN")
                {
                    if (initial == null) { Reply("334 " + Base64("Username:")); initial = ReadLine(); }
                    name = Decode(initial);
                    Reply("334 " + Base64("Password:"));
                    pass = Decode(ReadLine());
                }
                else if (mechanism == "PLAIN")
                {
                    if (initial == null) { Reply("334 "); initial = ReadLine(); }
                    string[] fields = Decode(initial).Split('\0');
                    if (fields.Length != 3) { Reply("501 5.5.2 Cannot decode response"); return; }
                    name = fields[1];
                    pass = fields[2];
                }
                else { Reply("504 5.7.4 Unrecognized authentication type"); return; }
            }
            catch (FormatException) { Reply("501 5.5.2 Cannot decode response"); return; }
            loggedIn = name == server.user && pass == server.password;
            Reply(loggedIn ? "235 2.7.0 Accepted" : "535 5.7.8 Username and Password not accepted");
        }

        /// <summary>The lines up to a lone "."; a leading dot doubled by the client is taken back.</summary>
        string ReadData()
        {
            var text = new StringBuilder();
            string line;
            while ((line = ReadLine()) != null && line != ".")
                text.Append(line.StartsWith("..") ? line.Substring(1) : line).Append("\r\n");
            return text.ToString();
        }

        void Reset() { from = null; recipients.Clear(); }

        static string Address(string arg)
        {
            int open = arg.IndexOf('<'), close = arg.IndexOf('>');
            return open >= 0 && close > open ? arg.Substring(open + 1, close - open - 1) : arg;
        }

        static string Base64(string s) { return Convert.ToBase64String(Encoding.UTF8.GetBytes(s)); }

        static string Decode(string s) { return Encoding.UTF8.GetString(Convert.FromBase64String(s ?? "")); }

        /// <summary>One line without its CRLF, byte by byte, so nothing is read ahead of a STARTTLS; null at the end.</summary>
        string ReadLine()
        {
            var bytes = new List<byte>();
            int b;
            while ((b = stream.ReadByte()) >= 0 && b != '\n') bytes.Add((byte)b);
            if (b < 0 && bytes.Count == 0) return null;
            if (bytes.Count > 0 && bytes[bytes.Count - 1] == '\r') bytes.RemoveAt(bytes.Count - 1);
            return Encoding.UTF8.GetString(bytes.ToArray());
        }

        void Reply(params string[] lines)
        {
            byte[] data = Encoding.ASCII.GetBytes(string.Join("\r\n", lines) + "\r\n");
            stream.Write(data, 0, data.Length);
            stream.Flush();
        }
    }

    string Keep(string message)
    {
        string file = Path.Combine(mailDir, DateTime.UtcNow.ToString("yyyyMMddHHmmssfff") + "-" + Guid.NewGuid().ToString("N").Substring(0, 8) + ".eml");
        File.WriteAllText(file, message, new UTF8Encoding(false));
        return file;
    }
}
