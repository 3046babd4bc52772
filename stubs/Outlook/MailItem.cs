// Stands in for Outlook (Microsoft.Office.Interop.Outlook): mail items read from .eml files through
// MimeKit or composed by code; Display writes the composed mail as an .eml file, SaveAs a .msg (MsgKit) or .txt.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using MimeKit;

namespace Microsoft.Office.Interop.Outlook
{
    public interface _MailItem
    {
        string Subject { get; set; }
        string Body { get; set; }
        string To { get; set; }
        string SenderName { get; }
        string SenderEmailAddress { get; }
        DateTime SentOn { get; }
        DateTime ReceivedTime { get; }
        Recipients Recipients { get; }
        Attachments Attachments { get; }
        Account SendUsingAccount { get; set; }
        void Display(object Modal = null);
    }

    public class MailItem : _MailItem
    {
        /// <summary>Outlook's date for "none".</summary>
        static readonly DateTime NoDate = new DateTime(4501, 1, 1);
        static int displayed;
        /// <summary>The mail as read from its .eml file; null for a composed mail.</summary>
        MimeMessage source;

        public string Subject { get; set; }
        public string Body { get; set; }
        public string To { get; set; }
        public string SenderName { get; private set; }
        public string SenderEmailAddress { get; private set; }
        public DateTime SentOn { get; private set; } = NoDate;
        public DateTime ReceivedTime { get; private set; } = NoDate;
        public Recipients Recipients { get; } = new Recipients();
        public Attachments Attachments { get; } = new Attachments();
        public Account SendUsingAccount { get; set; }

        public event ItemEvents_CancelEventHandler Open;
        public event ItemEvents_CancelEventHandler Close;

        internal void RaiseOpen() { var cancel = false; Open?.Invoke(ref cancel); }

        internal void RaiseClose() { var cancel = false; Close?.Invoke(ref cancel); }

        internal static MailItem FromMime(MimeMessage message)
        {
            var sender = message.From.Mailboxes.FirstOrDefault();
            var mail = new MailItem
            {
                source = message,
                Subject = message.Subject ?? "",
                Body = message.TextBody ?? message.HtmlBody ?? "",
                SenderName = sender == null ? null : string.IsNullOrEmpty(sender.Name) ? sender.Address : sender.Name,
                SenderEmailAddress = sender?.Address,
            };
            // Outlook reads ReceivedTime from the delivery time stored with the item. Here it
            // comes from the date after the last ';' of the first Received header, and falls back
            // to the Date header when that is missing or does not parse.
            if (message.Date != DateTimeOffset.MinValue) mail.SentOn = mail.ReceivedTime = message.Date.LocalDateTime;
            var received = message.Headers[HeaderId.Received];
            if (received != null && MimeKit.Utils.DateUtils.TryParse(received.Substring(received.LastIndexOf(';') + 1), out var date))
                mail.ReceivedTime = date.LocalDateTime;
            mail.AddRecipients(message.To, 1);
            mail.AddRecipients(message.Cc, 2);
            mail.To = string.Join("; ", mail.Recipients.Where(r => r.Type == 1).Select(r => r.Name));
            foreach (var part in message.Attachments)
            {
                var bytes = new MemoryStream();
                // An attached mail keeps its MIME text, so SaveAsFile writes .eml content. Outlook
                // would save such an embedded mail as a .msg file.
                if (part is MessagePart attached) attached.Message.WriteTo(bytes);
                else ((MimePart)part).Content.DecodeTo(bytes);
                var name = part.ContentDisposition?.FileName ?? part.ContentType.Name ?? "";
                mail.Attachments.List.Add(new Attachment(name, bytes.ToArray(), part.ContentType.MimeType));
            }
            return mail;
        }

        void AddRecipients(InternetAddressList list, int type)
        {
            foreach (var box in list.Mailboxes)
                Recipients.List.Add(new Recipient { Type = type, Name = string.IsNullOrEmpty(box.Name) ? box.Address : box.Name, Address = box.Address });
        }

        /// <summary>
        /// Shows the mail as composed: writes it as an .eml file into the folder named by
        /// OUTLOOK_DISPLAY_DIR (the temp folder's OutlookDisplay by default) and, when modal, shows it
        /// in a window until that is closed.
        /// </summary>
        public void Display(object Modal = null)
        {
            var message = ToMime();
            var folder = Environment.GetEnvironmentVariable("OUTLOOK_DISPLAY_DIR");
            if (string.IsNullOrEmpty(folder)) folder = Path.Combine(Path.GetTempPath(), "OutlookDisplay");
            Directory.CreateDirectory(folder);
            var number = System.Threading.Interlocked.Increment(ref displayed);
            message.WriteTo(Path.Combine(folder, $"{DateTime.Now:yyyyMMddHHmmssfff}-{number}.eml"));
            if (!Convert.ToBoolean(Modal ?? false)) return;
            using (var form = new Form { Text = Subject, Width = 640, Height = 480 })
            {
                form.Controls.Add(new TextBox
                {
                    Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill,
                    Text = $"From: {message.From}\r\nTo: {To}\r\nSubject: {Subject}\r\nAttachments: "
                        + string.Join(", ", Attachments.Select(a => a.FileName)) + "\r\n\r\n" + Body,
                });
                form.ShowDialog();
            }
        }

        /// <summary>Saves the mail as an Outlook .msg file (Type 3, the default) or as plain text (any other Type).</summary>
        public void SaveAs(string Path, object Type = null)
        {
            // A mail read from an .eml file is saved from that original message. So a Subject,
            // Body or To changed after loading shows in the text form but not in the .msg, while
            // Outlook saves the item's current values.
            var message = source ?? ToMime();
            if (Convert.ToInt32(Type ?? 3) != 3)
            {
                File.WriteAllText(Path, $"From:\t{SenderName}\r\nSent:\t{SentOn:F}\r\nTo:\t{To}\r\nSubject:\t{Subject}\r\n\r\n{Body}");
                return;
            }
            var eml = new MemoryStream();
            message.WriteTo(eml);
            eml.Position = 0;
            using (var msg = File.Create(Path)) MsgKit.Converter.ConvertEmlToMsg(eml, msg);
        }

        MimeMessage ToMime()
        {
            var message = new MimeMessage { Subject = Subject ?? "" };
            var account = SendUsingAccount?.DisplayName;
            if (account != null && InternetAddressList.TryParse(account, out var from)) message.From.AddRange(from);
            else if (account != null) message.Headers.Add("X-Sending-Account", account);
            if (!string.IsNullOrEmpty(To) && InternetAddressList.TryParse(To, out var to)) message.To.AddRange(to);
            var body = new BodyBuilder { TextBody = Body ?? "" };
            foreach (var attachment in Attachments)
                body.Attachments.Add(attachment.FileName, attachment.Bytes, ContentType.Parse(attachment.MimeType));
            message.Body = body.ToMessageBody();
            return message;
        }
    }

    public class Recipient
    {
        public int Type { get; internal set; }
        public string Name { get; internal set; }
        public string Address { get; internal set; }
    }

    public class Recipients : OutlookCollection<Recipient>
    {
        internal Recipients() : base(new List<Recipient>()) { }
    }

    public class Attachments : OutlookCollection<Attachment>
    {
        internal Attachments() : base(new List<Attachment>()) { }

        /// <summary>Attaches a copy of the file at Source, as Outlook does.</summary>
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            // Type, Position and DisplayName are ignored here. In Outlook, DisplayName sets the
            // name shown for the attachment.
            var path = (string)Source;
            var attachment = new Attachment(Path.GetFileName(path), File.ReadAllBytes(path), MimeTypes.GetMimeType(path));
            List.Add(attachment);
            return attachment;
        }
    }

    public class Attachment
    {
        internal readonly byte[] Bytes;
        internal readonly string MimeType;

        internal Attachment(string fileName, byte[] bytes, string mimeType)
        {
            FileName = fileName;
            Bytes = bytes;
            MimeType = mimeType;
        }

        public string FileName { get; }
        public int Size => Bytes.Length;
        public PropertyAccessor PropertyAccessor => new PropertyAccessor(this);

        public void SaveAsFile(string Path) => File.WriteAllBytes(Path, Bytes);
    }

    public class PropertyAccessor
    {
        /// <summary>The MAPI property of an attachment's MIME type.</summary>
        const string AttachMimeTag = "http://schemas.microsoft.com/mapi/proptag/0x370E001F";
        readonly Attachment attachment;

        internal PropertyAccessor(Attachment attachment) { this.attachment = attachment; }

        public object GetProperty(string SchemaName)
        {
            if (SchemaName == AttachMimeTag) return attachment.MimeType;
            // Only the MIME type property is known. Any other name throws ArgumentException, while
            // Outlook reads any property stored on the attachment and raises a COM error for one
            // that is missing.
            throw new ArgumentException("Property not found: " + SchemaName);
        }
    }
}
