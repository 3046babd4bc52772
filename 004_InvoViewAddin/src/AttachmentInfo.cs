/*
 * Wraps an Outlook attachment with the values the add-in shows and filters on: file name, size,
 * position, a content type and whether the name ends in .xml. FromOutlookAttachment reads all of
 * these once from the COM attachment. The kept Attachment reference is what later saves the file
 * to disk.
 */
using System;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace InvoViewAddin
{
    public class AttachmentInfo
    {
        public string FileName { get; set; } = string.Empty;
        public long FileSize { get; set; }
        public int Index { get; set; }
        public Outlook.Attachment Attachment { get; set; } = null!;
        public string ContentType { get; set; } = string.Empty;
        public bool IsLikelyXRechnung { get; set; }

        /// <summary>
        /// The unit is picked by thresholds of 1024. For example, 1536 bytes gives 1536 / 1024.0 =
        /// 1.5 and so "1.5 KB", while 1048576 bytes gives "1.00 MB". The N formats use the current
        /// culture's separators.
        /// </summary>
        public string FormattedFileSize
        {
            get
            {
                if (FileSize < 1024) return $"{FileSize} B";
                if (FileSize < 1024 * 1024) return $"{FileSize / 1024.0:N1} KB";
                return $"{FileSize / (1024.0 * 1024.0):N2} MB";
            }
        }

        public static AttachmentInfo FromOutlookAttachment(Outlook.Attachment attachment, int index)
        {
            return new AttachmentInfo
            {
                Attachment = attachment,
                FileName = attachment.FileName,
                FileSize = attachment.Size,
                Index = index,
                ContentType = GetContentType(attachment),
                IsLikelyXRechnung = IsXRechnungFileName(attachment.FileName)
            };
        }

        /// <summary>
        /// Returns true for any name ending in .xml in any letter case, such as "Rechnung.XML".
        /// Null or empty names return false.
        /// </summary>
        private static bool IsXRechnungFileName(string fileName)
        {
            if (string.IsNullOrEmpty(fileName)) return false;
            var lower = fileName.ToLowerInvariant();
            return lower.EndsWith(".xml");
        }

        private static string GetContentType(Outlook.Attachment attachment)
        {
            try
            {
                var propAccessor = attachment.PropertyAccessor;
                // A missing or non-string property value falls back to the generic binary type. If
                // reading the property throws, the catch guesses the type from the file extension
                // instead.
                var ct = propAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x370E001F") as string;
                return ct ?? "application/octet-stream";
            }
            catch
            {
                var name = attachment.FileName?.ToLowerInvariant() ?? "";
                if (name.EndsWith(".xml")) return "application/xml";
                return "application/octet-stream";
            }
        }
    }
}
