/*
 * Wraps rows of the SQLite contacts table, keeping the whole table in one static DataTable that
 * every Contact reads and writes. Contacts fills that cache on first use through LoadContacts.
 * FromId and New hand out Contact objects bound to a cached or new DataRow, and the properties
 * read and write that row's cells directly. Save pushes the row to the database, inserting when
 * the id is not positive and updating otherwise. Delete removes both the database row and the
 * cached row, unless invoices still refer to the contact.
 */
using System;
using System.Data;
using System.Data.SQLite;
using System.Windows.Forms;

namespace FEx
{
	public class Contact
	{
		private static DataTable contacts;
		public static DataTable Contacts
		{
			get 
			{
				// If LoadContacts fails before assigning the table, contacts stays null and the
				// getter returns null.
				if (contacts == null)
				{
					LoadContacts(Program.Connection);
				}
				
				return contacts; 
			}
			set { contacts = value; }
		}

		/// <summary>
		/// Per-instance cache of this contact's invoices, queried once by Id on Program.Connection.
		/// Later changes to the invoices table do not show here until a new Contact is built.
		/// </summary>
		public DataTable Invoices
		{
			get
			{
				if (invoices == null)
				{
					invoices = new DataTable();
					using (SQLiteCommand cmd = new SQLiteCommand("SELECT id, doc_fattura, doc_data, univocoinvio, total, datainvio, doc_expire FROM invoices WHERE contact_id=:ID", Program.Connection))
					{
						cmd.Parameters.AddWithValue("ID", Id);
						SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd);
						adapter.Fill(invoices);
					}
				}
				return invoices;
			}
		}

		DataTable invoices;

		/// <summary>
		/// Every property below reads and writes this row, so edits show up in Contacts when the
		/// row belongs to that table.
		/// </summary>
		DataRow row;

		/// <summary>
		/// When any invoice has this contact_id, it shows a message box and returns false.
		/// Otherwise it deletes the database row and then the cached row. Exceptions are logged and
		/// give false.
		/// </summary>
		public bool Delete()
		{
			try
			{
				using (SQLiteCommand cmd = new SQLiteCommand("SELECT COUNT(*) FROM invoices WHERE contact_id=:ID", Program.Connection))
				{
					cmd.Parameters.AddWithValue("ID", Id);

					int iCount = Converter.ToInt32(cmd.ExecuteScalar());
					if (iCount > 0)
					{
						MessageBox.Show("Non è possibile eliminare un contatto presente in fatture esistenti.");
						return false;
					}
				}

				using (SQLiteCommand cmd = new SQLiteCommand("DELETE FROM contacts WHERE id=:ID", Program.Connection))
				{
					cmd.Parameters.AddWithValue("ID", Id);
					cmd.ExecuteNonQuery();
				}

				// The cached row goes too, found by id as FromId finds it.
				foreach (DataRow r in Contacts.Select("id=" + Id))
				{
					Contacts.Rows.Remove(r);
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
		/// Looks up the cached row with a DataTable filter on id and wraps the first match, or
		/// returns null when there is none. No database query is made beyond the first load of
		/// Contacts.
		/// </summary>
		public static Contact FromId(long id)
		{
			DataRow[] rows = Contacts.Select("id=" + id);
			if (rows.Length > 0)
			{
				return new Contact(rows[0]);
			}

			return null;
		}

		/// <summary>
		/// Creates the contacts table if needed, then replaces the cached DataTable with a fresh
		/// read of all rows. Rows held in the old cache are dropped with it.
		/// </summary>
		public static bool LoadContacts(SQLiteConnection con)
		{
			try
			{
				// create table if don't exists
				using (SQLiteCommand command = new SQLiteCommand(
				"CREATE TABLE IF NOT EXISTS contacts (id integer primary key, denominazione varchar(200), ufficio varchar(200), codiceunico varchar(8), \r\n" + 
				"codicefiscale varchar(13), indirizzo varchar(128), comune varchar(128), provincia varchar(4), cap varchar(6), partitaiva varchar(28), splitpayment integer)",
				con))
				{
					command.ExecuteNonQuery();
				}

				using (SQLiteCommand command = new SQLiteCommand("SELECT * FROM contacts", con))
				{
					SQLiteDataAdapter adapter = new SQLiteDataAdapter(command);
					Contacts = new DataTable();
					adapter.Fill(Contacts);
				}

				return true;
			}
			catch (Exception ex)
			{
				Program.Log(ex);
			}

			return false;
		}

		public Contact()
		{
		}

		public Contact(DataRow r)
		{
			row = r;
		}

		/// <summary>
		/// The new row has the cache's schema but is not added to it. Its id is DBNull, which Id
		/// reads as 0, so the first Save inserts it.
		/// </summary>
		public static Contact New()
		{
			return new Contact(Contacts.NewRow());
		}

		/// <summary>
		/// Chooses INSERT when Id is 0 or negative, and UPDATE by id otherwise. After an insert,
		/// last_insert_rowid on the same connection gives the new id, which is written into the row
		/// before the row is added to Contacts. For example, a New() row with Id 0 inserted as
		/// rowid 12 ends with Id 12 and is found by FromId(12). AcceptChanges then marks every
		/// cached row unchanged.
		/// </summary>
		public bool Save(SQLiteConnection con)
		{
			try
			{
				string sqlText = "UPDATE contacts SET denominazione=:V1, ufficio=:V2, codiceunico=:V3, codicefiscale=:V4, indirizzo=:V5, comune=:V6, provincia=:V7, cap=:V8, partitaiva=:V9, splitpayment=:V10 WHERE id=:ID";
				if (Id <= 0)
					sqlText = "INSERT INTO contacts (denominazione, ufficio, codiceunico, codicefiscale, indirizzo, comune, provincia, cap, partitaiva, splitpayment) VALUES (:V1, :V2, :V3, :V4, :V5, :V6, :V7, :V8, :V9, :V10)";

				using (SQLiteCommand cmd = new SQLiteCommand(sqlText, con))
				{
					cmd.Parameters.AddWithValue("V1", Denominazione);
					cmd.Parameters.AddWithValue("V2", Ufficio);
					cmd.Parameters.AddWithValue("V3", CodiceUnico);
					cmd.Parameters.AddWithValue("V4", CodiceFiscale);
					cmd.Parameters.AddWithValue("V5", Indirizzo);
					cmd.Parameters.AddWithValue("V6", Comune);
					cmd.Parameters.AddWithValue("V7", Provincia);
					cmd.Parameters.AddWithValue("V8", CAP);
					cmd.Parameters.AddWithValue("V9", PartitaIVA);
					cmd.Parameters.AddWithValue("V10", SplitPayment);

					// The INSERT text has no :ID placeholder, so the id parameter is bound only
					// for updates.
					if (Id > 0)
					{
						cmd.Parameters.AddWithValue("ID", Id);
					}

					cmd.ExecuteNonQuery();
				}
				
				if (Id <= 0)
				{
					sqlText = "SELECT last_insert_rowid()";
					using (SQLiteCommand cmd = new SQLiteCommand(sqlText, con))
					{
						Id = Converter.ToInt64(cmd.ExecuteScalar());						
						Contacts.Rows.Add(row);
					}
				}

				Contacts.AcceptChanges();				
				return true;
			}
			catch (Exception ex)
			{
				Program.Log(ex);
			}

			return false;
		}

		/// <summary>
		/// Returns -1 when no row is bound and 0 when the id cell is DBNull. The setter writes only
		/// when the value differs from the stored one.
		/// </summary>
		public long Id 
		{ 
			get 
			{
				if (row == null)
					return -1;

				return Converter.ToInt64(row["id"]);
			}
			set 
			{
				if (!Converter.Equal(row["id"], value))
				{
					row.BeginEdit();
					row["id"] = value;
					row.EndEdit();
				}
			}
		}
		
		/// <summary>
		/// NULL reads as 0, and a contact with no bound row gives -1.
		/// </summary>
		public int SplitPayment 
		{ 
			get 
			{
				if (row == null)
					return -1;

				return Converter.ToInt32(row["splitpayment"]);
			}
			set 
			{
				if (!Converter.Equal(row["splitpayment"], value))
				{
					row.BeginEdit();
					row["splitpayment"] = value;
					row.EndEdit();
				}
			}
		}

		/// <summary>
		/// Non-empty values are trimmed before storing, so setting " Roma " stores "Roma"; null or
		/// empty is stored as given. The change check compares the untrimmed value with the stored
		/// one. The same pattern holds for the other text properties below.
		/// </summary>
		public string Denominazione 
		{ 
			get { return Converter.ToString(row["denominazione"]); }
			set 
			{
				if (!Converter.Equal(row["denominazione"], value))
				{
					row.BeginEdit();
					if (!string.IsNullOrEmpty(value))
					{
						row["denominazione"] = value.Trim();
					}
					else
					{
						row["denominazione"] = value;
					}
					row.EndEdit();
				}
			}
		}

		public string Ufficio 
		{ 
			get { return Converter.ToString(row["ufficio"]); }
			set 
			{
				if (!Converter.Equal(row["ufficio"], value))
				{
					row.BeginEdit();
					if (!string.IsNullOrEmpty(value))
					{
						row["ufficio"] = value.Trim();
					}
					else
					{
						row["ufficio"] = value;
					}
					row.EndEdit();
				}
			}
		}

		public string CodiceUnico 
		{ 
			get { return Converter.ToString(row["codiceunico"]); }
			set 
			{
				if (!Converter.Equal(row["codiceunico"], value))
				{
					row.BeginEdit();
					if (!string.IsNullOrEmpty(value))
					{
						row["codiceunico"] = value.Trim();
					}
					else
					{
						row["codiceunico"] = value;
					}
					row.EndEdit();
				}
			}
		}

		public string CodiceFiscale 
		{ 
			get { return Converter.ToString(row["codicefiscale"]); }
			set 
			{
				if (!Converter.Equal(row["codicefiscale"], value))
				{
					row.BeginEdit();
					if (!string.IsNullOrEmpty(value))
					{
						row["codicefiscale"] = value.Trim();
					}
					else
					{
						row["codicefiscale"] = value;
					}
					row.EndEdit();
				}
			}
		}

		public string PartitaIVA 
		{ 
			get { return Converter.ToString(row["partitaiva"]); }
			set 
			{
				if (!Converter.Equal(row["partitaiva"], value))
				{
					row.BeginEdit();
					if (!string.IsNullOrEmpty(value))
					{
						row["partitaiva"] = value.Trim();
					}
					else
					{
						row["partitaiva"] = value;
					}
					row.EndEdit();
				}
			}
		}

		public string Indirizzo 
		{ 
			get { return Converter.ToString(row["indirizzo"]); }
			set 
			{
				if (!Converter.Equal(row["indirizzo"], value))
				{
					row.BeginEdit();
					if (!string.IsNullOrEmpty(value))
					{
						row["indirizzo"] = value.Trim();
					}
					else
					{
						row["indirizzo"] = value;
					}
					row.EndEdit();
				}
			}
		}

		public string Comune 
		{ 
			get { return Converter.ToString(row["comune"]); }
			set 
			{
				if (!Converter.Equal(row["comune"], value))
				{
					row.BeginEdit();
					if (!string.IsNullOrEmpty(value))
					{
						row["comune"] = value.Trim();
					}
					else
					{
						row["comune"] = value;
					}
					row.EndEdit();
				}
			}
		}

		public string Provincia 
		{ 
			get { return Converter.ToString(row["provincia"]); }
			set 
			{
				if (!Converter.Equal(row["provincia"], value))
				{
					row.BeginEdit();
					if (!string.IsNullOrEmpty(value))
					{
						row["provincia"] = value.Trim();
					}
					else
					{
						row["provincia"] = value;
					}
					row.EndEdit();
				}
			}
		}

		public string CAP 
		{ 
			get { return Converter.ToString(row["cap"]); }
			set 
			{
				if (!Converter.Equal(row["cap"], value))
				{
					row.BeginEdit();
					if (!string.IsNullOrEmpty(value))
					{
						row["cap"] = value.Trim();
					}
					else
					{
						row["cap"] = value;
					}
					row.EndEdit();
				}
			}
		}
	}
}
