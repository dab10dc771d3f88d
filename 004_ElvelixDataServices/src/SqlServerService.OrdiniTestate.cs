/*
 * Reads and writes order header rows in the ORDINITESTATE table through plain ADO.NET, scoped to
 * the instance's CodiceAzienda. Three read methods build an OrdiniMovimentoArticoli per row and
 * fill it with header columns, the supplier's company name from ANACLIFOR and, in two of them,
 * totals taken from ORDINIMOVIM. The insert first takes a database application lock, then computes
 * the next yearly order number, then inserts the header and reads back its identity. The read and
 * delete methods catch every exception, log it and return null or nothing, while the insert lets
 * exceptions reach the caller. TestoSql is shared by every method that binds text parameters.
 */
using Microsoft.SqlServer.Management.Smo;
using Microsoft.SqlServer.Management.Common;
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Data.SqlClient;
using System.Linq;
using Elvelix.Tools;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataModel.StoreProcedureModel;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        #region "Metodi"

        /// <summary>
        /// Returns the headers whose delivery date falls in a range, newest order number first,
        /// each with its count of movement lines and its summed cartons and quantities. It returns
        /// an empty list when nothing matches and null when any step throws.
        /// </summary>
        public List<OrdiniMovimentoArticoli> GetOrdiniTestate(DateTime DataInizio, DateTime DataFine)
        {
            try
            {
                // Dates become eight digits, year then month then day, which SQL Server reads the
                // same way whatever the session language is; only the date part is kept, so any
                // time of day on the arguments is ignored.
                string stringInizio = String.Format("{0:yyyyMMdd}", DataInizio);
                string stringFine = String.Format("{0:yyyyMMdd}", DataFine);

                List<OrdiniMovimentoArticoli> listaOrdine = new List<OrdiniMovimentoArticoli>();
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    // The join matches a header only when codclifor equals '2' followed by the
                    // registry code, so codana '00123' matches codclifor '200123'. Headers without
                    // such a registry row are dropped by the inner join. BETWEEN includes both
                    // ends of the range.
                    string query = @"select data, codclifor, numbollafor, databollafor, codiceordine,dtconsegna, numero, ANACLIFOR.ragsoc,
                                (select count(*) from ORDINIMOVIM where ORDINIMOVIM.codintord=ORDINITESTATE.codiceordine) as NumeroReferenze,
                                (select sum(ORDINIMOVIM.qtcartoni) from ORDINIMOVIM where ORDINIMOVIM.codintord=ORDINITESTATE.codiceordine) as TotaleColli,
                                (select sum(ORDINIMOVIM.qttotale) from ORDINIMOVIM where ORDINIMOVIM.codintord=ORDINITESTATE.codiceordine) as TotaleQuantita
                                from ORDINITESTATE 
                                inner join ANACLIFOR on ORDINITESTATE.codclifor = '2' + ANACLIFOR.codana 
                                where dtconsegna between '" + stringInizio + "' and '" + stringFine + "' " +
                                @"and codazienda=@CodiceAzienda order by numero desc";
                    using (SqlCommand cmd = new SqlCommand(query, conn))
                    {
                        // The company code is bound as a parameter; TestoSql turns a null code
                        // into an empty string, so such a query matches only rows whose codazienda
                        // is empty.
                        cmd.Parameters.AddWithValue("@CodiceAzienda", TestoSql(CodiceAzienda));

                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                OrdiniMovimentoArticoli ordine = new OrdiniMovimentoArticoli();
                                ordine.OrdiniTestate = new OrdiniTestate();
                                // `as` yields null both for DBNull and for a value of any other
                                // runtime type, so each fallback covers a NULL column as well as a
                                // type mismatch; a missing date becomes DateTime.MinValue.
                                ordine.OrdiniTestate.Data = reader[0] as DateTime? ?? new DateTime();
                                ordine.OrdiniTestate.CodiceClienteFornitore = reader[1] as string;
                                ordine.OrdiniTestate.NumeroBollaFornitore = reader[2] as int? ?? 0;
                                ordine.OrdiniTestate.DataBollaFornitore = reader[3] as DateTime? ?? new DateTime();
                                ordine.OrdiniTestate.CodiceOrdine = reader[4] as int? ?? 0;
                                ordine.OrdiniTestate.DataPrevistaConsegna = reader[5] as DateTime? ?? new DateTime();
                                ordine.OrdiniTestate.Numero = reader[6] as int? ?? 0;
                                ordine.OrdiniTestate.RagioneSocialeFornitore = reader[7] as string;
                                // COUNT gives 0 for an order without movement lines, but SUM over
                                // no rows gives NULL, which the fallback below turns into 0. If
                                // the database hands back the sums as a numeric type other than
                                // double, the cast also fails and the total reads 0.
                                ordine.NumeroReferenze = reader[8] as int? ?? 0;
                                ordine.TotaleColli = reader[9] as double? ?? 0;
                                ordine.TotaleQuantita = reader[10] as double? ?? 0;
                                listaOrdine.Add(ordine);
                            }

                            // The list is returned from inside the using blocks, so the reader,
                            // command and connection are all disposed before the caller gets it.
                            return listaOrdine;
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                // The error is only logged; execution falls through to the null return, so callers
                // must tell null (failure) apart from an empty list (no rows).
                Elvelix.Tools.Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.CANC_File);
            }

            // Reached only after an exception, because the normal path returns from inside the try
            // block.
            return null;
        }

        /// <summary>
        /// Looks up one header by its order code for the current company, with the same
        /// movement-line count and totals as the date range query. It returns null both when no row
        /// matches and when an exception is logged, so a caller cannot tell these apart.
        /// </summary>
        public OrdiniMovimentoArticoli GetOrdiniTestateByCodiceOrdine(int codiceOrdine)
        {
            try
            {
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    // The order code is an int, so its text form is only digits and a possible
                    // minus sign. With the descending sort, if several rows share the code, the
                    // one with the highest numero is the one read.
                    string query = @"select data, codclifor, numbollafor, databollafor, codiceordine,dtconsegna, numero, ANACLIFOR.ragsoc,
                                (select count(*) from ORDINIMOVIM where ORDINIMOVIM.codintord=ORDINITESTATE.codiceordine) as NumeroReferenze,
                                (select sum(ORDINIMOVIM.qtcartoni) from ORDINIMOVIM where ORDINIMOVIM.codintord=ORDINITESTATE.codiceordine) as TotaleColli,
                                (select sum(ORDINIMOVIM.qttotale) from ORDINIMOVIM where ORDINIMOVIM.codintord=ORDINITESTATE.codiceordine) as TotaleQuantita
                                from ORDINITESTATE 
                                inner join ANACLIFOR on ORDINITESTATE.codclifor = '2' + ANACLIFOR.codana 
                                where codiceordine=" + codiceOrdine + @" and codazienda=@CodiceAzienda order by numero desc";
                    using (SqlCommand cmd = new SqlCommand(query, conn))
                    {
                        cmd.Parameters.AddWithValue("@CodiceAzienda", TestoSql(CodiceAzienda));

                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            // Only the first row is read; any further rows are left unread when
                            // the reader is disposed.
                            if (reader.Read())
                            {
                                OrdiniMovimentoArticoli ordine = new OrdiniMovimentoArticoli();
                                ordine.OrdiniTestate = new OrdiniTestate();
                                ordine.OrdiniTestate.Data = reader[0] as DateTime? ?? new DateTime();
                                ordine.OrdiniTestate.CodiceClienteFornitore = reader[1] as string;
                                ordine.OrdiniTestate.NumeroBollaFornitore = reader[2] as int? ?? 0;
                                ordine.OrdiniTestate.DataBollaFornitore = reader[3] as DateTime? ?? new DateTime();
                                ordine.OrdiniTestate.CodiceOrdine = reader[4] as int? ?? 0;
                                ordine.OrdiniTestate.DataPrevistaConsegna = reader[5] as DateTime? ?? new DateTime();
                                ordine.OrdiniTestate.Numero = reader[6] as int? ?? 0;
                                ordine.OrdiniTestate.RagioneSocialeFornitore = reader[7] as string;
                                ordine.NumeroReferenze = reader[8] as int? ?? 0;
                                ordine.TotaleColli = reader[9] as double? ?? 0;
                                ordine.TotaleQuantita = reader[10] as double? ?? 0;
                                // Returning here skips the final null, which is reached only when
                                // the reader had no row or an exception was caught.
                                return ordine;
                            }
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                Elvelix.Tools.Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.CANC_File);
            }

            // Covers two cases: the query returned no row, or the catch block logged an error.
            return null;
        }

        /// <summary>
        /// Lists headers for the current company whose codcliforfatt equals inevaso, whose
        /// reservation flag matches prenotazione and whose document date is on or after
        /// dataDocumento, optionally limited by a range of order numbers. The daTrasmettere
        /// argument is not read anywhere in the body.
        /// </summary>
        public List<OrdiniMovimentoArticoli> GetOrdiniTestate(
            DateTime dataDocumento, int dalNumero, int alNumero, string inevaso, bool prenotazione, string daTrasmettere)
        {
            try
            {

                string dataOrdine = String.Format("{0:yyyyMMdd}", dataDocumento);
                // The flag goes into the SQL text as 0 or 1 so it compares with the Prenotazione
                // column as a number.
                short prenotazioneShort = 0;
                if (prenotazione)
                    prenotazioneShort = 1;

                List<OrdiniMovimentoArticoli> listaOrdine = new List<OrdiniMovimentoArticoli>();
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {

                    conn.Open();
                    // Unlike the other readers, this query takes note, Prenotazione and Trasmesso
                    // and no movement totals, so the column positions read below differ from
                    // theirs.
                    string query = @"select data, codclifor, numbollafor, databollafor, codiceordine, note, Prenotazione, Trasmesso, dtconsegna, numero, ANACLIFOR.ragsoc
                                from ORDINITESTATE
                                inner join ANACLIFOR on ORDINITESTATE.codclifor = '2' + ANACLIFOR.codana 
                                where codcliforfatt = @Inevaso and Prenotazione=" + prenotazioneShort + @" and data>='" + dataOrdine + @"' and codazienda=@CodiceAzienda";

                    // Bounds count only when greater than zero. Both set gives an inclusive range,
                    // so 10 and 20 keep orders 10 through 20. Only dalNumero set (10, 0) keeps
                    // numbers above 10, leaving out 10 itself. Only alNumero set (0, 20) keeps
                    // numbers below 20. When neither bound is positive, no numero filter is added.
                    if (dalNumero > 0 && alNumero > 0)
                    {
                        query += @" and numero between " + dalNumero + " and " + alNumero;
                    }
                    else if (dalNumero > 0 && alNumero == 0)
                    {
                        // Strictly greater, so dalNumero itself is excluded here even though the
                        // two-bound case includes it.
                        query += @" and numero > " + dalNumero;
                    }
                    else if (dalNumero == 0 && alNumero > 0)
                    {
                        // Strictly less, so alNumero itself is excluded here.
                        query += @" and numero < " + alNumero;
                    }
                    query += @" order by numero desc";

                    using (SqlCommand cmd = new SqlCommand(query, conn))
                    {
                        // The value for codcliforfatt goes through TestoSql, so a null inevaso
                        // searches for an empty string.
                        cmd.Parameters.AddWithValue("@Inevaso", TestoSql(inevaso));
                        cmd.Parameters.AddWithValue("@CodiceAzienda", TestoSql(CodiceAzienda));

                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                OrdiniMovimentoArticoli ordine = new OrdiniMovimentoArticoli();
                                ordine.OrdiniTestate = new OrdiniTestate();
                                ordine.OrdiniTestate.Data = reader[0] as DateTime? ?? new DateTime();
                                ordine.OrdiniTestate.CodiceClienteFornitore = reader[1] as string;
                                ordine.OrdiniTestate.NumeroBollaFornitore = reader[2] as int? ?? 0;
                                ordine.OrdiniTestate.DataBollaFornitore = reader[3] as DateTime? ?? new DateTime();
                                ordine.OrdiniTestate.CodiceOrdine = reader[4] as int? ?? 0;
                                ordine.OrdiniTestate.Note = reader[5] as string;
                                // The bit column comes back as bool; DBNull falls back to false.
                                ordine.OrdiniTestate.Prenotazione = reader[6] as bool? ?? false;
                                ordine.OrdiniTestate.Trasmesso = reader[7] as string;
                                ordine.OrdiniTestate.DataConsegna = reader[8] as DateTime? ?? new DateTime();
                                ordine.OrdiniTestate.Numero = reader[9] as int? ?? 0;
                                ordine.OrdiniTestate.RagioneSocialeFornitore = reader[10] as string;

                                listaOrdine.Add(ordine);
                            }

                            return listaOrdine;
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                Elvelix.Tools.Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.CANC_File);
            }

            // Reached only after the catch block has logged an exception.
            return null;
        }

        /// <summary>
        /// Inserisce una nuova riga della tabella Ordini Testate
        /// </summary>
        /// <param name="ordiniTestate"></param>
        public void InsertOrdiniTestate(OrdiniTestate ordiniTestate)
        {
            // The reservation flag is written into the SQL text as the literal 0 or 1, the same
            // way the reader query builds its filter.
            int prenotazione = 0;
            if (ordiniTestate.Prenotazione)
                prenotazione = 1;

            // An application lock, held on its own connection until this method ends, keeps other
            // inserts from reading the same highest number before this one is stored.
            using SqlConnection numeroConn = new SqlConnection(ConnectionString);
            numeroConn.Open();
            // sp_getapplock is called without a lock owner, so the lock is owned by a transaction,
            // which is why a transaction is opened on this connection. Nothing else runs in that
            // transaction, and the lock is freed when the connection is disposed at the end of the
            // method, even if the insert throws.
            using (SqlCommand lockCmd = new SqlCommand("EXEC sp_getapplock @Resource = 'ORDINITESTATE_NUMERO', @LockMode = 'Exclusive'", numeroConn, numeroConn.BeginTransaction()))
            {
                lockCmd.ExecuteNonQuery();
            }
            // The number must be read after the lock is held, otherwise two inserts could both see
            // the same highest value. The read uses its own connection, so the lock only holds
            // back other code that takes the same lock.
            ordiniTestate.Numero = GetNextNumeroOrdineTestate();
            // Numeric fields are written as literals from ToString with any comma turned into a
            // dot, so under a culture that writes 12,5 the SQL text gets 12.5; text and date
            // fields go in as parameters. The batch ends with SCOPE_IDENTITY so the new identity
            // comes back as the single result.
            string commandText =
                @"INSERT INTO ORDINITESTATE
                            (codazienda,data,numero,numeroalfa,codclifor,codpag,codspe,acconto,spesetra,
                            speseacc,speseinc,speseart15,sc1,sc2,sc3,sc4,sc5,scontolire,agente,
                            codlist,coddes,codcau,numbollafor,alfabollafor,databollafor,numfattfor,
                            alfafattfor,datafattfor,note,dtconsegna,dtpartpaga,
                            spesetraperc,codesiva,porto,AspettoBeni,DteOraTrasporto,
                            NumRicevuta,AlfaRicevuta,DataRicevuta,NumBollaTV,AlfaTv,
                            DataTv,TotFat,TotIv,TotR,TotN,Peso,Codicefor,AnnuInevaso,CodCauCon,
                            codcliforfatt,Trasmesso,ScFinanz,Prenotazione)
                            VALUES(@CodiceAzienda," +
                            "@DataDocumento," + ordiniTestate.Numero + "," +
                            "@NumeroAlfa," +
                            "@CodiceClienteFornitore," +
                            "@CodicePagamento," +
                            "@CodiceSpedizione," +
                            ordiniTestate.Acconto.ToString().Replace(',', '.') + "," +
                            ordiniTestate.SpeseTrasporto.ToString().Replace(',', '.') + "," +
                            ordiniTestate.SpeseAccessorie.ToString().Replace(',', '.') + "," +
                            ordiniTestate.SpeseIncasso.ToString().Replace(',', '.') + "," +
                            ordiniTestate.SpeseArt15.ToString().Replace(',', '.') + "," +
                            ordiniTestate.Sconto1.ToString().Replace(',', '.') + "," +
                            ordiniTestate.Sconto2.ToString().Replace(',', '.') + "," +
                            ordiniTestate.Sconto3.ToString().Replace(',', '.') + "," +
                            ordiniTestate.Sconto4.ToString().Replace(',', '.') + "," +
                            ordiniTestate.Sconto5.ToString().Replace(',', '.') + "," +
                            ordiniTestate.ScontoEuro.ToString().Replace(',', '.') + "," +
                            "@CodiceAgente," +
                            "@CodiceListino," +
                            ordiniTestate.CodiceDestinazione + "," +
                            "@CodiceCausale," +
                            ordiniTestate.NumeroBollaFornitore + "," +
                            "@AlfaBollaFornitore," +
                            "@DataBollaFornitore," +
                            ordiniTestate.NumeroFatturaFornitore + "," +
                            "@AlfaFatturaFornitore," +
                            "@DataFattura," +
                            "@Note," +
                            "@DataConsegna," +
                            "@DataInizioPagamento," +
                            ordiniTestate.SpeseTrasportoPercentuale + "," +
                            "@CodiceEsIva," +
                            "@Porto," +
                            "@AspettoBeni," +
                            "@DataOraTrasporto," +
                            ordiniTestate.NumeroRicevuta.ToString().Replace(',', '.') + "," +
                            "@AlfaRicevuta," +
                            "@DataRicevuta," +
                            ordiniTestate.NumeroBollaTV.ToString().Replace(',', '.') + "," +
                            "@AlfaTv," +
                            "@DataTv," +
                            ordiniTestate.TotaleFattura.ToString().Replace(',', '.') + "," +
                            ordiniTestate.TotaleIva.ToString().Replace(',', '.') + "," +
                            ordiniTestate.TotaleR.ToString().Replace(',', '.') + "," +
                            ordiniTestate.TotaleN.ToString().Replace(',', '.') + "," +
                            ordiniTestate.Peso.ToString().Replace(',', '.') + "," +
                            "@CodiceFor," +
                            "@AnnullaInevaso," +
                            "@CodiceCausaleCon," +
                            "@Inevaso," +
                            "@Trasmesso," +
                            ordiniTestate.ScFinanz.ToString().Replace(',', '.') + "," + prenotazione + "); SELECT SCOPE_IDENTITY()";


            // This second connection does the insert; the lock connection stays open alongside it
            // until the method returns.
            using (SqlConnection conn = new SqlConnection(ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(commandText, conn);
                // Every text parameter goes through TestoSql, so a null property is stored as an
                // empty string and not as NULL.
                cmd.Parameters.AddWithValue("@CodiceAzienda", TestoSql(CodiceAzienda));
                cmd.Parameters.AddWithValue("@NumeroAlfa", TestoSql(ordiniTestate.NumeroAlfa));
                cmd.Parameters.AddWithValue("@CodiceClienteFornitore", TestoSql(ordiniTestate.CodiceClienteFornitore));
                cmd.Parameters.AddWithValue("@CodicePagamento", TestoSql(ordiniTestate.CodicePagamento));
                cmd.Parameters.AddWithValue("@CodiceSpedizione", TestoSql(ordiniTestate.CodiceSpedizione));
                cmd.Parameters.AddWithValue("@CodiceAgente", TestoSql(ordiniTestate.CodiceAgente));
                cmd.Parameters.AddWithValue("@CodiceListino", TestoSql(ordiniTestate.CodiceListino));
                cmd.Parameters.AddWithValue("@CodiceCausale", TestoSql(ordiniTestate.CodiceCausale));
                cmd.Parameters.AddWithValue("@AlfaBollaFornitore", TestoSql(ordiniTestate.AlfaBollaFornitore));
                cmd.Parameters.AddWithValue("@AlfaFatturaFornitore", TestoSql(ordiniTestate.AlfaFatturaFornitore));
                cmd.Parameters.AddWithValue("@Note", TestoSql(ordiniTestate.Note));
                cmd.Parameters.AddWithValue("@CodiceEsIva", TestoSql(ordiniTestate.CodiceEsIva));
                cmd.Parameters.AddWithValue("@Porto", TestoSql(ordiniTestate.Porto));
                cmd.Parameters.AddWithValue("@AspettoBeni", TestoSql(ordiniTestate.AspettoBeni));
                cmd.Parameters.AddWithValue("@AlfaRicevuta", TestoSql(ordiniTestate.AlfaRicevuta));
                cmd.Parameters.AddWithValue("@AlfaTv", TestoSql(ordiniTestate.AlfaTv));
                cmd.Parameters.AddWithValue("@CodiceFor", TestoSql(ordiniTestate.CodiceFor));
                cmd.Parameters.AddWithValue("@AnnullaInevaso", TestoSql(ordiniTestate.AnnullaInevaso));
                cmd.Parameters.AddWithValue("@CodiceCausaleCon", TestoSql(ordiniTestate.CodiceCausaleCon));
                cmd.Parameters.AddWithValue("@Inevaso", TestoSql(ordiniTestate.Inevaso));
                cmd.Parameters.AddWithValue("@Trasmesso", TestoSql(ordiniTestate.Trasmesso));

                // Each date parameter is given DBNull when its property is null and the value
                // itself otherwise; the same pattern repeats for all eight date columns.
                if (ordiniTestate.Data != null)
                    cmd.Parameters.AddWithValue("@DataDocumento", ordiniTestate.Data);
                else
                    cmd.Parameters.AddWithValue("@DataDocumento", System.DBNull.Value);

                if (ordiniTestate.DataBollaFornitore != null)
                    cmd.Parameters.AddWithValue("@DataBollaFornitore", ordiniTestate.DataBollaFornitore);
                else
                    cmd.Parameters.AddWithValue("@DataBollaFornitore", System.DBNull.Value);

                if (ordiniTestate.DataFattura != null)
                    cmd.Parameters.AddWithValue("@DataFattura", ordiniTestate.DataFattura);
                else
                    cmd.Parameters.AddWithValue("@DataFattura", System.DBNull.Value);

                if (ordiniTestate.DataConsegna != null)
                    cmd.Parameters.AddWithValue("@DataConsegna", ordiniTestate.DataConsegna);
                else
                    cmd.Parameters.AddWithValue("@DataConsegna", System.DBNull.Value);

                if (ordiniTestate.DataInizioPagamento != null)
                    cmd.Parameters.AddWithValue("@DataInizioPagamento", ordiniTestate.DataInizioPagamento);
                else
                    cmd.Parameters.AddWithValue("@DataInizioPagamento", System.DBNull.Value);

                if (ordiniTestate.DataOraTrasporto != null)
                    cmd.Parameters.AddWithValue("@DataOraTrasporto", ordiniTestate.DataOraTrasporto);
                else
                    cmd.Parameters.AddWithValue("@DataOraTrasporto", System.DBNull.Value);

                if (ordiniTestate.DataRicevuta != null)
                    cmd.Parameters.AddWithValue("@DataRicevuta", ordiniTestate.DataRicevuta);
                else
                    cmd.Parameters.AddWithValue("@DataRicevuta", System.DBNull.Value);

                if (ordiniTestate.DataTv != null)
                    cmd.Parameters.AddWithValue("@DataTv", ordiniTestate.DataTv);
                else
                    cmd.Parameters.AddWithValue("@DataTv", System.DBNull.Value);

                // The connection opens only after all parameters are bound; there is no catch in
                // this method, so a failed open or insert throws to the caller while the lock
                // connection is still disposed.
                cmd.Connection.Open();

                // SCOPE_IDENTITY runs in the same batch as the insert, so it returns the identity
                // generated by this insert and not one from another client.
                using (SqlDataReader reader = cmd.ExecuteReader())
                {
                    // Positions the reader on the single row returned by the SELECT SCOPE_IDENTITY
                    // part of the batch.
                    reader.Read();
                    object value = reader.GetValue(0);
                    // The identity value comes back as a numeric type, so it goes through its
                    // string form to reach an int; if the insert produced no identity, this
                    // parse throws.
                    ordiniTestate.CodiceOrdine = int.Parse(value.ToString());
                }
            }
        }

        /// <summary>
        /// Deletes the rows of IMPETESTATE whose codiceOrdine equals the argument, with no filter
        /// on the company. Deleting zero rows is not an error, and any exception is logged and
        /// swallowed, so the caller gets no sign of success or failure.
        /// </summary>
        public void DeleteImpegnoTestate(int iDImpegnoTestate)
        {
            try
            {
                // The id is an int, so its text form is only digits and a possible minus sign.
                string query = "delete from IMPETESTATE  where codiceOrdine=" + iDImpegnoTestate;
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(query, conn);
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                // Logging is the only effect of a failure; the method then returns normally.
                Elvelix.Tools.Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.CANC_File);
            }
        }

        /// <summary>
        /// Returns the highest order number among headers dated from January 1 of the current year
        /// onward, plus one, so numbering starts again each year. The query filters only on date,
        /// so the maximum is taken across every company in the table.
        /// </summary>
        private int GetNextNumeroOrdineTestate()
        {
            // The year comes from the local clock of the machine running this code, not from the
            // order's own date or from the database server.
            int anno = DateTime.Now.Year;
            string dataDal = anno + "0101";
            using (SqlConnection conn = new SqlConnection(ConnectionString))
            {
                conn.Open();

                // The year followed by "0101" gives eight digits for January 1 of that year, the
                // same layout used by the date filters in the read methods.
                string query = @"select top 1 numero from ORDINITESTATE
                                   where data>= '" + dataDal + "' order by numero desc";
                int numero = 0;
                using (SqlCommand cmd = new SqlCommand(query, conn))
                {
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        // With no header this year, or with a NULL or non-int numero in the top
                        // row, numero stays 0. If the highest number this year is 41, the method
                        // returns 42; with no rows it returns 1.
                        if (reader.Read()) numero = (reader[0] as int? ?? 0);

                        // Returning from inside the using blocks disposes the reader, command and
                        // connection before the value reaches InsertOrdiniTestate.
                        return numero+1;
                    }
                }
            }
        }

        /// <summary>
        /// Maps null to an empty string and any other object to its ToString text, so the
        /// parameters built from it are never DBNull. Non-string values take their text form from
        /// the current culture.
        /// </summary>
        private static object TestoSql(object valore)
        {
            return valore == null ? string.Empty : valore.ToString();
        }

        #endregion

    }
}
