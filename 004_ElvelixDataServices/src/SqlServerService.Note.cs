/*
 * Writes and reads note headers (NOTETESTATE) and their movement rows (NOTEMOVIM) in SQL Server,
 * with each method opening its own connection from ConnectionString. Inserting a header first
 * takes an exclusive application lock on a separate connection, then gets the next yearly number
 * from GetNextNumeroNoteTestate, then inserts and reads the new identity back into CodiceOrdine.
 * Row methods insert a movement and return its identity, list the movements of one codintord
 * value, or update one movement's quantities. Text values go in as parameters through
 * SqlTextValue, while numbers are written into the SQL text with commas turned into dots. Failures
 * are logged through Logs.LogFile; the inserts and the update rethrow, and the read returns null.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.Tools;


namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        /// <summary>
        /// Fills in Numero and CodiceOrdine on the passed header as side effects, so the caller
        /// sees both after a successful return; on failure the exception propagates after logging,
        /// and Numero may already be set.
        /// </summary>
        public void InsertNoteTestate(NoteTestate noteTestate)
        {
            // Declared outside the try so the finally block can dispose it whatever happens; the
            // lock below belongs to this connection's transaction, so the lock lives exactly as
            // long as this object.
            SqlConnection numeroConn = new SqlConnection(this.ConnectionString);
            try
            {
                numeroConn.Open();
                // The transaction is never committed or used for the insert; it exists because
                // sp_getapplock's default lock owner is the transaction, so the lock needs one to
                // be taken and held.
                SqlTransaction numeroTran = numeroConn.BeginTransaction();
                // Every caller of this method asks for the same resource name in exclusive mode,
                // so a second caller blocks here until the first one's numeroConn is disposed.
                using (SqlCommand lockCmd = new SqlCommand("EXEC sp_getapplock @Resource = 'NOTETESTATE_NUMERO', @LockMode = 'Exclusive'", numeroConn, numeroTran))
                {
                    lockCmd.ExecuteNonQuery();
                }
                // The number is taken before the insert while an application lock, held on a
                // separate connection until this method ends, keeps other callers waiting until
                // this insert has been committed.
                noteTestate.Numero = this.GetNextNumeroNoteTestate();
                // Numero and the numeric fields are placed directly in the SQL text; each
                // decimal's ToString output has its comma swapped for a dot, so under a culture
                // that writes 12,5 the literal becomes 12.5, which SQL Server reads as a number.
                string strSql = "INSERT INTO NOTETESTATE" +
                                "                            (codazienda,data,numero,numeroalfa,codclifor,codpag,codspe,acconto,spesetra," +
                                "                            speseacc,speseinc,speseart15,sc1,sc2,sc3,sc4,sc5,agente," +
                                "                            codlist,coddes,codcau,numbollafor,alfabollafor,databollafor,numfattfor," +
                                "                            alfafattfor,datafattfor,note,dtconsegna,dtpartpaga," +
                                "                            spesetraperc,codesiva,porto,AspettoBeni,DteOraTrasporto," +
                                "                            NumRicevuta,AlfaRicevuta,DataRicevuta,NumBollaTV,AlfaTv," +
                                "                            DataTv,TotFat,TotIv,TotR,TotN,Peso,Codicefor,AnnuInevaso,CodCauCon,TipDoc,CauAnn,CodMag,CodGru," +
                                "                            IDDocumentoRiferimento)" +
                                "                            VALUES(@CodiceAzienda,@DataDocumento," + noteTestate.Numero + ",@NumeroAlfa,@CodiceClienteFornitore,@CodicePagamento,@CodiceSpedizione," + noteTestate.Acconto.ToString().Replace(',', '.') + "," + noteTestate.SpeseTrasporto.ToString().Replace(',', '.') + "," + noteTestate.SpeseAccessorie.ToString().Replace(',', '.') + "," + noteTestate.SpeseIncasso.ToString().Replace(',', '.') + "," + noteTestate.SpeseArt15.ToString().Replace(',', '.') + "," + noteTestate.Sconto1.ToString().Replace(',', '.') + "," + noteTestate.Sconto2.ToString().Replace(',', '.') + "," + noteTestate.Sconto3.ToString().Replace(',', '.') + "," + noteTestate.Sconto4.ToString().Replace(',', '.') + "," + noteTestate.Sconto5.ToString().Replace(',', '.') + ",@CodiceAgente,@CodiceListino," + noteTestate.CodiceDestinazione + ",@CodiceCausale," + noteTestate.NumeroBollaFornitore + ",@AlfaBollaFornitore,@DataBollaFornitore," + noteTestate.NumeroFatturaFornitore + ",@AlfaFatturaFornitore,@DataFattura,@Note,@DataConsegna,@DataInizioPagamento," + noteTestate.SpeseTrasportoPercentuale + ",@CodiceEsIva,@Porto,@AspettoBeni,@DataOraTrasporto," + noteTestate.NumeroRicevuta.ToString().Replace(',', '.') + ",@AlfaRicevuta,@DataRicevuta," + noteTestate.NumeroBollaTV.ToString().Replace(',', '.') + ",@AlfaTv,@DataTv," + noteTestate.TotaleFattura.ToString().Replace(',', '.') + "," + noteTestate.TotaleIva.ToString().Replace(',', '.') + "," + noteTestate.TotaleR.ToString().Replace(',', '.') + "," + noteTestate.TotaleN.ToString().Replace(',', '.') + "," + noteTestate.Peso.ToString().Replace(',', '.') + ",@CodiceFornitore,@AnnullaInevaso,@CodiceCausaleCon,@TipoDocumento,@CausaleAnn,@CodiceMagazzino,@CodiceGruppo," + noteTestate.IDDocumentoRiferimento + ")";

                // The insert runs on its own connection without a transaction, so it is committed
                // as soon as it executes, while the lock on numeroConn is still held.
                using (SqlConnection conn = new SqlConnection(this.ConnectionString))
                {
                    SqlCommand cmdsql = new SqlCommand(strSql, conn);

                    // The company code comes from this service instance, not from the note object.
                    cmdsql.Parameters.AddWithValue("@CodiceAzienda", SqlTextValue(this.CodiceAzienda));
                    cmdsql.Parameters.AddWithValue("@NumeroAlfa", SqlTextValue(noteTestate.NumeroAlfa));
                    cmdsql.Parameters.AddWithValue("@CodiceClienteFornitore", SqlTextValue(noteTestate.CodiceClienteFornitore));
                    cmdsql.Parameters.AddWithValue("@CodicePagamento", SqlTextValue(noteTestate.CodicePagamento));
                    cmdsql.Parameters.AddWithValue("@CodiceSpedizione", SqlTextValue(noteTestate.CodiceSpedizione));
                    cmdsql.Parameters.AddWithValue("@CodiceAgente", SqlTextValue(noteTestate.CodiceAgente));
                    cmdsql.Parameters.AddWithValue("@CodiceListino", SqlTextValue(noteTestate.CodiceListino));
                    cmdsql.Parameters.AddWithValue("@CodiceCausale", SqlTextValue(noteTestate.CodiceCausale));
                    cmdsql.Parameters.AddWithValue("@AlfaBollaFornitore", SqlTextValue(noteTestate.AlfaBollaFornitore));
                    cmdsql.Parameters.AddWithValue("@AlfaFatturaFornitore", SqlTextValue(noteTestate.AlfaFatturaFornitore));
                    cmdsql.Parameters.AddWithValue("@Note", SqlTextValue(noteTestate.Note));
                    cmdsql.Parameters.AddWithValue("@CodiceEsIva", SqlTextValue(noteTestate.CodiceEsIva));
                    cmdsql.Parameters.AddWithValue("@Porto", SqlTextValue(noteTestate.Porto));
                    cmdsql.Parameters.AddWithValue("@AspettoBeni", SqlTextValue(noteTestate.AspettoBeni));
                    cmdsql.Parameters.AddWithValue("@AlfaRicevuta", SqlTextValue(noteTestate.AlfaRicevuta));
                    cmdsql.Parameters.AddWithValue("@AlfaTv", SqlTextValue(noteTestate.AlfaTv));
                    cmdsql.Parameters.AddWithValue("@CodiceFornitore", SqlTextValue(noteTestate.CodiceFornitore));
                    cmdsql.Parameters.AddWithValue("@AnnullaInevaso", SqlTextValue(noteTestate.AnnullaInevaso));
                    cmdsql.Parameters.AddWithValue("@CodiceCausaleCon", SqlTextValue(noteTestate.CodiceCausaleCon));
                    cmdsql.Parameters.AddWithValue("@TipoDocumento", SqlTextValue(noteTestate.TipoDocumento));
                    cmdsql.Parameters.AddWithValue("@CausaleAnn", SqlTextValue(noteTestate.CausaleAnn));
                    cmdsql.Parameters.AddWithValue("@CodiceMagazzino", SqlTextValue(noteTestate.CodiceMagazzino));
                    cmdsql.Parameters.AddWithValue("@CodiceGruppo", SqlTextValue(noteTestate.CodiceGruppo));

                    // Years of 1800 or earlier, such as an unset default(DateTime) with year 1,
                    // are stored as NULL; the document date is sent as eight-digit yyyyMMdd text,
                    // a form SQL Server reads the same way under any language setting.
                    if (noteTestate.Data.HasValue)
                    {
                        if (noteTestate.Data.Value.Year > 1800)
                        {
                            cmdsql.Parameters.AddWithValue("@DataDocumento", noteTestate.Data.Value.ToString("yyyyMMdd"));
                        }
                        else cmdsql.Parameters.AddWithValue("@DataDocumento", DBNull.Value);
                    }
                    else cmdsql.Parameters.AddWithValue("@DataDocumento", DBNull.Value);

                    // The other dates follow the same rule of NULL when missing or at year 1800 or
                    // earlier, but are passed as DateTime values instead of text.
                    if (noteTestate.DataBollaFornitore.HasValue)
                    {
                        if (noteTestate.DataBollaFornitore.Value.Year > 1800)
                        {
                            cmdsql.Parameters.AddWithValue("@DataBollaFornitore", noteTestate.DataBollaFornitore);
                        }
                        else cmdsql.Parameters.AddWithValue("@DataBollaFornitore", DBNull.Value);
                    }
                    else cmdsql.Parameters.AddWithValue("@DataBollaFornitore", DBNull.Value);

                    if (noteTestate.DataFattura.HasValue)
                    {
                        if (noteTestate.DataFattura.Value.Year > 1800)
                        {
                            cmdsql.Parameters.AddWithValue("@DataFattura", noteTestate.DataFattura);
                        }
                        else cmdsql.Parameters.AddWithValue("@DataFattura", DBNull.Value);
                    }
                    else cmdsql.Parameters.AddWithValue("@DataFattura", DBNull.Value);

                    if (noteTestate.DataConsegna.HasValue)
                    {
                        if (noteTestate.DataConsegna.Value.Year > 1800)
                        {
                            cmdsql.Parameters.AddWithValue("@DataConsegna", noteTestate.DataConsegna);
                        }
                        else cmdsql.Parameters.AddWithValue("@DataConsegna", DBNull.Value);
                    }
                    else cmdsql.Parameters.AddWithValue("@DataConsegna", DBNull.Value);

                    if (noteTestate.DataInizioPagamento.HasValue)
                    {
                        if (noteTestate.DataInizioPagamento.Value.Year > 1800)
                        {
                            cmdsql.Parameters.AddWithValue("@DataInizioPagamento", noteTestate.DataInizioPagamento);
                        }
                        else cmdsql.Parameters.AddWithValue("@DataInizioPagamento", DBNull.Value);

                    }
                    else cmdsql.Parameters.AddWithValue("@DataInizioPagamento", DBNull.Value);

                    // Only a null check here, with no year floor, so any non-null transport date
                    // is sent as it is.
                    if (noteTestate.DataOraTrasporto != null)
                    {
                        cmdsql.Parameters.AddWithValue("@DataOraTrasporto", noteTestate.DataOraTrasporto);
                    }
                    else cmdsql.Parameters.AddWithValue("@DataOraTrasporto", DBNull.Value);

                    if (noteTestate.DataRicevuta.HasValue)
                    {
                        if (noteTestate.DataRicevuta.Value.Year > 1800)
                        {
                            cmdsql.Parameters.AddWithValue("@DataRicevuta", noteTestate.DataRicevuta);
                        }
                        else cmdsql.Parameters.AddWithValue("@DataRicevuta", DBNull.Value);
                    }
                    else cmdsql.Parameters.AddWithValue("@DataRicevuta", DBNull.Value);

                    if (noteTestate.DataTv.HasValue)
                    {
                        if (noteTestate.DataTv.Value.Year > 1800)
                        {
                            cmdsql.Parameters.AddWithValue("@DataTv", noteTestate.DataTv);
                        }
                        else cmdsql.Parameters.AddWithValue("@DataTv", DBNull.Value);
                    }
                    else cmdsql.Parameters.AddWithValue("@DataTv", DBNull.Value);

                    // Opened only after all parameters are added; ExecuteReader needs an open
                    // connection.
                    cmdsql.Connection.Open();

                    // Appended after the parameters are bound; the added SELECT uses none of them,
                    // so the bindings stay valid.
                    cmdsql.CommandText += "; Select SCOPE_IDENTITY()";

                    // Runs the insert and the key query in one batch on the same open connection,
                    // to read the new row's key back into CodiceOrdine.


                    using (SqlDataReader oDr = cmdsql.ExecuteReader())
                    {
                        // The batch's only result set holds one row with one column, so a single
                        // Read positions on it.
                        oDr.Read();

                        // SCOPE_IDENTITY returns a numeric value, so it goes through its text form
                        // and int.Parse, for example 1234 to "1234" to 1234.
                        var ret = oDr.GetValue(0);

                        // SCOPE_IDENTITY reads the identity made by this batch's own insert, so
                        // inserts from other sessions do not change CodiceOrdine.
                        noteTestate.CodiceOrdine = int.Parse(ret.ToString());
                    }

                }

            }
            catch (Exception ex)
            {
                // The bare throw keeps the original stack trace, and the finally block still runs,
                // releasing the lock.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.None);
                throw;
            }
            finally
            {
                // Disposing closes the connection, which rolls back its pending transaction and so
                // releases the application lock, on success and on failure alike.
                numeroConn.Dispose();
            }
        }

        /// <summary>
        /// Returns one more than the highest numero among headers dated from 1 January of the
        /// current year, so numbering restarts at 1 each year; for example, if the highest is 41
        /// the result is 42, and with no such rows it is 1.
        /// </summary>
        private int GetNextNumeroNoteTestate()
        {
            // The year comes from the clock of the machine running this code, not from the note's
            // own Data.
            int anno = DateTime.Now.Year;
            // Year followed by 0101 is the yyyyMMdd text for 1 January, compared against data as a
            // string literal in the query.
            string data = anno + "0101";
            // Uses a fresh connection, not the locked one; the serialization comes from the caller
            // holding the application lock across this call and the insert.
            using (SqlConnection conn = new SqlConnection(this.ConnectionString))
            {
                conn.Open();
                string strSql = @"select top 1 numero from NOTETESTATE
                                   where data>= '" + data + "' order by numero desc";
                int? number = 0;
                using (SqlCommand cmdsql = new SqlCommand(strSql, conn))
                {
                    using (SqlDataReader dataReader = cmdsql.ExecuteReader())
                    {
                        if (dataReader.Read())
                        {
                            // A NULL numero, or a value not boxed as int, becomes 0 through the
                            // as-cast, so the method then returns 1.
                            number = dataReader[0] as int? ?? 0;
                        }
                        return (number + 1).GetValueOrDefault();
                    }
                }
            }
        }

        /// <summary>
        /// Returns the movements whose codintord equals codiceNota for this service's company, an
        /// empty list when none match, and null when any exception occurs, so callers must tell
        /// null apart from an empty list.
        /// </summary>
        public List<NoteMovimenti> GetNoteMovimenti(int codiceNota)
        {
            try
            {
                List<NoteMovimenti> objListActivities = new List<NoteMovimenti>();
                using (SqlConnection conn = new SqlConnection(this.ConnectionString))
                {
                    conn.Open();
                    // In T-SQL LIKE, '?' is not a wildcard, so rows whose article code contains
                    // two consecutive question marks are left out; codiceNota is an int, so it is
                    // written straight into the text.
                    string strSql = @"select id,data,numero, codiceintart, unitmisura,pzxcartoni,qtpezzi,qtcartoni,qttotale,codintord,IDLotto
                                from NOTEMOVIM 
                                where codintord="+ codiceNota+"  and codiceintart not like '%??%' and codazienda=@CodiceAzienda";
                    using (SqlCommand cmdsql = new SqlCommand(strSql, conn))
                    {
                        cmdsql.Parameters.AddWithValue("@CodiceAzienda", SqlTextValue(this.CodiceAzienda));
                        using (SqlDataReader dataReader = cmdsql.ExecuteReader())
                        {
                            while (dataReader.Read())
                            {
                                NoteMovimenti objFatture = new NoteMovimenti();
                                // Each column is read with an as-cast, so DBNull, or a value of
                                // another type, falls back to 0, 0.00 or default(DateTime), and
                                // the string columns become null.
                                objFatture.IDNoteMovimenti = dataReader[0] as int? ?? 0;
                                objFatture.Data = dataReader[1] as DateTime? ?? default(DateTime);
                                objFatture.Numero = dataReader[2] as int? ?? 0;
                                objFatture.CodiceInternoArticolo = dataReader[3] as string;
                                objFatture.UnitaMisura = dataReader[4] as string;
                                objFatture.PezziXCartoni = dataReader[5] as double? ?? 0.00;
                                objFatture.QuantitaPezzi = dataReader[6] as double? ?? 0.00;
                                objFatture.QuantitaCartoni = dataReader[7] as double? ?? 0.00;
                                objFatture.QuantitaTotale = dataReader[8] as double? ?? 0.00;
                                // codintord is read as a double; if the column holds some other
                                // numeric type, the cast yields null and the value becomes 0.
                                objFatture.CodiceInternoOrdine = dataReader[9] as double? ?? 0.00;
                                objFatture.IDLotto = dataReader[10] as int? ?? 0;
                                objListActivities.Add(objFatture);
                            }

                            return objListActivities;

                        }
                    }

                }
            }
            catch (Exception ex)
            {
                // The error is logged but not rethrown; control falls through to the null return
                // below.
                Logs.LogFile(ex,true, Assembly.GetExecutingAssembly());
            }

            return null;
        }

        /// <summary>
        /// Inserts one movement row and writes its new identity back into IDNoteMovimenti; rows
        /// inserted with a given CodiceInternoOrdine are the ones GetNoteMovimenti returns when
        /// passed that value.
        /// </summary>
        public void InsertNoteMovimenti(NoteMovimenti noteMovimenti)
        {
            try
            {
                // Same literal scheme as the header insert: decimals have commas turned into dots,
                // and a few fields, such as CartoniXPedane, QuantitaSconto, Provviggione and
                // CodiceInternoOrdine, are concatenated with their plain ToString.
                string strSql = "INSERT INTO NOTEMOVIM" +
                                "                            (data,numero,numeroalfa,magazzino,codiceintart,unitmisura,qtpedane,cartxpedane,qtstrati,cartxstrato,qtcartoni," +
                                "                            pzxcartoni,qtpezzi,prezzoeuro,sconto1,sconto2,sconto3,sconto4,sconto5,tipoultsconto,qtimpmin,qtsconto,importoscontato," +
                                "                            prezzonetto,codiva,tipoprovv,provv,qtconsegnata,qtnonconsegnata,codazienda,qttotale,codintord,qtdaevadere,idmovimento," +
                                "                            qtmag01,prezzo01,qtmag02,prezzo02,descrizione,RifLotto,CauRig,CauAnnRig)" +
                                "                            VALUES(@DataDocumento," + noteMovimenti.Numero + ",@NumeroAlfa,@CodiceMagazzino,@CodiceInternoArticolo,@UnitaMisura," + noteMovimenti.QuantitaPedane.ToString().Replace(',', '.') + "," + noteMovimenti.CartoniXPedane + "," + noteMovimenti.QuantitaStrati.ToString().Replace(',', '.') + "," + noteMovimenti.CartoniXStrato.ToString().Replace(',', '.') + "," + noteMovimenti.QuantitaCartoni.ToString().Replace(',', '.') + "," + noteMovimenti.PezziXCartoni.ToString().Replace(',', '.') + "," + noteMovimenti.QuantitaPezzi.ToString().Replace(',', '.') + "," + noteMovimenti.PrezzoEuro.ToString().Replace(',', '.') + "," + noteMovimenti.Sconto1.ToString().Replace(',', '.') + "," + noteMovimenti.Sconto2.ToString().Replace(',', '.') + "," + noteMovimenti.Sconto3.ToString().Replace(',', '.') + "," + noteMovimenti.Sconto4.ToString().Replace(',', '.') + "," + noteMovimenti.Sconto5.ToString().Replace(',', '.') + ",@TipoUltimoSconto," + noteMovimenti.QuantitaImpegnoMinimo.ToString().Replace(',', '.') + "," + noteMovimenti.QuantitaSconto + "," + noteMovimenti.ImportoSconto.ToString().Replace(',', '.') + "," + noteMovimenti.PrezzoNetto.ToString().Replace(',', '.') + ",@CodiceIva,@TipoProvvigione," + noteMovimenti.Provviggione + "," + noteMovimenti.QuantitaConsegnata.ToString().Replace(',', '.') + "," + noteMovimenti.QuantitaNonConsegnata.ToString().Replace(',', '.') + ",@CodiceAzienda," + noteMovimenti.QuantitaTotale.ToString().Replace(',', '.') + "," + noteMovimenti.CodiceInternoOrdine + "," + noteMovimenti.QuantitaDaEvadere.ToString().Replace(',', '.') + "," + noteMovimenti.IDMovimento.ToString().Replace(',', '.') + "," + noteMovimenti.QuantitaMag01.ToString().Replace(',', '.') + "," + noteMovimenti.Prezzo01.ToString().Replace(',', '.') + "," + noteMovimenti.QuantitaMag02.ToString().Replace(',', '.') + "," + noteMovimenti.Prezzo02.ToString().Replace(',', '.') + ",@Descrizione,@RiferimentoLotto,@CausaleRiga,@CausaleAnnRiga)";
                using (SqlConnection conn = new SqlConnection(this.ConnectionString))
                {
                    SqlCommand cmdsql = new SqlCommand(strSql, conn);
                    cmdsql.Parameters.AddWithValue("@NumeroAlfa", SqlTextValue(noteMovimenti.NumeroAlfa));
                    cmdsql.Parameters.AddWithValue("@CodiceMagazzino", SqlTextValue(noteMovimenti.CodiceMagazzino));
                    cmdsql.Parameters.AddWithValue("@CodiceInternoArticolo", SqlTextValue(noteMovimenti.CodiceInternoArticolo));
                    cmdsql.Parameters.AddWithValue("@UnitaMisura", SqlTextValue(noteMovimenti.UnitaMisura));
                    cmdsql.Parameters.AddWithValue("@TipoUltimoSconto", SqlTextValue(noteMovimenti.TipoUltimoSconto));
                    cmdsql.Parameters.AddWithValue("@CodiceIva", SqlTextValue(noteMovimenti.CodiceIva));
                    cmdsql.Parameters.AddWithValue("@TipoProvvigione", SqlTextValue(noteMovimenti.TipoProvvigione));
                    // Unlike the header insert, the company code is taken from the row object, not
                    // from this service.
                    cmdsql.Parameters.AddWithValue("@CodiceAzienda", SqlTextValue(noteMovimenti.CodiceAzienda));
                    cmdsql.Parameters.AddWithValue("@Descrizione", SqlTextValue(noteMovimenti.Descrizione));
                    cmdsql.Parameters.AddWithValue("@RiferimentoLotto", SqlTextValue(noteMovimenti.RiferimentoLotto));
                    cmdsql.Parameters.AddWithValue("@CausaleRiga", SqlTextValue(noteMovimenti.CausaleRiga));
                    cmdsql.Parameters.AddWithValue("@CausaleAnnRiga", SqlTextValue(noteMovimenti.CausaleAnnRiga));
                    // No year floor here; any date with a value is sent as it is, and only a
                    // missing one becomes NULL.
                    if (noteMovimenti.Data.HasValue)
                    {
                        cmdsql.Parameters.AddWithValue("@DataDocumento", noteMovimenti.Data);
                    }
                    else cmdsql.Parameters.AddWithValue("@DataDocumento", DBNull.Value);

                    cmdsql.Connection.Open();

                    cmdsql.CommandText += "; Select SCOPE_IDENTITY()";



                    using (SqlDataReader oDr = cmdsql.ExecuteReader())
                    {
                        // Reads the single row produced by the appended SELECT, whose value is
                        // converted through its text form as in the header insert.
                        oDr.Read();

                        var ret = oDr.GetValue(0);

                        // SCOPE_IDENTITY reads the identity made by this batch's own insert, so
                        // inserts into NOTEMOVIM from other sessions do not change IDNoteMovimenti.
                        noteMovimenti.IDNoteMovimenti = int.Parse(ret.ToString());
                    }

                }
            }
            catch (Exception e)
            {
                // Logged and rethrown, so callers see the failure; IDNoteMovimenti is left
                // unchanged when the insert fails.
                Logs.LogFile(e,true, Assembly.GetExecutingAssembly());
                throw;
            }
        }

        /// <summary>
        /// Overwrites only the total, carton, to-fulfil and piece quantities of the row matching
        /// both codintord and id; it has no company filter, and if no row matches, nothing changes
        /// and no error is raised.
        /// </summary>
        public void UpdateNoteMovimenti(NoteMovimenti noteMovimenti)
        {
            try
            {
                string strSql = @"UPDATE NOTEMOVIM
                                SET qttotale =" + noteMovimenti.QuantitaTotale.ToString().Replace(',', '.') + ",qtcartoni=" + noteMovimenti.QuantitaCartoni.ToString().Replace(',', '.') + ",qtdaevadere=" + noteMovimenti.QuantitaDaEvadere.ToString().Replace(',', '.') + ",qtpezzi=" + noteMovimenti.QuantitaPezzi.ToString().Replace(',', '.') + @" where codintord=" + noteMovimenti.CodiceInternoOrdine + " and  id=" + noteMovimenti.IDNoteMovimenti;
                using (SqlConnection conn = new SqlConnection(this.ConnectionString))
                {
                    SqlCommand cmdsql = new SqlCommand(strSql, conn);
                    cmdsql.Connection.Open();

                    // The affected-row count is not read, so a zero-row update looks the same as a
                    // successful one.
                    cmdsql.ExecuteNonQuery();
                }
            }
            catch (Exception e)
            {
                Logs.LogFile(e, true, Assembly.GetExecutingAssembly());
                throw;
            }
        }

        /// <summary>
        /// Turns null into an empty string, so text columns receive '' instead of NULL; any other
        /// value is sent as its ToString text, for example an int 7 becomes "7".
        /// </summary>
        private static object SqlTextValue(object value)
        {
            return value == null ? string.Empty : value.ToString();
        }
    }
}
