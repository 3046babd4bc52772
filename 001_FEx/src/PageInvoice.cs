/*
 * A user control that edits one electronic invoice. It binds lookup editors to shared code tables,
 * copies an Invoice into the editors with FillFields and back with SaveFields, and tracks unsaved
 * edits through Modified, which also switches the main window's save command. NavigateTo picks the
 * record to show: an existing invoice, a blank new one, or a new one built from another invoice's
 * lines. CreateXML, SignXML and SendInvoice all work on the current Item. The first two save
 * first, and SignXML needs the invoice's XML file already on disk. Each returns a bool and logs
 * exceptions instead of throwing them.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.IO;
using DevExpress.Utils.Win;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraEditors.Popup;
using MailKit;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Reflection;

namespace FEx
{
	public partial class PageInvoice : UserControl, ITreePageController
	{
		/// <summary>
		/// Every editor and grid-cell change below routes to tx_TextChanged, which sets Modified.
		/// That is why FillFields and NavigateTo must set Modified again after they load values
		/// into the editors.
		/// </summary>
		public PageInvoice()
		{
			InitializeComponent();
			// glCliente shows "denominazione" but stores "id", so its EditValue is the contact id
			// that SaveFields and glCliente_EditValueChanged read back as Int64.
			glCliente.Properties.DataSource = Contact.Contacts;
			fe_causalepagamento.Properties.DataSource = DataTables.Tables.dtFECP;
			fe_tipodocumento.Properties.DataSource = DataTables.Tables.dtFEDT;
			fe_natura.Properties.DataSource = DataTables.Tables.dtFENT;
			fe_tipocassa.Properties.DataSource = DataTables.Tables.dtFETC;
			fe_tiporitenuta.Properties.DataSource = DataTables.Tables.dtFETR;
			glCliente.TextChanged += tx_TextChanged;
			fe_subject.TextChanged += tx_TextChanged;
			fe_protocolloadm.TextChanged += tx_TextChanged;
			fe_CIG.TextChanged += tx_TextChanged;
			fe_CUP.TextChanged += tx_TextChanged;
			fe_SAL.TextChanged += tx_TextChanged;
			fe_datacontratto.TextChanged += tx_TextChanged;
			fe_causalepagamento.TextChanged += tx_TextChanged;
			fe_tipodocumento.TextChanged += tx_TextChanged;
			fe_natura.TextChanged += tx_TextChanged;
			fe_tipocassa.TextChanged += tx_TextChanged;
			fe_tiporitenuta.TextChanged += tx_TextChanged;
			fe_aliquotacassa.TextChanged += tx_TextChanged;
			fe_aliquotaritenuta.TextChanged += tx_TextChanged;
			fe_ivacassa.TextChanged += tx_TextChanged;
			fe_datadoc.TextChanged += tx_TextChanged;
			txNote.TextChanged += tx_TextChanged;
			// Cell edits count as changes. Rows added or removed through the row buttons or the
			// Delete key set Modified themselves.
			gridView1.CellValueChanged += tx_TextChanged;
			// These two editors hook EditValueChanged rather than TextChanged.
			fe_scadenza.EditValueChanged += tx_TextChanged;
			fe_numerofattura.EditValueChanged += tx_TextChanged;
		}
		private Invoice item;
		public Invoice Item { get { return this.item; } set { this.item = value; } }
		/// <summary>
		/// Answering No returns false and leaves the record untouched. Yes returns whatever
		/// Item.Delete reports.
		/// </summary>
		public bool Delete()
		{
			if (MessageBox.Show("Eliminare il documento ?", "Elimina", MessageBoxButtons.YesNo)== DialogResult.No)
			{
				return false;
			}
			return this.Item.Delete();
		}
		/// <summary>
		/// Returns true when nothing is loaded or nothing changed. Cancel keeps the page open
		/// (false), No discards the edits (true), and Yes returns whether SaveFields succeeded.
		/// </summary>
		public bool CanClose()
		{
			if (this.Item == null) { return true; }
			if (!this.Modified) { return true; }
			DialogResult Res = DialogResult.No;
			if (this.Modified)
			{
				Res = MessageBox.Show("Salvare le modifiche ?", "Salva", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
				if (Res == DialogResult.Cancel) { return false; }
				if (Res == DialogResult.No) { return true; }
			}
			if (Res == DialogResult.Yes)
			{
				return this.SaveFields();
			}
			return true;
		}

		public bool MainSave()
		{
			return this.SaveFields();
		}
		/// <summary>
		/// Tree tag of the shown record. After a successful save, create or send, its Id and node
		/// text are refreshed so the tree shows the stored record.
		/// </summary>
		public TreeTag CurrentTag;
		/// <summary>
		/// A null tag returns false. An Id of 0 or less means a new document. A positive fromId
		/// builds the new one from that invoice: its fields are loaded, then type, dates and number
		/// are overridden, and Item is replaced by Invoice.New() with the source's Lines assigned
		/// to it.
		/// </summary>
		public bool NavigateTo(TreeTag tt, long fromId = -1)
		{
			if (tt == null) return false;

			this.CurrentTag = tt;
			if (tt.Id <= 0)
			{
				if (fromId > 0)
				{
					this.Item = Invoice.FromId(fromId);
					this.FillFields();
					// The new document becomes type "TD04", dated today, due 30 days later, with
					// an empty number. Its other header values stay in the editors and only reach
					// the new Item when SaveFields copies them.
					this.fe_tipodocumento.EditValue = "TD04";
					this.fe_datadoc.EditValue = DateTime.Now.Date;
					this.fe_scadenza.EditValue = DateTime.Now.Date.AddDays(30);
					this.fe_numerofattura.EditValue = "";
					var OldItem = this.Item;
					this.Item = Invoice.New();
					this.Item.Lines = OldItem.Lines;
					this.gridControl1.DataSource = this.Item.Lines;
				}
				else
				{
					this.Item = Invoice.New();
					this.FillFields();
				}
				// New documents start as modified, so the save command is enabled and CanClose
				// asks before closing, even if nothing was typed.
				this.Modified = true;
			}
			else
			{
				this.Item = Invoice.FromId(tt.Id);
				this.FillFields();
				// FillFields already cleared the flag. Setting it again makes sure an opened
				// record starts clean, whatever change events fired while loading.
				this.Modified = false;
			}
			return true;
		}
		private bool modified;
		/// <summary>
		/// The setter calls EnableSave on every assignment, even when the value does not change.
		/// </summary>
		public bool Modified
		{
			get { return this.modified; }
			set
			{
				this.modified = value;
				Mainframe.MainWindow.EnableSave(this.modified);
			}
		}



		/// <summary>
		/// Does nothing when no Item is loaded. DateTime.MinValue stands for "no date" and becomes
		/// a null EditValue, so the date editors show empty.
		/// </summary>
		private void FillFields()
		{
			if (this.Item == null) { return; }
			this.glCliente.EditValue = this.Item.ContactId;
			this.fe_subject.Text = this.Item.Oggetto;
			this.fe_protocolloadm.Text = this.Item.ProtocolloAmministrazione;
			this.fe_CIG.Text = this.Item.CIG;
			this.fe_CUP.Text = this.Item.CUP;
			this.fe_SAL.EditValue = this.Item.SAL;
			if (this.Item.DataContratto == DateTime.MinValue)
			{
				this.fe_datacontratto.EditValue = null;
			}
			else
			{
				this.fe_datacontratto.EditValue = this.Item.DataContratto;
			}
			this.fe_causalepagamento.EditValue = this.Item.CausalePagamento;
			this.fe_tipodocumento.EditValue = this.Item.TipoDocumento;
			this.fe_natura.EditValue = this.Item.Natura;
			this.fe_tipocassa.EditValue = this.Item.TipoCassa;
			this.fe_tiporitenuta.EditValue = this.Item.TipoRitenuta;
			this.fe_aliquotacassa.EditValue = this.Item.AliquotaCassa;
			this.fe_aliquotaritenuta.EditValue = this.Item.AliquotaRitenuta;
			this.fe_ivacassa.EditValue = this.Item.IvaCassa;
			this.fe_numerofattura.EditValue = this.Item.NumeroFattura;

			this.fe_tiporitenuta.EditValue = this.Item.TipoRitenuta;
			// When the invoice has no withholding type but has a rate, and the company has
			// UseRitenuta equal to 1, the editor is preset to "RT01".
			if (this.fe_tiporitenuta.EditValue == null && this.fe_aliquotaritenuta.EditValue != null && CompanyData.Company.UseRitenuta == 1)
			{
				this.fe_tiporitenuta.EditValue = "RT01";
			}
			if (this.Item.DataDocumento == DateTime.MinValue)
			{
				this.fe_datadoc.EditValue = null;
			}
			else
			{
				this.fe_datadoc.EditValue = this.Item.DataDocumento;
			}

			if (this.Item.ScadenzaFattura == DateTime.MinValue)
			{
				this.fe_scadenza.EditValue = null;
			}
			else
			{
				this.fe_scadenza.EditValue = this.Item.ScadenzaFattura;
			}
			this.txNote.EditValue = this.Item.Note;
			// The grid binds straight to Item.Lines, so row edits land in the invoice's table.
			// SaveFields never copies the lines.
			this.gridControl1.DataSource = this.Item.Lines;

			// Cleared last because each assignment above raised change events that set the flag.
			this.Modified = false;
		}
		private void tx_TextChanged(object sender, EventArgs e)
		{
			this.Modified = true;
		}
		/// <summary>
		/// Returns true without saving when no Item is loaded. Empty editors go through Converter,
		/// so they are stored in whatever form Converter gives for null, for example
		/// DateTime.MinValue for the dates, which FillFields turns back into empty editors. The
		/// method returns false when Save fails or any step throws; the exception is logged.
		/// </summary>
		public bool SaveFields()
		{
			try
			{
				if (this.Item == null) { return true; }
				this.Item.ContactId = Converter.ToInt64(this.glCliente.EditValue);
				this.Item.Oggetto = this.fe_subject.Text;
				this.Item.ProtocolloAmministrazione = this.fe_protocolloadm.Text;
				this.Item.CIG = this.fe_CIG.Text;
				this.Item.CUP = this.fe_CUP.Text;
				this.Item.SAL = Converter.ToInt32(this.fe_SAL.EditValue);
				this.Item.DataContratto = Converter.ToDateTime(this.fe_datacontratto.EditValue);
				this.Item.DataDocumento = Converter.ToDateTime(this.fe_datadoc.EditValue);
				this.Item.CausalePagamento = Converter.ToString(this.fe_causalepagamento.EditValue);
				this.Item.TipoDocumento = Converter.ToString(this.fe_tipodocumento.EditValue);
				this.Item.Natura = Converter.ToString(this.fe_natura.EditValue);
				this.Item.TipoCassa = Converter.ToString(this.fe_tipocassa.EditValue);
				this.Item.TipoRitenuta = Converter.ToString(this.fe_tiporitenuta.EditValue);
				this.Item.AliquotaCassa = Converter.ToDouble(this.fe_aliquotacassa.EditValue);
				this.Item.AliquotaRitenuta = Converter.ToDouble(this.fe_aliquotaritenuta.EditValue);
				this.Item.TipoRitenuta = Converter.ToString(this.fe_tiporitenuta.EditValue);
				this.Item.IvaCassa = Converter.ToDouble(this.fe_ivacassa.EditValue);
				this.Item.ScadenzaFattura = Converter.ToDateTime(this.fe_scadenza.EditValue);
				this.Item.Note = Converter.ToString(this.txNote.EditValue);
				this.Item.NumeroFattura = Converter.ToString(this.fe_numerofattura.EditValue);

				// The tag and the Modified flag change only when Save reports success, so a failed
				// save keeps the page marked dirty.
				if (this.Item.Save(Program.Connection))
				{
					if (this.CurrentTag != null)
					{
						this.CurrentTag.Id = this.Item.Id;
						if (this.CurrentTag.Node != null)
						{
							this.CurrentTag.Node.Text = this.Item.Description;
						}
					}
					this.Modified = false;
					return true;
				}
			}
			catch (Exception ex)
			{
				Program.Log(ex);
			}
			return false;
		}
		private void glCliente_EditValueChanged(object sender, EventArgs e)
		{
			// Shows the name, the office and the office code on three lines. An unknown or cleared
			// id blanks the label.
			Contact c = Contact.FromId(Converter.ToInt64(this.glCliente.EditValue));
			if (c != null)
			{
				this.labelContact.Text = string.Format("{0}\r\n{1}\r\nCodice ufficio:{2}", c.Denominazione, c.Ufficio, c.CodiceUnico);
			}
			else
			{
				this.labelContact.Text = "";
			}

		}
		private void glCliente_Popup(object sender, EventArgs e)
		{
			// The client popup is set to the editor's own width. The withholding popup is fixed at
			// 500×200 and the cassa popup at 600 wide.
			var popup = (((IPopupControl)sender).PopupWindow as PopupGridLookUpEditForm);
			popup.Width = (sender as Control).Width;
		}

		private void fe_tiporitenuta_Popup(object sender, EventArgs e)
		{
			var popup = (((IPopupControl)sender).PopupWindow as PopupGridLookUpEditForm);
			popup.Width = 500;
			popup.Height = 200;
		}

		private void fe_tipocassa_Popup(object sender, EventArgs e)
		{
			var popup = (((IPopupControl)sender).PopupWindow as PopupGridLookUpEditForm);
			popup.Width = 600;
		}

		/// <summary>
		/// Button index 1 is the Delete button added in the designer after the Combo button at
		/// index 0. Clearing the value to null makes SaveFields store whatever Converter.ToString
		/// gives for null.
		/// </summary>
		private void fe_natura_ButtonClick(object sender, DevExpress.XtraEditors.Controls.ButtonPressedEventArgs e)
		{
			if (e.Button.Index == 1)
			{
				var edit = sender as DevExpress.XtraEditors.GridLookUpEdit;
				if (edit != null)
				{
					edit.EditValue = null;
				}
			}
		}

		private void fe_tipocassa_ButtonClick(object sender, DevExpress.XtraEditors.Controls.ButtonPressedEventArgs e)
		{
			if (e.Button.Index == 1)
			{
				var edit = sender as DevExpress.XtraEditors.GridLookUpEdit;
				if (edit != null)
				{
					edit.EditValue = null;
				}
			}
		}

		private void fe_tiporitenuta_ButtonClick(object sender, DevExpress.XtraEditors.Controls.ButtonPressedEventArgs e)
		{
			if (e.Button.Index == 1)
			{
				var edit = sender as DevExpress.XtraEditors.GridLookUpEdit;
				if (edit != null)
				{
					edit.EditValue = null;
				}
			}
		}

		/// <summary>
		/// Sets a discount of 0 and the company VAT rate on rows started from the new-item row at
		/// the bottom of the grid.
		/// </summary>
		private void gridView1_InitNewRow(object sender, InitNewRowEventArgs e)
		{
			(sender as GridView).SetRowCellValue(e.RowHandle, this.colDiscount, 0);
			(sender as GridView).SetRowCellValue(e.RowHandle, this.colVAT, CompanyData.Company.IVA);
		}

		/// <summary>
		/// Saves first and returns false if saving fails. If the invoice already has a sending
		/// number (UnivocoInvio above 0), it asks whether to raise it, and Cancel aborts. A first
		/// send always raises it. Returns true only when CreateElectronicInvoice returns a
		/// non-empty path, but the tree node is refreshed in either case.
		/// </summary>
		public bool CreateXML()
		{
			try
			{
				if (this.SaveFields())
				{
					Modified = false;
					bool toIncrement = false;
					if (this.Item.UnivocoInvio > 0)
					{
						var need = MessageBox.Show("Aumentare il numero progressivo di invio ?", "Crea XML", MessageBoxButtons.YesNoCancel);
						if (need == DialogResult.Cancel) return false;
						if (need == DialogResult.Yes) toIncrement = true;
					}
					else
					{
						toIncrement = true;
					}

					string xmlPath = Item.CreateElectronicInvoice(null, toIncrement);
					if (this.CurrentTag != null)
					{
						this.CurrentTag.Id = this.Item.Id;
						if (this.CurrentTag.Node != null)
						{
							this.CurrentTag.Node.Text = this.Item.ToString();
						}
					}
					if (string.IsNullOrEmpty(xmlPath))
					{
						return false;
					}
					else
					{
						return true;
					}
				}
				return false;
			}
			catch (Exception ex)
			{
				Program.Log(ex);
				return false;
			}
		}

		/// <summary>
		/// Returns false unless XmlFileName exists on disk. With UseDike set and a non-empty
		/// DikePath, it runs that program with the quoted XML, P7M and log paths. It blocks until
		/// the process exits and treats a start and exit without an exception as success.
		/// </summary>
		public bool SignXML()
		{
			try
			{
				string xmlPath = this.Item.XmlFileName;
				if (!File.Exists(xmlPath))
				{
					return false;
				}
				// If UseDike is set but DikePath is empty, neither signing path runs and the
				// method returns false.
				if (Properties.Settings.Default.UseDike)
				{
					if (!string.IsNullOrEmpty(Properties.Settings.Default.DikePath))
					{
						try
						{
							string args = string.Format("\"{0}\" \"{1}\" \"{2}\"", this.Item.XmlFileName, this.Item.PathP7M, this.Item.LogFileName);
							System.Diagnostics.ProcessStartInfo startInfo = new System.Diagnostics.ProcessStartInfo();
							startInfo.CreateNoWindow = false;
							startInfo.UseShellExecute = false;
							startInfo.FileName = Properties.Settings.Default.DikePath;
							startInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal;
							startInfo.Arguments = args;
							startInfo.WorkingDirectory = Path.GetDirectoryName(Properties.Settings.Default.DikePath);
							try
							{
								using (System.Diagnostics.Process process = System.Diagnostics.Process.Start(startInfo))
								{
									process.WaitForExit();
								}
							}
							catch (Exception ex)
							{
								Program.Log(ex);
								return false;
							}
							// The old copy is deleted first because File.Copy without the
							// overwrite flag throws when the target exists.
							if (!string.IsNullOrEmpty(Program.CloudFolder))
							{
								if (File.Exists(Path.Combine(Program.CloudFolder, this.Item.FileName + ".p7m")))
								{
									File.Delete(Path.Combine(Program.CloudFolder, this.Item.FileName + ".p7m"));
								}
								File.Copy(this.Item.PathP7M, Path.Combine(Program.CloudFolder, this.Item.FileName + ".p7m"));
							}
							return true;
						}
						catch (Exception ex)
						{
							Program.Log(ex);
						}
					}
				}
				else
				{
					// Internal signing uses the company's signature holder and PIN. On success the
					// signed file is expected at xmlPath plus ".p7m".
					if (FatturaElettronica.SignXML(xmlPath, CompanyData.Company.IntestatarioFirma, CompanyData.Company.PINFirma))
					{
						xmlPath += ".p7m";
						if (!string.IsNullOrEmpty(Program.CloudFolder))
						{
							if (File.Exists(Path.Combine(Program.CloudFolder, this.Item.FileName + ".p7m")))
							{
								File.Delete(Path.Combine(Program.CloudFolder, this.Item.FileName + ".p7m"));
							}
							File.Copy(xmlPath, Path.Combine(Program.CloudFolder, this.Item.FileName + ".p7m"));
						}
						return true;
					}
				}
				return false;
			}
			catch (Exception ex)
			{
				Program.Log(ex);
				return false;
			}
		}

		/// <summary>
		/// When P7MFileName is missing, it tries to read the file anyway and returns false if the
		/// read throws or yields no bytes. If DataInvio is already set and the user answers No, it
		/// shows an error and stops. Otherwise DataInvio is stamped and saved before any mail
		/// opens.
		/// </summary>
		public bool SendInvoice2()
		{
			Program.Log("PageInvoice.SendInvoice");
			try
			{
				string resultedFile = this.Item.P7MFileName;
				if (!File.Exists(resultedFile))
				{
					Program.Log("PageInvoice.SendInvoice: no file name exist " + resultedFile);
					try
					{
						var bytes = System.IO.File.ReadAllBytes(resultedFile);
						if (bytes == null || bytes.Length == 0)
						{
							Program.Log("PageInvoice.SendInvoice: REALLY no file name exist " + resultedFile);
							return false;
						}
					}
					catch (Exception ex)
					{
						Program.Log("PageInvoice.SendInvoice: exception while trying read file " + resultedFile);
						Program.Log(ex);
						return false;
					}
				}
				if (this.Item.DataInvio > DateTime.MinValue)
				{
					if (MessageBox.Show("Si vuole mantenere il numero di invio progressivo esistente ?", "Numero progressivo", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
					{
						MessageBox.Show("Per modificare il numero progressivo, selezionare prima MODIFICA FATTURA", "Numero progressivo", MessageBoxButtons.OK, MessageBoxIcon.Error);
						return false;
					}
				}
				this.Item.DataInvio = DateTime.Now;
				this.Item.Save(Program.Connection);
				try
				{
					System.Windows.Forms.Application.UseWaitCursor = true;
					// The mail is built on a worker thread while the UI shows the wait cursor. The
					// method returns true once the thread starts, not once a mail is sent.
					System.Threading.Thread thread = new System.Threading.Thread(() =>
					{
						try
						{
							// Outlook is created through its COM ProgID with late binding through
							// dynamic. CreateItem(0) asks for a mail item, and the message gets
							// fixed To, subject and body text.
							dynamic oApp = Activator.CreateInstance(Type.GetTypeFromProgID("Outlook.Application"));
							dynamic Msg = oApp.CreateItem(0);
							Msg.To = "me@abc.com";
							Msg.Subject = "This is the subject";
							Msg.Body = "This is the body";
							Msg.Display(true);
						}
						catch (Exception ex)
						{
							Program.Log(ex);
						}
						finally
						{
							// UseWaitCursor is reset through Invoke so the change runs on the UI
							// thread that owns this control.
							this.Invoke(new MethodInvoker(() =>
							{
								System.Windows.Forms.Application.UseWaitCursor = false;
							}));
						}
					});
					thread.Name = "PageInvoice.SendInvoice";
					thread.Start();
				}
				catch (Exception ex)
				{
					Program.Log(ex);
				}
				if (this.CurrentTag != null)
				{
					this.CurrentTag.Id = this.Item.Id;
					if (this.CurrentTag.Node != null)
					{
						this.CurrentTag.Node.Text = this.Item.ToString();
					}
				}
				return true;
			}
			catch (Exception ex)
			{
				System.Windows.Forms.MessageBox.Show(ex.Message);
			}
			return false;
		}

		/// <summary>
		/// Saves, then always creates the XML with the sending number raised. Its returned path res
		/// becomes the attachment. Returns false if saving fails or no path comes back. As in
		/// SendInvoice2, true only means the Outlook thread started.
		/// </summary>
		public bool SendInvoice()
		{
			string res = null;
			try
			{
				if (this.SaveFields())
				{
					this.Modified = false;
					res = Item.CreateElectronicInvoice(null, true);
					if (string.IsNullOrEmpty(res))
					{
						return false;
					}
				}
				else
				{
					return false;
				}
				try
				{
					System.Windows.Forms.Application.UseWaitCursor = true;
					System.Threading.Thread thread = new System.Threading.Thread(() => {
						try
						{
							Microsoft.Office.Interop.Outlook.Application oApp = new Microsoft.Office.Interop.Outlook.Application();
							Microsoft.Office.Interop.Outlook.Account accountToSendFrom = null;
							String email = CompanyData.Company.AccountOutlook;
							if (!String.IsNullOrEmpty(email))
							{
								// Picks the Outlook account whose DisplayName equals
								// AccountOutlook. With no match, or an empty setting, the
								// profile's default account sends.
								foreach (Microsoft.Office.Interop.Outlook.Account acc in oApp.Session.Accounts)
								{
									if (acc.DisplayName == email)
									{
										accountToSendFrom = acc;
										break;
									}
								}

							}
							Microsoft.Office.Interop.Outlook.MailItem Msg = (Microsoft.Office.Interop.Outlook.MailItem)oApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem);
							// Strips two extensions from the path, so "name.xml.p7m" gives the
							// subject "name".
							Msg.Subject = System.IO.Path.GetFileNameWithoutExtension(System.IO.Path.GetFileNameWithoutExtension(res));
							Msg.Body = "Fattura Elettronica";
							if (accountToSendFrom != null)
							{
								Msg.SendUsingAccount = accountToSendFrom;
							}
							Msg.To = CompanyData.Company.PECGOV;
							Msg.Attachments.Add(res, Microsoft.Office.Interop.Outlook.OlAttachmentType.olByValue, 1, res);
							// Display(false) opens the message without blocking, so the user
							// reviews and sends it in Outlook.
							Msg.Display(false);
							accountToSendFrom = null;
							Msg = null;
							oApp = null;
						}
						catch (Exception ex)
						{
							Program.Log(ex);
						}
						finally {
							this.Invoke(new MethodInvoker(() => {
								System.Windows.Forms.Application.UseWaitCursor = false;
							}));
						}
					});
					thread.Name = "PageInvoice.SendInvoice";
					thread.Start();
				}
				catch (Exception ex)
				{
					Program.Log(ex);
				}
				if (this.CurrentTag != null)
				{
					this.CurrentTag.Id = this.Item.Id;
					if (this.CurrentTag.Node != null)
					{
						this.CurrentTag.Node.Text = this.Item.ToString();
					}
				}
				return true;
			}
			catch (Exception ex)
			{
				System.Windows.Forms.MessageBox.Show(ex.Message);
			}
			return false;
		}

		/// <summary>
		/// Button 0 inserts a new line above the focused row and button 1 deletes the selected
		/// rows. FocusedRowHandle counts only visible rows, while Rows still holds rows in the
		/// Deleted state. The loop therefore moves the insert index past each deleted row before
		/// it: with a focus of 2 and row 0 deleted, the line goes in at index 3.
		/// </summary>
		private void repVAT2_ButtonClick(object sender, DevExpress.XtraEditors.Controls.ButtonPressedEventArgs e)
		{
			if (e.Button.Index == 0)
			{
				int focusRow = this.gridView1.FocusedRowHandle;
				// A negative handle, such as the new-item row, inserts nothing.
				if (focusRow >= 0)
				{
					for (int i = 0; i < focusRow && i < this.Item.Lines.Rows.Count; i++)
					{
						if (this.Item.Lines.Rows[i].RowState == DataRowState.Deleted)
						{
							focusRow++;
						}
					}
					var line = this.Item.Lines.NewRow();
					line.BeginEdit();
					// Columns 6 and 7 are set by position, so these writes depend on the column
					// order of the Lines table.
					line[6] = 0;
					line[7] = CompanyData.Company.IVA;
					line.EndEdit();
					this.Item.Lines.Rows.InsertAt(line, focusRow);
					this.Modified = true;
				}
			}
			if (e.Button.Index == 1)
			{
				this.gridView1.DeleteSelectedRows();
				this.Modified = true;
			}
		}


		/// <summary>
		/// Fills an empty due date with the document date plus 30 days, so a document date of day D
		/// gives D+30. A due date already set is never overwritten.
		/// </summary>
		private void fe_datadoc_EditValueChanged(object sender, EventArgs e)
		{
			DateTime documentDate = Converter.ToDateTime(this.fe_datadoc.EditValue);
			if (documentDate > DateTime.MinValue)
			{
				DateTime dueDate = Converter.ToDateTime(this.fe_scadenza.EditValue);
				if (dueDate == DateTime.MinValue)
				{
					this.fe_scadenza.EditValue = documentDate.AddDays(30);
				}
			}
		}

		/// <summary>
		/// Button index 1 is the Delete button added in the designer, and it clears the contract
		/// date.
		/// </summary>
		private void fe_datacontratto_ButtonClick(object sender, DevExpress.XtraEditors.Controls.ButtonPressedEventArgs e)
		{
			if (e.Button.Index == 1)
			{
				this.fe_datacontratto.EditValue = null;
			}
		}
		/// <summary>
		/// Win32 CreateProcess declared through P/Invoke, taking the two structs below by
		/// reference.
		/// </summary>
		[DllImport("kernel32.dll", EntryPoint = "CreateProcess")]
		static extern bool CreateProcess(
	string lpApplicationName,
	string lpCommandLine,
	IntPtr lpProcessAttributes,
	IntPtr lpThreadAttributes,
	bool bInheritHandles,
	uint dwCreationFlags,
	IntPtr lpEnvironment,
	string lpCurrentDirectory,
	ref STARTUPINFO lpStartupInfo,
	out PROCESS_INFORMATION lpProcessInformation);

		/// <summary>
		/// Field order mirrors the Win32 STARTUPINFO layout, and cb is meant to hold the
		/// structure's size in bytes.
		/// </summary>
		public struct STARTUPINFO
		{
			public uint cb;
			public string lpReserved;
			public string lpDesktop;
			public string lpTitle;
			public uint dwX;
			public uint dwY;
			public uint dwXSize;
			public uint dwYSize;
			public uint dwXCountChars;
			public uint dwYCountChars;
			public uint dwFillAttribute;
			public uint dwFlags;
			public short wShowWindow;
			public short cbReserved2;
			public IntPtr lpReserved2;
			public IntPtr hStdInput;
			public IntPtr hStdOutput;
			public IntPtr hStdError;
		}

		public struct PROCESS_INFORMATION
		{
			public IntPtr hProcess;
			public IntPtr hThread;
			public uint dwProcessId;
			public uint dwThreadId;
		}

		/// <summary>
		/// Delete removes the selected rows only when no cell editor is open, so inside a cell the
		/// key still deletes text.
		/// </summary>
		private void gridControl1_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode==Keys.Delete)
			{
				if (!this.gridView1.IsEditing)
				{
					this.gridView1.DeleteSelectedRows();
					this.Modified = true;
				}
			}
		}
	}
}
