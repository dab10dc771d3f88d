/*
 * Reads and writes SQL Server data through ADO.NET: hourly statistics from a stored procedure,
 * per-workstation user layouts, article change logs, and existence checks for tables and
 * databases. Every method opens its own connection from the ConnectionString property and disposes
 * it before returning, so no connection or transaction is shared between calls. The layout methods
 * filter and stamp rows with the instance's WorkstationUtente. Deleting a layout only sets
 * StatoRecord to '0', which the readers' StatoRecord='1' filter then hides. Every method catches
 * any exception and passes it to Logs.LogFile; the list readers then return null, the existence
 * checks return false, and the write methods return without signalling failure.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using System.Data;
using System.Data.SqlClient;
using Elvelix.Tools;
using System.Reflection;
using System.IO;
using Microsoft.SqlServer.Management.Smo;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        #region Statisticha
        /// <summary>
        /// Runs Usp_StatisticaOraria for the period and maps each result row by column position, so
        /// the procedure's column order must match indexes 0 to 8 below. Returns an empty list when
        /// the procedure yields no rows and null when anything throws, which lets a caller tell no
        /// data apart from failure.
        /// </summary>
        public List<Elvelix.DataModel.StoreProcedureModel.StatisticaOraria> GetStatisticaOraria(DateTime inizio, DateTime fine)
        {
            try
            {
                // Both bounds are sent as yyyyMMdd text, so any time of day on inizio and fine is
                // dropped before the procedure sees them; how the end day is treated is decided
                // inside the procedure.
                string dataInizio = string.Format("{0:yyyyMMdd}", inizio);
                string dataFine = string.Format("{0:yyyyMMdd}", fine);
                List<Elvelix.DataModel.StoreProcedureModel.StatisticaOraria> elenco = new List<DataModel.StoreProcedureModel.StatisticaOraria>();
                string sql = "exec Usp_StatisticaOraria @dataInizio,@dataFine";
                using (var conn = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    conn.Open();
                    using (var cmd = new System.Data.SqlClient.SqlCommand(sql, conn))
                    {
                        // A CommandTimeout of 0 makes ADO.NET wait without limit for the procedure
                        // instead of using the default timeout.
                        cmd.CommandTimeout = 0;
                        cmd.Parameters.AddWithValue("@dataInizio", dataInizio);
                        cmd.Parameters.AddWithValue("@dataFine", dataFine);
                        using (var sqlReader = cmd.ExecuteReader())
                        {
                            while (sqlReader.Read())
                            {
                                Elvelix.DataModel.StoreProcedureModel.StatisticaOraria stat = new DataModel.StoreProcedureModel.StatisticaOraria();
                                stat.FasciaOraria = sqlReader[0] as string;
                                // Each numeric column goes through an as-cast: DBNull, or a boxed
                                // value of any type other than double, gives null and therefore 0,
                                // while a boxed double is unboxed unchanged.
                                stat.Venduto = (sqlReader[1] as double?) == null ? 0 : (double)(sqlReader[1]);
                                stat.Costo = (sqlReader[2] as double?) == null ? 0 : (double)(sqlReader[2]);
                                stat.Articoli = (sqlReader[3] as double?) == null ? 0 : (double)(sqlReader[3]);
                                // Clienti must come back as a boxed int to be read; NULL or any
                                // other type becomes 0, as with the other columns.
                                stat.Clienti = (sqlReader[4] as int?) == null ? 0 : (int)(sqlReader[4]);
                                stat.Ricavo =    (sqlReader[5] as double?) == null ? 0 : (double)(sqlReader[5]);
	                            stat.Margine = (sqlReader[6] as double?) == null ? 0 : (double)(sqlReader[6]);
	                            stat.Ricarico = (sqlReader[7] as double?) == null ? 0 : (double)(sqlReader[7]);
	                            // A NULL date becomes new DateTime(), which is DateTime.MinValue,
	                            // rather than null.
	                            stat.Data = (sqlReader[8] as DateTime?) == null ? new DateTime() : (DateTime)(sqlReader[8]);

                                elenco.Add(stat);
                            }
                            // Returning from inside the using blocks still disposes the reader,
                            // the command and the connection, in that order.
                            return elenco;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The exception is passed to Logs.LogFile and not rethrown, so control falls
                // through to the return of null.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.File);
            }
            return null;
        }
        #endregion
        #region LayoutsUtente
        /// <summary>
        /// Lists the active layouts (StatoRecord '1') saved under this instance's WorkstationUtente
        /// for the given program name. A null WorkstationUtente or programma is sent as an empty
        /// string, which matches only rows stored with an empty value. Returns null on any
        /// exception.
        /// </summary>
        public List<DataModel.DataBaseModel.LayoutsUtente> GetLayoutsUtente(string programma)
        {
            try
            {
                List<DataModel.DataBaseModel.LayoutsUtente> elenco = new List<DataModel.DataBaseModel.LayoutsUtente>();
                using (var conn = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    conn.Open();
                    string sql = @"SELECT IDLayoutsUtente,StatoRecord,DataModifica,WorkstationUtente,Value,Program,Descrizione,Predefinito
                                            from LayoutsUtente
                                            where StatoRecord='1' and WorkstationUtente=@workstationUtente and Program=@programma";
                    using (System.Data.SqlClient.SqlCommand cmd = new System.Data.SqlClient.SqlCommand(sql, conn))
                    {
                        cmd.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                        cmd.Parameters.AddWithValue("@programma", programma ?? string.Empty);
                        using (var sqlReader = cmd.ExecuteReader())
                        {
                            while (sqlReader.Read())
                            {
                                DataModel.DataBaseModel.LayoutsUtente LayoutsUtenteModel = new DataModel.DataBaseModel.LayoutsUtente();
                                // IDLayoutsUtente is read as int here and Predefinito as short
                                // below, so those columns must deliver exactly those CLR types to
                                // pass the as-cast; anything else, including NULL, reads as 0.
                                LayoutsUtenteModel.IDLayoutsUtente = (sqlReader[0] as int?) == null ? 0 : (int)sqlReader[0];
                                LayoutsUtenteModel.StatoRecord = sqlReader[1] as string;
                                LayoutsUtenteModel.DataModifica = (sqlReader[2] as DateTime?) == null ? new DateTime() : (DateTime)sqlReader[2];
                                LayoutsUtenteModel.WorkstationUtente = sqlReader[3] as string;
                                LayoutsUtenteModel.Value = sqlReader[4] as string;
                                LayoutsUtenteModel.Program = sqlReader[5] as string;
                                LayoutsUtenteModel.Descrizione = sqlReader[6] as string;
                                LayoutsUtenteModel.Predefinito = (sqlReader[7] as short?) == null ? (short)0 : (short)sqlReader[7];
                                elenco.Add(LayoutsUtenteModel);
                            }
                            return elenco;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.File);
            }
            return null;
        }
        /// <summary>
        /// Inserts the layout as active, with DataModifica set to the current local time and
        /// WorkstationUtente taken from this instance, so the model's own StatoRecord, DataModifica
        /// and WorkstationUtente are not used. On success the new identity is written back into
        /// layoutsUtente.IDLayoutsUtente; on failure the exception is logged and the ID keeps its
        /// previous value.
        /// </summary>
        public void InsertLayoutsUtente(DataModel.DataBaseModel.LayoutsUtente layoutsUtente)
        {
            try
            {
                DateTime data = DateTime.Now;
                string workstationUtente = WorkstationUtente;
                // StatoRecord is fixed to '1' in the statement text, so every inserted layout
                // starts active.
                string sql = @"INSERT INTO LayoutsUtente (StatoRecord,DataModifica,WorkstationUtente,Value,Program,Descrizione,Predefinito) VALUES ('1',@data,@workstationUtente,@value,@program,@descrizione,@predefinito)";
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(sql, conn);
                    cmd.Parameters.AddWithValue("@data", data);
                    cmd.Parameters.AddWithValue("@workstationUtente", workstationUtente ?? string.Empty);
                    // Null text fields are stored as empty strings, so a later read returns "" for
                    // them rather than null.
                    cmd.Parameters.AddWithValue("@value", layoutsUtente.Value ?? string.Empty);
                    cmd.Parameters.AddWithValue("@program", layoutsUtente.Program ?? string.Empty);
                    cmd.Parameters.AddWithValue("@descrizione", layoutsUtente.Descrizione ?? string.Empty);
                    cmd.Parameters.AddWithValue("@predefinito", layoutsUtente.Predefinito);

                    // The connection is opened only after all parameters are set, and it stays
                    // open so the identity query below runs in the same session.
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();

                    // @@IDENTITY is scoped to the session, so this query has to run on the same
                    // open connection right after the insert. SQL Server returns it as a numeric
                    // value, and the ToString and int.Parse pair turns, for example, a decimal 42
                    // into the int 42.
                    using (SqlCommand cmd2 = new SqlCommand("Select @@IDENTITY", conn))
                    using (SqlDataReader reader = cmd2.ExecuteReader())
                    {
                        reader.Read();
                        object nuovoID = reader.GetValue(0);
                        layoutsUtente.IDLayoutsUtente = int.Parse(nuovoID.ToString());
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.File);
            }
        }
        /// <summary>
        /// Overwrites every editable column of the row whose IDLayoutsUtente equals the model's ID.
        /// The row is reactivated with StatoRecord '1', and DataModifica and WorkstationUtente are
        /// restamped from the current time and this instance. The ID is appended to the statement
        /// text, and the other values travel as parameters. If no row has that ID, nothing changes
        /// and no error is raised.
        /// </summary>
        public void UpdateLayoutsUtente(DataModel.DataBaseModel.LayoutsUtente layoutsUtente)
        {
            try
            {
                string sql = @"UPDATE LayoutsUtente 
                             SET StatoRecord ='1',DataModifica=@data, WorkstationUtente=@workstationUtente,Value=@value,Program=@program,Descrizione=@descrizione,Predefinito=@predefinito where IDLayoutsUtente=" + layoutsUtente.IDLayoutsUtente;

                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(sql, conn);
                    DateTime data = DateTime.Now;
                    cmd.Parameters.AddWithValue("@data", data);
                    cmd.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                    cmd.Parameters.AddWithValue("@value", layoutsUtente.Value ?? string.Empty);
                    cmd.Parameters.AddWithValue("@program", layoutsUtente.Program ?? string.Empty);
                    cmd.Parameters.AddWithValue("@descrizione", layoutsUtente.Descrizione ?? string.Empty);
                    cmd.Parameters.AddWithValue("@predefinito", layoutsUtente.Predefinito);
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.File);
            }
        }
        /// <summary>
        /// Soft-deletes the row: it stays in the table with StatoRecord '0', so GetLayoutsUtente
        /// and ImportFromFile stop returning it. DataModifica and WorkstationUtente record when and
        /// from which workstation the row was deleted. Only the model's ID is used, and its other
        /// fields are ignored.
        /// </summary>
        public void DeleteLayoutsUtente(DataModel.DataBaseModel.LayoutsUtente layoutsUtente)
        {
            try
            {
                string sql = @"UPDATE LayoutsUtente 
                             SET StatoRecord ='0',DataModifica=@data, WorkstationUtente=@workstationUtente where IDLayoutsUtente=" + layoutsUtente.IDLayoutsUtente;

                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(sql, conn);
                    DateTime data = DateTime.Now;
                    cmd.Parameters.AddWithValue("@data", data);
                    cmd.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.File);
            }
        }

        /// <summary>
        /// Reports whether a user table (type 'U') named nomeTabella exists, in the current
        /// database by default or in altroDataBase when one is given. The name comparison ignores
        /// case. The result is false when no row matches, when altroDataBase does not exist, or
        /// when a query throws.
        /// </summary>
        public bool EsisteTabella(string nomeTabella, string altroDataBase = "")
        {
            bool esiste = false;
            try
            {
                string cercaInTabella = "sys.tables";
                if (!string.IsNullOrEmpty(altroDataBase))
                {
                    // The other database is checked first, so a missing one yields false instead
                    // of a query against an unknown database prefix.
                    if (EsisteDatabase(this.ConnectionString, altroDataBase))
                    {
                        // The name is wrapped in brackets with every ] doubled, so a database
                        // called a]b becomes [a]]b].sys.tables and a bracket in the name cannot
                        // end the identifier early.
                        cercaInTabella = "[" + altroDataBase.Replace("]", "]]") + "]." + cercaInTabella;
                    }
                    else
                    {
                        return false;
                    }
                }
                string sql = "SELECT TOP 1 ISNULL(name,'') AS CheckTab FROM " + cercaInTabella + @" 
                ";
                sql += "WHERE (name=@nomeTabella AND type='U');";
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();

                    using (SqlCommand cmd = new SqlCommand(sql, conn))
                    {
                        cmd.Parameters.AddWithValue("@nomeTabella", nomeTabella ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            string valueDB = string.Empty;
                            if (reader.Read())
                            {
                                valueDB = reader[0] as string;
                                // The returned name must equal the requested one ignoring case;
                                // when no row comes back at all, esiste keeps its initial false.
                                if (!string.IsNullOrEmpty(valueDB) && valueDB.ToLowerInvariant() == nomeTabella.ToLowerInvariant())
                                {
                                    esiste = true;
                                }
                                else
                                {
                                    esiste = false;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.File);
            }
            return esiste;
        }

        /// <summary>
        /// Checks master.dbo.sysdatabases for a database named altroDB and returns true only on a
        /// case-insensitive name match. It returns false when no row comes back or when the query
        /// throws. The query runs through the instance's ConnectionString property.
        /// </summary>
        private bool EsisteDatabase(string connectionString, string altroDB)
        {
            bool esiste = false;
            try
            {
                string sqlEsistaDB = "SELECT TOP 1 ISNULL(name,'') AS CheckDB FROM master.dbo.sysdatabases " +
                                    "WHERE (name=@altroDB);";
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();

                    using (SqlCommand cmd = new SqlCommand(sqlEsistaDB, conn))
                    {
                        cmd.Parameters.AddWithValue("@altroDB", altroDB ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            string valueDB = string.Empty;
                            if (reader.Read())
                            {
                                valueDB = reader[0] as string;
                                if (!string.IsNullOrEmpty(valueDB) && valueDB.ToLowerInvariant() == altroDB.ToLowerInvariant())
                                {
                                    esiste = true;
                                }
                                else
                                {
                                    esiste = false;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.File);
            }
            return esiste;
            
        }
        #endregion

        #region ImportExport
        /// <summary>
        /// Returns the active layouts for this instance's WorkstationUtente and the given program
        /// from the LayoutsUtente table. It uses the same filter, column mapping and null handling
        /// as GetLayoutsUtente, returning an empty list when nothing matches and null on any
        /// exception.
        /// </summary>
        public List<DataModel.DataBaseModel.LayoutsUtente> ImportFromFile(string programma)
        {
            try
            {
                List<DataModel.DataBaseModel.LayoutsUtente> elenco = new List<DataModel.DataBaseModel.LayoutsUtente>();
                using (var conn = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    conn.Open();
                    string sql = @"SELECT IDLayoutsUtente,StatoRecord,DataModifica,WorkstationUtente,Value,Program,Descrizione,Predefinito
                                            from LayoutsUtente
                                            where StatoRecord='1' and WorkstationUtente=@workstationUtente and Program=@programma";
                    using (System.Data.SqlClient.SqlCommand cmd = new System.Data.SqlClient.SqlCommand(sql, conn))
                    {
                        cmd.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                        cmd.Parameters.AddWithValue("@programma", programma ?? string.Empty);
                        using (var sqlReader = cmd.ExecuteReader())
                        {
                            while (sqlReader.Read())
                            {
                                DataModel.DataBaseModel.LayoutsUtente LayoutsUtenteModel = new DataModel.DataBaseModel.LayoutsUtente();
                                LayoutsUtenteModel.IDLayoutsUtente = (sqlReader[0] as int?) == null ? 0 : (int)sqlReader[0];
                                LayoutsUtenteModel.StatoRecord = sqlReader[1] as string;
                                LayoutsUtenteModel.DataModifica = (sqlReader[2] as DateTime?) == null ? new DateTime() : (DateTime)sqlReader[2];
                                LayoutsUtenteModel.WorkstationUtente = sqlReader[3] as string;
                                LayoutsUtenteModel.Value = sqlReader[4] as string;
                                LayoutsUtenteModel.Program = sqlReader[5] as string;
                                LayoutsUtenteModel.Descrizione = sqlReader[6] as string;
                                LayoutsUtenteModel.Predefinito = (sqlReader[7] as short?) == null ? (short)0 : (short)sqlReader[7];
                                elenco.Add(LayoutsUtenteModel);
                            }
                            return elenco;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.File);
            }
            return null;
        }

        #endregion

        #region ArticoliLogs
        /// <summary>
        /// Lists ArticoliLogs rows whose Data falls on any day from inizio through fine, both days
        /// included; the time of day on either input is dropped. Returns null on any exception.
        /// </summary>
        public List<DataModel.DataBaseModel.ArticoliLogs> GetArticoliLogs(DateTime inizio, DateTime fine)
        {
            try
            {
                List<DataModel.DataBaseModel.ArticoliLogs> elenco = new List<DataModel.DataBaseModel.ArticoliLogs>();
                using (var conn = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    conn.Open();
                    string sql = @"SELECT Tabella,Descrizione,Codice, CodiceInternoArticolo ,Operazione,Data,
                                            OldCodice, OldPrezzo, NewPrezzo, CodiceBarre
                                            from ArticoliLogs
                                            where data >= @dataInizio and data < @dataFine";
                    using (System.Data.SqlClient.SqlCommand cmd = new System.Data.SqlClient.SqlCommand(sql, conn))
                    {
                        // A date in year 1800 or earlier, including default(DateTime), is sent as
                        // NULL. A comparison with a NULL bound matches nothing, so such a range
                        // returns an empty list rather than an unbounded one.
                        if (inizio.Year > 1800)
                            cmd.Parameters.AddWithValue("@dataInizio", inizio.ToString("yyyyMMdd"));
                        else
                            cmd.Parameters.AddWithValue("@dataInizio", System.DBNull.Value);
                        // The upper bound is the day after fine, compared with <, so rows at any
                        // time on fine's own day are included; a fine at 18:00 becomes the
                        // following midnight in yyyyMMdd form. SQL Server reads the yyyyMMdd form
                        // the same way whatever its language or date format settings are.
                        if (fine.Year > 1800)
                            cmd.Parameters.AddWithValue("@dataFine", fine.AddDays(1).ToString("yyyyMMdd"));
                        else
                            cmd.Parameters.AddWithValue("@dataFine", System.DBNull.Value);
                        using (var sqlReader = cmd.ExecuteReader())
                        {
                            while (sqlReader.Read())
                            {
                                DataModel.DataBaseModel.ArticoliLogs model = new DataModel.DataBaseModel.ArticoliLogs();
                                model.Tabella = sqlReader[0] as string;
                                model.Descrizione = sqlReader[1] as string;
                                model.Codice = sqlReader[2] as string;
                                model.CodiceInternoArticolo = sqlReader[3] as string;
                                model.Operazione = sqlReader[4] as string;
                                model.Data = (sqlReader[5] as DateTime?) == null ? new DateTime() : (DateTime)sqlReader[5];
                                model.OldCodice = sqlReader[6] as string;
                                // Prices are read only as boxed doubles, and a NULL or a value of
                                // another type reads as 0, so a zero here cannot be told apart
                                // from a missing price.
                                model.OldPrezzo = (sqlReader[7] as double?) == null ? 0 : (double)sqlReader[7];
                                model.NewPrezzo = (sqlReader[8] as double?) == null ? 0 : (double)sqlReader[8];
                                model.CodiceBarre = (sqlReader[9] as string);
                                elenco.Add(model);
                            }
                            return elenco;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.File);
            }
            return null;
        }
        #endregion
    }
}
