// Stand-in for the SMTP server that the operating settings name (C15_UNYO SMTP_SERVER, MAIL_PORT).
// It listens on the loopback address only, offers STARTTLS (with the certificate of LocalCertificate) and
// AUTH PLAIN / LOGIN against its own accounts, and keeps each message it receives as an .eml file whose
// first headers X-Envelope-From / X-Envelope-To hold the envelope.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;

namespace SmtpStandIn
{
    public sealed class SmtpServer : IDisposable
    {
        private readonly TcpListener m_listener;
        private readonly string m_mailDir;
        private readonly IDictionary<string, string> m_accounts;
        private readonly X509Certificate2 m_cert;
        private int m_count;
        private volatile bool m_stopped;

        /// <summary>port 0 takes a free port (see Port).</summary>
        public SmtpServer(int port, string mailDir, IDictionary<string, string> accounts, X509Certificate2 cert)
        {
            m_mailDir = mailDir;
            m_accounts = accounts;
            m_cert = cert;
            Directory.CreateDirectory(mailDir);
            m_listener = new TcpListener(IPAddress.Loopback, port);
        }

        public int Port { get { return ((IPEndPoint)m_listener.LocalEndpoint).Port; } }

        public void Start()
        {
            m_listener.Start();
            new Thread(AcceptLoop) { IsBackground = true, Name = "SMTP stand-in" }.Start();
        }

        public void Dispose()
        {
            m_stopped = true;
            m_listener.Stop();
        }

        private void AcceptLoop()
        {
            while (!m_stopped)
            {
                TcpClient client;
                try { client = m_listener.AcceptTcpClient(); }
                catch (SocketException) { return; }
                catch (ObjectDisposedException) { return; }
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        private void Serve(TcpClient client)
        {
            using (client)
            {
                try { new Session(this, client.GetStream()).Run(); }
                catch (IOException) { }
                catch (AuthenticationException) { }
            }
        }

        private string Keep(string from, List<string> to, byte[] data)
        {
            string name = DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") + "-" + Interlocked.Increment(ref m_count) + ".eml";
            string path = Path.Combine(m_mailDir, name);
            using (var fs = new FileStream(path, FileMode.CreateNew))
            {
                byte[] env = Encoding.ASCII.GetBytes("X-Envelope-From: <" + from + ">\r\nX-Envelope-To: " + string.Join(", ", to.ConvertAll(a => "<" + a + ">")) + "\r\n");
                fs.Write(env, 0, env.Length);
                fs.Write(data, 0, data.Length);
            }
            return name;
        }

        private sealed class Session
        {
            private readonly SmtpServer m_server;
            private Stream m_stream;
            private bool m_tls;
            private string m_user;
            private string m_from;
            private readonly List<string> m_to = new List<string>();

            public Session(SmtpServer server, Stream stream)
            {
                m_server = server;
                m_stream = stream;
            }

            public void Run()
            {
                Reply("220 localhost ESMTP MiteRio SMTP stand-in");
                while (true)
                {
                    string line = ReadLine();
                    if (line == null) return;
                    string verb = line.Split(' ')[0].ToUpperInvariant();
                    string arg = line.Length > verb.Length ? line.Substring(verb.Length + 1) : "";
                    switch (verb)
                    {
                        case "EHLO":
                            Reply("250-localhost");
                            if (!m_tls) Reply("250-STARTTLS"); else Reply("250-AUTH PLAIN LOGIN");
                            Reply("250 8BITMIME");
                            break;
                        case "HELO":
                            Reply("250 localhost");
                            break;
                        case "STARTTLS":
                            if (m_tls) { Reply("503 5.5.1 TLS already active"); break; }
                            Reply("220 2.0.0 Ready to start TLS");
                            var ssl = new SslStream(m_stream, false);
                            ssl.AuthenticateAsServer(m_server.m_cert, false, SslProtocols.Tls12, false);
                            m_stream = ssl;
                            m_tls = true;
                            m_user = null;
                            Reset();
                            break;
                        case "AUTH":
                            Auth(arg);
                            break;
                        case "MAIL":
                            if (m_user == null) { Reply("530 5.7.0 Authentication required"); break; }
                            Reset();
                            m_from = Address(arg);
                            Reply("250 2.1.0 OK");
                            break;
                        case "RCPT":
                            if (m_from == null) { Reply("503 5.5.1 MAIL first"); break; }
                            m_to.Add(Address(arg));
                            Reply("250 2.1.5 OK");
                            break;
                        case "DATA":
                            if (m_to.Count == 0) { Reply("503 5.5.1 RCPT first"); break; }
                            Reply("354 End data with <CR><LF>.<CR><LF>");
                            string name = m_server.Keep(m_from, m_to, ReadData());
                            Reset();
                            Reply("250 2.0.0 OK kept as " + name);
                            break;
                        case "RSET":
                            Reset();
                            Reply("250 2.0.0 OK");
                            break;
                        case "NOOP":
                            Reply("250 2.0.0 OK");
                            break;
                        case "QUIT":
                            Reply("221 2.0.0 Bye");
                            return;
                        default:
                            Reply("502 5.5.2 Command not recognized");
                            break;
                    }
                }
            }

            private void Reset()
            {
                m_from = null;
                m_to.Clear();
            }

            private void Auth(string arg)
            {
                // A second AUTH after a successful one is handled like the first and can switch
                // the session's user, whereas a server that follows the SMTP AUTH extension
                // refuses any further AUTH in the session with 503.
                if (!m_tls) { Reply("538 5.7.11 Encryption required"); return; }
                string[] parts = arg.Split(' ');
                string user, pass;
                switch (parts[0].ToUpperInvariant())
                {
                    case "PLAIN":
                        string b64 = parts.Length > 1 ? parts[1] : Ask("");
                        // authzid NUL authcid NUL passwd
                        string[] f = Decode(b64).Split('\0');
                        if (f.Length != 3) { Reply("501 5.5.2 Bad PLAIN response"); return; }
                        user = f[1]; pass = f[2];
                        break;
                    case "LOGIN":
                        user = Decode(parts.Length > 1 ? parts[1] : Ask("VXNlcm5hbWU6"));
                        // In LOGIN, a client that cancels with * at the username challenge is
                        // still asked for the password and then gets 535, because * fails to
                        // decode and gives an empty string. The SMTP AUTH extension instead ends
                        // the exchange at once with 501. In PLAIN, the * gives 501 through the
                        // field-count check.
                        pass = Decode(Ask("UGFzc3dvcmQ6"));
                        break;
                    default:
                        Reply("504 5.5.4 Unrecognized authentication type");
                        return;
                }
                string expected;
                if (m_server.m_accounts.TryGetValue(user, out expected) && expected == pass)
                {
                    m_user = user;
                    Reply("235 2.7.0 Authentication successful");
                }
                else
                {
                    Reply("535 5.7.8 Authentication credentials invalid");
                }
            }

            private string Ask(string challenge)
            {
                Reply("334 " + challenge);
                return ReadLine() ?? "";
            }

            private static string Decode(string b64)
            {
                try { return Encoding.UTF8.GetString(Convert.FromBase64String(b64.Trim())); }
                catch (FormatException) { return ""; }
            }

            // "FROM:<a@b> BODY=8BITMIME" -> a@b
            private static string Address(string arg)
            {
                int lt = arg.IndexOf('<'), gt = arg.IndexOf('>');
                if (lt >= 0 && gt > lt) return arg.Substring(lt + 1, gt - lt - 1);
                int colon = arg.IndexOf(':');
                return arg.Substring(colon + 1).Trim().Split(' ')[0];
            }

            private byte[] ReadData()
            {
                var ms = new MemoryStream();
                while (true)
                {
                    byte[] line = ReadLineBytes();
                    if (line == null) throw new IOException("connection closed in DATA");
                    if (line.Length == 1 && line[0] == (byte)'.') break;
                    int start = line.Length > 0 && line[0] == (byte)'.' ? 1 : 0;
                    ms.Write(line, start, line.Length - start);
                    ms.WriteByte(13);
                    ms.WriteByte(10);
                }
                return ms.ToArray();
            }

            private string ReadLine()
            {
                byte[] b = ReadLineBytes();
                return b == null ? null : Encoding.UTF8.GetString(b);
            }

            // One line without its CR LF; null at the end of the stream.
            private byte[] ReadLineBytes()
            {
                var ms = new MemoryStream();
                while (true)
                {
                    int c = m_stream.ReadByte();
                    if (c < 0) return ms.Length == 0 ? null : ms.ToArray();
                    if (c == 10)
                    {
                        byte[] a = ms.ToArray();
                        int n = a.Length > 0 && a[a.Length - 1] == 13 ? a.Length - 1 : a.Length;
                        Array.Resize(ref a, n);
                        return a;
                    }
                    ms.WriteByte((byte)c);
                }
            }

            private void Reply(string line)
            {
                byte[] b = Encoding.ASCII.GetBytes(line + "\r\n");
                m_stream.Write(b, 0, b.Length);
                m_stream.Flush();
            }
        }
    }
}
