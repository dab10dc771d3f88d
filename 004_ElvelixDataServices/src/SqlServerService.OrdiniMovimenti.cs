/*
 * Reads order headers from ORDINITESTATE and their lines from ORDINIMOVIM, and writes delivered
 * quantities back to a single line. Each method opens its own connection from ConnectionString,
 * runs one parameterized statement, copies columns by ordinal into model objects and disposes the
 * connection before returning. The read methods log any exception and return null, so callers must
 * treat null as a failure, while an empty list means no matching lines.
 * GetOrdiniMovimentoVerificaQuantitaArrivata lists only lines whose descrizione is NULL, and the
 * update sets descrizione. A line updated with a non-null Descrizione therefore drops out of the
 * next verification read, and one updated with a null Descrizione comes back into it.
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
        /// Returns the header whose codiceordine equals idDocumento, or null both when no row
        /// matches and when the query fails.
        /// </summary>
        public OrdiniTestate GetOrdiniTestate(int idDocumento)
        {
            // The try covers opening, querying and mapping, so a connection or conversion error
            // ends in the catch below instead of reaching the caller.
            try {
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();

                    // The parameter is compared with codiceordine, not with any other key column,
                    // and the value read back into CodiceOrdine is that same column.
                    string sql = @"select data, codclifor, numbollafor, databollafor, codiceordine, dtconsegna, numero 
                                            from ORDINITESTATE where codiceordine=@idDocumento";

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        command.Parameters.AddWithValue("@idDocumento", idDocumento);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            // Only the first row is read. If several headers share the code, the
                            // rest are ignored, and which one comes first is not fixed because the
                            // query has no order by.
                            if (reader.Read())
                            {
                                OrdiniTestate tmp = new OrdiniTestate();

                                // A NULL column comes back as DBNull, which the as cast turns into
                                // null, so the field falls back to its default: DateTime.MinValue
                                // here, 0 for the int columns below. A column whose CLR type is
                                // not exactly the cast type also falls back to the default without
                                // an error.
                                tmp.Data = reader[0] as DateTime? ?? default(DateTime);
                                // String columns stay null when the database value is NULL, so
                                // consumers must handle a null CodiceClienteFornitore.
                                tmp.CodiceClienteFornitore = reader[1] as string;
                                tmp.NumeroBollaFornitore = reader[2] as int? ?? default(int);
                                tmp.DataBollaFornitore = reader[3] as DateTime? ?? default(DateTime);
                                tmp.CodiceOrdine = reader[4] as int? ?? default(int);
                                tmp.DataConsegna = reader[5] as DateTime? ?? default(DateTime);
                                tmp.Numero = reader[6] as int? ?? default(int);

                                return tmp;
                            }
                            else
                            {
                                // This null means the query ran and found nothing, which a caller
                                // cannot tell apart from the null returned after a logged failure.
                                return null;
                            }

                        }
                    }
                }

            }
            catch (Exception exc)
            {
                // The exception is logged and not rethrown, so execution continues to the final
                // return null.
                Logs.LogFile(exc, true, Assembly.GetExecutingAssembly());
            }

            // Reached only after an exception, because every successful path returns inside the
            // using blocks.
            return null;
        }

        /// <summary>
        /// Returns every line of ORDINIMOVIM whose codintord equals idOrdineTestate, in the order
        /// the server returns them. The result is an empty list when there are none and null when
        /// reading fails.
        /// </summary>
        public List<OrdiniMovimenti> GetOrdiniMovimento(int idOrdineTestate)
        {
                        

            try {
                // The list is created inside the try, so after a failure partway through the rows
                // it is discarded and the caller gets null rather than partial results.
                List<OrdiniMovimenti> list = new List<OrdiniMovimenti>();

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();

                    // There are 46 columns, read below as ordinals 0 to 45. Unlike the
                    // verification query, data sits at ordinal 1 here, so the two mappings cannot
                    // be shared.
                    string sql = @"select id, data, numero, numeroalfa, magazzino, codiceintart, unitmisura, qtpedane, cartxpedane, 
                                            qtstrati, cartxstrato, qtcartoni, pzxcartoni, qtpezzi, prezzoeuro, sconto1, 
                                            sconto2, sconto3, sconto4, sconto5, tipoultsconto, qtimpmin, qtsconto, importoscontato, 
                                            prezzonetto, codiva, tipoprovv, provv, qtconsegnata, qtnonconsegnata, codazienda, qttotale, 
                                            codintord, qtdaevadere, idmovimento, qtmag01, prezzo01, qtmag02, prezzo02, descrizione, 
                                            Tracciabilita, Centro, Tipomov, RifLotto, CauAnnRig, CauRig 
                                            from ORDINIMOVIM where codintord=@idOrdineTestate";

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        command.Parameters.AddWithValue("@idOrdineTestate", idOrdineTestate);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            // Each row yields a new object, so the list holds one entry per
                            // matching line.
                            while (reader.Read())
                            {
                                OrdiniMovimenti tmp = new OrdiniMovimenti();
                                tmp.IDOrdineMovimento = reader[0] as int? ?? default(int);
                                // Ordinals follow the select list, where column 1 is data.
                                // Adding or moving a column in the query shifts every
                                // index that follows it.
                                tmp.Data = reader[1] as DateTime? ?? default(DateTime);
                                tmp.Numero = reader[2] as int? ?? default(int);
                                tmp.NumeroAlfa = reader[3] as string;
                                tmp.Magazzino = reader[4] as string;
                                tmp.CodiceInternoArticolo = reader[5] as string;
                                tmp.UnitaMisura = reader[6] as string;
                                tmp.QuantitaPedane = reader[7] as double? ?? default(double);
                                tmp.CartoniXPedane = reader[8] as int? ?? default(int);
                                tmp.QuantitaStrati = reader[9] as double? ?? default(double);
                                tmp.CartoniXStrato = reader[10] as double? ?? default(double);
                                tmp.QuantitaCartoni = reader[11] as double? ?? default(double);
                                tmp.PezziXCartoni = reader[12] as double? ?? default(double);
                                tmp.QuantitaPezzi = reader[13] as double? ?? default(double);
                                tmp.Prezzo = reader[14] as double? ?? default(double);
                                tmp.Sconto1 = reader[15] as double? ?? default(double);
                                tmp.Sconto2 = reader[16] as double? ?? default(double);
                                tmp.Sconto3 = reader[17] as double? ?? default(double);
                                tmp.Sconto4 = reader[18] as double? ?? default(double);
                                tmp.Sconto5 = reader[19] as double? ?? default(double);
                                tmp.TipoUltimoSconto = reader[20] as string;
                                tmp.QuantitaImpegnoMinimo = reader[21] as double? ?? default(double);
                                tmp.QuantitaSconto = reader[22] as double? ?? default(double);
                                tmp.ImportoSconto = reader[23] as double? ?? default(double);
                                tmp.PrezzoNetto = reader[24] as double? ?? default(double);
                                tmp.CodiceIva = reader[25] as string;
                                tmp.TipoProvvigione = reader[26] as string;
                                // Provviggione is read as int while the neighbouring amounts are
                                // read as double, so a provv column stored as a floating type
                                // would map to 0 here.
                                tmp.Provviggione = reader[27] as int? ?? default(int);
                                tmp.QuantitaConsegnata = reader[28] as double? ?? default(double);
                                tmp.QuantitaNonConsegnata = reader[29] as double? ?? default(double);
                                tmp.CodiceAzienda = reader[30] as string;
                                tmp.QuantitaTotale = reader[31] as double? ?? default(double);
                                // CodiceInternoOrdine is read as a double and is later sent back
                                // as the @codintord key by the update. An object read here can be
                                // passed straight to UpdateOrdiniMovimentiQuantitaConsegnata.
                                tmp.CodiceInternoOrdine = reader[32] as double? ?? default(double);
                                tmp.QuantitaDaEvadere = reader[33] as double? ?? default(double);
                                // IDMovimento is read as double, whereas IDOrdineMovimento from
                                // ordinal 0 is read as int. Only IDOrdineMovimento is used as the
                                // row key in the update.
                                tmp.IDMovimento = reader[34] as double? ?? default(double);
                                tmp.QuantitaMag01 = reader[35] as double? ?? default(double);
                                tmp.Prezzo01 = reader[36] as double? ?? default(double);
                                tmp.QuantitaMag02 = reader[37] as double? ?? default(double);
                                tmp.Prezzo02 = reader[38] as double? ?? default(double);
                                tmp.Descrizione = reader[39] as string;
                                tmp.Tracciabilita = reader[40] as string;
                                tmp.Centro = reader[41] as string;
                                tmp.TipoMovimento = reader[42] as string;
                                tmp.RiferimentoLotto = reader[43] as string;
                                tmp.CausaleAnnRiga = reader[44] as string;
                                tmp.CausaleRiga = reader[45] as string;

                                list.Add(tmp);
                            }

                            // An empty list is returned when the order has no lines. The reader
                            // and connection are disposed as the using blocks exit after this
                            // return.
                            return list;
                        }
                    }
                }
            }
            catch (Exception exc)
            {
                Logs.LogFile(exc, true, Assembly.GetExecutingAssembly());
            }

            // Reached only after a logged exception.
            return null;
        }

        /// <summary>
        /// A variant of GetOrdiniMovimento limited to lines whose descrizione is NULL, sorted by
        /// ascending id. It has the same return contract: an empty list for no rows, null on
        /// failure.
        /// </summary>
        public List<OrdiniMovimenti> GetOrdiniMovimentoVerificaQuantitaArrivata(int idOrdineTestate)
        {


            try
            {
                List<OrdiniMovimenti> list = new List<OrdiniMovimenti>();

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();

                    // The column list is the same as in GetOrdiniMovimento, except that data is
                    // moved to the end. Every ordinal below is one lower than in that method up to
                    // descrizione, and data is read from ordinal 45.
                    string sql = @"select id, numero, numeroalfa, magazzino, codiceintart, unitmisura, qtpedane, cartxpedane, 
                                            qtstrati, cartxstrato, qtcartoni, pzxcartoni, qtpezzi, prezzoeuro, sconto1, 
                                            sconto2, sconto3, sconto4, sconto5, tipoultsconto, qtimpmin, qtsconto, importoscontato, 
                                            prezzonetto, codiva, tipoprovv, provv, qtconsegnata, qtnonconsegnata, codazienda, qttotale, 
                                            codintord, qtdaevadere, idmovimento, qtmag01, prezzo01, qtmag02, prezzo02, descrizione, 
                                            Tracciabilita, Centro, Tipomov, RifLotto, CauAnnRig, CauRig ,data
                                            from ORDINIMOVIM where codintord=@idOrdineTestate and descrizione is null order by id asc";

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        command.Parameters.AddWithValue("@idOrdineTestate", idOrdineTestate);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                OrdiniMovimenti tmp = new OrdiniMovimenti();
                                // These mappings are offset by one from GetOrdiniMovimento: numero
                                // is ordinal 1 here but 2 there, because data was moved to the end
                                // of the select.
                                tmp.IDOrdineMovimento = reader[0] as int? ?? default(int);
                                tmp.Numero = reader[1] as int? ?? default(int);
                                tmp.NumeroAlfa = reader[2] as string;
                                tmp.Magazzino = reader[3] as string;
                                tmp.CodiceInternoArticolo = reader[4] as string;
                                tmp.UnitaMisura = reader[5] as string;
                                tmp.QuantitaPedane = reader[6] as double? ?? default(double);
                                tmp.CartoniXPedane = reader[7] as int? ?? default(int);
                                tmp.QuantitaStrati = reader[8] as double? ?? default(double);
                                tmp.CartoniXStrato = reader[9] as double? ?? default(double);
                                tmp.QuantitaCartoni = reader[10] as double? ?? default(double);
                                tmp.PezziXCartoni = reader[11] as double? ?? default(double);
                                tmp.QuantitaPezzi = reader[12] as double? ?? default(double);
                                tmp.Prezzo = reader[13] as double? ?? default(double);
                                tmp.Sconto1 = reader[14] as double? ?? default(double);
                                tmp.Sconto2 = reader[15] as double? ?? default(double);
                                tmp.Sconto3 = reader[16] as double? ?? default(double);
                                tmp.Sconto4 = reader[17] as double? ?? default(double);
                                tmp.Sconto5 = reader[18] as double? ?? default(double);
                                tmp.TipoUltimoSconto = reader[19] as string;
                                tmp.QuantitaImpegnoMinimo = reader[20] as double? ?? default(double);
                                tmp.QuantitaSconto = reader[21] as double? ?? default(double);
                                tmp.ImportoSconto = reader[22] as double? ?? default(double);
                                tmp.PrezzoNetto = reader[23] as double? ?? default(double);
                                tmp.CodiceIva = reader[24] as string;
                                tmp.TipoProvvigione = reader[25] as string;
                                tmp.Provviggione = reader[26] as int? ?? default(int);
                                tmp.QuantitaConsegnata = reader[27] as double? ?? default(double);
                                tmp.QuantitaNonConsegnata = reader[28] as double? ?? default(double);
                                tmp.CodiceAzienda = reader[29] as string;
                                tmp.QuantitaTotale = reader[30] as double? ?? default(double);
                                tmp.CodiceInternoOrdine = reader[31] as double? ?? default(double);
                                tmp.QuantitaDaEvadere = reader[32] as double? ?? default(double);
                                tmp.IDMovimento = reader[33] as double? ?? default(double);
                                tmp.QuantitaMag01 = reader[34] as double? ?? default(double);
                                tmp.Prezzo01 = reader[35] as double? ?? default(double);
                                tmp.QuantitaMag02 = reader[36] as double? ?? default(double);
                                tmp.Prezzo02 = reader[37] as double? ?? default(double);
                                // The where clause only admits rows with descrizione NULL, so
                                // Descrizione is always null in the objects this method returns.
                                tmp.Descrizione = reader[38] as string;
                                tmp.Tracciabilita = reader[39] as string;
                                tmp.Centro = reader[40] as string;
                                tmp.TipoMovimento = reader[41] as string;
                                tmp.RiferimentoLotto = reader[42] as string;
                                tmp.CausaleAnnRiga = reader[43] as string;
                                tmp.CausaleRiga = reader[44] as string;
                                // Data is read last because the query selects it last. Moving it
                                // back to the front would require renumbering every ordinal above.
                                tmp.Data = reader[45] as DateTime? ?? default(DateTime);


                                // Rows arrive ordered by id, so the list is in ascending
                                // IDOrdineMovimento order.
                                list.Add(tmp);
                            }

                            // An empty list means the order has no line with a NULL descrizione,
                            // for example when every line has already been updated with a non-null
                            // Descrizione.
                            return list;
                        }
                    }
                }
            }
            catch (Exception exc)
            {
                Logs.LogFile(exc, true, Assembly.GetExecutingAssembly());
            }

            // Reached only after a logged exception.
            return null;
        }

        /// <summary>
        /// Writes the delivered and undelivered quantities and descrizione of one line, matched by
        /// CodiceInternoOrdine and IDOrdineMovimento. Failures are logged and rethrown to the
        /// caller.
        /// </summary>
        public void UpdateOrdiniMovimentiQuantitaConsegnata(OrdiniMovimenti ordiniMovimenti) {
            

            // Unlike the read methods, this one lets the caller see failures through the rethrow
            // in the catch.
            try
            {

                // The where clause needs both codintord and id to match, so an IDOrdineMovimento
                // from a different order updates nothing.
                string sql = @"UPDATE ORDINIMOVIM
                                SET qtconsegnata = @qtconsegnata" +
                               ",qtnonconsegnata=@qtnonconsegnata" +
                               ",descrizione=@descrizione" +
                               " where codintord=@codintord and  id=@id";

                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    // Every parameter is added before the connection is opened, so a null
                    // ordiniMovimenti fails on the first property access, before any connection is
                    // made.
                    SqlCommand cmd = new SqlCommand(sql, conn);
                    cmd.Parameters.AddWithValue("@qtconsegnata", ordiniMovimenti.QuantitaConsegnata);
                    cmd.Parameters.AddWithValue("@qtnonconsegnata", ordiniMovimenti.QuantitaNonConsegnata);
                    // A null Descrizione is sent as DBNull, which clears the column to NULL and
                    // puts the line back into the results of
                    // GetOrdiniMovimentoVerificaQuantitaArrivata.
                    cmd.Parameters.AddWithValue("@descrizione", (object)ordiniMovimenti.Descrizione ?? DBNull.Value);
                    // CodiceInternoOrdine is a double, so the parameter is inferred as a floating
                    // type and compared with codintord by SQL Server's conversion rules.
                    cmd.Parameters.AddWithValue("@codintord", ordiniMovimenti.CodiceInternoOrdine);
                    cmd.Parameters.AddWithValue("@id", ordiniMovimenti.IDOrdineMovimento);
                    cmd.Connection.Open();
                    // The count of affected rows is ignored, so a call that matches no row
                    // completes without any error or signal.
                    cmd.ExecuteNonQuery();
                }

            }
            catch (Exception exc)
            {
                // Logging happens before the rethrow, so the exception is recorded here and then
                // handled again by whatever code called this method.
                Logs.LogFile(exc, true, Assembly.GetExecutingAssembly());
                // A bare throw keeps the original stack trace when the exception reaches the
                // caller.
                throw;
            }
        }

    }
}
