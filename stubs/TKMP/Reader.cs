// Stands in for TKMP's TKMP.Reader (mail parser): the members 003_LittleTranslate calls, parsing through MimeKit.
using System.IO;
using System.Linq;
using MimeKit;

namespace TKMP.Reader
{
    public class MailReader
    {
        readonly MimeMessage message;

        public MailReader(Stream stream) : this(stream, false) { }
        public MailReader(Stream stream, bool headerOnly)
        {
            message = MimeMessage.Load(stream);
            HeaderCollection = new HeaderCollection(message.Headers);
            if (headerOnly) { FileCollection = new File[0]; return; }
            MainText = (message.TextBody ?? message.HtmlBody ?? "").Replace("\r\n", "\n");
            FileCollection = message.Attachments.OfType<MimePart>().Select(p => new File(p)).ToArray();
        }

        public HeaderCollection HeaderCollection { get; }
        /// <summary>The text body, lines ending in LF.</summary>
        public string MainText { get; }
        public int FileCount => FileCollection.Length;
        public File[] FileCollection { get; }
    }

    public class HeaderCollection
    {
        readonly HeaderList headers;
        internal HeaderCollection(HeaderList headers) { this.headers = headers; }

        /// <summary>The decoded value of the named header, all of them one per line when it occurs more than once, "" when missing.</summary>
        public string this[string name] =>
            string.Join("\r\n", headers.Where(h => string.Equals(h.Field, name, System.StringComparison.OrdinalIgnoreCase)).Select(h => h.Value.Trim()));
    }

    public class File
    {
        readonly MimePart part;
        internal File(MimePart part) { this.part = part; }

        public string FileName => part.FileName;

        /// <summary>Writes the decoded attachment as folder + FileName. A Windows folder ("C:\\temp\\") is taken with
        /// this system's separators, where MONO_IOMAP finds it again when the program opens folder + FileName.</summary>
        public void FileSave(string folder)
        {
            var path = (folder.EndsWith("\\") || folder.EndsWith("/") ? folder + FileName : Path.Combine(folder, FileName))
                .Replace('\\', Path.DirectorySeparatorChar);
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(path)));
            using (var output = System.IO.File.Create(path)) part.Content.DecodeTo(output);
        }
    }
}
