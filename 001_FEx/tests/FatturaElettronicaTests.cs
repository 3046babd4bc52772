/*
 * Tests of the electronic invoice commands on one invoice page, checked against the files and mail
 * they produce. The constructor fills the shared CompanyData.Company, saves a split-payment
 * contact and an invoice with two lines, opens a new main window and selects that invoice's node
 * so its page becomes current. Each test then runs toolbar commands on the UI thread through Ui
 * and reads the generated XML, the signed P7M, the copy in the cloud folder or the mail written to
 * disk. Settings, the Outlook accounts and the temporary folder are shared or external, so Dispose
 * resets them.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Security.Cryptography.Pkcs;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Linq;
using System.Xml.XPath;
using DevExpress.XtraEditors;
using Microsoft.Office.Interop.Outlook;
using MimeKit;
using Xunit;

namespace FEx.Tests
{
	/// <summary>
	/// The electronic invoice of a public administration with two lines at 22 % and 4 %, made,
	/// signed and sent through the invoice page's commands.
	/// </summary>
	public class FatturaElettronicaTests : IDisposable
	{
		/// <summary>
		/// Static so the certificate is added once per run, although each test gets a new instance
		/// of the class.
		/// </summary>
		static bool certificateInstalled;
		/// <summary>
		/// A unique folder for each instance keeps the files of one test from being read by
		/// another; Dispose deletes it.
		/// </summary>
		readonly string folder = Path.Combine(Path.GetTempPath(), "fex " + Guid.NewGuid().ToString("N"));
		readonly Mainframe frame;

		public FatturaElettronicaTests()
		{
			Directory.CreateDirectory(Path.Combine(folder, "cloud"));
			long id = Ui.Get(() =>
			{
				// DBName can still be empty when no window has opened yet in this run.
				if (string.IsNullOrEmpty(Program.DBName)) { Program.DBName = Mainframe.DefaultDBName; }
				CompanyData company = CompanyData.Company;
				company.Anagrafica = "Studio Bianchi srl";
				company.PartitaIVA = company.CodiceFiscale = "01234567890";
				company.Indirizzo = "Via Roma 1";
				company.CAP = "00100";
				company.Comune = "Roma";
				company.Provincia = "RM";
				company.RegimeFiscale = "RF01";
				company.IBAN = "IT60X0542811101000000123456";
				company.Banca = "Banca di Prova";
				company.FilePath = Path.Combine(folder, "fatture");
				company.CloudPath = Path.Combine(folder, "cloud");
				company.PECGOV = "sdi01@pec.fatturapa.it";
				company.AccountOutlook = "fatture@pec.example.it";
				company.IntestatarioFirma = "Mario Rossi";

				Contact contact = Contact.New();
				contact.Denominazione = "Comune di Prova";
				contact.CodiceUnico = "UFABCD";
				contact.CodiceFiscale = "80012345678";
				contact.Indirizzo = "Piazza Duomo 1";
				contact.CAP = "20100";
				contact.Comune = "Milano";
				contact.SplitPayment = 1;
				contact.Save(Program.Connection);

				Invoice.LoadInvoices(Program.Connection);
				Invoice invoice = Invoice.New();
				invoice.ContactId = contact.Id;
				invoice.NumeroFattura = "7";
				invoice.DataDocumento = new DateTime(2024, 3, 10);
				invoice.ScadenzaFattura = new DateTime(2024, 4, 9);
				invoice.TipoDocumento = "TD01";
				invoice.CausalePagamento = "TP02";
				invoice.CIG = "Z1234567890";
				invoice.Note = "Servizi di marzo";
				// After two leading nulls come description, quantity, unit, price, discount
				// percent and VAT rate, as the XML test reads them back.
				invoice.Lines.Rows.Add(null, null, "Consulenza", 2, "ore", 100, 10, 22);
				invoice.Lines.Rows.Add(null, null, "Libro", 1, "pz", 50, 0, 4);
				invoice.Save(Program.Connection);
				return invoice.Id;
			});

			// The invoice's node in the tree of a new main window opens its page.
			Mainframe f = null;
			// Any modal box the new window shows at start is closed with OK.
			Ui.Answering("OK", () => { f = new Mainframe(); f.Show(); });
			frame = f;
			// The third top node holds the invoices; selecting the new one opens its page.
			Ui.Run(() => frame.Tree.SelectedNode = frame.Tree.Nodes[2].Nodes.Cast<TreeNode>().Single(n => ((TreeTag)n.Tag).Id == id));
		}

		public void Dispose()
		{
			// Settings.Default is one shared instance, so the Dike choice made by one test is
			// undone before the next runs.
			Properties.Settings.Default["UseDike"] = false;
			RunningOutlook.Reset();
			Ui.Answering("No", () => frame.Close());
			Directory.Delete(folder, true);
		}

		Invoice Item
		{
			// Read on the UI thread, which owns the page.
			get { return Ui.Get(() => ((PageInvoice)frame.CurrentPage).Item); }
		}

		void Click(string command)
		{
			// Click runs on the calling thread, for use inside Ui.Answering, which already runs on
			// the UI thread; Command wraps it in Ui.Run.
			frame.Commands.Items.Cast<ToolStripItem>().Single(i => i.Text == command).PerformClick();
		}

		void Command(string command)
		{
			Ui.Run(() => Click(command));
		}

		static string Value(XElement root, string path)
		{
			// A missing path makes XPathSelectElement return null, so a missing element fails the
			// test with an exception.
			return root.XPathSelectElement(path).Value;
		}

		[Fact]
		public void CreateXmlWritesBothPartiesLinesSummariesAndPayment()
		{
			// The file name uses the next progressive in five digits, for example 42 gives _00042.
			int progressive = CompanyData.Company.ProgressivoInvio + 1;
			Command("Crea XML");

			string path = Path.Combine(folder, "fatture", string.Format("IT01234567890_{0:D5}.xml", progressive));
			Assert.Equal(path, Item.XmlFileName);
			XElement x = XElement.Load(path);
			Assert.Equal("FPA12", (string)x.Attribute("versione"));
			Assert.Equal(progressive.ToString("D5"), Value(x, "FatturaElettronicaHeader/DatiTrasmissione/ProgressivoInvio"));
			Assert.Equal("UFABCD", Value(x, "FatturaElettronicaHeader/DatiTrasmissione/CodiceDestinatario"));
			Assert.Equal("01234567890", Value(x, "FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/IdFiscaleIVA/IdCodice"));
			Assert.Equal("Studio Bianchi srl", Value(x, "FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/Anagrafica/Denominazione"));
			Assert.Equal("Comune di Prova", Value(x, "FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/Anagrafica/Denominazione"));
			Assert.Equal("Milano", Value(x, "FatturaElettronicaHeader/CessionarioCommittente/Sede/Comune"));

			XElement body = x.Element("FatturaElettronicaBody");
			// The total 271.60 is 180.00 + 50.00 taxable plus 39.60 + 2.00 VAT.
			Assert.Equal("TD01|2024-03-10|7|271.60|Servizi di marzo", string.Join("|", new[] { "TipoDocumento", "Data", "Numero", "ImportoTotaleDocumento", "Causale" }
				.Select(e => Value(body, "DatiGenerali/DatiGeneraliDocumento/" + e))));
			Assert.Equal("Z1234567890", Value(body, "DatiGenerali/DatiContratto/CodiceCIG"));
			Assert.Equal(new[] { "1|Consulenza|2.00|100.00|10.00|180.00|22.00", "2|Libro|1.00|50.00||50.00|4.00" },
				body.Descendants("DettaglioLinee").Select(l => string.Join("|", l.Element("NumeroLinea").Value, l.Element("Descrizione").Value,
					l.Element("Quantita").Value, l.Element("PrezzoUnitario").Value, (string)l.XPathSelectElement("ScontoMaggiorazione/Percentuale"),
					l.Element("PrezzoTotale").Value, l.Element("AliquotaIVA").Value)));
			// Split payment: the administration pays the VAT, the company gets the taxable amount.
			Assert.Equal(new[] { "4.00|50.00|2.00|S", "22.00|180.00|39.60|S" }, body.Descendants("DatiRiepilogo")
				.Select(r => string.Join("|", r.Elements().Where(e => e.Name != "Natura").Select(e => e.Value))));
			// The amount due is 230.00, the taxable 180.00 + 50.00 alone, while the document total
			// is 271.60.
			Assert.Equal("TP02|MP05|2024-04-09|230.00|Banca di Prova|IT60X0542811101000000123456",
				string.Join("|", body.Element("DatiPagamento").Descendants().Where(e => !e.HasElements).Select(e => e.Value)));
		}

		[Fact]
		public void CreateXmlForAPrivateCustomerWithoutOfficeCodeAddressesCode0000000()
		{
			Ui.Run(() =>
			{
				// A contact with no office code and no split payment makes the private-customer
				// format.
				Contact contact = Contact.New();
				contact.Denominazione = "Paolo Neri";
				contact.CodiceFiscale = "NREPLA80A01H501U";
				contact.Save(Program.Connection);
				Ui.Named<GridLookUpEdit>((Control)frame.CurrentPage, "glCliente").EditValue = contact.Id;
			});
			Command("Crea XML");

			XElement x = XElement.Load(Item.XmlFileName);
			Assert.Equal("FPR12", (string)x.Attribute("versione"));
			Assert.Equal("FPR12|0000000", Value(x, "FatturaElettronicaHeader/DatiTrasmissione/FormatoTrasmissione") + "|" + Value(x, "FatturaElettronicaHeader/DatiTrasmissione/CodiceDestinatario"));
		}

		[Fact]
		public void ProgressiveNumberAdvancesOnlyWhenAsked()
		{
			Command("Crea XML");
			int first = Item.UnivocoInvio;
			Assert.Equal(first, CompanyData.Company.ProgressivoInvio);

			// A second Crea XML asks, in a box captioned Crea XML, whether to take a new number;
			// No keeps the number and the file.
			Assert.Equal(new[] { "Crea XML" }, Ui.Answering("No", () => Click("Crea XML")));
			Assert.Equal(first, Item.UnivocoInvio);
			Assert.Equal(first, CompanyData.Company.ProgressivoInvio);
			Assert.True(File.Exists(Item.XmlFileName));

			// Yes advances both the invoice's and the company's progressive by one.
			Ui.Answering("Yes", () => Click("Crea XML"));
			Assert.Equal(first + 1, Item.UnivocoInvio);
			Assert.Equal(first + 1, CompanyData.Company.ProgressivoInvio);
		}

		[Fact]
		public void SignGivesAP7MThatVerifiesAndHoldsTheXml()
		{
			if (!certificateInstalled)
			{
				// Puts the certificate with its key into the current user's store, as Mono keeps it.
				ProcessStartInfo certmgr = new ProcessStartInfo("certmgr", "-add -c -p prova My \"" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "signer.pfx") + "\"") { UseShellExecute = false, RedirectStandardOutput = true };
				// The output is read to the end before waiting, so a full pipe cannot block
				// certmgr.
				using (Process p = Process.Start(certmgr)) { p.StandardOutput.ReadToEnd(); p.WaitForExit(); }
				certificateInstalled = true;
			}
			Command("Crea XML");
			Command("Firma");

			Invoice item = Item;
			SignedCms cms = new SignedCms();
			cms.Decode(File.ReadAllBytes(item.P7MFileName));
			// True checks the signature alone, without validating the certificate chain.
			cms.CheckSignature(true);
			Assert.Equal(File.ReadAllBytes(item.XmlFileName), cms.ContentInfo.Content);
			Assert.Contains("CN=Mario Rossi", cms.SignerInfos[0].Certificate.Subject);
			// Signing also leaves a copy of the P7M in the cloud folder, named after the invoice's
			// FileName.
			Assert.Equal(File.ReadAllBytes(item.P7MFileName), File.ReadAllBytes(Path.Combine(folder, "cloud", item.FileName + ".p7m")));

			// A holder whose certificate the test did not install makes signing fail.
			Assert.False(FatturaElettronica.SignXML(item.XmlFileName, "Giuseppe Verdi", "1234"));
		}

		[Fact]
		public void SendShowsAMailToTheExchangeSystemWithTheXmlAttached()
		{
			// Two accounts, so the sender must be picked by the company's AccountOutlook, not
			// taken as the first.
			RunningOutlook.AddAccount("altro@example.it");
			RunningOutlook.AddAccount("fatture@pec.example.it");
			string outbox = Path.Combine(folder, "outlook");
			// The displayed mail is expected as an .eml file in this folder.
			Environment.SetEnvironmentVariable("OUTLOOK_DISPLAY_DIR", outbox);
			Command("Invia");

			// Outlook is driven on a thread of its own.
			MimeMessage mail = null;
			// Polls up to 100 × 200 ms, 20 seconds; until exactly one file exists, Single throws
			// and the loop tries again.
			for (int i = 0; i < 100 && mail == null; i++)
			{
				Thread.Sleep(200);
				try { mail = MimeMessage.Load(Directory.GetFiles(outbox, "*.eml").Single()); }
				catch (System.Exception) { }
			}
			Invoice item = Item;
			Assert.Equal("sdi01@pec.fatturapa.it", mail.To.Mailboxes.Single().Address);
			Assert.Equal("fatture@pec.example.it", mail.From.Mailboxes.Single().Address);
			Assert.Equal(item.FileName, mail.Subject);
			MimePart attachment = mail.Attachments.OfType<MimePart>().Single();
			Assert.Equal(Path.GetFileName(item.XmlFileName), attachment.FileName);
			MemoryStream content = new MemoryStream();
			attachment.Content.DecodeTo(content);
			Assert.Equal(File.ReadAllBytes(item.XmlFileName), content.ToArray());
		}

		[Fact]
		public void WithDikeTheSignerGetsTheThreePathsAndItsFileGoesToTheCloud()
		{
			// The external signer, in a folder off the PATH: records its arguments and writes the second.
			string dir = Path.Combine(folder, "firma digitale");
			// The folder's name holds a space, so the script is only found when each path reaches
			// it whole.
			string script = Path.Combine(dir, "dike.sh");
			string args = Path.Combine(folder, "args.txt");
			Directory.CreateDirectory(dir);
			// The script writes one argument per line and writes firmato into the second argument,
			// the P7M path.
			File.WriteAllText(script, "#!/bin/sh\nprintf '%s\\n' \"$@\" > '" + args + "'\necho firmato > \"$2\"\n");
			// Waiting for chmod makes the script executable before signing starts.
			Process.Start("chmod", "+x '" + script + "'").WaitForExit();
			Properties.Settings.Default["UseDike"] = true;
			Properties.Settings.Default["DikePath"] = script;
			Command("Crea XML");
			Assert.True(Ui.Get(() => ((PageInvoice)frame.CurrentPage).SignXML()));

			Invoice item = Item;
			// The signer gets, in order, the XML, the P7M to write and the log file.
			Assert.Equal(new[] { item.XmlFileName, item.PathP7M, item.LogFileName }, File.ReadAllLines(args));
			// echo adds a newline, and the cloud copy holds exactly what the signer wrote.
			Assert.Equal("firmato\n", File.ReadAllText(Path.Combine(folder, "cloud", item.FileName + ".p7m")));
		}
	}
}
