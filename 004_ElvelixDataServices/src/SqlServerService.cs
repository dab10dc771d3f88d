/*
 * Reads and writes a SQL Server database through ADO.NET and SMO, using the connection string and
 * company code given to the constructor. Each method opens its own SqlConnection from
 * ConnectionString, runs one command and disposes the connection, so no connection or transaction
 * is shared between calls. The methods run scripts and stored procedures, maintain
 * RPT_LEGAMI_REPORT rows and the WorkStationStampantePredefinita rows linked to them through
 * ID_RptLegamiReport, and list distinct MOVMAG.magazzino values for the current CodiceAzienda.
 * Error handling differs by method: some log and return null or nothing, while the Insert, Update,
 * Remove and Find methods let exceptions reach the caller. Rows are mapped by column position, so
 * the select * readers depend on the table's physical column order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using System.Reflection;
using Elvelix.Tools;
using System.Data;
using Elvelix.DataModel.CodeModel;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataModel;
using Microsoft.SqlServer.Management.Smo;
using Microsoft.SqlServer.Management.Common;
using Magazzino = Elvelix.DataModel.CodeModel.Magazzino;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        #region Costructor
        /// <summary>
        /// Costruttore 
        /// </summary>
        public SqlServerService(string codiceAzienda, string connectionString)
        {

            // The constructor stores the two values unchanged and does not check them or open a
            // connection, so a bad connection string only fails when a method first opens a
            // connection. IDUtente is not set here and keeps its default of 0.
            ConnectionString = connectionString;
            CodiceAzienda = codiceAzienda;
            // The result has the form "HOST / user", built from the machine name and the current
            // Windows user name of the running process.
            WorkstationUtente = Environment.MachineName + " / " + Environment.UserName;
        }

        #endregion

        #region Property
        /// <summary>
        /// ConnectionString
        /// </summary>
        public string ConnectionString { get; set; }
        /// <summary>
        /// Codice Azienda
        /// </summary>
        public string CodiceAzienda { get; set; }
        /// <summary>
        /// Workstation / utente corrente
        /// </summary>
        public string WorkstationUtente { get; set; }
        /// <summary>
        /// Codice Utente
        /// </summary>
        public int IDUtente { get; set; }

        #endregion

        #region SqlServerService



        /// <summary>
        /// Runs the given SQL text through an SMO ServerConnection rather than a plain SqlCommand,
        /// so a script split into batches by GO lines can be passed as one string.
        /// </summary>
        public void UpdateDatabase(string query)
        {
            try
            {
                using (var con = new SqlConnection(ConnectionString))
                {
                    Server server = new Server(new ServerConnection(con));
                    server.ConnectionContext.ExecuteNonQuery(query);
                }


            }
            catch (Exception ex)
            {
                // The exception is logged and not rethrown, so the caller gets no signal that the
                // script failed.
                Logs.LogFile(ex, false, Assembly.GetExecutingAssembly());
            }

        }

        /// <param name="query"></param>
        public void AllineaDts(string query)
        {
            try
            {
                using (var connection = new SqlConnection(ConnectionString))
                {
                    using (SqlCommand cmd = connection.CreateCommand())
                    {
                        cmd.CommandText = query;
                        cmd.CommandType = CommandType.StoredProcedure;
                        // A timeout of 0 makes the command wait with no limit, so a long-running
                        // procedure is never cut off by the client.
                        cmd.CommandTimeout = 0;
                        // A parameter with Direction ReturnValue receives the procedure's RETURN
                        // value. Its name is only a client-side label and is not a procedure
                        // argument.
                        SqlParameter returnParameter = cmd.Parameters.Add("@ReturnVal", SqlDbType.Int);
                        returnParameter.Direction = ParameterDirection.ReturnValue;
                        connection.Open();
                        cmd.ExecuteNonQuery();
                        // The return value is only available after ExecuteNonQuery completes. A
                        // procedure that has no explicit RETURN gives 0 here.
                        int returnVal = (int)returnParameter.Value;

                        // Any nonzero return code is treated as failure. It is only logged, and
                        // the method returns normally either way.
                        if (returnVal != 0)
                            Logs.LogFile("Errore Esecuzione DTS, Attenzione cassa non allineata.......",true, Assembly.GetExecutingAssembly());
                    }
                }

            }
            catch (Exception)
            {
                // The exception itself is discarded. The log gets the same fixed message as a
                // nonzero return code, so the two failure kinds cannot be told apart in the log.
                Logs.LogFile("Errore Esecuzione DTS, Attenzione cassa non allineata.......", true, Assembly.GetExecutingAssembly());

            }

        }


        #endregion

        #region Legamia i Report gestionali e stampe

        /// <param name="legameReport"></param>
        public void InsertRtpLegamiReport(LegamiReport legameReport)
        {
            // One timestamp is taken from the client clock and used for both the object and the
            // inserted row, so the caller's DATA_MODIFICA equals the stored value.
            // UpdateRtpLegamiReport instead uses the server's GETDATE().
            DateTime dataModifica = DateTime.Now;
            legameReport.DATA_MODIFICA = dataModifica;
            // Two statements run in one batch. SCOPE_IDENTITY returns the identity created by this
            // INSERT in this scope, so rows inserted by triggers elsewhere do not change the
            // returned key.
            string query = "INSERT INTO RPT_LEGAMI_REPORT (NOME_REPORT, NOME_RTP, FILE_RTP, PRINT_DEFAULT, DEFAULT_1, DEFAULT_2, DEFAULT_3, DEFAULT_4, STATO_VALIDITA, DATA_MODIFICA, WORKSTATION, destinationPath) VALUES (@nomeReport,@nomeRtp,@fileRtp,@printDefault,@default1,@default2,@default3,@default4,@statoValidita,@data,@workstation,@destinationPath); SELECT SCOPE_IDENTITY()";
            using (SqlConnection cnn = new SqlConnection(ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(query, cnn);
                // Every null string property is sent as an empty string. The stored row therefore
                // holds '' instead of NULL, and later equality filters on these columns must use
                // ''.
                cmd.Parameters.AddWithValue("@nomeReport", legameReport.NOME_REPORT ?? string.Empty);
                cmd.Parameters.AddWithValue("@nomeRtp", legameReport.NOME_RTP ?? string.Empty);
                cmd.Parameters.AddWithValue("@fileRtp", legameReport.FILE_RTP ?? string.Empty);
                cmd.Parameters.AddWithValue("@printDefault", legameReport.PRINT_DEFAULT ?? string.Empty);
                cmd.Parameters.AddWithValue("@default1", legameReport.DEFAULT_1 ?? string.Empty);
                cmd.Parameters.AddWithValue("@default2", legameReport.DEFAULT_2 ?? string.Empty);
                cmd.Parameters.AddWithValue("@default3", legameReport.DEFAULT_3 ?? string.Empty);
                cmd.Parameters.AddWithValue("@default4", legameReport.DEFAULT_4 ?? string.Empty);
                cmd.Parameters.AddWithValue("@statoValidita", legameReport.STATO_VALIDITA ?? string.Empty);
                cmd.Parameters.AddWithValue("@data", dataModifica);
                cmd.Parameters.AddWithValue("@workstation", legameReport.WORKSTATION ?? string.Empty);
                cmd.Parameters.AddWithValue("@destinationPath", legameReport.DestinationPath ?? string.Empty);
                // cmd.Connection is the same cnn object, so opening it here opens the connection
                // that the using block disposes.
                cmd.Connection.Open();
                // After the insert, the identity of the new RPT_LEGAMI_REPORT row is returned by
                // the same command and parsed from its text form into legameReport.ID_REPORT. This
                // gives the caller's object its new key.
                using (SqlDataReader reader = cmd.ExecuteReader())
                {
                    // The result of Read is not checked. If the batch returned no row, GetValue
                    // throws instead of leaving ID_REPORT unchanged.
                    reader.Read();
                    object obj = reader.GetValue(0);
                    // SCOPE_IDENTITY comes back as a boxed decimal, so a direct (int) cast would
                    // fail. Going through text works: a decimal 42 becomes "42" and then the int
                    // 42.
                    legameReport.ID_REPORT = int.Parse(obj.ToString());
                }
            }
        }

        /// <summary>
        /// Aggiorna una  relazione tra i gestionali ed i layout di stampa, stabilendo quali sono i default e quali selezionabili
        /// </summary>
        /// <param name="legameReport"></param>
        public void UpdateRtpLegamiReport(LegamiReport legameReport)
        {
            // The row is chosen by the object's ID_REPORT. An ID that does not exist updates zero
            // rows without error. DATA_MODIFICA is set on the server, and the object's own
            // DATA_MODIFICA is left unchanged.
            string query = "UPDATE RPT_LEGAMI_REPORT SET NOME_REPORT =@nomeReport,NOME_RTP=@nomeRtp,FILE_RTP=@fileRtp,PRINT_DEFAULT=@printDefault,DEFAULT_1=@default1,DEFAULT_2=@default2,DEFAULT_3=@default3,DEFAULT_4=@default4,STATO_VALIDITA=@statoValidita,DATA_MODIFICA= GETDATE(),WORKSTATION=@workstation,destinationPath=@destinationPath where ID_REPORT="+ legameReport.ID_REPORT;
            using (SqlConnection cnn = new SqlConnection(ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(query, cnn);
                cmd.Parameters.AddWithValue("@nomeReport", legameReport.NOME_REPORT ?? string.Empty);
                cmd.Parameters.AddWithValue("@nomeRtp", legameReport.NOME_RTP ?? string.Empty);
                cmd.Parameters.AddWithValue("@fileRtp", legameReport.FILE_RTP ?? string.Empty);
                cmd.Parameters.AddWithValue("@printDefault", legameReport.PRINT_DEFAULT ?? string.Empty);
                cmd.Parameters.AddWithValue("@default1", legameReport.DEFAULT_1 ?? string.Empty);
                cmd.Parameters.AddWithValue("@default2", legameReport.DEFAULT_2 ?? string.Empty);
                cmd.Parameters.AddWithValue("@default3", legameReport.DEFAULT_3 ?? string.Empty);
                cmd.Parameters.AddWithValue("@default4", legameReport.DEFAULT_4 ?? string.Empty);
                cmd.Parameters.AddWithValue("@statoValidita", legameReport.STATO_VALIDITA ?? string.Empty);
                cmd.Parameters.AddWithValue("@workstation", legameReport.WORKSTATION ?? string.Empty);
                cmd.Parameters.AddWithValue("@destinationPath", legameReport.DestinationPath ?? string.Empty);
                cmd.Connection.Open();
                // The affected-row count is ignored, so the caller cannot tell whether a row
                // matched.
                cmd.ExecuteNonQuery();
            }
        }


        /// <param name="legameReport"></param>
        public void RemoveRtpLegamiReport(LegamiReport legameReport)
        {
            // Only the RPT_LEGAMI_REPORT row is deleted. Linked WorkStationStampantePredefinita
            // rows have to be removed separately, with RemoveWorkStationStampantePredefinita and
            // the same ID.
            string query = "DELETE FROM RPT_LEGAMI_REPORT where ID_REPORT=" + legameReport.ID_REPORT;
            using (SqlConnection cnn = new SqlConnection(ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(query, cnn);
                cmd.Connection.Open();
                cmd.ExecuteNonQuery();
            }
        }


        /// <summary>
        /// Restituisce una lista di oggetti LegamiReport
        /// </summary>
        /// <returns></returns>
        public List<LegamiReport> GetLegamiReport()
        {
            // On any error this logs and returns null, while an empty table gives an empty list.
            // Callers must handle both cases.
            try
            {
                List<LegamiReport> LegamiReport = new List<LegamiReport>();
                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    cnn.Open();
                    using (SqlCommand cmd = new SqlCommand("select * from RPT_LEGAMI_REPORT", cnn))
                    {
                        using (SqlDataReader r = cmd.ExecuteReader())
                        {
                            while (r.Read())
                            {
                                var legame = new LegamiReport();
                                // For a DBNull ID, "as int?" gives null, and the coalesce turns it
                                // into 0. The ordinals 0 to 12 assume the table's columns appear
                                // in the same order as the INSERT column list.
                                legame.ID_REPORT = r[0] as int? ?? default(int);
                                legame.NOME_REPORT = r[1] as string;
                                legame.NOME_RTP = r[2] as string;
                                legame.FILE_RTP = r[3] as string;
                                legame.PRINT_DEFAULT = r[4] as string;
                                legame.DEFAULT_1 = r[5] as string;
                                legame.DEFAULT_2 = r[6] as string;
                                legame.DEFAULT_3 = r[7] as string;
                                legame.DEFAULT_4 = r[8] as string;
                                legame.STATO_VALIDITA = r[9] as string;
                                // A NULL DATA_MODIFICA becomes DateTime.MinValue instead of
                                // failing the read.
                                legame.DATA_MODIFICA = r[10] as DateTime? ?? default(DateTime);
                                legame.WORKSTATION = r[11] as string;
                                legame.DestinationPath = r[12] as string;
                                LegamiReport.Add(legame);
                            }
                            // Returning inside the using blocks disposes the reader, the command
                            // and the connection before the list reaches the caller.
                            return LegamiReport;
                        }

                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            // Reached only through the catch block, so null here means an error was logged.
            return null;
        }
        /// <summary>
        /// Restituisce una lista di oggetti LegamiReport
        /// </summary>
        /// <returns></returns>
        public List<LegamiReport> GetLegamiReport(string nomeReport)
        {
            // Same mapping as the unfiltered overload. A null name is sent as '', so it matches
            // rows stored with an empty NOME_REPORT and never rows where the column is NULL.
            try
            {
                List<LegamiReport> LegamiReport = new List<LegamiReport>();
                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    cnn.Open();
                    string query = "select * from RPT_LEGAMI_REPORT\r\n"
                         + "where NOME_REPORT=@nomeReport";
                   
                  
                    using (SqlCommand cmd = new SqlCommand(query, cnn))
                    {
                        cmd.Parameters.AddWithValue("@nomeReport", nomeReport ?? string.Empty);
                        using (SqlDataReader r = cmd.ExecuteReader())
                        {
                            while (r.Read())
                            {
                                var legame = new LegamiReport();
                                legame.ID_REPORT = r[0] as int? ?? default(int);
                                legame.NOME_REPORT = r[1] as string;
                                legame.NOME_RTP = r[2] as string;
                                legame.FILE_RTP = r[3] as string;
                                legame.PRINT_DEFAULT = r[4] as string;
                                legame.DEFAULT_1 = r[5] as string;
                                legame.DEFAULT_2 = r[6] as string;
                                legame.DEFAULT_3 = r[7] as string;
                                legame.DEFAULT_4 = r[8] as string;
                                legame.STATO_VALIDITA = r[9] as string;
                                legame.DATA_MODIFICA = r[10] as DateTime? ?? default(DateTime);
                                legame.WORKSTATION = r[11] as string;
                                legame.DestinationPath = r[12] as string;
                                LegamiReport.Add(legame);
                            }
                            return LegamiReport;
                        }

                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            return null;
        }

        /// <param name="nomeReport">NomeReport il nome del report per il quale estrarre le informazioni</param>
        /// <returns>Restituisce una classe di tipo LegamiReport con le informazioni del report</returns>
        public LegamiReport FindLegameReport(string nomeReport)
        {
            // Filters on DEFAULT_1 = '1' as text. If several rows match, only the first one read
            // is returned, and with no ORDER BY which one that is is not fixed. Null means no
            // match.
            using (SqlConnection cnn = new SqlConnection(ConnectionString))
            {
                cnn.Open();
                string query = "select * from RPT_LEGAMI_REPORT\r\n"
               + "where NOME_REPORT=@nomeReport AND  DEFAULT_1='1'";
                using (SqlCommand cmd = new SqlCommand(query, cnn))
                {
                    cmd.Parameters.AddWithValue("@nomeReport", nomeReport ?? string.Empty);
                    using (SqlDataReader r = cmd.ExecuteReader())
                    {
                        // With no try/catch here, connection or query errors reach the caller,
                        // unlike GetLegamiReport, which logs them and returns null.
                        if (r.Read())
                        {
                            var legame = new LegamiReport();
                            legame.ID_REPORT = r[0] as int? ?? default(int);
                            legame.NOME_REPORT = r[1] as string;
                            legame.NOME_RTP = r[2] as string;
                            legame.FILE_RTP = r[3] as string;
                            legame.PRINT_DEFAULT = r[4] as string;
                            legame.DEFAULT_1 = r[5] as string;
                            legame.DEFAULT_2 = r[6] as string;
                            legame.DEFAULT_3 = r[7] as string;
                            legame.DEFAULT_4 = r[8] as string;
                            legame.STATO_VALIDITA = r[9] as string;
                            legame.DATA_MODIFICA = r[10] as DateTime? ?? default(DateTime);
                            legame.WORKSTATION = r[11] as string;
                            legame.DestinationPath = r[12] as string;
                            return legame;
                        }
                    }
                }
            }
            return null;
        }

        /// <param name="idLegameReport">ID del report per il quale estrarre le informazioni</param>
        /// <returns>Restituisce una classe di tipo LegamiReport con le informazioni del report</returns>
        public LegamiReport FindLegameReport(int idLegameReport)
        {
            // The integer ID is written into the query text. A missing ID returns null, and errors
            // are not caught.
            using (SqlConnection cnn = new SqlConnection(ConnectionString))
            {
                cnn.Open();
                string query = "select * from RPT_LEGAMI_REPORT\r\n"
               + "where ID_REPORT=" + idLegameReport; 
                using (SqlCommand cmd = new SqlCommand(query, cnn))
                {
                    using (SqlDataReader r = cmd.ExecuteReader())
                    {
                        if (r.Read())
                        {
                            var legame = new LegamiReport();
                            legame.ID_REPORT = r[0] as int? ?? default(int);
                            legame.NOME_REPORT = r[1] as string;
                            legame.NOME_RTP = r[2] as string;
                            legame.FILE_RTP = r[3] as string;
                            legame.PRINT_DEFAULT = r[4] as string;
                            legame.DEFAULT_1 = r[5] as string;
                            legame.DEFAULT_2 = r[6] as string;
                            legame.DEFAULT_3 = r[7] as string;
                            legame.DEFAULT_4 = r[8] as string;
                            legame.STATO_VALIDITA = r[9] as string;
                            legame.DATA_MODIFICA = r[10] as DateTime? ?? default(DateTime);
                            legame.WORKSTATION = r[11] as string;
                            legame.DestinationPath = r[12] as string;
                            return legame;
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Riservato ai manager
        /// </summary>
        /// <param name="nomeReport">NomeReport il nome del report per il quale estrarre le informazioni</param>
        /// <returns>Restituisce una classe di tipo LegamiReport con le informazioni del report</returns>
        public LegamiReport FindLegameReport(string nomeReport, string layoutReport)
        {
            // Looks up the row for one report and one layout name (NOME_RTP). Only the first
            // matching row is mapped, and null means no row matched.
            using (SqlConnection cnn = new SqlConnection(ConnectionString))
            {
                cnn.Open();
                string query = "select * from RPT_LEGAMI_REPORT\r\n"
               + "where NOME_REPORT=@nomeReport AND  NOME_RTP=@layoutReport";
                using (SqlCommand cmd = new SqlCommand(query, cnn))
                {
                    cmd.Parameters.AddWithValue("@nomeReport", nomeReport ?? string.Empty);
                    cmd.Parameters.AddWithValue("@layoutReport", layoutReport ?? string.Empty);
                    using (SqlDataReader r = cmd.ExecuteReader())
                    {
                        if (r.Read())
                        {
                            var legame = new LegamiReport();
                            legame.ID_REPORT = r[0] as int? ?? default(int);
                            legame.NOME_REPORT = r[1] as string;
                            legame.NOME_RTP = r[2] as string;
                            legame.FILE_RTP = r[3] as string;
                            legame.PRINT_DEFAULT = r[4] as string;
                            legame.DEFAULT_1 = r[5] as string;
                            legame.DEFAULT_2 = r[6] as string;
                            legame.DEFAULT_3 = r[7] as string;
                            legame.DEFAULT_4 = r[8] as string;
                            legame.STATO_VALIDITA = r[9] as string;
                            legame.DATA_MODIFICA = r[10] as DateTime? ?? default(DateTime);
                            legame.WORKSTATION = r[11] as string;
                            legame.DestinationPath = r[12] as string;

                            return legame;
                        }
                    }
                }
            }
            return null;
        }

       

        /// <summary>
        /// Inserisce una o più stampanti predefinita per workstation
        /// </summary>
        /// <param name="workStationStampantePredefinita"></param>
        public void InsertWorkStationStampantePredefinita(WorkStationStampantePredefinita workStationStampantePredefinita)
        {
            // ID_RptLegamiReport is written into the SQL text as a number, while the two string
            // columns are sent as parameters, with null turned into ''.
            string query = "INSERT INTO WorkStationStampantePredefinita (StampantePredefinita, WorkStation, ID_RptLegamiReport) VALUES (@stampantePredefinita,@workStation," + workStationStampantePredefinita.ID_RptLegamiReport + "); SELECT SCOPE_IDENTITY()";
            using (SqlConnection cnn = new SqlConnection(ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(query, cnn);
                cmd.Parameters.AddWithValue("@stampantePredefinita", workStationStampantePredefinita.StampantePredefinita ?? string.Empty);
                cmd.Parameters.AddWithValue("@workStation", workStationStampantePredefinita.WorkStation ?? string.Empty);
                cmd.Connection.Open();
                // Like the report insert, this reads back the new row's identity from the same
                // command and writes it into ID_WorkStationStampantePredefinita on the caller's
                // object.
                using (SqlDataReader reader = cmd.ExecuteReader())
                {
                    // As in the report insert, Read is not checked, so an empty result throws at
                    // GetValue.
                    reader.Read();
                    object obj = reader.GetValue(0);
                    workStationStampantePredefinita.ID_WorkStationStampantePredefinita = int.Parse(obj.ToString());
                }
            }
        }
        /// <summary>
        /// Aggiorna la stampante predefinita di una workstation
        /// </summary>
        public void UpdateWorkStationStampantePredefinita(WorkStationStampantePredefinita workStationStampantePredefinita)
        {
            // All three data columns are rewritten for the row selected by
            // ID_WorkStationStampantePredefinita. An ID of 0, as on an object that was never
            // inserted, usually matches nothing, and no error is raised.
            string query = "UPDATE WorkStationStampantePredefinita SET ID_RptLegamiReport =" + workStationStampantePredefinita.ID_RptLegamiReport + ",StampantePredefinita=@stampantePredefinita,WorkStation=@workStation where ID_WorkStationStampantePredefinita=" + workStationStampantePredefinita.ID_WorkStationStampantePredefinita;
            using (SqlConnection cnn = new SqlConnection(ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(query, cnn);
                cmd.Parameters.AddWithValue("@stampantePredefinita", workStationStampantePredefinita.StampantePredefinita ?? string.Empty);
                cmd.Parameters.AddWithValue("@workStation", workStationStampantePredefinita.WorkStation ?? string.Empty);
                cmd.Connection.Open();
                cmd.ExecuteNonQuery();
            }
        }

        /// <param name="IDRptLegamiReport"></param>
        public void RemoveWorkStationStampantePredefinita(int IDRptLegamiReport)
        {
            // Deletes every printer row linked to the given report ID, not a single row. It is the
            // counterpart of RemoveRtpLegamiReport for cleaning up linked rows.
            string query = "DELETE FROM WorkStationStampantePredefinita where ID_RptLegamiReport=" + IDRptLegamiReport;
            using (SqlConnection cnn = new SqlConnection(ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(query, cnn);
                cmd.Connection.Open();
                cmd.ExecuteNonQuery();
            }
        }

        /// <param name="workstation">La workstation per la quale estrarre la stampante predefinita</param>
        /// <param name="idLegameReport">ID del legame report</param>
        /// <returns>Restituisce una classe di tipo WorkStationStampantePredefinita</returns>
        public WorkStationStampantePredefinita FindWorkStationStampantePredefinita(string workstation, int idLegameReport)
        {
            // The inner join returns a printer row only when its ID_RptLegamiReport matches an
            // existing RPT_LEGAMI_REPORT row. If several rows match the workstation and report,
            // only the first one read is returned.
            using (SqlConnection cnn = new SqlConnection(ConnectionString))
            {
                cnn.Open();
                // The column order here is ID, WorkStation, StampantePredefinita,
                // ID_RptLegamiReport. The ordinal mapping below follows this order, which differs
                // from the query in GetWorkStationStampantePredefinita.
                string query = @"select WorkStationStampantePredefinita.ID_WorkStationStampantePredefinita,
		                                WorkStationStampantePredefinita.WorkStation,
		                                WorkStationStampantePredefinita.StampantePredefinita,
		                                WorkStationStampantePredefinita.ID_RptLegamiReport 
                                        from RPT_LEGAMI_REPORT
                                        inner join WorkStationStampantePredefinita on WorkStationStampantePredefinita.ID_RptLegamiReport=RPT_LEGAMI_REPORT.ID_REPORT
                                        where WorkStationStampantePredefinita.WorkStation=@workstation and ID_RptLegamiReport=" + idLegameReport;

                using (SqlCommand cmd = new SqlCommand(query, cnn))
                {
                    cmd.Parameters.AddWithValue("@workstation", workstation ?? string.Empty);
                    using (SqlDataReader r = cmd.ExecuteReader())
                    {
                        if (r.Read())
                        {
                            var stampante = new WorkStationStampantePredefinita();
                            // A DBNull integer column maps to 0 through "as int?" and the
                            // coalesce, the same as in the report readers.
                            stampante.ID_WorkStationStampantePredefinita = r[0] as int? ?? default(int);
                            stampante.WorkStation = r[1] as string;
                            stampante.StampantePredefinita = r[2] as string;
                            stampante.ID_RptLegamiReport = r[3] as int? ?? default(int);
                            return stampante;
                        }
                    }
                }
            }
            return null;
        }

        /// <param name="idLegameReport">ID del legame report</param>
        /// <returns>Restituisce la lista delle stampanti predefinite per il legame report</returns>
        public List<WorkStationStampantePredefinita> GetWorkStationStampantePredefinita(int idLegameReport)
        {
            // Unlike the Find method, this reads the printer table without a join, so rows are
            // listed even if their report row no longer exists. It returns null after a logged
            // error.
            try
            {
                List<WorkStationStampantePredefinita> stampanteList = new List<WorkStationStampantePredefinita>();
                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    cnn.Open();
                    // Here StampantePredefinita comes before WorkStation, so ordinals 1 and 2 are
                    // mapped the other way round from FindWorkStationStampantePredefinita.
                    string query = @"select ID_WorkStationStampantePredefinita,
                                        StampantePredefinita,
                                        WorkStation,
                                        ID_RptLegamiReport
                                        from WorkStationStampantePredefinita
                                where WorkStationStampantePredefinita.ID_RptLegamiReport = " + idLegameReport;

                    using (SqlCommand cmd = new SqlCommand(query, cnn))
                    {
                        using (SqlDataReader r = cmd.ExecuteReader())
                        {
                            while (r.Read())
                            {
                                var stampante = new WorkStationStampantePredefinita();
                                stampante.ID_WorkStationStampantePredefinita = r[0] as int? ?? default(int);
                                stampante.StampantePredefinita = r[1] as string;
                                stampante.WorkStation = r[2] as string;
                                stampante.ID_RptLegamiReport = r[3] as int? ?? default(int);
                                stampanteList.Add(stampante);
                            }

                            return stampanteList;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            return null;
        }

        #endregion

        #region Get Elenco  Magazzini distinti in cui è caricata la merce alla data
        /// <summary>
        /// Estrae i magazzini coinvolti nelle riassortimenti di cassa
        /// </summary>
        /// <returns></returns>
        public List<Magazzino> GetMagazzini(DateTime inizio, DateTime fine)
        {
            try
            {
                // The dates are formatted as unseparated year, month and day digits, which SQL
                // Server reads the same way under any language setting. The time of day in inizio
                // and fine is dropped.
                string datainizio = string.Format("{0:yyyyMMdd}", inizio);
                string datafine = string.Format("{0:yyyyMMdd}", fine);
                // The two date strings are placed in the text with inclusive bounds, and only
                // codcau values 10 and 11 are kept. DISTINCT returns each warehouse once, however
                // many movements it has.
                string query = "select distinct MOVMAG.magazzino from MOVMAG \r\n" +
                                 "WHERE data >= '" + datainizio +
                                 "' and data <= '" + datafine +
                                 "' and MOVMAG.codazienda=@codazienda" +
                                 " and (codcau=10 or codcau=11)"; ;              
                
                var magazzini = new List<Magazzino>();
                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    cnn.Open();
                    using (SqlCommand cmd = new SqlCommand(query, cnn))
                    {
                        // A null CodiceAzienda is sent as '', which matches only rows with an
                        // empty company code.
                        cmd.Parameters.AddWithValue("@codazienda", CodiceAzienda ?? string.Empty);
                        using (SqlDataReader r = cmd.ExecuteReader())
                        {
                            // Errors while reading rows are swallowed. The list built so far is
                            // returned, so a partial result looks the same as a complete one.
                            try
                            {
                                while (r.Read())
                                {
                                    // The warehouse value goes into Descrizione, and every entry
                                    // starts selected. A NULL or non-string column value gives a
                                    // null Descrizione.
                                    magazzini.Add(new Magazzino
                                    {
                                        Descrizione = r[0] as string,
                                        IsSelected = true
                                    });
                                }
                            }
                            catch (Exception)
                            {
                            }
                            return magazzini;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex,true, Assembly.GetExecutingAssembly());
            }
            // Reached only after an error outside the read loop has been logged, so null marks
            // failure and an empty list means no matching movements.
            return null;
        }

        /// <summary>
        /// Estrae tutti i magazzini dell'azienda
        /// </summary>
        /// <returns></returns>
        public List<Magazzino> GetAllMagazzini()
        {
            // Same as GetMagazzini but with no date or codcau filter, so every warehouse that
            // appears in any movement of the company is listed.
            try
            {
                string query = "select distinct MOVMAG.magazzino from MOVMAG \r\n" +
                                 "WHERE MOVMAG.codazienda=@codazienda"; ;



                var magazzini = new List<Magazzino>();
                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    cnn.Open();
                    using (SqlCommand cmd = new SqlCommand(query, cnn))
                    {
                        cmd.Parameters.AddWithValue("@codazienda", CodiceAzienda ?? string.Empty);
                        using (SqlDataReader r = cmd.ExecuteReader())
                        {
                            // As in GetMagazzini, a read error stops the loop silently and the
                            // rows read so far are still returned.
                            try
                            {
                                while (r.Read())
                                {
                                    magazzini.Add(new Magazzino
                                    {
                                        Descrizione = r[0] as string,
                                        IsSelected = true
                                    });
                                }
                            }
                            catch (Exception)
                            {
                            }
                            return magazzini;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            // Null is returned only after a logged error from opening the connection or running
            // the query.
            return null;
        }
        #endregion
    }
}
