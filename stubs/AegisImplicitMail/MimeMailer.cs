// Stand-in for AegisImplicitMail.MimeMailer (SMTP client with implicit SSL): sends a MimeMailMessage to its SMTP
// server through MailKit, in plain text, with STARTTLS or with SSL from the first byte (implicit SSL), and signs in
// with AUTH LOGIN when asked. Sending is synchronous: a failure throws, after SendCompleted has been raised with it.
using System;
using System.ComponentModel;
using System.Net;
using System.Net.Mail;
using System.Runtime.ExceptionServices;
using MailKit.Security;
using MimeKit;

namespace AegisImplicitMail
{
    public enum SslMode
    {
        None,
        Ssl,
        Tls
    }

    public enum AuthenticationType
    {
        None,
        /// <summary>AUTH LOGIN: user name and password sent base64-encoded.</summary>
        Base64
    }

    public class MimeMailer
    {
        public MimeMailer(string host, int port)
        {
            Host = host;
            Port = port;
        }

        public string Host { get; set; }

        public int Port { get; set; }

        public string User { get; set; }

        public string Password { get; set; }

        public SslMode SslType { get; set; }

        /// <summary>With SslMode.Ssl, the connection is encrypted from its start instead of by STARTTLS.</summary>
        public bool EnableImplicitSsl { get; set; }

        public AuthenticationType AuthenticationMode { get; set; }

        public event SendCompletedEventHandler SendCompleted;

        public void SendMail(MimeMailMessage message)
        {
            Exception error = null;
            try
            {
                SecureSocketOptions security = SslType == SslMode.None ? SecureSocketOptions.None
                    : SslType == SslMode.Ssl && EnableImplicitSsl ? SecureSocketOptions.SslOnConnect
                    : SecureSocketOptions.StartTls;
                using (var client = new MailKit.Net.Smtp.SmtpClient())
                {
                    client.Connect(Host, Port, security);
                    if (AuthenticationMode == AuthenticationType.Base64)
                        client.Authenticate(new SaslMechanismLogin(new NetworkCredential(User, Password)));
                    client.Send(MimeMessage.CreateFromMailMessage(message));
                    client.Disconnect(true);
                }
            }
            catch (Exception e)
            {
                error = e;
            }
            SendCompleted?.Invoke(this, new AsyncCompletedEventArgs(error, false, message));
            if (error != null) ExceptionDispatchInfo.Capture(error).Throw();
        }
    }
}
