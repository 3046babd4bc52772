/*
 * Holds the single company profile used across the program and keeps it in row id 1 of the SQLite
 * companies table. The Company accessor builds the instance once and calls Load on
 * Program.Connection. Load creates the table, appends columns that older tables lack, and then
 * either copies row 1 into the properties by column position or seeds that row. Save writes every
 * property back to row 1 in one UPDATE, and SaveIntestatarioFirma writes only the firma column.
 * Load has to run before Save, because Save only updates row 1 and never inserts it.
 */
using System;
using System.Data;
using System.Data.SQLite;
using System.Windows.Forms;

namespace FEx
{
	public class CompanyData
	{
		/// <summary>
		/// Cached instance behind Company; it stays null until the first read of Company.
		/// </summary>
		private static CompanyData company;		
		public static CompanyData Company
		{
			// The instance is cached before Load runs, and Load's result is not checked. If Load
			// fails and logs, later reads get the same object with default values, and no retry
			// happens.
			get 
			{
				if (company == null)
				{
					company = new CompanyData();
					company.Load(Program.Connection);
				}
				
				return company; 
			}
		}

		/// <summary>
		/// Read from and written to column iva; seeding sets it to 22.
		/// </summary>
		public double IVA { get; set; }

		private bool CheckColumnExist(SQLiteConnection con, string table, string col)
		{
			try
			{
				using (SQLiteCommand command = new SQLiteCommand(string.Format("PRAGMA table_info({0})", table), con))
				{
					using (SQLiteDataReader reader = command.ExecuteReader())
					{
						int iN = reader.GetOrdinal("Name");
						while (reader.Read())
						{
							if (reader.GetString(iN).Equals(col))
							{
								return true;
							}
						}
					}
				}
			}
			catch (Exception) {}

			return false;
		}

		/// <summary>
		/// Returns true once the table exists, has been upgraded, and row 1 has been read or
		/// seeded. Any exception is logged through Program.Log and gives false, and some properties
		/// may already have been set by then.
		/// </summary>
		public bool Load(SQLiteConnection con)
		{
			try
			{
				// create table if don't exists
				using (SQLiteCommand command = new SQLiteCommand(
				"CREATE TABLE IF NOT EXISTS companies (id integer primary key, \r\n" +
				"anagrafica varchar(80),\r\n" + //1
				"nome varchar(60),\r\n" + //2
				"cognome varchar(60),\r\n" + //3
				"indirizzo varchar(60),\r\n" + //4
				"cap varchar(5),\r\n" + //5
				"comune varchar(60),\r\n" + //6
				"provincia varchar(2),\r\n" + //7
				"codicefiscale varchar(16),\r\n" + //8
				"partitaiva varchar(28),\r\n" + //9
				"country varchar(2),\r\n" + //10
				"rea varchar(60),\r\n" + //11
				"provinciarea varchar(2),\r\n" + //12
				"telefono varchar(12),\r\n" + //13
				"fax varchar(12),\r\n" + // 14
				"mail varchar(256),\r\n" + //15
				"regimefiscale varchar(5),\r\n" + //16
				"sociounico varchar(5),\r\n" + //17
				"liquidazione varchar(5),\r\n" + //18
				"capitalesociale real,\r\n" + //19
				"alboprofessionale varchar(60),\r\n" + //20
				"alboiscrizione varchar(60),\r\n" + //21
				"albodata varchar(25),\r\n" + //22
				"alboprovincia varchar(2),\r\n" + //23
				"cassa varchar(5),\r\n" + //24
				"aliquotacassa real,\r\n" + //25
				"ivacassa real,\r\n" + //26
				"progressivoinvio integer,\r\n" + //27
				"pecgov varchar(256),\r\n" + //28
				"firma varchar(200),\r\n" + //29
				"pinfirma varchar(10),\r\n" + //30
				"outlook varchar(200),\r\n" + //31
				"iva real,\r\n" + //32
				"iban varchar(128),\r\n" + //33
				"banca varchar(128),\r\n" + //34
				"path varchar(240),\r\n" + // 35
				"cloud varchar(240),\r\n" + //36
				"pecuser varchar(100),\r\n" + //37
				"pecpassword varchar(100),\r\n" + //38
				"peccc varchar(100),\r\n" + //39
				"pecsmtp varchar(100),\r\n" + //40
				"pecport integer,\r\n" + //41
				"pecuse integer,\r\n" + //42
				"rituse integer,\r\n" + //43
				"ritenuta real\r\n" + //44
				")",
				con))
				{
					command.ExecuteNonQuery();
				}

				// The pecuse column stands as the marker for all six mail columns. When it is
				// missing, all six are appended in the same order as in CREATE TABLE, so the
				// positional reads below stay aligned.
				if (!CheckColumnExist(con, "companies", "pecuse"))
				{
					using (SQLiteCommand command = new SQLiteCommand("ALTER TABLE companies ADD COLUMN pecuser varchar(100)", con))
					{
						command.ExecuteNonQuery();
					}

					using (SQLiteCommand command = new SQLiteCommand("ALTER TABLE companies ADD COLUMN pecpassword varchar(100)", con))
					{
						command.ExecuteNonQuery();
					}

					using (SQLiteCommand command = new SQLiteCommand("ALTER TABLE companies ADD COLUMN peccc varchar(100)", con))
					{
						command.ExecuteNonQuery();
					}

					using (SQLiteCommand command = new SQLiteCommand("ALTER TABLE companies ADD COLUMN pecsmtp varchar(100)", con))
					{
						command.ExecuteNonQuery();
					}

					using (SQLiteCommand command = new SQLiteCommand("ALTER TABLE companies ADD COLUMN pecport integer", con))
					{
						command.ExecuteNonQuery();
					}

					using (SQLiteCommand command = new SQLiteCommand("ALTER TABLE companies ADD COLUMN pecuse integer", con))
					{
						command.ExecuteNonQuery();
					}
				}

				// Same pattern for rituse and ritenuta, which are appended last. Any new column
				// must likewise go after these and be added at the end of both CREATE TABLE and
				// the read sequence.
				if (!CheckColumnExist(con, "companies", "rituse"))
				{
					using (SQLiteCommand command = new SQLiteCommand("ALTER TABLE companies ADD COLUMN rituse integer", con))
					{
						command.ExecuteNonQuery();
					}

					using (SQLiteCommand command = new SQLiteCommand("ALTER TABLE companies ADD COLUMN ritenuta real", con))
					{
						command.ExecuteNonQuery();
					}
				}

				// load company data
				using (SQLiteCommand cmd = new SQLiteCommand("SELECT * FROM companies WHERE id = 1", con))
				{
					using (SQLiteDataReader reader = cmd.ExecuteReader())
					{
						// Only row 1 is ever used. When it is absent, the else branch seeds it.
						if (reader.Read())
						{
							// Index 0 is id, so reading starts at 1 and each iN++ takes the next
							// column in table order: Anagrafica gets column 1 (anagrafica) and
							// Ritenuta gets column 44 (ritenuta). Inserting or reordering a line
							// here shifts every later property onto the wrong column.
							int iN = 1;

							Anagrafica = Converter.ToString(reader[iN++]);
							Nome = Converter.ToString(reader[iN++]);
							Cognome = Converter.ToString(reader[iN++]);
							Indirizzo = Converter.ToString(reader[iN++]);
							CAP = Converter.ToString(reader[iN++]);
							Comune = Converter.ToString(reader[iN++]);
							Provincia = Converter.ToString(reader[iN++]);
							CodiceFiscale = Converter.ToString(reader[iN++]);							
							PartitaIVA = Converter.ToString(reader[iN++]);
							Country = Converter.ToString(reader[iN++]);
							REA = Converter.ToString(reader[iN++]);
							ProvinciaRea = Converter.ToString(reader[iN++]);
							Telefono = Converter.ToString(reader[iN++]);
							Fax = Converter.ToString(reader[iN++]);
							Email = Converter.ToString(reader[iN++]);
							RegimeFiscale = Converter.ToString(reader[iN++]);
							SocioUnico = Converter.ToString(reader[iN++]);
							Liquidazione = Converter.ToString(reader[iN++]);
							CapitaleSociale = Converter.ToDouble(reader[iN++]);
							AlboProfessionale = Converter.ToString(reader[iN++]);
							AlboIscrizione = Converter.ToString(reader[iN++]);
							// The albodata column is text. Converter.ToString yields null for NULL
							// or non-text values, and Converter.ToDateTime turns null, or a string
							// it cannot parse, into DateTime.MinValue.
							AlboData = Converter.ToDateTime(Converter.ToString(reader[iN++]));
							AlboProvincia = Converter.ToString(reader[iN++]);
							CassaPrevidenziale = Converter.ToString(reader[iN++]);
							AliquotaCassa = Converter.ToDouble(reader[iN++]);
							IVACassa = Converter.ToDouble(reader[iN++]);
							// GetInt32 reads this value directly instead of going through a
							// Converter helper; seeding stores 1 here, so a seeded row has a
							// value.
							ProgressivoInvio = reader.GetInt32(iN++);

							PECGOV = Converter.ToString(reader[iN++]);
							IntestatarioFirma = Converter.ToString(reader[iN++]);
							PINFirma = Converter.ToString(reader[iN++]);
							AccountOutlook = Converter.ToString(reader[iN++]);

							IVA = Converter.ToDouble(reader[iN++]);

							IBAN = Converter.ToString(reader[iN++]);
							Banca = Converter.ToString(reader[iN++]);

							FilePath = Converter.ToString(reader[iN++]);
							CloudPath = Converter.ToString(reader[iN++]);

							PECUser = Converter.ToString(reader[iN++]);
							PECPassword = Converter.ToString(reader[iN++]);
							PECCC = Converter.ToString(reader[iN++]);
							PECSMTP = Converter.ToString(reader[iN++]);
							// These integer columns stay NULL after the seeding and the upgrades
							// until the first save, so NULL reads as 0.
							PECPort = Converter.ToInt32(reader[iN++]);
							PECDirect = Converter.ToInt32(reader[iN++]);
							UseRitenuta = Converter.ToInt32(reader[iN++]);
							Ritenuta = Converter.ToDouble(reader[iN++]);
						}
						else
						{
							// Seeds row 1 with only id, progressivoinvio, pecgov and iva, and
							// mirrors those three values into the properties. All other properties
							// keep their defaults: null strings, zero numbers, and
							// DateTime.MinValue for AlboData.
							using (SQLiteCommand cmd2 = new SQLiteCommand("insert into companies (id, progressivoinvio, pecgov, iva) values (1, 1, \"sdi01@pec.fatturapa.it\", 22)", con))
							{
								cmd2.ExecuteNonQuery();

								ProgressivoInvio = 1;
								PECGOV = "sdi01@pec.fatturapa.it";
								IVA = 22;
							}
						}
		
						reader.Close();
					}
				}

				return true;
			}
			catch (Exception ex)
			{
				Program.Log(ex);
			}

			return false;
		}

		/// <summary>
		/// Writes every property to row 1 through named parameters. The V numbers are only
		/// parameter names and do not follow column order; for example, V4 is telefono, which is
		/// column 13. If row 1 does not exist, the UPDATE matches nothing and the method still
		/// returns true. Exceptions are logged and give false.
		/// </summary>
		public bool Save(SQLiteConnection con)
		{
			try
			{
				using (SQLiteCommand cmd = new SQLiteCommand(
					"UPDATE companies SET anagrafica=:V1, nome=:V2, cognome=:V3, telefono=:V4, fax=:V5, mail=:V6, rea=:V7,\r\n" +
					"indirizzo=:V8, cap=:V9, comune=:V10, provincia=:V11, codicefiscale=:V12, partitaiva=:V13, country=:V14, provinciarea=:V15, regimefiscale=:V16, sociounico=:V17, liquidazione=:V18, capitalesociale=:V19, alboprofessionale=:V20, alboiscrizione=:V21,\r\n" +
					"albodata=:V22, alboprovincia=:V23, cassa=:V24, aliquotacassa=:V25, ivacassa=:V26, progressivoinvio=:V27, pecgov=:V28, firma=:V29, pinfirma=:V30, outlook=:V31, iva=:V32,\r\n" +
					"iban=:V33, banca=:V34, cloud=:V35, path=:V36, pecuser=:V37, pecpassword=:V38, peccc=:V39, pecsmtp=:V40, pecport=:V41, pecuse=:V42, rituse=:V43, ritenuta=:V44\r\n" +
					"WHERE id=1", con))
				{
					cmd.Parameters.AddWithValue("V1", Anagrafica);
					cmd.Parameters.AddWithValue("V2", Nome);
					cmd.Parameters.AddWithValue("V3", Cognome);
					cmd.Parameters.AddWithValue("V4", Telefono);
					cmd.Parameters.AddWithValue("V5", Fax);
					cmd.Parameters.AddWithValue("V6", Email);
					cmd.Parameters.AddWithValue("V7", REA);
					cmd.Parameters.AddWithValue("V8", Indirizzo);
					cmd.Parameters.AddWithValue("V9", CAP);
					cmd.Parameters.AddWithValue("V10", Comune);
					cmd.Parameters.AddWithValue("V11", Provincia);
					cmd.Parameters.AddWithValue("V12", CodiceFiscale);
					cmd.Parameters.AddWithValue("V13", PartitaIVA);
					cmd.Parameters.AddWithValue("V14", Country);
					cmd.Parameters.AddWithValue("V15", ProvinciaRea);
					cmd.Parameters.AddWithValue("V16", RegimeFiscale);
					cmd.Parameters.AddWithValue("V17", SocioUnico);
					cmd.Parameters.AddWithValue("V18", Liquidazione);
					cmd.Parameters.AddWithValue("V19", CapitaleSociale);
					cmd.Parameters.AddWithValue("V20", AlboProfessionale);
					cmd.Parameters.AddWithValue("V21", AlboIscrizione);
					// AlboData goes in as a DateTime although albodata is a varchar column; Load
					// parses it back with Converter.ToDateTime.
					cmd.Parameters.AddWithValue("V22", AlboData);
					cmd.Parameters.AddWithValue("V23", AlboProvincia);
					cmd.Parameters.AddWithValue("V24", CassaPrevidenziale);
					cmd.Parameters.AddWithValue("V25", AliquotaCassa);
					cmd.Parameters.AddWithValue("V26", IVACassa);
					cmd.Parameters.AddWithValue("V27", ProgressivoInvio);

					cmd.Parameters.AddWithValue("V28", PECGOV);
					cmd.Parameters.AddWithValue("V29", IntestatarioFirma);
					cmd.Parameters.AddWithValue("V30", PINFirma);
					cmd.Parameters.AddWithValue("V31", AccountOutlook);

					cmd.Parameters.AddWithValue("V32", IVA);

					cmd.Parameters.AddWithValue("V33", IBAN);
					cmd.Parameters.AddWithValue("V34", Banca);

					cmd.Parameters.AddWithValue("V35", CloudPath);
					cmd.Parameters.AddWithValue("V36", FilePath);

					cmd.Parameters.AddWithValue("V37", PECUser);
					cmd.Parameters.AddWithValue("V38", PECPassword);
					cmd.Parameters.AddWithValue("V39", PECCC);
					cmd.Parameters.AddWithValue("V40", PECSMTP);
					cmd.Parameters.AddWithValue("V41", PECPort);
					cmd.Parameters.AddWithValue("V42", PECDirect);

					cmd.Parameters.AddWithValue("V43", UseRitenuta);
					cmd.Parameters.AddWithValue("V44", Ritenuta);

					cmd.ExecuteNonQuery();
				}

				return true;
			}
			catch (Exception ex)
			{
				Program.Log(ex);
			}
			return false;
		}

		/// <summary>
		/// The setter stores the value in IntestatarioFirma first and then updates only column
		/// firma of row 1 on Program.Connection. On failure the error is logged, and the in-memory
		/// value stays changed.
		/// </summary>
		public string SaveIntestatarioFirma
		{
			get { return IntestatarioFirma; }
			set 
			{
				try
				{
					IntestatarioFirma = value;
					using (SQLiteCommand cmd = new SQLiteCommand("UPDATE companies SET firma=:V29 WHERE id=1", Program.Connection))
					{
						cmd.Parameters.AddWithValue("V29", IntestatarioFirma);
						cmd.ExecuteNonQuery();
					}
				}
				catch (Exception ex)
				{
					Program.Log(ex);
				}
			}
		}

		// azienda
		public string Anagrafica { get; set; }
		public string Nome { get; set; }
		public string Cognome { get; set; }
		public string Indirizzo { get; set; }
		public string CAP { get; set; }
		public string Comune { get; set; }
		public string Provincia { get; set; }
		public string CodiceFiscale { get; set; }
		public string PartitaIVA { get; set; }
		public string Country { get; set; }

		// se presente
		public string REA { get; set; }
		public string ProvinciaRea { get; set; }

		// se presenti
		public string Telefono { get; set; }
		public string Fax { get; set; }
		public string Email { get; set; }

		// obbligatorio
		public string RegimeFiscale { get; set; }

		// obbligatorio SI/NO
		public string SocioUnico { get; set; }
		public string Liquidazione { get; set; }

		// se non in liquidazione
		public double CapitaleSociale { get; set; }

		// se presente
		public string AlboProfessionale { get; set; }
		public string AlboIscrizione { get; set; }
		public DateTime AlboData { get; set; }
		public string AlboProvincia { get; set; }

		// se presente
		public string CassaPrevidenziale { get; set; }
		public double AliquotaCassa { get; set; }
		public double IVACassa { get; set; }

		/// <summary>
		/// Seeded to 1 when row 1 is first created, and saved back with every Save.
		/// </summary>
		public int ProgressivoInvio { get; set; }

		public string PECGOV { get; set; }

		// firma digitale
		public string AccountOutlook { get; set; }
		public string IntestatarioFirma { get; set; }
		public string PINFirma { get; set; }

		// bonifico
		public string IBAN { get; set; }
		public string Banca { get; set; }

		// download fatture ricevute e archivio pdf fatture, excel
		public string FilePath { get; set; }
		public string CloudPath { get; set; }

		// pec server
		public string PECSMTP { get; set; }
		public string PECUser { get; set; }
		public string PECPassword { get; set; }
		public string PECCC { get; set; }
		/// <summary>
		/// PECDirect maps to column pecuse and UseRitenuta to rituse. Both are read through
		/// Converter.ToInt32, so NULL reads as 0.
		/// </summary>
		public int PECDirect { get; set; }
		public int PECPort { get; set; }

		// ritenuta
		public double Ritenuta { get; set; }
		public int UseRitenuta { get; set; }		
	}
}
