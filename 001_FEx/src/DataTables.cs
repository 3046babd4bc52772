/*
 * Builds twelve in-memory lookup tables that turn short codes into Italian descriptions. Every
 * table has the same three columns: an integer id that is the primary key, a code string and a
 * description string. The constructor fills every table through NewDataTable from literal row
 * arrays, where each inner array maps by position onto those columns. The static Tables property
 * creates one shared instance on first read and returns it on every later read, so callers that
 * use it see the same table objects; the public constructor can still build separate copies. Only
 * id is keyed, so finding a row by its code needs a Select or a scan of the rows.
 */
using System.Data;

namespace FEx
{
    /// <summary>Tabelle di appoggio per Traduzione codici</summary>
    public class DataTables
    {
        /// <summary>
        /// Each field is assigned exactly once, in the constructor, and nothing in this class
        /// changes the tables afterwards. The fields are public and writable, though, so a caller
        /// that edits or replaces one on the shared instance changes it for every user of Tables.
        /// Codes are only meaningful within their own table: "CC" and "TZ" appear both in dtFESE
        /// and in dtCountry, "LS" in dtFESL and dtCountry, and "SM" in dtFESU and dtCountry.
        /// Nothing enforces that a code is unique even within a single table.
        /// </summary>
        public DataTable
            dtFECP,
            dtFEMP,
            dtFENT,
            dtFERF,
            dtFESE,
            dtFESL,
            dtFESU,
            dtFETC,
            dtFEDT,
            dtFETR,
            dtCountry, dtFEEI;

        /// <summary>
        /// Backing field for the shared instance; it stays null until the first read of Tables.
        /// </summary>
        static DataTables tables;
        /// <summary>
        /// The first read finds the field null, runs the constructor (building all twelve tables)
        /// and stores the result; every later read skips construction and returns that same object.
        /// </summary>
        public static DataTables Tables { get { if (tables == null) { tables = new DataTables(); }; return tables; } }

        /// <summary>Costruttore Tabelle di appoggio per Traduzione codici</summary>
        public DataTables()
        {
            // Each inner array is {id, code, description} in the column order set by NewDataTable.
            // Ids run consecutively from 1 in every table, so here TP01 gets id 1 and TP03 gets id
            // 3. Because id is the primary key, a repeated id in a list would overwrite the
            // earlier row instead of adding a second one.
            dtFECP = NewDataTable(new object[][]{
                new object[]{ 1, "TP01", "Pagamento a rate"}
                ,new object[]{ 2, "TP02", "Pagamento completo"}
                ,new object[]{ 3, "TP03", "Anticipo"}
            });

            // The codes here are single letters (S, I, D), while other tables use two-letter or
            // four-character codes, so callers can't assume a fixed code length across tables.
            dtFEEI = NewDataTable(new object[][]{
                 new object[]{ 1, "S", "scissione dei pagamenti"}
                ,new object[]{ 2, "I", "esigibilità immediata"}
                ,new object[]{ 3, "D", "esigibilità differita"}
            });

            // Twenty-two rows, MP01 to MP22, where each id equals the numeric part of its code;
            // for example, MP15 has id 15. The same match holds in the TP, N, RF, TC, TD and RT
            // tables as written. Nothing derives one value from the other, so a new row has to
            // keep both in step by hand.
            dtFEMP = NewDataTable(new object[][]{
                new object[]{ 1, "MP01", "contanti"}
                ,new object[]{ 2, "MP02", "assegno"}
                ,new object[]{ 3, "MP03", "assegno circolare"}
                ,new object[]{ 4, "MP04", "contanti presso Tesoreria"}
                ,new object[]{ 5, "MP05", "bonifico"}
                ,new object[]{ 6, "MP06", "vaglia cambiario"}
                ,new object[]{ 7, "MP07", "bollettino bancario"}
                ,new object[]{ 8, "MP08", "carta di credito"}
                ,new object[]{ 9, "MP09", "RID"}
                ,new object[]{ 10, "MP10", "RID utenze"}
                ,new object[]{ 11, "MP11", "RID veloce"}
                ,new object[]{ 12, "MP12", "RIBA"}
                ,new object[]{ 13, "MP13", "MAV"}
                ,new object[]{ 14, "MP14", "quietanza erario"}
                ,new object[]{ 15, "MP15", "giroconto su conti di contabilità speciale"}
                ,new object[]{ 16, "MP16", "domiciliazione bancaria"}
                ,new object[]{ 17, "MP17", "domiciliazione postale"}
                ,new object[]{ 18, "MP18", "bollettino di c/c postale"}
                ,new object[]{ 19, "MP19", "SEPA Direct Debit"}
                ,new object[]{ 20, "MP20", "SEPA Direct Debit Core"}
                ,new object[]{ 21, "MP21", "SEPA Direct Debit B2B"}
                ,new object[]{ 22, "MP22", "Trattenuta su somme già riscosse"}
            });

            // Seven rows, N1 to N7. The codes have two characters but follow the same rule, with
            // the digit equal to the id (N6 is id 6).
            dtFENT = NewDataTable(new object[][]{
                 new object[]{ 1, "N1", "escluse ex art. 15"}
                ,new object[]{ 2, "N2", "non soggette"}
                ,new object[]{ 3, "N3", "non imponibili"}
                ,new object[]{ 4, "N4", "esenti"}
                ,new object[]{ 5, "N5", "regime del margine"}
                ,new object[]{ 6, "N6", "inversione contabile (reverse charge)"}
                ,new object[]{ 7, "N7", "IVA assolta in altro stato UE"}
            });

            // Nineteen rows, RF01 to RF19. The legal references inside the descriptions are plain
            // text; nothing parses them.
            dtFERF = NewDataTable(new object[][]{
                 new object[]{ 1, "RF01", "Ordinario"}
                ,new object[]{ 2, "RF02", "Contribuenti minimi (art. 1, c.96-117, L-244/2007)"}
                ,new object[]{ 3, "RF03", "Nuove iniziative produttive (art. 13 L. 388/2000)"}
                ,new object[]{ 4, "RF04", "Agricoltura e attività connesse e pesca (artt. 34 e 34-bis, D.P.R. 633/1972)"}
                ,new object[]{ 5, "RF05", "Vendita Sali e tabacchi (art. 74, c. 1, D.P.R. 633/1972)"}
                ,new object[]{ 6, "RF06", "Commercio dei fiammiferi (art. 74, c. 1, D.P.R. 633/1972)"}
                ,new object[]{ 7, "RF07", "Editoria (art. 74, c. 1, D.P.R. 633/1972)"}
                ,new object[]{ 8, "RF08", "Gestione di servizi di telefonia pubblica (art. 74, c. 1, D.P.R. 633/1972)"}
                ,new object[]{ 9, "RF09", "Rivendita di documenti di trasporto pubblico e di sosta (art. 74, c. 1, D.P.R. 633/1972)"}
                ,new object[]{ 10, "RF10", "Intrattenimenti, giochi e altre attività di cui alla tariffa allegata al D.P.R. n. 640/72 (art. 74, c. 6, D.P.R. 633/1972)"}
                ,new object[]{ 11, "RF11", "Agenzie di viaggi e turismo (art. 74-ter, D.P.R. 633/1972)"}
                ,new object[]{ 12, "RF12", "Agriturismo (art. 5, c.2, L. 413/1991)"}
                ,new object[]{ 13, "RF13", "Vendite a domicilio (art. 25-bis, c.6, D.P.R. 600/1973)"}
                ,new object[]{ 14, "RF14", "Rivendita di beni usati, di oggetti d'arte, d'antiquariato o da collezione (art. 36, D.L. 41/1995)"}
                ,new object[]{ 15, "RF15", "Agenzie di vendite all'asta di oggetti d'arte, antiquariato o da collezione (art. 40-bis, D.L. 41/1995)"}
                ,new object[]{ 16, "RF16", "IVA per cassa P.A. (art. 6, c.5, D.P.R. 633/1972)"}
                ,new object[]{ 17, "RF17", "IVA per cassa (art. 32-bis, D.L. 83/2012)"}
                ,new object[]{ 18, "RF18", "Altro"}
                ,new object[]{ 19, "RF19", "Forfettario (art. 1, c. 54-89, L. 190/2014)"}
            });

            // Two-row table, CC and TZ. The same two-letter codes also appear in dtCountry with
            // different meanings, so the table a code came from decides its description.
            dtFESE = NewDataTable(new object[][]{
                 new object[]{ 1, "CC", "cessionario/committente"}
                ,new object[]{ 2, "TZ", "soggetto terzo"}
            });

            // Two rows with two-letter codes, LS and LN; ids are 1 and 2 in listing order.
            dtFESL = NewDataTable(new object[][]{
                 new object[]{ 1, "LS", "La società è in stato di liquidazione"}
                ,new object[]{ 2, "LN", "La società NON è in stato di liquidazione"}
            });

            // Two rows, SU and SM; "SM" is also a country code in dtCountry.
            dtFESU = NewDataTable(new object[][]{
                 new object[]{ 1, "SU", "La società é a socio unico"}
                ,new object[]{ 2, "SM", "La società NON é a socio unico"}
            });

            // Twenty-two rows, TC01 to TC22. The description column is added without a length
            // limit, so long names like these are stored whole.
            dtFETC = NewDataTable(new object[][]{
                 new object[]{ 1, "TC01", "Cassa nazionale previdenza e assistenza avvocati e procuratori legali "}
                ,new object[]{ 2, "TC02", "Cassa previdenza dottori commercialisti"}
                ,new object[]{ 3, "TC03", "Cassa previdenza e assistenza geometri"}
                ,new object[]{ 4, "TC04", "Cassa nazionale previdenza e assistenza ingegneri e architetti liberi professionisti"}
                ,new object[]{ 5, "TC05", "Cassa nazionale del notariato"}
                ,new object[]{ 6, "TC06", "Cassa nazionale previdenza e assistenza ragionieri e periti commerciali"}
                ,new object[]{ 7, "TC07", "Ente nazionale assistenza agenti e rappresentanti di commercio (ENASARCO)"}
                ,new object[]{ 8, "TC08", "Ente nazionale previdenza e assistenza consulenti del lavoro (ENPACL)"}
                ,new object[]{ 9, "TC09", "Ente nazionale previdenza e assistenza medici (ENPAM)"}
                ,new object[]{ 10, "TC10", "Ente nazionale previdenza e assistenza farmacisti (ENPAF)"}
                ,new object[]{ 11, "TC11", "Ente nazionale previdenza e assistenza veterinari (ENPAV)"}
                ,new object[]{ 12, "TC12", "Ente nazionale previdenza e assistenza impiegati dell'agricoltura (ENPAIA)"}
                ,new object[]{ 13, "TC13", "Fondo previdenza impiegati imprese di spedizione e agenzie marittime"}
                ,new object[]{ 14, "TC14", "Istituto nazionale previdenza giornalisti italiani (INPGI)"}
                ,new object[]{ 15, "TC15", "Opera nazionale assistenza orfani sanitari italiani (ONAOSI)"}
                ,new object[]{ 16, "TC16", "Cassa autonoma assistenza integrativa giornalisti italiani (CASAGIT)"}
                ,new object[]{ 17, "TC17", "Ente previdenza periti industriali e periti industriali laureati (EPPI)"}
                ,new object[]{ 18, "TC18", "Ente previdenza e assistenza pluricategoriale (EPAP)"}
                ,new object[]{ 19, "TC19", "Ente nazionale previdenza e assistenza biologi (ENPAB)"}
                ,new object[]{ 20, "TC20", "Ente nazionale previdenza e assistenza professione infermieristica (ENPAPI)"}
                ,new object[]{ 21, "TC21", "Ente nazionale previdenza e assistenza psicologi (ENPAP)"}
                ,new object[]{ 22, "TC22", "INPS"}
            });

            // Six rows, TD01 to TD06, with each id equal to the code's numeric part.
            dtFEDT = NewDataTable(new object[][]{
                 new object[]{ 1, "TD01", "Fattura"}
                ,new object[]{ 2, "TD02", "Acconto/Anticipo su fattura"}
                ,new object[]{ 3, "TD03", "Acconto/Anticipo su parcella"}
                ,new object[]{ 4, "TD04", "Nota di credito"}
                ,new object[]{ 5, "TD05", "Nota di debito"}
                ,new object[]{ 6, "TD06", "Parcella"}
            });

            // Two rows, RT01 and RT02.
            dtFETR = NewDataTable(new object[][]{
                 new object[]{ 1, "RT01", "Ritenuta persone fisiche"}
                ,new object[]{ 2, "RT02", "Ritenuta persone giuridiche"}
            });

            dtCountry = NewDataTable(new object[][] {
                 new object[]{ 1, "AD", "Andorra" }
                , new object[]{ 2, "AE", "Emirati Arabi Uniti" }
                , new object[]{ 3, "AF", "Afghanistan" }
                , new object[]{ 4, "AG", "Antigua e Barbuda" }
                , new object[]{ 5, "AI", "Anguilla" }
                , new object[]{ 6, "AL", "Albania" }
                , new object[]{ 7, "AM", "Armenia" }
                , new object[]{ 8, "AO", "Angola" }
                , new object[]{ 9, "AQ", "Antartide" }
                , new object[]{ 10, "AR", "Argentina" }
                , new object[]{ 11, "AS", "Samoa Americane" }
                , new object[]{ 12, "AT", "Austria" }
                , new object[]{ 13, "AU", "Australia" }
                , new object[]{ 14, "AW", "Aruba" }
                , new object[]{ 15, "AX", "Isole Åland" }
                , new object[]{ 16, "AZ", "Azerbaigian" }

                , new object[]{ 17, "BA", "Bosnia ed Erzegovina" }
                , new object[]{ 18, "BB", "Barbados" }
                , new object[]{ 19, "BD", "Bangladesh" }
                , new object[]{ 20, "BE", "Belgio" }
                , new object[]{ 21, "BF", "Burkina Faso" }
                , new object[]{ 22, "BG", "Bulgaria" }
                , new object[]{ 23, "BH", "Bahrain" }
                , new object[]{ 24, "BI", "Burundi" }
                , new object[]{ 25, "BJ", "Benin" }
                , new object[]{ 26, "BL", "Saint-Barthélemy" }
                , new object[]{ 27, "BM", "Bermuda" }
                , new object[]{ 28, "BN", "Brunei" }
                , new object[]{ 29, "BO", "Bolivia" }
                , new object[]{ 30, "BQ", "Isole BES" }
                , new object[]{ 31, "BR", "Brasile" }
                , new object[]{ 32, "BS", "Bahamas" }
                , new object[]{ 33, "BT", "Bhutan" }
                , new object[]{ 34, "BV", "Isola Bouvet" }
                , new object[]{ 35, "BW", "Botswana" }
                , new object[]{ 36, "BY", "Bielorussia" }
                , new object[]{ 37, "BZ", "Belize" }

                , new object[]{ 38, "CA", "Canada" }
                , new object[]{ 39, "CC", "Isole Cocos e Keeling" }
                , new object[]{ 40, "CD", "Repubblica Democratica del Congo" }
                , new object[]{ 41, "CF", "Repubblica Centrafricana" }
                , new object[]{ 42, "CG", "Repubblica del Congo" }
                , new object[]{ 43, "CH", "Svizzera" }
                , new object[]{ 44, "CI", "Costa d'Avorio" }
                , new object[]{ 45, "CK", "Isole Cook" }
                , new object[]{ 46, "CL", "Cile" }
                , new object[]{ 47, "CM", "Camerun" }
                , new object[]{ 48, "CN", "Cina" }
                , new object[]{ 49, "CO", "Colombia" }
                , new object[]{ 50, "CR", "Costa Rica" }
                , new object[]{ 51, "CU", "Cuba" }
                , new object[]{ 52, "CV", "Capo Verde" }
                , new object[]{ 53, "CW", "Curaçao" }
                , new object[]{ 54, "CX", "Isola del Natale" }
                , new object[]{ 55, "CY", "Cipro" }
                , new object[]{ 56, "CZ", "Repubblica Ceca" }

                , new object[]{ 57, "DE", "Germania" }
                , new object[]{ 58, "DJ", "Gibuti" }
                , new object[]{ 59, "DK", "Danimarca" }
                , new object[]{ 60, "DM", "Dominica" }
                , new object[]{ 61, "DO", "Repubblica Dominicana" }
                , new object[]{ 62, "DZ", "Algeria" }

                , new object[]{ 63, "EC", "Ecuador" }
                , new object[]{ 64, "EE", "Estonia" }
                , new object[]{ 65, "EG", "Egitto" }
                , new object[]{ 66, "EH", "Sahara Occidentale" }
                , new object[]{ 67, "ER", "Eritrea" }
                , new object[]{ 68, "ES", "Spagna" }
                , new object[]{ 69, "ET", "Etiopia" }

                , new object[]{ 70, "FI", "Finlandia" }
                , new object[]{ 71, "FJ", "Figi" }
                , new object[]{ 72, "FK", "Isole Falkland" }
                , new object[]{ 73, "FM", "Stati Federati di Micronesia" }
                , new object[]{ 74, "FO", "Isole Fær Øer" }
                , new object[]{ 75, "FR", "Francia" }

                , new object[]{ 76, "GA", "Gabon" }
                , new object[]{ 77, "GB", "Regno Unito" }
                , new object[]{ 78, "GD", "Grenada" }
                , new object[]{ 79, "GE", "Georgia" }
                , new object[]{ 80, "GF", "Guyana Francese" }
                , new object[]{ 81, "GG", "Guernsey" }
                , new object[]{ 82, "GH", "Ghana" }
                , new object[]{ 83, "GI", "Gibilterra" }
                , new object[]{ 84, "GL", "Groenlandia" }
                , new object[]{ 85, "GM", "Gambia" }
                , new object[]{ 86, "GN", "Guinea" }
                , new object[]{ 87, "GP", "Guadalupa" }
                , new object[]{ 88, "GQ", "Guinea Equatoriale" }
                , new object[]{ 89, "GR", "Grecia" }
                , new object[]{ 90, "GS", "Georgia del Sud e isole Sandwich meridionali" }
                , new object[]{ 91, "GT", "Guatemala" }
                , new object[]{ 92, "GU", "Guam" }
                , new object[]{ 93, "GW", "Guinea-Bissau" }
                , new object[]{ 94, "GY", "Guyana" }

                , new object[]{ 95, "HK", "Hong Kong" }
                , new object[]{ 96, "HM", "Isole Heard e McDonald" }
                , new object[]{ 97, "HN", "Honduras" }
                , new object[]{ 98, "HR", "Croazia" }
                , new object[]{ 99, "HT", "Haiti" }
                , new object[]{ 100, "HU", "Ungheria" }

                , new object[]{ 101, "ID", "Indonesia" }
                , new object[]{ 102, "IE", "Irlanda" }
                , new object[]{ 103, "IL", "Israele" }
                , new object[]{ 104, "IM", "Isola di Man" }
                , new object[]{ 105, "IN", "India" }
                , new object[]{ 106, "IO", "Territori Britannici dell'Oceano Indiano" }
                , new object[]{ 107, "IQ", "Iraq" }
                , new object[]{ 108, "IR", "Iran" }
                , new object[]{ 109, "IS", "Islanda" }
                , new object[]{ 110, "IT", "Italia" }

                , new object[]{ 111, "JE", "Jersey" }
                , new object[]{ 112, "JM", "Giamaica" }
                , new object[]{ 113, "JO", "Giordania" }
                , new object[]{ 114, "JP", "Giappone" }

                , new object[]{ 115, "KE", "Kenya" }
                , new object[]{ 116, "KG", "Kirghizistan" }
                , new object[]{ 117, "KH", "Cambogia" }
                , new object[]{ 118, "KI", "Kiribati" }
                , new object[]{ 119, "KM", "Comore" }
                , new object[]{ 120, "KN", "Saint Kitts e Nevis" }
                , new object[]{ 121, "KP", "Corea del Nord" }
                , new object[]{ 122, "KR", "Corea del Sud" }
                , new object[]{ 123, "KW", "Kuwait" }
                , new object[]{ 124, "KY", "Isole Cayman" }
                , new object[]{ 125, "KZ", "Kazakistan" }

                , new object[]{ 126, "LA", "Laos" }
                , new object[]{ 127, "LB", "Libano" }
                , new object[]{ 128, "LC", "Santa Lucia" }
                , new object[]{ 129, "LI", "Liechtenstein" }
                , new object[]{ 130, "LK", "Sri Lanka" }
                , new object[]{ 131, "LR", "Liberia" }
                , new object[]{ 132, "LS", "Lesotho" }
                , new object[]{ 133, "LT", "Lituania" }
                , new object[]{ 134, "LU", "Lussemburgo" }
                , new object[]{ 135, "LV", "Lettonia" }
                , new object[]{ 136, "LY", "Libia" }

                , new object[]{ 137, "MA", "Marocco" }
                , new object[]{ 138, "MC", "Monaco" }
                , new object[]{ 139, "MD", "Moldavia" }
                , new object[]{ 140, "ME", "Montenegro" }
                , new object[]{ 141, "MF", "Saint-Martin" }
                , new object[]{ 142, "MG", "Madagascar" }
                , new object[]{ 143, "MH", "Isole Marshall" }
                , new object[]{ 144, "MK", "Macedonia" }
                , new object[]{ 145, "ML", "Mali" }
                , new object[]{ 146, "MM", "Birmania" }
                , new object[]{ 147, "MN", "Mongolia" }
                , new object[]{ 148, "MO", "Macao" }
                , new object[]{ 149, "MP", "Isole Marianne Settentrionali" }
                , new object[]{ 150, "MQ", "Martinica" }
                , new object[]{ 151, "MR", "Mauritania" }
                , new object[]{ 152, "MS", "Montserrat" }
                , new object[]{ 153, "MT", "Malta" }
                , new object[]{ 154, "MU", "Mauritius" }
                , new object[]{ 155, "MV", "Maldive" }
                , new object[]{ 156, "MW", "Malawi" }
                , new object[]{ 157, "MX", "Messico" }
                , new object[]{ 158, "MY", "Malesia" }
                , new object[]{ 159, "MZ", "Mozambico" }

                , new object[]{ 160, "NA", "Namibia" }
                , new object[]{ 161, "NC", "Nuova Caledonia" }
                , new object[]{ 162, "NE", "Niger" }
                , new object[]{ 163, "NF", "Isola Norfolk" }
                , new object[]{ 164, "NG", "Nigeria" }
                , new object[]{ 165, "NI", "Nicaragua" }
                , new object[]{ 166, "NL", "Paesi Bassi" }
                , new object[]{ 167, "NO", "Norvegia" }
                , new object[]{ 168, "NP", "Nepal" }
                , new object[]{ 169, "NR", "Nauru" }
                , new object[]{ 170, "NU", "Niue" }
                , new object[]{ 171, "NZ", "Nuova Zelanda" }

                , new object[]{ 172, "OM", "Oman" }

                , new object[]{ 173, "PA", "Panamá" }
                , new object[]{ 174, "PE", "Perù" }
                , new object[]{ 175, "PF", "Polinesia Francese" }
                , new object[]{ 176, "PG", "Papua Nuova Guinea" }
                , new object[]{ 177, "PH", "Filippine" }
                , new object[]{ 178, "PK", "Pakistan" }
                , new object[]{ 179, "PL", "Polonia" }
                , new object[]{ 180, "PM", "Saint Pierre e Miquelon" }
                , new object[]{ 181, "PN", "Isole Pitcairn" }
                , new object[]{ 182, "PR", "Porto Rico" }
                , new object[]{ 183, "PS", "Stato di Palestina" }
                , new object[]{ 184, "PT", "Portogallo" }
                , new object[]{ 185, "PW", "Palau" }
                , new object[]{ 186, "PY", "Paraguay" }

                , new object[]{ 187, "QA", "Qatar" }

                , new object[]{ 188, "RE", "Réunion" }
                , new object[]{ 189, "RO", "Romania" }
                , new object[]{ 190, "RU", "Russia" }
                , new object[]{ 191, "RS", "Serbia" }
                , new object[]{ 192, "RW", "Ruanda" }
                , new object[]{ 193, "SA", "Arabia Saudita" }
                , new object[]{ 194, "SB", "Isole Salomone" }
                , new object[]{ 195, "SC", "Seychelles" }
                , new object[]{ 196, "SD", "Sudan" }
                , new object[]{ 197, "SE", "Svezia" }
                , new object[]{ 198, "SG", "Singapore" }
                , new object[]{ 199, "SH", "Sant'Elena,\u00A0Isola di Ascensione\u00A0e\u00A0Tristan da Cunha" }
                , new object[]{ 200, "SI", "Slovenia" }
                , new object[]{ 201, "SJ", "Svalbard\u00A0e\u00A0Jan Mayen" }
                , new object[]{ 202, "SK", "Slovacchia" }
                , new object[]{ 203, "SL", "Sierra Leone" }
                , new object[]{ 204, "SM", "San Marino" }
                , new object[]{ 205, "SN", "Senegal" }
                , new object[]{ 206, "SO", "Somalia" }
                , new object[]{ 207, "SR", "Suriname" }
                , new object[]{ 208, "SS", "Sudan del Sud" }
                , new object[]{ 209, "ST", "São Tomé e Príncipe" }
                , new object[]{ 210, "SV", "El Salvador" }
                , new object[]{ 211, "SX", "Sint Maarten" }
                , new object[]{ 212, "SY", "Siria" }
                , new object[]{ 213, "SZ", "Swaziland" }

                , new object[]{ 214, "TC", "Isole Turks e Caicos" }
                , new object[]{ 215, "TD", "Ciad" }
                , new object[]{ 216, "TF", "Territori Francesi del Sud" }
                , new object[]{ 217, "TG", "Togo" }
                , new object[]{ 218, "TH", "Thailandia" }
                , new object[]{ 219, "TJ", "Tagikistan" }
                , new object[]{ 220, "TK", "Tokelau" }
                , new object[]{ 221, "TL", "Timor Est" }
                , new object[]{ 222, "TM", "Turkmenistan" }
                , new object[]{ 223, "TN", "Tunisia" }
                , new object[]{ 224, "TO", "Tonga" }
                , new object[]{ 225, "TR", "Turchia" }
                , new object[]{ 226, "TT", "Trinidad e Tobago" }
                , new object[]{ 227, "TV", "Tuvalu" }
                , new object[]{ 228, "TW", "Repubblica di Cina" }
                , new object[]{ 229, "TZ", "Tanzania" }

                , new object[]{ 230, "UA", "Ucraina" }
                , new object[]{ 231, "UG", "Uganda" }
                , new object[]{ 232, "UM", "Isole minori esterne degli Stati Uniti" }
                , new object[]{ 233, "US", "Stati Uniti d'America" }
                , new object[]{ 234, "UY", "Uruguay" }
                , new object[]{ 235, "UZ", "Uzbekistan" }

                , new object[]{ 236, "VA", "Città del Vaticano" }
                , new object[]{ 237, "VC", "Saint Vincent e Grenadine" }
                , new object[]{ 238, "VE", "Venezuela" }
                , new object[]{ 239, "VG", "Isole Vergini Britanniche" }
                , new object[]{ 240, "VI", "Isole Vergini Americane" }
                , new object[]{ 241, "VN", "Vietnam" }
                , new object[]{ 242, "VU", "Vanuatu" }

                , new object[]{ 243, "WF", "Wallis e Futuna" }

                , new object[]{ 244, "WS", "Samoa" }

                , new object[]{ 245, "YE", "Yemen" }
                , new object[]{ 246, "YT", "Mayotte" }

                , new object[]{ 247, "ZA", "Sudafrica" }
                , new object[]{ 248, "ZM", "Zambia" }
                , new object[]{ 249, "ZW", "Zimbabwe" }
                });
        }

        /// <summary>
        /// Shared builder for every table in this class. It is static and touches no instance
        /// state, so the constructor can call it once per field in any order. When dts is omitted
        /// or null, it returns an empty table that still has the three columns and the key.
        /// </summary>
        private static DataTable NewDataTable(object[][] dts = null)
        {
            // A standalone table that belongs to no DataSet; the caller's field is its only
            // holder.
            DataTable dt = new DataTable();

            // Column order is what the positional row arrays rely on: index 0 of each inner array
            // goes to id, index 1 to code and index 2 to description. A row whose first value
            // can't be converted to int would fail when it is loaded.
            dt.Columns.Add(new DataColumn("id", typeof(int)));
            // Code values are plain strings with no uniqueness constraint and no index.
            dt.Columns.Add(new DataColumn("code", typeof(string)));
            // Description is a free-text string column.
            dt.Columns.Add(new DataColumn("description", typeof(string)));

            // Making id the primary key requires it to be unique and non-null. It also gives
            // LoadDataRow a key to match existing rows against, and lets callers fetch a row
            // directly with Rows.Find(id).
            dt.PrimaryKey = new DataColumn[] { dt.Columns[0] };

            // Skipping the load on null leaves just the schema, so a caller can get an empty table
            // with the standard columns.
            if (dts != null)
            {
                // BeginLoadData suspends change notifications, index upkeep and constraint checks
                // while the rows go in. This makes a bulk load cheaper than adding rows one by one
                // with full checking.
                dt.BeginLoadData();
                // For a jagged array, GetLength(0) is the number of inner arrays, the same as
                // Length. For the first table it is 3, so x takes the values 0, 1 and 2.
                for (int x = 0; x < dts.GetLength(0); x++)
                {
                    // With fAcceptChanges true, LoadDataRow looks for a row with the same primary
                    // key. It updates that row if one is found and adds a new one otherwise, then
                    // leaves the row in the Unchanged state, so the freshly built table reports no
                    // pending changes. For example, two inner arrays both starting with 2 would
                    // leave one row holding the second array's values.
                    dt.LoadDataRow(dts[x], true);
                };
                // EndLoadData turns constraint checking and indexing back on. Any rule broken
                // during the load, such as a row with a null id, is raised here as an exception
                // rather than at the LoadDataRow call.
                dt.EndLoadData();
            };

            // The table goes back fully loaded, with every row already accepted. The caller stores
            // it in one of the public fields, which is where all later lookups read it from.
            return dt;
        }
    }
}
