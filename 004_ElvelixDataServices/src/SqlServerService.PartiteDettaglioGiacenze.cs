/*
 * Reads warehouse lot detail rows, per-article stock totals and picking-location assignments from
 * SQL Server, and maps each result row into the data-model objects by column position. Every
 * method opens its own connection from ConnectionString, runs one query, and disposes the
 * connection, command and reader through nested using blocks. No state is shared between calls, so
 * they can be made in any order. Only records with StatoRecord '1' are read. Any exception is
 * written through Logs.LogFile and swallowed; the method then returns null, or 0 for the stock
 * total, which for the single-row lookups and the total is the same value returned when nothing
 * matches.
 */
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataModel.StoreProcedureModel;
using Elvelix.Tools;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using System.Windows;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        #region PartiteMagazzinoDettaglio

        /// <summary>
        /// Carica i dati dal database delle partite magazzino dettaglio
        /// </summary>
        /// <returns>Ritorna i dati caricato</returns>
        public PartiteMagazzinoDettaglio GetPartiteMagazzinoDettaglioByIDPartiteMagazzinoDettaglio(long idPartiteMagazzinoDettaglio)
        {
            // Returns the active detail row with the given key, or null when there is none, when
            // its StatoRecord is not '1', or when the query fails; only the first row read is
            // mapped.
            try
            {
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();

                    // The numeric id is appended to the query text in its decimal form, not passed
                    // as a parameter. The order of this select list fixes the reader indexes used
                    // below, so adding or moving a column means renumbering every reader[n] after
                    // it.
                    string sql = @"select IDPartiteMagazzinoDettaglio, StatoRecord, DataModifica, WorkstationUtente, Matricola, IDMappaInizio, RiferimentoMappaInizio,
                                  IDMappaFine, RiferimentoMappaFine, DataInizio, DataFine, IDPartiteMagazzinoTestata, 
                                  IDPartiteMagazzinoTestataProvenienza, CodiceInternoArticolo, CausalePartiteDettaglio, 
                                  QuantitaColli, QuantitaPezzi, ColliXPallet, PezziXCollo, Blister, Stato, IDOperatore, NomeOperatore,
                                  Sospensioni, CodiceInterlocutore, Giacenza
                                  from PartiteMagazzinoDettaglio 
                                  where StatoRecord='1' and IDPartiteMagazzinoDettaglio=" + idPartiteMagazzinoDettaglio;

                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    {
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                PartiteMagazzinoDettaglio item = new PartiteMagazzinoDettaglio();

                                // Each field is cast with 'as' to a nullable of the exact CLR type
                                // expected. DBNull, or a value of any other type (an int column
                                // read as Int64?, a decimal or real column read as Double?),
                                // yields null and falls back to 0, false or the default, so a
                                // column type change turns into zeros rather than an exception.
                                item.IDPartiteMagazzinoDettaglio = (reader[0] as Int64?) ?? 0;
                                item.StatoRecord = reader[1] as string;
                                // A NULL modification date becomes new DateTime(), which is
                                // DateTime.MinValue (1 January 0001), and must not be mistaken for
                                // a real timestamp.
                                item.DataModifica = (reader[2] as DateTime?) ?? new DateTime();
                                item.WorkstationUtente = reader[3] as string;
                                item.Matricola = reader[4] as string;
                                item.IDMappaInizio = (reader[5] as int?) ?? 0;
                                item.RiferimentoMappaInizio = reader[6] as string;
                                item.IDMappaFine = (reader[7] as int?) ?? 0;
                                item.RiferimentoMappaFine = reader[8] as string;
                                // DataInizio and DataFine keep their nullability, so a missing
                                // start or end date stays null instead of becoming MinValue.
                                item.DataInizio = reader[9] as DateTime?;
                                item.DataFine = reader[10] as DateTime?;
                                item.IDPartiteMagazzinoTestata = (reader[11] as Int64?) ?? 0;
                                item.IDPartiteMagazzinoTestataProvenienza = (reader[12] as Int64?) ?? 0;
                                item.CodiceInternoArticolo = reader[13] as string; ;
                                item.CausalePartiteDettaglio = reader[14] as string; ;
                                item.QuantitaColli = (reader[15] as Double?) ?? 0;
                                item.QuantitaPezzi = (reader[16] as Double?) ?? 0;
                                item.ColliXPallet = (reader[17] as Double?) ?? 0;
                                item.PezziXCollo = (reader[18] as Double?) ?? 0;
                                item.Blister = (reader[19] as int?) ?? 0;
                                item.Stato = reader[20] as string;
                                item.IDOperatore = (reader[21] as int?) ?? 0;
                                item.NomeOperatore = reader[22] as string;
                                // A NULL suspension flag is read as false.
                                item.Sospensioni = (reader[23] as Boolean?) ?? false;
                                item.CodiceInterlocutore = reader[24] as string;
                                item.Giacenza = (reader[25] as Double?) ?? 0;

                                return item;
                            }//chiude if reader.read
                        }
                    }//chiude using SQLCommand
                }//chiude using SQL Connection
            }
            catch (Exception ex)
            {
                // The exception is logged at INFORMATION level and not rethrown, so execution
                // falls through to return null.
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.INFORMATION);
            }

            return null;
        }

        /// <summary>
        /// Returns the summed Giacenza of all active detail rows for one internal article code, or
        /// 0 when the article has no active rows or the query fails.
        /// </summary>
        public Double GetGiacenzaTotaleArticoloInMagazzino(string codiceInternoArticolo)
        {
            try
            {
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();

                    // The WHERE fixes one code and the GROUP BY is on that same code, so the query
                    // yields at most one row. With no matching rows it yields none, reader.Read
                    // returns false and the method reaches the final return 0. Example: active
                    // rows with Giacenza 3.5 and 2 give 5.5.
                    string sql = @"select sum(Giacenza) as GiacenzaTotale from PartiteMagazzinoDettaglio
                                 where StatoRecord='1'and CodiceInternoArticolo=@codiceInternoArticolo
                                 group by CodiceInternoArticolo";

                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    {
                        // A null code is sent as an empty string, so the query compares against ''
                        // and only rows with an empty code are summed.
                        cmd.Parameters.AddWithValue("@codiceInternoArticolo", (object)codiceInternoArticolo ?? string.Empty);

                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                           if (reader.Read())
                            {
                                // SUM comes back as a Double only when Giacenza is a float column;
                                // a sum of any other numeric type falls back to 0.
                                return (reader[0] as Double?) ?? 0;                            
                            
                            }//chiude if reader.read
                        }
                    }//chiude using SQLCommand
                }//chiude using SQL Connection
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.INFORMATION);
            }

            // Reached both when no row came back and after a logged exception, so 0 does not
            // distinguish empty stock from a failure.
            return 0;
        }

        /// <summary>
        /// Carica i dati dal database delle partite magazzino dettaglio
        /// </summary>
        /// <returns>Ritorna i dati caricato</returns>
        public PartiteMagazzinoDettaglio GetPartiteMagazzinoDettaglioByIDPartiteMagazzinoTestataConGiacenza(long idPartiteMagazzinoTestata)
        {
            // Returns the first active detail row of the given header whose Giacenza is above
            // zero, or null when the header has no such row or the query fails. The query has no
            // ORDER BY, so when several rows qualify, which one is returned is not fixed by this
            // code.
            try
            {
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();

                    // Same column list as the lookup by detail key, so the reader indexes below
                    // are identical. Only the WHERE differs, filtering by header id and positive
                    // stock.
                    string sql = @"select IDPartiteMagazzinoDettaglio, StatoRecord, DataModifica, WorkstationUtente, Matricola, IDMappaInizio, RiferimentoMappaInizio,
                                  IDMappaFine, RiferimentoMappaFine, DataInizio, DataFine, IDPartiteMagazzinoTestata, 
                                  IDPartiteMagazzinoTestataProvenienza, CodiceInternoArticolo, CausalePartiteDettaglio, 
                                  QuantitaColli, QuantitaPezzi, ColliXPallet, PezziXCollo, Blister, Stato, IDOperatore, NomeOperatore,
                                  Sospensioni, CodiceInterlocutore, Giacenza
                                  from PartiteMagazzinoDettaglio 
                                  where StatoRecord='1' and Giacenza>0 and IDPartiteMagazzinoTestata=" + idPartiteMagazzinoTestata;

                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    {
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                PartiteMagazzinoDettaglio item = new PartiteMagazzinoDettaglio();

                                // Mapping mirrors
                                // GetPartiteMagazzinoDettaglioByIDPartiteMagazzinoDettaglio field
                                // for field, so a change to either mapping has to be repeated in
                                // the other.
                                item.IDPartiteMagazzinoDettaglio = (reader[0] as Int64?) ?? 0;
                                item.StatoRecord = reader[1] as string;
                                item.DataModifica = (reader[2] as DateTime?) ?? new DateTime();
                                item.WorkstationUtente = reader[3] as string;
                                item.Matricola = reader[4] as string;
                                item.IDMappaInizio = (reader[5] as int?) ?? 0;
                                item.RiferimentoMappaInizio = reader[6] as string;
                                item.IDMappaFine = (reader[7] as int?) ?? 0;
                                item.RiferimentoMappaFine = reader[8] as string;
                                item.DataInizio = reader[9] as DateTime?;
                                item.DataFine = reader[10] as DateTime?;
                                item.IDPartiteMagazzinoTestata = (reader[11] as Int64?) ?? 0;
                                item.IDPartiteMagazzinoTestataProvenienza = (reader[12] as Int64?) ?? 0;
                                item.CodiceInternoArticolo = reader[13] as string; ;
                                item.CausalePartiteDettaglio = reader[14] as string; ;
                                item.QuantitaColli = (reader[15] as Double?) ?? 0;
                                item.QuantitaPezzi = (reader[16] as Double?) ?? 0;
                                item.ColliXPallet = (reader[17] as Double?) ?? 0;
                                item.PezziXCollo = (reader[18] as Double?) ?? 0;
                                item.Blister = (reader[19] as int?) ?? 0;
                                item.Stato = reader[20] as string;
                                item.IDOperatore = (reader[21] as int?) ?? 0;
                                item.NomeOperatore = reader[22] as string;
                                item.Sospensioni = (reader[23] as Boolean?) ?? false;
                                item.CodiceInterlocutore = reader[24] as string;
                                item.Giacenza = (reader[25] as Double?) ?? 0;

                                return item;
                            }//chiude if reader.read
                        }
                    }//chiude using SQLCommand
                }//chiude using SQL Connection
            }
            catch (Exception ex)
            {
                // Logged and swallowed as in the other lookups, so the caller sees null.
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.INFORMATION);
            }

            return null;
        }

        #endregion

        #region Partite Picking Fittizie

        /// <summary>
        /// Carica i dati dal database del magazzino
        /// </summary>
        /// <returns>Ritorna i dati caricato</returns>        
        public List<PartitePickingFittizie> GetPartitePickingFittizie(int iDMagazzino, int iDZona)
        {
            // Builds one entry per distinct row of picking locations (MappaMagazzino.Tipo 'P')
            // joined to their lot headers and article records. Returns an empty list when nothing
            // matches and null when the query fails.
            try
            {
                List<PartitePickingFittizie> lista = new List<PartitePickingFittizie>();

                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();

                    // The LEFT JOINs keep locations that have no header, with header and article
                    // columns NULL and IsAssegnato 'NON ASSEGNATO'. The header condition admits
                    // either no header or an active one, so a location whose only headers are
                    // inactive drops out of the result entirely. The '--' inside the select
                    // comments out only the rest of its own line in SQL, so IsAssegnato follows
                    // RiferimentoMappa directly.
                    string sql = @"select distinct
                                            MappaMagazzino.IDMappa, MappaMagazzino.CodiceMappa, IDMagazzino, IDZona, Corridoio,Box, Posto, 
                                            Lato, Piano, MappaMagazzino.Tipo as TipoMagazzino, Altezza, Larghezza, Profondita, Classe, 
                                            MappaMagazzino.Stato as StatoMagazzino, 
                                            SequenzaPrelievo, DataInventario, PuntoStop,
                                            PartiteMagazzinoTestate.CodiceInternoArticolo, RiferimentoMappa,-- PartiteMagazzinoTestate.Stato as StatoPartita,
                                            (CASE 
                                            WHEN PartiteMagazzinoTestate.CodiceInternoArticolo IS NULL THEN 'NON ASSEGNATO'
                                            ELSE 'ASSEGNATO'
                                            END) as IsAssegnato,
                                            ARTANAG.codice as CodiceArticolo, ARTANAG.descrizione as DescrizioneArticolo
                                            , PartiteMagazzinoTestate.IDPartiteMagazzinoTestate
                                            FROM MappaMagazzino
                                            LEFT JOIN PartiteMagazzinoTestate on MappaMagazzino.IDMappa = PartiteMagazzinoTestate.IDMappa
                                            LEFT JOIN ARTANAG on PartiteMagazzinoTestate.CodiceInternoArticolo = ARTANAG.codiceint
                                            WHERE MappaMagazzino.StatoRecord='1' 
	                                            AND (PartiteMagazzinoTestate.IDPartiteMagazzinoTestate IS NULL or PartiteMagazzinoTestate.StatoRecord='1')
	                                            AND MappaMagazzino.Tipo = 'P'";

                    // A filter is added only for a positive value, so 0 or a negative id means all
                    // warehouses. The leading space keeps the appended condition separate from the
                    // closing 'P' of the base query.
                    if (iDMagazzino > 0)
                    {
                        sql += " AND IDMagazzino =" + iDMagazzino;
                    }

                    // Same rule for the zone, and both filters can apply together: (2, 5) appends
                    // ' AND IDMagazzino =2 AND IDZona =5'.
                    if (iDZona > 0)
                    {
                        sql += " AND IDZona =" + iDZona;
                    }

                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    {
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                // Every entry gets fresh header, map and article objects before
                                // mapping, so callers can dereference them even for unassigned
                                // locations. For those locations the header and article fields
                                // stay null or 0.
                                PartitePickingFittizie item = new PartitePickingFittizie();
                                item.PartiteMagazzinoTestate = new PartiteMagazzinoTestate();
                                item.MappaMagazzino = new MappaMagazzino();
                                item.Articolo = new AnagraficaArticoli();

                                // Indexes follow the select list: 0 to 17 are map columns, 18 and
                                // 19 the header code and map reference, 20 the assigned flag, 21
                                // and 22 the article code and description, and 23 the header id.
                                item.MappaMagazzino.IDMappa = (reader[0] as int?) ?? 0;
                                item.MappaMagazzino.CodiceMappa = reader[1] as string;
                                item.MappaMagazzino.IDMagazzino = (reader[2] as int?) ?? 0;
                                item.MappaMagazzino.IDZona = (reader[3] as int?) ?? 0;
                                item.MappaMagazzino.Corridoio = reader[4] as string;
                                item.MappaMagazzino.Box = reader[5] as string;
                                item.MappaMagazzino.Posto = reader[6] as string;
                                item.MappaMagazzino.Lato = reader[7] as string;
                                item.MappaMagazzino.Piano = reader[8] as string;
                                // Tipo and Stato are read from the aliased columns TipoMagazzino
                                // and StatoMagazzino.
                                item.MappaMagazzino.Tipo = reader[9] as string;
                                item.MappaMagazzino.Altezza = (reader[10] as int?) ?? 0;
                                item.MappaMagazzino.Larghezza = (reader[11] as int?) ?? 0;
                                item.MappaMagazzino.Profondita = (reader[12] as int?) ?? 0;
                                item.MappaMagazzino.Classe = reader[13] as string;
                                item.MappaMagazzino.Stato = reader[14] as string;
                                item.MappaMagazzino.SequenzaPrelievo = (reader[15] as int?) ?? 0;
                                item.MappaMagazzino.DataInventario = (reader[16] as DateTime?) ?? new DateTime();
                                item.MappaMagazzino.PuntoStop = (reader[17] as int?) ?? 0;
                                item.PartiteMagazzinoTestate.CodiceInternoArticolo = reader[18] as string;
                                item.PartiteMagazzinoTestate.RiferimentoMappa = reader[19] as string;
                                // Column 23 is the header id at the end of the
                                // select list; it is read out of order because it was appended
                                // after the description columns. It yields the joined
                                // header's id, and when no header is joined it is
                                // NULL and maps to 0.
                                item.PartiteMagazzinoTestate.IDPartiteMagazzinoTestate = (reader[23] as Int64?) ?? 0l;

                                // ISAssegnato holds the literal 'ASSEGNATO' or 'NON ASSEGNATO'
                                // produced by the CASE in the query.
                                item.ISAssegnato = reader[20] as string;
                                item.Articolo.Codice = reader[21] as string;
                                item.Articolo.Descrizione = reader[22] as string;

                                lista.Add(item);
                            }//chiude while reader.read

                            // Returned from inside the usings, so the reader and connection are
                            // disposed on the way out.
                            return lista;
                        }//chiude using reader
                    }//chiude using SQLCommand
                }//chiude using SQL Connection
            }
            catch (Exception ex)
            {
                // After logging, control falls to return null, which callers can tell apart from
                // the empty list of a query that matched nothing.
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.INFORMATION);
            }

            return null;
        }

        /// <summary>
        /// trova dettaglio magazzino per un dato articolo
        /// </summary>
        public PartitePickingFittizie FindPartitePickingFittizie( string codiceInternoArticolo)
        {
            // Returns location and article data for the first picking location whose row carries
            // the given internal article code. Returns null when none matches or the query fails.
            try
            {
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();

                    // The select list is in a different order from GetPartitePickingFittizie
                    // (IsAssegnato first, then article, map reference and location columns), so
                    // the reader indexes of the two methods are not interchangeable. The last
                    // condition compares the unqualified CodiceInternoArticolo with the parameter,
                    // and a NULL code never equals it.
                    string sql = @"select (CASE 
		                        WHEN PartiteMagazzinoTestate.CodiceInternoArticolo IS NULL THEN 'NON ASSEGNATO'
		                        ELSE 'ASSEGNATO'
		                        END) as IsAssegnato,
		                        ARTANAG.codice as CodiceArticolo, ARTANAG.descrizione as DescrizioneArticolo,
                                RiferimentoMappa, MappaMagazzino.Corridoio, MappaMagazzino.Posto, MappaMagazzino.Box, MappaMagazzino.CodiceMappa
		                        FROM MappaMagazzino
		                        LEFT JOIN PartiteMagazzinoTestate on MappaMagazzino.IDMappa = PartiteMagazzinoTestate.IDMappa
		                        LEFT JOIN ARTANAG on PartiteMagazzinoTestate.CodiceInternoArticolo = ARTANAG.codiceint
		                        WHERE MappaMagazzino.StatoRecord='1' 
			                        AND (PartiteMagazzinoTestate.IDPartiteMagazzinoTestate IS NULL or PartiteMagazzinoTestate.StatoRecord='1')
			                        AND MappaMagazzino.Tipo = 'P'
			                        AND CodiceInternoArticolo = @codiceInternoArticolo";

                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    {
                        // A null code is sent as an empty string, as in
                        // GetGiacenzaTotaleArticoloInMagazzino.
                        cmd.Parameters.AddWithValue("@codiceInternoArticolo", (object)codiceInternoArticolo ?? string.Empty);

                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            // item stays null when the reader has no row, so the single return
                            // below serves both outcomes.
                            PartitePickingFittizie item = null;
                            if (reader.Read())
                            {                                
                                // Only the columns in this select are filled; ids, dimensions and
                                // the other map fields of the new objects keep their defaults.
                                item = new PartitePickingFittizie();
                                item.PartiteMagazzinoTestate = new PartiteMagazzinoTestate();
                                item.MappaMagazzino = new MappaMagazzino();
                                item.Articolo = new AnagraficaArticoli();    
                            
                                item.ISAssegnato = reader[0] as string;
                                item.Articolo.Codice = reader[1] as string;
                                item.Articolo.Descrizione = reader[2] as string;
                                item.PartiteMagazzinoTestate.RiferimentoMappa = reader[3] as string;
                                item.MappaMagazzino.Corridoio = reader[4] as string;
                                item.MappaMagazzino.Posto = reader[5] as string;
                                item.MappaMagazzino.Box = reader[6] as string;
                                item.MappaMagazzino.CodiceMappa = reader[7] as string;
                            }

                            // Any further matching rows are ignored, and without an ORDER BY the
                            // row returned is whichever the server reads first.
                            return item;
                        }//chiude using reader
                    }//chiude using SQLCommand
                }//chiude using SQL Connection
            }
            catch (Exception ex)
            {
                // Logged and swallowed, after which the method returns null just as when no
                // location matches.
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.INFORMATION);
            }

            return null;
        }
        #endregion
    }
}
