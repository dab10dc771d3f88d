/*
 * Reads order data for the current company from SQL Server into model objects. It returns either
 * the lines of one order, joined to their article master data and carrying a linked warehouse
 * movement id or the supplier's article code plus header delivery-note fields, or the order
 * headers of one document type dated within a day range. Each method opens its own connection from
 * ConnectionString, filters on the shared CodiceAzienda value, reads each row by column position
 * and turns NULLs into fixed defaults. The select list and the rdr[n] indexes must therefore
 * change together. A list is returned on success, empty when nothing matches, and null after any
 * exception, which is logged first.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using Elvelix.DataModel;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataModel.StoreProcedureModel;
using Elvelix.Tools;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        /// <summary>
        /// contiene la query per ricavare gli ordini per paremetti specifici.
        /// </summary>
        /// <param name="codiceInternoOrdine">Solo il codice interno dell'ordine</param>
        public List<OrdiniMovimentoArticoli> GetOrdiniMovimentoMovMagArticoli(int codiceInternoOrdine)
        {
            // Everything below runs inside this try, including opening the connection. Any
            // failure, whether from the connection, the SQL or a cast, ends in the catch and
            // yields null instead of a partial list.
            try
            {
                // The list is created before the query runs, so an order with no matching lines
                // gives an empty list rather than null.
                var ordiniArticoli = new List<OrdiniMovimentoArticoli>();
                using (var connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    // The int order code is written into the text twice: once in the correlated
                    // MOVMAG subquery and once in the outer filter. Positions are 0–11 from
                    // ORDINIMOVIM, 12–14 from ARTANAG, 15 qtnonconsegnata and 16 the IDMovMag
                    // subquery. The inner join keeps only order lines whose article exists in
                    // ARTANAG.
                    var querySql =
                        @"select ORDINIMOVIM.data,ORDINIMOVIM.codiceintart,ORDINIMOVIM.unitmisura,ORDINIMOVIM.qtcartoni,ORDINIMOVIM.qtpedane,
		                        ORDINIMOVIM.qtconsegnata,ORDINIMOVIM.qtpezzi,ORDINIMOVIM.qttotale, ORDINIMOVIM.cartxstrato,ORDINIMOVIM.qtstrati,ORDINIMOVIM.cartxpedane,
		                        ORDINIMOVIM.pzxcartoni, ARTANAG.codice,ARTANAG.descrizione,ARTANAG.famiglia,ORDINIMOVIM.qtnonconsegnata,
                                (select top 1 id from MOVMAG where MOVMAG.codintord = " + codiceInternoOrdine + @" and MOVMAG.codiceintart = ARTANAG.codiceint) as IDMovMag
                                from ORDINIMOVIM 
                                Inner Join ARTANAG on ORDINIMOVIM.codiceintart = ARTANAG.codiceint
                                where ORDINIMOVIM.codintord=" + codiceInternoOrdine + " and ORDINIMOVIM.codazienda=@codAzienda";

                    using (var cmd = new SqlCommand(querySql, connection))
                    {
                        // A null CodiceAzienda is sent as an empty string, so the parameter always
                        // carries a value.
                        cmd.Parameters.AddWithValue("@codAzienda", CodiceAzienda ?? string.Empty);
                        using (SqlDataReader rdr = cmd.ExecuteReader())
                        {
                            // Each row becomes one new OrdiniMovimentoArticoli, so nothing is
                            // shared between rows.
                            while (rdr.Read())
                            {
                                var ordineArticolo = new OrdiniMovimentoArticoli();
                                // Both nested objects must exist before the property assignments
                                // below, which write straight into them.
                                ordineArticolo.AnagraficaArticoli = new AnagraficaArticoli();
                                ordineArticolo.OrdiniMovimenti = new OrdiniMovimenti();
                                // The order code is not in the select list, so it is copied from
                                // the argument onto every line.
                                ordineArticolo.OrdiniMovimenti.CodiceInternoOrdine = codiceInternoOrdine;
                                // A NULL column arrives as DBNull, so the as-cast yields null and
                                // the fallback applies. Here that is new DateTime(), which is
                                // 0001-01-01.
                                ordineArticolo.OrdiniMovimenti.Data = rdr[0] as DateTime? ?? new DateTime();
                                ordineArticolo.OrdiniMovimenti.CodiceInternoArticolo = rdr[1] as string;
                                ordineArticolo.OrdiniMovimenti.UnitaMisura = rdr[2] as string;
                                // The as-cast gives a value only when the boxed object is exactly
                                // a double, which a SQL float column produces. Anything else,
                                // including DBNull, becomes 0.
                                ordineArticolo.OrdiniMovimenti.QuantitaCartoni = rdr[3] as double? ?? 0;
                                ordineArticolo.OrdiniMovimenti.QuantitaPedane = rdr[4] as double? ?? 0;
                                ordineArticolo.OrdiniMovimenti.QuantitaConsegnata = rdr[5] as double? ?? 0;
                                ordineArticolo.OrdiniMovimenti.QuantitaPezzi = rdr[6] as double? ?? 0;
                                ordineArticolo.OrdiniMovimenti.QuantitaTotale = rdr[7] as double? ?? 0;
                                // Carton counts per layer and per pallet are read as int, so they
                                // need an int column to be read as anything other than 0.
                                ordineArticolo.OrdiniMovimenti.CartoniXStrato = rdr[8] as int? ?? 0;
                                ordineArticolo.OrdiniMovimenti.QuantitaStrati = rdr[9] as double? ?? 0;
                                ordineArticolo.OrdiniMovimenti.CartoniXPedane = rdr[10] as int? ?? 0;
                                ordineArticolo.OrdiniMovimenti.PezziXCartoni = rdr[11] as double? ?? 0;
                                // Index 16 is the MOVMAG subquery: the id of a movement row for
                                // the same order and article, or 0 when there is none.
                                ordineArticolo.IDMovMag = rdr[16] as int? ?? 0;
                                ordineArticolo.AnagraficaArticoli.Codice = rdr[12] as string;
                                ordineArticolo.AnagraficaArticoli.Descrizione = rdr[13] as string;
                                ordineArticolo.AnagraficaArticoli.Famiglia = rdr[14] as string;
                                ordiniArticoli.Add(ordineArticolo);
                            }
                            // Returning from inside the using blocks disposes the reader, the
                            // command and the connection, in that order, before the list reaches
                            // the caller.
                            return ordiniArticoli;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception from the steps above is logged here and not rethrown.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            // Reached only after an exception, since the success path returns from inside the
            // usings.
            return null;
        }

        /// <summary>
        /// Contiene la query ha fini logistici che ha 3 join: ARTANAG, ORDINITESTATE, ARTFORN
        /// </summary>
        /// <param name="codiceInternoOrdine">Solo il codice interno dell'ordine</param>
        /// <param name="codiceFornitore">Serve per follim codice articolo fornotore che ha sul join le condizioni codiceFornitore</param>
        public List<OrdiniMovimentoArticoli> GetOrdiniMovimento(int codiceInternoOrdine, string codiceFornitore)
        {
            try
            {
                // Same approach as GetOrdiniMovimentoMovMagArticoli, with a header object added
                // and extra columns read from the same kind of row.
                var ordiniArticoli = new List<OrdiniMovimentoArticoli>();
                using (var connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    // Indices 0–15 match the previous query. Index 16 is the supplier article code
                    // from ARTFORN, 17–19 are delivery-note number, delivery-note date and
                    // expected delivery date from ORDINITESTATE, and 20 is ARTANAG.codreparto. The
                    // inner join on ORDINITESTATE drops lines that have no header and yields one
                    // row for each matching header.
                    var querySql =
                        @"select ORDINIMOVIM.data,ORDINIMOVIM.codiceintart,ORDINIMOVIM.unitmisura,ORDINIMOVIM.qtcartoni,ORDINIMOVIM.qtpedane,
                                    ORDINIMOVIM.qtconsegnata,ORDINIMOVIM.qtpezzi,ORDINIMOVIM.qttotale, ORDINIMOVIM.cartxstrato,ORDINIMOVIM.qtstrati,ORDINIMOVIM.cartxpedane,
                                    ORDINIMOVIM.pzxcartoni, ARTANAG.codice,ARTANAG.descrizione,ARTANAG.famiglia,ORDINIMOVIM.qtnonconsegnata,
                                    (select top 1 codiceartforn from ARTFORN 
                                    where codiceintart=ORDINIMOVIM.codiceintart and codiceforn = @codiceFornitore) as codiceArticoloFornitore,
                                    ORDINITESTATE.numbollafor, ORDINITESTATE.databollafor, ORDINITESTATE.dtconsegna,
                                    ARTANAG.codreparto
                                    from ORDINIMOVIM
                                    Inner Join ARTANAG on ORDINIMOVIM.codiceintart = ARTANAG.codiceint
                                    inner join ORDINITESTATE on ORDINITESTATE.codiceordine= ORDINIMOVIM.codintord
                                    where ORDINIMOVIM.codintord=" + codiceInternoOrdine + " and ORDINIMOVIM.codazienda=@codAzienda";

                    using (var cmd = new SqlCommand(querySql, connection))
                    {
                        // The first character of the supplier code is dropped before matching
                        // ARTFORN.codiceforn; for example, "F0042" is sent as "0042". A null or
                        // empty codiceFornitore throws here, which the catch turns into a null
                        // result.
                        cmd.Parameters.AddWithValue("@codiceFornitore", codiceFornitore.Substring(1, codiceFornitore.Length - 1));
                        cmd.Parameters.AddWithValue("@codAzienda", CodiceAzienda ?? string.Empty);
                        using (SqlDataReader rdr = cmd.ExecuteReader())
                        {
                            while (rdr.Read())
                            {
                                var ordineArticolo = new OrdiniMovimentoArticoli();
                                ordineArticolo.AnagraficaArticoli = new AnagraficaArticoli();
                                ordineArticolo.OrdiniMovimenti = new OrdiniMovimenti();
                                // Only this method fills OrdiniTestate, so callers of the other
                                // line query get it unset.
                                ordineArticolo.OrdiniTestate = new OrdiniTestate();
                                ordineArticolo.OrdiniMovimenti.CodiceInternoOrdine = codiceInternoOrdine;
                                ordineArticolo.OrdiniMovimenti.Data = rdr[0] as DateTime? ?? new DateTime();
                                ordineArticolo.OrdiniMovimenti.CodiceInternoArticolo = rdr[1] as string;
                                ordineArticolo.OrdiniMovimenti.UnitaMisura = rdr[2] as string;
                                ordineArticolo.OrdiniMovimenti.QuantitaCartoni = rdr[3] as double? ?? 0;
                                ordineArticolo.OrdiniMovimenti.QuantitaPedane = rdr[4] as double? ?? 0;
                                ordineArticolo.OrdiniMovimenti.QuantitaConsegnata = rdr[5] as double? ?? 0;
                                ordineArticolo.OrdiniMovimenti.QuantitaPezzi = rdr[6] as double? ?? 0;
                                ordineArticolo.OrdiniMovimenti.QuantitaTotale = rdr[7] as double? ?? 0;
                                ordineArticolo.OrdiniMovimenti.CartoniXStrato = rdr[8] as int? ?? 0;
                                ordineArticolo.OrdiniMovimenti.QuantitaStrati = rdr[9] as double? ?? 0;
                                ordineArticolo.OrdiniMovimenti.CartoniXPedane = rdr[10] as int? ?? 0;
                                ordineArticolo.OrdiniMovimenti.PezziXCartoni = rdr[11] as double? ?? 0;
                                // This is null when ARTFORN has no row for this article and
                                // supplier, because the subquery then returns NULL.
                                ordineArticolo.CodiceArticoloFornitore = rdr[16] as string;
                                ordineArticolo.AnagraficaArticoli.Codice = rdr[12] as string;
                                ordineArticolo.AnagraficaArticoli.Descrizione = rdr[13] as string;
                                ordineArticolo.AnagraficaArticoli.Famiglia = rdr[14] as string;
                                // codreparto sits at index 20, after the three header columns, not
                                // next to the other ARTANAG fields.
                                ordineArticolo.AnagraficaArticoli.CodiceReparto = rdr[20] as int? ?? 0;
                                // Header fields are repeated on every line of the same order,
                                // since the join copies them onto each row.
                                ordineArticolo.OrdiniTestate.NumeroBollaFornitore = rdr[17] as int? ?? 0;
                                ordineArticolo.OrdiniTestate.DataBollaFornitore = rdr[18] as DateTime? ?? new DateTime();
                                ordineArticolo.OrdiniTestate.DataPrevistaConsegna = rdr[19] as DateTime? ?? new DateTime();
                                ordiniArticoli.Add(ordineArticolo);
                            }
                            return ordiniArticoli;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            // Reached only after an exception was logged.
            return null;
        }

        #region OrdineMultiploTestate
        /// <summary>
        /// Return una lista di ordini incrociati tra la testata e il dettaglio per data fra un intervallo.
        /// diventa una lista di ordini che puo essere passata come itemsource a un datagrid. Non contiene articoli , solo l'ordine (righe con dati di intestazione)
        /// </summary>
        public List<OrdineMultiploTestate> GetOrdineMultiploTestate(string tipoDoc, DateTime inizio, DateTime fine)
        {
            try
            {
                // Only the date part of inizio is kept, so the range starts at midnight of that
                // day whatever its time.
                string dataFiltroInizio = inizio.ToString("yyyyMMdd");
                // The upper bound is the day after fine, formatted as yyyyMMdd, so it means
                // midnight at the start of that day. For example, fine = 2024-03-10 gives
                // '20240311', which includes every time on 10 March and excludes 11 March from
                // midnight on.
                string dataFiltroFine = fine.AddDays(1).ToString("yyyyMMdd");
                // An empty list means no headers matched; null is reserved for failures.
                var ordini = new List<OrdineMultiploTestate>();

                using (var connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();

                    // Only rows with StatoRecord '1' are returned. The yyyyMMdd literals are
                    // compared with DataDocumento using >= and <, giving a half-open day range.
                    // The select yields 47 columns, read below as indices 0–46. The client name
                    // comes from ANACLIFOR via a subquery, and coalesce turns a missing match into
                    // an empty string.
                    string querySql =
                        @"select	IDOrdineMultiploTestate,StatoRecord,DataModifica,WorkstationUtente,DataDocumento,Numero,NumeroAlfa,	
		                                    IDCliente,CodicePagamento,CodiceSpedizione,CodiceAgente,CodiceListino,CodiceDestinazione,StatoDocumento,
		                                    TotaleDocumento,TotaleIvaDocumento,	TotaleImponibileDocumento,DataPrevistaConsegna,DataConsegna,
                                            Acconto,SpeseTrasporto,SpeseAccessorie,SpeseIncasso,SpeseArt15,CodiceEsenzioneIva,
                                            Sconto1,Sconto2,Sconto3,Sconto4,Sconto5,CodiceCausaleMagazzino,IDMagazzino,Porto,AspettoBeni,Peso,NumeroColli,
                                            Note,DataOraTrasporto,TipoDocumento,DataInizioPagamento,CodiceCausaleContabile,SpeseTrasportoPercentuale,CodiceAzienda,
                                            IDDocumentoRiferimento,
                                            coalesce((select ragsoc from ANACLIFOR where codana=IDCliente),'') as ragioneSocialeCliente,
                                            IsLocked,LockedBy
                                    from OrdineMultiploTestate
                                    where StatoRecord='1' and (DataDocumento >= '" + dataFiltroInizio + "' and DataDocumento < '" + dataFiltroFine + "') and TipoDocumento=@tipoDoc and CodiceAzienda=@codAzienda";

                    using (var cmd = new SqlCommand(querySql, connection))
                    {
                        // A null tipoDoc is sent as an empty string and matches only headers with
                        // an empty TipoDocumento.
                        cmd.Parameters.AddWithValue("@tipoDoc", tipoDoc ?? string.Empty);
                        cmd.Parameters.AddWithValue("@codAzienda", CodiceAzienda ?? string.Empty);
                        using (SqlDataReader rdr = cmd.ExecuteReader())
                        {
                            // Header values are copied field by field. Value types fall back to 0,
                            // false or 0001-01-01 when the column is NULL or of another type, and
                            // strings stay null.
                            while (rdr.Read())
                            {
                                var ordine = new OrdineMultiploTestate();
                                // The id is read as long, so the column must come back as a boxed
                                // Int64 (a bigint) to be read as anything other than 0.
                                ordine.IDOrdineMultiploTestate = rdr[0] as long? ?? 0;
                                ordine.StatoRecord = rdr[1] as string;
                                ordine.DataModifica = rdr[2] as DateTime? ?? new DateTime();
                                ordine.WorkstationUtente = rdr[3] as string;
                                ordine.DataDocumento = rdr[4] as DateTime? ?? new DateTime();
                                ordine.Numero = rdr[5] as int? ?? 0;
                                ordine.NumeroAlfa = rdr[6] as string;
                                ordine.IDCliente = rdr[7] as string;
                                ordine.CodicePagamento = rdr[8] as string;
                                ordine.CodiceSpedizione = rdr[9] as string;
                                ordine.CodiceAgente = rdr[10] as string;
                                ordine.CodiceListino = rdr[11] as string;
                                // CodiceDestinazione is an int here, unlike the other Codice
                                // fields, which are strings.
                                ordine.CodiceDestinazione = rdr[12] as int? ?? 0;
                                ordine.StatoDocumento = rdr[13] as string;
                                // Money and discount fields are read as decimal and become 0 when
                                // NULL.
                                ordine.TotaleDocumento = rdr[14] as decimal? ?? new decimal(0);
                                ordine.TotaleIvaDocumento = rdr[15] as decimal? ?? new decimal(0);
                                ordine.TotaleImponibileDocumento = rdr[16] as decimal? ?? new decimal(0);
                                ordine.DataPrevistaConsegna = rdr[17] as DateTime? ?? new DateTime();
                                ordine.DataConsegna = rdr[18] as DateTime? ?? new DateTime();
                                ordine.Acconto = rdr[19] as decimal? ?? new decimal(0);
                                ordine.SpeseTrasporto = rdr[20] as decimal? ?? new decimal(0);
                                ordine.SpeseAccessorie = rdr[21] as decimal? ?? new decimal(0);
                                ordine.SpeseIncasso = rdr[22] as decimal? ?? new decimal(0);
                                ordine.SpeseArt15 = rdr[23] as decimal? ?? new decimal(0);
                                ordine.CodiceEsenzioneIva = rdr[24] as string;
                                ordine.Sconto1 = rdr[25] as decimal? ?? new decimal(0);
                                ordine.Sconto2 = rdr[26] as decimal? ?? new decimal(0);
                                ordine.Sconto3 = rdr[27] as decimal? ?? new decimal(0);
                                ordine.Sconto4 = rdr[28] as decimal? ?? new decimal(0);
                                ordine.Sconto5 = rdr[29] as decimal? ?? new decimal(0);
                                ordine.CodiceCausaleMagazzino = rdr[30] as string;
                                ordine.IDMagazzino = rdr[31] as int? ?? 0;
                                ordine.Porto = rdr[32] as string;
                                ordine.AspettoBeni = rdr[33] as string;
                                ordine.Peso = rdr[34] as decimal? ?? new decimal(0);
                                ordine.NumeroColli = rdr[35] as int? ?? 0;
                                ordine.Note = rdr[36] as string;
                                // The fallback is default(DateTime?), so a NULL transport date
                                // stays null. DataConsegna above becomes 0001-01-01 instead.
                                ordine.DataOraTrasporto = rdr[37] as DateTime? ?? default(DateTime?);
                                ordine.TipoDocumento = rdr[38] as string;
                                // DataInizioPagamento also stays null when the column is NULL.
                                ordine.DataInizioPagamento = rdr[39] as DateTime? ?? default(DateTime?);
                                ordine.CodiceCausaleContabile = rdr[40] as string;
                                ordine.SpeseTrasportoPercentuale = rdr[41] as decimal? ?? 0;
                                ordine.CodiceAzienda = rdr[42] as string;
                                ordine.IDDocumentoRiferimento = rdr[43] as long? ?? 0;
                                // Because of the coalesce in the query, Cliente is an empty string
                                // rather than null when the client code has no match.
                                ordine.Cliente = rdr[44] as string;
                                // IsLocked reads a bit column as bool and is false when NULL;
                                // LockedBy below stays null in that case.
                                ordine.IsLocked = rdr[45] as bool? ?? false;
                                ordine.LockedBy = rdr[46] as string;
                                ordini.Add(ordine);
                            }
                            // The list holds the headers in the order the database returned them,
                            // since the query has no ORDER BY.
                            return ordini;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Exceptions are logged here and not rethrown, so the caller sees only the null
                // return.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            // Null here always means an exception happened, never that no header matched.
            return null;
        }
        #endregion
    }
}
