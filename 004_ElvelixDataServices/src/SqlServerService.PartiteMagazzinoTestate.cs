/*
 * Reads and writes rows of the PartiteMagazzinoTestate table in SQL Server, mapping each row to
 * and from a PartiteMagazzinoTestate object. Every method opens its own connection from
 * ConnectionString, so calls share no connection or transaction. They share only that string and
 * the WorkstationUtente value stamped on each write. Rows are never deleted: removal sets
 * StatoRecord to '0', and all three readers return only rows whose StatoRecord is '1'. Insert,
 * update, remove and the list read log exceptions and swallow them, while the two single-row reads
 * let exceptions reach the caller.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Data;
using Elvelix.DataModel;
using Elvelix.Tools;
using System.Reflection;
using Elvelix.DataModel.DataBaseModel;
using Microsoft.SqlServer.Management.Smo;
using Microsoft.SqlServer.Management.Common;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        #region PartiteMagazzinoTestate

        /// <summary>
        /// Adds a new row with StatoRecord fixed at 1 and DataModifica set to the current local
        /// time, then writes the generated key back into IDPartiteMagazzinoTestate on the passed
        /// object. Text fields go through parameters, while numeric fields are written straight
        /// into the SQL text. If anything throws, the error is logged and swallowed, so the caller
        /// sees no exception and the object's ID keeps whatever value it had before the call.
        /// </summary>
        public void InsertPartiteMagazzinoTestate(PartiteMagazzinoTestate partiteMagazzinoTestate)
        {
            try
            {
                // Taken once so DataModifica gets a single timestamp for the whole insert.
                DateTime date = DateTime.Now;
                string workstationUtente = WorkstationUtente;
                // The column list and the VALUES list must stay aligned one to one (22 each); the
                // property IDMovimentoMagazzino lands in column IDMovMag. Doubles are rendered
                // with ToString and any comma is swapped for a dot, because a culture that writes
                // decimals with a comma would otherwise split one value into two SQL list items:
                // 2.5 formatted as "2,5" becomes "2.5" here. Integer fields are concatenated as
                // they are.
                string query = @"INSERT INTO PartiteMagazzinoTestate 
                                (StatoRecord, DataModifica, WorkstationUtente, Blister, CodiceInternoArticolo, ColliXPallet,
                                Data, IDClasseDimensionale, IDLotto, IDMappa, CodiceMappa, Matricola, PezziXCollo, QuantitaColli, 
                                QuantitaPezzi, RiferimentoMappa, Stato, IDMovMag, IDDocumentoOrigine, TabellaOrigine, Tipo, IDPartiteMagazzinoTestateOrigine) 
                                VALUES (1,@data,@workstationUtente," + partiteMagazzinoTestate.Blister +
                                ",@codiceInternoArticolo," + partiteMagazzinoTestate.ColliXPallet.ToString().Replace(",", ".") +
                                ",@DataPartitaTestate," + partiteMagazzinoTestate.IDClasseDimensionale + "," + partiteMagazzinoTestate.IDLotto +
                                "," + partiteMagazzinoTestate.IDMappa + ",@codiceMappa,@matricola," +
                                partiteMagazzinoTestate.PezziXCollo.ToString().Replace(",", ".") + @"," + partiteMagazzinoTestate.QuantitaColli.ToString().Replace(",", ".") +
                                @"," + partiteMagazzinoTestate.QuantitaPezzi.ToString().Replace(",", ".") + @",@riferimentoMappa,@stato," +
                                partiteMagazzinoTestate.IDMovimentoMagazzino + @"," + partiteMagazzinoTestate.IDDocumentoOrigine +
                                @",@tabellaOrigine,@tipo," + partiteMagazzinoTestate.IDPartiteMagazzinoTestateOrigine + ")";

                // The connection is disposed when this block ends, including when an exception
                // jumps to the catch below.
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    using (SqlCommand cmd = new SqlCommand(query, con))
                    {

                        cmd.Parameters.AddWithValue("@data", date);
                        // Null text is replaced by an empty string in each of these parameters, so
                        // those columns receive '' rather than SQL NULL.
                        cmd.Parameters.AddWithValue("@workstationUtente", workstationUtente ?? string.Empty);
                        cmd.Parameters.AddWithValue("@codiceInternoArticolo", partiteMagazzinoTestate.CodiceInternoArticolo ?? string.Empty);
                        cmd.Parameters.AddWithValue("@codiceMappa", partiteMagazzinoTestate.CodiceMappa ?? string.Empty);
                        cmd.Parameters.AddWithValue("@matricola", partiteMagazzinoTestate.Matricola ?? string.Empty);
                        cmd.Parameters.AddWithValue("@riferimentoMappa", partiteMagazzinoTestate.RiferimentoMappa ?? string.Empty);
                        cmd.Parameters.AddWithValue("@stato", partiteMagazzinoTestate.Stato ?? string.Empty);
                        cmd.Parameters.AddWithValue("@tabellaOrigine", partiteMagazzinoTestate.TabellaOrigine ?? string.Empty);
                        cmd.Parameters.AddWithValue("@tipo", partiteMagazzinoTestate.Tipo ?? string.Empty);

                        // A missing date is sent as DBNull.Value, so the Data column is stored as
                        // SQL NULL instead of an empty parameter.
                        if (partiteMagazzinoTestate.Data != null)
                        {
                            cmd.Parameters.AddWithValue("@DataPartitaTestate", partiteMagazzinoTestate.Data);
                        }
                        else
                        {
                            cmd.Parameters.AddWithValue("@DataPartitaTestate", DBNull.Value);
                        }

                        // The connection is opened through the command only after every parameter
                        // is bound, and it stays open for the key lookup that follows.
                        cmd.Connection.Open();
                        cmd.ExecuteNonQuery();

                        //Find ID (PK DB) column data
                        using (SqlCommand cmdFindPK = new SqlCommand("Select @@IDENTITY", con))
                        {
                            // @@IDENTITY belongs to the session, so this query has to run on the
                            // same connection right after the INSERT to see the key that was just
                            // generated.
                            using (SqlDataReader dataReader = cmdFindPK.ExecuteReader())
                            {
                                // Read is not checked because SELECT @@IDENTITY returns a single
                                // row; if its value were NULL, the text would be empty, long.Parse
                                // would throw, and the catch below would log it.
                                dataReader.Read();
                                var id = dataReader.GetValue(0);

                                // @@IDENTITY returns a numeric value, so it is turned into text
                                // and parsed to fit the long key, then written back onto the
                                // passed object so the caller holds the new key.
                                partiteMagazzinoTestate.IDPartiteMagazzinoTestate = long.Parse(id.ToString());
                            }
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                // Logging takes the place of rethrowing, so the method returns normally after a
                // failure and the caller cannot tell it from success.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Rewrites every column of the row whose key equals IDPartiteMagazzinoTestate, including
        /// StatoRecord taken from the object. An object holding '0' therefore hides the row from
        /// the readers, and one holding '1' makes it visible again. The affected row count is not
        /// checked, so a key with no row changes nothing and raises no error. Failures are logged
        /// and swallowed, as in the insert.
        /// </summary>
        public void UpdatePartiteMagazzinoTestate(PartiteMagazzinoTestate partiteMagazzinoTestate)
        {
            try
            {
                DateTime date = DateTime.Now;
                // Uses the same comma-to-dot formatting for doubles as the insert. The key in the
                // WHERE clause is a long concatenated as a plain number, so only that one row is
                // targeted.
                string query = @"UPDATE PartiteMagazzinoTestate SET DataModifica =@data,WorkstationUtente=@workstationUtente" +
                    @",StatoRecord=@statoRecord" +
                    @",Blister=" + partiteMagazzinoTestate.Blister +
                    @",CodiceInternoArticolo=@codiceInternoArticolo" +
                    @",CodiceMappa=@codiceMappa" +
                    @",ColliXPallet=" + partiteMagazzinoTestate.ColliXPallet.ToString().Replace(",", ".") +
                    @",Data=@dataTestata,IDClasseDimensionale=" + partiteMagazzinoTestate.IDClasseDimensionale +
                    @",IDLotto=" + partiteMagazzinoTestate.IDLotto +
                    @",IDMovMag=" + partiteMagazzinoTestate.IDMovimentoMagazzino +
                    @",IDDocumentoOrigine=" + partiteMagazzinoTestate.IDDocumentoOrigine +
                    @",TabellaOrigine=@tabellaOrigine" +
                    @",IDMappa=" + partiteMagazzinoTestate.IDMappa +
                    @",Matricola=@matricola" +
                    @",PezziXCollo=" + partiteMagazzinoTestate.PezziXCollo.ToString().Replace(",", ".") +
                    @",QuantitaColli=" + partiteMagazzinoTestate.QuantitaColli.ToString().Replace(",", ".") +
                    @",QuantitaPezzi=" + partiteMagazzinoTestate.QuantitaPezzi.ToString().Replace(",", ".") +
                    @",RiferimentoMappa=@riferimentoMappa" +
                    @",Stato=@stato" +
                    @",Tipo=@tipo" +
                    @",IDPartiteMagazzinoTestateOrigine=" + partiteMagazzinoTestate.IDPartiteMagazzinoTestateOrigine +
                    " where IDPartiteMagazzinoTestate=" + partiteMagazzinoTestate.IDPartiteMagazzinoTestate;
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    using (SqlCommand cmd = new SqlCommand(query, con))
                    {

                        cmd.Parameters.AddWithValue("@data", date);
                        // WorkstationUtente is read from the instance here, with the same
                        // empty-string fallback the insert uses.
                        cmd.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                        // With a null StatoRecord the column becomes '', which matches neither '1'
                        // nor '0', so no reader returns the row afterwards.
                        cmd.Parameters.AddWithValue("@statoRecord", partiteMagazzinoTestate.StatoRecord ?? string.Empty);
                        cmd.Parameters.AddWithValue("@codiceInternoArticolo", partiteMagazzinoTestate.CodiceInternoArticolo ?? string.Empty);
                        cmd.Parameters.AddWithValue("@codiceMappa", partiteMagazzinoTestate.CodiceMappa ?? string.Empty);
                        cmd.Parameters.AddWithValue("@tabellaOrigine", partiteMagazzinoTestate.TabellaOrigine ?? string.Empty);
                        cmd.Parameters.AddWithValue("@matricola", partiteMagazzinoTestate.Matricola ?? string.Empty);
                        cmd.Parameters.AddWithValue("@riferimentoMappa", partiteMagazzinoTestate.RiferimentoMappa ?? string.Empty);
                        cmd.Parameters.AddWithValue("@stato", partiteMagazzinoTestate.Stato ?? string.Empty);
                        cmd.Parameters.AddWithValue("@tipo", partiteMagazzinoTestate.Tipo ?? string.Empty);

                        // The date follows the same rule as in the insert: a missing value is
                        // stored as SQL NULL.
                        if (partiteMagazzinoTestate.Data != null)
                        {
                            cmd.Parameters.AddWithValue("@dataTestata", partiteMagazzinoTestate.Data);
                        }
                        else
                        {
                            cmd.Parameters.AddWithValue("@dataTestata", DBNull.Value);
                        }

                        // Opened only after all parameters are bound; one statement runs and the
                        // using blocks close everything.
                        cmd.Connection.Open();
                        cmd.ExecuteNonQuery();
                    }
                }

            }
            catch (Exception ex)
            {
                // As in the insert, the exception is logged and the method returns normally.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Soft-deletes a row. Only StatoRecord (set to '0'), DataModifica and WorkstationUtente
        /// change, and only the key of the passed object is used. The row stays in the table but is
        /// skipped by every reader, since they all filter on StatoRecord '1'. Removing a key that
        /// is already removed or does not exist succeeds silently, and errors are logged rather
        /// than thrown.
        /// </summary>
        public void RemovePartiteMagazzinoTestate(PartiteMagazzinoTestate partiteMagazzinoTestate)
        {
            try
            {
                DateTime date = DateTime.Now;
                // StatoRecord is compared and stored as the text '0' and '1' throughout this
                // class, so these literals must match the readers' filter.
                string query = @"UPDATE PartiteMagazzinoTestate SET DataModifica =@data,WorkstationUtente=@workstationUtente" +
                    @",StatoRecord='0' where IDPartiteMagazzinoTestate=" + partiteMagazzinoTestate.IDPartiteMagazzinoTestate;
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    using (SqlCommand cmd = new SqlCommand(query, con))
                    {

                        cmd.Parameters.AddWithValue("@data", date);
                        cmd.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                        cmd.Connection.Open();
                        cmd.ExecuteNonQuery();
                    }
                }

            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Loads every active row (StatoRecord '1') into a new list, in whatever order the server
        /// returns them, since the query has no ORDER BY. When nothing matches, the result is an
        /// empty list. When the call fails, the error is logged and the result is null, so callers
        /// have to handle both cases separately.
        /// </summary>
        public List<PartiteMagazzinoTestate> GetPartiteMagazzinoTestate()
        {
            try
            {
                List<PartiteMagazzinoTestate> partiteMagazzinoTestates = new List<PartiteMagazzinoTestate>();
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    // The connection is opened before the query text is built because the reader
                    // needs an open connection.
                    con.Open();
                    string query = @"select IDPartiteMagazzinoTestate, StatoRecord, DataModifica, WorkstationUtente, Blister, CodiceInternoArticolo, ColliXPallet,
                                  Data, IDClasseDimensionale, IDLotto, IDMappa, CodiceMappa, Matricola, PezziXCollo, QuantitaColli, 
                                  QuantitaPezzi, RiferimentoMappa, Stato, IDMovMag, IDDocumentoOrigine, TabellaOrigine, Tipo, IDPartiteMagazzinoTestateOrigine
                                  from PartiteMagazzinoTestate 
                                  where StatoRecord='1'";
                    using (SqlCommand cmd = new SqlCommand(query, con))
                    {
                        using (SqlDataReader dataReader = cmd.ExecuteReader())
                        {
                            while (dataReader.Read())
                            {
                                // Columns are read by position, so these indexes must follow the
                                // SELECT list: 0 is the key and 22 the origin key. Each value goes
                                // through an as-cast with a fallback, so a NULL column (DBNull)
                                // becomes 0, default(DateTime) or a null string instead of
                                // throwing. For example, a NULL IDLotto arrives as 0. A value of a
                                // different CLR type than the one named in the cast takes the same
                                // fallback.
                                PartiteMagazzinoTestate partiteMagazzinoTestate = new PartiteMagazzinoTestate
                                {
                                    IDPartiteMagazzinoTestate = (long)(dataReader[0] as long? ?? 0),
                                    StatoRecord = dataReader[1] as string,
                                    DataModifica = dataReader[2] as DateTime? ?? default(DateTime),
                                    WorkstationUtente = dataReader[3] as string,
                                    Blister = (int)(dataReader[4] as int? ?? 0),
                                    CodiceInternoArticolo = dataReader[5] as string,
                                    ColliXPallet = (double)(dataReader[6] as int? ?? 0),
                                    Data = dataReader[7] as DateTime? ?? default(DateTime),
                                    IDClasseDimensionale = (int)(dataReader[8] as int? ?? 0),
                                    IDLotto = (int)(dataReader[9] as int? ?? 0),
                                    IDMappa = (int)(dataReader[10] as int? ?? 0),
                                    CodiceMappa = dataReader[11] as string,
                                    Matricola = dataReader[12] as string,
                                    PezziXCollo = (double)(dataReader[13] as double? ?? 0),
                                    QuantitaColli = (double)(dataReader[14] as double? ?? 0),
                                    QuantitaPezzi = (double)(dataReader[15] as double? ?? 0),
                                    RiferimentoMappa = dataReader[16] as string,
                                    Stato = dataReader[17] as string,
                                    IDMovimentoMagazzino = (int)(dataReader[18] as int? ?? 0),
                                    IDDocumentoOrigine = (int)(dataReader[19] as int? ?? 0),
                                    TabellaOrigine = dataReader[20] as string,
                                    Tipo = dataReader[21] as string,
                                    IDPartiteMagazzinoTestateOrigine = (long)(dataReader[22] as long? ?? 0)
                                };
                                // Each row gets its own new object, so list entries never share
                                // state.
                                partiteMagazzinoTestates.Add(partiteMagazzinoTestate);
                            }
                            // The return sits inside the using blocks, which still dispose the
                            // reader and the connection as control leaves them.
                            return partiteMagazzinoTestates;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            // Reached only after the catch has logged an exception.
            return null;
        }

        /// <summary>
        /// Returns the active row with the given key, or null when no row matches or the row has
        /// been soft-deleted. There is no try/catch, so connection or SQL errors reach the caller
        /// instead of being logged. Because the key is a long, concatenating it into the WHERE
        /// clause yields a plain number.
        /// </summary>
        public PartiteMagazzinoTestate GetPartiteMagazzinoTestate(long idPartiteMagazzinoTestate)
        {
            using (SqlConnection con = new SqlConnection(ConnectionString))
            {
                con.Open();
                string query = @"select IDPartiteMagazzinoTestate, StatoRecord, DataModifica, WorkstationUtente, Blister, CodiceInternoArticolo, ColliXPallet,
                                  Data, IDClasseDimensionale, IDLotto, IDMappa, CodiceMappa, Matricola, PezziXCollo, QuantitaColli, 
                                  QuantitaPezzi, RiferimentoMappa, Stato, IDMovMag, IDDocumentoOrigine, TabellaOrigine, Tipo, IDPartiteMagazzinoTestateOrigine
                                  from PartiteMagazzinoTestate 
                                  where StatoRecord='1' and IDPartiteMagazzinoTestate=" + idPartiteMagazzinoTestate;
                using (SqlCommand cmd = new SqlCommand(query, con))
                {
                    using (SqlDataReader dataReader = cmd.ExecuteReader())
                    {
                        // At most one row is mapped; a missing or removed key leaves Read false
                        // and falls through to the final null.
                        if (dataReader.Read())
                        {
                            // Uses the same positional mapping and NULL fallbacks as the list
                            // reader, so the SELECT column order must stay identical here.
                            PartiteMagazzinoTestate partiteMagazzinoTestate = new PartiteMagazzinoTestate
                            {
                                IDPartiteMagazzinoTestate = (long)(dataReader[0] as long? ?? 0),
                                StatoRecord = dataReader[1] as string,
                                DataModifica = dataReader[2] as DateTime? ?? default(DateTime),
                                WorkstationUtente = dataReader[3] as string,
                                Blister = (int)(dataReader[4] as int? ?? 0),
                                CodiceInternoArticolo = dataReader[5] as string,
                                ColliXPallet = (double)(dataReader[6] as int? ?? 0),
                                Data = dataReader[7] as DateTime? ?? default(DateTime),
                                IDClasseDimensionale = (int)(dataReader[8] as int? ?? 0),
                                IDLotto = (int)(dataReader[9] as int? ?? 0),
                                IDMappa = (int)(dataReader[10] as int? ?? 0),
                                CodiceMappa = dataReader[11] as string,
                                Matricola = dataReader[12] as string,
                                PezziXCollo = (double)(dataReader[13] as double? ?? 0),
                                QuantitaColli = (double)(dataReader[14] as double? ?? 0),
                                QuantitaPezzi = (double)(dataReader[15] as double? ?? 0),
                                RiferimentoMappa = dataReader[16] as string,
                                Stato = dataReader[17] as string,
                                IDMovimentoMagazzino = (int)(dataReader[18] as int? ?? 0),
                                IDDocumentoOrigine = (int)(dataReader[19] as int? ?? 0),
                                TabellaOrigine = dataReader[20] as string,
                                Tipo = dataReader[21] as string,
                                IDPartiteMagazzinoTestateOrigine = (long)(dataReader[22] as long? ?? 0)
                            };
                            // Returning from inside the using blocks still disposes the reader and
                            // the connection.
                            return partiteMagazzinoTestate;
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Looks up an active row by Matricola, bound as a parameter. A null argument is searched
        /// as '', which matches rows inserted with a null Matricola because the insert stored those
        /// as ''. If several active rows share the value, only the first one the server returns is
        /// mapped; with no ORDER BY, which one that is isn't fixed. Like the key lookup, this
        /// method has no try/catch.
        /// </summary>
        public PartiteMagazzinoTestate GetPartiteMagazzinoTestate(string matricola)
        {
            using (SqlConnection con = new SqlConnection(ConnectionString))
            {
                con.Open();
                string query = @"select IDPartiteMagazzinoTestate, StatoRecord, DataModifica, WorkstationUtente, Blister, CodiceInternoArticolo, ColliXPallet,
                                  Data, IDClasseDimensionale, IDLotto, IDMappa, CodiceMappa, Matricola, PezziXCollo, QuantitaColli, 
                                  QuantitaPezzi, RiferimentoMappa, Stato, IDMovMag, IDDocumentoOrigine, TabellaOrigine, Tipo, IDPartiteMagazzinoTestateOrigine
                                  from PartiteMagazzinoTestate 
                                  where StatoRecord='1' and Matricola=@matricola";
                using (SqlCommand cmd = new SqlCommand(query, con))
                {
                    cmd.Parameters.AddWithValue("@matricola", matricola ?? string.Empty);
                    using (SqlDataReader dataReader = cmd.ExecuteReader())
                    {
                        // Only the first matching row is read, and any other rows with the same
                        // Matricola are ignored.
                        if (dataReader.Read())
                        {
                            // The index-to-field mapping must stay in step with the other two
                            // readers and with the SELECT list above.
                            PartiteMagazzinoTestate partiteMagazzinoTestate = new PartiteMagazzinoTestate
                            {
                                IDPartiteMagazzinoTestate = (long)(dataReader[0] as long? ?? 0),
                                StatoRecord = dataReader[1] as string,
                                DataModifica = dataReader[2] as DateTime? ?? default(DateTime),
                                WorkstationUtente = dataReader[3] as string,
                                Blister = (int)(dataReader[4] as int? ?? 0),
                                CodiceInternoArticolo = dataReader[5] as string,
                                ColliXPallet = (double)(dataReader[6] as int? ?? 0),
                                Data = dataReader[7] as DateTime? ?? default(DateTime),
                                IDClasseDimensionale = (int)(dataReader[8] as int? ?? 0),
                                IDLotto = (int)(dataReader[9] as int? ?? 0),
                                IDMappa = (int)(dataReader[10] as int? ?? 0),
                                CodiceMappa = dataReader[11] as string,
                                Matricola = dataReader[12] as string,
                                PezziXCollo = (double)(dataReader[13] as double? ?? 0),
                                QuantitaColli = (double)(dataReader[14] as double? ?? 0),
                                QuantitaPezzi = (double)(dataReader[15] as double? ?? 0),
                                RiferimentoMappa = dataReader[16] as string,
                                Stato = dataReader[17] as string,
                                IDMovimentoMagazzino = (int)(dataReader[18] as int? ?? 0),
                                IDDocumentoOrigine = (int)(dataReader[19] as int? ?? 0),
                                TabellaOrigine = dataReader[20] as string,
                                Tipo = dataReader[21] as string,
                                IDPartiteMagazzinoTestateOrigine = (long)(dataReader[22] as long? ?? 0)
                            };
                            return partiteMagazzinoTestate;
                        }
                    }
                }
            }
            // Reached when no active row has this Matricola.
            return null;
        }
        #endregion
    }
}
