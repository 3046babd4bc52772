/*
 * Holds the fields read from one electronic invoice (header data, seller and buyer parties with
 * contact and bank details, line items, totals and VAT rates) and derives display strings from
 * them. Most strings start empty and the lists start empty, so a reader needs no null checks
 * unless a caller assigns null. Only the due and delivery dates are nullable.
 */
using System;
using System.Collections.Generic;
using System.Linq;
namespace InvoViewAddin.Models
{
    public class ParsedXRechnung
    {
        public string InvoiceNumber { get; set; } = "";
        /// <summary>
        /// Defaults to the current local date, so an unset invoice date shows today rather than
        /// DateTime.MinValue.
        /// </summary>
        public DateTime InvoiceDate { get; set; } = DateTime.Today;
        public DateTime? DueDate { get; set; }
        public DateTime? DeliveryDate { get; set; }
        /// <summary>
        /// Appended after every formatted amount below, so changing it relabels all of them.
        /// </summary>
        public string Currency { get; set; } = "EUR";
        public string DocumentType { get; set; } = "Invoice";
        public string BuyerReference { get; set; } = "";
        public string SellerName { get; set; } = "";
        public string SellerStreet { get; set; } = "";
        public string SellerPostalCode { get; set; } = "";
        public string SellerCity { get; set; } = "";
        public string SellerCountry { get; set; } = "";
        public string SellerVatId { get; set; } = "";
        public string SellerTaxNumber { get; set; } = "";
        public string SellerEmail { get; set; } = "";
        public string SellerPhone { get; set; } = "";
        public string SellerContactName { get; set; } = "";
        public string SellerIBAN { get; set; } = "";
        public string SellerBIC { get; set; } = "";
        public string SellerBankName { get; set; } = "";
        public string BuyerName { get; set; } = "";
        public string BuyerStreet { get; set; } = "";
        public string BuyerPostalCode { get; set; } = "";
        public string BuyerCity { get; set; } = "";
        public string BuyerCountry { get; set; } = "";
        public string BuyerVatId { get; set; } = "";
        public string BuyerEmail { get; set; } = "";
        public List<InvoiceLineItem> LineItems { get; set; } = new List<InvoiceLineItem>();
        public decimal TotalNet { get; set; }
        public decimal TotalVat { get; set; }
        public decimal TotalGross { get; set; }
        /// <summary>
        /// Kept apart from TotalGross; nothing here derives either one from the other or from
        /// LineItems.
        /// </summary>
        public decimal PayableAmount { get; set; }
        public decimal TotalDiscount { get; set; }
        /// <summary>
        /// The VAT rates of the invoice's tax breakdown, each once, in document order.
        /// </summary>
        public List<decimal> VatRates { get; set; } = new List<decimal>();
        public string PaymentTerms { get; set; } = "";
        public string Notes { get; set; } = "";
        public string DetectedFormat { get; set; } = "";
        public string Profile { get; set; } = "";
        /// <summary>
        /// Trim removes only outer whitespace. With no street, postal code 10115 and city Berlin
        /// the result is "10115 Berlin", and with all three empty it is an empty string. An empty
        /// postal code alone still leaves a space before the city on the second line.
        /// </summary>
        public string SellerFullAddress => (SellerStreet + "\n" + SellerPostalCode + " " + SellerCity).Trim();
        public string BuyerFullAddress => (BuyerStreet + "\n" + BuyerPostalCode + " " + BuyerCity).Trim();
        /// <summary>
        /// N2 follows the current culture, so 1234.5 gives "1,234.50 EUR" under en-US and "1.234,50
        /// EUR" under de-DE.
        /// </summary>
        public string FormattedTotalNet => $"{TotalNet:N2} {Currency}";
        public string FormattedTotalVat => $"{TotalVat:N2} {Currency}";
        public string FormattedTotalGross => $"{TotalGross:N2} {Currency}";
        public string FormattedPayableAmount => $"{PayableAmount:N2} {Currency}";
        /// <summary>
        /// The label of the tax line, e.g. "plus 7% Umsatzsteuer:"; several rates are joined with " / ".
        /// </summary>
        public string VatLabel => VatRates.Count == 0 ? "plus Umsatzsteuer:" : $"plus {string.Join(" / ", VatRates.Select(r => $"{r:0.##}%"))} Umsatzsteuer:";
    }
}
