/*
 * Reads and writes header rows of the IMPETESTATE table, opening a new SqlConnection for each
 * call. InsertImpegnoTestate starts a transaction and takes an exclusive application lock. It then
 * asks GetNextNumeroImpegnoTestate for the next number of the current year, inserts the row and
 * reads its identity back into CodiceOrdine before committing. UpdateImpegniTestateTotali later
 * rewrites the totals and expenses of the row found by that CodiceOrdine.
 * GetImpegniTestateByIDDocumentoMultiplo loads every header that points at one reference document.
 * Numeric values other than Numero are written into the SQL text, while codes, notes and dates are
 * sent as parameters.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using System.Reflection;
using Elvelix.Tools;
using Elvelix.DataModel.DataBaseModel;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        /// <summary>
        /// Inserts a header with the next yearly number. On success it writes the new identity back
        /// into CodiceOrdine. Any failure is logged and rethrown to the caller.
        /// </summary>
        public void InsertImpegnoTestate(ImpegniTestate impegniTestate)
        {
            // The amounts spliced into the VALUES list go through ToString() in the current
            // culture and then have commas turned into dots. A culture that prints 1234,5
            // therefore yields 1234.5 in the SQL text. CodiceDestinazione, NumeroBollaFornitore,
            // NumeroFatturaFornitore, SpeseTrasportoPercentuale and IDDocumentoRiferimento are
            // appended as they are, without that replacement.
            try
            {

                // The number is taken after the connection below is open and holds the numbering
                // lock, and is passed to the VALUES list as the @Numero parameter.

                string query = @"INSERT INTO IMPETESTATE
                            (codazienda,data,numero,numeroalfa,codclifor,codpag,codspe,acconto,spesetra,
                            speseacc,speseinc,speseart15,sc1,sc2,sc3,sc4,sc5,agente,
                            codlist,coddes,codcau,numbollafor,alfabollafor,databollafor,numfattfor,
                            alfafattfor,datafattfor,note,dtconsegna,dtpartpaga,
                            spesetraperc,codesiva,porto,AspettoBeni,DteOraTrasporto,
                            NumRicevuta,AlfaRicevuta,DataRicevuta,NumBollaTV,AlfaTv,
                            DataTv,TotFat,TotIv,TotR,TotN,Peso,Codicefor,AnnuInevaso,CodCauCon,TipDoc,CauAnn,CodMag,CodGru,
                            IDDocumentoRiferimento)
                            VALUES(@CodiceAzienda,@DataDocumento,@Numero,@NumeroAlfa,@CodiceClienteFornitore,@CodicePagamento,@CodiceSpedizione," + impegniTestate.Acconto.ToString().Replace(",", ".") + "," +
                impegniTestate.SpeseTrasporto.ToString().Replace(",", ".") + "," + impegniTestate.SpeseAccessorie.ToString().Replace(",", ".") + "," + impegniTestate.SpeseIncasso.ToString().Replace(",", ".") + "," + impegniTestate.SpeseArt15.ToString().Replace(",", ".") +
                "," + impegniTestate.Sconto1.ToString().Replace(",", ".") + "," + impegniTestate.Sconto2.ToString().Replace(",", ".") + "," + impegniTestate.Sconto3.ToString().Replace(",", ".") +
                "," + impegniTestate.Sconto4.ToString().Replace(",", ".") + "," + impegniTestate.Sconto5.ToString().Replace(",", ".") +
                ",@CodiceAgente,@CodiceListino," + impegniTestate.CodiceDestinazione + ",@CodiceCausale," + impegniTestate.NumeroBollaFornitore
                + ",@AlfaBollaFornitore,@DataBollaFornitore," + impegniTestate.NumeroFatturaFornitore + ",@AlfaFatturaFornitore,@DataFattura,@Note,@DataConsegna,@DataInizioPagamento," +
                impegniTestate.SpeseTrasportoPercentuale + ",@CodiceEsIva,@Porto,@AspettoBeni,@DataOraTrasporto," + impegniTestate.NumeroRicevuta.ToString().Replace(",", ".") +
                ",@AlfaRicevuta,@DataRicevuta," + impegniTestate.NumeroBollaTV.ToString().Replace(",", ".") + ",@AlfaTv,@DataTv," + impegniTestate.TotaleFattura.ToString().Replace(",", ".") + "," +
                impegniTestate.TotaleIva.ToString().Replace(",", ".") + "," +
                impegniTestate.TotaleR.ToString().Replace(",", ".") + "," +
                impegniTestate.TotaleN.ToString().Replace(",", ".") + "," +
                impegniTestate.Peso.ToString().Replace(",", ".") +
                ",@CodiceFornitore,@AnnullaInevaso,@CodiceCausaleCon,@TipoDocumento,@CausaleAnn,@CodiceMagazzino,@CodiceGruppo," +
                                impegniTestate.IDDocumentoRiferimento + ");SELECT SCOPE_IDENTITY()";


                // Disposing the connection also ends any transaction still open on it. A failure
                // before Commit therefore leaves no row behind and gives up the numbering lock.
                using (SqlConnection connectionSQL = new SqlConnection(ConnectionString))
                {

                    // The command is built before the connection opens; its Transaction is
                    // attached further down, once the transaction exists.
                    SqlCommand command = new SqlCommand(query, connectionSQL);

                    // CodiceAzienda comes from this service, not from the header object. Every
                    // string parameter maps null to an empty string, so these columns never
                    // receive NULL from this method.
                    command.Parameters.AddWithValue("@CodiceAzienda", CodiceAzienda ?? "");
                    command.Parameters.AddWithValue("@NumeroAlfa", impegniTestate.NumeroAlfa ?? "");
                    command.Parameters.AddWithValue("@CodiceClienteFornitore", impegniTestate.CodiceClienteFornitore ?? "");
                    command.Parameters.AddWithValue("@CodicePagamento", impegniTestate.CodicePagamento ?? "");
                    command.Parameters.AddWithValue("@CodiceSpedizione", impegniTestate.CodiceSpedizione ?? "");
                    command.Parameters.AddWithValue("@CodiceAgente", impegniTestate.CodiceAgente ?? "");
                    command.Parameters.AddWithValue("@CodiceListino", impegniTestate.CodiceListino ?? "");
                    command.Parameters.AddWithValue("@CodiceCausale", impegniTestate.CodiceCausale ?? "");
                    command.Parameters.AddWithValue("@AlfaBollaFornitore", impegniTestate.AlfaBollaFornitore ?? "");
                    command.Parameters.AddWithValue("@AlfaFatturaFornitore", impegniTestate.AlfaFatturaFornitore ?? "");
                    command.Parameters.AddWithValue("@Note", impegniTestate.Note ?? "");
                    command.Parameters.AddWithValue("@CodiceEsIva", impegniTestate.CodiceEsIva ?? "");
                    command.Parameters.AddWithValue("@Porto", impegniTestate.Porto ?? "");
                    command.Parameters.AddWithValue("@AspettoBeni", impegniTestate.AspettoBeni ?? "");
                    command.Parameters.AddWithValue("@AlfaRicevuta", impegniTestate.AlfaRicevuta ?? "");
                    command.Parameters.AddWithValue("@AlfaTv", impegniTestate.AlfaTv ?? "");
                    command.Parameters.AddWithValue("@CodiceFornitore", impegniTestate.CodiceFornitore ?? "");
                    command.Parameters.AddWithValue("@AnnullaInevaso", impegniTestate.AnnullaInevaso ?? "");
                    command.Parameters.AddWithValue("@CodiceCausaleCon", impegniTestate.CodiceCausaleCon ?? "");
                    command.Parameters.AddWithValue("@TipoDocumento", impegniTestate.TipoDocumento ?? "");
                    command.Parameters.AddWithValue("@CausaleAnn", impegniTestate.CausaleAnn ?? "");
                    command.Parameters.AddWithValue("@CodiceMagazzino", impegniTestate.CodiceMagazzino ?? "");
                    command.Parameters.AddWithValue("@CodiceGruppo", impegniTestate.CodiceGruppo ?? "");


                    // Only the document date is sent as yyyyMMdd text, a format SQL Server reads
                    // the same way under any language setting. A null date, or one in year 1800 or
                    // earlier such as the default DateTime (year 1), is stored as NULL.
                    if ((impegniTestate.Data != null) && (impegniTestate.Data.Value.Year > 1800))
                        command.Parameters.AddWithValue("@DataDocumento", impegniTestate.Data.Value.ToString("yyyyMMdd"));
                    else
                        command.Parameters.AddWithValue("@DataDocumento", DBNull.Value);


                    // The same year rule applies here, but the value is passed as a DateTime. The
                    // reader below turns NULL columns into new DateTime(), and that value fails
                    // this check, so a header read back and inserted again keeps NULL.
                    if ((impegniTestate.DataBollaFornitore != null) && (impegniTestate.DataBollaFornitore.Value.Year > 1800))
                        command.Parameters.AddWithValue("@DataBollaFornitore", impegniTestate.DataBollaFornitore);
                    else
                        command.Parameters.AddWithValue("@DataBollaFornitore", DBNull.Value);


                    if ((impegniTestate.DataFattura != null) && (impegniTestate.DataFattura.Value.Year > 1800))
                        command.Parameters.AddWithValue("@DataFattura", impegniTestate.DataFattura);
                    else
                        command.Parameters.AddWithValue("@DataFattura", DBNull.Value);


                    if ((impegniTestate.DataConsegna != null) && (impegniTestate.DataConsegna.Value.Year > 1800))
                        command.Parameters.AddWithValue("@DataConsegna", impegniTestate.DataConsegna);
                    else
                        command.Parameters.AddWithValue("@DataConsegna", DBNull.Value);


                    if ((impegniTestate.DataInizioPagamento != null) && (impegniTestate.DataInizioPagamento.Value.Year > 1800))
                        command.Parameters.AddWithValue("@DataInizioPagamento", impegniTestate.DataInizioPagamento);
                    else
                        command.Parameters.AddWithValue("@DataInizioPagamento", DBNull.Value);


                    // DataOraTrasporto is only checked for null, with no year rule. An empty
                    // string is stored as an empty string.
                    if (impegniTestate.DataOraTrasporto != null)
                        command.Parameters.AddWithValue("@DataOraTrasporto", impegniTestate.DataOraTrasporto);
                    else
                        command.Parameters.AddWithValue("@DataOraTrasporto", DBNull.Value);


                    if ((impegniTestate.DataRicevuta != null) && (impegniTestate.DataRicevuta.Value.Year > 1800))
                        command.Parameters.AddWithValue("@DataRicevuta", impegniTestate.DataRicevuta);
                    else
                        command.Parameters.AddWithValue("@DataRicevuta", DBNull.Value);


                    if ((impegniTestate.DataTv != null) && (impegniTestate.DataTv.Value.Year > 1800))
                        command.Parameters.AddWithValue("@DataTv", impegniTestate.DataTv);
                    else
                        command.Parameters.AddWithValue("@DataTv", DBNull.Value);


                    // The connection must be open before BeginTransaction can be called on it.
                    command.Connection.Open();

                    // An application lock owned by the transaction makes concurrent inserts take
                    // their number one at a time; it is released when the transaction ends.
                    var transaction = connectionSQL.BeginTransaction();
                    // SqlClient refuses to run a command on a connection with a pending
                    // transaction unless the command carries that same transaction.
                    command.Transaction = transaction;
                    // With LockOwner set to Transaction, the lock lasts until Commit or rollback.
                    // A second caller reaching this EXEC waits here until the first one finishes.
                    // Only callers that request this same resource name are serialized; plain
                    // reads of the table are not blocked by it.
                    using (var commandLock = new SqlCommand("EXEC sp_getapplock @Resource = 'IMPETESTATE_Numero', @LockMode = 'Exclusive', @LockOwner = 'Transaction'", connectionSQL, transaction))
                        commandLock.ExecuteNonQuery();

                    // Read only while the lock is held, so it follows the last committed number.
                    impegniTestate.Numero = GetNextNumeroImpegnoTestate();
                    // Numero is the last parameter added. Parameters are matched by name, so the
                    // order in which they are added does not matter.
                    command.Parameters.AddWithValue("@Numero", impegniTestate.Numero);



                    // The insert and the identity query run as one batch on the same connection.
                    using (var reader = command.ExecuteReader())
                    {

                        // The INSERT returns no result set, so the first row read belongs to
                        // SELECT SCOPE_IDENTITY().
                        reader.Read();

                        // Column 0 of that row is the identity produced by the INSERT in this
                        // batch.
                        var value = reader.GetValue(0);


                        // SCOPE_IDENTITY reports the identity issued by the INSERT of this
                        // batch. The value comes back as a decimal, so it is parsed from text
                        // rather than cast.
                        impegniTestate.CodiceOrdine = Int32.Parse(value.ToString());
                    }

                    // Commit makes the new header visible and releases the application lock in one
                    // step. The next waiting inserter then sees this row when it computes its
                    // number.
                    transaction.Commit();


                }
            }
            catch (Exception ex)
            {
                // The exception is logged and then rethrown with throw;, which keeps the original
                // stack trace for the caller.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
                throw;
            }
        }

        /// <summary>
        /// Overwrites TotFat, TotIv, TotR, TotN, Peso, acconto and the four expense columns of the
        /// row whose codiceordine equals CodiceOrdine, as set by InsertImpegnoTestate. The amounts
        /// are formatted with the same comma-to-dot replacement as the insert. If no row matches,
        /// nothing changes and the caller is not told. Any exception is logged and not rethrown, so
        /// a failed update returns normally.
        /// </summary>
        public void UpdateImpegniTestateTotali(ImpegniTestate impegniTestate)
        {
            string query = null;

            try
            {
                query = @"UPDATE IMPETESTATE
                                SET TotFat =" + impegniTestate.TotaleFattura.ToString().Replace(",", ".") + @",TotIv=" + impegniTestate.TotaleIva.ToString().Replace(",", ".") + @",TotR=" + impegniTestate.TotaleR.ToString().Replace(",", ".") +
                                @",TotN=" + impegniTestate.TotaleN.ToString().Replace(",", ".") + @",Peso=" + impegniTestate.Peso.ToString().Replace(",", ".") +
                                @",acconto=" + impegniTestate.Acconto.ToString().Replace(",", ".") +
                                @",spesetra=" + impegniTestate.SpeseTrasporto.ToString().Replace(",", ".") +
                                @",speseacc=" + impegniTestate.SpeseAccessorie.ToString().Replace(",", ".") +
                                @",speseinc=" + impegniTestate.SpeseIncasso.ToString().Replace(",", ".") +
                                @",speseart15=" + impegniTestate.SpeseArt15.ToString().Replace(",", ".") +

                                " where codiceordine=" + impegniTestate.CodiceOrdine;

                using (SqlConnection connectionSQL = new SqlConnection(ConnectionString))
                {

                    SqlCommand command = new SqlCommand(query, connectionSQL);


                    command.Connection.Open();


                    // The affected-row count returned by ExecuteNonQuery is not read.
                    command.ExecuteNonQuery();

                }
            }
            catch (Exception ex)
            {
                // Unlike InsertImpegnoTestate, this catch ends without throw, so the exception
                // stops here after logging.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);

            }
        }

        /// <summary>
        /// Returns one more than the highest numero among rows dated on or after January 1 of the
        /// current year. For example, if that maximum is 41 the result is 42, and with no such rows
        /// it is 1. The year comes from the application clock, not from the header's Data. The
        /// lookup uses its own connection outside the caller's transaction. Two concurrent inserts
        /// can only get different numbers when each one calls this while holding the application
        /// lock taken in InsertImpegnoTestate.
        /// </summary>
        private int GetNextNumeroImpegnoTestate()
        {
            var currentYear = DateTime.Now.Year;
           
            // The year followed by 0101 gives an unseparated yyyyMMdd literal, which SQL Server
            // compares against data as January 1 of that year.
            string formatDateFromString = currentYear + "0101";

            int numero = 0;
            using(SqlConnection con = new SqlConnection(ConnectionString))
            {
                con.Open();
                string query = @"select top 1 numero from IMPETESTATE
                                   where data>= '"+ formatDateFromString + "' order by numero desc";

                using (SqlCommand sqlCommand = new SqlCommand(query, con))
                {
                    using (SqlDataReader reader = sqlCommand.ExecuteReader())
                    {
                        if (reader.Read())
                        {
                            // A NULL numero comes back as DBNull, which as int? turns into null
                            // and then 0, so the result is 1. A column type other than int would
                            // also give 0 through the as cast.
                            numero = (int)(reader[0] as int? ?? 0);

                        }
                        return numero + 1;
                    }
                }
            }
            
        }

        /// <summary>
        /// Loads every header whose IDDocumentoRiferimento equals the given id, one ImpegniTestate
        /// object per row. With no matching rows it returns an empty list. After a logged exception
        /// it returns null, so callers must handle both outcomes.
        /// </summary>
        public List<ImpegniTestate> GetImpegniTestateByIDDocumentoMultiplo(long idOrdineMultiplo)
        {
            try
            {
                List<ImpegniTestate> listImpegniTestate = new List<ImpegniTestate>();
                using (System.Data.SqlClient.SqlConnection conn = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    conn.Open();
                    // The id is written into a quoted literal, which SQL Server converts to the
                    // column's type for the comparison. The select list order must match the
                    // reader indexes below, up to CodiceOrdine at index 54.
                    string query = @"select codazienda,data,numero,numeroalfa,codclifor,codpag,codspe,acconto,spesetra,
                                            speseacc,speseinc,speseart15,sc1,sc2,sc3,sc4,sc5,agente,
                                            codlist,coddes,codcau,numbollafor,alfabollafor,databollafor,numfattfor,
                                            alfafattfor,datafattfor,note,dtconsegna,dtpartpaga,
                                            spesetraperc,codesiva,porto,AspettoBeni,DteOraTrasporto,
                                            NumRicevuta,AlfaRicevuta,DataRicevuta,NumBollaTV,AlfaTv,
                                            DataTv,TotFat,TotIv,TotR,TotN,Peso,Codicefor,AnnuInevaso,CodCauCon,TipDoc,CauAnn,CodMag,CodGru,
                                            IDDocumentoRiferimento, CodiceOrdine
                                    from IMPETESTATE where IDDocumentoRiferimento='" + idOrdineMultiplo + "'";

                    using (System.Data.SqlClient.SqlCommand cmd = new System.Data.SqlClient.SqlCommand(query, conn))
                    {

                        using (var reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                // Each column is read with an as cast plus a default. A NULL
                                // value, or a value whose type is not exactly the one named,
                                // becomes null, 0 or new DateTime() rather than throwing.
                                var impegnoTestate = new ImpegniTestate();


                                impegnoTestate.CodiceAzienda = (reader[0] as string);
                                // new DateTime() is year 1, which InsertImpegnoTestate and its
                                // year check treat the same as a missing date.
                                impegnoTestate.Data = reader[1] as DateTime? ?? new DateTime();
                                impegnoTestate.Numero = (reader[2] as int? ?? 0);
                                impegnoTestate.NumeroAlfa = (reader[3] as string);
                                impegnoTestate.CodiceClienteFornitore = (reader[4] as string);
                                impegnoTestate.CodicePagamento = (reader[5] as string);
                                impegnoTestate.CodiceSpedizione = (reader[6] as string);
                                // The explicit double cast is redundant here, because as double?
                                // with ?? 0 already yields a double.
                                impegnoTestate.Acconto = (double)(reader[7] as double? ?? 0);
                                impegnoTestate.SpeseTrasporto = (reader[8] as double? ?? 0);
                                impegnoTestate.SpeseAccessorie = (reader[9] as double? ?? 0);
                                impegnoTestate.SpeseIncasso = (reader[10] as double? ?? 0);
                                impegnoTestate.SpeseArt15 = (reader[11] as double? ?? 0);
                                impegnoTestate.Sconto1 = (reader[12] as double? ?? 0);
                                impegnoTestate.Sconto2 = (reader[13] as double? ?? 0);
                                impegnoTestate.Sconto3 = (reader[14] as double? ?? 0);
                                impegnoTestate.Sconto4 = (reader[15] as double? ?? 0);
                                impegnoTestate.Sconto5 = (reader[16] as double? ?? 0);


                                impegnoTestate.CodiceAgente = (reader[17] as string);
                                impegnoTestate.CodiceListino = (reader[18] as string);
                                impegnoTestate.CodiceDestinazione = (reader[19] as int? ?? 0);
                                impegnoTestate.CodiceCausale = (reader[20] as string);

                                impegnoTestate.NumeroBollaFornitore = (reader[21] as int? ?? 0);
                                impegnoTestate.AlfaBollaFornitore = (reader[22] as string);
                                impegnoTestate.DataBollaFornitore = reader[23] as DateTime? ?? new DateTime();
                                impegnoTestate.NumeroFatturaFornitore = (reader[24] as int? ?? 0);
                                impegnoTestate.AlfaFatturaFornitore = (reader[25] as string);
                                impegnoTestate.DataFattura = reader[26] as DateTime? ?? new DateTime();
                                impegnoTestate.Note = (reader[27] as string);
                                impegnoTestate.DataConsegna = reader[28] as DateTime? ?? new DateTime();
                                impegnoTestate.DataInizioPagamento = reader[29] as DateTime? ?? new DateTime();
                                impegnoTestate.SpeseTrasportoPercentuale = (reader[30] as int? ?? 0);
                                impegnoTestate.CodiceEsIva = (reader[31] as string);
                                impegnoTestate.Porto = (reader[32] as string);
                                impegnoTestate.AspettoBeni = (reader[33] as string);
                                // DataOraTrasporto is read as a string, matching the string value
                                // InsertImpegnoTestate sends for it.
                                impegnoTestate.DataOraTrasporto = (reader[34] as string);
                                impegnoTestate.NumeroRicevuta = (reader[35] as double? ?? 0);
                                impegnoTestate.AlfaRicevuta = (reader[36] as string);
                                impegnoTestate.DataRicevuta = reader[37] as DateTime? ?? new DateTime();
                                impegnoTestate.NumeroBollaTV = (reader[38] as double? ?? 0);
                                impegnoTestate.AlfaTv = (reader[39] as string);
                                impegnoTestate.DataTv = reader[40] as DateTime? ?? new DateTime();
                                impegnoTestate.TotaleFattura = (reader[41] as double? ?? 0);
                                impegnoTestate.TotaleIva = (reader[42] as double? ?? 0);
                                impegnoTestate.TotaleR = (reader[43] as double? ?? 0);
                                impegnoTestate.TotaleN = (reader[44] as double? ?? 0);
                                impegnoTestate.Peso = (reader[45] as double? ?? 0);


                                impegnoTestate.CodiceFornitore = (reader[46] as string);
                                impegnoTestate.AnnullaInevaso = (reader[47] as string);
                                impegnoTestate.CodiceCausaleCon = (reader[48] as string);
                                impegnoTestate.TipoDocumento = (reader[49] as string);
                                impegnoTestate.CausaleAnn = (reader[50] as string);
                                impegnoTestate.CodiceMagazzino = (reader[51] as string);
                                impegnoTestate.CodiceGruppo = (reader[52] as string);
                                // IDDocumentoRiferimento is read as a long, matching the long type
                                // of the id used in the filter.
                                impegnoTestate.IDDocumentoRiferimento = (reader[53] as long? ?? 0);

                                // CodiceOrdine is the identity column that InsertImpegnoTestate
                                // fills from SCOPE_IDENTITY.
                                impegnoTestate.CodiceOrdine = (reader[54] as int? ?? 0);

                                listImpegniTestate.Add(impegnoTestate);
                            }

                            // The list is returned from inside the using blocks, so the reader,
                            // command and connection are disposed on the way out.
                            return listImpegniTestate;

                        }
                    }

                }
            }
            catch(Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }

            // This return is reached only when the try block threw, since the normal path returns
            // the list at the return statement inside the reader block.
            return null;


        }
    }
}
