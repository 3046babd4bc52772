/*
 * Registers an Outlook COM add-in whose ribbon button opens XML invoice attachments of the current
 * mail. OnConnection keeps the Outlook application object, which the click handler uses to find
 * the mail. The handler then asks AttachmentService for candidate attachments and either opens the
 * single match or lets the user pick one in a dialog. Opening saves the attachment to a temp file,
 * parses it and shows a viewer window; if that fails, the user may view the raw XML instead.
 * Temp-file cleanup runs on disconnection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using NetOffice;
using NetOffice.OfficeApi;
using NetOffice.OfficeApi.Enums;
using NetOffice.OutlookApi;
using NetOffice.OutlookApi.Enums;
using NetOffice.Tools;
using NetOffice.OfficeApi.Tools;
using NetOffice.OutlookApi.Tools;
using Outlook = Microsoft.Office.Interop.Outlook;
using Office = NetOffice.OfficeApi;
using InvoViewAddin.Models;
using InvoViewAddin.Services;
using InvoViewAddin.UI;

namespace InvoViewAddin
{
    /// <summary>
    /// The attributes register the class for the current user under this ProgId and GUID and name
    /// the Ribbon.xml resource. The public ribbon callbacks below are bound by name from that XML,
    /// so their names and signatures must stay as they are.
    /// </summary>
    [ComVisible(true)]
    [ProgId("InvoViewAddin.InvoViewConnect")]
    [Guid("D9F3E2A1-5B4C-4D6E-8F7A-2C3D4E5F6A7B")]
    [COMAddin(
        "InvoView XRechnung Viewer",
        "XRechnung Viewer für Outlook",
        3)]
    [CustomUI("InvoViewAddin.Ribbon.Ribbon.xml")]
    [RegistryLocation(RegistrySaveLocation.CurrentUser)]
    public class InvoViewConnect : NetOffice.OutlookApi.Tools.COMAddin
    {
        private readonly LogService _logger;
        private NetOffice.OfficeApi.IRibbonUI? _ribbonUI;
        /// <summary>
        /// Null until OnConnection runs, and null again after disconnection. While it is unset,
        /// GetCurrentMailItem returns null, which the click handler reports as no mail being
        /// selected.
        /// </summary>
        private Outlook.Application? _outlookApp;

        public InvoViewConnect()
        {
            _logger = new LogService();
            _logger.Log("InvoViewConnect erstellt (NetOffice)");

            // The handlers are wired in the constructor so they are in place before the host
            // raises the connection events.
            this.OnConnection += InvoViewConnect_OnConnection;
            this.OnStartupComplete += InvoViewConnect_OnStartupComplete;
            this.OnDisconnection += InvoViewConnect_OnDisconnection;
        }

        private void InvoViewConnect_OnConnection(object application,
            ext_ConnectMode connectMode, object addInInst, ref Array custom)
        {
            try
            {
                // The 'as' cast leaves the field null rather than throwing when the host object is
                // not an Outlook Application, and the log line records which of the two happened.
                _outlookApp = application as Outlook.Application;
                _logger.Log($"OnConnection - Outlook Application captured: {_outlookApp != null}");
            }
            catch (Exception ex)
            {
                _logger.LogError("OnConnection Fehler", ex);
            }
        }

        private void InvoViewConnect_OnStartupComplete(ref Array custom)
        {
            _logger.Log("OnStartupComplete - Add-in bereit");
        }

        private void InvoViewConnect_OnDisconnection(ext_DisconnectMode removeMode, ref Array custom)
        {
            _logger.Log($"OnDisconnection - RemoveMode: {removeMode}");

            // Aufräumen
            TempFileManager.CleanupAll();
            // Dropping the reference makes any later GetCurrentMailItem call return null instead
            // of using the host after unload.
            _outlookApp = null;
        }

        /// <summary>
        /// Wird von Ribbon.xml aufgerufen
        /// </summary>
        public void Ribbon_Load(NetOffice.OfficeApi.IRibbonUI ribbonUI)
        {
            try
            {
                _ribbonUI = ribbonUI;
                _logger.Log("Ribbon_Load: Ribbon erfolgreich geladen");
            }
            catch (Exception ex)
            {
                _logger.LogError("Ribbon_Load Fehler", ex);
            }
        }

        /// <summary>
        /// Button-Klick-Handler
        /// </summary>
        public void OnXRechnungButtonClick(NetOffice.OfficeApi.IRibbonControl control)
        {
            _logger.Log("OnXRechnungButtonClick START");

            try
            {
                // The control may be null, so the id falls back to a placeholder; the id is only
                // used in the log line.
                var controlId = control?.Id ?? "unknown";
                _logger.Log($"Button geklickt - Control ID: {controlId}");

                var mailItem = GetCurrentMailItem();

                if (mailItem == null)
                {
                    _logger.Log("Keine Mail ausgewählt");
                    System.Windows.Forms.MessageBox.Show(
                        "Bitte wählen Sie eine E-Mail aus oder öffnen Sie eine E-Mail.",
                        "Keine E-Mail ausgewählt",
                        System.Windows.Forms.MessageBoxButtons.OK,
                        System.Windows.Forms.MessageBoxIcon.Information);
                    return;
                }

                _logger.Log($"Mail gefunden: {mailItem.Subject}");

                // XRechnung-Anhänge finden
                var xrechnungAttachments = AttachmentService.FindXRechnungAttachments(mailItem);
                _logger.Log($"Gefundene XRechnung-Anhänge: {xrechnungAttachments.Count}");

                // An empty list ends here with a notice. Exactly one match opens directly, and two
                // or more go through the selection dialog.
                if (xrechnungAttachments.Count == 0)
                {
                    System.Windows.Forms.MessageBox.Show(
                        "Keine XRechnung (XML) im Anhang gefunden.",
                        "Kein XRechnung-Anhang",
                        System.Windows.Forms.MessageBoxButtons.OK,
                        System.Windows.Forms.MessageBoxIcon.Information);
                    return;
                }

                // Einzelner Anhang -> direkt öffnen
                if (xrechnungAttachments.Count == 1)
                {
                    OpenXRechnungViewer(xrechnungAttachments.First(), mailItem);
                }
                else
                {
                    // Dialog zur Auswahl
                    ShowAttachmentSelectionDialog(xrechnungAttachments, mailItem);
                }
            }
            catch (Exception ex)
            {
                // Catches failures from every step above, including those rethrown by
                // ShowAttachmentSelectionDialog, and shows the message together with the stack
                // trace.
                _logger.LogError("OnXRechnungButtonClick Fehler", ex);
                System.Windows.Forms.MessageBox.Show($"Fehler: {ex.Message}\n\n{ex.StackTrace}",
                    "Fehler", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// An open mail window is preferred over the list selection. If the active inspector holds
        /// a mail, that mail is returned; otherwise the first selected item of the active explorer
        /// is used. Each attempt has its own try block, so a COM failure in the first still lets
        /// the second run. An item that is not a MailItem falls through to null.
        /// </summary>
        private Outlook.MailItem? GetCurrentMailItem()
        {
            try
            {
                _logger.Log("GetCurrentMailItem: Suche aktive Mail...");

                if (_outlookApp == null)
                {
                    _logger.Log("Outlook Application ist null");
                    return null;
                }

                // Versuch 1: ActiveInspector (geöffnete Mail)
                try
                {
                    var inspector = _outlookApp.ActiveInspector();
                    if (inspector != null)
                    {
                        _logger.Log("ActiveInspector gefunden");
                        if (inspector.CurrentItem is Outlook.MailItem mail)
                        {
                            _logger.Log($"Mail im Inspector gefunden: {mail.Subject}");
                            return mail;
                        }
                    }
                }
                catch (Exception ex)
                {
                    _logger.LogError("Inspector-Check fehlgeschlagen", ex);
                }

                // Versuch 2: ActiveExplorer (Mail in der Liste ausgewählt)
                try
                {
                    var explorer = _outlookApp.ActiveExplorer();
                    if (explorer != null)
                    {
                        _logger.Log($"ActiveExplorer gefunden, Selection Count: {explorer.Selection?.Count ?? 0}");

                        if (explorer.Selection != null && explorer.Selection.Count > 0)
                        {
                            // Outlook collections are 1-based, so index 1 is the first selected
                            // item. When several items are selected, only this one is considered.
                            var selectedItem = explorer.Selection[1];
                            if (selectedItem is Outlook.MailItem mail)
                            {
                                _logger.Log($"Mail im Explorer gefunden: {mail.Subject}");
                                return mail;
                            }
                            else
                            {
                                _logger.Log($"Selection ist kein MailItem, sondern: {selectedItem?.GetType().Name ?? "null"}");
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    _logger.LogError("Explorer-Check fehlgeschlagen", ex);
                }

                _logger.Log("Keine Mail gefunden");
                return null;
            }
            catch (Exception ex)
            {
                _logger.LogError("GetCurrentMailItem Fehler", ex);
                return null;
            }
        }

        /// <summary>
        /// Shows the dialog modally and opens the viewer only when the result is true and a
        /// selection exists, so closing or cancelling does nothing. The mail's received time is
        /// passed in for display in every row. Errors are logged and rethrown so the click handler
        /// reports them to the user.
        /// </summary>
        private void ShowAttachmentSelectionDialog(List<AttachmentInfo> attachments, Outlook.MailItem mailItem)
        {
            try
            {
                _logger.Log("Öffne Auswahldialog...");
                var dialog = new AttachmentSelectionDialog(attachments, mailItem.ReceivedTime);
                dialog.ShowDialog();

                if (dialog.DialogResult == true && dialog.SelectedAttachment != null)
                {
                    OpenXRechnungViewer(dialog.SelectedAttachment, mailItem);
                }
            }
            catch (Exception ex)
            {
                _logger.LogError("ShowAttachmentSelectionDialog Fehler", ex);
                throw;
            }
        }

        /// <summary>
        /// Saves the attachment to a new temp path, parses that file and builds the viewer window.
        /// An exception from saving, parsing or building the window lands in the catch, which
        /// offers the raw XML view.
        /// </summary>
        private void OpenXRechnungViewer(AttachmentInfo attachmentInfo, Outlook.MailItem mailItem)
        {
            try
            {
                _logger.Log($"Öffne Viewer für: {attachmentInfo.FileName}");

                // Datei temporär speichern
                var tempPath = TempFileManager.CreateTempFile(attachmentInfo.FileName);
                attachmentInfo.Attachment.SaveAsFile(tempPath);
                _logger.Log($"Temporär gespeichert: {tempPath}");

                // XRechnung parsen
                var parser = new XRechnungParserService();
                var parsedInvoice = parser.ParseFromFile(tempPath);
                _logger.Log($"XML erfolgreich geparst");

                // Viewer öffnen
                _logger.Log("Erstelle Viewer-Fenster...");
                var viewer = new XRechnungViewerWindow(
                    parsedInvoice,
                    attachmentInfo.FileName,
                    mailItem.Subject,
                    tempPath,
                    showRawXml: false);

                _logger.Log("Zeige Viewer-Fenster...");
                // Show is used rather than ShowDialog, so this method returns while the viewer
                // stays open.
                viewer.Show();
                _logger.Log("Viewer-Fenster angezeigt");
            }
            catch (Exception ex)
            {
                _logger.LogError($"OpenXRechnungViewer Fehler für {attachmentInfo.FileName}", ex);

                // Fallback: XML anzeigen wenn Parsing fehlschlägt
                var result = System.Windows.Forms.MessageBox.Show(
                    $"Fehler beim Parsen der XRechnung:\n{ex.Message}\n\nMöchten Sie die XML-Rohdaten anzeigen?",
                    "Parse-Fehler",
                    System.Windows.Forms.MessageBoxButtons.YesNo,
                    System.Windows.Forms.MessageBoxIcon.Error);

                if (result == System.Windows.Forms.DialogResult.Yes)
                {
                    ShowRawXml(attachmentInfo, mailItem);
                }
            }
        }

        /// <summary>
        /// Saves the attachment again to a fresh temp path, because the path created in
        /// OpenXRechnungViewer is not passed here.
        /// </summary>
        private void ShowRawXml(AttachmentInfo attachmentInfo, Outlook.MailItem mailItem)
        {
            try
            {
                var tempPath = TempFileManager.CreateTempFile(attachmentInfo.FileName);
                attachmentInfo.Attachment.SaveAsFile(tempPath);

                // A null invoice together with showRawXml true tells the window to show only the
                // file contents: it opens them in a window of its own and closes itself, so it is
                // not shown here.
                new XRechnungViewerWindow(
                    null,
                    attachmentInfo.FileName,
                    mailItem.Subject,
                    tempPath,
                    showRawXml: true);
            }
            catch (Exception ex)
            {
                _logger.LogError("ShowRawXml Fehler", ex);
                System.Windows.Forms.MessageBox.Show($"Fehler beim Anzeigen: {ex.Message}",
                    "Fehler", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
            }
        }
    }
}
