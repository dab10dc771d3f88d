/*
 * Reads warehouse lot header records (PartiteMagazzinoTestate) from SQL Server and maps each row
 * into model objects, adding the article code and description found in ARTANAG. Each method builds
 * a fixed SELECT, opens its own connection from ConnectionString, runs it through a SqlDataReader
 * and copies columns by ordinal position, so the column order of a query and the indexes in its
 * mapping must always change together. The first three methods keep only rows with
 * StatoRecord='1', optionally narrowed to one origin document and table. The two ArticoloLotto
 * methods instead join ARTANAG and tracciabilita and fill three nested objects per row. Every
 * method logs any exception through Logs.LogFile and then returns null.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataModel.StoreProcedureModel;
using Elvelix.Tools;

namespace Elvelix.DataServices
{
    /// <summary>
    /// Classe che implementa i principali metodi di accesso al database Sql Server.
    /// </summary>
    public partial class SqlServerService
    {
        /// <summary>
        /// Restituisce una lista di oggetti PartiteMagazzinoTestate completi di codcie articolo e descrizione articolo.
        /// </summary>
        /// <returns>Lista di PartiteMagazzinoTestate.</returns>
        public List<PartiteMagazzinoTestate> GetPartiteMagazzinoTestateWithArticolo()
        {
            // The try covers building the query, opening the connection and reading, so any
            // failure lands in the catch below instead of reaching the caller. Such failures
            // include an unreachable server, a missing table, or a correlated subquery finding
            // more than one ARTANAG row for the same codiceint, which SQL Server rejects at run
            // time.
            try
            {
                // Dichiarazione della lista dentro di dove andrò a inserire le PartiteMagazzinoTestate che
                // verranno restituite dalal funzione.
                List<PartiteMagazzinoTestate> parTestate = new List<PartiteMagazzinoTestate>();

                // Dichiarazione del comando sql per estrapolare le PartiteMagazzinoTestate.
                string commandText = "select IDPartiteMagazzinoTestate, StatoRecord, DataModifica, WorkstationUtente, Blister, CodiceInternoArticolo, ColliXPallet, "
                                   + "Data, IDClasseDimensionale, IDLotto, IDMappa, CodiceMappa, Matricola, PezziXCollo, QuantitaColli, "
                                   + "QuantitaPezzi, RiferimentoMappa, Stato, IDMovMag, IDDocumentoOrigine, TabellaOrigine, Tipo,"
                                   + "(Select codice from ARTANAG where codiceint= PartiteMagazzinoTestate.CodiceInternoArticolo) as CodiceArticolo,"
                                   + "(Select descrizione from ARTANAG where codiceint= PartiteMagazzinoTestate.CodiceInternoArticolo) as DescrizioneArticolo,"
                                   + "IDPartiteMagazzinoTestateOrigine "
                                   + "from PartiteMagazzinoTestate "
                                   + "where StatoRecord='1'";

                // The nested using blocks dispose reader, command and connection in reverse order
                // even when the return inside them leaves early, so the connection is closed
                // before the list reaches the caller.
                using (SqlConnection sqlCon = new SqlConnection(this.ConnectionString))
                {
                    // ExecuteReader needs an open connection, so Open must come before the command
                    // runs.
                    sqlCon.Open();

                    using (SqlCommand sqlCommand = new SqlCommand(commandText, sqlCon))
                    {
                        // The reader is forward-only: each Read moves to the next row, and the
                        // columns of the current row are read by their ordinal below.
                        using (SqlDataReader sqlDataReader = sqlCommand.ExecuteReader())
                        {
                            // When no row matches, the loop body never runs and an empty list is
                            // returned. Callers can therefore tell "no active headers" (empty
                            // list) from "query failed" (null).
                            while (sqlDataReader.Read())
                            {
                                PartiteMagazzinoTestate partitaMagazzinoTestate = new PartiteMagazzinoTestate();
                                // Each ordinal is the position in the SELECT list: 0 is
                                // IDPartiteMagazzinoTestate and 24 is
                                // IDPartiteMagazzinoTestateOrigine. With "as long? ??
                                // default(long)", a NULL column arrives as DBNull, "as" gives
                                // null, and the coalesce stores 0. Any boxed value that is not a
                                // long, such as an Int32, also ends up as 0.
                                partitaMagazzinoTestate.IDPartiteMagazzinoTestate = sqlDataReader[0] as long? ?? default(long);
                                // String columns use a plain "as string", so a NULL column leaves
                                // the property null rather than empty.
                                partitaMagazzinoTestate.StatoRecord = sqlDataReader[1] as string;
                                // A NULL date becomes default(DateTime), that is
                                // DateTime.MinValue, so callers must compare against it rather
                                // than test for null.
                                partitaMagazzinoTestate.DataModifica = sqlDataReader[2] as DateTime? ?? default(DateTime);
                                partitaMagazzinoTestate.WorkstationUtente = sqlDataReader[3] as string;
                                partitaMagazzinoTestate.Blister = sqlDataReader[4] as int? ?? default(int);
                                partitaMagazzinoTestate.CodiceInternoArticolo = sqlDataReader[5] as string;
                                partitaMagazzinoTestate.ColliXPallet = sqlDataReader[6] as int? ?? default(int);
                                partitaMagazzinoTestate.Data = sqlDataReader[7] as DateTime? ?? default(DateTime);
                                partitaMagazzinoTestate.IDClasseDimensionale = sqlDataReader[8] as int? ?? default(int);
                                partitaMagazzinoTestate.IDLotto = sqlDataReader[9] as int? ?? default(int);
                                partitaMagazzinoTestate.IDMappa = sqlDataReader[10] as int? ?? default(int);
                                partitaMagazzinoTestate.CodiceMappa = sqlDataReader[11] as string;
                                partitaMagazzinoTestate.Matricola = sqlDataReader[12] as string;
                                // The three quantities become 0.0 when NULL, so after mapping a
                                // missing quantity cannot be told apart from a real zero.
                                partitaMagazzinoTestate.PezziXCollo = sqlDataReader[13] as double? ?? default(double);
                                partitaMagazzinoTestate.QuantitaColli = sqlDataReader[14] as double? ?? default(double);
                                partitaMagazzinoTestate.QuantitaPezzi = sqlDataReader[15] as double? ?? default(double);
                                partitaMagazzinoTestate.RiferimentoMappa = sqlDataReader[16] as string;
                                partitaMagazzinoTestate.Stato = sqlDataReader[17] as string;
                                partitaMagazzinoTestate.IDMovimentoMagazzino = sqlDataReader[18] as int? ?? default(int);
                                partitaMagazzinoTestate.IDDocumentoOrigine = sqlDataReader[19] as int? ?? default(int);
                                partitaMagazzinoTestate.TabellaOrigine = sqlDataReader[20] as string;
                                partitaMagazzinoTestate.Tipo = sqlDataReader[21] as string;
                                // Ordinals 22 and 23 come from the correlated subqueries. When
                                // ARTANAG has no row whose codiceint equals CodiceInternoArticolo,
                                // these are null but the header is still returned.
                                partitaMagazzinoTestate.CodiceArticolo = sqlDataReader[22] as string;
                                partitaMagazzinoTestate.DescrizioneArticolo = sqlDataReader[23] as string;
                                partitaMagazzinoTestate.IDPartiteMagazzinoTestateOrigine = sqlDataReader[24] as long? ?? default(long);

                                // Only fully mapped objects are added; a failure while reading one
                                // row aborts the whole call through the catch.
                                parTestate.Add(partitaMagazzinoTestate);
                            }

                            // Returning inside the usings triggers all three disposals before the
                            // caller receives the list.
                            return parTestate;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // After logging, execution falls through to the final return, so no exception
                // escapes this method.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Exception);
            }

            // default of a reference type is null. On failure the caller receives null, not an
            // empty list, and must check for it before iterating.
            return default(List<PartiteMagazzinoTestate>);
        }



        /// <summary>
        /// Restituisce una lista di oggetti PartiteMagazzinoTestate completi di codcie articolo e descrizione articolo.
        /// </summary>
        /// <returns>Lista di PartiteMagazzinoTestate.</returns>
        public List<PartiteMagazzinoTestate> GetPartiteMagazzinoTestateWithArticolo(int idDocumentoOrigine, string tabellaOrigine)
        {
            // The query and mapping are identical to the parameterless overload, with
            // IDDocumentoOrigine and TabellaOrigine added to the filter. Changes to either copy of
            // the column list or ordinals must be repeated here.
            try
            {
                // Dichiarazione della lista dentro di dove andrò a inserire le PartiteMagazzinoTestate che
                // verranno restituite dalal funzione.
                List<PartiteMagazzinoTestate> parTestate = new List<PartiteMagazzinoTestate>();

                // Dichiarazione del comando sql per estrapolare le PartiteMagazzinoTestate.
                string commandText = "select IDPartiteMagazzinoTestate, StatoRecord, DataModifica, WorkstationUtente, Blister, CodiceInternoArticolo, ColliXPallet, "
                                   + "Data, IDClasseDimensionale, IDLotto, IDMappa, CodiceMappa, Matricola, PezziXCollo, QuantitaColli, "
                                   + "QuantitaPezzi, RiferimentoMappa, Stato, IDMovMag, IDDocumentoOrigine, TabellaOrigine, Tipo,"
                                   + "(Select codice from ARTANAG where codiceint= PartiteMagazzinoTestate.CodiceInternoArticolo) as CodiceArticolo,"
                                   + "(Select descrizione from ARTANAG where codiceint= PartiteMagazzinoTestate.CodiceInternoArticolo) as DescrizioneArticolo,"
                                   + "IDPartiteMagazzinoTestateOrigine "
                                   + "from PartiteMagazzinoTestate "
                                   + "where StatoRecord='1'and IDDocumentoOrigine=@IDDocumentoOrigine and TabellaOrigine=@TabellaOrigine";

                using (SqlConnection sqlCon = new SqlConnection(this.ConnectionString))
                {
                    sqlCon.Open();

                    using (SqlCommand sqlCommand = new SqlCommand(commandText, sqlCon))
                    {
                        // Binding values as parameters keeps them out of the SQL text.
                        // AddWithValue infers the SQL type from the CLR type, so the int becomes
                        // an int parameter.
                        sqlCommand.Parameters.AddWithValue("@IDDocumentoOrigine", idDocumentoOrigine);
                        // AddWithValue with a null value sends no value, and SQL Server then
                        // reports the parameter as not supplied, so null is replaced with an empty
                        // string. Only rows whose TabellaOrigine is exactly empty then match; rows
                        // with a NULL TabellaOrigine never match, because "=" against NULL is not
                        // true.
                        sqlCommand.Parameters.AddWithValue("@TabellaOrigine", tabellaOrigine ?? string.Empty);

                        using (SqlDataReader sqlDataReader = sqlCommand.ExecuteReader())
                        {
                            while (sqlDataReader.Read())
                            {
                                PartiteMagazzinoTestate partitaMagazzinoTestate = new PartiteMagazzinoTestate();
                                partitaMagazzinoTestate.IDPartiteMagazzinoTestate = sqlDataReader[0] as long? ?? default(long);
                                partitaMagazzinoTestate.StatoRecord = sqlDataReader[1] as string;
                                partitaMagazzinoTestate.DataModifica = sqlDataReader[2] as DateTime? ?? default(DateTime);
                                partitaMagazzinoTestate.WorkstationUtente = sqlDataReader[3] as string;
                                partitaMagazzinoTestate.Blister = sqlDataReader[4] as int? ?? default(int);
                                partitaMagazzinoTestate.CodiceInternoArticolo = sqlDataReader[5] as string;
                                partitaMagazzinoTestate.ColliXPallet = sqlDataReader[6] as int? ?? default(int);
                                partitaMagazzinoTestate.Data = sqlDataReader[7] as DateTime? ?? default(DateTime);
                                partitaMagazzinoTestate.IDClasseDimensionale = sqlDataReader[8] as int? ?? default(int);
                                partitaMagazzinoTestate.IDLotto = sqlDataReader[9] as int? ?? default(int);
                                partitaMagazzinoTestate.IDMappa = sqlDataReader[10] as int? ?? default(int);
                                partitaMagazzinoTestate.CodiceMappa = sqlDataReader[11] as string;
                                partitaMagazzinoTestate.Matricola = sqlDataReader[12] as string;
                                partitaMagazzinoTestate.PezziXCollo = sqlDataReader[13] as double? ?? default(double);
                                partitaMagazzinoTestate.QuantitaColli = sqlDataReader[14] as double? ?? default(double);
                                partitaMagazzinoTestate.QuantitaPezzi = sqlDataReader[15] as double? ?? default(double);
                                partitaMagazzinoTestate.RiferimentoMappa = sqlDataReader[16] as string;
                                partitaMagazzinoTestate.Stato = sqlDataReader[17] as string;
                                partitaMagazzinoTestate.IDMovimentoMagazzino = sqlDataReader[18] as int? ?? default(int);
                                partitaMagazzinoTestate.IDDocumentoOrigine = sqlDataReader[19] as int? ?? default(int);
                                partitaMagazzinoTestate.TabellaOrigine = sqlDataReader[20] as string;
                                partitaMagazzinoTestate.Tipo = sqlDataReader[21] as string;
                                partitaMagazzinoTestate.CodiceArticolo = sqlDataReader[22] as string;
                                partitaMagazzinoTestate.DescrizioneArticolo = sqlDataReader[23] as string;
                                partitaMagazzinoTestate.IDPartiteMagazzinoTestateOrigine = sqlDataReader[24] as long? ?? default(long);

                                parTestate.Add(partitaMagazzinoTestate);
                            }

                            // A document with no active headers yields an empty list here; null is
                            // reserved for the failure path.
                            return parTestate;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Exception);
            }

            return default(List<PartiteMagazzinoTestate>);
        }



        /// <summary>
        /// Restituisce il primo oggetto PartiteMagazzinoTestate del documento di origine, completo di codcie articolo e descrizione articolo.
        /// </summary>
        /// <returns>PartiteMagazzinoTestate trovata, altrimenti null.</returns>
        public PartiteMagazzinoTestate GetPartiteMagazzinoTestateByDocumentoDiOrigine(int idDocumentoOrigine, string tabellaOrigine)
        {
            // The query is the same filtered SELECT used by the second list overload, but only one
            // object is built from it.
            try
            {
                // Dichiarazione del comando sql per estrapolare le PartiteMagazzinoTestate.
                string commandText = "select IDPartiteMagazzinoTestate, StatoRecord, DataModifica, WorkstationUtente, Blister, CodiceInternoArticolo, ColliXPallet, "
                                   + "Data, IDClasseDimensionale, IDLotto, IDMappa, CodiceMappa, Matricola, PezziXCollo, QuantitaColli, "
                                   + "QuantitaPezzi, RiferimentoMappa, Stato, IDMovMag, IDDocumentoOrigine, TabellaOrigine, Tipo,"
                                   + "(Select codice from ARTANAG where codiceint= PartiteMagazzinoTestate.CodiceInternoArticolo) as CodiceArticolo,"
                                   + "(Select descrizione from ARTANAG where codiceint= PartiteMagazzinoTestate.CodiceInternoArticolo) as DescrizioneArticolo,"
                                   + "IDPartiteMagazzinoTestateOrigine "
                                   + "from PartiteMagazzinoTestate "
                                   + "where StatoRecord='1'and IDDocumentoOrigine=@IDDocumentoOrigine and TabellaOrigine=@TabellaOrigine";

                using (SqlConnection sqlCon = new SqlConnection(this.ConnectionString))
                {
                    sqlCon.Open();

                    using (SqlCommand sqlCommand = new SqlCommand(commandText, sqlCon))
                    {
                        // The same binding rules apply as in the list overload, including turning
                        // a null table name into an empty string.
                        sqlCommand.Parameters.AddWithValue("@IDDocumentoOrigine", idDocumentoOrigine);
                        sqlCommand.Parameters.AddWithValue("@TabellaOrigine", tabellaOrigine ?? string.Empty);

                        using (SqlDataReader sqlDataReader = sqlCommand.ExecuteReader())
                        {
                            // Although written as a loop, the return inside it exits on the first
                            // row, so at most one row is mapped. With no ORDER BY, the header
                            // returned when several match is whichever SQL Server delivers first.
                            while (sqlDataReader.Read())
                            {
                                PartiteMagazzinoTestate partitaMagazzinoTestate = new PartiteMagazzinoTestate();
                                partitaMagazzinoTestate.IDPartiteMagazzinoTestate = sqlDataReader[0] as long? ?? default(long);
                                partitaMagazzinoTestate.StatoRecord = sqlDataReader[1] as string;
                                partitaMagazzinoTestate.DataModifica = sqlDataReader[2] as DateTime? ?? default(DateTime);
                                partitaMagazzinoTestate.WorkstationUtente = sqlDataReader[3] as string;
                                partitaMagazzinoTestate.Blister = sqlDataReader[4] as int? ?? default(int);
                                partitaMagazzinoTestate.CodiceInternoArticolo = sqlDataReader[5] as string;
                                partitaMagazzinoTestate.ColliXPallet = sqlDataReader[6] as int? ?? default(int);
                                partitaMagazzinoTestate.Data = sqlDataReader[7] as DateTime? ?? default(DateTime);
                                partitaMagazzinoTestate.IDClasseDimensionale = sqlDataReader[8] as int? ?? default(int);
                                partitaMagazzinoTestate.IDLotto = sqlDataReader[9] as int? ?? default(int);
                                partitaMagazzinoTestate.IDMappa = sqlDataReader[10] as int? ?? default(int);
                                partitaMagazzinoTestate.CodiceMappa = sqlDataReader[11] as string;
                                partitaMagazzinoTestate.Matricola = sqlDataReader[12] as string;
                                partitaMagazzinoTestate.PezziXCollo = sqlDataReader[13] as double? ?? default(double);
                                partitaMagazzinoTestate.QuantitaColli = sqlDataReader[14] as double? ?? default(double);
                                partitaMagazzinoTestate.QuantitaPezzi = sqlDataReader[15] as double? ?? default(double);
                                partitaMagazzinoTestate.RiferimentoMappa = sqlDataReader[16] as string;
                                partitaMagazzinoTestate.Stato = sqlDataReader[17] as string;
                                partitaMagazzinoTestate.IDMovimentoMagazzino = sqlDataReader[18] as int? ?? default(int);
                                partitaMagazzinoTestate.IDDocumentoOrigine = sqlDataReader[19] as int? ?? default(int);
                                partitaMagazzinoTestate.TabellaOrigine = sqlDataReader[20] as string;
                                partitaMagazzinoTestate.Tipo = sqlDataReader[21] as string;
                                partitaMagazzinoTestate.CodiceArticolo = sqlDataReader[22] as string;
                                partitaMagazzinoTestate.DescrizioneArticolo = sqlDataReader[23] as string;
                                partitaMagazzinoTestate.IDPartiteMagazzinoTestateOrigine = sqlDataReader[24] as long? ?? default(long);

                                // Returning here leaves the remaining rows unread; disposing the
                                // reader and connection ends the query.
                                return partitaMagazzinoTestate;
                            }

                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Exception);
            }

            // Reached both when no row matched and after a logged exception, so a null result does
            // not say which of the two happened.
            return default(PartiteMagazzinoTestate);
        }
        #region StoreProcedure

        /// <summary>
        /// Restituisce una lista di oggetti PartiteMagazzinoTestateArticoloLotto 
        /// (Con quantità pozzi e quantità collo del pbm)
        /// </summary>
        /// <returns>Lista di PartiteMagazzinoTestateArticoloLotto.</returns>
        public List<PartiteMagazzinoTestateArticoloLotto> GetPartiteMagazzinoTestateArticoloLotto(int idDocumentoOrigine, string tabellaOrigine)
        {
            // The two ArticoloLotto methods read a narrower set of columns from a joined query and
            // spread them over a header, an article and a lot object.
            try
            {
                // The list is returned empty when the joins produce no rows, and null only on
                // failure.
                List<PartiteMagazzinoTestateArticoloLotto> list = new List<PartiteMagazzinoTestateArticoloLotto>();
                // The inner joins drop any header without an ARTANAG row for its
                // CodiceInternoArticolo or a tracciabilita row whose pgr equals IDLotto. A header
                // matching several rows in either table appears once per combination. There is no
                // StatoRecord filter, so headers with any StatoRecord are included. The
                // unqualified columns codice, lotto, descrizione and codintord must each exist in
                // only one of the three tables, or SQL Server rejects the query as ambiguous.
                string commandText = "select IDPartiteMagazzinoTestate, codice as CodiceArticolo,IDLotto,lotto,descrizione,codintord,QuantitaPezzi,QuantitaColli from PartiteMagazzinoTestate\r\n" +
                           "inner join ARTANAG on ARTANAG.codiceint=PartiteMagazzinoTestate.CodiceInternoArticolo\r\n" +
                           "inner join tracciabilita on tracciabilita.pgr = PartiteMagazzinoTestate.IDLotto\r\n" +
                           "where IDDocumentoOrigine=@IDDocumentoOrigine and TabellaOrigine=@TabellaOrigine";
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    using (SqlCommand command = new SqlCommand(commandText, connection))
                    {
                        // The parameters are bound as in the methods above. A null table name
                        // becomes an empty string, so the query matches only rows with an empty
                        // TabellaOrigine.
                        command.Parameters.AddWithValue("@IDDocumentoOrigine", idDocumentoOrigine);
                        command.Parameters.AddWithValue("@TabellaOrigine", tabellaOrigine ?? string.Empty);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            // Each joined row produces a new set of three nested objects, so no
                            // object is shared between list elements.
                            while (reader.Read())
                            {
                                PartiteMagazzinoTestateArticoloLotto elem = new PartiteMagazzinoTestateArticoloLotto();
                                // The three nested objects are created here so the assignments
                                // below have targets. Only the fields read from the query are set;
                                // every other property keeps whatever its constructor gives it.
                                elem.Lotto = new Lotto();
                                elem.Articolo = new AnagraficaArticoli();
                                elem.PartiteMagazzinoTestate = new PartiteMagazzinoTestate();
                                // Acquisizione dei dati dalle letture eseguite col datareader
                                elem.PartiteMagazzinoTestate.IDPartiteMagazzinoTestate = reader[0] as long? ?? default(long);
                                // The ordinals follow the SELECT list, not the order of these
                                // assignments: 0 IDPartiteMagazzinoTestate, 1 codice, 2 IDLotto, 3
                                // lotto, 4 descrizione, 5 codintord, 6 QuantitaPezzi, 7
                                // QuantitaColli.
                                elem.PartiteMagazzinoTestate.QuantitaPezzi = reader[6] as double? ?? default(double);
                                elem.PartiteMagazzinoTestate.QuantitaColli = reader[7] as double? ?? default(double);
                                // Article code and description come from ARTANAG through the join.
                                // Because the row only exists when the join matched, they are null
                                // only if the ARTANAG columns themselves are NULL.
                                elem.Articolo.Codice = reader[1] as string;
                                elem.Articolo.Descrizione = reader[4] as string;
                                // IDLotto is the header column that was joined to
                                // tracciabilita.pgr, so it identifies the same lot the description
                                // at ordinal 3 belongs to.
                                elem.Lotto.IDLotto = reader[2] as int? ?? default(int);
                                elem.Lotto.DescrizioneLotto = reader[3] as string;
                                // codintord is read as a double. The right side is default(int),
                                // and its 0 is converted to 0.0, so a NULL or non-double value
                                // stores 0.0.
                                elem.Lotto.CodiceInternoOrdine = reader[5] as double? ?? default(int);

                                // Aggiunta dell'elemento nella lista degli elementi da restituire
                                list.Add(elem);
                            }
                            // The list holds one element per joined row, so a header can occur
                            // more than once if the joins multiplied it.
                            return list;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The exception is logged and execution continues to the return below.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Exception);
            }


            // Null here means the query or the mapping failed, as opposed to the empty list
            // returned when nothing matched.
            return null;
        }


        /// <summary>
        /// Restituisce l'oggetto PartiteMagazzinoTestateArticoloLotto della partita indicata
        /// (Con quantità pozzi e quantità collo del pbm)
        /// </summary>
        /// <returns>PartiteMagazzinoTestateArticoloLotto trovato, altrimenti null.</returns>
        public PartiteMagazzinoTestateArticoloLotto GetPartiteMagazzinoTestateArticoloLotto(int partiteMagazzinoTestate)
        {
            try
            {
                // The same joined query is filtered by header identifier instead of by origin
                // document, again without a StatoRecord filter.
                string commandText = "select IDPartiteMagazzinoTestate, codice as CodiceArticolo,IDLotto,lotto,descrizione,codintord,QuantitaPezzi,QuantitaColli from PartiteMagazzinoTestate\r\n" +
                           "inner join ARTANAG on ARTANAG.codiceint=PartiteMagazzinoTestate.CodiceInternoArticolo\r\n" +
                           "inner join tracciabilita on tracciabilita.pgr = PartiteMagazzinoTestate.IDLotto\r\n" +
                           "where IDPartiteMagazzinoTestate=@IDPartiteMagazzinoTestate";
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    using (SqlCommand command = new SqlCommand(commandText, connection))
                    {
                        // The int argument is bound to @IDPartiteMagazzinoTestate, while the same
                        // column is read back as a long at ordinal 0.
                        command.Parameters.AddWithValue("@IDPartiteMagazzinoTestate", partiteMagazzinoTestate);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            // An if rather than a loop reads only the first row. If the joins
                            // produce several rows for this header, only the first one delivered
                            // is used.
                            if (reader.Read())
                            {
                                PartiteMagazzinoTestateArticoloLotto elem = new PartiteMagazzinoTestateArticoloLotto();
                                elem.Lotto = new Lotto();
                                elem.Articolo = new AnagraficaArticoli();
                                elem.PartiteMagazzinoTestate = new PartiteMagazzinoTestate();
                                // Acquisizione dei dati dalle letture eseguite col datareader
                                elem.PartiteMagazzinoTestate.IDPartiteMagazzinoTestate = reader[0] as long? ?? default(long);
                                elem.PartiteMagazzinoTestate.QuantitaPezzi = reader[6] as double? ?? default(double);
                                elem.PartiteMagazzinoTestate.QuantitaColli = reader[7] as double? ?? default(double);
                                elem.Articolo.Codice = reader[1] as string;
                                elem.Articolo.Descrizione = reader[4] as string;
                                elem.Lotto.IDLotto = reader[2] as int? ?? default(int);
                                elem.Lotto.DescrizioneLotto = reader[3] as string;
                                elem.Lotto.CodiceInternoOrdine = reader[5] as double? ?? default(int);

                                // Returning from inside the usings disposes reader, command and
                                // connection before the object reaches the caller.
                                return elem;
                            }
                            // No row means either the header does not exist or it lacks a matching
                            // ARTANAG or tracciabilita row; both cases return null.
                            return null;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // After logging, control falls through to the final return, so the caller sees
                // null instead of an exception.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Exception);
            }


            // Reached only after a logged exception, since both outcomes of the read return
            // earlier.
            return null;
        }
        #endregion

    }
}
