using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using OutlookApp = Microsoft.Office.Interop.Outlook.Application;

namespace InvoViewAddin.Services
{
    /// <summary>
    /// Service für die Erkennung und Verarbeitung von XRechnung-Anhängen
    /// </summary>
    public static class AttachmentService
    {
        private static readonly LogService Logger = new LogService();

        /// <summary>
        /// Sucht nach XRechnung-Anhängen in einer E-Mail
        /// </summary>
        public static List<AttachmentInfo> FindXRechnungAttachments(Microsoft.Office.Interop.Outlook.MailItem mailItem)
        {
            var result = new List<AttachmentInfo>();

            if (mailItem?.Attachments == null || mailItem.Attachments.Count == 0)
            {
                Logger.Log("Keine Anhänge in der E-Mail gefunden");
                return result;
            }

            Logger.Log($"Prüfe {mailItem.Attachments.Count} Anhänge auf XRechnung");

            for (int i = 1; i <= mailItem.Attachments.Count; i++)
            {
                try
                {
                    var attachment = mailItem.Attachments[i];
                    var info = AttachmentInfo.FromOutlookAttachment(attachment, i);

                    // Prüfen ob es ein XML-Anhang ist
                    if (IsXmlAttachment(info))
                    {
                        // Versuche den Inhalt zu prüfen
                        if (LooksLikeXRechnung(attachment))
                        {
                            info.IsLikelyXRechnung = true;
                            result.Add(info);
                            Logger.Log($"XRechnung-Anhang gefunden: {info.FileName}");
                        }
                        else
                        {
                            // Auch normale XML-Anhänge hinzufügen
                            result.Add(info);
                            Logger.Log($"XML-Anhang gefunden (Format unklar): {info.FileName}");
                        }
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogError($"Fehler bei Anhang {i}", ex);
                }
            }

            Logger.Log($"{result.Count} potenzielle XRechnung-Anhänge gefunden");
            return result;
        }

        /// <summary>
        /// Prüft, ob es sich um einen XML-Anhang handelt
        /// </summary>
        private static bool IsXmlAttachment(AttachmentInfo info)
        {
            var fileName = info.FileName?.ToLowerInvariant() ?? "";
            if (fileName.EndsWith(".xml"))
                return true;

            var contentType = info.ContentType?.ToLowerInvariant() ?? "";
            if (contentType.Contains("xml"))
                return true;

            return false;
        }

        /// <summary>
        /// Prüft ob der Anhang XRechnung-Inhalt hat
        /// </summary>
        private static bool LooksLikeXRechnung(Microsoft.Office.Interop.Outlook.Attachment attachment)
        {
            string tempFile = null;
            try
            {
                // Temporär speichern und prüfen
                tempFile = TempFileManager.CreateTempFileWithPrefix("check", ".xml");
                attachment.SaveAsFile(tempFile);

                // Nur die ersten 4KB lesen
                var content = ReadFileHeader(tempFile, 4096);

                return LooksLikeXRechnungContent(content);
            }
            catch (Exception ex)
            {
                Logger.LogError("Fehler bei Inhaltsprüfung", ex);
                return false;
            }
            finally
            {
                // Temp-Datei löschen
                if (tempFile != null)
                    TempFileManager.DeleteTempFile(tempFile);
            }
        }

        /// <summary>
        /// Liest die ersten Bytes einer Datei mit UTF-8 BOM Erkennung
        /// </summary>
        private static string ReadFileHeader(string filePath, int maxBytes)
        {
            using (var fileStream = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read))
            {
                var buffer = new byte[Math.Min(maxBytes, fileStream.Length)];
                fileStream.Read(buffer, 0, buffer.Length);

                // BOM erkennen
                var encoding = DetectEncoding(buffer);

                return encoding.GetString(buffer);
            }
        }

        /// <summary>
        /// Erkennt die Kodierung anhand der BOM
        /// </summary>
        private static Encoding DetectEncoding(byte[] buffer)
        {
            // UTF-8 BOM
            if (buffer.Length >= 3 && buffer[0] == 0xEF && buffer[1] == 0xBB && buffer[2] == 0xBF)
                return Encoding.UTF8;

            // UTF-16 LE BOM
            if (buffer.Length >= 2 && buffer[0] == 0xFF && buffer[1] == 0xFE)
                return Encoding.Unicode;

            // UTF-16 BE BOM
            if (buffer.Length >= 2 && buffer[0] == 0xFE && buffer[1] == 0xFF)
                return Encoding.BigEndianUnicode;

            // Standard: UTF-8
            return Encoding.UTF8;
        }

        /// <summary>
        /// Prüft ob der Inhalt XRechnung-Indikatoren enthält
        /// </summary>
        public static bool LooksLikeXRechnungContent(string content)
        {
            if (string.IsNullOrEmpty(content))
                return false;

            var lowerContent = content.ToLowerInvariant();

            // XRechnung CrossIndustryInvoice Namespace
            if (lowerContent.Contains("crossindustryinvoice"))
                return true;

            // UBL Namespace (häufig für XRechnung)
            if (lowerContent.Contains("urn:oasis:names:specification:ubl"))
            {
                if (lowerContent.Contains("<invoice") || lowerContent.Contains("<creditnote"))
                    return true;
            }

            // Zugferd / Factur-X
            if (lowerContent.Contains("xrechnung"))
                return true;

            if (lowerContent.Contains("zugferd"))
                return true;

            if (lowerContent.Contains("factur-x"))
                return true;

            // Prüfe auf typische EN16931 Marker
            if (lowerContent.Contains("en16931"))
                return true;

            if (lowerContent.Contains("urn:un:unece:uncefact"))
                return true;

            return false;
        }
    }

    /// <summary>
    /// Service für Logging
    /// </summary>
    public class LogService
    {
        private readonly string _logDirectory;
        private readonly string _logFilePath;
        private readonly bool _isEnabled;
        private readonly object _lockObject = new object();

        public LogService()
        {
            try
            {
                _logDirectory = Path.Combine(
                    Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                    "InvoView",
                    "logs"
                );

                Directory.CreateDirectory(_logDirectory);

                var fileName = $"InvoView_{DateTime.Now:yyyy-MM-dd}.log";
                _logFilePath = Path.Combine(_logDirectory, fileName);
                _isEnabled = true;

                // Alte Logs aufräumen (älter als 30 Tage)
                CleanupOldLogs();
            }
            catch
            {
                _isEnabled = false;
            }
        }

        public void Log(string message)
        {
            WriteLog("INFO", message);
        }

        public void LogWarning(string message)
        {
            WriteLog("WARN", message);
        }

        public void LogError(string message, Exception ex)
        {
            var fullMessage = ex != null
                ? $"{message}: {ex.Message}\n{ex.StackTrace}"
                : message;
            WriteLog("ERROR", fullMessage);
        }

        public void LogDebug(string message)
        {
#if DEBUG
            WriteLog("DEBUG", message);
#endif
        }

        private void WriteLog(string level, string message)
        {
            if (!_isEnabled) return;

            try
            {
                lock (_lockObject)
                {
                    var timestamp = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff");
                    var logLine = $"{timestamp} [{level}] {message}";

                    // In Datei schreiben
                    File.AppendAllText(_logFilePath, logLine + Environment.NewLine);
                }
            }
            catch
            {
                // Logging nicht kritisch
            }
        }

        private void CleanupOldLogs()
        {
            try
            {
                var cutoffDate = DateTime.Now.AddDays(-30);
                var logFiles = Directory.GetFiles(_logDirectory, "InvoView_*.log");

                foreach (var file in logFiles)
                {
                    var fileInfo = new FileInfo(file);
                    if (fileInfo.LastWriteTime < cutoffDate)
                    {
                        File.Delete(file);
                    }
                }
            }
            catch
            {
                // Cleanup nicht kritisch
            }
        }

        /// <summary>
        /// Pfad des Log-Ordners
        /// </summary>
        public string LogDirectory => _logDirectory;

        /// <summary>
        /// Pfad der aktuellen Log-Datei
        /// </summary>
        public string CurrentLogFile => _logFilePath;
    }

    /// <summary>
    /// Temporäre Dateien verwalten
    /// </summary>
    public static class TempFileManager
    {
        private static readonly string TempDirectory;
        private static readonly System.Collections.Concurrent.ConcurrentDictionary<string, DateTime> TrackedFiles
            = new System.Collections.Concurrent.ConcurrentDictionary<string, DateTime>();

        private static readonly object LockObject = new object();

        static TempFileManager()
        {
            TempDirectory = Path.Combine(Path.GetTempPath(), "InvoView");
            try
            {
                Directory.CreateDirectory(TempDirectory);
                CleanupOldFiles();
            }
            catch
            {
                TempDirectory = Path.GetTempPath();
            }
        }

        /// <summary>
        /// Erstellt einen temporären Dateipfad
        /// </summary>
        public static string CreateTempFile(string originalFileName)
        {
            var extension = Path.GetExtension(originalFileName);
            var baseName = Path.GetFileNameWithoutExtension(originalFileName);
            var fileName = $"{baseName}_{Guid.NewGuid():N}{extension}";
            var tempPath = Path.Combine(TempDirectory, fileName);

            TrackedFiles.TryAdd(tempPath, DateTime.Now);

            return tempPath;
        }

        /// <summary>
        /// Erstellt einen temporären Dateipfad mit Präfix
        /// </summary>
        public static string CreateTempFileWithPrefix(string prefix, string extension)
        {
            var fileName = $"{prefix}_{Guid.NewGuid():N}{extension}";
            var tempPath = Path.Combine(TempDirectory, fileName);

            TrackedFiles.TryAdd(tempPath, DateTime.Now);

            return tempPath;
        }

        /// <summary>
        /// Löscht eine temporäre Datei
        /// </summary>
        public static bool DeleteTempFile(string filePath)
        {
            try
            {
                if (File.Exists(filePath))
                {
                    File.Delete(filePath);
                }

                TrackedFiles.TryRemove(filePath, out _);

                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Löscht alle temporären Dateien
        /// </summary>
        public static void CleanupAll()
        {
            lock (LockObject)
            {
                foreach (var kvp in TrackedFiles)
                {
                    try
                    {
                        if (File.Exists(kvp.Key))
                        {
                            File.Delete(kvp.Key);
                        }
                    }
                    catch
                    {
                        // Ignorieren - Datei wird vom System gelöscht
                    }
                }

                TrackedFiles.Clear();
            }
        }

        /// <summary>
        /// Löscht alle alten temporären Dateien
        /// </summary>
        public static void CleanupOldFiles()
        {
            try
            {
                if (!Directory.Exists(TempDirectory))
                    return;

                var cutoffDate = DateTime.Now.AddHours(-24);
                var files = Directory.GetFiles(TempDirectory);

                foreach (var file in files)
                {
                    try
                    {
                        var fileInfo = new FileInfo(file);
                        if (fileInfo.LastWriteTime < cutoffDate)
                        {
                            File.Delete(file);
                        }
                    }
                    catch
                    {
                        // Ignorieren
                    }
                }
            }
            catch
            {
                // Cleanup nicht kritisch
            }
        }

        /// <summary>
        /// Gibt das Temp-Verzeichnis zurück
        /// </summary>
        public static string GetTempDirectory() => TempDirectory;

        /// <summary>
        /// Anzahl der verfolgten Dateien
        /// </summary>
        public static int TrackedFileCount => TrackedFiles.Count;

        /// <summary>
        /// Prüft ob eine Datei getracked wird
        /// </summary>
        public static bool IsTracked(string filePath) => TrackedFiles.ContainsKey(filePath);
    }
}
