/*
 * Checks XRechnungParserService against sample files in the data folder (UBL invoice, CII invoice,
 * UBL credit note) and against two small files written to the temp folder: one with two tax rates
 * and one whose root is not an invoice. Related fields are compared as tuples, so a failure shows
 * all of them together.
 */
using System;
using System.IO;
using System.Linq;
using InvoViewAddin.Services;
using Xunit;

namespace InvoViewAddin.Tests
{
    public class XRechnungParserTests
    {
        /// <summary>
        /// The parser keeps no state between files, so one instance serves every test.
        /// </summary>
        private static readonly XRechnungParserService Parser = new XRechnungParserService();

        [Fact]
        public void UblInvoiceFillsTheModel()
        {
            var invoice = Parser.ParseFromFile(Path.Combine("data", "ubl-invoice.xml"));

            Assert.Equal("UBL Invoice", invoice.DetectedFormat);
            Assert.Equal("Invoice", invoice.DocumentType);
            // Only the end of the CustomizationID is checked, so the prefix of the profile may
            // vary.
            Assert.EndsWith("xrechnung_3.0", invoice.Profile);
            Assert.Equal("RE-2024-017", invoice.InvoiceNumber);
            Assert.Equal(new DateTime(2024, 3, 15), invoice.InvoiceDate);
            Assert.Equal(new DateTime(2024, 4, 14), invoice.DueDate);
            Assert.Equal(new DateTime(2024, 3, 11), invoice.DeliveryDate);
            Assert.Equal("EUR", invoice.Currency);
            Assert.Equal("04011000-12345-67", invoice.BuyerReference);
            Assert.Equal(("Holzwerk Kassel GmbH", "Sägeweg 4", "34117", "Kassel", "DE"),
                (invoice.SellerName, invoice.SellerStreet, invoice.SellerPostalCode, invoice.SellerCity, invoice.SellerCountry));
            Assert.Equal(("DE123456789", "026/123/45678", "Jana Beispiel", "jana@holzwerk-test.de", "0561 123456"),
                (invoice.SellerVatId, invoice.SellerTaxNumber, invoice.SellerContactName, invoice.SellerEmail, invoice.SellerPhone));
            Assert.Equal(("Stadtverwaltung Fulda", "Rathausplatz 1", "36037", "Fulda", "DE", "DE987654321", "einkauf@stadt-test.de"),
                (invoice.BuyerName, invoice.BuyerStreet, invoice.BuyerPostalCode, invoice.BuyerCity, invoice.BuyerCountry, invoice.BuyerVatId, invoice.BuyerEmail));
            Assert.Equal(("DE02120300000000202051", "BYLADEM1001", "Testbank Kassel", "Zahlbar innerhalb von 30 Tagen ohne Abzug."),
                (invoice.SellerIBAN, invoice.SellerBIC, invoice.SellerBankName, invoice.PaymentTerms));
            // Totals are taken as written, not recomputed: 480.00 net plus 91.20 VAT is the 571.20
            // gross, while the payable 500.00 differs from it and must still be reported as such.
            Assert.Equal((480.00m, 91.20m, 571.20m, 500.00m, 20.00m),
                (invoice.TotalNet, invoice.TotalVat, invoice.TotalGross, invoice.PayableAmount, invoice.TotalDiscount));
            Assert.Equal("Vielen Dank für Ihren Auftrag.", invoice.Notes);

            Assert.Equal(3, invoice.LineItems.Count);
            var hours = invoice.LineItems[0];
            // 4 hours at 75.00 give the stated 300.00, and the hour code maps to "Stunden".
            Assert.Equal(("1", "Regal aufbauen", "Montage vor Ort", 4m, "Stunden", 75.00m, 300.00m),
                (hours.Position, hours.Description, hours.SubDescription, hours.Quantity, hours.Unit, hours.UnitPrice, hours.LineAmount));
            // Code LS maps to "pauschal" through the unit table.
            Assert.Equal("pauschal", invoice.LineItems[1].Unit);
            // An unknown unit code stays as it is; the price of 100 is for a base quantity of 10.
            Assert.Equal(("XBX", 10.00m), (invoice.LineItems[2].Unit, invoice.LineItems[2].UnitPrice));
        }

        [Fact]
        public void CiiInvoiceFillsTheModel()
        {
            var invoice = Parser.ParseFromFile(Path.Combine("data", "cii-invoice.xml"));

            Assert.Equal("UN/CEFACT CII", invoice.DetectedFormat);
            Assert.Equal("Invoice", invoice.DocumentType);
            Assert.EndsWith("xrechnung_3.0", invoice.Profile);
            Assert.Equal("2024-0815", invoice.InvoiceNumber);
            // CII dates are eight-digit yyyyMMdd strings. DueDate and DeliveryDate are nullable,
            // so .Value throws and fails the test if either is missing.
            Assert.Equal((new DateTime(2024, 5, 2), new DateTime(2024, 5, 16), new DateTime(2024, 4, 29)),
                (invoice.InvoiceDate, invoice.DueDate.Value, invoice.DeliveryDate.Value));
            Assert.Equal(("EUR", "991-01234-56"), (invoice.Currency, invoice.BuyerReference));
            Assert.Equal(("Bürobedarf Lange KG", "Marienstraße 9", "80331", "München", "DE"),
                (invoice.SellerName, invoice.SellerStreet, invoice.SellerPostalCode, invoice.SellerCity, invoice.SellerCountry));
            Assert.Equal(("DE111222333", "143/555/01234", "Max Lange", "max@lange-test.de", "089 555010"),
                (invoice.SellerVatId, invoice.SellerTaxNumber, invoice.SellerContactName, invoice.SellerEmail, invoice.SellerPhone));
            // With no VA registration, the buyer's VAT ID is an empty string, not null.
            Assert.Equal(("Schule am Park", "Parkallee 2", "85049", "Ingolstadt", "DE", "", "sekretariat@schule-test.de"),
                (invoice.BuyerName, invoice.BuyerStreet, invoice.BuyerPostalCode, invoice.BuyerCity, invoice.BuyerCountry, invoice.BuyerVatId, invoice.BuyerEmail));
            Assert.Equal(("DE89370400440532013000", "COBADEFFXXX", "Testbank München", "14 Tage netto"),
                (invoice.SellerIBAN, invoice.SellerBIC, invoice.SellerBankName, invoice.PaymentTerms));
            // 90.00 net plus 17.10 VAT (19 %) makes 107.10, both gross and payable. A discount of
            // 0 results from a zero or an absent AllowanceTotalAmount alike.
            Assert.Equal((90.00m, 17.10m, 107.10m, 107.10m, 0m),
                (invoice.TotalNet, invoice.TotalVat, invoice.TotalGross, invoice.PayableAmount, invoice.TotalDiscount));
            // Two IncludedNote contents, joined by a newline in document order.
            Assert.Equal("Lieferung frei Haus.\nBitte Rechnungsnummer angeben.", invoice.Notes);
            Assert.Equal("plus 19% Umsatzsteuer:", invoice.VatLabel);

            var paper = Assert.Single(invoice.LineItems);
            // 20 units at 4.50 give the line total of 90.00.
            Assert.Equal(("10", "Druckerpapier A4", "80 g/m², weiß", 20m, "Stück", 4.50m, 90.00m),
                (paper.Position, paper.Description, paper.SubDescription, paper.Quantity, paper.Unit, paper.UnitPrice, paper.LineAmount));
        }

        [Fact]
        public void UblCreditNoteReadsItsLinesAndDueDate()
        {
            var credit = Parser.ParseFromFile(Path.Combine("data", "ubl-creditnote.xml"));

            Assert.Equal(("UBL CreditNote", "CreditNote", "GS-2024-003"), (credit.DetectedFormat, credit.DocumentType, credit.InvoiceNumber));
            Assert.Equal(new DateTime(2024, 6, 17), credit.DueDate);
            // A missing delivery date stays null, unlike InvoiceDate, which falls back to today.
            Assert.Null(credit.DeliveryDate);
            Assert.Equal(("Holzwerk Kassel GmbH", "Stadtverwaltung Fulda"), (credit.SellerName, credit.BuyerName));
            // 50.00 net plus 9.50 VAT gives 59.50 payable.
            Assert.Equal((50.00m, 9.50m, 59.50m), (credit.TotalNet, credit.TotalVat, credit.PayableAmount));
            var line = Assert.Single(credit.LineItems);
            // 2 × 25.00 = 50.00; this line is only found because the parser switches to
            // CreditNoteLine and CreditedQuantity.
            Assert.Equal(("Regalboden, beschädigt", 2m, "Stück", 25.00m, 50.00m),
                (line.Description, line.Quantity, line.Unit, line.UnitPrice, line.LineAmount));
        }

        [Fact]
        public void TheTaxLineShowsTheInvoicesRates()
        {
            // A unique name keeps repeated or parallel runs apart, and the finally block deletes
            // the file even when the assertion fails.
            var path = Path.Combine(Path.GetTempPath(), $"invoice_{Guid.NewGuid():N}.xml");
            // A minimal UBL invoice with no IssueDate, parties or lines, and one TaxTotal of 26.00
            // whose subtotals at 7 % and 19 % each apply to 100.00.
            File.WriteAllText(path, "<?xml version=\"1.0\"?><Invoice xmlns=\"urn:oasis:names:specification:ubl:schema:xsd:Invoice-2\" " +
                "xmlns:cac=\"urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2\" xmlns:cbc=\"urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2\">" +
                "<cbc:ID>RE-7</cbc:ID><cbc:DocumentCurrencyCode>EUR</cbc:DocumentCurrencyCode><cac:TaxTotal><cbc:TaxAmount currencyID=\"EUR\">26.00</cbc:TaxAmount>" +
                "<cac:TaxSubtotal><cbc:TaxableAmount currencyID=\"EUR\">100.00</cbc:TaxableAmount><cbc:TaxAmount currencyID=\"EUR\">7.00</cbc:TaxAmount><cac:TaxCategory><cbc:ID>AA</cbc:ID><cbc:Percent>7</cbc:Percent></cac:TaxCategory></cac:TaxSubtotal>" +
                "<cac:TaxSubtotal><cbc:TaxableAmount currencyID=\"EUR\">100.00</cbc:TaxableAmount><cbc:TaxAmount currencyID=\"EUR\">19.00</cbc:TaxAmount><cac:TaxCategory><cbc:ID>S</cbc:ID><cbc:Percent>19</cbc:Percent></cac:TaxCategory></cac:TaxSubtotal>" +
                "</cac:TaxTotal></Invoice>");
            try
            {
                // Both distinct rates appear in the label, in subtotal order.
                Assert.Equal("plus 7% / 19% Umsatzsteuer:", Parser.ParseFromFile(path).VatLabel);
            }
            finally
            {
                File.Delete(path);
            }
        }

        [Fact]
        public void XmlThatIsNoInvoiceThrows()
        {
            var path = Path.Combine(Path.GetTempPath(), $"order_{Guid.NewGuid():N}.xml");
            // A well-formed UBL Order: it loads as XML, but its root is neither Invoice,
            // CreditNote nor CrossIndustryInvoice.
            File.WriteAllText(path, "<?xml version=\"1.0\"?><Order xmlns=\"urn:oasis:names:specification:ubl:schema:xsd:Order-2\"><ID>1</ID></Order>");
            try
            {
                // The exception comes from the root check, after loading has succeeded.
                Assert.Throws<InvalidDataException>(() => Parser.ParseFromFile(path));
            }
            finally
            {
                File.Delete(path);
            }
        }
    }
}
