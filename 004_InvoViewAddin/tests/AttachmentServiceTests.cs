/*
 * Checks attachment lookup on mails loaded through RunningOutlook, one with an XRechnung and one
 * without, and checks content detection on raw XML text.
 */
using System.IO;
using InvoViewAddin.Services;
using Microsoft.Office.Interop.Outlook;
using Xunit;

namespace InvoViewAddin.Tests
{
    public class AttachmentServiceTests
    {
        [Fact]
        public void FindsTheXmlAttachmentsOfAMail()
        {
            RunningOutlook.Reset();
            var mail = RunningOutlook.LoadMail(Path.Combine("data", "mail-xrechnung.eml"));

            // Exactly one attachment must qualify. Its saved bytes must match the reported
            // FileSize and parse as credit note GS-2024-003.
            var found = AttachmentService.FindXRechnungAttachments(mail);

            var invoice = Assert.Single(found);
            Assert.Equal(("gutschrift.xml", 2, "text/xml"), (invoice.FileName, invoice.Index, invoice.ContentType));
            var saved = Path.GetTempFileName();
            invoice.Attachment.SaveAsFile(saved);
            Assert.Equal(new FileInfo(saved).Length, invoice.FileSize);
            Assert.Equal("GS-2024-003", new XRechnungParserService().ParseFromFile(saved).InvoiceNumber);
            File.Delete(saved);
            Assert.Empty(AttachmentService.FindXRechnungAttachments(RunningOutlook.LoadMail(Path.Combine("data", "mail-ohne-xml.eml"))));
        }

        [Fact]
        public void TellsXRechnungContentFromOtherXml()
        {
            Assert.True(AttachmentService.LooksLikeXRechnungContent(File.ReadAllText(Path.Combine("data", "cii-invoice.xml"))));
            Assert.True(AttachmentService.LooksLikeXRechnungContent(File.ReadAllText(Path.Combine("data", "ubl-creditnote.xml"))));
            Assert.False(AttachmentService.LooksLikeXRechnungContent("<?xml version=\"1.0\"?><Bestellung><Artikel>Regal</Artikel></Bestellung>"));
            // A UBL Order shares the OASIS namespace prefix with invoices but must not count as an
            // XRechnung.
            Assert.False(AttachmentService.LooksLikeXRechnungContent("<Order xmlns=\"urn:oasis:names:specification:ubl:schema:xsd:Order-2\"/>"));
        }
    }
}
