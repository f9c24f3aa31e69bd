// Stand-in for the EASendMail library (namespace EASendMail), which is not served here.
// Written from the calls in Cytanex.NFE/FRMEnviarEmail.vb (Enviar_Email_Gmail); it holds only those
// members and hands the message on to System.Net.Mail.
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Mail;

namespace EASendMail
{
    public enum SmtpConnectType
    {
        ConnectSSLAuto
    }

    public class SmtpMail
    {
        private readonly List<string> _anexos = new List<string>();

        /// <summary>The argument is the vendor's licence code; the stand-in keeps no licence.</summary>
        public SmtpMail(string licenseCode) { }

        public string From { get; set; } = "";
        /// <summary>Addresses separated by ',' or ';'.</summary>
        public string To { get; set; } = "";
        public string Cc { get; set; } = "";
        public string Bcc { get; set; } = "";
        public string Subject { get; set; } = "";
        public string HtmlBody { get; set; } = "";

        public void AddAttachment(string fileName) => _anexos.Add(fileName);

        internal MailMessage ParaMailMessage()
        {
            var m = new MailMessage { From = new MailAddress(From), Subject = Subject, Body = HtmlBody, IsBodyHtml = true };
            foreach (var a in Enderecos(To)) m.To.Add(a);
            foreach (var a in Enderecos(Cc)) m.CC.Add(a);
            foreach (var a in Enderecos(Bcc)) m.Bcc.Add(a);
            foreach (var f in _anexos) m.Attachments.Add(new Attachment(f));
            return m;
        }

        private static IEnumerable<string> Enderecos(string lista)
        {
            foreach (var a in (lista ?? "").Split(new[] { ',', ';' }, StringSplitOptions.RemoveEmptyEntries))
                if (a.Trim().Length > 0) yield return a.Trim();
        }
    }

    public class SmtpServer
    {
        public SmtpServer(string server) { Server = server; }
        public string Server { get; }
        public string User { get; set; } = "";
        public string Password { get; set; } = "";
        public int Port { get; set; } = 25;
        public SmtpConnectType ConnectType { get; set; }
    }

    public class SmtpClient
    {
        /// <summary>Sends through System.Net.Mail; ConnectSSLAuto becomes STARTTLS (EnableSsl).</summary>
        public void SendMail(SmtpServer server, SmtpMail mail)
        {
            using (var m = mail.ParaMailMessage())
            using (var c = new System.Net.Mail.SmtpClient(server.Server, server.Port))
            {
                c.UseDefaultCredentials = false;
                if (server.User.Length > 0) c.Credentials = new NetworkCredential(server.User, server.Password);
                c.EnableSsl = server.ConnectType == SmtpConnectType.ConnectSSLAuto;
                c.Send(m);
            }
        }
    }
}
