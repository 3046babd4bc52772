/*
 * Drives the add-in through the entry points Outlook calls. The constructor connects it at
 * startup. ClickRibbonButton loads its ribbon, clicks the single button through the callbacks
 * named in the ribbon XML and returns the text of the message box that appears. RunningOutlook is
 * reset before and after each test, so selections and open mails do not carry over between tests.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using InvoViewAddin.Services;
using Microsoft.Office.Interop.Outlook;
using NetOffice.OfficeApi;
using NetOffice.OfficeApi.Tools;
using NetOffice.Tools;
using Xunit;

namespace InvoViewAddin.Tests
{
    /// <summary>The add-in as Outlook loads it: connected to the running Outlook stand-in.</summary>
    public class InvoViewConnectTests : IDisposable
    {
        private readonly InvoViewConnect addin = new InvoViewConnect();
        /// <summary>
        /// OnConnection and OnDisconnection take this array by ref; it stays empty.
        /// </summary>
        private Array custom = new object[0];

        public InvoViewConnectTests()
        {
            RunningOutlook.Reset();
            ((IDTExtensibility2)addin).OnConnection(new Microsoft.Office.Interop.Outlook.Application(), ext_ConnectMode.ext_cm_Startup, addin, ref custom);
        }

        public void Dispose() => RunningOutlook.Reset();

        /// <summary>
        /// Loads the ribbon and clicks its button by the callback names of the add-in's ribbon XML, as
        /// Outlook does; returns the text of the message box the click shows, closing it.
        /// </summary>
        private string ClickRibbonButton()
        {
            // Single requires the Explorer ribbon XML to define exactly one button.
            var ribbon = XDocument.Parse(((IRibbonExtensibility)addin).GetCustomUI("Microsoft.Outlook.Explorer")).Root;
            var button = ribbon.Descendants().Single(e => e.Name.LocalName == "button");
            // The onLoad callback runs before any click, as in Outlook. GetMethod returns null for
            // a name the class lacks, and the call then throws.
            addin.GetType().GetMethod((string)ribbon.Attribute("onLoad")).Invoke(addin, new object[] { new RibbonUI() });

            string shown = null;
            // A Windows Forms timer ticks only while a message loop runs, which here is the modal
            // loop of the box opened inside the onAction call. On a tick it reads each open form's
            // private msgbox_text field (null if the form has none) and closes the form so the
            // click can return. If no form opens, shown stays null.
            using (var timer = new Timer { Interval = 50 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (var form in System.Windows.Forms.Application.OpenForms.Cast<Form>().ToList())
                    {
                        shown = (string)form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(form);
                        timer.Stop();
                        form.Close();
                    }
                };
                timer.Start();
                addin.GetType().GetMethod((string)button.Attribute("onAction")).Invoke(addin, new object[] { new RibbonControl((string)button.Attribute("id")) });
            }
            return shown;
        }

        [Fact]
        public void ButtonAsksForAMailWhenNoneIsSelectedOrOpen()
        {
            // After the reset nothing is selected or open, so the click only asks for a mail.
            Assert.Equal("Bitte wählen Sie eine E-Mail aus oder öffnen Sie eine E-Mail.", ClickRibbonButton());
        }

        [Fact]
        public void ButtonTellsThatTheOpenMailHasNoXml()
        {
            // The selected mail has an XRechnung, but the mail open in the inspector comes first.
            RunningOutlook.Select(RunningOutlook.LoadMail(Path.Combine("data", "mail-xrechnung.eml")));
            RunningOutlook.Open(RunningOutlook.LoadMail(Path.Combine("data", "mail-ohne-xml.eml")));

            Assert.Equal("Keine XRechnung (XML) im Anhang gefunden.", ClickRibbonButton());
        }

        [Fact]
        public void DisconnectionRemovesTheSavedTempFiles()
        {
            var mail = RunningOutlook.LoadMail(Path.Combine("data", "mail-xrechnung.eml"));
            var invoice = AttachmentService.FindXRechnungAttachments(mail).Single();
            var saved = TempFileManager.CreateTempFile(invoice.FileName);
            invoice.Attachment.SaveAsFile(saved);

            ((IDTExtensibility2)addin).OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, ref custom);

            // Disconnecting at host shutdown must delete the file made through TempFileManager and
            // leave none tracked.
            Assert.False(File.Exists(saved));
            Assert.Equal(0, TempFileManager.TrackedFileCount);
        }
    }
}
