using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;

namespace FEx
{
	/// <summary>
	/// An invoice (or credit note) backed by a DataRow of the invoices table, with its lines in
	/// Lines. Property reads and writes go straight to that row, as in Contact.
	/// </summary>
	public partial class Invoice
	{
		// Every column of invoices but id, in the order of the CREATE below; Save writes them all.
		private static readonly string[] fields = {
			"contact_id", "doc_fattura", "doc_data", "univocoinvio", "total", "datainvio", "doc_expire",
			"oggetto", "protocolloadm", "cig", "cup", "sal", "datacontratto", "causalepagamento",
			"tipodocumento", "natura", "tipocassa", "tiporitenuta", "aliquotacassa", "aliquotaritenuta",
			"ivacassa", "note" };

		DataRow row;

		/// <summary>
		/// The lines: id, invoice_id, description, quantity, um, price, discount, vat. Discount and
		/// vat must stay at positions 6 and 7, where PageInvoice writes a new line's defaults.
		/// </summary>
		public DataTable Lines { get; set; }

		public Invoice(DataRow r, DataTable lines)
		{
			row = r;
			Lines = lines;
		}

		/// <summary>
		/// Creates both tables when missing and returns every invoice, for the list page and the
		/// tree.
		/// </summary>
		public static DataTable LoadInvoices(SQLiteConnection con)
		{
			using (SQLiteCommand command = new SQLiteCommand(
				"CREATE TABLE IF NOT EXISTS invoices (id integer primary key, contact_id integer, doc_fattura varchar(20), doc_data datetime,\r\n" +
				"univocoinvio integer, total real, datainvio datetime, doc_expire datetime, oggetto varchar(200), protocolloadm varchar(60),\r\n" +
				"cig varchar(15), cup varchar(15), sal integer, datacontratto datetime, causalepagamento varchar(4), tipodocumento varchar(4),\r\n" +
				"natura varchar(4), tipocassa varchar(4), tiporitenuta varchar(4), aliquotacassa real, aliquotaritenuta real, ivacassa real, note varchar(240));\r\n" +
				"CREATE TABLE IF NOT EXISTS invoice_lines (id integer primary key, invoice_id integer, description varchar(1000), quantity real,\r\n" +
				"um varchar(10), price real, discount real, vat real)", con))
			{
				command.ExecuteNonQuery();
			}

			return Select(con, "SELECT * FROM invoices ORDER BY doc_data, id", 0);
		}

		private static DataTable Select(SQLiteConnection con, string sql, long id)
		{
			using (SQLiteCommand cmd = new SQLiteCommand(sql, con))
			{
				cmd.Parameters.AddWithValue("ID", id);
				DataTable table = new DataTable();
				new SQLiteDataAdapter(cmd).Fill(table);
				return table;
			}
		}

		/// <summary>
		/// The stored invoice with its lines, or null when the id is not in the table.
		/// </summary>
		public static Invoice FromId(long id)
		{
			DataTable table = Select(Program.Connection, "SELECT * FROM invoices WHERE id=:ID", id);
			if (table.Rows.Count == 0)
			{
				return null;
			}

			return new Invoice(table.Rows[0], Select(Program.Connection, "SELECT * FROM invoice_lines WHERE invoice_id=:ID ORDER BY id", id));
		}

		/// <summary>
		/// An unsaved invoice, Id 0, with no lines.
		/// </summary>
		public static Invoice New()
		{
			DataTable table = Select(Program.Connection, "SELECT * FROM invoices WHERE id=:ID", 0);
			DataRow r = table.NewRow();
			table.Rows.Add(r);
			return new Invoice(r, Select(Program.Connection, "SELECT * FROM invoice_lines WHERE invoice_id=:ID", 0));
		}

		/// <summary>
		/// Inserts or updates the invoice with the total of its lines, then writes every line that
		/// isn't deleted anew, whatever its row state, so lines taken from another invoice are
		/// saved as this one's.
		/// </summary>
		public bool Save(SQLiteConnection con)
		{
			try
			{
				row["total"] = ComputeTotal();
				long id = Id;
				using (SQLiteTransaction tr = con.BeginTransaction())
				{
					string sqlText = id > 0
						? "UPDATE invoices SET " + string.Join(", ", Array.ConvertAll(fields, f => f + "=:" + f)) + " WHERE id=:ID"
						: "INSERT INTO invoices (" + string.Join(", ", fields) + ") VALUES (:" + string.Join(", :", fields) + ")";
					using (SQLiteCommand cmd = new SQLiteCommand(sqlText, con, tr))
					{
						foreach (string f in fields)
						{
							cmd.Parameters.AddWithValue(f, row[f]);
						}
						cmd.Parameters.AddWithValue("ID", id);
						cmd.ExecuteNonQuery();
					}

					if (id <= 0)
					{
						using (SQLiteCommand cmd = new SQLiteCommand("SELECT last_insert_rowid()", con, tr))
						{
							id = Converter.ToInt64(cmd.ExecuteScalar());
						}
					}

					using (SQLiteCommand cmd = new SQLiteCommand("DELETE FROM invoice_lines WHERE invoice_id=:ID", con, tr))
					{
						cmd.Parameters.AddWithValue("ID", id);
						cmd.ExecuteNonQuery();
					}

					foreach (DataRow line in Lines.Rows)
					{
						if (line.RowState == DataRowState.Deleted)
						{
							continue;
						}

						using (SQLiteCommand cmd = new SQLiteCommand("INSERT INTO invoice_lines (invoice_id, description, quantity, um, price, discount, vat) VALUES (:ID, :V1, :V2, :V3, :V4, :V5, :V6)", con, tr))
						{
							cmd.Parameters.AddWithValue("ID", id);
							cmd.Parameters.AddWithValue("V1", line["description"]);
							cmd.Parameters.AddWithValue("V2", line["quantity"]);
							cmd.Parameters.AddWithValue("V3", line["um"]);
							cmd.Parameters.AddWithValue("V4", line["price"]);
							cmd.Parameters.AddWithValue("V5", line["discount"]);
							cmd.Parameters.AddWithValue("V6", line["vat"]);
							cmd.ExecuteNonQuery();
						}
					}

					tr.Commit();
				}

				// The new id is taken only once the invoice and its lines are stored.
				Id = id;
				row.AcceptChanges();
				Lines.AcceptChanges();
				return true;
			}
			catch (Exception ex)
			{
				Program.Log(ex);
			}

			return false;
		}

		/// <summary>
		/// Taxable amount of each line, quantity (1 when empty) by price less the discount percent,
		/// rounded to cents; then per VAT rate the sum plus its VAT rounded to cents.
		/// </summary>
		private double ComputeTotal()
		{
			Dictionary<double, double> taxable = new Dictionary<double, double>();
			foreach (DataRow line in Lines.Rows)
			{
				if (line.RowState == DataRowState.Deleted)
				{
					continue;
				}

				double quantity = line["quantity"] == DBNull.Value ? 1 : Converter.ToDouble(line["quantity"]);
				double amount = Math.Round(quantity * Converter.ToDouble(line["price"]) * (1 - Converter.ToDouble(line["discount"]) / 100), 2, MidpointRounding.AwayFromZero);
				double vat = Converter.ToDouble(line["vat"]);
				taxable[vat] = (taxable.ContainsKey(vat) ? taxable[vat] : 0) + amount;
			}

			double total = 0;
			foreach (KeyValuePair<double, double> rate in taxable)
			{
				total += rate.Value + Math.Round(rate.Value * rate.Key / 100, 2, MidpointRounding.AwayFromZero);
			}

			return Math.Round(total, 2);
		}

		/// <summary>
		/// Deletes the invoice and its lines.
		/// </summary>
		public bool Delete()
		{
			try
			{
				using (SQLiteCommand cmd = new SQLiteCommand("DELETE FROM invoice_lines WHERE invoice_id=:ID; DELETE FROM invoices WHERE id=:ID", Program.Connection))
				{
					cmd.Parameters.AddWithValue("ID", Id);
					cmd.ExecuteNonQuery();
				}

				return true;
			}
			catch (Exception ex)
			{
				Program.Log(ex);
				return false;
			}
		}

		/// <summary>
		/// The node text: number, date and customer.
		/// </summary>
		public override string ToString()
		{
			Contact c = Contact.FromId(ContactId);
			string s = string.Format("{0} {1:dd/MM/yyyy} {2}", NumeroFattura, DataDocumento == DateTime.MinValue ? (object)"" : DataDocumento, c == null ? "" : c.Denominazione).Trim();
			return s.Length > 0 ? s : "Nuovo documento";
		}

		public string Description
		{
			get { return ToString(); }
		}

		private void Set(string column, object value)
		{
			// Writing only on a real change keeps an unchanged row from being marked as modified.
			// No date is stored as NULL.
			if (value is DateTime && (DateTime)value == DateTime.MinValue)
			{
				value = DBNull.Value;
			}

			if (!Converter.Equal(row[column], value))
			{
				row.BeginEdit();
				row[column] = value ?? DBNull.Value;
				row.EndEdit();
			}
		}

		public long Id
		{
			get { return Converter.ToInt64(row["id"]); }
			set { Set("id", value); }
		}

		public long ContactId
		{
			get { return Converter.ToInt64(row["contact_id"]); }
			set { Set("contact_id", value); }
		}

		public string NumeroFattura
		{
			get { return Converter.ToString(row["doc_fattura"]); }
			set { Set("doc_fattura", value); }
		}

		public DateTime DataDocumento
		{
			get { return Converter.ToDateTime(row["doc_data"]); }
			set { Set("doc_data", value); }
		}

		public DateTime ScadenzaFattura
		{
			get { return Converter.ToDateTime(row["doc_expire"]); }
			set { Set("doc_expire", value); }
		}

		/// <summary>
		/// The progressive number the invoice was last sent with, 0 before the first XML.
		/// </summary>
		public int UnivocoInvio
		{
			get { return Converter.ToInt32(row["univocoinvio"]); }
			set { Set("univocoinvio", value); }
		}

		public DateTime DataInvio
		{
			get { return Converter.ToDateTime(row["datainvio"]); }
			set { Set("datainvio", value); }
		}

		/// <summary>
		/// The document's total with VAT, computed from the lines on Save.
		/// </summary>
		public double Total
		{
			get { return Converter.ToDouble(row["total"]); }
		}

		public string Oggetto
		{
			get { return Converter.ToString(row["oggetto"]); }
			set { Set("oggetto", value); }
		}

		public string ProtocolloAmministrazione
		{
			get { return Converter.ToString(row["protocolloadm"]); }
			set { Set("protocolloadm", value); }
		}

		public string CIG
		{
			get { return Converter.ToString(row["cig"]); }
			set { Set("cig", value); }
		}

		public string CUP
		{
			get { return Converter.ToString(row["cup"]); }
			set { Set("cup", value); }
		}

		public int SAL
		{
			get { return Converter.ToInt32(row["sal"]); }
			set { Set("sal", value); }
		}

		public DateTime DataContratto
		{
			get { return Converter.ToDateTime(row["datacontratto"]); }
			set { Set("datacontratto", value); }
		}

		public string CausalePagamento
		{
			get { return Converter.ToString(row["causalepagamento"]); }
			set { Set("causalepagamento", value); }
		}

		public string TipoDocumento
		{
			get { return Converter.ToString(row["tipodocumento"]); }
			set { Set("tipodocumento", value); }
		}

		public string Natura
		{
			get { return Converter.ToString(row["natura"]); }
			set { Set("natura", value); }
		}

		public string TipoCassa
		{
			get { return Converter.ToString(row["tipocassa"]); }
			set { Set("tipocassa", value); }
		}

		public string TipoRitenuta
		{
			get { return Converter.ToString(row["tiporitenuta"]); }
			set { Set("tiporitenuta", value); }
		}

		public double AliquotaCassa
		{
			get { return Converter.ToDouble(row["aliquotacassa"]); }
			set { Set("aliquotacassa", value); }
		}

		public double AliquotaRitenuta
		{
			get { return Converter.ToDouble(row["aliquotaritenuta"]); }
			set { Set("aliquotaritenuta", value); }
		}

		public double IvaCassa
		{
			get { return Converter.ToDouble(row["ivacassa"]); }
			set { Set("ivacassa", value); }
		}

		public string Note
		{
			get { return Converter.ToString(row["note"]); }
			set { Set("note", value); }
		}
	}
}
