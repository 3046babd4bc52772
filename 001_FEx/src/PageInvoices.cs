/*
 * Shows invoice rows from a caller-supplied DataTable in a read-only DevExpress grid. Display text
 * for the date and contact columns is built in CustomColumnDisplayText instead of being shown raw.
 * A double-click on a row reads that row's "id" field and passes it to Mainframe.OpenInvoice.
 * CanClose and MainSave always return true, so this page never blocks closing or saving.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace FEx
{
    public class PageInvoices : UserControl, ITreePageController
    {
        private IContainer components;
        private GridControl gridControl1;
        private GridView gridView1;
        private GridColumn colContact;
        private RepositoryItemGridLookUpEdit repClient;
        private GridView repositoryItemGridLookUpEdit1View;
        private GridColumn gridColumn1;
        private GridColumn colDocData;
        private GridColumn gridColumn3;
        private GridColumn gridColumn4;
        private GridColumn colDataInvio;
        private GridColumn colDataScadenza;
        private GridColumn gridColumn7;
        private RepositoryItemLookUpEdit riContact;

        public PageInvoices()
        {
            this.InitializeComponent();
            // The lookup editor's ValueMember "id" and DisplayMember "nome" are set in
            // InitializeComponent, so its contact list can be bound only after that call.
            this.repClient.DataSource = Contact.Contacts;
        }

        public bool CanClose() => true;

        public bool MainSave() => true;

        public DataTable DataSource
        {
            // Returns null when the grid holds nothing or holds a source that is not a DataTable.
            get => this.gridControl1.DataSource as DataTable;
            set => this.gridControl1.DataSource = value;
        }

        private void gridView1_CustomColumnDisplayText(
          object sender,
          CustomColumnDisplayTextEventArgs e)
        {
            // Each date column turns a value that converts to DateTime.MinValue into blank text;
            // only Data invio also shows hours and minutes.
            if (e.Column == this.colDataScadenza)
            {
                DateTime dateTime = Converter.ToDateTime(e.Value);
                if (dateTime == DateTime.MinValue)
                    e.DisplayText = "";
                else
                    e.DisplayText = string.Format("{0:dd/MM/yyyy}", dateTime);
            }
            if (e.Column == this.colDataInvio)
            {
                DateTime dateTime = Converter.ToDateTime(e.Value);
                if (dateTime == DateTime.MinValue)
                    e.DisplayText = "";
                else
                    e.DisplayText = string.Format("{0:dd/MM/yyyy HH:mm}", dateTime);
            }
            if (e.Column == this.colDocData)
            {
                DateTime dateTime = Converter.ToDateTime(e.Value);
                if (dateTime == DateTime.MinValue)
                    e.DisplayText = "";
                else
                    e.DisplayText = string.Format("{0:dd/MM/yyyy}", dateTime);
            }
            // Every column other than the contact column ends here, keeping whatever text the date
            // branches set.
            if (e.Column != this.colContact)
                return;
            Contact contact = Contact.FromId(Converter.ToInt32(e.Value));
            // With no matching contact, the grid keeps its default text for the raw id.
            if (contact == null)
                return;
            // Denominazione "X" with Ufficio "Y" shows "X - Y"; with an empty Ufficio it shows
            // just "X".
            e.DisplayText = string.Format("{0}{1}{2}", contact.Denominazione, string.IsNullOrEmpty(contact.Ufficio) ? "" : " - ", contact.Ufficio);
        }

        private void gridView1_RowClick(object sender, RowClickEventArgs e)
        {
            // A single click only selects the row; a double-click or more opens the invoice.
            if (e.Clicks <= 1)
                return;
            // The cast needs a DataRowView with an "id" column, which holds while DataSource is a
            // DataTable carrying that field.
            Mainframe.OpenInvoice(Converter.ToInt32(((sender as GridView).GetRow(e.RowHandle) as DataRowView)["id"]));
        }

        protected override void Dispose(bool disposing)
        {
            // components may be null here because InitializeComponent never assigns it.
            if (disposing && this.components != null)
                this.components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.gridControl1 = new GridControl();
            this.gridView1 = new GridView();
            this.colContact = new GridColumn();
            this.gridColumn1 = new GridColumn();
            this.colDocData = new GridColumn();
            this.gridColumn3 = new GridColumn();
            this.gridColumn4 = new GridColumn();
            this.colDataInvio = new GridColumn();
            this.colDataScadenza = new GridColumn();
            this.gridColumn7 = new GridColumn();
            this.repClient = new RepositoryItemGridLookUpEdit();
            this.repositoryItemGridLookUpEdit1View = new GridView();
            this.riContact = new RepositoryItemLookUpEdit();
            ((ISupportInitialize)this.gridControl1).BeginInit();
            ((ISupportInitialize)this.gridView1).BeginInit();
            ((ISupportInitialize)this.repClient).BeginInit();
            ((ISupportInitialize)this.repositoryItemGridLookUpEdit1View).BeginInit();
            ((ISupportInitialize)this.riContact).BeginInit();
            this.SuspendLayout();
            // 
            // gridControl1
            // 
            this.gridControl1.Dock = DockStyle.Fill;
            this.gridControl1.Location = new Point(0, 0);
            this.gridControl1.MainView = this.gridView1;
            this.gridControl1.Name = "gridControl1";
            this.gridControl1.RepositoryItems.AddRange(new RepositoryItem[] {
                this.repClient,
                this.riContact});
            this.gridControl1.Size = new Size(631, 419);
            this.gridControl1.TabIndex = 33;
            this.gridControl1.ViewCollection.AddRange(new BaseView[] {
                this.gridView1});
            // 
            // gridView1
            // 
            this.gridView1.Columns.AddRange(new GridColumn[] {
                this.colContact,
                this.gridColumn1,
                this.colDocData,
                this.gridColumn3,
                this.gridColumn4,
                this.colDataInvio,
                this.colDataScadenza,
                this.gridColumn7});
            this.gridView1.GridControl = this.gridControl1;
            this.gridView1.Name = "gridView1";
            this.gridView1.OptionsBehavior.Editable = false;
            this.gridView1.OptionsBehavior.ReadOnly = true;
            this.gridView1.OptionsView.ShowGroupPanel = false;
            this.gridView1.OptionsView.ShowIndicator = false;
            this.gridView1.RowClick += new RowClickEventHandler(this.gridView1_RowClick);
            this.gridView1.CustomColumnDisplayText += new CustomColumnDisplayTextEventHandler(this.gridView1_CustomColumnDisplayText);
            // 
            // colContact
            // 
            this.colContact.AppearanceCell.Options.UseTextOptions = true;
            this.colContact.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.colContact.Caption = "Contatto";
            this.colContact.FieldName = "contact_id";
            this.colContact.Name = "colContact";
            this.colContact.Visible = true;
            this.colContact.VisibleIndex = 0;
            // 
            // gridColumn1
            // 
            this.gridColumn1.Caption = "Fattura";
            this.gridColumn1.FieldName = "doc_fattura";
            this.gridColumn1.Name = "gridColumn1";
            this.gridColumn1.Visible = true;
            this.gridColumn1.VisibleIndex = 1;
            // 
            // colDocData
            // 
            this.colDocData.Caption = "Data fattura";
            this.colDocData.DisplayFormat.FormatString = "{0:dd/MM/yyyy}";
            this.colDocData.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime;
            this.colDocData.FieldName = "doc_data";
            this.colDocData.Name = "colDocData";
            this.colDocData.Visible = true;
            this.colDocData.VisibleIndex = 2;
            // 
            // gridColumn3
            // 
            this.gridColumn3.Caption = "Totale";
            this.gridColumn3.DisplayFormat.FormatString = "C";
            this.gridColumn3.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.gridColumn3.FieldName = "total";
            this.gridColumn3.Name = "gridColumn3";
            // 
            // gridColumn4
            // 
            this.gridColumn4.Caption = "Numero invio";
            this.gridColumn4.FieldName = "univocoinvio";
            this.gridColumn4.Name = "gridColumn4";
            this.gridColumn4.Visible = true;
            this.gridColumn4.VisibleIndex = 3;
            // 
            // colDataInvio
            // 
            this.colDataInvio.Caption = "Data invio";
            this.colDataInvio.FieldName = "datainvio";
            this.colDataInvio.Name = "colDataInvio";
            this.colDataInvio.Visible = true;
            this.colDataInvio.VisibleIndex = 4;
            // 
            // colDataScadenza
            // 
            this.colDataScadenza.Caption = "Scadenza";
            this.colDataScadenza.FieldName = "doc_expire";
            this.colDataScadenza.Name = "colDataScadenza";
            this.colDataScadenza.Visible = true;
            this.colDataScadenza.VisibleIndex = 5;
            // 
            // gridColumn7
            // 
            this.gridColumn7.Caption = "gridColumn7";
            this.gridColumn7.FieldName = "id";
            this.gridColumn7.Name = "gridColumn7";
            // 
            // repClient
            // 
            this.repClient.AutoHeight = false;
            this.repClient.Buttons.AddRange(new EditorButton[] {
                new EditorButton(ButtonPredefines.Combo)});
            this.repClient.DisplayMember = "nome";
            this.repClient.Name = "repClient";
            this.repClient.ValueMember = "id";
            this.repClient.View = this.repositoryItemGridLookUpEdit1View;
            // 
            // repositoryItemGridLookUpEdit1View
            // 
            this.repositoryItemGridLookUpEdit1View.FocusRectStyle = DrawFocusRectStyle.RowFocus;
            this.repositoryItemGridLookUpEdit1View.Name = "repositoryItemGridLookUpEdit1View";
            this.repositoryItemGridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.repositoryItemGridLookUpEdit1View.OptionsView.ShowGroupPanel = false;
            // 
            // riContact
            // 
            this.riContact.AutoHeight = false;
            this.riContact.Buttons.AddRange(new EditorButton[] {
                new EditorButton(ButtonPredefines.Combo)});
            this.riContact.DisplayMember = "denominazione";
            this.riContact.Name = "riContact";
            this.riContact.ValueMember = "id";
            // 
            // PageInvoices
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.gridControl1);
            this.Name = "PageInvoices";
            this.Size = new Size(631, 419);
            ((ISupportInitialize)this.gridControl1).EndInit();
            ((ISupportInitialize)this.gridView1).EndInit();
            ((ISupportInitialize)this.repClient).EndInit();
            ((ISupportInitialize)this.repositoryItemGridLookUpEdit1View).EndInit();
            ((ISupportInitialize)this.riContact).EndInit();
            this.ResumeLayout(false);
        }
    }
}
