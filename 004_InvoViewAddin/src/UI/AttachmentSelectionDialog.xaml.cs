/*
 * A modal WPF dialog that lists candidate attachments and reports the chosen one back to its
 * caller. The constructor wraps each AttachmentInfo in a row object holding the text to show and
 * preselects the first row. Double-click and the open button both go through SelectAndClose, which
 * sets SelectedAttachment and a true DialogResult; cancel sets false. The caller reads both after
 * ShowDialog returns.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace InvoViewAddin.UI
{
    public partial class AttachmentSelectionDialog : Window
    {
        private readonly DateTime _receivedDate;

        public AttachmentInfo? SelectedAttachment { get; private set; }

        /// <summary>
        /// Display-Item für ListView (konvertiert die Daten für die Anzeige)
        /// </summary>
        private class AttachmentDisplayItem
        {
            public string FileName { get; set; }
            public string FormattedFileSize { get; set; }
            /// <summary>
            /// Every row carries the same value: the mail's received time passed to the
            /// constructor.
            /// </summary>
            public DateTime ReceivedDate { get; set; }
            /// <summary>
            /// Keeps the original object so a selected row maps straight back to its attachment
            /// without a lookup by name or index.
            /// </summary>
            public AttachmentInfo AttachmentInfo { get; set; }
        }

        public AttachmentSelectionDialog(List<AttachmentInfo> attachments, DateTime receivedDate)
        {
            InitializeComponent();
            _receivedDate = receivedDate;

            // Konvertiere die Attachments in Display-Items
            var displayItems = new List<AttachmentDisplayItem>();
            foreach (var att in attachments)
            {
                displayItems.Add(new AttachmentDisplayItem
                {
                    FileName = att.FileName,
                    FormattedFileSize = att.FormattedFileSize,
                    ReceivedDate = receivedDate,
                    AttachmentInfo = att
                });
            }

            AttachmentListView.ItemsSource = displayItems;

            // Preselecting the first row lets the open button work without a click first. An empty
            // list leaves nothing selected.
            if (displayItems.Count > 0)
            {
                AttachmentListView.SelectedIndex = 0;
            }
        }

        private void AttachmentListView_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            SelectAndClose();
        }

        private void OpenButton_Click(object sender, RoutedEventArgs e)
        {
            SelectAndClose();
        }

        private void CancelButton_Click(object sender, RoutedEventArgs e)
        {
            // Setting DialogResult on a window shown with ShowDialog closes it in WPF, and the
            // caller sees false as the cancel result.
            DialogResult = false;
            Close();
        }

        private void SelectAndClose()
        {
            // With no row selected, the dialog stays open and asks for a choice instead of
            // returning a null selection.
            if (AttachmentListView.SelectedItem is AttachmentDisplayItem item)
            {
                SelectedAttachment = item.AttachmentInfo;
                DialogResult = true;
                Close();
            }
            else
            {
                System.Windows.MessageBox.Show("Bitte wählen Sie einen Anhang aus.", "Keine Auswahl",
                    MessageBoxButton.OK, MessageBoxImage.Information);
            }
        }
    }
}
