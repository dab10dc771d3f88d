/*
 * Reads warehouse lot data from SQL Server with hand-written SELECT statements and maps each row
 * by column position into the StoreProcedureModel composite objects. Each method opens its own
 * SqlConnection from ConnectionString, runs one query through a SqlDataReader, and fills the
 * nested model objects with `as` casts plus `??` fallbacks, so a NULL or differently typed column
 * becomes 0, default(DateTime) or null. The two list methods catch and log any exception and
 * return null. The two single-record methods let exceptions propagate. The history method combines
 * one key lookup with calls to other methods of this partial class.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using Elvelix.DataModel;
using StoreProcedureModel = Elvelix.DataModel.StoreProcedureModel;
using Elvelix.Tools;
using System.Reflection;



namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {

        #region Custom Methods


        #region Articoli

        /// <summary>
        /// Metodo per la ricerca dei dati su articoli
        /// </summary>
        /// <param name="IDPartiteMagazzinoDettaglio"></param>
        /// <returns></returns>
        
        public StoreProcedureModel.ArticoloMagazzinoDettaglio GetArticoliMagazzinoDettagli(long IDPartiteMagazzinoDettaglio)
        {
            // A new connection is opened on every call, and the using block disposes it on every
            // exit path, including the early return from inside the reader.
            using (SqlConnection conn=new SqlConnection(ConnectionString))
            {
                conn.Open();
                // The query joins a detail row to its header, the header to the order where
                // IDDocumentoOrigine equals codiceordine, and the order to the registry row whose
                // codana, prefixed with the character '2', equals codclifor. Because every join is
                // inner, a detail row missing any of these links yields no row. The reader indexes
                // below depend on this exact column order: 0-14 detail, 15-28 header, 29-34 order,
                // 35-45 registry, 46 header id, 47-48 detail dates, 49-63 order costs, discounts
                // and totals.
                string sqlSelect = @"select PartiteMagazzinoDettaglio.Matricola,PartiteMagazzinoDettaglio.IDMappaInizio, PartiteMagazzinoDettaglio.IDMappaFine, PartiteMagazzinoDettaglio.RiferimentoMappaInizio, PartiteMagazzinoDettaglio.RiferimentoMappaFine, PartiteMagazzinoDettaglio.CausalePartiteDettaglio, PartiteMagazzinoDettaglio.QuantitaColli, PartiteMagazzinoDettaglio.QuantitaPezzi,PartiteMagazzinoDettaglio.ColliXPallet,PartiteMagazzinoDettaglio.PezziXCollo,PartiteMagazzinoDettaglio.Blister, PartiteMagazzinoDettaglio.NomeOperatore,PartiteMagazzinoDettaglio.Sospensioni,PartiteMagazzinoDettaglio.CodiceInterlocutore, PartiteMagazzinoDettaglio.Giacenza,
                                PartiteMagazzinoTestate.Tipo, PartiteMagazzinoTestate.Data, PartiteMagazzinoTestate.RiferimentoMappa,PartiteMagazzinoTestate.CodiceMappa, PartiteMagazzinoTestate.QuantitaColli, PartiteMagazzinoTestate.QuantitaPezzi,PartiteMagazzinoTestate.ColliXPallet,PartiteMagazzinoTestate.PezziXCollo,PartiteMagazzinoTestate.Blister,PartiteMagazzinoTestate.TabellaOrigine, PartiteMagazzinoTestate.IDMovMag, PartiteMagazzinoTestate.IDLotto, PartiteMagazzinoTestate.IDDocumentoOrigine, PartiteMagazzinoTestate.IDClasseDimensionale,
                                ORDINITESTATE.data, ORDINITESTATE.numero,ORDINITESTATE.numeroalfa,ORDINITESTATE.numbollafor,ORDINITESTATE.databollafor,ORDINITESTATE.dtconsegna,
                                ANACLIFOR.codicefisc,ANACLIFOR.partitaiva,ANACLIFOR.ragsoc, ANACLIFOR.indirizzo,ANACLIFOR.cap, ANACLIFOR.comune, ANACLIFOR.provincia,ANACLIFOR.telefono,ANACLIFOR.fax,ANACLIFOR.email,ANACLIFOR.Sito,
                                PartiteMagazzinoTestate.IDPartiteMagazzinoTestate, PartiteMagazzinoDettaglio.DataInizio, PartiteMagazzinoDettaglio.DataFine,
                                ORDINITESTATE.acconto, ORDINITESTATE.spesetra, ORDINITESTATE.speseacc, ORDINITESTATE.speseinc, ORDINITESTATE.speseart15, ORDINITESTATE.sc1, ORDINITESTATE.sc2, ORDINITESTATE.sc3, ORDINITESTATE.sc4, ORDINITESTATE.sc5,
                                ORDINITESTATE.TotFat, ORDINITESTATE.TotIv, ORDINITESTATE.datafattfor, ORDINITESTATE.numfattfor, ORDINITESTATE.DataTv
                                 from PartiteMagazzinoDettaglio 
                                inner join PartiteMagazzinoTestate on PartiteMagazzinoTestate.IDPartiteMagazzinoTestate = PartiteMagazzinoDettaglio.IDPartiteMagazzinoTestata
                                inner join ORDINITESTATE on ORDINITESTATE.codiceordine = PartiteMagazzinoTestate.IDDocumentoOrigine
                                inner join ANACLIFOR on '2'+ ANACLIFOR.codana = ORDINITESTATE.codclifor where PartiteMagazzinoDettaglio.IDPartiteMagazzinoDettaglio =" +IDPartiteMagazzinoDettaglio ; 
                using(SqlCommand comm=new SqlCommand(sqlSelect,conn))
                {
                    using (SqlDataReader read = comm.ExecuteReader())
                    {
                        // Only the first row is mapped and any further rows are ignored. When
                        // there is no row, control falls through to the null return.
                        if (read.Read())
                        {

                            // Header fields come from indexes 15-28 and 46, order fields from
                            // 29-34 and 49-63, and supplier fields from 36-45. AnagraficaArticoli
                            // is only an empty instance and is not filled from this query. Each
                            // `as` cast gives null both for DBNull and for a value whose CLR type
                            // differs, for example a decimal read as double?, so the fallback
                            // applies. As an example, a NULL QuantitaColli ends up as 0.
                            return new StoreProcedureModel.ArticoloMagazzinoDettaglio()
                            {
                                AnagraficaArticoli = new DataModel.DataBaseModel.AnagraficaArticoli(),

                                
                                PartiteMagazzinoTestate = new DataModel.DataBaseModel.PartiteMagazzinoTestate()
                                {
                                    Tipo = read[15] as string,
                                    Data = read[16] as DateTime? ?? default(DateTime),
                                    RiferimentoMappa = read[17] as string,
                                    CodiceMappa= read[18] as string,
                                    QuantitaColli = read[19] as double? ?? 0,
                                    QuantitaPezzi = read[20] as double? ?? 0,
                                    ColliXPallet = read[21] as int? ?? 0,
                                    PezziXCollo = read[22] as double? ?? 0,
                                    Blister = read[23] as int? ?? 0,
                                    TabellaOrigine = read[24] as string,
                                    IDMovimentoMagazzino = read[25] as int? ?? 0,
                                    IDLotto = read[26] as int? ?? 0,
                                    IDDocumentoOrigine = read[27] as int? ?? 0,
                                    IDClasseDimensionale = read[28] as int? ?? 0,
                                    IDPartiteMagazzinoTestate= read[46] as long? ?? 0

                            },
                                OrdiniTestate= new DataModel.DataBaseModel.OrdiniTestate()
                                {
                                    Data = read[29] as DateTime? ?? default(DateTime),


                                    Numero = read[30] as int? ?? 0,
                                    NumeroAlfa= read[31] as string ,

                                    NumeroBollaFornitore= read[32] as int? ?? 0,
                                    DataBollaFornitore = read[33] as DateTime? ?? default(DateTime),
                                    DataPrevistaConsegna = read[34] as DateTime? ?? default(DateTime),

                                    
                                    //Costi
                                    Acconto= read[49] as double? ?? 0,
                                    SpeseTrasporto = read[50] as double? ?? 0,
                                    SpeseAccessorie = read[51] as double? ?? 0,
                                    SpeseIncasso = read[52] as double? ?? 0,
                                    SpeseArt15 = read[53] as double? ?? 0,


                                    //Sconti
                                    Sconto1 = read[54] as double ? ?? 0,
                                    Sconto2 = read[55] as double? ?? 0,
                                    Sconto3 = read[56] as double? ?? 0,
                                    Sconto4 = read[57] as double? ?? 0,
                                    Sconto5 = read[58] as double? ?? 0,
                                    TotaleFattura = read[59] as double? ?? 0,
                                    TotaleIva = read[60] as double? ?? 0,
                                    DataFattura = read[61] as DateTime? ?? default(DateTime),
                                    NumeroFatturaFornitore = read[62] as int? ?? 0,
                                    DataConsegna = read[63] as DateTime? ?? default(DateTime),

                                }

                           ,
                                AnagraficaFornitori= new DataModel.DataBaseModel.Anagrafica()
                                {
                                    PartitaIva= read[36] as string ,
                                    RagioneSociale = read[37] as string ,
                                    Indirizzo = read[38] as string ,
                                    Cap = read[39] as string ,
                                    Comune = read[40] as string ,
                                    Provincia = read[41] as string ,
                                    Telefono = read[42] as string ,
                                    Fax = read[43] as string ,
                                    Email = read[44] as string ,
                                     Sito= read[45] as string 
                                }
                               ,

                            };
                        }
                    }
                }
            }

            // Reached only when no row matches the id, so callers must expect null for an unknown
            // or unlinked detail row.
            return null;
        }

        /// <summary>
        /// Lists the movement lines of one order, selected by its internal code on codintord. Each
        /// line carries its article's description and code and a count of promotion rows for that
        /// article.
        /// </summary>
        public List<StoreProcedureModel.OrdiniMovimentoArticoli> GetOrdiniMovimentoArticoli(double codiceInternoOrdine)
        {
            // Any exception while connecting, querying or reading is logged and turns into a null
            // return. A valid order with no lines yields an empty list instead, so callers can
            // tell the two cases apart.
            try
            {
               var ordiniMovimentoArticoli=new List<StoreProcedureModel.OrdiniMovimentoArticoli>();
                using (SqlConnection conn=new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    // The correlated subquery counts ARTLIST rows for the line's article where
                    // both dal and al are set. When there are none, the grouped subquery returns
                    // no row, the column is NULL, and NumeroPromozioni becomes 0. The double
                    // parameter is concatenated into the filter on codintord.
                    string sqlSelect = @"select ORDINIMOVIM.id, ORDINIMOVIM.data, ORDINIMOVIM.numero,ORDINIMOVIM.codiceintart,
                                ORDINIMOVIM.unitmisura,ORDINIMOVIM.qtpedane,ORDINIMOVIM.qtcartoni,ORDINIMOVIM.cartxpedane,
                                ORDINIMOVIM.qtstrati,ORDINIMOVIM.cartxstrato,ORDINIMOVIM.qtpezzi,ORDINIMOVIM.pzxcartoni,
                                ORDINIMOVIM.qttotale,ORDINIMOVIM.qtconsegnata,ORDINIMOVIM.codintord,
                                articoli.descrizione, articoli.codice,
		                        (select count(*) as tot
		                        from ARTLIST
		                        inner join ARTANAG on ARTANAG.codiceint = ARTLIST.codiceintart
		                        where dal is not null and al is not null and codiceintart=articoli.codiceint
		                        group by ARTLIST.codiceintart) as NumeroPromozioni
                                from ORDINIMOVIM 
                                inner join ARTANAG as articoli on articoli.codiceint = ORDINIMOVIM.codiceintart
                                where ORDINIMOVIM.codintord=" + codiceInternoOrdine;
                    using (SqlCommand comm = new SqlCommand(sqlSelect, conn))
                    {
                        using (SqlDataReader read = comm.ExecuteReader())
                        {
                            // One result object is built per row, in whatever order the server
                            // returns them, since the query has no ORDER BY.
                            while (read.Read())
                            {
                                // Indexes 0-14 fill the movement and 15-16 fill the article.
                                // CodiceInternoOrdine is read as double?, matching the method's
                                // parameter type, while CodiceInternoArticolo is read as a string.
                                var anagraficaArticoli = new StoreProcedureModel.OrdiniMovimentoArticoli()
                                {
                                    OrdiniMovimenti = new DataModel.DataBaseModel.OrdiniMovimenti()
                                    {
                                        IDOrdineMovimento = read[0] as int? ?? 0,
                                        Data = read[1] as DateTime? ?? default(DateTime),
                                        Numero = read[2] as int? ?? 0,
                                        CodiceInternoArticolo = read[3] as string,
                                        UnitaMisura = read[4] as string,


                                        QuantitaPedane = read[5] as double? ?? 0,
                                        QuantitaCartoni = read[6] as double? ?? 0,
                                        CartoniXPedane = read[7] as int? ?? 0,
                                        QuantitaStrati = read[8] as double? ?? 0,
                                        CartoniXStrato = read[9] as double? ?? 0,
                                        QuantitaPezzi = read[10] as double? ?? 0,
                                        PezziXCartoni = read[11] as double? ?? 0,
                                        QuantitaTotale = read[12] as double? ?? 0,
                                        QuantitaConsegnata = read[13] as double? ?? 0,
                                        CodiceInternoOrdine = read[14] as double? ?? 0
                                    }
                                    ,
                                    AnagraficaArticoli = new DataModel.DataBaseModel.AnagraficaArticoli()
                                    {
                                      Descrizione= read[15] as string,
                                      Codice= read[16] as string,
                                    },
                                    NumeroPromozioni= read[17] as int? ?? 0
                                };
                                // The variable name says article registry, but each entry is a
                                // complete line object holding movement, article and promotion
                                // count.
                                ordiniMovimentoArticoli.Add(anagraficaArticoli);
                            }
                            // Returning inside the usings disposes the reader, command and
                            // connection before the list reaches the caller.
                            return ordiniMovimentoArticoli;
                        }
                    }
                }

                
            }
            catch (Exception ex)
            {
                // Logs the exception together with the executing assembly at error severity, then
                // execution continues to the null return.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }

            // Reached only after a logged exception.
            return null;
        }
   
        /// <summary>
        /// Returns the articles stocked at one warehouse map position, meaning detail rows whose
        /// IDMappaFine matches and whose Giacenza is above zero, limited to the current company
        /// code.
        /// </summary>
        public List<StoreProcedureModel.ArticoloMagazzinoDettaglio> GetAnagraficaArticoliByPostoMagazzino(int idMappaMagazzino)
        {
            try
            {
                var anagraficaArticoli = new List<StoreProcedureModel.ArticoloMagazzinoDettaglio>();
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    // The distinct applies to the whole selected row. Because that row includes
                    // IDPartiteMagazzinoDettaglio, only fully identical join results are
                    // collapsed, and two lots of the same article at one position stay as two
                    // entries.
                    string sqlSelect = @"select distinct ARTANAG.codice,ARTANAG.descrizione,ARTANAG.unmisura,ARTANAG.codiceint, 
                                        PartiteMagazzinoDettaglio.Giacenza, PartiteMagazzinoDettaglio.QuantitaColli, PartiteMagazzinoDettaglio.IDPartiteMagazzinoDettaglio,
                                        PartiteMagazzinoDettaglio.IDPartiteMagazzinoTestata
                                     from PartiteMagazzinoDettaglio 
                                     join ARTANAG on ARTANAG.codiceint = PartiteMagazzinoDettaglio.CodiceInternoArticolo
                                     where codazienda=@codiceAzienda and PartiteMagazzinoDettaglio.Giacenza>0 and PartiteMagazzinoDettaglio.IDMappaFine = " + idMappaMagazzino;
                    using (SqlCommand comm = new SqlCommand(sqlSelect, conn))
                    {
                        // The company code is bound as a parameter, and a null CodiceAzienda is
                        // replaced by an empty string before binding.
                        comm.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? "");
                        using (SqlDataReader read = comm.ExecuteReader())
                        {
                            while (read.Read())
                            {
                                // Indexes 0-3 fill the article and 4-7 fill the detail. The two
                                // ids are cast to long?, so a value stored as any other integer
                                // type would fall back to 0.
                                anagraficaArticoli.Add(new StoreProcedureModel.ArticoloMagazzinoDettaglio()
                                {
                                     AnagraficaArticoli=new DataModel.DataBaseModel.AnagraficaArticoli()
                                     {
                                         Codice=read[0] as string,
                                         Descrizione=read[1] as string,
                                         UnitaMisura = read[2] as string,
                                         CodiceInterno = read[3] as string
                                     },
                                   
                                        PartiteMagazzinoDettaglio= new DataModel.DataBaseModel.PartiteMagazzinoDettaglio()
                                    {
                                    Giacenza= read[4] as double? ?? 0,
                                    QuantitaColli=read[5] as double? ?? 0,
                                    IDPartiteMagazzinoDettaglio=read[6] as long? ??0,
                                    IDPartiteMagazzinoTestata=read[7] as long? ??0
                                    }
                                   
                                });
                            }
                            // An empty list here means the position holds no stock for this
                            // company.
                            return anagraficaArticoli;
                        }
                    }
                }


            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }

            // Reached only after a logged exception.
            return null;
        }

        

        #region  ArticoloMagazzinoStoricoMovimenti
        /// <summary>
        /// Assembles the history view of one lot header. A key query first finds the order code,
        /// the supplier code and the article's internal code. Separate lookups then load each part
        /// of the result in full, including all detail rows of the header.
        /// </summary>
        public StoreProcedureModel.ArticoloMagazzinoStoricoMovimenti GetArticoloMagazzinoStoricoMovimenti(long iDPartiteMagazzinoTestata)
        {
            using (SqlConnection conn = new SqlConnection(ConnectionString))
            {
                conn.Open();
                // This is the same header-to-order-to-registry chain as in the detail lookup, with
                // the '2' prefix on codana, but it returns only the three keys.
                string sqlSelect = @"select ORDINITESTATE.codiceordine,
		                                ANACLIFOR.codana,
		                                PartiteMagazzinoTestate.CodiceInternoArticolo
                                            from  PartiteMagazzinoTestate 
                                        inner join ORDINITESTATE on ORDINITESTATE.codiceordine = PartiteMagazzinoTestate.IDDocumentoOrigine
                                        inner join ANACLIFOR on '2'+ ANACLIFOR.codana = ORDINITESTATE.codclifor
                                        where PartiteMagazzinoTestate.IDPartiteMagazzinoTestate =" + iDPartiteMagazzinoTestata;
                // Creating every part in advance means the key assignments below never dereference
                // null. If the key query finds no row, the follow-up lookups still run, with
                // CodiceOrdine 0, a null supplier code and a null article code.
                var articoloMagazzinoStoricoMovimenti= new StoreProcedureModel.ArticoloMagazzinoStoricoMovimenti()
                {
                    AnagraficaArticoli = new DataModel.DataBaseModel.AnagraficaArticoli(),
                    AnagraficaFornitori = new DataModel.DataBaseModel.Anagrafica(),
                    PartiteMagazzinoTestate = new DataModel.DataBaseModel.PartiteMagazzinoTestate(),
                    OrdiniTestate = new DataModel.DataBaseModel.OrdiniTestate(),
                    PartiteMagazzinoDettaglio = new List<DataModel.DataBaseModel.PartiteMagazzinoDettaglio>()

                };

                using (SqlCommand comm = new SqlCommand(sqlSelect, conn))
                {
                    using (SqlDataReader read = comm.ExecuteReader())
                    {
                        // Only the first matching row supplies the keys.
                        if (read.Read())
                        {
                            // The order code is read as int?, so a value of any other type leaves
                            // CodiceOrdine at 0.
                            articoloMagazzinoStoricoMovimenti.OrdiniTestate.CodiceOrdine = read[0] as int? ?? 0;
                            articoloMagazzinoStoricoMovimenti.AnagraficaFornitori.Codice = read[1] as string;
                            articoloMagazzinoStoricoMovimenti.AnagraficaArticoli.CodiceInterno = read[2] as string;
                        }
                    }
                }
                // The following five calls replace every placeholder part, so the returned object
                // holds whatever those methods return. They run inside the using block, so this
                // connection stays open until they finish. There is no try block here, so
                // exceptions from any step reach the caller.
                articoloMagazzinoStoricoMovimenti.OrdiniTestate = GetOrdiniTestate(articoloMagazzinoStoricoMovimenti.OrdiniTestate.CodiceOrdine);
                // Prefixing '2' mirrors the join on codclifor, so the supplier lookup receives the
                // same key the order stores. When the key query found nothing, "2" + null
                // evaluates to "2".
                articoloMagazzinoStoricoMovimenti.AnagraficaFornitori = GetAnagraficaFornitore("2" + articoloMagazzinoStoricoMovimenti.AnagraficaFornitori.Codice);
                articoloMagazzinoStoricoMovimenti.AnagraficaArticoli = GetAnagraficaArticoliByCodiceInterno(articoloMagazzinoStoricoMovimenti.AnagraficaArticoli.CodiceInterno);
                // The header and its detail rows are fetched with the caller's id directly, so
                // this step does not depend on whether the key query matched.
                articoloMagazzinoStoricoMovimenti.PartiteMagazzinoTestate =  GetPartiteMagazzinoTestate(iDPartiteMagazzinoTestata);
                articoloMagazzinoStoricoMovimenti.PartiteMagazzinoDettaglio = GetPartiteMagazzinoDettaglio(iDPartiteMagazzinoTestata);
                // The result is returned while still inside the connection's using block, which
                // disposes the connection after the return value is computed.
                return articoloMagazzinoStoricoMovimenti;
            }  
        }
        #endregion
        #endregion
        #endregion
    }
}
