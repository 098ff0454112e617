// Part of the SMTP stand-in: "mono SmtpStandIn.exe" starts the server with the settings of SmtpStandIn.ini beside
// the exe and runs until it is stopped.
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;

namespace SmtpStandIn
{
    /// <summary>
    /// Reads the Server and Accounts sections of the ini beside the exe, with defaults of port 2525
    /// and folders Mail and Smtp, then starts the server and blocks forever; ReadIni ignores keys
    /// before any section, and a later duplicate wins.
    /// </summary>
    public static class Program
    {
        public static int Main()
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            var ini = ReadIni(Path.Combine(dir, "SmtpStandIn.ini"));
            Dictionary<string, string> server, accounts;
            if (!ini.TryGetValue("Server", out server)) server = new Dictionary<string, string>();
            if (!ini.TryGetValue("Accounts", out accounts)) accounts = new Dictionary<string, string>();
            string v;
            int port = server.TryGetValue("Port", out v) ? int.Parse(v) : 2525;
            string mailDir = Path.Combine(dir, server.TryGetValue("MailDir", out v) ? v : "Mail");
            string certDir = Path.Combine(dir, server.TryGetValue("CertDir", out v) ? v : "Smtp");

            using (var smtp = new SmtpServer(port, mailDir, accounts, LocalCertificate.Ensure(certDir)))
            {
                smtp.Start();
                Console.WriteLine("SMTP stand-in on localhost:" + smtp.Port + ", keeping mail in " + mailDir);
                Thread.Sleep(Timeout.Infinite);
            }
            return 0;
        }

        /// <summary>[Section] key=value lines; ';' starts a comment.</summary>
        public static Dictionary<string, Dictionary<string, string>> ReadIni(string PI_Path)
        {
            var result = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
            Dictionary<string, string> cur = null;
            foreach (string raw in File.ReadAllLines(PI_Path))
            {
                string line = raw.Trim();
                if (line == "" || line.StartsWith(";")) continue;
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    cur = new Dictionary<string, string>(StringComparer.Ordinal);
                    result[line.Substring(1, line.Length - 2)] = cur;
                }
                else if (cur != null && line.Contains("="))
                {
                    int eq = line.IndexOf('=');
                    cur[line.Substring(0, eq).Trim()] = line.Substring(eq + 1).Trim();
                }
            }
            return result;
        }
    }
}
