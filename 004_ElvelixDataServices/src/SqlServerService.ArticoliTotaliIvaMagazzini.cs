/*
 * Reads and writes several SQL Server tables: yearly per-article totals in arttota, barcodes in
 * ARTBARRE, VAT codes in tabiva, the contropartite settings row, and warehouse records in
 * Magazzino. Each method opens its own SqlConnection from ConnectionString and maps reader columns
 * by index into model objects, so every index must match the column order the query returns. The
 * read methods and the arttota update catch every exception, log it through
 * Elvelix.Tools.Logs.LogFile, and then return null or nothing. The Magazzino insert, update and
 * remove methods have no catch, so their exceptions reach the caller. Warehouse rows are
 * soft-deleted: InsertMagazzino writes StatoRecord 1, RemoveMagazzino sets it to '0', and
 * GetMagazzini lists only rows still at '1'.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Microsoft.SqlServer.Management.Smo;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        #region Articoli Totali

        /// <summary>
        /// Aggiorna la tabella Articoli Totali
        /// </summary>
        public void UpdateArticoliTotaliImpegni(string codiceInternoArticolo, double quantita, double totale, string magazzino, string anno)
        {
            // Any failure, such as a connection error or a rejected parameter, is logged and
            // swallowed, so the caller gets no sign that the totals were not written.
            try
            {
                // The new values replace quant29 and valore29; they are not added to the old ones.
                // The row is found by warehouse, internal article code and year. When no row
                // matches, nothing is inserted and the zero row count from ExecuteNonQuery is
                // discarded.
                var query = @"UPDATE arttota 
                                set quant29=@quantita
                                ,valore29= @totale
                                where  magazzino=@magazzino and codiceintart=@codiceintart and anno=@anno";

                // A fresh connection per call; disposing it at the end of the block closes it even
                // if the command throws.
                using (SqlConnection connessione = new SqlConnection(this.ConnectionString))
                {
                    SqlCommand comm = new SqlCommand(query, connessione);
                    comm.Parameters.AddWithValue("@quantita", quantita);
                    comm.Parameters.AddWithValue("@totale", totale);
                    // A null warehouse or article code becomes an empty string, so those
                    // parameters always carry a value. A null anno is passed unchanged, and a
                    // parameter whose value is null counts as not supplied, so the command fails
                    // and the catch below logs it.
                    comm.Parameters.AddWithValue("@magazzino", magazzino ?? string.Empty);
                    comm.Parameters.AddWithValue("@codiceintart", codiceInternoArticolo ?? string.Empty);
                    comm.Parameters.AddWithValue("@anno", anno);
                    // The command is opened through the connection the using block owns, so the
                    // block's disposal closes it.
                    comm.Connection.Open();
                    comm.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                // After logging, the method returns normally, so the caller proceeds exactly as if
                // the update had succeeded.
                Elvelix.Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Elvelix.Tools.LogType.Error);
            }
        }

        /// <summary>
        /// Returns the arttota row for one article, year and warehouse as ArticoliTotali. It
        /// returns null both when no row matches and after a logged exception, so callers cannot
        /// tell the two cases apart.
        /// </summary>
        public ArticoliTotali GetArticoliTotali(string codiceInternoArticolo, string magazzino, string anno)
        {
            try
            {
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    // The connection is opened before the command is built, and it is closed by
                    // the enclosing using when the method returns from inside it.
                    conn.Open();
                    string query = @"Select codiceintart,anno,magazzino, 
                                        quant29,valore29   
                                        from arttota 
                                        where codiceintart=@codiceintart and anno=@anno and magazzino=@magazzino";

                    using (SqlCommand comm = new SqlCommand(query, conn))
                    {
                        comm.Parameters.AddWithValue("@codiceintart", codiceInternoArticolo ?? string.Empty);
                        comm.Parameters.AddWithValue("@anno", anno);
                        comm.Parameters.AddWithValue("@magazzino", magazzino ?? string.Empty);

                        // Disposing the reader before the command and the connection keeps the
                        // teardown in reverse order of creation.
                        using (SqlDataReader dr = comm.ExecuteReader())
                        {
                            // Only the first row is read; if several rows share the same code,
                            // year and warehouse, the rest are ignored.
                            if (dr.Read())
                            {
                                // Indexes follow the SELECT list: 0 code, 1 year, 2 warehouse, 3
                                // quant29 into QuantitaImpegno, 4 valore29 into ValoreImpegno. An
                                // `as` cast yields null for DBNull or for a boxed value of any
                                // other type, and ?? then gives 0. For example, a DBNull in
                                // quant29 produces QuantitaImpegno 0.
                                return new ArticoliTotali()
                                {
                                    CodiceInternoArticolo = dr[0] as string, //CodInterno, 
                                    Anno = dr[1] as int? ?? 0, //anno, 
                                    Magazzino = dr[2] as string, //magazzino, 
                                    QuantitaImpegno = dr[3] as double? ?? 0, //QuantitaImpegno, 
                                    ValoreImpegno = dr[4] as double? ?? 0, //ValoreImpegno, 
                                };
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Elvelix.Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Elvelix.Tools.LogType.Error);
            }

            // Reached after a logged exception, or when the reader had no row.
            return null;
        }

        /// <summary>
        /// Builds one ArticoliTotali for each arttota row of the given year, using the same column
        /// indexes and zero defaults as the single-row overload. No rows gives an empty list; null
        /// means an exception was caught and logged.
        /// </summary>
        public List<ArticoliTotali> GetArticoliTotali(string magazzino, string anno)
        {
            try
            {
                List<ArticoliTotali> listArticoliTotali = new List<ArticoliTotali>();

                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    string query = @"Select codiceintart,anno,magazzino, 
                                        quant29,valore29   
                                        from arttota 
                                        where anno=@anno";

                    using (SqlCommand comm = new SqlCommand(query, conn))
                    {
                        // anno is sent without a null check; a null value leaves the parameter
                        // unsupplied, and the resulting failure ends in the catch below.
                        comm.Parameters.AddWithValue("@anno", anno);

                        using (SqlDataReader dr = comm.ExecuteReader())
                        {
                            // Rows arrive in whatever order SQL Server returns them, because the
                            // query has no ORDER BY.
                            while (dr.Read())
                            {
                                var rec = new ArticoliTotali()
                                {
                                    CodiceInternoArticolo = dr[0] as string, //CodInterno, 
                                    Anno = dr[1] as int? ?? 0, //anno, 
                                    Magazzino = dr[2] as string, //magazzino, 
                                    QuantitaImpegno = dr[3] as double? ?? 0, //QuantitaImpegno, 
                                    ValoreImpegno = dr[4] as double? ?? 0, //ValoreImpegno, 
                                };

                                listArticoliTotali.Add(rec);
                            }

                            // Returning from inside the using blocks still disposes the reader,
                            // command and connection on the way out.
                            return listArticoliTotali;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Elvelix.Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Elvelix.Tools.LogType.Error);
            }

            return null;
        }

        #endregion

        #region Articoli

        /// <summary>
        /// Lists every ARTBARRE pair whose barcode begins with the prefix written literally in the
        /// LIKE pattern; changing that prefix means editing the query text.
        /// </summary>
        public List<ArticoliCodiceBarre> GetArticoliCodiceBarreForPicking()
        {
            try
            {
                List<ArticoliCodiceBarre> listArtiCodBarre = new List<ArticoliCodiceBarre>();

                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    // A trailing % in LIKE matches any remainder, including none, so only the
                    // leading characters must equal the prefix.
                    string query = @"select codiceintart,codiceabarre from ARTBARRE 
                                    where codiceabarre like '99990%'";

                    using (SqlCommand comm = new SqlCommand(query, conn))
                    {
                        using (SqlDataReader dr = comm.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                var rec = new ArticoliCodiceBarre()
                                {
                                    CodiceInternoArticolo = dr[0] as string, //CodInterno, 
                                    CodiceBarre = dr[1] as string,
                                };

                                listArtiCodBarre.Add(rec);
                            }

                            // An empty list means no barcode matched; null comes only after a
                            // logged exception.
                            return listArtiCodBarre;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Elvelix.Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Elvelix.Tools.LogType.Error);
            }

            return null;
        }

        /// <summary>
        /// Returns every barcode stored for one internal article code; an article with no barcodes
        /// yields an empty list, not null.
        /// </summary>
        public List<ArticoliCodiceBarre> GetArticoliCodiceBarreByCodiceInternoArticolo(string codiceInternoArticolo)
        {
            try
            {
                List<ArticoliCodiceBarre> listArtiCodBarre = new List<ArticoliCodiceBarre>();

                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    string query = @"select codiceintart,codiceabarre from ARTBARRE 
                                    where codiceintart = @codiceintart";

                    using (SqlCommand comm = new SqlCommand(query, conn))
                    {
                        // A null code is sent as an empty string, which matches only rows whose
                        // codiceintart is itself empty.
                        comm.Parameters.AddWithValue("@codiceintart", codiceInternoArticolo ?? string.Empty);

                        using (SqlDataReader dr = comm.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                var rec = new ArticoliCodiceBarre()
                                {
                                    CodiceInternoArticolo = dr[0] as string, //CodInterno, 
                                    CodiceBarre = dr[1] as string,
                                };

                                listArtiCodBarre.Add(rec);
                            }

                            return listArtiCodBarre;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Elvelix.Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Elvelix.Tools.LogType.Error);
            }

            return null;
        }

        #endregion

        #region Iva

        /// <summary>
        /// Looks up one VAT code in tabiva. Returns null when the code is absent or when an
        /// exception was logged.
        /// </summary>
        public Iva GetIva(string codiceIva)
        {
            try
            {
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    // Three columns read by position below: codice at 0, descrizione at 1,
                    // aliquota at 2.
                    string query = @"select codice, descrizione, aliquota from tabiva where codice=@codice";

                    using (SqlCommand comm = new SqlCommand(query, conn))
                    {
                        comm.Parameters.AddWithValue("@codice", codiceIva ?? string.Empty);

                        using (SqlDataReader dr = comm.ExecuteReader())
                        {
                            if (dr.Read())
                            {
                                // Aliquota uses `as int?`, so a NULL rate, or a rate boxed as a
                                // type other than int, becomes 0 and looks the same as a real zero
                                // rate.
                                return new Iva()
                                {
                                    Codice = dr[0] as string,
                                    Descrizione = dr[1] as string,
                                    Aliquota = dr[2] as int? ?? 0,
                                };
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Elvelix.Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Elvelix.Tools.LogType.Error);
            }

            return null;
        }

        /// <summary>
        /// Loads every tabiva row with the same mapping as GetIva(string). An empty table gives an
        /// empty list; a failure gives null.
        /// </summary>
        public List<Iva> GetIva()
        {
            try
            {
                List<Iva> listArticoliTotali = new List<Iva>();

                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    // No WHERE and no ORDER BY, so the whole table is returned in server order.
                    string query = @"select codice, descrizione, aliquota from tabiva";

                    using (SqlCommand comm = new SqlCommand(query, conn))
                    {
                        using (SqlDataReader dr = comm.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                var rec = new Iva()
                                {
                                    Codice = dr[0] as string,
                                    Descrizione = dr[1] as string,
                                    Aliquota = dr[2] as int? ?? 0,
                                };

                                listArticoliTotali.Add(rec);
                            }

                            return listArticoliTotali;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Elvelix.Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Elvelix.Tools.LogType.Error);
            }

            return null;
        }

        /// <summary>
        /// Turns the contropartite settings row into a flat list of Iva entries, pairing VAT code
        /// columns with their rates looked up in tabiva and a fixed text label.
        /// </summary>
        public List<Iva> GetIvaControPartite()
        {
            try
            {
                List<Iva> listArticoliTotali = new List<Iva>();

                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    // Each code column is followed by a correlated subquery that fetches its
                    // tabiva aliquota and then a literal label, so the result is a run of triples:
                    // code, rate, label. A code with no tabiva row gives NULL in its rate column,
                    // which the mapping turns into 0.
                    string query = @"select	codivaart15,
		                                    (select aliquota from tabiva where codice =  codivaart15) as AliquitaArt15,
		                                    'Art15' as DescrizioneArt15,
		
		                                    codivaspeseimballo, 
		                                    (select aliquota from tabiva where codice =  codivaspeseimballo) as AliquitaImballo,
		                                    'Imballo' as DescrizioneImballo,

		                                    codivaspesetrasporto, 
		                                    (select aliquota from tabiva where codice =  codivaspesetrasporto) as AliquitaTrasporto,
		                                    'Trasporto' as DescrizioneTrasporto,

		                                    codivaspesevarie,
		                                    (select aliquota from tabiva where codice =  codivaspesevarie) as AliquitaVarie,
		                                    'Varie' as DescrizioneVarie,

		                                    codivalibera1,
		                                    (select aliquota from tabiva where codice =  codivalibera1) as AliquitaLibera1,
		                                    'Libera1' as DescrizioneLibera1,

		                                    codivalibera2,
		                                    (select aliquota from tabiva where codice =  codivalibera2) as AliquitaLibera2,
		                                    'Libera2' as DescrizioneLibera2
                                    from contropartite
                                    ";

                    // The query takes no parameters, so the command runs exactly as written.
                    using (SqlCommand comm = new SqlCommand(query, conn))
                    {
                        using (SqlDataReader dr = comm.ExecuteReader())
                        {
                            // Only the first contropartite row is used. If the table is empty, the
                            // list stays empty and is still returned.
                            if (dr.Read())
                            {
                                // Entries are read as consecutive triples: the entry at list
                                // position n takes columns 3n, 3n+1 and 3n+2 as code, rate and
                                // label. For example, the second entry uses columns 3, 4 and 5.
                                var ivaFerrovie = new Iva()
                                {
                                    Codice = dr[0] as string, 
                                    Aliquota = dr[1] as int? ?? 0, 
                                    Descrizione = dr[2] as string,
                                };
                                listArticoliTotali.Add(ivaFerrovie);

                                var ivaArt15 = new Iva()
                                {
                                    Codice = dr[3] as string, 
                                    Aliquota = dr[4] as int? ?? 0, 
                                    Descrizione = dr[5] as string,
                                };
                                listArticoliTotali.Add(ivaArt15);

                                var ivaSpeseImballo = new Iva()
                                {
                                    Codice = dr[6] as string, 
                                    Aliquota = dr[7] as int? ?? 0, 
                                    Descrizione = dr[8] as string,
                                };
                                listArticoliTotali.Add(ivaSpeseImballo);

                                var ivaSpeseTrasporto = new Iva()
                                {
                                    Codice = dr[9] as string,
                                    Aliquota = dr[10] as int? ?? 0, 
                                    Descrizione = dr[11] as string,
                                };
                                listArticoliTotali.Add(ivaSpeseTrasporto);

                                var ivaSpeseVarie = new Iva()
                                {
                                    Codice = dr[12] as string,
                                    Aliquota = dr[13] as int? ?? 0, 
                                    Descrizione = dr[14] as string,
                                };
                                listArticoliTotali.Add(ivaSpeseVarie);

                                var ivaLibera1 = new Iva()
                                {
                                    Codice = dr[15] as string,
                                    Aliquota = dr[16] as int? ?? 0, 
                                    Descrizione = dr[17] as string,
                                };
                                listArticoliTotali.Add(ivaLibera1);
                            }

                            // Entries stay in the column order of the SELECT; they are not sorted
                            // by code or rate.
                            return listArticoliTotali;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Elvelix.Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Elvelix.Tools.LogType.Error);
            }

            return null;
        }

        #endregion 

        #region Spedizioni PV Picking

        /// <summary>
        /// Reads the contropartite row with select *, so every property depends on the table's
        /// physical column order, from index 0 into CausaleFattura through index 14 into
        /// CodiceIvaLibera2. Adding, dropping or reordering table columns would shift these
        /// mappings without raising any error, as long as the values are still strings.
        /// </summary>
        public ControPartite GetControPartite()
        {
            try
            {
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    
                    string query = @"select * from contropartite";

                    using (SqlCommand comm = new SqlCommand(query, conn))
                    {
                        using (SqlDataReader dr = comm.ExecuteReader())
                        {
                            // Returns null both when the table is empty and after a logged
                            // exception. With several rows, only the first is used.
                            if (dr.Read())
                            {
                                var ivaFerrovie = new ControPartite()
                                {
                                    CausaleFattura = dr[0] as string, 
                                    CausaleNotaCredito = dr[1] as string, 
                                    CausaleNoteAddebito = dr[2] as string, 

                                    CausaleIncasso = dr[3] as string, 
                                    CausaleEffetti = dr[4] as string, 

                                    CausaleLibera1 = dr[5] as string, 
                                    CausaleLibera2 = dr[6] as string, 
                                    CausaleLibera3 = dr[7] as string, 
                                    CausaleLibera4 = dr[8] as string, 

                                    CodiceIvaArt15 = dr[9] as string, 
                                    CodiceIvaSpeseImballo = dr[10] as string, 
                                    CodiceIvaSpeseTrasporto = dr[11] as string, 
                                    CodiceIvaSpeseVarie = dr[12] as string, 
                                    CodiceIvaLibera1 = dr[13] as string
                                };
                                ivaFerrovie.CodiceIvaLibera2 = dr[14] as string;

                                return ivaFerrovie;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Elvelix.Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Elvelix.Tools.LogType.Error);
            }

            return null;
        }

        #endregion

        /// <summary>
        /// Inserts a new active warehouse row and writes its generated identity into
        /// magazzino.IDMagazzino. UpdateMagazzino and RemoveMagazzino later locate the row by that
        /// id. There is no catch, so a SQL or parse error reaches the caller, and IDMagazzino then
        /// keeps its earlier value.
        /// </summary>
        public void InsertMagazzino(Magazzino magazzino)
        {
            // A single timestamp in local time from DateTime.Now, taken before the command is
            // built, goes into DataModifica.
            var datatime = DateTime.Now;
            var workstation = WorkstationUtente;

            // StatoRecord is fixed at 1 in the VALUES list, the value GetMagazzini filters on.
            // Every text value comes from the object or WorkstationUtente, with null replaced by
            // an empty string, so no text column is written as NULL.
            var sqlInsertArticolo = @"INSERT INTO Magazzino (StatoRecord, DataModifica, WorkstationUtente, CodiceMagazzino, DescrizioneMagazzino, Indirizzo, Cap, Localita, CodiceAziendaProprietaria, RagioneSocialeAzienda, IndirizzoAzienda, CapAzienda, CittaAzienda, Interno1Telefono, Interno2Telefono, Interno3Telefono, Interno4Telefono, Interno5Telefono, DescrizioneInterno1, DescrizioneInterno2, DescrizioneInterno3, DescrizioneInterno4, DescrizioneInterno5, TipoGestione) VALUES (1,@data,@workstation,@codiceMagazzino,@descrizioneMagazzino,@indirizzo,@cap,@localita,@codiceAziendaProprietaria,@ragioneSocialeAzienda,@indirizzoAzienda,@capAzienda,@cittaAzienda,@interno1Telefono,@interno2Telefono,@interno3Telefono,@interno4Telefono,@interno5Telefono,@descrizioneInterno1,@descrizioneInterno2,@descrizioneInterno3,@descrizioneInterno4,@descrizioneInterno5,@tipoGestione)";

            // Both the INSERT and the identity query run inside this one using block, so they
            // share the same open session.
            using (SqlConnection conn = new SqlConnection(ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(sqlInsertArticolo, conn);
                cmd.Parameters.AddWithValue("@data", datatime);
                cmd.Parameters.AddWithValue("@workstation", workstation ?? string.Empty);
                cmd.Parameters.AddWithValue("@codiceMagazzino", magazzino.CodiceMagazzino ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneMagazzino", magazzino.DescrizioneMagazzino ?? string.Empty);
                cmd.Parameters.AddWithValue("@indirizzo", magazzino.Indirizzo ?? string.Empty);
                cmd.Parameters.AddWithValue("@cap", magazzino.Cap ?? string.Empty);
                cmd.Parameters.AddWithValue("@localita", magazzino.Localita ?? string.Empty);
                cmd.Parameters.AddWithValue("@codiceAziendaProprietaria", magazzino.CodiceAziendaProprietaria ?? string.Empty);
                cmd.Parameters.AddWithValue("@ragioneSocialeAzienda", magazzino.RagioneSocialeAzienda ?? string.Empty);
                cmd.Parameters.AddWithValue("@indirizzoAzienda", magazzino.IndirizzoAzienda ?? string.Empty);
                cmd.Parameters.AddWithValue("@capAzienda", magazzino.CapAzienda ?? string.Empty);
                cmd.Parameters.AddWithValue("@cittaAzienda", magazzino.CittaAzienda ?? string.Empty);
                cmd.Parameters.AddWithValue("@interno1Telefono", magazzino.Interno1Telefono ?? string.Empty);
                cmd.Parameters.AddWithValue("@interno2Telefono", magazzino.Interno2Telefono ?? string.Empty);
                cmd.Parameters.AddWithValue("@interno3Telefono", magazzino.Interno3Telefono ?? string.Empty);
                cmd.Parameters.AddWithValue("@interno4Telefono", magazzino.Interno4Telefono ?? string.Empty);
                cmd.Parameters.AddWithValue("@interno5Telefono", magazzino.Interno5Telefono ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneInterno1", magazzino.DescrizioneInterno1 ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneInterno2", magazzino.DescrizioneInterno2 ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneInterno3", magazzino.DescrizioneInterno3 ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneInterno4", magazzino.DescrizioneInterno4 ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneInterno5", magazzino.DescrizioneInterno5 ?? string.Empty);
                cmd.Parameters.AddWithValue("@tipoGestione", magazzino.TipoGestione ?? string.Empty);
                // The connection is opened only after every parameter is set, and it stays open
                // for the identity query that follows.
                cmd.Connection.Open();
                cmd.ExecuteNonQuery();

                // @@IDENTITY returns the last identity value generated on this connection, and that
                // value is written back into the passed object so the caller can use it in later
                // updates or removals.
                using (SqlCommand cmd2 = new SqlCommand("Select @@IDENTITY", conn))
                {
                    using (SqlDataReader dr = cmd2.ExecuteReader())
                    {
                        // SELECT @@IDENTITY returns one row, so a single Read positions on it. The
                        // value comes back as a decimal, and going through ToString lets int.Parse
                        // convert it; for example, decimal 42 becomes "42" and then 42.
                        dr.Read();
                        var identity = dr.GetValue(0);
                        magazzino.IDMagazzino = int.Parse(identity.ToString());
                    }
                }
            }
        }

        /// <summary>
        /// Rewrites every descriptive column of the row whose IDMagazzino equals the object's id,
        /// which comes from InsertMagazzino or GetMagazzini. StatoRecord is not in the SET list, so
        /// updating a removed warehouse leaves it removed. An id that matches no row updates
        /// nothing and raises no error.
        /// </summary>
        public void UpdateMagazzino(Magazzino magazzino)
        {
            var datatime = DateTime.Now;

            // The id is appended to the SQL text instead of being passed as a parameter; for
            // example, id 7 ends the statement with IDMagazzino=7.
            var sqlInsertArticolo = "UPDATE Magazzino SET DataModifica =@data,WorkstationUtente=@workstation,CodiceMagazzino=@codiceMagazzino,DescrizioneMagazzino=@descrizioneMagazzino,Indirizzo=@indirizzo,Cap=@cap,Localita=@localita,CodiceAziendaProprietaria=@codiceAziendaProprietaria,RagioneSocialeAzienda=@ragioneSocialeAzienda,IndirizzoAzienda=@indirizzoAzienda,CapAzienda=@capAzienda,CittaAzienda=@cittaAzienda,Interno1Telefono=@interno1Telefono,Interno2Telefono=@interno2Telefono,Interno3Telefono=@interno3Telefono,Interno4Telefono=@interno4Telefono,Interno5Telefono=@interno5Telefono,DescrizioneInterno1=@descrizioneInterno1,DescrizioneInterno2=@descrizioneInterno2,DescrizioneInterno3=@descrizioneInterno3,DescrizioneInterno4=@descrizioneInterno4,DescrizioneInterno5=@descrizioneInterno5,TipoGestione=@tipoGestione where IDMagazzino=" + magazzino.IDMagazzino;

            // No catch surrounds this block, so connection or SQL errors propagate to the caller
            // after the connection is disposed.
            using (SqlConnection conn = new SqlConnection(ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(sqlInsertArticolo, conn);
                cmd.Parameters.AddWithValue("@data", datatime);
                // WorkstationUtente is read at call time and overwrites whatever the row held
                // before, together with the new DataModifica.
                cmd.Parameters.AddWithValue("@workstation", WorkstationUtente ?? string.Empty);
                cmd.Parameters.AddWithValue("@codiceMagazzino", magazzino.CodiceMagazzino ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneMagazzino", magazzino.DescrizioneMagazzino ?? string.Empty);
                cmd.Parameters.AddWithValue("@indirizzo", magazzino.Indirizzo ?? string.Empty);
                cmd.Parameters.AddWithValue("@cap", magazzino.Cap ?? string.Empty);
                cmd.Parameters.AddWithValue("@localita", magazzino.Localita ?? string.Empty);
                cmd.Parameters.AddWithValue("@codiceAziendaProprietaria", magazzino.CodiceAziendaProprietaria ?? string.Empty);
                cmd.Parameters.AddWithValue("@ragioneSocialeAzienda", magazzino.RagioneSocialeAzienda ?? string.Empty);
                cmd.Parameters.AddWithValue("@indirizzoAzienda", magazzino.IndirizzoAzienda ?? string.Empty);
                cmd.Parameters.AddWithValue("@capAzienda", magazzino.CapAzienda ?? string.Empty);
                cmd.Parameters.AddWithValue("@cittaAzienda", magazzino.CittaAzienda ?? string.Empty);
                cmd.Parameters.AddWithValue("@interno1Telefono", magazzino.Interno1Telefono ?? string.Empty);
                cmd.Parameters.AddWithValue("@interno2Telefono", magazzino.Interno2Telefono ?? string.Empty);
                cmd.Parameters.AddWithValue("@interno3Telefono", magazzino.Interno3Telefono ?? string.Empty);
                cmd.Parameters.AddWithValue("@interno4Telefono", magazzino.Interno4Telefono ?? string.Empty);
                cmd.Parameters.AddWithValue("@interno5Telefono", magazzino.Interno5Telefono ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneInterno1", magazzino.DescrizioneInterno1 ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneInterno2", magazzino.DescrizioneInterno2 ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneInterno3", magazzino.DescrizioneInterno3 ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneInterno4", magazzino.DescrizioneInterno4 ?? string.Empty);
                cmd.Parameters.AddWithValue("@descrizioneInterno5", magazzino.DescrizioneInterno5 ?? string.Empty);
                cmd.Parameters.AddWithValue("@tipoGestione", magazzino.TipoGestione ?? string.Empty);
                cmd.Connection.Open();
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Soft delete: the row stays in Magazzino with StatoRecord '0' and a fresh DataModifica
        /// and WorkstationUtente, and it drops out of GetMagazzini, which keeps only StatoRecord
        /// '1'. Only IDMagazzino is taken from the passed object.
        /// </summary>
        public void RemoveMagazzino(Magazzino magazzino)
        {
            var datatime = DateTime.Now;
            // The id is appended to the text as in UpdateMagazzino; an unknown id affects zero
            // rows, and that count is discarded.
            var sqlInsertArticolo = "UPDATE Magazzino SET DataModifica =@data,WorkstationUtente=@workstation,StatoRecord='0' where IDMagazzino=" + magazzino.IDMagazzino;

            using (SqlConnection conn = new SqlConnection(ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(sqlInsertArticolo, conn);
                cmd.Parameters.AddWithValue("@data", datatime);
                cmd.Parameters.AddWithValue("@workstation", WorkstationUtente ?? string.Empty);
                cmd.Connection.Open();
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Returns every active warehouse as a Magazzino, filled with the columns the insert writes
        /// except StatoRecord, DataModifica and WorkstationUtente. An empty list means no active
        /// rows; null means an exception was logged.
        /// </summary>
        public List<Magazzino> GetMagazzini()
        {
            try
            {
                var listMagazzini = new List<Magazzino>();

                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();

                    // This SELECT lists DescrizioneMagazzino before CodiceMagazzino, unlike the
                    // INSERT, and the reader indexes below follow this SELECT order.
                    string query = @"select IDMagazzino, DescrizioneMagazzino, CodiceMagazzino, Indirizzo, Cap, Localita, CodiceAziendaProprietaria, RagioneSocialeAzienda, IndirizzoAzienda, CapAzienda, CittaAzienda, Interno1Telefono, Interno2Telefono, Interno3Telefono, Interno4Telefono, Interno5Telefono, DescrizioneInterno1, DescrizioneInterno2, DescrizioneInterno3, DescrizioneInterno4, DescrizioneInterno5, TipoGestione 
                             from Magazzino WHERE StatoRecord='1'";

                    using (SqlCommand comm = new SqlCommand(query, conn))
                    {
                        using (SqlDataReader dr = comm.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                // An IDMagazzino that is NULL, or not boxed as int, becomes 0. A
                                // later UpdateMagazzino or RemoveMagazzino with that object would
                                // then target id 0.
                                var magazzino = new Magazzino()
                                                    {
                                                        IDMagazzino = dr[0] as int? ?? 0,
                                                        DescrizioneMagazzino = dr[1] as string,
                                                        CodiceMagazzino = dr[2] as string,
                                                        Indirizzo = dr[3] as string,
                                                        Cap = dr[4] as string,
                                                        Localita = dr[5] as string,
                                                        CodiceAziendaProprietaria = dr[6] as string,
                                                        RagioneSocialeAzienda = dr[7] as string,
                                                        IndirizzoAzienda = dr[8] as string,
                                                        CapAzienda = dr[9] as string,
                                                        CittaAzienda = dr[10] as string,
                                                        Interno1Telefono = dr[11] as string,
                                                        Interno2Telefono = dr[12] as string,
                                                        Interno3Telefono = dr[13] as string,
                                                        Interno4Telefono = dr[14] as string,
                                                        Interno5Telefono = dr[15] as string,
                                                        DescrizioneInterno1 = dr[16] as string,
                                                        DescrizioneInterno2 = dr[17] as string,
                                                        DescrizioneInterno3 = dr[18] as string,
                                                        DescrizioneInterno4 = dr[19] as string,
                                                        DescrizioneInterno5 = dr[20] as string,
                                                        TipoGestione = dr[21] as string,
                                                    };
                                // Rows are added in server order; the query has no ORDER BY, so
                                // callers should not rely on any sorting.
                                listMagazzini.Add(magazzino);
                            }

                            return listMagazzini;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // After logging, control falls through to the null return below.
                Elvelix.Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Elvelix.Tools.LogType.Error);
            }

            return null;
        }

    }
}
