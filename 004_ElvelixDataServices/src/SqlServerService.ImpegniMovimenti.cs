/*
 * Writes, deletes and reads rows of the IMPEMOVIM table, and reads rows of ORDINITESTATE either
 * alone or joined with ANACLIFOR and with per-order totals from ORDINIMOVIM. Each method opens its
 * own SqlConnection from ConnectionString and disposes it before returning, so the methods share
 * no connection or transaction and can be called in any order. The read methods map columns by
 * ordinal position, so a SELECT list and its reader indexes must always be changed together. Every
 * method catches any exception, logs it through Logs.LogFile and does not rethrow: the write
 * methods return nothing, and the read methods return null instead of a list.
 */
using Catel.Data;
using Microsoft.SqlServer.Management.Common;
using Microsoft.SqlServer.Management.Smo;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataModel.StoreProcedureModel;
using Elvelix.Tools;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {

        #region IMPEGNI MOVIMENTI  

        /// <summary>
        /// Inserts one row built from impegniMovimento and writes the new identity into its ID
        /// property. On any failure the exception is logged, nothing is rethrown, and ID keeps the
        /// value it had before the call.
        /// </summary>
        public void InsertImpegnoMovimenti(ImpegniMovimenti impegniMovimento)
        {
            try
            {
                // Numeric values are concatenated straight into the VALUES list, while text and
                // the date go through parameters. Replace(",", ".") turns a culture-formatted
                // decimal into a SQL literal: under a culture with a comma separator, 12.5 prints
                // as "12,5". Left as it is, that value would become two items in the list and
                // shift every following column, so the insert would fail on the column count.
                // Values concatenated without Replace are inserted exactly as their ToString
                // output.
                string query = @"INSERT INTO IMPEMOVIM
                            (data,numero,numeroalfa,magazzino,codiceintart,unitmisura,qtpedane,cartxpedane,qtstrati,cartxstrato,qtcartoni,
                            pzxcartoni,qtpezzi,prezzoeuro,sconto1,sconto2,sconto3,sconto4,sconto5,tipoultsconto,qtimpmin,qtsconto,importoscontato,
                            prezzonetto,codiva,tipoprovv,provv,qtconsegnata,qtnonconsegnata,codazienda,qttotale,codintord,qtdaevadere,idmovimento,
                            qtmag01,prezzo01,qtmag02,prezzo02,descrizione,RifLotto,CauRig,CauAnnRig)
                            VALUES(" + "@DataDocumento" + "," + impegniMovimento.Numero + ",@NumeroAlfa,"
                            + "@CodiceMagazzino,@CodiceInternoArticolo"
                            + ",@UnitaMisura," + impegniMovimento.QuantitaPedane.ToString().Replace(",", ".") + ","
                            + impegniMovimento.CartoniXPedane + "," + impegniMovimento.QuantitaStrati.ToString().Replace(",", ".") + ","
                            + impegniMovimento.CartoniXStrato.ToString().Replace(",", ".") + ","
                            + impegniMovimento.QuantitaCartoni.ToString().Replace(",", ".") + "," + impegniMovimento.PezziXCartoni.ToString().Replace(",", ".") + ","
                            + impegniMovimento.QuantitaPezzi.ToString().Replace(",", ".") + "," + impegniMovimento.PrezzoEuro.ToString().Replace(",", ".") + ","
                            + impegniMovimento.Sconto1.ToString().Replace(",", ".") + "," + impegniMovimento.Sconto2.ToString().Replace(",", ".") + ","
                            + impegniMovimento.Sconto3.ToString().Replace(",", ".") + "," + impegniMovimento.Sconto4.ToString().Replace(",", ".") + ","
                            + impegniMovimento.Sconto5.ToString().Replace(",", ".") + ",@TipoUltimoSconto,"
                            + impegniMovimento.QuantitaImpegnoMinimo.ToString().Replace(",", ".") + "," + impegniMovimento.QuantitaSconto + ","
                            + impegniMovimento.ImportoSconto.ToString().Replace(",", ".") + "," + impegniMovimento.PrezzoNetto.ToString().Replace(",", ".") + ","
                            + "@CodiceIva" + ",@TipoProvvigione," + impegniMovimento.Provviggione + ","
                            + impegniMovimento.QuantitaConsegnata.ToString().Replace(",", ".") + "," + impegniMovimento.QuantitaNonConsegnata.ToString().Replace(",", ".") + ","
                            + "@CodiceAzienda" + ","
                            + impegniMovimento.QuantitaTotale.ToString().Replace(",", ".") + "," + impegniMovimento.CodiceInternoOrdine + ","
                            + impegniMovimento.QuantitaDaEvadere.ToString().Replace(",", ".") + "," + impegniMovimento.IDMovimento.ToString().Replace(",", ".") + ","
                            + impegniMovimento.QuantitaMag01.ToString().Replace(",", ".") + "," + impegniMovimento.Prezzo01.ToString().Replace(",", ".") + ","
                            + impegniMovimento.QuantitaMag02.ToString().Replace(",", ".") + "," + impegniMovimento.Prezzo02.ToString().Replace(",", ".") + "," + 
                            "@Descrizione,@RiferimentoLotto," + 
                            "@CausaleRiga,@CausaleAnnRiga); SELECT SCOPE_IDENTITY()";

                // The using block disposes the connection after the identity has been read, even
                // when the reader throws.
                using (var azienda = new SqlConnection(ConnectionString))
                {
                    SqlCommand command = new SqlCommand(query, azienda);
                    // A null Data is sent as DBNull, so the data column is written as SQL NULL and
                    // no empty value is written.
                    if (impegniMovimento.Data != null)
                    {
                        command.Parameters.AddWithValue("@DataDocumento", impegniMovimento.Data);
                    }
                    else
                    {
                        command.Parameters.AddWithValue("@DataDocumento", System.DBNull.Value);
                    }
                    // A null string property is sent as an empty string, so the text columns of
                    // the new row receive '' and never NULL.
                    command.Parameters.AddWithValue("@NumeroAlfa", impegniMovimento.NumeroAlfa ?? string.Empty);
                    command.Parameters.AddWithValue("@CodiceMagazzino", impegniMovimento.CodiceMagazzino ?? string.Empty);
                    command.Parameters.AddWithValue("@CodiceInternoArticolo", impegniMovimento.CodiceInternoArticolo ?? string.Empty);
                    command.Parameters.AddWithValue("@UnitaMisura", impegniMovimento.UnitaMisura ?? string.Empty);
                    command.Parameters.AddWithValue("@TipoUltimoSconto", impegniMovimento.TipoUltimoSconto ?? string.Empty);
                    command.Parameters.AddWithValue("@CodiceIva", impegniMovimento.CodiceIva ?? string.Empty);
                    command.Parameters.AddWithValue("@TipoProvvigione", impegniMovimento.TipoProvvigione ?? string.Empty);
                    command.Parameters.AddWithValue("@CodiceAzienda", impegniMovimento.CodiceAzienda ?? string.Empty);
                    command.Parameters.AddWithValue("@Descrizione", impegniMovimento.Descrizione ?? string.Empty);
                    command.Parameters.AddWithValue("@RiferimentoLotto", impegniMovimento.RiferimentoLotto ?? string.Empty);
                    command.Parameters.AddWithValue("@CausaleRiga", impegniMovimento.CausaleRiga ?? string.Empty);
                    command.Parameters.AddWithValue("@CausaleAnnRiga", impegniMovimento.CausaleAnnRiga ?? string.Empty);
                    // Command Preparation
                    command.Connection.Open();
                    // Command Execution
                    // The insert and SCOPE_IDENTITY run in one batch, so the identity read back
                    // is the one generated by this insert and not by another session.
                    using (SqlDataReader myReader = command.ExecuteReader())
                    {
                        // The batch returns a single row with a single column, so the first Read
                        // always positions the reader on the identity value.
                        myReader.Read();
                        object val = myReader.GetValue(0);
                        // SCOPE_IDENTITY returns a numeric value and not an int, so the value is
                        // converted to text and parsed. For example, a numeric 57 becomes "57" and
                        // then 57.
                        impegniMovimento.ID = Int32.Parse(val.ToString());
                    }


                }
            }
            catch (Exception ex)
            {
                // Logging replaces propagation, so callers cannot tell a failed insert from a
                // successful one except by checking whether ID changed.
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ApplicationError);
            }
        }

        /// <summary>
        /// Deletes the IMPEMOVIM row whose id equals the argument. If no row matches, the statement
        /// affects no rows and no error is raised. Any failure is logged and swallowed.
        /// </summary>
        public void DeleteImpegnoMovimenti(int iDImpegnoMovimenti)
        {

            try
            {

                // The id is an int, so its concatenated text can only be a number.
                string query = "delete from IMPEMOVIM  where id=" + iDImpegnoMovimenti;
                using (var azienda = new SqlConnection(ConnectionString))
                {
                    SqlCommand command = new SqlCommand(query, azienda);
                    // Command Preparation
                    command.Connection.Open();
                    // Command Execution
                    command.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ApplicationError);
            }

        }

        /// <summary>
        /// Returns the IMPEMOVIM rows whose codintord equals idImpegnoTestate and whose codazienda
        /// equals the service's CodiceAzienda. The list is empty when no rows match, and the method
        /// returns null when the query fails, so callers have to handle both cases.
        /// </summary>
        public List<ImpegniMovimenti> GetImpegnoMovimenti(int idImpegnoTestate)
        {
            try
            {

                var listEditorImpegniMovimentiResults = new List<ImpegniMovimenti>();

                using (var sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    // The last two columns come in the order CauAnnRig, CauRig, which is the
                    // reverse of the insert. Indexes 41 and 42 below follow this SELECT order.
                    string query = @"select id, data, numero, numeroalfa, magazzino, codiceintart, unitmisura, qtpedane, cartxpedane, qtstrati, 
                                            cartxstrato, qtcartoni, pzxcartoni, qtpezzi, prezzoeuro, sconto1, sconto2, sconto3, sconto4, sconto5, 
                                            tipoultsconto, qtimpmin, qtsconto, importoscontato, prezzonetto, codiva, tipoprovv, provv, qtconsegnata, 
                                            qtnonconsegnata, codazienda, qttotale, codintord, qtdaevadere, idmovimento, qtmag01, prezzo01, qtmag02, 
                                            prezzo02, descrizione, RifLotto, CauAnnRig, CauRig
                                    from IMPEMOVIM
                                    where codintord=" + idImpegnoTestate + " and codazienda=@CodiceAzienda";


                    using (SqlCommand command = new SqlCommand(query, sqlConnection))
                    {
                        // A null CodiceAzienda is sent as an empty string, so the query then
                        // matches only rows whose codazienda is ''.
                        command.Parameters.AddWithValue("@CodiceAzienda", CodiceAzienda ?? string.Empty);
                        using (SqlDataReader reader = command.ExecuteReader())
                        {

                            while (reader.Read())
                            {
                                var ImpegniMovimenti = new ImpegniMovimenti();
                                // "as int? ?? 0" yields 0 both for DBNull and for any value whose
                                // runtime type is not int. A column of another numeric type would
                                // therefore read as 0 and throw no error.
                                ImpegniMovimenti.ID = reader[0] as int? ?? 0;
                                // A NULL date becomes default(DateTime), which is midnight on 1
                                // January of year 1, and not null.
                                ImpegniMovimenti.Data = reader[1] as DateTime? ?? default(DateTime);
                                ImpegniMovimenti.Numero = reader[2] as int? ?? 0;
                                // DBNull is not a string, so a NULL text column comes back as a
                                // null reference. This differs from the insert, which writes an
                                // empty string in place of null.
                                ImpegniMovimenti.NumeroAlfa = reader[3] as string;
                                ImpegniMovimenti.CodiceMagazzino = reader[4] as string;
                                ImpegniMovimenti.CodiceInternoArticolo = reader[5] as string;
                                ImpegniMovimenti.UnitaMisura = reader[6] as string;
                                ImpegniMovimenti.QuantitaPedane = reader[7] as double? ?? 0;
                                ImpegniMovimenti.CartoniXPedane = reader[8] as int? ?? 0;
                                ImpegniMovimenti.QuantitaStrati = reader[9] as double? ?? 0;
                                ImpegniMovimenti.CartoniXStrato = reader[10] as double? ?? 0;
                                ImpegniMovimenti.QuantitaCartoni = reader[11] as double? ?? 0;
                                ImpegniMovimenti.PezziXCartoni = reader[12] as double? ?? 0;
                                ImpegniMovimenti.QuantitaPezzi = reader[13] as double? ?? 0;
                                ImpegniMovimenti.PrezzoEuro = reader[14] as double? ?? 0;
                                ImpegniMovimenti.Sconto1 = reader[15] as double? ?? 0;
                                ImpegniMovimenti.Sconto2 = reader[16] as double? ?? 0;
                                ImpegniMovimenti.Sconto3 = reader[17] as double? ?? 0;
                                ImpegniMovimenti.Sconto4 = reader[18] as double? ?? 0;
                                ImpegniMovimenti.Sconto5 = reader[19] as double? ?? 0;
                                ImpegniMovimenti.TipoUltimoSconto = reader[20] as string;
                                ImpegniMovimenti.QuantitaImpegnoMinimo = reader[21] as double? ?? 0;
                                ImpegniMovimenti.QuantitaSconto = reader[22] as int? ?? 0;
                                ImpegniMovimenti.ImportoSconto = reader[23] as double? ?? 0;
                                ImpegniMovimenti.PrezzoNetto = reader[24] as double? ?? 0;
                                ImpegniMovimenti.CodiceIva = reader[25] as string;
                                ImpegniMovimenti.TipoProvvigione = reader[26] as string;
                                ImpegniMovimenti.Provviggione = reader[27] as int? ?? 0;
                                ImpegniMovimenti.QuantitaConsegnata = reader[28] as double? ?? 0;
                                ImpegniMovimenti.QuantitaNonConsegnata = reader[29] as double? ?? 0;
                                ImpegniMovimenti.CodiceAzienda = reader[30] as string;
                                ImpegniMovimenti.QuantitaTotale = reader[31] as double? ?? 0;
                                ImpegniMovimenti.CodiceInternoOrdine = reader[32] as int? ?? 0;
                                ImpegniMovimenti.QuantitaDaEvadere = reader[33] as double? ?? 0;
                                // IDMovimento is read as a double, in line with the insert, which
                                // formats it with the same comma-to-dot replacement used for the
                                // other decimals.
                                ImpegniMovimenti.IDMovimento = reader[34] as double? ?? 0;
                                ImpegniMovimenti.QuantitaMag01 = reader[35] as double? ?? 0;
                                ImpegniMovimenti.Prezzo01 = reader[36] as double? ?? 0;
                                ImpegniMovimenti.QuantitaMag02 = reader[37] as double? ?? 0;
                                ImpegniMovimenti.Prezzo02 = reader[38] as double? ?? 0;
                                ImpegniMovimenti.Descrizione = reader[39] as string;
                                ImpegniMovimenti.RiferimentoLotto = reader[40] as string;
                                // Index 41 is CauAnnRig and index 42 is CauRig, following the
                                // SELECT list and not the insert's column order.
                                ImpegniMovimenti.CausaleAnnRiga = reader[41] as string;
                                ImpegniMovimenti.CausaleRiga = reader[42] as string;
                                listEditorImpegniMovimentiResults.Add(ImpegniMovimenti);
                            }

                            // The return inside the using blocks still disposes the reader, the
                            // command and the connection before the caller gets the list.
                            return listEditorImpegniMovimentiResults;
                        }

                    }

                }
            }
            catch (Exception ex)
            {
                // After logging, control falls through to the final return, so the caller receives
                // null rather than a partial list.
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ApplicationError);
            }

            // Reached only through the catch block, because the successful path returns from
            // inside the using blocks.
            return null;
        #endregion

        }

        #region ORDINITESTATE  

        /// <summary>
        /// Returns the ORDINITESTATE rows whose data column equals dataDocumento, filtering on the
        /// date alone. It returns an empty list when none match and null after a logged failure.
        /// </summary>
        public List<OrdiniTestate> GetOrdiniTestate(DateTime dataDocumento)
        {
            try
            {

                // The yyyyMMdd form is the unseparated ISO layout, which SQL Server reads the same
                // way under every language and DATEFORMAT setting. For example, 5 March 2024
                // becomes "20240305". Only the date part of dataDocumento is kept, so any time
                // part is dropped before the comparison.
                var sDate = string.Format("{0:yyyyMMdd}", dataDocumento); 
                var listOrdiniTestateResults = new List<OrdiniTestate>();

                using (var sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    string query = @"select data, codclifor, numbollafor, databollafor, codiceordine, dtconsegna, numero
                                from ORDINITESTATE where data=@Data";


                    using (SqlCommand command = new SqlCommand(query, sqlConnection))
                    {
                        // The parameter is sent as text, and SQL Server converts it to compare it
                        // with the data column.
                        command.Parameters.AddWithValue("@Data", sDate);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {

                            while (reader.Read())
                            {
                                var ordiniTestate = new OrdiniTestate();
                                // As in the movement reader, each NULL date becomes
                                // default(DateTime) and each non-int value becomes 0.
                                ordiniTestate.Data = reader[0] as DateTime? ?? default(DateTime);
                                ordiniTestate.CodiceClienteFornitore = reader[1] as string;
                                ordiniTestate.NumeroBollaFornitore = reader[2] as int? ?? 0;
                                ordiniTestate.DataBollaFornitore = reader[3] as DateTime? ?? default(DateTime);
                                ordiniTestate.CodiceOrdine = reader[4] as int? ?? 0;
                                ordiniTestate.DataPrevistaConsegna = reader[5] as DateTime? ?? default(DateTime);
                                ordiniTestate.Numero = reader[6] as int? ?? 0;
                                listOrdiniTestateResults.Add(ordiniTestate);
                            }

                            return listOrdiniTestateResults;
                        }

                    }

                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ApplicationError);
            }

            // Reached only after an exception has been logged.
            return null;
        }

        #endregion

        #region ORDINITESTATE E MOVIMENTARTICOLI
        /// <summary>
        /// An overload of GetOrdiniTestate that returns, for one supplier code, each order header
        /// with the supplier's company name and totals over its ORDINIMOVIM lines, with the highest
        /// numero first.
        /// </summary>
        public List<OrdiniMovimentoArticoli> GetOrdiniTestate(string codiceFornitore)
        {
            try
            {

                var listOrdiniMovimentoArticoliResults = new List<OrdiniMovimentoArticoli>();

                using (var sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    // The join matches codclifor against codana prefixed with '2'. The argument
                    // must therefore carry that prefix: codana "00123" matches only when
                    // codiceFornitore is "200123". Each correlated subquery runs once per header
                    // row. count(*) gives 0 for an order with no lines, while sum gives NULL in
                    // that case. Because of the inner join, an order whose supplier has no
                    // ANACLIFOR row is left out.
                    string query = @"select data, codclifor, numbollafor, databollafor, codiceordine,dtconsegna, numero, ANACLIFOR.ragsoc,
                                (select count(*) from ORDINIMOVIM where ORDINIMOVIM.codintord=ORDINITESTATE.codiceordine) as NumeroReferenze,
                                (select sum(ORDINIMOVIM.qtcartoni) from ORDINIMOVIM where ORDINIMOVIM.codintord=ORDINITESTATE.codiceordine) as TotaleColli,
                                (select sum(ORDINIMOVIM.qttotale) from ORDINIMOVIM where ORDINIMOVIM.codintord=ORDINITESTATE.codiceordine) as TotaleQuantita

                                from ORDINITESTATE 
                                inner join ANACLIFOR on ORDINITESTATE.codclifor = '2' + ANACLIFOR.codana 
                                where codclifor=@CodiceFornitore and codazienda=@CodiceAzienda order by numero desc";


                    using (SqlCommand command = new SqlCommand(query, sqlConnection))
                    {
                        // A null supplier code or company code is sent as an empty string, so
                        // neither filter is ever compared with NULL.
                        command.Parameters.AddWithValue("@CodiceFornitore", codiceFornitore ?? string.Empty);
                        command.Parameters.AddWithValue("@CodiceAzienda", CodiceAzienda ?? string.Empty);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {

                            while (reader.Read())
                            {
                                var ordiniMovimentoArticoli = new OrdiniMovimentoArticoli();
                                ordiniMovimentoArticoli.OrdiniTestate = new OrdiniTestate();
                                ordiniMovimentoArticoli.OrdiniTestate.Data = reader[0] as DateTime? ?? default(DateTime);
                                ordiniMovimentoArticoli.OrdiniTestate.CodiceClienteFornitore = reader[1] as string;
                                ordiniMovimentoArticoli.OrdiniTestate.NumeroBollaFornitore = reader[2] as int? ?? 0;
                                ordiniMovimentoArticoli.OrdiniTestate.DataBollaFornitore = reader[3] as DateTime? ?? default(DateTime);
                                ordiniMovimentoArticoli.OrdiniTestate.CodiceOrdine = reader[4] as int? ?? 0;
                                ordiniMovimentoArticoli.OrdiniTestate.DataPrevistaConsegna = reader[5] as DateTime? ?? default(DateTime);
                                ordiniMovimentoArticoli.OrdiniTestate.Numero = reader[6] as int? ?? 0;
                                ordiniMovimentoArticoli.OrdiniTestate.RagioneSocialeFornitore = reader[7] as string;
                                // count(*) returns an int, so NumeroReferenze holds the actual
                                // number of lines, and 0 when the order has none.
                                ordiniMovimentoArticoli.NumeroReferenze = reader[8] as int? ?? 0;
                                // A NULL sum, for an order with no lines, becomes 0, and so does
                                // any total whose runtime type is not double.
                                ordiniMovimentoArticoli.TotaleColli = reader[9] as double? ?? 0;
                                ordiniMovimentoArticoli.TotaleQuantita = reader[10] as double? ?? 0;
                                listOrdiniMovimentoArticoliResults.Add(ordiniMovimentoArticoli);
                            }

                            return listOrdiniMovimentoArticoliResults;
                        }

                    }

                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ApplicationError);
            }

            // Reached only after an exception has been logged, so callers get null instead of an
            // empty list.
            return null;
        }
        #endregion
    }

}
