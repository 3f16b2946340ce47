// Stand-in for Chilkat's Email, EmailBundle and StringArray (Chilkat mail component), which cannot
// be had here: one message, kept as a MimeKit MimeMessage, with the members the program calls.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using MimeKit;
using MimeKit.IO;

namespace Chilkat
{
    public class Email
    {
        int size;

        public Email()
        {
            Message = new MimeMessage();
        }

        internal Email(MimeMessage message, int size)
        {
            Message = message;
            this.size = size;
        }

        internal MimeMessage Message { get; }

        internal static Email Load(string path)
        {
            return new Email(MimeMessage.Load(path), (int)new FileInfo(path).Length);
        }

        public string Subject
        {
            get { return Message.Subject ?? ""; }
            set { Message.Subject = value; }
        }

        // The plain-text body, or the HTML one when the message has no plain text. Setting it
        // makes the message a plain-text one.
        public string Body
        {
            get { return Message.TextBody ?? Message.HtmlBody ?? ""; }
            set { Message.Body = new TextPart("plain") { Text = value }; }
        }

        public string FromAddress
        {
            get { return Message.From.Mailboxes.FirstOrDefault()?.Address ?? ""; }
            set { From().Address = value; }
        }

        public string FromName
        {
            get { return Message.From.Mailboxes.FirstOrDefault()?.Name ?? ""; }
            set { From().Name = value; }
        }

        public string ReplyTo
        {
            set
            {
                Message.ReplyTo.Clear();
                if (!string.IsNullOrEmpty(value))
                    Message.ReplyTo.Add(MailboxAddress.Parse(value));
            }
        }

        // In UTC.
        public DateTime EmailDate
        {
            get { return Message.Date.UtcDateTime; }
        }

        // Bytes of the whole message.
        public int Size
        {
            get
            {
                if (size == 0)
                {
                    using (var counter = new MeasuringStream())
                    {
                        Message.WriteTo(counter);
                        size = (int)counter.Length;
                    }
                }
                return size;
            }
        }

        public bool AddTo(string name, string address)
        {
            Message.To.Add(new MailboxAddress(name, address));
            return true;
        }

        public bool AddCC(string name, string address)
        {
            Message.Cc.Add(new MailboxAddress(name, address));
            return true;
        }

        public string GetToName(int index)
        {
            MailboxAddress to = Message.To.Mailboxes.ElementAtOrDefault(index);
            return to == null ? "" : to.Name ?? "";
        }

        public string GetToAddr(int index)
        {
            MailboxAddress to = Message.To.Mailboxes.ElementAtOrDefault(index);
            return to == null ? "" : to.Address;
        }

        // Nothing when the header is absent.
        public string GetHeaderField(string name)
        {
            return Message.Headers[name];
        }

        public bool HasHtmlBody()
        {
            return Message.HtmlBody != null;
        }

        public bool HasPlainTextBody()
        {
            return Message.TextBody != null;
        }

        public string GetHtmlBody()
        {
            return Message.HtmlBody ?? "";
        }

        public string GetPlainTextBody()
        {
            return Message.TextBody ?? "";
        }

        // Nothing when there is no attachment at that index.
        public string GetAttachmentFilename(int index)
        {
            MimeEntity attachment = Message.Attachments.ElementAtOrDefault(index);
            return attachment == null ? null : attachment.ContentDisposition?.FileName ?? attachment.ContentType.Name;
        }

        public bool SaveAllAttachments(string folder)
        {
            try
            {
                Directory.CreateDirectory(folder);
                foreach (MimePart part in Message.Attachments.OfType<MimePart>())
                    using (var file = File.Create(Path.Combine(folder, Path.GetFileName(part.FileName))))
                        part.Content.DecodeTo(file);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        // A file name no other message of this run or an earlier one gets.
        public string GenerateFilename()
        {
            return DateTime.Now.ToString("yyyyMMddHHmmss") + "_" + Guid.NewGuid().ToString("N") + ".eml";
        }

        public bool SaveEml(string path)
        {
            try
            {
                Message.WriteTo(path);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        MailboxAddress From()
        {
            MailboxAddress from = Message.From.Mailboxes.FirstOrDefault();
            if (from == null)
            {
                from = new MailboxAddress("", "");
                Message.From.Add(from);
            }
            return from;
        }
    }

    public class EmailBundle
    {
        readonly List<Email> emails = new List<Email>();

        public int MessageCount
        {
            get { return emails.Count; }
        }

        public bool AddEmail(Email email)
        {
            if (email == null)
                return false;
            emails.Add(email);
            return true;
        }

        public Email GetEmail(int index)
        {
            return index >= 0 && index < emails.Count ? emails[index] : null;
        }
    }

    public class StringArray
    {
        readonly List<string> strings;

        internal StringArray(IEnumerable<string> strings)
        {
            this.strings = strings.ToList();
        }

        public int Count
        {
            get { return strings.Count; }
        }

        public string GetString(int index)
        {
            return index >= 0 && index < strings.Count ? strings[index] : null;
        }
    }
}
