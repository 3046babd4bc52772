/*
 * End-to-end tests that drive the program's main window as a user would, then check what reaches
 * the tree and the SQLite database. StartTests repeats the start-up steps on an STA thread of
 * their own and covers choosing among several database files through a modal list. MainframeTests
 * opens a new shown Mainframe for each test on the shared thread that Ui runs. Records are entered
 * through tree selection, toolbar commands and named editors, and read back with Contact.FromId
 * and Invoice.FromId. The tests share one database through Program.Connection, so each one makes
 * its own records and finds them by id; Dispose closes the window answering No to any save prompt.
 */
using System;
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid;
using Xunit;

namespace FEx.Tests
{
	public class StartTests
	{
		[Fact]
		public void ProgramStartsIntoMainframeWithItsTree()
		{
			// The thread writes these three results, and they are asserted only after Join, on the
			// test thread.
			string[] top = null;
			bool tagged = false;
			Exception error = null;
			// The steps of Program.Main after its single-instance check, on a thread of their own.
			Thread thread = new Thread(() =>
			{
				try
				{
					// The update folder is set here, as at start-up, so the assertion further down
					// can check that the folder exists.
					Program.UpdateFolder = Program.CreateUpdatesDirectory();
					Application.EnableVisualStyles();
					Mainframe form = new Mainframe();
					// The tree is read once the window is on screen, then the window is closed,
					// which ends Application.Run and lets the thread finish.
					form.Shown += (s, e) =>
					{
						top = form.Tree.Nodes.Cast<TreeNode>().Select(n => n.Text).ToArray();
						// Ui.All walks nodes at every depth, so every node's TreeTag must point
						// back to that same node.
						tagged = Ui.All(form.Tree.Nodes).All(n => ((TreeTag)n.Tag).Node == n);
						form.Close();
					};
					Application.Run(form);
				}
				catch (Exception ex) { error = ex; }
			});
			// Windows Forms needs a single-threaded apartment for its windows.
			thread.SetApartmentState(ApartmentState.STA);
			thread.Start();
			// The bound keeps a hung message loop from hanging the run; a false Join fails the
			// test.
			Assert.True(thread.Join(60000));
			Assert.Null(error);
			Assert.Equal(new[] { "Azienda", "Clienti", "Fatture" }, top);
			Assert.True(tagged);
			Assert.True(Directory.Exists(Program.UpdateFolder));
			// With only the default database present, no choice is offered and that file is
			// created in the application folder.
			Assert.Equal(Mainframe.DefaultDBName, Program.DBName);
			Assert.True(File.Exists(Path.Combine(Program.ApplicationFolder, Program.DBName)));
		}

		[Fact]
		public void WithSeveralDatabasesTheUserPicksOne()
		{
			string other = Path.Combine(Program.ApplicationFolder, "Zeta.sqlite");
			string first = Program.DBName;
			// A first window is opened and disposed so the default database exists next to the
			// extra file, and two names are offered.
			Ui.Run(() => new Mainframe().Dispose());
			File.WriteAllBytes(other, new byte[0]);
			try
			{
				string[] offered = null;
				Ui.Run(() =>
				{
					// The constructor blocks in the modal dialog, and this timer ticks inside that
					// dialog's loop: it records the listed names, selects the second one and
					// presses the dialog's only button.
					using (System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 200 })
					{
						timer.Tick += (s, e) =>
						{
							Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Modal && f.Visible);
							if (dialog == null) { return; }
							ListBox list = Ui.Find<ListBox>(dialog).Single();
							offered = list.Items.Cast<string>().ToArray();
							list.SelectedIndex = 1;
							Ui.Find<Button>(dialog).Single().PerformClick();
						};
						timer.Start();
						new Mainframe().Dispose();
					}
				});
				// The default file is listed first, so index 1 in the handler picks Zeta.sqlite.
				Assert.Equal(new[] { Mainframe.DefaultDBName, "Zeta.sqlite" }, offered);
				Assert.Equal("Zeta.sqlite", Program.DBName);
			}
			finally
			{
				File.Delete(other);
				// The first database is restored so the tests that follow open it again.
				Program.DBName = first;
			}
		}
	}

	public class MainframeTests : IDisposable
	{
		readonly Mainframe frame;

		public MainframeTests()
		{
			// Built and shown on Ui's thread, because every control must be touched from the
			// thread that owns it.
			frame = Ui.Get(() => { Mainframe f = new Mainframe(); f.Show(); return f; });
		}

		public void Dispose()
		{
			Ui.Answering("No", () => frame.Close());
		}

		TreeNode Top(string text)
		{
			return frame.Tree.Nodes.Cast<TreeNode>().Single(n => n.Text == text);
		}

		TreeNode NodeOf(string top, long id)
		{
			// SingleOrDefault gives null when no node has the id, which the deletion test relies
			// on.
			return Top(top).Nodes.Cast<TreeNode>().SingleOrDefault(n => ((TreeTag)n.Tag).Id == id);
		}

		void Select(TreeNode node)
		{
			Ui.Run(() => frame.Tree.SelectedNode = node);
		}

		void Command(string text)
		{
			// Commands are found by their toolbar text, and Single fails if a text is missing or
			// repeated.
			Ui.Run(() => frame.Commands.Items.Cast<ToolStripItem>().Single(i => i.Text == text).PerformClick());
		}

		T Editor<T>(string name) where T : Control
		{
			// Named searches child controls at any depth and expects exactly one control with that
			// name.
			return Ui.Named<T>((Control)frame.CurrentPage, name);
		}

		GridControl Grid
		{
			get { return Editor<GridControl>("gridControl1"); }
		}

		PageInvoice Page
		{
			get { return (PageInvoice)frame.CurrentPage; }
		}

		long NewCustomer(string name, string office)
		{
			Command("Nuovo cliente");
			// The command shows a properties page for a new Contact; its fields are set on the
			// object itself, not through the grid.
			Contact contact = (Contact)((PageProperties)frame.CurrentPage).Item;
			Ui.Run(() =>
			{
				contact.Denominazione = name;
				contact.Ufficio = office;
				contact.Provincia = "MI";
				contact.SplitPayment = 1;
				Assert.True(frame.CurrentPage.MainSave());
			});
			// The Id is read after MainSave, which gives the new record its value.
			return contact.Id;
		}

		/// <summary>
		/// A new invoice entered on its page, each line typed into the grid's new-item row as
		/// description, quantity and price; saved with the save command.
		/// </summary>
		long NewInvoice(long customer, string number, params string[][] lines)
		{
			Command("Nuova fattura");
			Ui.Run(() =>
			{
				Editor<GridLookUpEdit>("glCliente").EditValue = customer;
				Editor<TextEdit>("fe_numerofattura").EditValue = number;
				Editor<DateEdit>("fe_datadoc").EditValue = new DateTime(2024, 3, 10);
				Editor<GridLookUpEdit>("fe_tipodocumento").EditValue = "TD01";
				foreach (string[] line in lines)
				{
					// Writing into the grid's new-item row adds a row, so the row just filled
					// becomes RowCount - 2 and takes the quantity in column 1 and the price in
					// column 3.
					Grid[0, Grid.RowCount - 1].Value = line[0];
					Grid[1, Grid.RowCount - 2].Value = line[1];
					Grid[3, Grid.RowCount - 2].Value = line[2];
				}
			});
			Command("Salva");
			// A successful save leaves the page unmodified.
			Assert.False(Page.Modified);
			return Page.Item.Id;
		}

		string[] Descriptions(DataTable lines)
		{
			// Rows marked deleted are skipped, because reading a field of a deleted DataRow
			// throws.
			return lines.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted).Select(r => (string)r["description"]).ToArray();
		}

		[Fact]
		public void CompanyDataSavedComesBackAfterReload()
		{
			Select(Top("Azienda"));
			CompanyData company = (CompanyData)((PageProperties)frame.CurrentPage).Item;
			Ui.Run(() =>
			{
				company.Anagrafica = "Studio Bianchi";
				company.PartitaIVA = "01234567890";
				company.IBAN = "IT60X0542811101000000123456";
				company.FilePath = "/fatture";
				company.CloudPath = "/cloud";
				company.IVA = 10;
				company.AlboData = new DateTime(2001, 2, 3);
				company.PECPort = 465;
				Assert.True(frame.CurrentPage.MainSave());
			});

			// A new CompanyData loaded from the connection proves the values were written, not
			// just held in memory.
			CompanyData reloaded = new CompanyData();
			Assert.True(reloaded.Load(Program.Connection));
			Assert.Equal("Studio Bianchi", reloaded.Anagrafica);
			Assert.Equal("01234567890", reloaded.PartitaIVA);
			Assert.Equal("IT60X0542811101000000123456", reloaded.IBAN);
			Assert.Equal("/fatture", reloaded.FilePath);
			Assert.Equal("/cloud", reloaded.CloudPath);
			Assert.Equal(10, reloaded.IVA);
			Assert.Equal(new DateTime(2001, 2, 3), reloaded.AlboData);
			Assert.Equal(465, reloaded.PECPort);
			Assert.Equal("sdi01@pec.fatturapa.it", reloaded.PECGOV);
		}

		[Fact]
		public void NewCustomerIsSavedAndListed()
		{
			long id = NewCustomer("Verdi Spa", "Ufficio acquisti");

			Assert.True(id > 0);
			Assert.Equal("Verdi Spa", NodeOf("Clienti", id).Text);
			// Contacts are reloaded from the database so FromId returns the stored values.
			Ui.Run(() => Contact.LoadContacts(Program.Connection));
			Contact stored = Contact.FromId(id);
			Assert.Equal("Ufficio acquisti", stored.Ufficio);
			Assert.Equal("MI", stored.Provincia);
			Assert.Equal(1, stored.SplitPayment);
		}

		[Fact]
		public void InvoiceIsSavedListedAndReopensWithItsValuesAndLines()
		{
			long customer = NewCustomer("Rossi Srl", "Acquisti");
			long id = NewInvoice(customer, "7", new[] { "Consulenza", "2", "50" }, new[] { "Licenza", "1", "100.5" });
			Assert.True(id > 0);
			Assert.Equal("7 10/03/2024 Rossi Srl", NodeOf("Fatture", id).Text);

			Select(Top("Fatture"));
			Assert.IsType<PageInvoices>(frame.CurrentPage);
			// Finds the grid row whose bound DataRowView carries the new invoice's id; Single
			// fails if it appears twice or not at all.
			int row = Ui.Get(() => Enumerable.Range(0, Grid.RowCount).Single(i => (long)((DataRowView)Grid.MainView.GetRow(i))["id"] == id));
			string[] shown = Ui.Get(() => Enumerable.Range(0, 6).Select(c => Convert.ToString(Grid[c, row].FormattedValue)).ToArray());
			// The first six columns as formatted text: customer name and office joined by " - ",
			// number, date, two empty columns, and a later date.
			Assert.Equal(new[] { "Rossi Srl - Acquisti", "7", "10/03/2024", "", "", "09/04/2024" }, shown);

			// A double click on the row opens the invoice.
			Ui.Run(() => Ui.Raise(Grid, typeof(DataGridView), "OnCellMouseDoubleClick", new DataGridViewCellMouseEventArgs(1, row, 0, 0, new MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))));
			Assert.Equal(id, Page.Item.Id);
			Assert.Same(NodeOf("Fatture", id), frame.Tree.SelectedNode);
			Assert.Equal(customer, Editor<GridLookUpEdit>("glCliente").EditValue);
			Assert.Equal("7", Editor<TextEdit>("fe_numerofattura").EditValue);
			Assert.Equal(new DateTime(2024, 3, 10), Editor<DateEdit>("fe_datadoc").EditValue);
			Assert.Equal("TD01", Editor<GridLookUpEdit>("fe_tipodocumento").EditValue);
			Assert.Equal(new[] { "Consulenza", "Licenza" }, Descriptions(Page.Item.Lines));
			// The second line's price comes back as the number typed as "100.5".
			Assert.Equal(new[] { 100.5 }, Page.Item.Lines.Rows.Cast<DataRow>().Skip(1).Select(r => (double)r["price"]));
			// 200.50 at the company's VAT rate, the default of every line.
			double vat = CompanyData.Company.IVA;
			// For example, at a rate of 22: 2 × 50 + 1 × 100.5 = 200.5, VAT 200.5 × 22 / 100 =
			// 44.11, total 244.61.
			Assert.Equal(Math.Round(200.5 + Math.Round(200.5 * vat / 100, 2), 2), Page.Item.Total);
			Assert.False(Page.Modified);
		}

		[Fact]
		public void GridLinesAreInsertedAboveTheFocusedOneAndDeleted()
		{
			long customer = NewCustomer("Neri", "");
			long id = NewInvoice(customer, "8", new[] { "A", "1", "1" }, new[] { "B", "1", "1" }, new[] { "C", "1", "1" });
			// The invoice is reopened so its lines come from the database in stored order: A at
			// row 0, B at row 1, C at row 2.
			Ui.Run(() => Mainframe.OpenInvoice((int)id));

			Ui.Run(() =>
			{
				// Delete on the focused line B, then the insert button of line C: the new line
				// goes above C, after B that is still in the table as deleted.
				Grid.CurrentCell = Grid[0, 1];
				Ui.Raise(Grid, typeof(Control), "OnKeyDown", new KeyEventArgs(Keys.Delete));
				Ui.Raise(Grid, typeof(DataGridView), "OnCellContentClick", new DataGridViewCellEventArgs(6, 1));
				Grid[0, 1].Value = "N";
			});
			// Deleting and inserting lines marks the page as modified before the save.
			Assert.True(Page.Modified);
			Command("Salva");

			Invoice stored = Invoice.FromId(id);
			Assert.Equal(new[] { "A", "N", "C" }, Descriptions(stored.Lines));
			// A line inserted from the grid gets no discount and the company's VAT rate.
			Assert.Equal(0.0, stored.Lines.Rows[1]["discount"]);
			Assert.Equal(CompanyData.Company.IVA, stored.Lines.Rows[1]["vat"]);
		}

		[Fact]
		public void SaveTakesTheValueStillBeingTypedInALineOrADateField()
		{
			long customer = NewCustomer("Arancio", "");
			long id = NewInvoice(customer, "12", new[] { "Riga", "2", "5" });

			Ui.Run(() =>
			{
				Grid.Focus();
				Grid.CurrentCell = Grid[3, 0];
				// The price is left in the cell's editor and not committed; Salva must end that
				// edit to store 30.
				Grid.BeginEdit(true);
				Grid.EditingControl.Text = "30";
			});
			Command("Salva");
			Assert.Equal(30.0, Invoice.FromId(id).Lines.Rows[0]["price"]);

			DateEdit date = Editor<DateEdit>("fe_scadenza");
			Ui.Run(() =>
			{
				date.Focus();
				// The date is only typed as text in the field, in the current culture's short
				// format, when Salva runs.
				date.Text = new DateTime(2024, 5, 31).ToShortDateString();
			});
			Command("Salva");
			Assert.Equal(new DateTime(2024, 5, 31), Invoice.FromId(id).ScadenzaFattura);
		}

		[Fact]
		public void UnsavedChangesPromptCancelKeepsThePage()
		{
			// A new invoice page starts out modified, so leaving it asks the question captioned
			// Salva.
			Command("Nuova fattura");
			ITreePageController page = frame.CurrentPage;
			TreeNode node = frame.Tree.SelectedNode;

			// Cancel at that prompt must undo the change of selection as well as keep the page.
			Assert.Equal(new[] { "Salva" }, Ui.Answering("Cancel", () => Select(Top("Azienda"))));
			Assert.Same(page, frame.CurrentPage);
			Assert.Same(node, frame.Tree.SelectedNode);
		}

		[Fact]
		public void CreditNoteTakesTD04TodayAndTheSourceLinesAsItsOwn()
		{
			long customer = NewCustomer("Gialli", "");
			long source = NewInvoice(customer, "9", new[] { "Canone", "1", "80" }, new[] { "Assistenza", "3", "20" });

			Command("Nota di credito");
			// The credit note is a new record, with id 0 until saved, built from the invoice
			// shown.
			Assert.Equal(0, Page.Item.Id);
			Assert.Equal("TD04", Editor<GridLookUpEdit>("fe_tipodocumento").EditValue);
			Assert.Equal(DateTime.Today, Editor<DateEdit>("fe_datadoc").EditValue);
			Command("Salva");

			long credit = Page.Item.Id;
			Assert.NotEqual(source, credit);
			Invoice stored = Invoice.FromId(credit);
			Assert.Equal("TD04", stored.TipoDocumento);
			Assert.Equal(DateTime.Today, stored.DataDocumento);
			Assert.Equal(customer, stored.ContactId);
			Assert.Equal(new[] { "Canone", "Assistenza" }, Descriptions(stored.Lines));
			// The source keeps its lines, so the credit note's lines were saved as its own rows.
			Assert.Equal(new[] { "Canone", "Assistenza" }, Descriptions(Invoice.FromId(source).Lines));
		}

		[Fact]
		public void DeletingAnInvoiceRemovesItAndItsLines()
		{
			long customer = NewCustomer("Blu", "");
			long id = NewInvoice(customer, "10", new[] { "Riga", "1", "5" });

			// One confirmation captioned Elimina is answered Yes.
			Assert.Equal(new[] { "Elimina" }, Ui.Answering("Yes", () => Command("Elimina fattura")));
			Assert.Null(Invoice.FromId(id));
			using (SQLiteCommand cmd = new SQLiteCommand("SELECT COUNT(*) FROM invoice_lines WHERE invoice_id=:ID", Program.Connection))
			{
				cmd.Parameters.AddWithValue("ID", id);
				// SQLite returns COUNT as a 64-bit integer, hence the long zero.
				Assert.Equal(0L, cmd.ExecuteScalar());
			}
			Assert.Null(NodeOf("Fatture", id));
		}

		[Fact]
		public void DeletedCustomerLeavesTheCustomerList()
		{
			long customer = NewCustomer("Marrone", "");

			// Delete succeeds for a customer that no invoice uses.
			Ui.Run(() => Assert.True(Contact.FromId(customer).Delete()));
			Assert.Null(Contact.FromId(customer));
		}

		[Fact]
		public void DeletingACustomerUsedByAnInvoiceIsRefused()
		{
			long customer = NewCustomer("Viola", "");
			NewInvoice(customer, "11", new[] { "Riga", "1", "5" });
			Select(NodeOf("Clienti", customer));

			// Exactly one modal box, answered OK, is shown when the customer is used by an
			// invoice; the node and the record stay.
			Assert.Single(Ui.Answering("OK", () => Command("Elimina cliente")));
			Assert.NotNull(NodeOf("Clienti", customer));
			Ui.Run(() => Contact.LoadContacts(Program.Connection));
			Assert.NotNull(Contact.FromId(customer));
		}
	}
}
