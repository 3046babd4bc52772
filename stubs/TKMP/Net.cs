// Stands in for TKMP's TKMP.Net (POP3 client): the members 003_LittleTranslate calls, doing POP3 through MailKit.
using System;
using System.IO;
using System.Net;
using System.Net.Security;
using MailKit.Net.Pop3;
using MailKit.Security;

namespace TKMP.Net
{
    public enum AuthenticationProtocols { None, SSL }

    public class BasicPopLogon
    {
        public BasicPopLogon(string user, string password) { User = user; Password = password; }
        public string User { get; }
        public string Password { get; }
    }

    public class CertificateValidationArgs : EventArgs
    {
        public CertificateValidationArgs(System.Security.Cryptography.X509Certificates.X509Certificate certificate, SslPolicyErrors errors)
        {
            Certificate = certificate; PolicyErrors = errors; Cancel = errors != SslPolicyErrors.None;
        }
        public System.Security.Cryptography.X509Certificates.X509Certificate Certificate { get; }
        public SslPolicyErrors PolicyErrors { get; }
        /// <summary>True refuses the server's certificate.</summary>
        public bool Cancel { get; set; }
    }

    public class PopClient
    {
        readonly BasicPopLogon logon;
        readonly IPAddress address;
        readonly int port;
        Pop3Client client;

        public PopClient(BasicPopLogon logon, IPAddress address, int port) { this.logon = logon; this.address = address; this.port = port; }

        public AuthenticationProtocols AuthenticationProtocol { get; set; }
        public event EventHandler<CertificateValidationArgs> CertificateValidation;
        public MailData[] MailDatas { get; private set; }

        /// <summary>Connects, logs on and lists the mailbox; false when any of it fails.</summary>
        public bool Connect()
        {
            Close();
            client = new Pop3Client();
            client.ServerCertificateValidationCallback = (s, cert, chain, errors) =>
            {
                var args = new CertificateValidationArgs(cert, errors);
                CertificateValidation?.Invoke(this, args);
                return !args.Cancel;
            };
            try
            {
                var ssl = AuthenticationProtocol == AuthenticationProtocols.SSL ? SecureSocketOptions.SslOnConnect : SecureSocketOptions.None;
                client.Connect(address.ToString(), port, ssl);
                client.Authenticate(logon.User, logon.Password);
                MailDatas = new MailData[client.Count];
                for (int i = 0; i < MailDatas.Length; i++) MailDatas[i] = new MailData(client, i);
                return true;
            }
            catch (Exception)
            {
                Close();
                return false;
            }
        }

        /// <summary>Ends the session; mails marked by Delete are removed by the server now.</summary>
        public void Close()
        {
            if (client == null) return;
            try { if (client.IsConnected) client.Disconnect(true); }
            catch (Exception) { }
            client.Dispose();
            client = null;
        }
    }

    public class MailData
    {
        readonly Pop3Client client;
        readonly int index;
        byte[] header, data;

        internal MailData(Pop3Client client, int index) { this.client = client; this.index = index; }

        public bool ReadHeader() { return Fetch(true, ref header); }
        public bool ReadBody() { return Fetch(false, ref data); }
        public Stream HeaderStream => header == null ? null : new MemoryStream(header, false);
        public Stream DataStream => data == null ? null : new MemoryStream(data, false);

        /// <summary>Marks the mail for deletion at the end of the session.</summary>
        public void Delete() { client.DeleteMessage(index); }

        bool Fetch(bool headersOnly, ref byte[] target)
        {
            try
            {
                using (var source = client.GetStream(index, headersOnly))
                using (var copy = new MemoryStream())
                {
                    source.CopyTo(copy);
                    target = copy.ToArray();
                }
                return true;
            }
            catch (Exception) { return false; }
        }
    }
}
