// Stand-in for Chilkat's MailMan (Chilkat mail component), which cannot be had here: the program
// sends by SMTP and receives by POP3 through it. This one hands the real protocol work on to
// MailKit, against the host and port the program's settings name. UnlockComponent takes the
// placeholder the code passes and succeeds.
using System;
using System.Collections.Generic;
using System.Linq;
using MailKit;
using MailKit.Net.Pop3;
using MailKit.Net.Smtp;
using MailKit.Security;
using MimeKit;

namespace Chilkat
{
    public class MailMan
    {
        public string SmtpHost { get; set; } = "";
        public int SmtpPort { get; set; } = 25;
        public string SmtpUsername { get; set; } = "";
        public string SmtpPassword { get; set; } = "";
        // Empty lets the server's offered mechanisms decide; "LOGIN", "PLAIN"... keep only that one.
        public string SmtpAuthMethod { get; set; } = "";
        public string MailHost { get; set; } = "";
        public int MailPort { get; set; } = 110;
        public string PopUsername { get; set; } = "";
        public string PopPassword { get; set; } = "";
        // True: the POP3 connection is upgraded with STLS before the login, or fails.
        public bool Pop3Stls { get; set; }
        // Seconds.
        public int ConnectTimeout { get; set; } = 30;
        public int ReadTimeout { get; set; } = 30;
        public string LastErrorText { get; private set; } = "";

        public bool UnlockComponent(string unlockCode)
        {
            return true;
        }

        public void ClearBadEmailAddresses()
        {
            // The stand-in keeps no list of refused addresses between sends: nothing to clear.
        }

        public bool VerifySmtpConnection()
        {
            return Smtp(client => { }, false);
        }

        public bool VerifySmtpLogin()
        {
            return Smtp(client => { }, true);
        }

        public bool SendEmail(Email email)
        {
            return Smtp(client => client.Send(email.Message), true);
        }

        public bool VerifyPopConnection()
        {
            return Pop(client => true, false);
        }

        public bool VerifyPopLogin()
        {
            return Pop(client => true, true);
        }

        // Downloads every message and removes them from the server.
        public EmailBundle TransferMail()
        {
            return Pop(client =>
            {
                EmailBundle bundle = ReadAll(client);
                if (client.Count > 0)
                    client.DeleteMessages(0, client.Count);
                return bundle;
            }, true);
        }

        // Downloads every message and leaves them on the server.
        public EmailBundle CopyMail()
        {
            return Pop(ReadAll, true);
        }

        // Nothing when the server cannot list UIDLs.
        public StringArray GetUidls()
        {
            return Pop(client => client.Capabilities.HasFlag(Pop3Capabilities.UIDL) ? new StringArray(client.GetMessageUids()) : null, true);
        }

        public Email FetchEmail(string uidl)
        {
            return Pop(client =>
            {
                int index = client.GetMessageUids().IndexOf(uidl);
                return index < 0 ? null : new Email(client.GetMessage(index), client.GetMessageSize(index));
            }, true);
        }

        // Nothing when the file is missing or is not a message.
        public Email LoadEml(string path)
        {
            try
            {
                return Email.Load(path);
            }
            catch (Exception ex)
            {
                LastErrorText = ex.Message;
                return null;
            }
        }

        static EmailBundle ReadAll(Pop3Client client)
        {
            var bundle = new EmailBundle();
            for (int i = 0; i < client.Count; i++)
                bundle.AddEmail(new Email(client.GetMessage(i), client.GetMessageSize(i)));
            return bundle;
        }

        bool Smtp(Action<SmtpClient> work, bool login)
        {
            try
            {
                using (var client = new SmtpClient())
                {
                    client.Timeout = ConnectTimeout * 1000;
                    client.Connect(SmtpHost, SmtpPort, SecureSocketOptions.Auto);
                    client.Timeout = ReadTimeout * 1000;
                    if (login && SmtpUsername.Length > 0)
                    {
                        if (SmtpAuthMethod.Length > 0)
                            client.AuthenticationMechanisms.RemoveWhere(m => !string.Equals(m, SmtpAuthMethod, StringComparison.OrdinalIgnoreCase));
                        client.Authenticate(SmtpUsername, SmtpPassword);
                    }
                    work(client);
                    client.Disconnect(true);
                }
                LastErrorText = "";
                return true;
            }
            catch (Exception ex)
            {
                LastErrorText = ex.Message;
                return false;
            }
        }

        T Pop<T>(Func<Pop3Client, T> work, bool login)
        {
            try
            {
                using (var client = new Pop3Client())
                {
                    client.Timeout = ConnectTimeout * 1000;
                    client.Connect(MailHost, MailPort, Pop3Stls ? SecureSocketOptions.StartTls : SecureSocketOptions.Auto);
                    client.Timeout = ReadTimeout * 1000;
                    if (login)
                        client.Authenticate(PopUsername, PopPassword);
                    T result = work(client);
                    client.Disconnect(true);
                    LastErrorText = "";
                    return result;
                }
            }
            catch (Exception ex)
            {
                LastErrorText = ex.Message;
                return default(T);
            }
        }
    }
}
