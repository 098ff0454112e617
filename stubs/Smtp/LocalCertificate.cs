// Part of the SMTP stand-in: the TLS certificate it offers for "localhost". A mail client checks the server's
// certificate chain and name, so the stand-in makes (once, with openssl) a certificate authority of this machine
// and a certificate for localhost signed by it, and adds the authority to the current user's Mono trust store
// (cert-sync --user), which Mono's TLS reads when it checks a chain.
using System;
using System.Diagnostics;
using System.IO;
using System.Security.Cryptography.X509Certificates;

namespace SmtpStandIn
{
    public static class LocalCertificate
    {
        private const string C_PFX_PASSWORD = "smtp-stand-in";

        /// <summary>The server certificate kept in PI_Dir (made there when missing), its authority trusted.</summary>
        public static X509Certificate2 Ensure(string PI_Dir)
        {
            Directory.CreateDirectory(PI_Dir);
            string ca = Path.Combine(PI_Dir, "ca.pem");
            string pfx = Path.Combine(PI_Dir, "localhost.pfx");
            if (!File.Exists(pfx))
            {
                string caKey = Path.Combine(PI_Dir, "ca.key"), key = Path.Combine(PI_Dir, "localhost.key");
                string csr = Path.Combine(PI_Dir, "localhost.csr"), crt = Path.Combine(PI_Dir, "localhost.pem");
                string ext = Path.Combine(PI_Dir, "localhost.ext");
                File.WriteAllText(ext, "basicConstraints=CA:FALSE\nkeyUsage=digitalSignature,keyEncipherment\nextendedKeyUsage=serverAuth\nsubjectAltName=DNS:localhost,IP:127.0.0.1\n");
                Run("openssl", "req -x509 -newkey rsa:2048 -nodes -days 36500 -subj \"/CN=MiteRio SMTP stand-in CA " + Environment.MachineName + " " + Guid.NewGuid().ToString("N") + "\" -keyout \"" + caKey + "\" -out \"" + ca + "\"");
                Run("openssl", "req -newkey rsa:2048 -nodes -subj /CN=localhost -keyout \"" + key + "\" -out \"" + csr + "\"");
                Run("openssl", "x509 -req -days 36500 -in \"" + csr + "\" -CA \"" + ca + "\" -CAkey \"" + caKey + "\" -CAcreateserial -extfile \"" + ext + "\" -out \"" + crt + "\"");
                // Mono reads PKCS#12 with the SHA1 / 3DES algorithms, not OpenSSL 3's default AES ones.
                Run("openssl", "pkcs12 -export -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout pass:" + C_PFX_PASSWORD +
                               " -inkey \"" + key + "\" -in \"" + crt + "\" -out \"" + pfx + "\"");
            }
            Run("cert-sync", "--quiet --user \"" + ca + "\"");
            return new X509Certificate2(pfx, C_PFX_PASSWORD, X509KeyStorageFlags.Exportable);
        }

        private static void Run(string PI_File, string PI_Args)
        {
            var psi = new ProcessStartInfo(PI_File, PI_Args)
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
            };
            using (var p = Process.Start(psi))
            {
                string err = p.StandardError.ReadToEnd();
                p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                if (p.ExitCode != 0) throw new InvalidOperationException(PI_File + " " + PI_Args + ": " + err);
            }
        }
    }
}
