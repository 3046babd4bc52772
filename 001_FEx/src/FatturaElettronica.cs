/*
 * Builds the FatturaPA 1.2 XML of an invoice and signs it into a .p7m. CreateElectronicInvoice
 * picks the progressive send number and names the file from it. It then assembles the root from
 * Header and Body and writes the file. After the write it stores the number in the company, when
 * increment, and in the invoice. Header draws on CompanyData and the customer Contact. Body walks
 * Lines, sums taxable amounts per VAT rate, and derives the summaries and the payment from those
 * sums. SignXML reads that XML and writes the signed copy beside it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Security.Cryptography;
using System.Security.Cryptography.Pkcs;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Xml;
using System.Xml.Linq;

namespace FEx
{
	/// <summary>
	/// The electronic invoice: the FatturaPA 1.2 XML of the invoice and the names of its files.
	/// </summary>
	public partial class Invoice
	{
		/// <summary>
		/// Only the root is built in this namespace, written with the p prefix declared below; the
		/// children get plain names, so they are written in no namespace.
		/// </summary>
		private static readonly XNamespace ns = "http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v1.2";

		/// <summary>
		/// Writes the XML into folder (Program.InvoicesFolder when null) and returns its path, or ""
		/// after logging the error. With increment the company's progressive send number advances
		/// and is saved; otherwise the number the invoice was sent with is used again. The invoice
		/// is saved with that number.
		/// </summary>
		public string CreateElectronicInvoice(string folder, bool increment)
		{
			try
			{
				CompanyData company = CompanyData.Company;
				Contact contact = Contact.FromId(ContactId);
				// The exception ends in the catch below, which logs it, so a missing customer
				// makes the method return "".
				if (contact == null)
				{
					throw new InvalidOperationException("Cliente mancante");
				}

				// Example: with ProgressivoInvio 41, increment gives 42; without increment the
				// invoice's own UnivocoInvio is used again, so the same file name is written over.
				int number = increment ? company.ProgressivoInvio + 1 : UnivocoInvio;
				string path = Path.Combine(folder ?? Program.InvoicesFolder, NameFor(number) + ".xml");
				// GetFullPath gives a directory part to create even when folder is relative;
				// CreateDirectory leaves an existing folder as it is.
				Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(path)));

				XElement root = new XElement(ns + "FatturaElettronica",
					new XAttribute(XNamespace.Xmlns + "p", ns),
					new XAttribute(XNamespace.Xmlns + "ds", "http://www.w3.org/2000/09/xmldsig#"),
					new XAttribute(XNamespace.Xmlns + "xsi", "http://www.w3.org/2001/XMLSchema-instance"),
					new XAttribute("versione", Formato(contact)),
					Header(company, contact, number),
					Body(company, contact));

				// UTF8Encoding(false) writes the file without a byte order mark.
				XmlWriterSettings settings = new XmlWriterSettings { Encoding = new UTF8Encoding(false), Indent = true };
				using (XmlWriter writer = XmlWriter.Create(path, settings))
				{
					root.Save(writer);
				}

				// The counters are stored only after the file is written, so a failure while
				// building or writing leaves ProgressivoInvio unchanged.
				if (increment)
				{
					company.ProgressivoInvio = number;
					company.Save(Program.Connection);
				}

				// Save recomputes the total from the lines and stores the whole invoice with this
				// number, which FileName and the paths below read from then on.
				UnivocoInvio = number;
				Save(Program.Connection);
				return path;
			}
			catch (Exception ex)
			{
				Program.Log(ex);
			}

			return "";
		}

		/// <summary>
		/// A public administration has a six-character office code (FPA12); anyone else is a
		/// private party (FPR12).
		/// </summary>
		private static string Formato(Contact contact)
		{
			// The same code fills both versione and FormatoTrasmissione; a null code counts as
			// empty, so it and a seven-character code both give FPR12.
			return (contact.CodiceUnico ?? "").Length == 6 ? "FPA12" : "FPR12";
		}

		private static string NameFor(int number)
		{
			// D5 pads to five digits: number 42 gives IT, the VAT number, then _00042; a number
			// above 99999 simply takes more digits.
			return string.Format("IT{0}_{1:D5}", CompanyData.Company.PartitaIVA, number);
		}

		/// <summary>
		/// IT, the company's VAT number and the invoice's progressive send number, without extension.
		/// </summary>
		public string FileName { get { return NameFor(UnivocoInvio); } }

		/// <summary>
		/// Always under Program.InvoicesFolder, whatever folder CreateElectronicInvoice was given.
		/// </summary>
		public string XmlFileName { get { return Path.Combine(Program.InvoicesFolder, FileName + ".xml"); } }

		/// <summary>
		/// The signed XML, where both the built-in signature and the external signer write it.
		/// </summary>
		public string PathP7M { get { return XmlFileName + ".p7m"; } }

		public string P7MFileName { get { return PathP7M; } }

		public string LogFileName { get { return Path.Combine(Program.InvoicesFolder, FileName + ".log"); } }

		/// <summary>
		/// The element, or null (left out) when the value is empty.
		/// </summary>
		private static XElement Opt(string name, object value)
		{
			// The invariant culture writes numbers with a dot; null converts to "", so null and
			// empty both give null, which XElement skips as content.
			string text = Convert.ToString(value, CultureInfo.InvariantCulture);
			return string.IsNullOrEmpty(text) ? null : new XElement(name, text);
		}

		private static string Amount(double value)
		{
			// Rounds half away from zero, then always shows two decimals: 10.125 gives "10.13" and
			// 5 gives "5.00".
			return Math.Round(value, 2, MidpointRounding.AwayFromZero).ToString("0.00", CultureInfo.InvariantCulture);
		}

		private static string Date(DateTime value)
		{
			// DateTime.MinValue stands for no date, as Set stores it as NULL; the null this
			// returns makes Opt leave the element out.
			return value == DateTime.MinValue ? null : value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
		}

		private static string Country(string country)
		{
			return string.IsNullOrEmpty(country) ? "IT" : country;
		}

		private XElement Header(CompanyData company, Contact contact, int number)
		{
			string anagrafica = company.Anagrafica;
			XElement rea = null;
			// IscrizioneREA is written only with a REA number; CapitaleSociale appears only above
			// zero, and StatoLiquidazione defaults to LN.
			if (!string.IsNullOrEmpty(company.REA))
			{
				rea = new XElement("IscrizioneREA",
					Opt("Ufficio", company.ProvinciaRea),
					Opt("NumeroREA", company.REA),
					company.CapitaleSociale > 0 ? new XElement("CapitaleSociale", Amount(company.CapitaleSociale)) : null,
					Opt("SocioUnico", company.SocioUnico),
					new XElement("StatoLiquidazione", string.IsNullOrEmpty(company.Liquidazione) ? "LN" : company.Liquidazione));
			}

			XElement contatti = null;
			// Concatenation treats null as empty, so the block appears only when at least one of
			// the three has text.
			if (!string.IsNullOrEmpty(company.Telefono + company.Fax + company.Email))
			{
				contatti = new XElement("Contatti", Opt("Telefono", company.Telefono), Opt("Fax", company.Fax), Opt("Email", company.Email));
			}

			// The transmitter's IdCodice is the fiscal code, or the VAT number when that is empty.
			// CodiceDestinatario falls back to 0000000 without a customer code. The company
			// appears as Nome and Cognome only when Anagrafica is empty. The customer's
			// IdFiscaleIVA is left out without a VAT number.
			return new XElement("FatturaElettronicaHeader",
				new XElement("DatiTrasmissione",
					new XElement("IdTrasmittente",
						new XElement("IdPaese", Country(company.Country)),
						new XElement("IdCodice", string.IsNullOrEmpty(company.CodiceFiscale) ? company.PartitaIVA : company.CodiceFiscale)),
					new XElement("ProgressivoInvio", number.ToString("D5")),
					new XElement("FormatoTrasmissione", Formato(contact)),
					new XElement("CodiceDestinatario", string.IsNullOrEmpty(contact.CodiceUnico) ? "0000000" : contact.CodiceUnico),
					string.IsNullOrEmpty(company.Telefono + company.Email) ? null
						: new XElement("ContattiTrasmittente", Opt("Telefono", company.Telefono), Opt("Email", company.Email))),
				new XElement("CedentePrestatore",
					new XElement("DatiAnagrafici",
						new XElement("IdFiscaleIVA", new XElement("IdPaese", Country(company.Country)), new XElement("IdCodice", company.PartitaIVA)),
						Opt("CodiceFiscale", company.CodiceFiscale),
						new XElement("Anagrafica", string.IsNullOrEmpty(anagrafica)
							? new object[] { Opt("Nome", company.Nome), Opt("Cognome", company.Cognome) }
							: new object[] { new XElement("Denominazione", anagrafica) }),
						Opt("AlboProfessionale", company.AlboProfessionale),
						Opt("ProvinciaAlbo", company.AlboProvincia),
						Opt("NumeroIscrizioneAlbo", company.AlboIscrizione),
						Opt("DataIscrizioneAlbo", Date(company.AlboData)),
						Opt("RegimeFiscale", company.RegimeFiscale)),
					Sede(company.Indirizzo, company.CAP, company.Comune, company.Provincia, Country(company.Country)),
					rea,
					contatti),
				new XElement("CessionarioCommittente",
					new XElement("DatiAnagrafici",
						string.IsNullOrEmpty(contact.PartitaIVA) ? null
							: new XElement("IdFiscaleIVA", new XElement("IdPaese", "IT"), new XElement("IdCodice", contact.PartitaIVA)),
						Opt("CodiceFiscale", contact.CodiceFiscale),
						new XElement("Anagrafica", new XElement("Denominazione", contact.Denominazione))),
					Sede(contact.Indirizzo, contact.CAP, contact.Comune, contact.Provincia, "IT")));
		}

		private static XElement Sede(string indirizzo, string cap, string comune, string provincia, string nazione)
		{
			// Indirizzo, CAP and Comune are written even when empty; only Provincia can be left
			// out.
			return new XElement("Sede", new XElement("Indirizzo", indirizzo), new XElement("CAP", cap), new XElement("Comune", comune),
				Opt("Provincia", provincia), new XElement("Nazione", nazione));
		}

		/// <summary>
		/// The lines, then the pension contribution, fill taxable per rate. Each rate then gives a
		/// DatiRiepilogo and adds to total and tax. ImportoTotaleDocumento is taxable plus VAT, and
		/// the payment subtracts the withholding and, with split payment, the VAT.
		/// </summary>
		private XElement Body(CompanyData company, Contact contact)
		{
			// Lines: taxable amount of each (quantity 1 when empty) and its sum per VAT rate.
			List<XElement> lines = new List<XElement>();
			// Sorted by rate, so the summaries come out in rising rate order.
			SortedDictionary<double, double> taxable = new SortedDictionary<double, double>();
			// A withholding needs both a type and a rate above zero; each line is then marked
			// Ritenuta SI.
			bool ritenuta = !string.IsNullOrEmpty(TipoRitenuta) && AliquotaRitenuta > 0;
			double linesTotal = 0;
			foreach (DataRow line in Lines.Rows)
			{
				// Reading the columns of a deleted row throws, and such rows stay in the table
				// until AcceptChanges.
				if (line.RowState == DataRowState.Deleted)
				{
					continue;
				}

				object quantity = line["quantity"];
				double price = Converter.ToDouble(line["price"]);
				double discount = Converter.ToDouble(line["discount"]);
				double vat = Converter.ToDouble(line["vat"]);
				// Example: quantity 3, price 19.99 and discount 10 give 3 × 19.99 × 0.9 = 53.973,
				// rounded to 53.97; an empty quantity counts as 1 and writes no Quantita.
				double amount = Math.Round((quantity == DBNull.Value ? 1 : Converter.ToDouble(quantity)) * price * (1 - discount / 100), 2, MidpointRounding.AwayFromZero);
				linesTotal += amount;
				taxable[vat] = (taxable.ContainsKey(vat) ? taxable[vat] : 0) + amount;
				// NumeroLinea is read before the Add, so lines number from 1; PrezzoUnitario keeps
				// between two and eight decimals.
				lines.Add(new XElement("DettaglioLinee",
					new XElement("NumeroLinea", lines.Count + 1),
					new XElement("Descrizione", Converter.ToString(line["description"])),
					quantity == DBNull.Value ? null : new XElement("Quantita", Amount(Converter.ToDouble(quantity))),
					Opt("UnitaMisura", Converter.ToString(line["um"])),
					new XElement("PrezzoUnitario", price.ToString("0.00######", CultureInfo.InvariantCulture)),
					discount == 0 ? null : new XElement("ScontoMaggiorazione", new XElement("Tipo", "SC"), new XElement("Percentuale", Amount(discount))),
					new XElement("PrezzoTotale", Amount(amount)),
					new XElement("AliquotaIVA", Amount(vat)),
					ritenuta ? new XElement("Ritenuta", "SI") : null,
					vat == 0 ? Opt("Natura", Natura) : null));
			}

			// The contribution to the pension fund is taxed at its own rate.
			XElement cassa = null;
			// Example: a lines total of 1000 and AliquotaCassa 4 give a contribution of 40.00,
			// added to the taxable amount at IvaCassa's rate, so it enters that rate's summary and
			// VAT.
			if (!string.IsNullOrEmpty(TipoCassa))
			{
				double contributo = Math.Round(linesTotal * AliquotaCassa / 100, 2, MidpointRounding.AwayFromZero);
				taxable[IvaCassa] = (taxable.ContainsKey(IvaCassa) ? taxable[IvaCassa] : 0) + contributo;
				cassa = new XElement("DatiCassaPrevidenziale",
					new XElement("TipoCassa", TipoCassa),
					new XElement("AlCassa", Amount(AliquotaCassa)),
					new XElement("ImportoContributoCassa", Amount(contributo)),
					new XElement("ImponibileCassa", Amount(linesTotal)),
					new XElement("AliquotaIVA", Amount(IvaCassa)),
					IvaCassa == 0 ? Opt("Natura", Natura) : null);
			}

			// One summary per rate; with split payment the administration pays the VAT itself.
			bool split = contact.SplitPayment == 1;
			List<XElement> summaries = new List<XElement>();
			double total = 0, tax = 0;
			foreach (KeyValuePair<double, double> rate in taxable)
			{
				// VAT is rounded per rate, not per line: 22% of 53.97 is 11.8734, giving 11.87.
				double imposta = Math.Round(rate.Value * rate.Key / 100, 2, MidpointRounding.AwayFromZero);
				total += rate.Value + imposta;
				tax += imposta;
				string natura = rate.Key == 0 ? Natura : null;
				// The description of the nature code in dtFENT becomes the legal reference; quotes
				// are doubled for the Select filter, and without a nature or a match the element
				// is left out.
				DataRow[] naturaRows = string.IsNullOrEmpty(natura) ? new DataRow[0] : DataTables.Tables.dtFENT.Select("code='" + natura.Replace("'", "''") + "'");
				summaries.Add(new XElement("DatiRiepilogo",
					new XElement("AliquotaIVA", Amount(rate.Key)),
					Opt("Natura", natura),
					new XElement("ImponibileImporto", Amount(rate.Value)),
					new XElement("Imposta", Amount(imposta)),
					new XElement("EsigibilitaIVA", split ? "S" : "I"),
					naturaRows.Length == 0 ? null : new XElement("RiferimentoNormativo", naturaRows[0]["description"])));
			}

			// The withholding is taken on the lines' total only, not on the contribution: 20% of
			// 1000 gives 200.00.
			double importoRitenuta = ritenuta ? Math.Round(linesTotal * AliquotaRitenuta / 100, 2, MidpointRounding.AwayFromZero) : 0;
			XElement contratto = null;
			// DatiContratto appears when any of protocol, CIG or CUP has text; IdDocumento is then
			// written even when the protocol itself is empty.
			if (!string.IsNullOrEmpty(ProtocolloAmministrazione + CIG + CUP))
			{
				contratto = new XElement("DatiContratto",
					new XElement("IdDocumento", ProtocolloAmministrazione),
					Opt("Data", Date(DataContratto)),
					Opt("CodiceCUP", CUP),
					Opt("CodiceCIG", CIG));
			}

			// ImportoPagamento example: a total of 1220 with a withholding of 200 gives 1020; with
			// split payment and VAT of 220 it gives 800. TipoDocumento defaults to TD01 and
			// CondizioniPagamento to TP02.
			return new XElement("FatturaElettronicaBody",
				new XElement("DatiGenerali",
					new XElement("DatiGeneraliDocumento",
						new XElement("TipoDocumento", string.IsNullOrEmpty(TipoDocumento) ? "TD01" : TipoDocumento),
						new XElement("Divisa", "EUR"),
						new XElement("Data", Date(DataDocumento)),
						new XElement("Numero", NumeroFattura),
						ritenuta ? new XElement("DatiRitenuta",
							new XElement("TipoRitenuta", TipoRitenuta),
							new XElement("ImportoRitenuta", Amount(importoRitenuta)),
							new XElement("AliquotaRitenuta", Amount(AliquotaRitenuta)),
							new XElement("CausalePagamento", "A")) : null,
						cassa,
						new XElement("ImportoTotaleDocumento", Amount(total)),
						Opt("Causale", Note)),
					contratto,
					SAL > 0 ? new XElement("DatiSAL", new XElement("RiferimentoFase", SAL)) : null),
				new XElement("DatiBeniServizi", lines, summaries),
				new XElement("DatiPagamento",
					new XElement("CondizioniPagamento", string.IsNullOrEmpty(CausalePagamento) ? "TP02" : CausalePagamento),
					new XElement("DettaglioPagamento",
						new XElement("ModalitaPagamento", "MP05"),
						Opt("DataScadenzaPagamento", Date(ScadenzaFattura)),
						new XElement("ImportoPagamento", Amount(total - importoRitenuta - (split ? tax : 0))),
						Opt("IstitutoFinanziario", company.Banca),
						Opt("IBAN", company.IBAN))));
		}
	}

	/// <summary>
	/// The digital signature of the electronic invoice.
	/// </summary>
	public static class FatturaElettronica
	{
		/// <summary>
		/// Signs the XML with an enveloping PKCS#7 (CAdES-BES) signature into xmlPath + ".p7m", with
		/// the certificate of the current user's store whose subject holds the signer's name. The
		/// PIN unlocks a smart card's key; a certificate with its key in the store needs none.
		/// False when no certificate fits or signing fails.
		/// </summary>
		public static bool SignXML(string xmlPath, string signer, string pin)
		{
			try
			{
				X509Certificate2 certificate = null;
				// Only the current user's personal store is searched, and the first certificate
				// with a private key whose subject contains signer, ignoring case, wins; an empty
				// signer matches none.
				X509Store store = new X509Store(StoreName.My, StoreLocation.CurrentUser);
				store.Open(OpenFlags.ReadOnly);
				foreach (X509Certificate2 c in store.Certificates)
				{
					if (!string.IsNullOrEmpty(signer) && c.HasPrivateKey && c.Subject.IndexOf(signer, StringComparison.OrdinalIgnoreCase) >= 0)
					{
						certificate = c;
						break;
					}
				}
				store.Close();
				if (certificate == null)
				{
					Program.Log("FatturaElettronica.SignXML: no certificate for " + signer);
					return false;
				}

				// false makes the signature enveloping, so the XML itself is carried inside the
				// .p7m.
				SignedCms cms = new SignedCms(new ContentInfo(File.ReadAllBytes(xmlPath)), false);
				CmsSigner cmsSigner = new CmsSigner(certificate);
				cmsSigner.DigestAlgorithm = new Oid("2.16.840.1.101.3.4.2.1");
				// As a signed attribute, the signing time is covered by the signature.
				cmsSigner.SignedAttributes.Add(new Pkcs9SigningTime());
				// CAdES: the signing-certificate-v2 attribute, the SHA-256 hash of the certificate.
				byte[] hash;
				using (SHA256 sha = SHA256.Create())
				{
					// The hash covers the certificate's encoded bytes as RawData holds them.
					hash = sha.ComputeHash(certificate.RawData);
				}
				byte[] signingCertificate = new byte[] { 0x30, 0x26, 0x30, 0x24, 0x30, 0x22, 0x04, 0x20 };
				// Resize keeps the eight prefix bytes and makes room for the 32-byte SHA-256 hash,
				// which is copied right after them at offset 8.
				Array.Resize(ref signingCertificate, signingCertificate.Length + hash.Length);
				hash.CopyTo(signingCertificate, 8);
				cmsSigner.SignedAttributes.Add(new AsnEncodedData(new Oid("1.2.840.113549.1.9.16.2.47"), signingCertificate));
				// With silent false, the system may prompt the user while signing, for instance
				// for a smart card PIN.
				cms.ComputeSignature(cmsSigner, false);
				// The output is the input path with .p7m appended, the same path PathP7M gives for
				// XmlFileName.
				File.WriteAllBytes(xmlPath + ".p7m", cms.Encode());
				return true;
			}
			catch (Exception ex)
			{
				Program.Log(ex);
			}

			return false;
		}
	}
}
