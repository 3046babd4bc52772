using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace FEx
{
	/// <summary>
	/// The main window: the commands above, the tree of company, customers and invoices on the
	/// left and the page of the selected node on the right.
	/// </summary>
	public class Mainframe : Form
	{
		public const string DefaultDBName = "FEx.sqlite";

		public static Mainframe MainWindow;

		internal readonly TreeView Tree = new TreeView();
		internal readonly ToolStrip Commands = new ToolStrip();
		private readonly Panel pageArea = new Panel();
		private readonly ToolStripButton btnSave, btnDeleteCustomer, btnCreditNote, btnDeleteInvoice, btnCreateXML, btnSign, btnSend;
		private TreeNode nodeCompany, nodeCustomers, nodeInvoices, shownNode;
		private long creditNoteFrom = -1;

		public ITreePageController CurrentPage { get; private set; }

		public Mainframe()
		{
			MainWindow = this;
			Program.DBName = ChooseDatabase();
			this.Text = "FEx - " + Program.DBName;
			this.Size = new Size(1500, 800);

			btnSave = AddCommand("Salva", () => CurrentPage.MainSave());
			AddCommand("Nuovo cliente", () => SelectNew(nodeCustomers, "Nuovo cliente", -1));
			btnDeleteCustomer = AddCommand("Elimina cliente", DeleteCustomer);
			AddCommand("Nuova fattura", () => SelectNew(nodeInvoices, "Nuovo documento", -1));
			btnCreditNote = AddCommand("Nota di credito", () => SelectNew(nodeInvoices, "Nuovo documento", CurrentInvoice.Item.Id));
			btnDeleteInvoice = AddCommand("Elimina fattura", DeleteInvoice);
			btnCreateXML = AddCommand("Crea XML", () => CurrentInvoice.CreateXML());
			btnSign = AddCommand("Firma", () => CurrentInvoice.SignXML());
			btnSend = AddCommand("Invia", () => CurrentInvoice.SendInvoice());

			Tree.Dock = DockStyle.Left;
			Tree.Width = 300;
			Tree.HideSelection = false;
			// Another page replaces the current one only when the current one agrees to close.
			Tree.BeforeSelect += (s, e) => e.Cancel = CurrentPage != null && !CurrentPage.CanClose();
			Tree.AfterSelect += (s, e) => ShowPage(e.Node);
			pageArea.Dock = DockStyle.Fill;
			pageArea.AutoScroll = true;
			this.Controls.Add(pageArea);
			this.Controls.Add(new Splitter { Dock = DockStyle.Left });
			this.Controls.Add(Tree);
			this.Controls.Add(Commands);
			this.FormClosing += (s, e) => e.Cancel = CurrentPage != null && !CurrentPage.CanClose();

			nodeCompany = AddNode(Tree.Nodes, 0, "Azienda");
			nodeCustomers = AddNode(Tree.Nodes, 0, "Clienti");
			foreach (DataRow r in Contact.Contacts.Rows)
			{
				Contact c = new Contact(r);
				AddNode(nodeCustomers.Nodes, c.Id, c.Denominazione ?? "");
			}
			nodeInvoices = AddNode(Tree.Nodes, 0, "Fatture");
			foreach (DataRow r in Invoice.LoadInvoices(Program.Connection).Rows)
			{
				Invoice invoice = new Invoice(r, null);
				AddNode(nodeInvoices.Nodes, invoice.Id, invoice.ToString());
			}
			Tree.ExpandAll();
			UpdateCommands();
		}

		/// <summary>
		/// The database file in ApplicationFolder: the user picks one when there are several,
		/// otherwise the one there, or a new file with the default name.
		/// </summary>
		private static string ChooseDatabase()
		{
			string[] files = Directory.GetFiles(Program.ApplicationFolder, "*.sqlite").Select(Path.GetFileName).OrderBy(f => f).ToArray();
			if (files.Length == 0) { return DefaultDBName; }
			if (!Program.HasMultipleDB) { return files[0]; }
			using (Form dialog = new Form { Text = "Scegliere il database", StartPosition = FormStartPosition.CenterScreen })
			{
				ListBox list = new ListBox { Dock = DockStyle.Fill, IntegralHeight = false };
				list.Items.AddRange(files);
				list.SelectedIndex = 0;
				list.DoubleClick += (s, e) => dialog.DialogResult = DialogResult.OK;
				Button ok = new Button { Text = "OK", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
				dialog.Controls.Add(list);
				dialog.Controls.Add(ok);
				dialog.AcceptButton = ok;
				dialog.ShowDialog();
				return (string)list.SelectedItem ?? files[0];
			}
		}

		private ToolStripButton AddCommand(string text, Action action)
		{
			ToolStripButton button = new ToolStripButton(text);
			// The value being typed is taken first, as leaving its field would: the buttons take no focus.
			// ValidateChildren, as Mono has no ContainerControl.Validate.
			button.Click += (s, e) => { this.ValidateChildren(); action(); };
			Commands.Items.Add(button);
			return button;
		}

		private static TreeNode AddNode(TreeNodeCollection nodes, long id, string text)
		{
			TreeTag tag = new TreeTag(id);
			tag.Node = nodes.Add(text);
			tag.Node.Tag = tag;
			return tag.Node;
		}

		private PageInvoice CurrentInvoice
		{
			get { return CurrentPage as PageInvoice; }
		}

		public void EnableSave(bool enable)
		{
			btnSave.Enabled = enable;
			// A save can give the invoice its id, which the credit note needs.
			UpdateCommands();
		}

		private void UpdateCommands()
		{
			bool invoice = CurrentInvoice != null;
			btnDeleteCustomer.Enabled = CurrentPage is PageProperties && ((PageProperties)CurrentPage).Item is Contact;
			btnCreditNote.Enabled = invoice && CurrentInvoice.Item.Id > 0;
			btnDeleteInvoice.Enabled = btnCreateXML.Enabled = btnSign.Enabled = btnSend.Enabled = invoice;
		}

		private void ShowPage(TreeNode node)
		{
			// A customer or invoice node that was never saved, or was deleted, goes once it is left.
			if (shownNode != null && shownNode != node && (shownNode.Parent == nodeCustomers || shownNode.Parent == nodeInvoices) && ((TreeTag)shownNode.Tag).Id <= 0)
			{
				shownNode.Remove();
			}
			shownNode = node;
			while (pageArea.Controls.Count > 0)
			{
				pageArea.Controls[0].Dispose();
			}
			CurrentPage = null;
			EnableSave(false);

			TreeTag tag = (TreeTag)node.Tag;
			Control page = null;
			if (node == nodeCompany)
			{
				page = new PageProperties(CompanyData.Company, () => CompanyData.Company.Save(Program.Connection), () => CompanyData.Company.Load(Program.Connection));
			}
			else if (node == nodeInvoices)
			{
				page = new PageInvoices { DataSource = Invoice.LoadInvoices(Program.Connection) };
			}
			else if (node.Parent == nodeCustomers)
			{
				Contact contact = tag.Id > 0 ? Contact.FromId(tag.Id) : Contact.New();
				page = new PageProperties(contact, () => SaveContact(contact, tag), () => Contact.LoadContacts(Program.Connection));
			}
			else if (node.Parent == nodeInvoices)
			{
				PageInvoice invoice = new PageInvoice();
				invoice.NavigateTo(tag, creditNoteFrom);
				page = invoice;
			}

			if (page != null)
			{
				page.Dock = DockStyle.Fill;
				pageArea.Controls.Add(page);
				CurrentPage = (ITreePageController)page;
			}
			UpdateCommands();
		}

		private static bool SaveContact(Contact contact, TreeTag tag)
		{
			if (!contact.Save(Program.Connection)) { return false; }
			tag.Id = contact.Id;
			tag.Node.Text = contact.Denominazione ?? "";
			return true;
		}

		/// <summary>
		/// Adds a node for a new customer or invoice (a credit note of fromId when that is above 0)
		/// and shows it; the node goes again when the current page refuses to close.
		/// </summary>
		private void SelectNew(TreeNode parent, string text, long fromId)
		{
			TreeNode node = AddNode(parent.Nodes, 0, text);
			creditNoteFrom = fromId;
			Tree.SelectedNode = node;
			creditNoteFrom = -1;
			if (Tree.SelectedNode != node)
			{
				node.Remove();
			}
		}

		/// <summary>
		/// After a delete the node loses its id, and so goes when its parent is shown.
		/// </summary>
		private void LeaveDeleted(TreeNode parent)
		{
			((TreeTag)Tree.SelectedNode.Tag).Id = 0;
			CurrentPage = null;
			Tree.SelectedNode = parent;
		}

		private void DeleteCustomer()
		{
			Contact contact = (Contact)((PageProperties)CurrentPage).Item;
			// Contact.Delete refuses, with its message, a customer that invoices use.
			if (contact.Delete())
			{
				Contact.LoadContacts(Program.Connection);
				LeaveDeleted(nodeCustomers);
			}
		}

		private void DeleteInvoice()
		{
			if (CurrentInvoice.Delete())
			{
				LeaveDeleted(nodeInvoices);
			}
		}

		/// <summary>
		/// Shows the invoice's node, as a double click in the invoice list asks.
		/// </summary>
		public static void OpenInvoice(int id)
		{
			foreach (TreeNode node in MainWindow.nodeInvoices.Nodes)
			{
				if (((TreeTag)node.Tag).Id == id)
				{
					MainWindow.Tree.SelectedNode = node;
					return;
				}
			}
		}
	}
}
