/*
 * Reads and writes rows of the OrdineMultiploTestate header table and the OrdineMultiploMovimenti
 * detail table through ADO.NET. A header can be soft-deleted, locked, unlocked and have its lock
 * state read back, and the next document number for a type can be computed. Detail rows can be
 * listed for a header or inserted one at a time. Each method opens its own SqlConnection from the
 * shared ConnectionString and disposes it when its using block ends. The shared WorkstationUtente
 * and CodiceAzienda members supply audit stamps and filters, with null turned into an empty
 * string. Exceptions never reach callers: they go to Logs.LogFile, and methods with a result then
 * return null or 1.
 */
using System;
using System.Data.SqlClient;
using System.Data;
using System.Windows;
using System.Reflection;
using System.Net.Sockets;
using Microsoft.SqlServer.Management.Smo;
using Microsoft.SqlServer.Management.Common;
using System.Collections.Generic;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.Tools;
using Elvelix.DataModel.CodeModel;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {

        #region Cancellazioni
               

        /// <summary>
        /// Soft delete: the row stays in the table with StatoRecord set to '0'. Because the read
        /// methods here filter on StatoRecord='1', a deleted header no longer appears in
        /// IsLockedOrdineMultiploTestate, but it still counts in GetNextNumeroDocumento. Only the
        /// header row is updated; its detail rows keep their own StatoRecord. A null argument
        /// throws while the query is built, and since that happens inside the try, the error is
        /// logged rather than thrown.
        /// </summary>
        public void DeleteOrdineMultiploTestate(OrdineMultiploTestate ordineMultiploTestate)
        {
            try
            {

                // Taken from this machine's clock once per call and bound as a parameter, so
                // DataModifica records client time, not server time.
                DateTime dataModifica = DateTime.Now;
                string query = @"UPDATE OrdineMultiploTestate
                                SET StatoRecord ='0',DataModifica=@data, WorkstationUtente=@workstationUtente where IDOrdineMultiploTestate=" + ordineMultiploTestate.IDOrdineMultiploTestate + "";
                using (SqlConnection cn = new SqlConnection(ConnectionString))
                {
                    // Only the connection sits in a using block; disposing it at the end of the
                    // block also closes it for this command.
                    SqlCommand cmd = new SqlCommand(query, cn);
                    cmd.Parameters.AddWithValue("@data", dataModifica);
                    cmd.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);

                    cmd.Connection.Open();

                    // The affected-row count is ignored, so an id that matches no row changes
                    // nothing and reports nothing.
                    cmd.ExecuteNonQuery();
                };
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Sets IsLocked to 1 and records the current workstation both in LockedBy and in
        /// WorkstationUtente. The statement has no condition on IsLocked, StatoRecord or
        /// CodiceAzienda. A call on a header already locked by another workstation therefore simply
        /// overwrites LockedBy. IsLockedOrdineMultiploTestate is the only way in this class to see
        /// the current holder beforehand. As in the delete, a null argument is caught and logged.
        /// </summary>
        public void LockOrdineMultiploTestate(OrdineMultiploTestate ordineMultiploTestate)
        {
            try
            {

                DateTime dataModifica = DateTime.Now;
                string query = @"UPDATE OrdineMultiploTestate
                                SET IsLocked =1, LockedBy=@workstationUtente,DataModifica=@data, WorkstationUtente=@workstationUtente where IDOrdineMultiploTestate=" + ordineMultiploTestate.IDOrdineMultiploTestate + "";
                using (SqlConnection cn = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(query, cn);
                    cmd.Parameters.AddWithValue("@data", dataModifica);
                    cmd.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);

                    cmd.Connection.Open();

                    cmd.ExecuteNonQuery();
                };
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Reverses the lock: IsLocked becomes 0 and LockedBy becomes an empty string rather than
        /// NULL, so a later IsLockedOrdineMultiploTestate returns LockedBy as "". Unlike the delete
        /// and lock methods, a null argument is checked and the call does nothing. The statement
        /// does not compare LockedBy with the current workstation, so any caller can release any
        /// lock.
        /// </summary>
        public void UnLockOrdineMultiploTestate(OrdineMultiploTestate ordineMultiploTestate)
        {
            if (ordineMultiploTestate != null)
            {
                try
                {

                    DateTime dataModifica = DateTime.Now;
                    string query = @"UPDATE OrdineMultiploTestate
                                SET IsLocked =0,LockedBy='',DataModifica=@data, WorkstationUtente=@workstationUtente where IDOrdineMultiploTestate=" + ordineMultiploTestate.IDOrdineMultiploTestate + "";
                    using (SqlConnection cn = new SqlConnection(ConnectionString))
                    {
                        SqlCommand cmd = new SqlCommand(query, cn);
                        cmd.Parameters.AddWithValue("@data", dataModifica);
                        cmd.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);

                        cmd.Connection.Open();

                        cmd.ExecuteNonQuery();
                    };
                }
                catch (Exception ex)
                {
                    Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
                }
            }
        }

        /// <summary>
        /// Returns the lock state of one header, but only if it is active (StatoRecord '1') and
        /// belongs to the service's CodiceAzienda. The method returns null both when no such row
        /// exists and when an exception was logged. A null result therefore says nothing about
        /// whether the header is locked.
        /// </summary>
        public LockTable IsLockedOrdineMultiploTestate(long idOrdineMultiploTestate)
        {
            try
            {
                using (SqlConnection cn = new SqlConnection(ConnectionString))
                {
                    cn.Open();

                    string query = @"select	IsLocked,LockedBy 
                                            from OrdineMultiploTestate
                                            where StatoRecord='1' and CodiceAzienda=@codiceAzienda and IDOrdineMultiploTestate=" + idOrdineMultiploTestate + "";
                    using (SqlCommand cmd = new SqlCommand(query, cn))
                    {
                        cmd.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            // The id is the key, so at most the first row is read; one LockTable
                            // or nothing.
                            if (reader.Read())
                            {
                                LockTable lockTable = new LockTable();
                                // A NULL IsLocked comes back as DBNull, the as-cast yields null,
                                // and the result is false. For example, a row with IsLocked NULL
                                // and LockedBy NULL gives IsLocked false and LockedBy null.
                                lockTable.IsLocked = reader[0] as bool? ?? false;
                                lockTable.LockedBy = reader[1] as string;
                                return lockTable;
                            };
                        };
                    };
                };
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            return null;
        }

        /// <summary>
        /// Returns the highest Numero stored for this TipoDocumento among headers whose
        /// DataDocumento falls in the current year, plus one. For example, if the highest number is
        /// 41 the result is 42; with no matching header the result is 1. The query filters neither
        /// StatoRecord nor CodiceAzienda, so soft-deleted headers and other companies' headers also
        /// count. The read reserves nothing: the number is taken only once a header carrying it is
        /// stored.
        /// </summary>
        public int GetNextNumeroDocumento(string tipoDocumento)
        {
            // The year is sent as a string parameter and compared with YEAR(DataDocumento), which
            // returns int, so SQL Server converts the string to a number for the comparison.
            string anno = DateTime.Now.Year.ToString();
            try
            {
                using (SqlConnection cn = new SqlConnection(ConnectionString))
                {
                    cn.Open();

                    string query = @"select top 1 Numero
                                    from OrdineMultiploTestate 
                                    where YEAR(DataDocumento)=@anno
                                          and TipoDocumento=@tipoDocumento  
                                    order by numero desc";

                    var numeroDocumentoCorrente = 0;
                    using (SqlCommand cmd = new SqlCommand(query, cn))
                    {
                        cmd.Parameters.AddWithValue("@anno", anno);
                        cmd.Parameters.AddWithValue("@tipoDocumento", tipoDocumento ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                // A row whose Numero is NULL gives numDoc 0 and therefore 1, the
                                // same result as having no rows.
                                int numDoc = reader[0] as int? ?? 0;
                                return ++numDoc;
                            };
                            // No row for this year and type: the counter starts at 0 and the first
                            // number handed out is 1.
                            return ++numeroDocumentoCorrente;
                        };
                    };

                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            // Reached only after a logged exception. Returning 1 here makes a failure look the
            // same as the first document of a year.
            return 1;
        }

        #endregion

        #region Ordini Multipli Movimenti

        /// <summary>
        /// Loads the active detail rows of one header for the service's CodiceAzienda and maps each
        /// column by ordinal into an OrdineMultiploMovimenti. The SELECT list order and the reader
        /// indexes below must match exactly; adding or moving a column means changing both. The
        /// method returns an empty list when the header has no active rows and null when an
        /// exception was logged.
        /// </summary>
        public List<OrdineMultiploMovimenti> GetOrdineMultiploMovimenti(long idOrdineMultiploTesta)
        {
            try
            {
                List<OrdineMultiploMovimenti> ordineMultiploMovimenti = new List<OrdineMultiploMovimenti>();

                using (SqlConnection cn = new SqlConnection(ConnectionString))
                {
                    cn.Open();

                    // The header id is a long appended as text. Only CodiceAzienda goes through a
                    // parameter.
                    string query = @"select	IDOrdineMultiploMovimenti,StatoRecord,DataModifica,WorkstationUtente,IDOrdineMultiploTestate,Data,CodiceInternoArticolo,
                                    CodiceArticolo,Descrizione,UnitaMisura,QuantitaPezzi,
                                    QuantitaCartoni,QuantitaStrati,QuantitaPedane,PezziXCartone,ColliXStrato,ColliXPedana,
                                    PezziTotale,PezziConsegnati,PezziNonConsegnati,PezziDaEvadere,Prezzo,Importo,CodiceIva,DescrizioneIva,AliquotaIva,
                                    ImportoTotaleIva,Sconto1,Sconto2,Sconto3,Sconto4,Sconto5,QuantitaSconto,ImportoSconto,TipoUltimoSconto,
                                    IDListinoRiga,IDTipoDocumento,TipoDocumento,RiferimentoLotto,IDLotto,CausaleRiga,TipoProvvigione,Provvigione,
                                    CodiceAzienda,IDMagazzino,Magazzino,Peso,IDMovimento,Numero,NumeroAlfa,PrezzoListino,QuantitaImpegnoMinimo,CodiceGruppo, IDFornitore
                                    from OrdineMultiploMovimenti 
                                    where StatoRecord='1' and CodiceAzienda=@codiceAzienda and IDOrdineMultiploTestate=" + idOrdineMultiploTesta + "";
                    using (SqlCommand cmd = new SqlCommand(query, cn))
                    {
                        cmd.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                OrdineMultiploMovimenti ordineMovimenti = new OrdineMultiploMovimenti();
                                // Each field uses the pattern "reader[i] as T? ?? default". A
                                // DBNull becomes 0, null or default(DateTime). So does a value
                                // whose boxed CLR type is not exactly T (for example an int column
                                // read as long?), and that case raises no error either.
                                ordineMovimenti.IDOrdineMultiploMovimenti = reader[0] as long? ?? 0;
                                ordineMovimenti.StatoRecord = reader[1] as string;
                                ordineMovimenti.DataModifica = reader[2] as DateTime? ?? default(DateTime);
                                ordineMovimenti.WorkstationUtente = reader[3] as string;
                                ordineMovimenti.IDOrdineMultiploTestate = reader[4] as long? ?? 0;
                                // A NULL Data becomes DateTime.MinValue, not null.
                                ordineMovimenti.Data = reader[5] as DateTime? ?? default(DateTime);
                                ordineMovimenti.CodiceInternoArticolo = reader[6] as string;
                                ordineMovimenti.CodiceArticolo = reader[7] as string;
                                ordineMovimenti.Descrizione = reader[8] as string;
                                ordineMovimenti.UnitaMisura = reader[9] as string;
                                ordineMovimenti.QuantitaPezzi = reader[10] as decimal? ?? 0;
                                ordineMovimenti.QuantitaCartoni = reader[11] as decimal? ?? 0;
                                ordineMovimenti.QuantitaStrati = reader[12] as decimal? ?? 0;
                                ordineMovimenti.QuantitaPedane = reader[13] as decimal? ?? 0;
                                ordineMovimenti.PezziXCartone = reader[14] as decimal? ?? 0;
                                ordineMovimenti.ColliXStrato = reader[15] as decimal? ?? 0;
                                ordineMovimenti.ColliXPedana = reader[16] as decimal? ?? 0;
                                ordineMovimenti.PezziTotale = reader[17] as decimal? ?? 0;
                                ordineMovimenti.PezziConsegnati = reader[18] as decimal? ?? 0;
                                ordineMovimenti.PezziNonConsegnati = reader[19] as decimal? ?? 0;
                                ordineMovimenti.PezziDaEvadere = reader[20] as decimal? ?? 0;
                                ordineMovimenti.Prezzo = reader[21] as decimal? ?? 0;
                                ordineMovimenti.Importo = reader[22] as decimal? ?? 0;
                                ordineMovimenti.CodiceIva = reader[23] as string;
                                ordineMovimenti.DescrizioneIva = reader[24] as string;
                                ordineMovimenti.AliquotaIva = reader[25] as decimal? ?? 0;
                                ordineMovimenti.ImportoTotaleIva = reader[26] as decimal? ?? 0;
                                ordineMovimenti.Sconto1 = reader[27] as decimal? ?? 0;
                                ordineMovimenti.Sconto2 = reader[28] as decimal? ?? 0;
                                ordineMovimenti.Sconto3 = reader[29] as decimal? ?? 0;
                                ordineMovimenti.Sconto4 = reader[30] as decimal? ?? 0;
                                ordineMovimenti.Sconto5 = reader[31] as decimal? ?? 0;
                                ordineMovimenti.QuantitaSconto = reader[32] as decimal? ?? 0;
                                ordineMovimenti.ImportoSconto = reader[33] as decimal? ?? 0;
                                ordineMovimenti.TipoUltimoSconto = reader[34] as string;
                                // The ID columns from here on are read as int, while the two
                                // earlier IDs are long. A column stored as bigint would read back
                                // as 0 here.
                                ordineMovimenti.IDListinoRiga = reader[35] as int? ?? 0;
                                ordineMovimenti.IDTipoDocumento = reader[36] as int? ?? 0;
                                ordineMovimenti.TipoDocumento = reader[37] as string;
                                ordineMovimenti.RiferimentoLotto = reader[38] as string;
                                ordineMovimenti.IDLotto = reader[39] as int? ?? 0;
                                ordineMovimenti.CausaleRiga = reader[40] as string;
                                ordineMovimenti.TipoProvvigione = reader[41] as string;
                                ordineMovimenti.Provvigione = reader[42] as decimal? ?? 0;
                                ordineMovimenti.CodiceAzienda = reader[43] as string;
                                ordineMovimenti.IDMagazzino = reader[44] as int? ?? 0;
                                ordineMovimenti.Magazzino = reader[45] as string;
                                ordineMovimenti.Peso = reader[46] as decimal? ?? 0;
                                ordineMovimenti.IDMovimento = reader[47] as int? ?? 0;
                                ordineMovimenti.Numero = reader[48] as int? ?? 0;
                                ordineMovimenti.NumeroAlfa = reader[49] as string;
                                ordineMovimenti.PrezzoListino = reader[50] as decimal? ?? 0;
                                ordineMovimenti.QuantitaImpegnoMinimo = reader[51] as decimal? ?? 0;
                                ordineMovimenti.CodiceGruppo = reader[52] as string;
                                // IDFornitore is read as a string, matching the insert, which
                                // binds it as a string parameter.
                                ordineMovimenti.IDFornitore = reader[53] as string;
                                ordineMultiploMovimenti.Add(ordineMovimenti);
                            };
                            // Returning from inside the nested using blocks still disposes the
                            // reader, command and connection.
                            return ordineMultiploMovimenti;
                        };
                    };
                };
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            return null;
        }

        /// <summary>
        /// Inserts one detail row and writes the generated identity back into
        /// IDOrdineMultiploMovimenti on the passed object. StatoRecord is always 1, and
        /// DataModifica and WorkstationUtente come from this call and this service, not from the
        /// object. CodiceAzienda, however, comes from the object, while GetOrdineMultiploMovimenti
        /// filters on the service's own value, so a row saved with a different code is not read
        /// back by this instance. Text fields are parameters with null stored as an empty string;
        /// numeric fields are written into the SQL text.
        /// </summary>
        public void InsertOrdineMultiploMovimenti(OrdineMultiploMovimenti ordineMultiploMovimenti)
        {
            try
            {
                DateTime dataModifica = DateTime.Now;
                // The column list and the VALUES list must stay in the same order. Each decimal is
                // formatted with the current culture and then has commas replaced by points so SQL
                // Server reads it as a number. For example, 3,75 under a comma-decimal culture
                // becomes 3.75. Integer IDs are appended as they are.
                string query = @"INSERT INTO OrdineMultiploMovimenti 
                                   (StatoRecord,DataModifica,WorkstationUtente,IDOrdineMultiploTestate,Data,CodiceInternoArticolo,CodiceArticolo,
                                    Descrizione,UnitaMisura,QuantitaPezzi,
                                    QuantitaCartoni,QuantitaStrati,QuantitaPedane,PezziXCartone,ColliXStrato,ColliXPedana,
                                    PezziTotale,PezziConsegnati,PezziNonConsegnati,PezziDaEvadere,Prezzo,Importo,CodiceIva,DescrizioneIva,AliquotaIva,
                                    ImportoTotaleIva,Sconto1,Sconto2,Sconto3,Sconto4,Sconto5,QuantitaSconto,ImportoSconto,TipoUltimoSconto,
                                    IDListinoRiga,IDTipoDocumento,TipoDocumento,RiferimentoLotto,IDLotto,CausaleRiga,TipoProvvigione,Provvigione,
                                    CodiceAzienda,IDMagazzino,Magazzino,Peso,IDMovimento,Numero,NumeroAlfa,PrezzoListino,QuantitaImpegnoMinimo,CodiceGruppo, IDFornitore) 
                                    VALUES (1,@data,@workstationUtente," + ordineMultiploMovimenti.IDOrdineMultiploTestate + @",@DataDocumento,@codiceInternoArticolo,
                                    @codiceArticolo,@descrizione,
                                    @unitaMisura," + ordineMultiploMovimenti.QuantitaPezzi.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.QuantitaCartoni.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.QuantitaStrati.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.QuantitaPedane.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.PezziXCartone.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.ColliXStrato.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.ColliXPedana.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.PezziTotale.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.PezziConsegnati.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.PezziNonConsegnati.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.PezziDaEvadere.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.Prezzo.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.Importo.ToString().Replace(",", ".") +
                                    @",@codiceIva,@descrizioneIva," + ordineMultiploMovimenti.AliquotaIva.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.ImportoTotaleIva.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.Sconto1.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.Sconto2.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.Sconto3.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.Sconto4.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.Sconto5.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.QuantitaSconto.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.ImportoSconto.ToString().Replace(",", ".") +
                                    @",@tipoUltimoSconto," + ordineMultiploMovimenti.IDListinoRiga +
                                    @"," + ordineMultiploMovimenti.IDTipoDocumento + @",@tipoDocumento,@riferimentoLotto," + ordineMultiploMovimenti.IDLotto +
                                    @",@causaleRiga,@tipoProvvigione," + ordineMultiploMovimenti.Provvigione.ToString().Replace(",", ".") +
                                    @",@codiceAzienda," + ordineMultiploMovimenti.IDMagazzino +
                                    @",@magazzino," + ordineMultiploMovimenti.Peso.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.IDMovimento + @"," + ordineMultiploMovimenti.Numero +
                                    @",@numeroAlfa," + ordineMultiploMovimenti.PrezzoListino.ToString().Replace(",", ".") +
                                    @"," + ordineMultiploMovimenti.QuantitaImpegnoMinimo.ToString().Replace(",", ".") +
                                    @",@codiceGruppo,@idFornitore)";


                using (SqlConnection cn = new SqlConnection(ConnectionString))
                {

                    SqlCommand cmd = new SqlCommand(query, cn);
                    cmd.Parameters.AddWithValue("@data", dataModifica);
                    // A null date is bound as DBNull.Value because a parameter whose value is null
                    // counts as not supplied and the command would fail.
                    if (ordineMultiploMovimenti.Data != null)
                        cmd.Parameters.AddWithValue("@DataDocumento", ordineMultiploMovimenti.Data);
                    else
                        cmd.Parameters.AddWithValue("@DataDocumento", DBNull.Value);
                    // WorkstationUtente is the service's value, the same one the update methods
                    // stamp.
                    cmd.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                    cmd.Parameters.AddWithValue("@codiceInternoArticolo", ordineMultiploMovimenti.CodiceInternoArticolo ?? string.Empty);
                    cmd.Parameters.AddWithValue("@codiceArticolo", ordineMultiploMovimenti.CodiceArticolo ?? string.Empty);
                    cmd.Parameters.AddWithValue("@descrizione", ordineMultiploMovimenti.Descrizione ?? string.Empty);
                    cmd.Parameters.AddWithValue("@unitaMisura", ordineMultiploMovimenti.UnitaMisura ?? string.Empty);
                    cmd.Parameters.AddWithValue("@codiceIva", ordineMultiploMovimenti.CodiceIva ?? string.Empty);
                    cmd.Parameters.AddWithValue("@descrizioneIva", ordineMultiploMovimenti.DescrizioneIva ?? string.Empty);
                    cmd.Parameters.AddWithValue("@tipoUltimoSconto", ordineMultiploMovimenti.TipoUltimoSconto ?? string.Empty);
                    cmd.Parameters.AddWithValue("@tipoDocumento", ordineMultiploMovimenti.TipoDocumento ?? string.Empty);
                    cmd.Parameters.AddWithValue("@riferimentoLotto", ordineMultiploMovimenti.RiferimentoLotto ?? string.Empty);
                    cmd.Parameters.AddWithValue("@causaleRiga", ordineMultiploMovimenti.CausaleRiga ?? string.Empty);
                    cmd.Parameters.AddWithValue("@tipoProvvigione", ordineMultiploMovimenti.TipoProvvigione ?? string.Empty);
                    // Taken from the row object, unlike the service-level CodiceAzienda used by
                    // the read filters.
                    cmd.Parameters.AddWithValue("@codiceAzienda", ordineMultiploMovimenti.CodiceAzienda ?? string.Empty);
                    cmd.Parameters.AddWithValue("@magazzino", ordineMultiploMovimenti.Magazzino ?? string.Empty);
                    cmd.Parameters.AddWithValue("@numeroAlfa", ordineMultiploMovimenti.NumeroAlfa ?? string.Empty);
                    cmd.Parameters.AddWithValue("@codiceGruppo", ordineMultiploMovimenti.CodiceGruppo ?? string.Empty);
                    cmd.Parameters.AddWithValue("@idFornitore", ordineMultiploMovimenti.IDFornitore ?? string.Empty);

                    // The connection is opened only after all parameters are bound; the same open
                    // connection is reused by the identity query below.
                    cmd.Connection.Open();

                    cmd.ExecuteNonQuery();

                    // This must run after ExecuteNonQuery and inside the same using block, while
                    // the connection that performed the insert is still open.
                    SqlCommand cmd2 = new SqlCommand("Select @@IDENTITY", cn);

                    using (SqlDataReader readerId = cmd2.ExecuteReader())
                    {
                        // The result of Read is not checked; a missing row makes GetValue throw,
                        // and that error is logged.
                        readerId.Read();
                        object lastId = readerId.GetValue(0);
                        // @@IDENTITY returns the last identity generated in this session, so rows
                        // inserted by other workstations do not affect it. long.Parse of its string
                        // form throws if no identity was produced, and the exception goes to the
                        // log like every other failure here.
                        ordineMultiploMovimenti.IDOrdineMultiploMovimenti = long.Parse(lastId.ToString());
                    };



                };
            }
            catch (Exception ex)
            {
                // After a failure the object's IDOrdineMultiploMovimenti keeps its previous value.
                // This holds even when the insert itself succeeded and only reading the identity
                // failed.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        #endregion



    }

}
