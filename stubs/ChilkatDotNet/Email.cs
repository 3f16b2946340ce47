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
        // The parts a new message is built from (SetHtmlBody, AddFileAttachment...).
        string plainText, htmlText;
        readonly List<string> attachedFiles = new List<string>();
        readonly List<KeyValuePair<string, string>> relatedFiles = new List<KeyValuePair<string, string>>();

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
            get { return CrLf(Message.TextBody ?? Message.HtmlBody ?? ""); }
            set
            {
                plainText = value;
                htmlText = null;
                BuildBody();
            }
        }

        // Makes the message an HTML one (without a plain-text alternative).
        public void SetHtmlBody(string html)
        {
            htmlText = html;
            plainText = null;
            BuildBody();
        }

        public bool AddPlainTextAlternativeBody(string text)
        {
            plainText = text;
            BuildBody();
            return true;
        }

        // The content type of the attached file, or Nothing when the file cannot be read.
        public string AddFileAttachment(string path)
        {
            if (!File.Exists(path))
                return null;
            attachedFiles.Add(path);
            BuildBody();
            return MimeTypes.GetMimeType(path);
        }

        // Adds the file as a part the HTML body shows by its Content-ID, which is returned (it is
        // used as "cid:<id>"); Nothing when the file cannot be read.
        public string AddRelatedFile(string path)
        {
            if (!File.Exists(path))
                return null;
            string contentId = "CHILKAT-CID-" + Guid.NewGuid().ToString("N");
            relatedFiles.Add(new KeyValuePair<string, string>(path, contentId));
            BuildBody();
            return contentId;
        }

        public void AddHeaderField(string name, string value)
        {
            Message.Headers.Add(name, value);
        }

        void BuildBody()
        {
            var builder = new BodyBuilder { TextBody = plainText, HtmlBody = htmlText };
            foreach (KeyValuePair<string, string> related in relatedFiles)
            {
                var part = (MimePart)builder.LinkedResources.Add(related.Key);
                part.ContentId = related.Value;
                part.FileName = FileName(related.Key);
            }
            foreach (string file in attachedFiles)
                ((MimePart)builder.Attachments.Add(file)).FileName = FileName(file);
            Message.Body = builder.ToMessageBody();
            size = 0;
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

        public bool AddBcc(string name, string address)
        {
            Message.Bcc.Add(new MailboxAddress(name, address));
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
            return CrLf(Message.HtmlBody ?? "");
        }

        public string GetPlainTextBody()
        {
            return CrLf(Message.TextBody ?? "");
        }

        // The program writes its paths with "\\" (Mono maps them to "/").
        static string FileName(string path)
        {
            return Path.GetFileName(path.Replace('\\', '/'));
        }

        // A body's lines end in CR LF, as they do in the message (MimeKit gives the system's).
        static string CrLf(string text)
        {
            return text.Replace("\r\n", "\n").Replace("\n", "\r\n");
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

        // Lines end in CR LF, as in a message on the wire (MimeKit's default is the system's).
        public bool SaveEml(string path)
        {
            try
            {
                var options = FormatOptions.Default.Clone();
                options.NewLineFormat = NewLineFormat.Dos;
                Message.WriteTo(options, path);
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
