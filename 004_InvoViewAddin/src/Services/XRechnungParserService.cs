/*
 * Reads an XRechnung XML file into a ParsedXRechnung. ParseFromFile picks the UBL or the CII
 * reader from the root element's namespaced name and throws InvalidDataException for any other
 * root. Both readers fill the same fields by walking fixed element paths with Find and Text. These
 * turn any missing step into null and then into an empty string, so absent elements give empty
 * strings, zero amounts and null dates instead of exceptions. Dates go through Date, numbers
 * through Amount, line prices through UnitPrice and unit codes through the UnitNames table. All
 * helpers are static, and the only shared state is the read-only namespaces and the unit table.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using InvoViewAddin.Models;

namespace InvoViewAddin.Services
{
    /// <summary>
    /// Liest eine XRechnung in beiden Syntaxen: UBL (Invoice und CreditNote) und UN/CEFACT CII
    /// (CrossIndustryInvoice). Eine Datei, die keine Rechnung ist, löst eine Ausnahme aus.
    /// </summary>
    public class XRechnungParserService
    {
        /// <summary>
        /// Element names are built as namespace plus local name, so an element with the right local
        /// name in another namespace never matches any lookup below.
        /// </summary>
        private static readonly XNamespace Cac = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2";
        private static readonly XNamespace Cbc = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2";
        private static readonly XNamespace UblInvoice = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2";
        private static readonly XNamespace UblCreditNote = "urn:oasis:names:specification:ubl:schema:xsd:CreditNote-2";
        private static readonly XNamespace Rsm = "urn:un:unece:uncefact:data:standard:CrossIndustryInvoice:100";
        private static readonly XNamespace Ram = "urn:un:unece:uncefact:data:standard:ReusableAggregateBusinessInformationEntity:100";
        private static readonly XNamespace Udt = "urn:un:unece:uncefact:data:standard:UnqualifiedDataType:100";

        /// <summary>
        /// UN/ECE-Einheitencodes (Rec. 20/21) und ihre deutsche Bezeichnung; unbekannte Codes
        /// werden unverändert angezeigt.
        /// </summary>
        private static readonly Dictionary<string, string> UnitNames = new Dictionary<string, string>
        {
            ["C62"] = "Stück", ["H87"] = "Stück", ["XPP"] = "Stück", ["LS"] = "pauschal",
            ["HUR"] = "Stunden", ["MIN"] = "Minuten", ["DAY"] = "Tage", ["WEE"] = "Wochen",
            ["MON"] = "Monate", ["ANN"] = "Jahre", ["KGM"] = "Kilogramm", ["GRM"] = "Gramm",
            ["TNE"] = "Tonnen", ["MTR"] = "Meter", ["KMT"] = "Kilometer", ["MTK"] = "Quadratmeter",
            ["MTQ"] = "Kubikmeter", ["LTR"] = "Liter", ["KWH"] = "Kilowattstunden",
            ["SET"] = "Set", ["PR"] = "Paar", ["XPK"] = "Packung", ["P1"] = "Prozent",
        };

        /// <summary>
        /// Loads the whole file first, so a file that is not well-formed XML, or that does not
        /// exist, fails inside XDocument.Load with that method's own exception before the root is
        /// checked.
        /// </summary>
        public ParsedXRechnung ParseFromFile(string path)
        {
            var root = XDocument.Load(path).Root;

            // Invoice and CreditNote both go to ParseUbl, which tells them apart again by the
            // local name.
            if (root.Name == UblInvoice + "Invoice" || root.Name == UblCreditNote + "CreditNote")
                return ParseUbl(root);
            if (root.Name == Rsm + "CrossIndustryInvoice")
                return ParseCii(root);

            // Reached for every other root, for example a UBL Order in the Order-2 namespace; the
            // message carries the root's local name and its namespace.
            throw new InvalidDataException($"Keine XRechnung: unbekanntes Wurzelelement {root.Name.LocalName} ({root.Name.NamespaceName})");
        }

        /// <summary>
        /// Invoice and CreditNote differ here only in the element names of lines and quantities and
        /// in the DetectedFormat and DocumentType strings.
        /// </summary>
        private static ParsedXRechnung ParseUbl(XElement root)
        {
            bool isCreditNote = root.Name.LocalName == "CreditNote";
            // Header fields are direct children of the root, and Element takes only the first
            // match, so cbc:ID is the document number and never a line's ID. A missing or
            // unreadable IssueDate becomes today's date. DueDate falls back from cbc:DueDate to
            // the first PaymentMeans' PaymentDueDate. Notes joins all root cbc:Note texts with
            // newlines and is an empty string when there are none.
            var invoice = new ParsedXRechnung
            {
                DetectedFormat = isCreditNote ? "UBL CreditNote" : "UBL Invoice",
                DocumentType = isCreditNote ? "CreditNote" : "Invoice",
                Profile = Text(root, Cbc + "CustomizationID"),
                InvoiceNumber = Text(root, Cbc + "ID"),
                InvoiceDate = Date(Text(root, Cbc + "IssueDate")) ?? DateTime.Today,
                DueDate = Date(Text(root, Cbc + "DueDate")) ?? Date(Text(root, Cac + "PaymentMeans", Cbc + "PaymentDueDate")),
                DeliveryDate = Date(Text(root, Cac + "Delivery", Cbc + "ActualDeliveryDate")),
                Currency = Text(root, Cbc + "DocumentCurrencyCode"),
                BuyerReference = Text(root, Cbc + "BuyerReference"),
                Notes = string.Join("\n", root.Elements(Cbc + "Note").Select(n => n.Value.Trim())),
                PaymentTerms = Text(root, Cac + "PaymentTerms", Cbc + "Note"),
            };

            // When the party element is missing, seller is null, and Text, PartyName, TaxId and
            // Email then give an empty string for every seller field.
            var seller = Find(root, Cac + "AccountingSupplierParty", Cac + "Party");
            invoice.SellerName = PartyName(seller);
            invoice.SellerStreet = Text(seller, Cac + "PostalAddress", Cbc + "StreetName");
            invoice.SellerPostalCode = Text(seller, Cac + "PostalAddress", Cbc + "PostalZone");
            invoice.SellerCity = Text(seller, Cac + "PostalAddress", Cbc + "CityName");
            invoice.SellerCountry = Text(seller, Cac + "PostalAddress", Cac + "Country", Cbc + "IdentificationCode");
            // vat: true takes the first PartyTaxScheme whose TaxScheme ID is VAT. vat: false takes
            // the first whose ID is anything else, including an empty one.
            invoice.SellerVatId = TaxId(seller, vat: true);
            invoice.SellerTaxNumber = TaxId(seller, vat: false);
            invoice.SellerContactName = Text(seller, Cac + "Contact", Cbc + "Name");
            invoice.SellerPhone = Text(seller, Cac + "Contact", Cbc + "Telephone");
            invoice.SellerEmail = Email(seller);

            // For the buyer, no tax number, contact name or phone is read.
            var buyer = Find(root, Cac + "AccountingCustomerParty", Cac + "Party");
            invoice.BuyerName = PartyName(buyer);
            invoice.BuyerStreet = Text(buyer, Cac + "PostalAddress", Cbc + "StreetName");
            invoice.BuyerPostalCode = Text(buyer, Cac + "PostalAddress", Cbc + "PostalZone");
            invoice.BuyerCity = Text(buyer, Cac + "PostalAddress", Cbc + "CityName");
            invoice.BuyerCountry = Text(buyer, Cac + "PostalAddress", Cac + "Country", Cbc + "IdentificationCode");
            invoice.BuyerVatId = TaxId(buyer, vat: true);
            invoice.BuyerEmail = Email(buyer);

            // Only the first PaymentMeans and its first PayeeFinancialAccount are read; a second
            // means of payment is ignored.
            var account = Find(root, Cac + "PaymentMeans", Cac + "PayeeFinancialAccount");
            invoice.SellerIBAN = Text(account, Cbc + "ID");
            invoice.SellerBIC = Text(account, Cac + "FinancialInstitutionBranch", Cbc + "ID");
            invoice.SellerBankName = Text(account, Cac + "FinancialInstitutionBranch", Cbc + "Name");

            // Totals are taken as written, not recomputed. An absent amount becomes 0, so
            // TotalDiscount is 0 both when the allowance is zero and when AllowanceTotalAmount is
            // missing.
            var totals = Find(root, Cac + "LegalMonetaryTotal");
            invoice.TotalNet = Amount(Text(totals, Cbc + "TaxExclusiveAmount"));
            invoice.TotalGross = Amount(Text(totals, Cbc + "TaxInclusiveAmount"));
            invoice.PayableAmount = Amount(Text(totals, Cbc + "PayableAmount"));
            invoice.TotalDiscount = Amount(Text(totals, Cbc + "AllowanceTotalAmount"));
            // Eine zweite TaxTotal-Angabe steht in der Steuerwährung; gezählt wird die in Rechnungswährung.
            var taxAmounts = root.Elements(Cac + "TaxTotal").Select(t => t.Element(Cbc + "TaxAmount")).Where(t => t != null).ToList();
            // Prefers the TaxAmount whose currencyID equals DocumentCurrencyCode; if none matches,
            // for example because Currency is empty, the first one is used. With no TaxTotal at
            // all, taxAmount is null and Amount(null) makes TotalVat 0.
            var taxAmount = taxAmounts.FirstOrDefault(t => (string)t.Attribute("currencyID") == invoice.Currency) ?? taxAmounts.FirstOrDefault();
            invoice.TotalVat = Amount(taxAmount?.Value);
            // Rates come from every TaxSubtotal of every TaxTotal, in document order, and empty
            // percents are dropped. Distinct compares decimal values, so "19" and "19.00" collapse
            // into one entry, and rates repeated in a second TaxTotal appear once.
            invoice.VatRates = root.Elements(Cac + "TaxTotal").Elements(Cac + "TaxSubtotal")
                .Select(s => Text(s, Cac + "TaxCategory", Cbc + "Percent")).Where(p => p.Length > 0).Select(Amount).Distinct().ToList();

            // The element names depend on the document kind, so an InvoiceLine inside a CreditNote
            // is not read as a line.
            var lineName = isCreditNote ? "CreditNoteLine" : "InvoiceLine";
            var quantityName = isCreditNote ? "CreditedQuantity" : "InvoicedQuantity";
            foreach (var line in root.Elements(Cac + lineName))
            {
                // If the quantity element is missing, Quantity becomes 0 and Unit becomes an empty
                // string, because UnitName returns "" for a null code.
                var quantity = line.Element(Cbc + quantityName);
                // Position is the line's own cbc:ID. UnitPrice divides PriceAmount by
                // BaseQuantity, so 100 for a base quantity of 10 gives 10. LineAmount is read as
                // written, not multiplied out from quantity and price.
                invoice.LineItems.Add(new InvoiceLineItem
                {
                    Position = Text(line, Cbc + "ID"),
                    Description = Text(line, Cac + "Item", Cbc + "Name"),
                    SubDescription = Text(line, Cac + "Item", Cbc + "Description"),
                    Quantity = Amount(quantity?.Value),
                    Unit = UnitName((string)quantity?.Attribute("unitCode")),
                    UnitPrice = UnitPrice(Text(line, Cac + "Price", Cbc + "PriceAmount"), Text(line, Cac + "Price", Cbc + "BaseQuantity")),
                    LineAmount = Amount(Text(line, Cbc + "LineExtensionAmount")),
                });
            }

            return invoice;
        }

        /// <summary>
        /// Only ExchangedDocument and SupplyChainTradeTransaction are required. When the agreement
        /// or settlement block is missing, every field read from it ends up empty, zero or null.
        /// </summary>
        private static ParsedXRechnung ParseCii(XElement root)
        {
            // Looking up agreement and settlement before the check cannot throw, because
            // Find(null, ...) returns null.
            var document = Find(root, Rsm + "ExchangedDocument");
            var transaction = Find(root, Rsm + "SupplyChainTradeTransaction");
            var agreement = Find(transaction, Ram + "ApplicableHeaderTradeAgreement");
            var settlement = Find(transaction, Ram + "ApplicableHeaderTradeSettlement");
            if (document == null || transaction == null)
                throw new InvalidDataException("Keine XRechnung: CrossIndustryInvoice ohne ExchangedDocument oder SupplyChainTradeTransaction");

            // InvoiceDate falls back to today as in UBL, and the udt:DateTimeString values are
            // read by Date as yyyyMMdd. Notes joins the Content of each IncludedNote, so a note
            // without Content adds an empty segment; notes "A" and a content-less note give "A\n".
            var invoice = new ParsedXRechnung
            {
                DetectedFormat = "UN/CEFACT CII",
                // 381 ist die Gutschrift; alle anderen Typcodes sind Rechnungen.
                DocumentType = Text(document, Ram + "TypeCode") == "381" ? "CreditNote" : "Invoice",
                Profile = Text(root, Rsm + "ExchangedDocumentContext", Ram + "GuidelineSpecifiedDocumentContextParameter", Ram + "ID"),
                InvoiceNumber = Text(document, Ram + "ID"),
                InvoiceDate = Date(Text(document, Ram + "IssueDateTime", Udt + "DateTimeString")) ?? DateTime.Today,
                DueDate = Date(Text(settlement, Ram + "SpecifiedTradePaymentTerms", Ram + "DueDateDateTime", Udt + "DateTimeString")),
                DeliveryDate = Date(Text(transaction, Ram + "ApplicableHeaderTradeDelivery", Ram + "ActualDeliverySupplyChainEvent", Ram + "OccurrenceDateTime", Udt + "DateTimeString")),
                Currency = Text(settlement, Ram + "InvoiceCurrencyCode"),
                BuyerReference = Text(agreement, Ram + "BuyerReference"),
                Notes = string.Join("\n", document.Elements(Ram + "IncludedNote").Select(n => Text(n, Ram + "Content"))),
                PaymentTerms = Text(settlement, Ram + "SpecifiedTradePaymentTerms", Ram + "Description"),
            };

            // The street is only LineOne of the address; LineTwo and LineThree are not read.
            var seller = Find(agreement, Ram + "SellerTradeParty");
            invoice.SellerName = Text(seller, Ram + "Name");
            invoice.SellerStreet = Text(seller, Ram + "PostalTradeAddress", Ram + "LineOne");
            invoice.SellerPostalCode = Text(seller, Ram + "PostalTradeAddress", Ram + "PostcodeCode");
            invoice.SellerCity = Text(seller, Ram + "PostalTradeAddress", Ram + "CityName");
            invoice.SellerCountry = Text(seller, Ram + "PostalTradeAddress", Ram + "CountryID");
            // The registrations are picked by their ID's schemeID: "VA" gives the VAT ID and "FC"
            // the tax number. The buyer is asked only for "VA".
            invoice.SellerVatId = CiiTaxId(seller, "VA");
            invoice.SellerTaxNumber = CiiTaxId(seller, "FC");
            invoice.SellerContactName = Text(seller, Ram + "DefinedTradeContact", Ram + "PersonName");
            invoice.SellerPhone = Text(seller, Ram + "DefinedTradeContact", Ram + "TelephoneUniversalCommunication", Ram + "CompleteNumber");
            invoice.SellerEmail = CiiEmail(seller);

            var buyer = Find(agreement, Ram + "BuyerTradeParty");
            invoice.BuyerName = Text(buyer, Ram + "Name");
            invoice.BuyerStreet = Text(buyer, Ram + "PostalTradeAddress", Ram + "LineOne");
            invoice.BuyerPostalCode = Text(buyer, Ram + "PostalTradeAddress", Ram + "PostcodeCode");
            invoice.BuyerCity = Text(buyer, Ram + "PostalTradeAddress", Ram + "CityName");
            invoice.BuyerCountry = Text(buyer, Ram + "PostalTradeAddress", Ram + "CountryID");
            invoice.BuyerVatId = CiiTaxId(buyer, "VA");
            invoice.BuyerEmail = CiiEmail(buyer);

            // Only the first payment means is read, as in UBL. IBAN and BIC sit in two sibling
            // elements here instead of one account element.
            var means = Find(settlement, Ram + "SpecifiedTradeSettlementPaymentMeans");
            invoice.SellerIBAN = Text(means, Ram + "PayeePartyCreditorFinancialAccount", Ram + "IBANID");
            invoice.SellerBIC = Text(means, Ram + "PayeeSpecifiedCreditorFinancialInstitution", Ram + "BICID");
            invoice.SellerBankName = Text(means, Ram + "PayeeSpecifiedCreditorFinancialInstitution", Ram + "Name");

            var totals = Find(settlement, Ram + "SpecifiedTradeSettlementHeaderMonetarySummation");
            invoice.TotalNet = Amount(Text(totals, Ram + "TaxBasisTotalAmount"));
            invoice.TotalGross = Amount(Text(totals, Ram + "GrandTotalAmount"));
            invoice.PayableAmount = Amount(Text(totals, Ram + "DuePayableAmount"));
            invoice.TotalDiscount = Amount(Text(totals, Ram + "AllowanceTotalAmount"));
            // Without a summation block, totals is null, the list is empty and TotalVat becomes 0.
            // Otherwise the same currency preference as in UBL picks among the TaxTotalAmount
            // elements.
            var taxAmounts = totals?.Elements(Ram + "TaxTotalAmount").ToList() ?? new List<XElement>();
            var taxAmount = taxAmounts.FirstOrDefault(t => (string)t.Attribute("currencyID") == invoice.Currency) ?? taxAmounts.FirstOrDefault();
            invoice.TotalVat = Amount(taxAmount?.Value);
            // Rates are the distinct RateApplicablePercent values of the header ApplicableTradeTax
            // entries only; line-level tax entries are not consulted.
            invoice.VatRates = transaction.Elements(Ram + "ApplicableHeaderTradeSettlement").Elements(Ram + "ApplicableTradeTax")
                .Select(t => Text(t, Ram + "RateApplicablePercent")).Where(p => p.Length > 0).Select(Amount).Distinct().ToList();

            // Each line reads its quantity from the delivery block and its price from the net
            // price element. ChargeAmount is divided by BasisQuantity, so 45.00 for a basis of 10
            // gives a UnitPrice of 4.50.
            foreach (var line in transaction.Elements(Ram + "IncludedSupplyChainTradeLineItem"))
            {
                var quantity = Find(line, Ram + "SpecifiedLineTradeDelivery", Ram + "BilledQuantity");
                var price = Find(line, Ram + "SpecifiedLineTradeAgreement", Ram + "NetPriceProductTradePrice");
                invoice.LineItems.Add(new InvoiceLineItem
                {
                    Position = Text(line, Ram + "AssociatedDocumentLineDocument", Ram + "LineID"),
                    Description = Text(line, Ram + "SpecifiedTradeProduct", Ram + "Name"),
                    SubDescription = Text(line, Ram + "SpecifiedTradeProduct", Ram + "Description"),
                    Quantity = Amount(quantity?.Value),
                    Unit = UnitName((string)quantity?.Attribute("unitCode")),
                    UnitPrice = UnitPrice(Text(price, Ram + "ChargeAmount"), Text(price, Ram + "BasisQuantity")),
                    LineAmount = Amount(Text(line, Ram + "SpecifiedLineTradeSettlement", Ram + "SpecifiedTradeSettlementLineMonetarySummation", Ram + "LineTotalAmount")),
                });
            }

            return invoice;
        }

        /// <summary>
        /// Folgt dem Pfad über die jeweils erste passende Kindebene; null, sobald eine fehlt.
        /// </summary>
        private static XElement Find(XElement element, params XName[] path)
        {
            // An empty path returns the element itself. A null element stays null through every
            // step, so callers may pass the result of an earlier Find without checking it.
            foreach (var name in path)
                element = element?.Element(name);
            return element;
        }

        /// <summary>
        /// Missing elements give "" instead of null, so callers can test Length and hand the result
        /// straight to Date or Amount. Value includes the text of all descendants, and surrounding
        /// whitespace is trimmed.
        /// </summary>
        private static string Text(XElement element, params XName[] path) => Find(element, path)?.Value.Trim() ?? "";

        /// <summary>
        /// UBL: der eingetragene Name (RegistrationName), sonst der Handelsname.
        /// </summary>
        private static string PartyName(XElement party)
        {
            // An empty or whitespace-only RegistrationName counts as missing and falls through to
            // PartyName/Name.
            var name = Text(party, Cac + "PartyLegalEntity", Cbc + "RegistrationName");
            return name.Length > 0 ? name : Text(party, Cac + "PartyName", Cbc + "Name");
        }

        /// <summary>
        /// UBL: die USt-IdNr. steht im Steuerschema "VAT", die Steuernummer in einem anderen (meist "FC").
        /// </summary>
        private static string TaxId(XElement party, bool vat)
        {
            // With schemes VAT and FC, vat: true gives the VAT entry's CompanyID and vat: false
            // the FC one. With only a VAT scheme, vat: false finds nothing and returns "".
            var scheme = party?.Elements(Cac + "PartyTaxScheme")
                .FirstOrDefault(s => (Text(s, Cac + "TaxScheme", Cbc + "ID") == "VAT") == vat);
            return Text(scheme, Cbc + "CompanyID");
        }

        /// <summary>
        /// Die E-Mail des Kontakts, sonst die elektronische Adresse, wenn sie eine E-Mail ist (Schema "EM").
        /// </summary>
        private static string Email(XElement party)
        {
            var email = Text(party, Cac + "Contact", Cbc + "ElectronicMail");
            var endpoint = party?.Element(Cbc + "EndpointID");
            // A non-empty contact mail, or an endpoint whose schemeID is not EM, returns email. So
            // endpoint.Value is read only when the endpoint exists with schemeID EM, and a missing
            // endpoint, whose schemeID is null, yields the empty contact mail.
            return email.Length > 0 || (string)endpoint?.Attribute("schemeID") != "EM" ? email : endpoint.Value.Trim();
        }

        private static string CiiTaxId(XElement party, string scheme)
        {
            // A registration without an ID element gives null here, which the id?. guard passes
            // over; the first ID with the matching schemeID wins.
            var registration = party?.Elements(Ram + "SpecifiedTaxRegistration")
                .Select(r => r.Element(Ram + "ID"))
                .FirstOrDefault(id => (string)id?.Attribute("schemeID") == scheme);
            return registration?.Value.Trim() ?? "";
        }

        private static string CiiEmail(XElement party)
        {
            // Makes the same choice as Email: the contact's mail first, and otherwise the party's
            // URIID when its schemeID is EM.
            var email = Text(party, Ram + "DefinedTradeContact", Ram + "EmailURIUniversalCommunication", Ram + "URIID");
            var endpoint = Find(party, Ram + "URIUniversalCommunication", Ram + "URIID");
            return email.Length > 0 || (string)endpoint?.Attribute("schemeID") != "EM" ? email : endpoint.Value.Trim();
        }

        /// <summary>
        /// UBL schreibt Daten als yyyy-MM-dd, CII (Format 102) als yyyyMMdd.
        /// </summary>
        private static DateTime? Date(string value)
        {
            // Only these two exact forms are accepted. A value with a time or zone, such as
            // "2024-03-15+01:00", gives null, and so does an empty string. InvariantCulture keeps
            // the result independent of the user's locale.
            return DateTime.TryParseExact(value, new[] { "yyyy-MM-dd", "yyyyMMdd" }, CultureInfo.InvariantCulture, DateTimeStyles.None, out var date)
                ? date
                : (DateTime?)null;
        }

        private static decimal Amount(string value)
        {
            // NumberStyles.Number with the invariant culture accepts a sign, surrounding
            // whitespace, '.' as the decimal point and ',' as a group separator. Null, empty or
            // other text gives 0, so a missing amount cannot be told apart from a written 0.
            return decimal.TryParse(value, NumberStyles.Number, CultureInfo.InvariantCulture, out var amount) ? amount : 0m;
        }

        /// <summary>
        /// Der Preis gilt für die Basismenge; der Einzelpreis ist der Preis je Einheit.
        /// </summary>
        private static decimal UnitPrice(string price, string baseQuantity)
        {
            // A BaseQuantity that is missing, 0 or negative leaves the price unchanged; otherwise
            // 12.00 for a base of 3 gives 4.
            var basis = Amount(baseQuantity);
            return basis > 0 ? Amount(price) / basis : Amount(price);
        }

        private static string UnitName(string code)
        {
            // Null or empty gives "", and the lookup is case-sensitive: "c62" is not found and is
            // shown as "c62".
            if (string.IsNullOrEmpty(code)) return "";
            return UnitNames.TryGetValue(code, out var name) ? name : code;
        }
    }
}
