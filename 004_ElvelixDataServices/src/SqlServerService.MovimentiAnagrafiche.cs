/*
 * Reads, inserts and deletes warehouse movement rows in the MOVMAG table, and reads party records
 * from ANACLIFOR, TABAGENTI and the FORNITO and CLIENTI code lists, all through ConnectionString.
 * Each method opens its own SqlConnection, runs one statement and maps reader columns by position
 * into MovimentiMagazzino or Anagrafica objects, so no connection or state is shared between
 * calls. Every method catches any exception and passes it to Logs.LogFile. After that it returns
 * null or, for the void methods, returns normally, so callers see failure only as a null result or
 * an unchanged object. The insert writes the new row's identity back into the passed object, and
 * the delete keys only on that ID.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Reflection;
using Catel.Data;
using Microsoft.SqlServer.Management.Smo;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.Tools;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        /// <summary>
        /// Returns every MOVMAG row with only ID and Data filled; all other properties keep their
        /// defaults. An empty table gives an empty list, and an error gives null after logging.
        /// </summary>
        public List<MovimentiMagazzino> GetMovimentiMagazzino()
        {
            try
            {
                List<MovimentiMagazzino> movimentiMagazzino = new List<MovimentiMagazzino>();
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    // ExecuteReader needs an open connection, and the reader keeps using it until
                    // both are disposed at the end of the using blocks.
                    con.Open();
                    // select * returns columns in table order, so ordinals 0 and 1 are taken to be
                    // the id and date columns; a change in the table's column order changes what
                    // these two reads pick up.
                    using (SqlCommand cmd = new SqlCommand("select * from MOVMAG", con))
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // The `as` casts give null for DBNull and for a value of any other CLR
                            // type, so either case ends as 0 or as DateTime.MinValue.
                            MovimentiMagazzino mov = new MovimentiMagazzino()
                            {
                                ID = (reader[0] as int?) ?? 0,
                                Data = (reader[1] as DateTime?) ?? new DateTime()
                            };
                            movimentiMagazzino.Add(mov);
                        }
                        // Returning inside the using blocks still disposes the reader, command and
                        // connection once the list has been taken as the result.
                        return movimentiMagazzino;
                    }
                }
            }
            catch (Exception ex)
            {
                // The exception is logged and swallowed; control falls through to return null,
                // which callers must check for.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Returns full movements for one order, date, number, alphanumeric number and source
        /// table; a null or empty numeroAlfa matches an empty or NULL one. It returns null on
        /// failure, after logging, and an empty list when nothing matches.
        /// </summary>
        public List<MovimentiMagazzino> GetMovimentiMagazzino(int codiceInternoOrdine, DateTime data, int numero, string numeroAlfa, string tabellaOrigine)
        {
            try
            {
                // The list stays empty when no row matches, and it is returned from inside the
                // reader block below.
                List<MovimentiMagazzino> movimentiMagazzino = new List<MovimentiMagazzino>();
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();
                    // The order number, date and number are spliced into the text, while
                    // numeroalfa and Taborigine go through parameters. CONVERT style 112 renders
                    // data as yyyymmdd, and data.ToString("yyyyMMdd") renders the argument the
                    // same way, so a stored row matches at any time of day on the same calendar
                    // day. The numeroalfa test has two branches: an equal value matches, and an
                    // empty @NumeroAlfa also matches a NULL column, so rows stored as '' and rows
                    // left NULL are both found.
                    string sql = @"select id ,data ,numero ,numeroalfa ,magazzino ,codiceintart ,unitmisura ,qtpedane ,cartxpedane ,qtstrati
                                            ,cartxstrato ,qtcartoni ,pzxcartoni ,qtpezzi ,prezzolire ,prezzoeuro  ,sconto1
                                            ,sconto2 ,sconto3 ,sconto4 ,sconto5 ,tipoultsconto ,qtimpmin ,importosconto ,qtsconto
                                            ,prezzonetto ,codiva ,tipoprovv ,provv ,qtconsegnata ,qtnonconsegnata ,codazienda ,qttotale
                                            ,codintord ,qtdaevadere ,idmovimento ,lib2 ,lib3 ,lib4 ,lib5 ,lib6 ,codclifor ,agente
                                            ,codlist ,codcau ,Filiale ,Taborigine ,TrasmFiliale 
                        from movmag where codintord=" + codiceInternoOrdine +
                              " and CONVERT(VARCHAR(10), data, 112)='" + data.ToString("yyyyMMdd") +
                              "' and numero=" + numero +
                              " and (numeroalfa=@NumeroAlfa or (@NumeroAlfa='' and numeroalfa is null)) and Taborigine =@TabellaOrigine";
                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    {
                        // A null tabellaOrigine becomes '', which matches only rows whose
                        // Taborigine is an empty string, not NULL ones, because this comparison
                        // has no NULL branch.
                        cmd.Parameters.AddWithValue("@TabellaOrigine", tabellaOrigine ?? string.Empty);
                        // Mapping null to '' is what lets the second branch of the numeroalfa test
                        // match a missing value.
                        cmd.Parameters.AddWithValue("@NumeroAlfa", numeroAlfa ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                // Ordinals 0 to 47 follow the select list above, so inserting or
                                // removing a column in the select shifts every later index. Each
                                // numeric read falls back to 0 or 0.0 when the value is NULL or
                                // not of the exact nullable type named; for example, a decimal
                                // read as double? gives 0.0. String reads give null for NULL.
                                MovimentiMagazzino mov = new MovimentiMagazzino()
                                {
                                    ID = (reader[0] as int?) ?? 0,
                                    Data = (reader[1] as DateTime?) ?? new DateTime(),
                                    Numero = (reader[2] as int?) ?? 0,
                                    NumeroAlfa = reader[3] as string,
                                    Magazzino = reader[4] as string,
                                    CodiceInternoArticolo = reader[5] as string,
                                    UnitaMisura = reader[6] as string,
                                    QuantitaPedane = (reader[7] as double?) ?? 0.0,
                                    CartoniXPedane = (reader[8] as double?) ?? 0.0,
                                    QuantitaStrati = (reader[9] as double?) ?? 0.0,
                                    CartoniXStrato = (reader[10] as double?) ?? 0.0,
                                    QuantitaCartoni = (reader[11] as double?) ?? 0.0,
                                    PezziXCartoni = (reader[12] as double?) ?? 0.0,
                                    QuantitaPezzi = (reader[13] as double?) ?? 0.0,
                                    PrezzoLire = (reader[14] as double?) ?? 0.0,
                                    PrezzoEuro = (reader[15] as double?) ?? 0.0,
                                    Sconto1 = (reader[16] as double?) ?? 0.0,
                                    Sconto2 = (reader[17] as double?) ?? 0.0,
                                    Sconto3 = (reader[18] as double?) ?? 0.0,
                                    Sconto4 = (reader[19] as double?) ?? 0.0,
                                    Sconto5 = (reader[20] as double?) ?? 0.0,
                                    TipoUltimoSconto = reader[21] as string,
                                    QuantitaImpegnoMinimo = (reader[22] as double?) ?? 0.0,
                                    ImportoSconto = (reader[23] as double?) ?? 0.0,
                                    QuantitaSconto = (reader[24] as int?) ?? 0,
                                    PrezzoNetto = (reader[25] as double?) ?? 0.0,
                                    CodiceIva = reader[26] as string,
                                    TipoProvvigione = reader[27] as string,
                                    Provviggione = (reader[28] as int?) ?? 0,
                                    QuantitaConsegnata = (reader[29] as double?) ?? 0.0,
                                    QuantitaNonConsegnata = (reader[30] as double?) ?? 0.0,
                                    CodiceAzienda = reader[31] as string,
                                    QuantitaTotale = (reader[32] as double?) ?? 0.0,
                                    CodiceInternoOrdine = (reader[33] as double?) ?? 0.0,
                                    QuantitaDaEvadere = (reader[34] as double?) ?? 0.0,
                                    IDMovimento = (reader[35] as double?) ?? 0.0,
                                    Libero2 = reader[36] as string,
                                    Libero3 = reader[37] as string,
                                    Libero4 = reader[38] as string,
                                    Libero5 = reader[39] as string,
                                    Libero6 = reader[40] as string,
                                    CodiceClienteFornitore = reader[41] as string,
                                    Agente = reader[42] as string,
                                    CodiceListino = reader[43] as string,
                                    CodiceCausale = reader[44] as string,
                                    Filiale = reader[45] as string,
                                    TabellaOrigine = reader[46] as string,
                                    TrasmissioneFiliale = reader[47] as string,
                                };
                                movimentiMagazzino.Add(mov);
                            }
                            // All matching rows are returned, and with no match the list is empty
                            // rather than null.
                            return movimentiMagazzino;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Inserts one MOVMAG row built from the object and writes the generated identity into its
        /// ID. id and prezzolire are not in the column list, so the table supplies the id and
        /// PrezzoLire on the object is not stored. On any error the ID is left as it was and the
        /// error is only logged.
        /// </summary>
        public void InsertMovimentiMagazzino(MovimentiMagazzino movimentiMagazzino)
        {
            try
            {
                // The VALUES list must stay in step with the column list: strings and the date go
                // through parameters, and numbers are written into the text. Each double goes
                // through ToString and then Replace(',', '.') because the current culture may
                // write a comma as decimal separator, which SQL would read as a value separator;
                // for example, 12.5 under a comma culture prints as "12,5" and is sent as 12.5.
                // Numero, QuantitaSconto, Provviggione and CodiceInternoOrdine are concatenated
                // without that replacement.
                var sql = @"INSERT INTO MOVMAG
                            (data,numero,numeroalfa,magazzino,codiceintart,unitmisura,qtpedane,cartxpedane,qtstrati,cartxstrato,qtcartoni,
                            pzxcartoni,qtpezzi,prezzoeuro,sconto1,sconto2,sconto3,sconto4,sconto5,tipoultsconto,qtimpmin,qtsconto,importosconto,
                            prezzonetto,codiva,tipoprovv,provv,qtconsegnata,qtnonconsegnata,codazienda,qttotale,codintord,qtdaevadere,idmovimento,
                            lib2,lib3,lib4,lib5,lib6,codclifor,agente,codlist,codcau,Filiale,Taborigine,TrasmFiliale)
                            VALUES(@DataDocumento," + movimentiMagazzino.Numero + ",@NumeroAlfa,@Magazzino,@CodiceInternoArticolo" +
                              ",@UnitaMisura," + movimentiMagazzino.QuantitaPedane.ToString().Replace(',', '.') + "," + movimentiMagazzino.CartoniXPedane.ToString().Replace(',', '.') + "," + movimentiMagazzino.QuantitaStrati.ToString().Replace(',', '.') +
                              "," + movimentiMagazzino.CartoniXStrato.ToString().Replace(',', '.') + "," + movimentiMagazzino.QuantitaCartoni.ToString().Replace(',', '.') + "," + movimentiMagazzino.PezziXCartoni.ToString().Replace(',', '.') +
                              "," + movimentiMagazzino.QuantitaPezzi.ToString().Replace(',', '.') + "," + movimentiMagazzino.PrezzoEuro.ToString().Replace(',', '.') + "," + movimentiMagazzino.Sconto1.ToString().Replace(',', '.') + "," + movimentiMagazzino.Sconto2.ToString().Replace(',', '.') +
                              "," + movimentiMagazzino.Sconto3.ToString().Replace(',', '.') + "," + movimentiMagazzino.Sconto4.ToString().Replace(',', '.') + "," + movimentiMagazzino.Sconto5.ToString().Replace(',', '.') + ",@TipoUltimoSconto,"
                              + movimentiMagazzino.QuantitaImpegnoMinimo.ToString().Replace(',', '.') + "," + movimentiMagazzino.QuantitaSconto + "," + movimentiMagazzino.ImportoSconto.ToString().Replace(',', '.') + "," + movimentiMagazzino.PrezzoNetto.ToString().Replace(',', '.')
                              + ",@CodiceIva,@TipoProvvigione," + movimentiMagazzino.Provviggione + "," + movimentiMagazzino.QuantitaConsegnata.ToString().Replace(',', '.') +
                              "," + movimentiMagazzino.QuantitaNonConsegnata.ToString().Replace(',', '.') + ",@CodiceAzienda," + movimentiMagazzino.QuantitaTotale.ToString().Replace(',', '.') + "," +
                              movimentiMagazzino.CodiceInternoOrdine + "," + movimentiMagazzino.QuantitaDaEvadere.ToString().Replace(',', '.') + "," + movimentiMagazzino.IDMovimento.ToString().Replace(',', '.') + ",@Libero2," +
                              "@Libero3,@Libero4,@Libero5,@Libero6,@CodiceClienteFornitore," +
                              "@Agente,@CodiceListino,@CodiceCausale,@Filiale,@TabellaOrigine," +
                              "@TrasmissioneFiliale); SELECT SCOPE_IDENTITY()";
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(sql, con);
                    // Data goes in as a typed DateTime parameter, so its formatting does not
                    // depend on culture.
                    cmd.Parameters.AddWithValue("@DataDocumento", movimentiMagazzino.Data);
                    // Every string parameter maps null to '', so this insert never stores NULL in
                    // these columns; a later read by numeroalfa then finds the row through the
                    // equality branch.
                    cmd.Parameters.AddWithValue("@NumeroAlfa", movimentiMagazzino.NumeroAlfa ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Magazzino", movimentiMagazzino.Magazzino ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceInternoArticolo", movimentiMagazzino.CodiceInternoArticolo ?? string.Empty);
                    cmd.Parameters.AddWithValue("@UnitaMisura", movimentiMagazzino.UnitaMisura ?? string.Empty);
                    cmd.Parameters.AddWithValue("@TipoUltimoSconto", movimentiMagazzino.TipoUltimoSconto ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceIva", movimentiMagazzino.CodiceIva ?? string.Empty);
                    cmd.Parameters.AddWithValue("@TipoProvvigione", movimentiMagazzino.TipoProvvigione ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceAzienda", movimentiMagazzino.CodiceAzienda ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Libero2", movimentiMagazzino.Libero2 ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Libero3", movimentiMagazzino.Libero3 ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Libero4", movimentiMagazzino.Libero4 ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Libero5", movimentiMagazzino.Libero5 ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Libero6", movimentiMagazzino.Libero6 ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceClienteFornitore", movimentiMagazzino.CodiceClienteFornitore ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Agente", movimentiMagazzino.Agente ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceListino", movimentiMagazzino.CodiceListino ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceCausale", movimentiMagazzino.CodiceCausale ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Filiale", movimentiMagazzino.Filiale ?? string.Empty);
                    cmd.Parameters.AddWithValue("@TabellaOrigine", movimentiMagazzino.TabellaOrigine ?? string.Empty);
                    // These parameters must cover every @ name in the text; a name left without a
                    // value makes ExecuteScalar throw, and that error is logged.
                    cmd.Parameters.AddWithValue("@TrasmissioneFiliale", movimentiMagazzino.TrasmissioneFiliale ?? string.Empty);
                    // The connection is opened only after all parameters are added. The identity
                    // is read in the same batch as the insert.
                    cmd.Connection.Open();

                    // SCOPE_IDENTITY returns the identity value generated by this insert. It is
                    // parsed through its string form because the function returns a numeric value,
                    // not an int.
                    var val = cmd.ExecuteScalar();
                    // SCOPE_IDENTITY's decimal prints without a fractional part for a whole value,
                    // so 42 becomes "42", which int.Parse accepts. The ID is assigned only after
                    // the insert has run, and a value beyond int range throws and is logged,
                    // leaving ID unchanged.
                    movimentiMagazzino.ID = int.Parse(val.ToString());
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
        }

        /// <summary>
        /// Deletes the MOVMAG row whose id equals the object's ID; no other property is consulted.
        /// An ID that matches no row deletes nothing and raises no error, and the affected row
        /// count is discarded.
        /// </summary>
        public void DeleteMovimentiMagazzino(MovimentiMagazzino movimentiMagazzino)
        {
            try
            {
                // The ID is written into the text, so ID 42 gives "delete from MOVMAG  where
                // id=42".
                var sql = "delete from MOVMAG  where id=" + movimentiMagazzino.ID;
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(sql, con);
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
        }



        /// <summary>
        /// Returns the ANACLIFOR rows that are suppliers, in no set order. A row counts as a
        /// supplier when '2' followed by its codana appears as a codice in FORNITO; for example,
        /// codana "004711" matches FORNITO code "2004711". Codice in each result is the bare
        /// codana, not the prefixed code.
        /// </summary>
        public List<Anagrafica> GetAnagraficaFornitori()
        {
            try
            {
                List<Anagrafica> lista = new List<Anagrafica>();
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();
                    string sql = @"select ANACLIFOR.codana, ANACLIFOR.partitaiva, ANACLIFOR.ragsoc,ANACLIFOR.indirizzo,ANACLIFOR.cap, 
                                        ANACLIFOR.comune,ANACLIFOR.provincia,ANACLIFOR.telefono,ANACLIFOR.fax,ANACLIFOR.email,ANACLIFOR.Sito from ANACLIFOR
                                where '2' + ANACLIFOR.codana in (select codice from FORNITO)";
                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // Ordinals follow the select list, codana at 0 through Sito at 10, and
                            // NULL columns become null strings.
                            var anagrafica = new Anagrafica
                            {
                                Codice = reader[0] as string,
                                PartitaIva = reader[1] as string,
                                RagioneSociale = reader[2] as string,
                                Indirizzo = reader[3] as string,
                                Cap = reader[4] as string,
                                Comune = reader[5] as string,
                                Provincia = reader[6] as string,
                                Telefono = reader[7] as string,
                                Fax = reader[8] as string,
                                Email = reader[9] as string,
                                Sito = reader[10] as string
                            };
                            lista.Add(anagrafica);
                        }

                        // The list is empty when no FORNITO code matches an ANACLIFOR row.
                        return lista;
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }



        /// <summary>
        /// Returns the ANACLIFOR rows that are customers, sorted by ragsoc. The test mirrors the
        /// supplier one with the prefix '1' against CLIENTI codes, so "004711" is a customer when
        /// CLIENTI holds "1004711". A codana present in both lists is returned by both methods.
        /// </summary>
        public List<Anagrafica> GetAnagraficaClienti()
        {
            try
            {
                List<Anagrafica> lista = new List<Anagrafica>();
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();
                    string sql = @"select ANACLIFOR.codana, ANACLIFOR.partitaiva, ANACLIFOR.ragsoc,ANACLIFOR.indirizzo,ANACLIFOR.cap, 
                                        ANACLIFOR.comune,ANACLIFOR.provincia,ANACLIFOR.telefono,ANACLIFOR.fax,ANACLIFOR.email,ANACLIFOR.Sito from ANACLIFOR
                                where '1' + ANACLIFOR.codana in (select codice from CLIENTI) order by ANACLIFOR.ragsoc";
                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // Same eleven-column positional mapping as the supplier list.
                            var anagrafica = new Anagrafica
                            {
                                Codice = reader[0] as string,
                                PartitaIva = reader[1] as string,
                                RagioneSociale = reader[2] as string,
                                Indirizzo = reader[3] as string,
                                Cap = reader[4] as string,
                                Comune = reader[5] as string,
                                Provincia = reader[6] as string,
                                Telefono = reader[7] as string,
                                Fax = reader[8] as string,
                                Email = reader[9] as string,
                                Sito = reader[10] as string
                            };
                            lista.Add(anagrafica);
                        }

                        return lista;
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Returns every ANACLIFOR row, whether customer, supplier or neither, unfiltered and in no
        /// set order.
        /// </summary>
        public List<Anagrafica> GetAnagrafica()
        {
            try
            {
                List<Anagrafica> lista = new List<Anagrafica>();
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();
                    string sql = @"select ANACLIFOR.codana, ANACLIFOR.partitaiva, ANACLIFOR.ragsoc,ANACLIFOR.indirizzo,ANACLIFOR.cap, 
                                        ANACLIFOR.comune,ANACLIFOR.provincia,ANACLIFOR.telefono,ANACLIFOR.fax,ANACLIFOR.email,ANACLIFOR.Sito from ANACLIFOR";
                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // Same eleven-column positional mapping as the filtered lists.
                            var anagrafica = new Anagrafica
                            {
                                Codice = reader[0] as string,
                                PartitaIva = reader[1] as string,
                                RagioneSociale = reader[2] as string,
                                Indirizzo = reader[3] as string,
                                Cap = reader[4] as string,
                                Comune = reader[5] as string,
                                Provincia = reader[6] as string,
                                Telefono = reader[7] as string,
                                Fax = reader[8] as string,
                                Email = reader[9] as string,
                                Sito = reader[10] as string
                            };
                            lista.Add(anagrafica);
                        }

                        return lista;
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Agents come from TABAGENTI, not ANACLIFOR. Only Codice and RagioneSociale are filled,
        /// and every other Anagrafica property stays null.
        /// </summary>
        public List<Anagrafica> GetAnagraficaAgenti()
        {
            try
            {
                List<Anagrafica> lista = new List<Anagrafica>();
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();

                    string sql = @"select codice,nome from TABAGENTI";
                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // Column nome is stored in RagioneSociale.
                            var anagrafica = new Anagrafica
                            {
                                Codice = reader[0] as string,
                                RagioneSociale = reader[1] as string
                            };
                            lista.Add(anagrafica);
                        }

                        // An empty TABAGENTI gives an empty list, not null.
                        return lista;
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }



        /// <summary>
        /// Looks up one supplier by its prefixed FORNITO code, for example "2004711", and returns
        /// the ANACLIFOR row for codana "004711", with Codice holding the bare codana. The result
        /// is null when the code is not in FORNITO, when it has no ANACLIFOR row, or when an error
        /// was logged.
        /// </summary>
        public Anagrafica GetAnagraficaFornitore(string codiceFornitore)
        {
            try
            {
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();
                    string sql = @"select ANACLIFOR.codana, ANACLIFOR.partitaiva, ANACLIFOR.ragsoc,ANACLIFOR.indirizzo,ANACLIFOR.cap, 
                                    ANACLIFOR.comune,ANACLIFOR.provincia,ANACLIFOR.telefono,ANACLIFOR.fax,ANACLIFOR.email,ANACLIFOR.Sito 
                                    from ANACLIFOR
                                    where '2' + ANACLIFOR.codana in (select codice from FORNITO where codice=@CodiceFornitore)";
                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    {
                        // A null code becomes '', which no '2'-prefixed code can equal, so the
                        // result is then null.
                        cmd.Parameters.AddWithValue("@CodiceFornitore", codiceFornitore ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            // Only the first row is read; if several ANACLIFOR rows share the
                            // codana, the query does not fix which one comes back.
                            if (reader.Read())
                            {
                                var anagrafica = new Anagrafica
                                {
                                    Codice = reader[0] as string,
                                    PartitaIva = reader[1] as string,
                                    RagioneSociale = reader[2] as string,
                                    Indirizzo = reader[3] as string,
                                    Cap = reader[4] as string,
                                    Comune = reader[5] as string,
                                    Provincia = reader[6] as string,
                                    Telefono = reader[7] as string,
                                    Fax = reader[8] as string,
                                    Email = reader[9] as string,
                                    Sito = reader[10] as string
                                };

                                return anagrafica;
                            }

                            // No row found gives null, the same value an error gives, so callers
                            // cannot tell the two apart.
                            return null;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// The ANACLIFOR row of the bare codana, e.g. "000123", without the '1' or '2' prefix.
        /// Null when none matches or, after logging, when an error occurs.
        /// </summary>
        public Anagrafica GetAnagrafica(string codice)
        {
            try
            {
                using (SqlConnection con = new SqlConnection(ConnectionString))
                {
                    con.Open();
                    string sql = @"select ANACLIFOR.codana, ANACLIFOR.partitaiva, ANACLIFOR.ragsoc,ANACLIFOR.indirizzo,ANACLIFOR.cap, 
                                    ANACLIFOR.comune,ANACLIFOR.provincia,ANACLIFOR.telefono,ANACLIFOR.fax,ANACLIFOR.email,ANACLIFOR.Sito 
                                    from ANACLIFOR where ANACLIFOR.codana=@Codice";
                    using (SqlCommand cmd = new SqlCommand(sql, con))
                    {
                        // A null codice becomes '', so it matches only a row whose codana is an
                        // empty string.
                        cmd.Parameters.AddWithValue("@Codice", codice ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            // Only the first matching row is mapped and returned; any further
                            // matches are ignored.
                            if (reader.Read())
                            {
                                return new Anagrafica
                                {
                                    Codice = reader[0] as string,
                                    PartitaIva = reader[1] as string,
                                    RagioneSociale = reader[2] as string,
                                    Indirizzo = reader[3] as string,
                                    Cap = reader[4] as string,
                                    Comune = reader[5] as string,
                                    Provincia = reader[6] as string,
                                    Telefono = reader[7] as string,
                                    Fax = reader[8] as string,
                                    Email = reader[9] as string,
                                    Sito = reader[10] as string
                                };
                            }

                            return null;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }
    }
}
