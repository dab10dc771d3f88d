/*
 * Reads and writes lot records and pause records for the partial SqlServerService class, using
 * plain ADO.NET against SQL Server. Each method opens its own connection from ConnectionString,
 * runs one statement, and maps result columns by ordinal position onto the Lotto, LottoGiacenza or
 * PausePartiteDettaglio models. Most public methods catch every exception, log it through
 * Logs.LogFile and return null or nothing. UpdatePausePartiteDettaglio and
 * GetNextNumeroProgressivoRigaLotto let exceptions reach the caller instead. Pause rows written by
 * InsertPausePartiteDettaglio get StatoRecord 1 and the WorkstationUtente value, and
 * GetPausePartiteDettaglio reads back only rows with that StatoRecord.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using System.Linq.Expressions;
using System.Reflection;
using Elvelix.Tools;
using System.Data.SqlTypes;




namespace Elvelix.DataServices
{
    public partial class SqlServerService 
    {
        #region Lotto
        /// <summary>
        /// Returns one Lotto per detail row whose IDMappaFine equals idMappa. The result is an
        /// empty list when nothing matches, and null when any step throws, so callers must handle
        /// both cases.
        /// </summary>
        public List <Lotto> GetLottiByIdMappaMagazzino(int idMappa)
        {
            try
            {
                var lotti = new List<Lotto>();

                using (var sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();

                    // The joins go from detail to header through IDPartiteMagazzinoTestata, then
                    // from header to tracciabilita where pgr equals IDLotto. A detail row without
                    // a matching header or tracciabilita row is therefore dropped.
                    var query = @"select lotto, tracciabilita.dtscad, pgr, tracciabilita.tipo, doc, codiceintart,
                                            dtdoc, codclifor, qt, qtv, codintord, tipodoc, magazzino, lottopro, nprgriga, Autoriz_fitosanitaria,
                                            Regione, Tipo_passaporto, Doc_Commerc
                                            from PartiteMagazzinoDettaglio 
                                            inner join PartiteMagazzinoTestate on PartiteMagazzinoTestate.IDPartiteMagazzinoTestate = PartiteMagazzinoDettaglio.IDPartiteMagazzinoTestata 
                                            inner join tracciabilita on tracciabilita.pgr = PartiteMagazzinoTestate.IDLotto
                                            where IDMappaFine = " + idMappa;
                    using(var sqlCommand = new SqlCommand(query, sqlConnection))
                    {
                        using(var reader = sqlCommand.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                // Ordinals follow the select list exactly, so reordering the
                                // columns in the query shifts every field. An as-cast yields null
                                // for DBNull or for a different CLR type, which then becomes 0,
                                // null or DateTime.MinValue; a float column read as int? would
                                // therefore give IDLotto 0.
                                var lotto = new Lotto
                                {
                                    DescrizioneLotto = reader[0] as string,
                                    DataScadenza = (reader[1] as DateTime?) ?? default(DateTime),
                                    IDLotto = (reader[2] as int?).HasValue ? (reader[2] as int?).Value : 0,
                                    TipoOperazione = reader[3] as string,
                                    Documento = reader[4] as string,
                                    CodiceInternoArticolo = reader[5] as string,
                                    DataDocumento = (reader[6] as DateTime?) ?? default(DateTime),
                                    CodiceClienteFornitore = reader[7] as string,
                                    Pezzi = (reader[8] as double?).HasValue ? (reader[8] as double?).Value : 0,
                                    PezziV = (reader[9] as double?).HasValue ? (reader[9] as double?).Value : 0,
                                    CodiceInternoOrdine = (reader[10] as double?).HasValue ? (reader[10] as double?).Value : 0,
                                    TipoDocumento = reader[11] as string,
                                    Magazzino = reader[12] as string,
                                    LottoPro = reader[13] as string,
                                    NumeroProgressivoRiga = (reader[14] as double?).HasValue ? (reader[14] as double?).Value : 0,
                                    AutorizzazioneFitoSanitaria = reader[15] as string,
                                    Regione = reader[16] as string,
                                    TipoPassaporto = reader[17] as string,
                                    DocumentoCommerciale = reader[18] as string
                                };
                                lotti.Add(lotto);

                            }
                            // Returning inside the using blocks still disposes the reader, command
                            // and connection before the list reaches the caller.
                            return lotti;
                        }
                    }
                }
                
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.TXT);
            }
            // Only reached after an exception was logged, because the success path has already
            // returned.
            return null;
        }

        /// <summary>
        /// Computes the next row number for a document type as the highest nprgriga plus one. For
        /// example, a highest value of 41 gives 42, and no rows or a NULL value gives 1. It has no
        /// try/catch, so connection or query errors go straight to the caller.
        /// </summary>
        private double GetNextNumeroProgressivoRigaLotto(string tipoDocumento)
        {
            using(var sqlConnection = new SqlConnection(this.ConnectionString))
            {
                sqlConnection.Open();
                var query = @"select top 1 nprgriga from tracciabilita
                                   where tipodoc= @tipoDocumento order by nprgriga desc" ;
                double numero = 0;
                using(var command = new SqlCommand(query, sqlConnection))
                {
                    // A null tipoDocumento is sent as an empty string, because ADO.NET treats a
                    // parameter whose value is null as not supplied and fails the command.
                    command.Parameters.AddWithValue("@tipoDocumento", (object)tipoDocumento ?? string.Empty);
                    using(var reader = command.ExecuteReader())
                    {
                        if(reader.Read())
                        {
                            // nprgriga must come back as float for this cast to succeed; any other
                            // type reads as 0 and the method returns 1.
                            numero = (reader[0] as double?).HasValue ? (reader[0] as double?).Value : 0;
                        }
                        return numero + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Deletes every tracciabilita row whose pgr equals lotto.IDLotto. A failure is only
        /// logged, so the caller gets no signal that nothing was removed, and a null lotto also
        /// ends up in the log.
        /// </summary>
        public void DeleteLotto(Lotto lotto)
        {
            try
            {
                string query = @"delete from tracciabilita 
                                     where pgr=" + lotto.IDLotto;

                using (var connection = new SqlConnection(this.ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(query, connection);
                    // The connection is opened through the command's Connection property, which is
                    // the same object the using block disposes.
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();
                }

                
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.TXT);
            }
        }

        /// <summary>
        /// Looks up a single tracesistenza row by lot, article code, document number and document
        /// date. Only the first matching row is returned, and the result is null when nothing
        /// matches or an error occurs.
        /// </summary>
        public LottoGiacenza GetLottoGiacenza(string numeroDocumento, string lotto, DateTime dataDocumento, string codiceInternoArticolo)
        {
            try
            {
                using (var sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();

                    var query = @"select tipo,forn,lotto,codiceintart,qt,doc,dtdoc,Mag,dtscad, id, idtracciabilitacarico
                                            from tracesistenza 
                                            where lotto = @lotto and  codiceintart=@codiceInternoArticolo and doc=@numeroDocumento and dtdoc=CONVERT(VARCHAR(10), @dataDocumento, 112)";

                    using (var sqlCommand = new SqlCommand(query, sqlConnection))
                    {
                        sqlCommand.Parameters.AddWithValue("@lotto", (object)lotto ?? string.Empty);
                        sqlCommand.Parameters.AddWithValue("@codiceInternoArticolo", (object)codiceInternoArticolo ?? string.Empty);
                        sqlCommand.Parameters.AddWithValue("@numeroDocumento", (object)numeroDocumento ?? string.Empty);

                        // Dates up to year 1800, such as default(DateTime) in year 1, are sent as
                        // NULL. A DateTime passed through AddWithValue maps to SQL datetime, which
                        // cannot hold dates before 1753, and the conversion would fail.
                        if (dataDocumento.Year > 1800)
                        {
                            sqlCommand.Parameters.AddWithValue("@dataDocumento", dataDocumento);
                        }
                        else
                        {
                            sqlCommand.Parameters.AddWithValue("@dataDocumento", DBNull.Value);
                        }

                        using (var reader = sqlCommand.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                // id and idtracciabilitacarico must come back as bigint, because a
                                // boxed int does not cast to long? and would read as 0. qt is read
                                // as double, so it must be a float column.
                                var lottoGiacenza = new LottoGiacenza
                                {
                                    Tipo = reader[0] as string,
                                    Fornitore = reader[1] as string,
                                    Lotto = reader[2] as string,
                                    CodiceInternoArticolo = reader[3] as string,
                                    Pezzi = (reader[4] as double?).HasValue ? (reader[4] as double?).Value : 0,
                                    Documento = reader[5] as string,
                                    DataDocumento = (reader[6] as DateTime?) ?? default(DateTime),
                                    Magazzino = reader[7] as string,
                                    DataScadenza = (reader[8] as DateTime?) ?? default(DateTime),
                                    IDLottoGiacenza = (reader[9] as long?).HasValue ? (reader[9] as long?).Value : 0,
                                    IDLotto = (reader[10] as long?).HasValue ? (reader[10] as long?).Value : 0
                                };

                                return lottoGiacenza;
                            }

                        }
                    }

                }

            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.TXT);
            }
            return null;
        }

        /// <summary>
        /// Despite the parameter name, the filter is on tracesistenza.id, the value that fills
        /// IDLottoGiacenza. It is not idtracciabilitacarico, which fills IDLotto. The mapping is
        /// identical to GetLottoGiacenza.
        /// </summary>
        public LottoGiacenza GetLottoGiacenzaByIDLotto(long idLotto)
        {
            try
            {
                using (var sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();

                    var query = @"select tipo,forn,lotto,codiceintart,qt,doc,dtdoc,Mag,dtscad, id, idtracciabilitacarico
                                            from tracesistenza 
                                            where id= " + idLotto;

                    using (var sqlCommand = new SqlCommand(query, sqlConnection))
                    {
                        using (var reader = sqlCommand.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                // The column order must stay in step with the select list above
                                // and with the matching block in GetLottoGiacenza.
                                var lottoGiacenza = new LottoGiacenza
                                {
                                    Tipo = reader[0] as string,
                                    Fornitore = reader[1] as string,
                                    Lotto = reader[2] as string,
                                    CodiceInternoArticolo = reader[3] as string,
                                    Pezzi = (reader[4] as double?).HasValue ? (reader[4] as double?).Value : 0,
                                    Documento = reader[5] as string,
                                    DataDocumento = (reader[6] as DateTime?) ?? default(DateTime),
                                    Magazzino = reader[7] as string,
                                    DataScadenza = (reader[8] as DateTime?) ?? default(DateTime),
                                    IDLottoGiacenza = (reader[9] as long?).HasValue ? (reader[9] as long?).Value : 0,
                                    IDLotto = (reader[10] as long?).HasValue ? (reader[10] as long?).Value : 0
                                };

                                return lottoGiacenza;
                            }

                        }
                    }

                }

            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.TXT);
            }
            return null;
        }

        /// <summary>
        /// Overwrites qt and dtscad of the tracesistenza row identified by IDLottoGiacenza. If the
        /// id matches no row, nothing changes and no error is raised. Exceptions are logged and not
        /// rethrown.
        /// </summary>
        public void UpdateLottoGiacenza(LottoGiacenza lottoGiacenza)
        {
            try
            {
                var query = @"update tracesistenza 
                                    SET qt = " +
                                    lottoGiacenza.Pezzi.ToString().Replace(',','.') +
                                    @", dtscad=@dataScadenza 
                                    where id=" + lottoGiacenza.IDLottoGiacenza;

                using (var connection = new SqlConnection(this.ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(query, connection);
                    // DataScadenza is nullable in this model. A null value and any date up to year
                    // 1800 both store NULL, using the same datetime range rule as
                    // GetLottoGiacenza.
                    if(lottoGiacenza.DataScadenza != null)
                    {
                        if (lottoGiacenza.DataScadenza.Value.Year > 1800)
                        {
                            cmd.Parameters.AddWithValue("@dataScadenza", lottoGiacenza.DataScadenza);
                        }
                        else
                        {
                            cmd.Parameters.AddWithValue("@dataScadenza", DBNull.Value);
                        }
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@dataScadenza", DBNull.Value);
                    }
                        
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();
                }

            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.TXT);
            }
        }
        #endregion

        #region PausePartiteDettaglio
        /// <summary>
        /// Inserts a pause row marked StatoRecord 1, stamps DataModifica with the local time and
        /// WorkstationUtente with this service's value, then writes the new identity back into the
        /// passed object.
        /// </summary>
        public void InsertPausePartiteDettaglio(PausePartiteDettaglio pausaPartiteDettaglio)
        {
            try
            {
                var data = DateTime.Now;
                var utente = WorkstationUtente;

                // The two id values are concatenated as numbers, while text and dates go through
                // parameters so that null strings become empty strings and null times become NULL.
                string query = @"INSERT INTO PausePartiteDettaglio (StatoRecord, DataModifica, WorkstationUtente, IDPartiteMagazzinoDettaglio, CausalePausa, InizioPausa, FinePausa, IDOperatore, NomeOperatore) VALUES (1,@data,@utente," +
                                pausaPartiteDettaglio.IDPartiteMagazzinoDettaglio + ",@causalePausa,@InizioPausa,@FinePausa," +
                               pausaPartiteDettaglio.IDOperatore + ",@nomeOperatore); SELECT SCOPE_IDENTITY()";

                using (var connection = new SqlConnection(this.ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(query, connection);
                   
                    cmd.Parameters.AddWithValue("@data", data);
                    cmd.Parameters.AddWithValue("@utente", (object)utente ?? string.Empty);
                    cmd.Parameters.AddWithValue("@causalePausa", (object)pausaPartiteDettaglio.CausalePausa ?? string.Empty);
                    cmd.Parameters.AddWithValue("@nomeOperatore", (object)pausaPartiteDettaglio.NomeOperatore ?? string.Empty);
                    // A missing start or end time is stored as NULL rather than a default date,
                    // which lets an open pause be told apart from a closed one.
                    if (pausaPartiteDettaglio.InizioPausa.HasValue)
                    {
                        cmd.Parameters.AddWithValue("@InizioPausa", pausaPartiteDettaglio.InizioPausa);
                    } else
                    {
                        cmd.Parameters.AddWithValue("@InizioPausa", DBNull.Value);
                    }

                    if (pausaPartiteDettaglio.FinePausa.HasValue)
                    {
                        cmd.Parameters.AddWithValue("@FinePausa", pausaPartiteDettaglio.FinePausa);
                    } else
                    {
                        cmd.Parameters.AddWithValue("@FinePausa", DBNull.Value);
                    }

                    cmd.Connection.Open();
                    // SCOPE_IDENTITY returns the identity generated by the insert in the same
                    // batch, so rows inserted by other sessions are not picked up.
                    using (var reader = cmd.ExecuteReader())
                    {
                        reader.Read();
                        // SCOPE_IDENTITY returns a numeric value, so it is turned into text and
                        // parsed. For example, 1234 becomes "1234" and then 1234L. If any step
                        // fails, the exception is logged and IDPausePartiteDettaglio keeps its
                        // previous value.
                        var id = reader.GetValue(0);
                        pausaPartiteDettaglio.IDPausePartiteDettaglio = long.Parse(id.ToString());
                    }

                }


            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.TXT);
            }
        }

        /// <summary>
        /// Rewrites all editable columns of the pause row with IDPausePartiteDettaglio and
        /// refreshes DataModifica and WorkstationUtente. StatoRecord is left untouched. With no
        /// try/catch here, database errors reach the caller.
        /// </summary>
        public void UpdatePausePartiteDettaglio(PausePartiteDettaglio pausaPartiteDettaglio)
        {

            var data = DateTime.Now;

            // IDPartiteMagazzinoDettaglio is written as a quoted literal, so SQL Server converts
            // the text to the column type. The row is found only by IDPausePartiteDettaglio, and
            // an id of 0 or an unknown id updates nothing.
            string query = @"UPDATE PausePartiteDettaglio SET DataModifica =@data,WorkstationUtente=@utente" +
                            ",IDPartiteMagazzinoDettaglio='" + pausaPartiteDettaglio.IDPartiteMagazzinoDettaglio +
                            "',CausalePausa=@causalePausa" +
                             ",InizioPausa=@InizioPausa,FinePausa=@FinePausa,IDOperatore=" + pausaPartiteDettaglio.IDOperatore +
                             ",NomeOperatore=@nomeOperatore where IDPausePartiteDettaglio=" +
                             pausaPartiteDettaglio.IDPausePartiteDettaglio;

            using (var connection = new SqlConnection(this.ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(query, connection);
                cmd.Parameters.AddWithValue("@data", data);
                cmd.Parameters.AddWithValue("@utente", (object)WorkstationUtente ?? string.Empty);
                cmd.Parameters.AddWithValue("@causalePausa", (object)pausaPartiteDettaglio.CausalePausa ?? string.Empty);
                cmd.Parameters.AddWithValue("@nomeOperatore", (object)pausaPartiteDettaglio.NomeOperatore ?? string.Empty);
                // The null checks mirror the insert, so clearing a time on the model also clears
                // it in the table.
                if (pausaPartiteDettaglio.InizioPausa != null)
                {
                    cmd.Parameters.AddWithValue("@InizioPausa", pausaPartiteDettaglio.InizioPausa);
                }
                else
                {
                    cmd.Parameters.AddWithValue("@InizioPausa", DBNull.Value);
                }

                if (pausaPartiteDettaglio.FinePausa != null)
                {
                    cmd.Parameters.AddWithValue("@FinePausa", pausaPartiteDettaglio.FinePausa);
                }
                else
                {
                    cmd.Parameters.AddWithValue("@FinePausa", DBNull.Value);
                }

                cmd.Connection.Open();
                cmd.ExecuteNonQuery();
            }
        }
        #endregion


        /// <summary>
        /// Returns all pause rows whose StatoRecord is '1', which matches the value
        /// InsertPausePartiteDettaglio writes. The list is empty when there are none and null after
        /// a logged error.
        /// </summary>
        public List<PausePartiteDettaglio> GetPausePartiteDettaglio()
        {
            try
            {
                var pauses = new List<PausePartiteDettaglio>();

                using (var sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();

                    // No ORDER BY is given, so the row order is whatever SQL Server returns and
                    // callers should not rely on it.
                    var query = @"select IDPausePartiteDettaglio, IDPartiteMagazzinoDettaglio, CausalePausa, InizioPausa, FinePausa, IDOperatore, NomeOperatore from PausePartiteDettaglio WHERE StatoRecord='1'";
                    using (var sqlCommand = new SqlCommand(query, sqlConnection))
                    {
                        using (var reader = sqlCommand.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                // Null start or end times come back as null, so an open pause
                                // stays distinguishable after this read.
                                var pausa = new PausePartiteDettaglio
                                {
                                    IDPausePartiteDettaglio = (reader[0] as long?).HasValue ? (reader[0] as long?).Value : 0,
                                    IDPartiteMagazzinoDettaglio = (reader[1] as long?).HasValue ? (reader[1] as long?).Value : 0,
                                    CausalePausa = reader[2] as string,
                                    InizioPausa = reader[3] as DateTime?,
                                    FinePausa = reader[4] as DateTime?,
                                    IDOperatore = (reader[5] as int?).HasValue ? (reader[5] as int?).Value : 0,
                                    NomeOperatore = reader[6] as string
                                };
                                pauses.Add(pausa);

                            }
                            // Disposing the reader and connection happens on the way out of the
                            // using blocks, after the list is complete.
                            return pauses;
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.TXT);
            }
            return null;
        }
    }
}
