/*
 * Reads rows from SQL Server tables into model objects: pending lot lines from TmpPartiteSospesi,
 * warehouse and accounting causals, price lists, and note headers with their delivery destination.
 * Each method opens its own connection from ConnectionString, runs one parameterized query, and
 * copies columns by ordinal position into a new model object, using an as cast with ?? so a NULL
 * column becomes the type's default. The methods share no state except ConnectionString and the
 * CodiceAzienda property, which several queries use as a company filter, so they can be called in
 * any order. Any exception is passed to Logs.LogFile and the method returns null, so callers must
 * treat null as failure and an empty list as no matching rows.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Elvelix.Tools;
using Elvelix.DataModel;
using System.Data.SqlClient;
using System.Reflection;
using Elvelix.DataModel.DataBaseModel;


namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {

        #region Metodi su tabella TmpPartiteSospesi

        /// <summary>
        /// Returns the lines stored for one operator and one document whose Stato is 'Completo', in
        /// SequenzaPrelievo order. The codiceInternoOrdine argument is compared with the
        /// IDDocumento column. Every one of the thirty selected columns is copied into the result.
        /// </summary>
        public List<TmpPartiteSospesi> GetTmpPartiteSospesiCompleti(int idOperatore, long codiceInternoOrdine, string tabellaRiferimento)
        {

            try
            {

                List<TmpPartiteSospesi> partiteSospesi = new List<TmpPartiteSospesi>();

                // The using blocks close the connection, command and reader on every exit,
                // including the return inside the loop's block and the jump to the catch.
                using (SqlConnection myCon = new SqlConnection(ConnectionString))
                {
                    myCon.Open();

                    string queryReader = "";

                    queryReader = @"select IDTmpPartiteSospesi,IDDocumento, TabellaRiferimento, IDOperatore, Operatore, DataModifica, StatoRecord, 
                                            IDMappaOrigine, RiferimentoMappaOrigine, CodiceMappaOrigine, MatricolaDestinazione, CausalePartiteMagazzino,
                                            DataInizio, CodiceArticolo, CodiceInternoArticolo, DescrizioneArticolo, Pezzi, PzXCollo, Colli, CoefficentePeso,
                                            Stato, IDLotto, Lotto , SequenzaPrelievo, DataScadenza, CodiceEAN, IDSubOrdine, TipoArticolo, PezziTotale, IDPartiteMagazzinoTestateOrigine
                                    from TmpPartiteSospesi 
                                    where idOperatore=@idOperatore and IDDocumento=@idDocumento and TabellaRiferimento=@tabellaRiferimento and Stato='Completo' order by SequenzaPrelievo";

                    using (SqlCommand myCmdReader = new SqlCommand(queryReader, myCon))
                    {
                        myCmdReader.Parameters.AddWithValue("@idOperatore", idOperatore);
                        myCmdReader.Parameters.AddWithValue("@idDocumento", codiceInternoOrdine);
                        // A null tabellaRiferimento is sent as an empty string, so it matches only
                        // rows whose TabellaRiferimento is '' and never rows where the column is
                        // NULL, because SQL equality is false against NULL.
                        myCmdReader.Parameters.AddWithValue("@tabellaRiferimento", tabellaRiferimento ?? string.Empty);

                        using (SqlDataReader myReader = myCmdReader.ExecuteReader())
                        {
                            // The indexes below must follow the order of the select list; adding
                            // or moving a column in the query without renumbering them puts values
                            // into the wrong properties.
                            while (myReader.Read())
                            {
                                TmpPartiteSospesi partitaSospesa = new TmpPartiteSospesi();

                                // An as cast yields a value only when the column's runtime type is
                                // exactly the one named, so both DBNull and a different numeric
                                // type end up as 0 here; the same applies to every nullable cast
                                // below.
                                partitaSospesa.IDTmpPartiteSospesi = (myReader[0] as Int64?) ?? default(Int64);
                                partitaSospesa.IDDocumento = (myReader[1] as Int64?) ?? default(Int64);
                                partitaSospesa.TabellaRiferimento = myReader[2] as string;
                                partitaSospesa.IDOperatore = (myReader[3] as int?) ?? default(int);
                                partitaSospesa.Operatore = myReader[4] as string;
                                partitaSospesa.DataModifica = (myReader[5] as DateTime?) ?? default(DateTime);
                                partitaSospesa.StatoRecord = myReader[6] as string;
                                partitaSospesa.IDMappaOrigine = (myReader[7] as int?) ?? default(int);
                                partitaSospesa.RiferimentoMappaOrigine = myReader[8] as string;
                                partitaSospesa.CodiceMappaOrigine = myReader[9] as string;
                                partitaSospesa.MatricolaDestinazione = myReader[10] as string;
                                partitaSospesa.CausalePartiteMagazzino = myReader[11] as string;
                                partitaSospesa.DataInizio = (myReader[12] as DateTime?) ?? default(DateTime);
                                partitaSospesa.CodiceArticolo = myReader[13] as string;
                                partitaSospesa.CodiceInternoArticolo = myReader[14] as string;
                                partitaSospesa.DescrizioneArticolo = myReader[15] as string;
                                partitaSospesa.Pezzi = (myReader[16] as double?) ?? default(double);
                                partitaSospesa.PzXCollo = (myReader[17] as double?) ?? default(double);
                                partitaSospesa.Colli = (myReader[18] as double?) ?? default(double);
                                partitaSospesa.CoefficentePeso = (myReader[19] as double?) ?? default(double);
                                partitaSospesa.Stato = myReader[20] as string;
                                partitaSospesa.IDLotto = (myReader[21] as int?) ?? default(int);
                                partitaSospesa.Lotto = myReader[22] as string;
                                partitaSospesa.SequenzaPrelievo = (myReader[23] as int?) ?? default(int);
                                partitaSospesa.DataScadenza = (myReader[24] as DateTime?) ?? default(DateTime);
                                partitaSospesa.CodiceEAN = myReader[25] as string;
                                partitaSospesa.IDSubOrdine = (myReader[26] as int?) ?? default(int);
                                partitaSospesa.TipoArticolo = myReader[27] as string;
                                partitaSospesa.PezziTotale = (myReader[28] as double?) ?? default(double);
                                partitaSospesa.IDPartiteMagazzinoTestateOrigine = (myReader[29] as Int64?) ?? default(Int64);
                                partiteSospesi.Add(partitaSospesa);
                            }

                            // Reached after the last row, so a query with no matches returns an
                            // empty list, not null.
                            return partiteSospesi;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // After logging, control leaves the catch and falls through to the final return
                // null.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }

            // Reached only when an exception was caught, since every successful path returns
            // earlier.
            return null;
        }

        /// <summary>
        /// Returns the distinct document keys on which an operator still has open work: rows whose
        /// Stato is not 'Chiuso' and whose StatoRecord is '1'. Only IDDocumento,
        /// TabellaRiferimento, IDOperatore, CodiceEAN and IDSubOrdine are filled; every other
        /// property of the returned objects keeps its default.
        /// </summary>
        public List<TmpPartiteSospesi> GetTmpListaSospesiByOperatore(int idOperatore)
        {

            try
            {

                List<TmpPartiteSospesi> partiteSospesi = new List<TmpPartiteSospesi>();

                using (SqlConnection myCon = new SqlConnection(ConnectionString))
                {
                    myCon.Open();

                    // Distinct applies to all five columns together, so one document with two
                    // different EAN codes or sub-orders yields two entries. Rows with a NULL Stato
                    // are left out, because Stato<>'Chiuso' is not true for NULL.
                    string queryReader = @"select distinct IDDocumento, TabellaRiferimento, IDOperatore, CodiceEAN, IDSubOrdine
                                     from TmpPartiteSospesi 
                                     where IDOperatore=@idOperatore and Stato<>'Chiuso' and StatoRecord='1'";

                    using (SqlCommand myCmdReader = new SqlCommand(queryReader, myCon))
                    {
                        myCmdReader.Parameters.AddWithValue("@idOperatore", idOperatore);

                        using (SqlDataReader myReader = myCmdReader.ExecuteReader())
                        {

                            while (myReader.Read())
                            {
                                TmpPartiteSospesi partitaSospesa = new TmpPartiteSospesi();

                                partitaSospesa.IDDocumento = (myReader[0] as long?) ?? default(long);
                                partitaSospesa.TabellaRiferimento = myReader[1] as string;
                                partitaSospesa.IDOperatore = (myReader[2] as int?) ?? default(int);
                                partitaSospesa.CodiceEAN = myReader[3] as string;
                                partitaSospesa.IDSubOrdine = (myReader[4] as int?) ?? default(int);

                                partiteSospesi.Add(partitaSospesa);
                            }

                            // An operator with no open rows gets an empty list.
                            return partiteSospesi;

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

        #region Causali

        /// <summary>
        /// Loads every row of CAUMAG as code and description pairs. The query has no company filter
        /// and no order by, so the list order is whatever the server returns.
        /// </summary>
        public List<CausaliMagazzino> GetCausaliMagazzino()
        {

            try
            {
                List<CausaliMagazzino> causaliMagazzino = new List<CausaliMagazzino>();

                using (SqlConnection myCon = new SqlConnection(ConnectionString))
                {
                    myCon.Open();

                    string queryReader = @"select codice, descrizione from CAUMAG";

                    using (SqlCommand myCmdReader = new SqlCommand(queryReader, myCon))
                    {

                        using (SqlDataReader myReader = myCmdReader.ExecuteReader())
                        {

                            while (myReader.Read())
                            {
                                CausaliMagazzino caumag = new CausaliMagazzino();

                                // A NULL code or description comes through as null rather than an
                                // empty string.
                                caumag.Codice = myReader[0] as string;
                                caumag.Descrizione = myReader[1] as string;

                                causaliMagazzino.Add(caumag);
                            }

                            return causaliMagazzino;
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

        /// <summary>
        /// Loads every row of CAUCON as code and description pairs, with the same shape, lack of
        /// filter and error handling as GetCausaliMagazzino.
        /// </summary>
        public List<CausaleContabile> GetCausaliContabili()
        {
            try
            {

                List<CausaleContabile> causaliContabili = new List<CausaleContabile>();

                using (SqlConnection myCon = new SqlConnection(ConnectionString))
                {
                    myCon.Open();

                    string queryReader = @"select codice, descrizione from CAUCON";

                    using (SqlCommand myCmdReader = new SqlCommand(queryReader, myCon))
                    {
                        using (SqlDataReader myReader = myCmdReader.ExecuteReader())
                        {
                            while (myReader.Read())
                            {
                                CausaleContabile caucon = new CausaleContabile();

                                caucon.Codice = myReader[0] as string;
                                caucon.Descrizione = myReader[1] as string;

                                causaliContabili.Add(caucon);
                            }

                            return causaliContabili;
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

        #region Listini

        /// <summary>
        /// Loads the price lists of the current company, selected by matching codazienda against
        /// the CodiceAzienda property. A null CodiceAzienda is sent as an empty string, so it
        /// matches only rows stored with ''.
        /// </summary>
        public List<Listini> GetListini()
        {
            try
            {
                List<Listini> listini = new List<Listini>();

                using (SqlConnection myCon = new SqlConnection(ConnectionString))
                {
                    myCon.Open();

                    string queryReader = @"select codice,descrizione,sconto1,sconto2,sconto3,sconto4,sconto5,codazienda from TABLISTINI
                                    where codazienda =@codiceAzienda";

                    using (SqlCommand myCmdReader = new SqlCommand(queryReader, myCon))
                    {
                        myCmdReader.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? string.Empty);

                        using (SqlDataReader myReader = myCmdReader.ExecuteReader())
                        {
                            while (myReader.Read())
                            {
                                Listini listino = new Listini();

                                listino.Codice = myReader[0] as string;
                                listino.Descrizione = myReader[1] as string;
                                // The five discount columns are read as int; a NULL or a value of
                                // any other runtime type becomes 0.
                                listino.Sconto1 = (myReader[2] as int?) ?? default(int);
                                listino.Sconto2 = (myReader[3] as int?) ?? default(int);
                                listino.Sconto3 = (myReader[4] as int?) ?? default(int);
                                listino.Sconto4 = (myReader[5] as int?) ?? default(int);
                                listino.Sconto5 = (myReader[6] as int?) ?? default(int);
                                listino.CodiceAzienda = myReader[7] as string;


                                listini.Add(listino);
                            }
                            // An empty list means the company has no price lists.
                            return listini;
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

        /// <summary>
        /// Returns the price list with the given code for the current company, or null. Null
        /// therefore covers both a missing code and a database error, which a caller cannot tell
        /// apart from the return value alone.
        /// </summary>
        public Listini GetListino(string codiceListino)
        {
            try
            {
                using (SqlConnection myCon = new SqlConnection(ConnectionString))
                {
                    myCon.Open();

                    string queryReader = @"select codice,descrizione,sconto1,sconto2,sconto3,sconto4,sconto5,codazienda from TABLISTINI
                                    where codazienda =@codiceAzienda and codice=@codiceListino";

                    using (SqlCommand myCmdReader = new SqlCommand(queryReader, myCon))
                    {
                        myCmdReader.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? string.Empty);
                        // A null codiceListino is sent as an empty string, so it matches only a
                        // list whose code is ''.
                        myCmdReader.Parameters.AddWithValue("@codiceListino", codiceListino ?? string.Empty);

                        using (SqlDataReader myReader = myCmdReader.ExecuteReader())
                        {
                            // Only the first row is read; if the code is repeated within a
                            // company, the others are ignored and which one comes first is not
                            // fixed by the query.
                            if (myReader.Read())
                            {
                                Listini listino = new Listini();

                                listino.Codice = myReader[0] as string;
                                listino.Descrizione = myReader[1] as string;
                                listino.Sconto1 = (myReader[2] as int?) ?? default(int);
                                listino.Sconto2 = (myReader[3] as int?) ?? default(int);
                                listino.Sconto3 = (myReader[4] as int?) ?? default(int);
                                listino.Sconto4 = (myReader[5] as int?) ?? default(int);
                                listino.Sconto5 = (myReader[6] as int?) ?? default(int);
                                listino.CodiceAzienda = myReader[7] as string;


                                // When no row exists, the if is skipped, the using blocks end and
                                // control reaches the final return null.
                                return listino;
                            }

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

        #region NoteTestate

        /// <summary>
        /// Returns the header of the note whose codiceordine equals codiceNota within the current
        /// company, with date, customer or supplier code, number, destination code, order code and
        /// delivery date. Returns null when no row matches or an error is logged.
        /// </summary>
        public NoteTestate GetNoteTestate(int codiceNota)
        {
            try
            {
                using (SqlConnection myCon = new SqlConnection(ConnectionString))
                {
                    myCon.Open();

                    string queryReader = @"select data,codclifor,numero,coddes,codiceordine,dtconsegna
                                from NOTETESTATE 
                                where codiceordine=@codiceNota and codazienda=@codiceAzienda";

                    using (SqlCommand myCmdReader = new SqlCommand(queryReader, myCon))
                    {
                        myCmdReader.Parameters.AddWithValue("@codiceNota", codiceNota);
                        myCmdReader.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? string.Empty);

                        using (SqlDataReader myReader = myCmdReader.ExecuteReader())
                        {
                            // If several rows match, only the first is used.
                            if (myReader.Read())
                            {
                                NoteTestate notaTestata = new NoteTestate();

                                notaTestata.Data = (myReader[0] as DateTime?) ?? default(DateTime);
                                notaTestata.CodiceClienteFornitore = myReader[1] as string;
                                // Numero, CodiceDestinazione and CodiceOrdine become 0 when the
                                // column is NULL or is not stored as an int.
                                notaTestata.Numero = (myReader[2] as int?) ?? default(int);
                                notaTestata.CodiceDestinazione = (myReader[3] as int?) ?? default(int);
                                notaTestata.CodiceOrdine = (myReader[4] as int?) ?? default(int);
                                notaTestata.DataConsegna = (myReader[5] as DateTime?) ?? default(DateTime);

                                return notaTestata;
                            }

                            // Null here means no match, as opposed to the null after the catch,
                            // which means an error.
                            return null;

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

        /// <summary>
        /// Returns all note headers in the current company whose idDocumentoRiferimento equals the
        /// given id, mapped the same way as GetNoteTestate.
        /// </summary>
        public List<NoteTestate> GetNoteTestateByOrdineMultiplo(long idOrdineMultiplo)
        {

            // An argument of 0 is replaced by -1 before querying, so rows whose
            // idDocumentoRiferimento is 0 are never returned; the result holds only rows actually
            // stored with -1, if any.
            if (idOrdineMultiplo == 0)
                idOrdineMultiplo = -1;

            try
            {
                List<NoteTestate> noteTestate = new List<NoteTestate>();


                using (SqlConnection myCon = new SqlConnection(ConnectionString))
                {
                    myCon.Open();

                    string queryReader = @"select data,codclifor,numero,coddes,codiceordine,dtconsegna
                                from NOTETESTATE 
                                where idDocumentoRiferimento=@idOrdineMultiplo and codazienda=@codiceAzienda";

                    using (SqlCommand myCmdReader = new SqlCommand(queryReader, myCon))
                    {
                        // The parameter is built from a long, so it is sent as a bigint and
                        // compared with idDocumentoRiferimento.
                        myCmdReader.Parameters.AddWithValue("@idOrdineMultiplo", idOrdineMultiplo);
                        myCmdReader.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? string.Empty);

                        using (SqlDataReader myReader = myCmdReader.ExecuteReader())
                        {
                            while (myReader.Read())
                            {

                                NoteTestate notaTestata = new NoteTestate();

                                notaTestata.Data = (myReader[0] as DateTime?) ?? default(DateTime);
                                notaTestata.CodiceClienteFornitore = myReader[1] as string;
                                notaTestata.Numero = (myReader[2] as int?) ?? default(int);
                                notaTestata.CodiceDestinazione = (myReader[3] as int?) ?? default(int);
                                notaTestata.CodiceOrdine = (myReader[4] as int?) ?? default(int);
                                notaTestata.DataConsegna = (myReader[5] as DateTime?) ?? default(DateTime);

                                noteTestate.Add(notaTestata);

                            }

                            // An id with no linked notes gives an empty list.
                            return noteTestate;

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

        /// <summary>
        /// Returns the name, town and province to show for a note's destination, plus the note's
        /// customer or supplier code, or null when nothing matches or an error is logged.
        /// </summary>
        public Anagrafica GetDestinazioneNota(int codiceNota)
        {
            try
            {
                using (SqlConnection myCon = new SqlConnection(ConnectionString))
                {
                    myCon.Open();
                    // The left join picks the destination row whose progressivo equals the note's
                    // coddes and whose codana, with '1' put in front, equals codclifor; each
                    // isnull then takes the destination's value and falls back to the main
                    // registry row. For example codclifor '1ABC' pairs with codana 'ABC' in both
                    // tables. Because ANACLIFOR is an inner join, a note with no matching registry
                    // row returns no row and the method returns null. The columns are read by
                    // ordinal, so their aliases are not used.
                    string queryReader = @"select	isnull(ANACLIFORDES.ragsoc, ANACLIFOR.ragsoc) as RagioneSociale,
		                                    isnull(ANACLIFORDES.comune, ANACLIFOR.comune) as Comune,
		                                    isnull(ANACLIFORDES.provincia, ANACLIFOR.provincia) as Privincia,
	                                       NOTETESTATE.codclifor
                                    from NOTETESTATE 
                                    left join ANACLIFORDES  on ANACLIFORDES.progressivo = NOTETESTATE.coddes and NOTETESTATE.codclifor = '1' + ANACLIFORDES.codana
                                    inner join ANACLIFOR on '1' + ANACLIFOR.codana = NOTETESTATE.codclifor
                                    where codiceordine=@codiceNota and codazienda=@codiceAzienda";

                    using (SqlCommand myCmdReader = new SqlCommand(queryReader, myCon))
                    {
                        myCmdReader.Parameters.AddWithValue("@codiceNota", codiceNota);
                        myCmdReader.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? string.Empty);

                        using (SqlDataReader myReader = myCmdReader.ExecuteReader())
                        {
                            // Only the first row is read, so if several destination rows match,
                            // the rest are ignored.
                            if (myReader.Read())
                            {
                                Anagrafica anagrafica = new Anagrafica();

                                anagrafica.RagioneSociale = myReader[0] as string;
                                // Each field falls back on its own, so a destination with a name
                                // but a NULL town shows its own name with the registry's town.
                                anagrafica.Comune = myReader[1] as string;
                                anagrafica.Provincia = myReader[2] as string;
                                // Codice gets codclifor as stored on the note, with its leading
                                // '1', not the bare codana.
                                anagrafica.Codice = myReader[3] as string;

                                return anagrafica;
                            }

                            // Null here means no note, or no registry row for it, in the current
                            // company.
                            return null;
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
    }
}
