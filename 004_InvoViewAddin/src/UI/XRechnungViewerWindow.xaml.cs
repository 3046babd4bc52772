/*
 * Shows a parsed XRechnung invoice as a WPF page that looks like a printed invoice, or only its
 * raw XML when no parsed invoice is given, and rebuilds the same layout with PDFsharp for saving
 * and printing. The constructor chooses the mode, LoadInvoice fills the named XAML elements and
 * calls the table, totals and footer builders in page order, and CreatePdf draws the whole page
 * again in points. The colWidths array is the shared state that keeps the on-screen totals and the
 * PDF table the same width. The XML file path is kept so the raw text can be shown later, and
 * Window_Closed removes that file when the window closes.
 */
using Microsoft.Win32;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using InvoViewAddin.Models;
using InvoViewAddin.Services;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace InvoViewAddin.UI
{
    public partial class XRechnungViewerWindow : Window
    {
        // Spaltenbreiten in Points (Punkte) für PDF
        // Exakte Werte: 227 + 99 + 99 + 86 = 511 Punkte (wie PDF)
        private readonly double[] colWidths = new double[] { 227, 99, 99, 86 };
        
        // DPI-Awareness wird einmalig pro Prozess gesetzt
        private static bool _dpiAwarenessSet = false;
        
        /// <summary>
        /// Win32 call that marks the whole process as DPI aware, not just this window, so every
        /// later window in the process uses real device pixels.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll")]
        private static extern bool SetProcessDPIAware();

        /// <summary>
        /// A static constructor runs at most once per AppDomain, before the first window is built.
        /// Any exception from the native call is swallowed, which leaves the flag false and the
        /// window still opens.
        /// </summary>
        static XRechnungViewerWindow()
        {
            // Setze DPI-Awareness einmalig für die gesamte Anwendung
            // Dies stellt sicher, dass die Fenster-Koordinaten mit echtem DPI übereinstimmen
            if (!_dpiAwarenessSet)
            {
                try
                {
                    SetProcessDPIAware();
                    _dpiAwarenessSet = true;
                }
                catch { }
            }
        }

        /// <summary>
        /// Stays null in raw-XML mode, and the PDF and print handlers return early on null.
        /// </summary>
        private ParsedXRechnung _invoice;
        private string _fileName;
        /// <summary>
        /// Used twice: read when the XML is shown, and passed to TempFileManager when the window
        /// closes, so it must point at the file this window owns.
        /// </summary>
        private string _xmlFilePath;
        private string _emailSubject;
        private readonly LogService _logger = new LogService();

        /// <summary>
        /// The two modes are exclusive: either the invoice layout is filled in or the raw-XML
        /// window is opened and this one closes. A null invoice forces raw mode even when
        /// showRawXml is false, so LoadInvoice never sees null.
        /// </summary>
        public XRechnungViewerWindow(ParsedXRechnung invoice, string fileName, string emailSubject, string xmlFilePath, bool showRawXml = false)
        {
            InitializeComponent();
            _invoice = invoice;
            _fileName = fileName;
            _xmlFilePath = xmlFilePath;
            _emailSubject = emailSubject;

            if (showRawXml || invoice == null)
            {
                // Nur Rohdaten-XML anzeigen
                ShowRawXmlWindow();
            }
            else
            {
                LoadInvoice(invoice, fileName);
            }
            // Logged in both modes, including after ShowRawXmlWindow has already called Close.
            _logger.Log($"Viewer geöffnet für: {fileName}");
        }

        /// <summary>
        /// Opens a separate 800 by 600 read-only dark text window holding the XML and then closes
        /// this viewer, so in raw mode only the new window stays visible. The header and title are
        /// set first even though this window closes right away.
        /// </summary>
        private void ShowRawXmlWindow()
        {
            HeaderText.Text = $"XML - {_fileName}";
            this.Title = $"XML - {_fileName}";
            
            // XML direkt in einem eigenen Fenster anzeigen
            var xmlWindow = new Window
            {
                Title = $"XML - {_fileName}",
                Width = 800,
                Height = 600,
                WindowStartupLocation = WindowStartupLocation.CenterScreen
            };

            // The file text is copied into the TextBox before this window closes, so the new
            // window no longer needs the file once it is open. A missing file shows a placeholder
            // text instead of throwing.
            var xmlContent = System.IO.File.Exists(_xmlFilePath) ? System.IO.File.ReadAllText(_xmlFilePath) : "XML nicht gefunden";
            var xmlTextBox = new System.Windows.Controls.TextBox
            {
                Text = xmlContent,
                IsReadOnly = true,
                VerticalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Auto,
                HorizontalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Auto,
                FontFamily = new System.Windows.Media.FontFamily("Consolas"),
                FontSize = 12,
                Background = new System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(0x1E, 0x1E, 0x1E)),
                Foreground = new System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(0xD4, 0xD4, 0xD4)),
                Padding = new Thickness(16),
                TextWrapping = System.Windows.TextWrapping.NoWrap,
                AcceptsReturn = true
            };

            xmlWindow.Content = xmlTextBox;
            xmlWindow.Show();
            
            // Dieses Fenster schließen
            this.Close();
        }

        /// <summary>
        /// Fills the XAML elements in the same top-to-bottom order as CreatePdf: seller line, buyer
        /// block, document data, items, totals, notes, footer. Each builder only appends children,
        /// so calling this twice on one window would duplicate rows.
        /// </summary>
        private void LoadInvoice(ParsedXRechnung invoice, string fileName)
        {
            // Header
            HeaderText.Text = $"XRechnung - {invoice.InvoiceNumber}";
            this.Title = $"XRechnung - {invoice.InvoiceNumber}";

            // Firmeninformation (Absender oben links)
            string sellerInfo = $"{invoice.SellerName} · {invoice.SellerStreet} · {invoice.SellerPostalCode} {invoice.SellerCity}";
            // The seller line is the same four fields joined by middle dots in both the viewer and
            // the PDF.
            CompanyLineText.Text = sellerInfo;
            
            // Unterstrich unter Absenderangabe - Breite dynamisch basierend auf Text
            CompanyLineUnderline.Width = MeasureTextWidth(sellerInfo, 9);

            // Empfanger
            CustomerNameText.Text = invoice.BuyerName;
            CustomerAddressText.Text = invoice.BuyerFullAddress;
            CustomerEmailText.Text = invoice.BuyerEmail;

            // Dokumentenangaben
            InvoiceNumberLine.Text = $"Rechnungsnr.: {invoice.InvoiceNumber}";
            // A missing delivery date falls back to the invoice date, the same rule CreatePdf
            // uses.
            ServiceDateLine.Text = $"Leistungsdatum: {(invoice.DeliveryDate ?? invoice.InvoiceDate):dd.MM.yyyy}";
            DueDateLine.Text = $"Zahlungsziel: {invoice.DueDate:dd.MM.yyyy}";
            InvoiceTitleText.Text = $"Rechnung Nr. {invoice.InvoiceNumber}";
            InvoiceDateText.Text = $"Datum: {invoice.InvoiceDate:dd.MM.yyyy}";

            // Positionen-Tabelle
            BuildItemsTable(invoice);

            // Summen
            BuildTotals(invoice);

            // Bemerkungen
            if (!string.IsNullOrWhiteSpace(invoice.Notes))
            {
                NotesPanel.Visibility = System.Windows.Visibility.Visible;
                NotesText.Text = invoice.Notes;
            }

            // Fußzeile
            BuildFooter(invoice);
        }

        /// <summary>
        /// Adds one auto-height grid row per line item with four cells: description, quantity, unit
        /// price and amount. Odd-indexed items get a grey background, so items 0, 2, 4 are white
        /// and 1, 3 are grey, matching the PDF striping.
        /// </summary>
        private void BuildItemsTable(ParsedXRechnung invoice)
        {
            // Item rows are placed from grid row 1 upward, leaving row 0 of ItemsTable alone.
            // Since one RowDefinition is appended per item, item i lands in row i + 1 only if
            // ItemsTable starts with exactly one row definition.
            int row = 1;
            for (int i = 0; i < invoice.LineItems.Count; i++)
            {
                var item = invoice.LineItems[i];

                // Neue Zeile hinzufügen
                ItemsTable.RowDefinitions.Add(new System.Windows.Controls.RowDefinition { Height = GridLength.Auto });

                // Hintergrundfarbe (jede zweite Zeile grau)
                var bgColor = i % 2 == 1 ? new SolidColorBrush(Color.FromRgb(0xED, 0xED, 0xED)) : Brushes.White;

                // Beschreibung
                var descPanel = new System.Windows.Controls.StackPanel { Margin = new Thickness(5, 6, 5, 6) };
                descPanel.Children.Add(new System.Windows.Controls.TextBlock
                {
                    Text = $"{item.Position}. {item.Description}",
                    FontSize = 10,
                    TextWrapping = System.Windows.TextWrapping.Wrap
                });

                // The second, smaller grey line appears only when a sub-description exists, which
                // makes that row taller through the auto height.
                if (!string.IsNullOrEmpty(item.SubDescription))
                {
                    descPanel.Children.Add(new System.Windows.Controls.TextBlock
                    {
                        Text = item.SubDescription,
                        FontSize = 9,
                        Foreground = Brushes.Gray,
                        TextWrapping = System.Windows.TextWrapping.Wrap,
                        Margin = new Thickness(0, 2, 0, 0)
                    });
                }

                var descBorder = new System.Windows.Controls.Border { Background = bgColor, Child = descPanel };
                System.Windows.Controls.Grid.SetRow(descBorder, row);
                System.Windows.Controls.Grid.SetColumn(descBorder, 0);
                ItemsTable.Children.Add(descBorder);

                // Menge
                string qtyText = item.Unit == "pauschal" || string.IsNullOrEmpty(item.Unit)
                    ? $"{item.Quantity:N2}"
                    : $"{item.Quantity:N2} {item.Unit}";

                // qtyText hides the unit when it is "pauschal" or empty. Otherwise the unit
                // follows the N2 number, so 2.5 with unit "h" becomes "2,50 h" under a German
                // culture, because N2 formats with the current culture.
                var qtyBorder = CreateTableCell(qtyText, bgColor, HorizontalAlignment.Left);
                System.Windows.Controls.Grid.SetRow(qtyBorder, row);
                System.Windows.Controls.Grid.SetColumn(qtyBorder, 1);
                ItemsTable.Children.Add(qtyBorder);

                // Einzelpreis
                var priceBorder = CreateTableCell($"{item.UnitPrice:N2} EUR", bgColor, HorizontalAlignment.Center);
                System.Windows.Controls.Grid.SetRow(priceBorder, row);
                System.Windows.Controls.Grid.SetColumn(priceBorder, 2);
                ItemsTable.Children.Add(priceBorder);

                // Betrag
                var amountBorder = CreateTableCell($"{item.LineAmount:N2} EUR", bgColor, HorizontalAlignment.Center);
                System.Windows.Controls.Grid.SetRow(amountBorder, row);
                System.Windows.Controls.Grid.SetColumn(amountBorder, 3);
                ItemsTable.Children.Add(amountBorder);

                row++;
            }
        }

        /// <summary>
        /// Shared cell factory for the three numeric columns. The 5/6 margin matches the
        /// description panel, so all four cells of a row have the same padding.
        /// </summary>
        private System.Windows.Controls.Border CreateTableCell(string text, System.Windows.Media.Brush background, System.Windows.HorizontalAlignment alignment)
        {
            return new System.Windows.Controls.Border
            {
                Background = background,
                Child = new System.Windows.Controls.TextBlock
                {
                    Text = text,
                    FontSize = 10,
                    HorizontalAlignment = alignment,
                    VerticalAlignment = System.Windows.VerticalAlignment.Center,
                    Margin = new Thickness(5, 6, 5, 6)
                }
            };
        }

        /// <summary>
        /// Adds the total rows to TotalsPanel, using the summed column widths so the block is
        /// exactly as wide as the item table. Example: 227 + 99 + 99 + 86 = 511.
        /// </summary>
        private void BuildTotals(ParsedXRechnung invoice)
        {
            double tableWidth = colWidths[0] + colWidths[1] + colWidths[2] + colWidths[3];
            var shadedBackground = new System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(0xE6, 0xE6, 0xE6));

            // A positive VAT amount produces three rows: net, VAT with the invoice's own label,
            // and bold gross. Zero or negative VAT produces a single bold row showing TotalNet.
            if (invoice.TotalVat > 0)
            {
                // Gesamtbetrag Netto
                TotalsPanel.Children.Add(CreateTotalRow("Gesamtbetrag Netto:", $"{invoice.TotalNet:N2} EUR", shadedBackground, false, tableWidth));

                // plus Umsatzsteuer mit dem Steuersatz der Rechnung
                TotalsPanel.Children.Add(CreateTotalRow(invoice.VatLabel, $"{invoice.TotalVat:N2} EUR", Brushes.White, false, tableWidth));

                // Gesamtbetrag Brutto
                TotalsPanel.Children.Add(CreateTotalRow("Gesamtbetrag Brutto:", $"{invoice.TotalGross:N2} EUR", shadedBackground, true, tableWidth));
            }
            else
            {
                // Nur Gesamtbetrag
                TotalsPanel.Children.Add(CreateTotalRow("Gesamtbetrag:", $"{invoice.TotalNet:N2} EUR", shadedBackground, true, tableWidth));
            }
        }

        /// <summary>
        /// Builds one 22-unit-high row as a two-column grid. The label fills the star column, and
        /// the value is centred in a fixed column as wide as the last table column. With width 511
        /// the label column gets 511 - 86 = 425, so every value sits under the amount column.
        /// </summary>
        private System.Windows.Controls.Border CreateTotalRow(string label, string value, System.Windows.Media.Brush background, bool isBold, double width)
        {
            var grid = new System.Windows.Controls.Grid { Width = width };
            grid.ColumnDefinitions.Add(new System.Windows.Controls.ColumnDefinition { Width = new System.Windows.GridLength(1, System.Windows.GridUnitType.Star) });
            grid.ColumnDefinitions.Add(new System.Windows.Controls.ColumnDefinition { Width = new System.Windows.GridLength(colWidths[3]) });

            var labelText = new System.Windows.Controls.TextBlock
            {
                Text = label,
                FontSize = 10,
                FontWeight = isBold ? System.Windows.FontWeights.Bold : System.Windows.FontWeights.Normal,
                VerticalAlignment = System.Windows.VerticalAlignment.Center,
                Margin = new Thickness(5, 0, 0, 0)
            };
            System.Windows.Controls.Grid.SetColumn(labelText, 0);
            grid.Children.Add(labelText);

            var valueText = new System.Windows.Controls.TextBlock
            {
                Text = value,
                FontSize = 10,
                FontWeight = isBold ? System.Windows.FontWeights.Bold : System.Windows.FontWeights.Normal,
                HorizontalAlignment = System.Windows.HorizontalAlignment.Center,
                VerticalAlignment = System.Windows.VerticalAlignment.Center
            };
            System.Windows.Controls.Grid.SetColumn(valueText, 1);
            grid.Children.Add(valueText);

            // The fixed height of 22 matches totalsRowHeight in the PDF.
            return new System.Windows.Controls.Border
            {
                Background = background,
                Height = 22,
                Child = grid
            };
        }

        /// <summary>
        /// Fills three footer stacks: seller address on the left, contact and tax numbers in the
        /// middle, and bank data on the right. Empty values are left out by AddFooterLine and the
        /// guards below.
        /// </summary>
        private void BuildFooter(ParsedXRechnung invoice)
        {
            // Links: Anbieter-Info
            AddFooterLine(FooterLeft, invoice.SellerName);
            // The contact name is shown only when it differs from the seller name, so the same
            // name never appears twice.
            if (!string.IsNullOrEmpty(invoice.SellerContactName) && invoice.SellerContactName != invoice.SellerName)
            {
                AddFooterLine(FooterLeft, invoice.SellerContactName);
            }
            AddFooterLine(FooterLeft, invoice.SellerStreet);
            AddFooterLine(FooterLeft, $"{invoice.SellerPostalCode} {invoice.SellerCity}");

            // Mitte: Kontaktdaten
            if (!string.IsNullOrEmpty(invoice.SellerPhone))
            {
                AddFooterLine(FooterMiddle, $"Tel: {invoice.SellerPhone}");
            }
            if (!string.IsNullOrEmpty(invoice.SellerEmail))
            {
                AddFooterLine(FooterMiddle, invoice.SellerEmail);
            }
            if (!string.IsNullOrEmpty(invoice.SellerTaxNumber))
            {
                AddFooterLine(FooterMiddle, $"St.-Nr.: {invoice.SellerTaxNumber}");
            }
            if (!string.IsNullOrEmpty(invoice.SellerVatId))
            {
                AddFooterLine(FooterMiddle, $"USt-IdNr.: {invoice.SellerVatId}");
            }

            // Rechts: Bankverbindung
            if (!string.IsNullOrEmpty(invoice.SellerIBAN))
            {
                AddFooterLine(FooterRight, $"IBAN: {invoice.SellerIBAN}");
                // In the viewer the BIC line appears only when an IBAN is present.
                if (!string.IsNullOrEmpty(invoice.SellerBIC))
                {
                    AddFooterLine(FooterRight, $"BIC: {invoice.SellerBIC}");
                }
            }
        }

        /// <summary>
        /// Skips null, empty and whitespace-only text. This also drops the postal-code/city line
        /// when both fields are empty, because the string is then a single space.
        /// </summary>
        private void AddFooterLine(System.Windows.Controls.StackPanel panel, string text)
        {
            if (string.IsNullOrWhiteSpace(text)) return;

            panel.Children.Add(new System.Windows.Controls.TextBlock
            {
                Text = text,
                FontSize = 8,
                Foreground = Brushes.Gray,
                Margin = new Thickness(0, 0, 0, 2)
            });
        }

        /// <summary>
        /// Measures text in device-independent units with the window's current PixelsPerDip, so the
        /// result follows the monitor DPI and not PDF points.
        /// </summary>
        private double MeasureTextWidth(string text, double fontSize)
        {
            // HINWEIS: Diese Methode misst Text in Bildschirm-Einheiten
            // Die Messung wird nur für die Vorschau verwendet
            
            var formattedText = new FormattedText(
                text,
                System.Globalization.CultureInfo.CurrentCulture,
                System.Windows.FlowDirection.LeftToRight,
                new Typeface("Arial"),
                fontSize,
                Brushes.Black,
                VisualTreeHelper.GetDpi(this).PixelsPerDip);
            return formattedText.Width;
        }

        /// <summary>
        /// Offers a save dialog with a default name built from the sanitized invoice number and
        /// writes the PDF there. Any exception from CreatePdf, such as a locked target file, is
        /// shown to the user instead of being thrown.
        /// </summary>
        private void SavePdfButton_Click(object sender, RoutedEventArgs e)
        {
            if (_invoice == null) return;

            try
            {
                // The default name is "XRechnung_<number>.pdf". A null invoice number interpolates
                // as empty, which gives "XRechnung_.pdf".
                var dialog = new SaveFileDialog
                {
                    Filter = "PDF Dateien (*.pdf)|*.pdf",
                    FileName = $"XRechnung_{ToFileNamePart(_invoice.InvoiceNumber)}.pdf",
                    Title = "XRechnung als PDF speichern"
                };

                if (dialog.ShowDialog() == true)
                {
                    CreatePdf(dialog.FileName);
                    MessageBox.Show($"PDF gespeichert:\n{dialog.FileName}", "Erfolg", MessageBoxButton.OK, MessageBoxImage.Information);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Fehler beim Speichern:\n{ex.Message}", "Fehler", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// Draws the invoice with PDFsharp in points with a top-left origin, moving a single
        /// running y downward through the sections. Item rows and the totals block check the footer
        /// zone first and can continue on a new page. The footer and page line are drawn once, on
        /// whichever page is current at the end, which is always the last page.
        /// </summary>
        private void CreatePdf(string filePath)
        {
            if (_invoice == null) return;

            // The page keeps the library's default size, and pageWidth and pageHeight are read
            // from it, so all margins below follow that size.
            var document = new PdfSharp.Pdf.PdfDocument();
            var page = document.AddPage();
            // Dokument im PDF-DPI (72): 1 Punkt = 1 Pixel
            // Dies vereinfacht die Berechnung erheblich
            double pageWidth = page.Width.Point;
            double pageHeight = page.Height.Point;

            // gfx and y are captured by NewPageIfBelowFooter, which replaces both. Every drawing
            // call after that goes to the newest page.
            var gfx = XGraphics.FromPdfPage(page);
            // Fonts im 72 DPI Format: Größe in Punkten direkt angeben
            var fontDefault = new XFont("Arial", 10);
            var fontBold = new XFont("Arial", 10, XFontStyleEx.Bold);
            var fontSmall = new XFont("Arial", 9);
            var fontTitle = new XFont("Arial", 14, XFontStyleEx.Bold);
            var fontHeader = new XFont("Arial", 10, XFontStyleEx.Bold);
            var fontFooter = new XFont("Arial", 8);

            // The 42-point left margin is mirrored on the right: the footer width uses pageWidth -
            // 84 and the date is right-aligned at pageWidth - leftPad.
            double leftPad = 42;
            double y = 28;

            // Was nicht mehr über die Fußzeile (100 Punkte über dem unteren Rand) passt, kommt auf eine
            // neue Seite; die Fußzeile steht auf der letzten Seite.
            void NewPageIfBelowFooter(double bottom)
            {
                // The footer rule sits at pageHeight - 100, so content may end at most 10 points
                // above it. On an 842-point page, a row whose bottom would pass 732 moves to a
                // fresh page starting at y = 28. The table header is not repeated on continuation
                // pages.
                if (bottom <= pageHeight - 110) return;
                // The old XGraphics is disposed before a new one is opened on the added page,
                // because the local variable is overwritten.
                gfx.Dispose();
                gfx = XGraphics.FromPdfPage(document.AddPage());
                y = 28;
            }

            // Firmeninformation oben
            // Position nach unten verschieben (um Logo-Höhe ~70 Points)
            y += 70;
            // Starting from y = 28 + 70 = 98, the seller line's baseline is at 98, its underline
            // at 103, and the buyer block begins at 118.
            string sellerInfo = $"{_invoice.SellerName} · {_invoice.SellerStreet} · {_invoice.SellerPostalCode} {_invoice.SellerCity}";
            gfx.DrawString(sellerInfo, fontSmall, XBrushes.Gray, leftPad, y);
            gfx.DrawLine(new XPen(XColors.Gray, 0.5), leftPad, y + 5, leftPad + gfx.MeasureString(sellerInfo, fontSmall).Width, y + 5);

            // Y-Position zurücksetzen NACH Firmeninformation
            y += 20;

            // Empfänger
            double custX = leftPad;
            
            // Rechte Spalte Y-Position merken
            double startY = y;
            
            // Empfänger
            gfx.DrawString(_invoice.BuyerName, fontDefault, XBrushes.Black, custX, y);
            y += 14;
            
            // The address is split on line feeds and each line is trimmed, which also removes a
            // trailing carriage return. Blank lines are skipped and do not advance y.
            foreach (var addrLine in _invoice.BuyerFullAddress.Split('\n'))
            {
                if (!string.IsNullOrWhiteSpace(addrLine))
                {
                    gfx.DrawString(addrLine.Trim(), fontDefault, XBrushes.Black, custX, y);
                    y += 14;
                }
            }
            
            if (!string.IsNullOrEmpty(_invoice.BuyerEmail))
            {
                gfx.DrawString(_invoice.BuyerEmail, fontDefault, XBrushes.Black, custX, y);
                y += 14;
            }

            // Rechte Spalte zurücksetzen
            double rightX = pageWidth - leftPad - 120;
            // The right column starts at the same y as the buyer name, 120 points in from the
            // right margin. Its three lines are 16 points apart, so rightY ends at startY + 32.
            double rightY = startY;

            // Rechts oben: Rechnungsangaben
            gfx.DrawString("Rechnungsnr.: " + _invoice.InvoiceNumber, fontDefault, XBrushes.Black, rightX, rightY, XStringFormats.TopLeft);
            rightY += 16;

            DateTime serviceDateValue = _invoice.DeliveryDate ?? _invoice.InvoiceDate;
            gfx.DrawString($"Leistungsdatum: {serviceDateValue:dd.MM.yyyy}", fontDefault, XBrushes.Black, rightX, rightY, XStringFormats.TopLeft);
            rightY += 16;
            gfx.DrawString($"Zahlungsziel: {_invoice.DueDate:dd.MM.yyyy}", fontDefault, XBrushes.Black, rightX, rightY, XStringFormats.TopLeft);

            // The title goes 30 points below whichever column is longer. Example: name, two
            // address lines and an email give y = 118 + 4 * 14 = 174, and rightY = 150, so the
            // title is at 204.
            y = Math.Max(y, rightY) + 30;

            // Titel links
            gfx.DrawString($"Rechnung Nr. {_invoice.InvoiceNumber}", fontTitle, XBrushes.Black, custX, y);
            // Datum rechts
            gfx.DrawString($"Datum: {_invoice.InvoiceDate:dd.MM.yyyy}", fontDefault, XBrushes.Black, pageWidth - leftPad, y, XStringFormats.TopRight);
            y += 30;

            // Tabelle
            double rowHeight = 22;
            var formatLeft = new XStringFormat { Alignment = XStringAlignment.Near, LineAlignment = XLineAlignment.Center };
            var formatCentered = new XStringFormat { Alignment = XStringAlignment.Center, LineAlignment = XLineAlignment.Center };
            var headers = new[] { "Beschreibung", "Menge", "Einzelpreis", "Betrag" };

            // Header
            double xp = leftPad;
            // Each header cell is filled grey across its column width, and xp advances by that
            // width so the cells touch. After the fourth column xp is leftPad + 511.
            for (int i = 0; i < 4; i++)
            {
                gfx.DrawRectangle(XBrushes.LightGray, xp, y, colWidths[i], rowHeight);
                // Description and quantity are left-aligned 5 points inside the cell, while unit
                // price and amount are centred on the column middle, matching the alignment of the
                // values below.
                var fmt = i < 2 ? formatLeft : formatCentered;
                var cx = i < 2 ? xp + 5 : xp + colWidths[i] / 2;
                gfx.DrawString(headers[i], fontHeader, XBrushes.Black, cx, y + rowHeight / 2, fmt);
                xp += colWidths[i];
            }
            y += rowHeight;

            // Zeilen
            for (int i = 0; i < _invoice.LineItems.Count; i++)
            {
                // Rows with a sub-description are 32 points high and others 20, a little lower
                // than the 22-point header.
                var item = _invoice.LineItems[i];
                bool hasSubDesc = !string.IsNullOrEmpty(item.SubDescription);
                double currentRowHeight = hasSubDesc ? 32 : 20;
                // The page check runs before any part of the row is drawn, so a row is never split
                // across two pages.
                NewPageIfBelowFooter(y + currentRowHeight);

                // Striping uses the item index, so after a page break the colours continue in the
                // same pattern.
                var rowBrush = i % 2 == 1 ? new XSolidBrush(XColor.FromArgb(0xED, 0xED, 0xED)) : XBrushes.White;

                xp = leftPad;
                for (int j = 0; j < 4; j++)
                {
                    gfx.DrawRectangle(rowBrush, xp, y, colWidths[j], currentRowHeight);
                    xp += colWidths[j];
                }

                // Beschreibung
                double descY = y + 12;
                // The description baseline-centre is 12 points below the row top, and the
                // sub-description is 12 points lower still, which fits inside the 32-point row.
                gfx.DrawString($"{item.Position}. {item.Description}", fontDefault, XBrushes.Black,
                    leftPad + 5, descY, XStringFormats.CenterLeft);

                if (hasSubDesc)
                {
                    descY += 12;
                    gfx.DrawString(item.SubDescription, fontSmall, XBrushes.Gray,
                        leftPad + 5, descY, XStringFormats.CenterLeft);
                }

                // Menge
                string qtyText = item.Unit == "pauschal" || string.IsNullOrEmpty(item.Unit)
                    ? $"{item.Quantity:N2}"
                    : $"{item.Quantity:N2} {item.Unit}";
                // The numeric cells sit 3 points below the row's vertical middle. That is y + 13
                // for a 20-point row and y + 19 for a 32-point row, keeping them level with the
                // description line.
                gfx.DrawString(qtyText, fontDefault, XBrushes.Black, leftPad + colWidths[0] + 5, y + currentRowHeight / 2 + 3, formatLeft);
                
                // Einzelpreis
                gfx.DrawString($"{item.UnitPrice:N2} EUR", fontDefault, XBrushes.Black, leftPad + colWidths[0] + colWidths[1] + colWidths[2] / 2, y + currentRowHeight / 2 + 3, formatCentered);
                
                // Betrag
                gfx.DrawString($"{item.LineAmount:N2} EUR", fontDefault, XBrushes.Black, leftPad + colWidths[0] + colWidths[1] + colWidths[2] + colWidths[3] / 2, y + currentRowHeight / 2 + 3, formatCentered);

                // y advances only by the row height, so the next row's top touches this row's
                // bottom.
                y += currentRowHeight;
            }

            // Summen - gleiche Breite wie die Tabelle
            y += 10;
            // Same 511-point width as the table, so the shaded total rows line up with both table
            // edges.
            double totalsWidth = colWidths[0] + colWidths[1] + colWidths[2] + colWidths[3];
            double totalsRowHeight = 22;
            // Summen und Bemerkung bleiben beisammen.
            NewPageIfBelowFooter(y + 3 * totalsRowHeight + 34);

            // Same branch rule as BuildTotals: the three-row block only for positive VAT,
            // otherwise one bold row with TotalNet. Each value is centred on the amount column at
            // leftPad + 468.
            if (_invoice.TotalVat > 0)
            {
                // Gesamtbetrag Netto
                gfx.DrawRectangle(new XSolidBrush(XColor.FromArgb(0xE6, 0xE6, 0xE6)), leftPad, y, totalsWidth, totalsRowHeight);
                gfx.DrawString("Gesamtbetrag Netto:", fontDefault, XBrushes.Black, leftPad + 5, y + totalsRowHeight / 2, formatLeft);
                gfx.DrawString($"{_invoice.TotalNet:N2} EUR", fontDefault, XBrushes.Black, leftPad + colWidths[0] + colWidths[1] + colWidths[2] + colWidths[3] / 2, y + totalsRowHeight / 2, formatCentered);

                y += totalsRowHeight;

                // plus Umsatzsteuer mit dem Steuersatz der Rechnung
                gfx.DrawRectangle(XBrushes.White, leftPad, y, totalsWidth, totalsRowHeight);
                gfx.DrawString(_invoice.VatLabel, fontDefault, XBrushes.Black, leftPad + 5, y + totalsRowHeight / 2, formatLeft);
                gfx.DrawString($"{_invoice.TotalVat:N2} EUR", fontDefault, XBrushes.Black, leftPad + colWidths[0] + colWidths[1] + colWidths[2] + colWidths[3] / 2, y + totalsRowHeight / 2, formatCentered);

                y += totalsRowHeight;

                // Gesamtbetrag Brutto
                gfx.DrawRectangle(new XSolidBrush(XColor.FromArgb(0xE6, 0xE6, 0xE6)), leftPad, y, totalsWidth, totalsRowHeight);
                gfx.DrawString("Gesamtbetrag Brutto:", fontBold, XBrushes.Black, leftPad + 5, y + totalsRowHeight / 2, formatLeft);
                gfx.DrawString($"{_invoice.TotalGross:N2} EUR", fontBold, XBrushes.Black, leftPad + colWidths[0] + colWidths[1] + colWidths[2] + colWidths[3] / 2, y + totalsRowHeight / 2, formatCentered);
            }
            else
            {
                gfx.DrawRectangle(new XSolidBrush(XColor.FromArgb(0xE6, 0xE6, 0xE6)), leftPad, y, totalsWidth, totalsRowHeight);
                gfx.DrawString("Gesamtbetrag:", fontBold, XBrushes.Black, leftPad + 5, y + totalsRowHeight / 2, formatLeft);
                gfx.DrawString($"{_invoice.TotalNet:N2} EUR", fontBold, XBrushes.Black, leftPad + colWidths[0] + colWidths[1] + colWidths[2] + colWidths[3] / 2, y + totalsRowHeight / 2, formatCentered);
            }

            // Bemerkungen
            if (!string.IsNullOrWhiteSpace(_invoice.Notes))
            {
                // The notes offset starts from the last total row's top, so it works for both the
                // one-row and the three-row case. The notes are drawn as a single string without
                // wrapping.
                y += totalsRowHeight + 20;
                gfx.DrawString("Bemerkung:", fontBold, XBrushes.Black, leftPad, y);
                y += 14;
                gfx.DrawString(_invoice.Notes, fontDefault, XBrushes.Black, leftPad, y);
            }

            // Fußzeile - 90 Punkte über dem unteren Seitenrand
            double footerY = pageHeight - 90;
            // The text width between the two margins is split into three equal columns. Example:
            // on a 595-point-wide page, (595 - 84) / 3 = 170.33, so the columns start at 42,
            // 212.33 and 382.67.
            double footerWidth = (pageWidth - 84) / 3;

            // Linie
            gfx.DrawLine(new XPen(XColors.LightGray, 0.5), leftPad, footerY - 10, pageWidth - leftPad, footerY - 10);

            // Linke Spalte
            var leftLines = new List<string> { _invoice.SellerName };
            if (!string.IsNullOrEmpty(_invoice.SellerContactName) && _invoice.SellerContactName != _invoice.SellerName)
                leftLines.Add(_invoice.SellerContactName);
            leftLines.Add(_invoice.SellerStreet);
            leftLines.Add($"{_invoice.SellerPostalCode} {_invoice.SellerCity}");

            // Each footer column restarts at footerY and steps down 11 points per line, so all
            // three columns share a top line and grow independently.
            double fy = footerY;
            foreach (var line in leftLines)
            {
                gfx.DrawString(line, fontFooter, XBrushes.Gray, leftPad, fy);
                fy += 11;
            }

            // Mittlere Spalte
            var midLines = new List<string>();
            if (!string.IsNullOrEmpty(_invoice.SellerPhone)) midLines.Add($"Tel: {_invoice.SellerPhone}");
            if (!string.IsNullOrEmpty(_invoice.SellerEmail)) midLines.Add(_invoice.SellerEmail);
            if (!string.IsNullOrEmpty(_invoice.SellerTaxNumber)) midLines.Add($"St.-Nr.: {_invoice.SellerTaxNumber}");
            if (!string.IsNullOrEmpty(_invoice.SellerVatId)) midLines.Add($"USt-IdNr.: {_invoice.SellerVatId}");

            fy = footerY;
            foreach (var line in midLines)
            {
                gfx.DrawString(line, fontFooter, XBrushes.Gray, leftPad + footerWidth, fy);
                fy += 11;
            }

            // Rechte Spalte
            var rightLines = new List<string>();
            if (!string.IsNullOrEmpty(_invoice.SellerIBAN)) rightLines.Add($"IBAN: {_invoice.SellerIBAN}");
            if (!string.IsNullOrEmpty(_invoice.SellerBIC)) rightLines.Add($"BIC: {_invoice.SellerBIC}");

            fy = footerY;
            foreach (var line in rightLines)
            {
                gfx.DrawString(line, fontFooter, XBrushes.Gray, leftPad + footerWidth * 2, fy);
                fy += 11;
            }

            // Seitenzahl unten - X immer im Zentrum (pageWidth / 2)
            gfx.DrawString($"Seite {document.PageCount} von {document.PageCount}", fontFooter, XBrushes.Gray, pageWidth / 2, pageHeight - 25, XStringFormats.TopCenter);

            // The page line uses PageCount, which at this point counts every page, and it is drawn
            // only on the current last page. The graphics object must be disposed before Save so
            // its content is written to the page.
            gfx.Dispose();
            document.Save(filePath);
        }

        /// <summary>
        /// Writes the PDF to a uniquely named temp file and hands it to the shell's "print" verb.
        /// The GUID part stops repeated prints of the same invoice from colliding on one file name.
        /// </summary>
        private void PrintButton_Click(object sender, RoutedEventArgs e)
        {
            if (_invoice == null) return;

            try
            {
                string tempPath = Path.Combine(Path.GetTempPath(), $"XRechnung_{ToFileNamePart(_invoice.InvoiceNumber)}_{Guid.NewGuid():N}.pdf");
                CreatePdf(tempPath);

                try
                {
                    var printStartInfo = new ProcessStartInfo
                    {
                        FileName = tempPath,
                        UseShellExecute = true,
                        Verb = "print"
                    };
                    // The print verb depends on the application registered for PDF files and can
                    // throw when none supports printing.
                    Process.Start(printStartInfo);
                }
                catch
                {
                    // The fallback opens the PDF with its default application and asks the user to
                    // print by hand. If this also throws, the outer catch reports it.
                    Process.Start(new ProcessStartInfo { FileName = tempPath, UseShellExecute = true });
                    MessageBox.Show("Die PDF wurde geöffnet. Bitte drucken Sie über Datei → Drucken.", "Drucken", MessageBoxButton.OK, MessageBoxImage.Information);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Fehler beim Drucken:\n{ex.Message}", "Fehler", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// Unlike raw mode, this keeps the viewer open and shows the XML in a larger 900 by 700
        /// window. The file is read again on each click.
        /// </summary>
        private void ShowXmlButton_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                var xmlWindow = new Window
                {
                    Title = $"XML - {_fileName}",
                    Width = 900,
                    Height = 700,
                    WindowStartupLocation = WindowStartupLocation.CenterScreen
                };

                // If the file has already been removed, the placeholder text is shown. Read errors
                // reach the catch below.
                var xmlContent = File.Exists(_xmlFilePath) ? File.ReadAllText(_xmlFilePath) : "XML nicht gefunden";
                var xmlTextBox = new System.Windows.Controls.TextBox
                {
                    Text = xmlContent,
                    IsReadOnly = true,
                    VerticalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Auto,
                    HorizontalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Auto,
                    FontFamily = new System.Windows.Media.FontFamily("Consolas"),
                    FontSize = 12,
                    Background = new System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(0x1E, 0x1E, 0x1E)),
                    Foreground = new System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(0xD4, 0xD4, 0xD4)),
                    Padding = new Thickness(16),
                    TextWrapping = System.Windows.TextWrapping.NoWrap,
                    AcceptsReturn = true
                };

                xmlWindow.Content = xmlTextBox;
                xmlWindow.Show();
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Fehler beim Anzeigen des XML:\n{ex.Message}", "Fehler", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// Makes a value usable inside a file name by replacing every character that
        /// Path.GetInvalidFileNameChars reports with an underscore. Example: "A/17:3" becomes
        /// "A_17_3". Null or empty input is returned unchanged.
        /// </summary>
        private static string ToFileNamePart(string value)
        {
            if (string.IsNullOrEmpty(value)) return value;
            var invalid = Path.GetInvalidFileNameChars();
            var chars = value.ToCharArray();
            for (int i = 0; i < chars.Length; i++)
            {
                if (Array.IndexOf(invalid, chars[i]) >= 0) chars[i] = '_';
            }
            return new string(chars);
        }

        private void CloseButton_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Runs the temp-file cleanup for the XML this window was given, in both modes. Failures
        /// are only logged, so closing the window never shows an error.
        /// </summary>
        private void Window_Closed(object sender, EventArgs e)
        {
            // Temporäre XML-Datei beim Schließen entfernen
            try
            {
                if (!string.IsNullOrEmpty(_xmlFilePath))
                {
                    // The log line is written only when DeleteTempFile returns without throwing.
                    TempFileManager.DeleteTempFile(_xmlFilePath);
                    _logger.Log($"Temporäre Datei gelöscht: {_xmlFilePath}");
                }
            }
            catch (Exception ex)
            {
                _logger.LogError("Fehler beim Löschen der temporären Datei", ex);
            }
        }
    }
}
