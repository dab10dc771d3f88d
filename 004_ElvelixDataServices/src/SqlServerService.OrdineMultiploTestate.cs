/*
 * Reads, inserts and updates header rows of the OrdineMultiploTestate table over ADO.NET, and each
 * method opens and disposes its own SqlConnection built from ConnectionString.
 * GetOrdineMultiploTestate maps one active row into an OrdineMultiploTestate by column position.
 * GetDestinazioneOrdineMultiploTestate builds an Anagrafica for the order's delivery destination.
 * InsertOrdineMultiploTestate writes a new row and copies the generated identity back into the
 * passed object, while UpdateOrdineMultiploTestate overwrites every column of the row with that
 * id. All four methods catch any exception, log it through Logs.LogFile and return null or
 * nothing, so a caller sees failure only as a null result or an unchanged object.
 */
using System;
using System.Data.SqlClient;
using System.Linq;
using Elvelix.DataModel;
using Elvelix.Tools;
using Elvelix.DataModel.DataBaseModel;
using System.Reflection;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        /// <summary>
        /// Returns the header only when its id matches, StatoRecord is '1' and CodiceAzienda equals
        /// this service's CodiceAzienda property. It returns null both when no row matches and when
        /// an exception is caught, so callers cannot tell the two apart. Every value is read by
        /// ordinal from the select list below, so inserting a column in the middle of that list
        /// shifts all later indexes (reader[0] to reader[46]).
        /// </summary>
        public OrdineMultiploTestate GetOrdineMultiploTestate(long iDOrdineMultiploTestate)
        {
            try
            {
                using (var con = new SqlConnection(ConnectionString))
                {
                    con.Open();
                    // The id is a long, so concatenating it always produces a plain numeric
                    // literal. The correlated subquery takes the customer name from ANACLIFOR and
                    // turns a missing customer into '' through coalesce, which keeps reader[44]
                    // from being DBNull.
                    var query = @"select	IDOrdineMultiploTestate,StatoRecord,DataModifica,WorkstationUtente,DataDocumento,Numero,NumeroAlfa,	
		                                IDCliente,CodicePagamento,CodiceSpedizione,CodiceAgente,CodiceListino,CodiceDestinazione,StatoDocumento,
		                                TotaleDocumento,TotaleIvaDocumento,	TotaleImponibileDocumento,DataPrevistaConsegna,DataConsegna,
                                        Acconto,SpeseTrasporto,SpeseAccessorie,SpeseIncasso,SpeseArt15,CodiceEsenzioneIva,
                                        Sconto1,Sconto2,Sconto3,Sconto4,Sconto5,CodiceCausaleMagazzino,IDMagazzino,Porto,AspettoBeni,Peso,NumeroColli,
                                        Note,DataOraTrasporto,TipoDocumento,DataInizioPagamento,CodiceCausaleContabile,SpeseTrasportoPercentuale,CodiceAzienda,
                                        IDDocumentoRiferimento,
                                        coalesce((select ragsoc from ANACLIFOR where codana=IDCliente),'') as ragioneSocialeCliente,
                                        IsLocked,LockedBy
                                from OrdineMultiploTestate
                                where StatoRecord='1' and IDOrdineMultiploTestate=" +
                                   iDOrdineMultiploTestate + "  and CodiceAzienda=@CodiceAzienda";

                    using (SqlCommand cmd = new SqlCommand(query, con))
                    {
                        // A null CodiceAzienda is sent as an empty string, so in that case only
                        // rows whose CodiceAzienda is '' can match.
                        cmd.Parameters.AddWithValue("@CodiceAzienda", CodiceAzienda ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            // Only the first row is read; if several rows shared the id and
                            // company, the others would be ignored.
                            if (reader.Read())
                            {
                                var testateOrdine = new OrdineMultiploTestate();
                                // The pattern "reader[i] as T? ?? default" falls back to the
                                // default both for a DBNull column and for a column whose CLR type
                                // is not exactly T. For example, an int column read as long? gives
                                // 0, not its value.
                                testateOrdine.IDOrdineMultiploTestate = reader[0] as long? ?? 0;
                                testateOrdine.StatoRecord = reader[1] as string;
                                // A NULL date becomes default(DateTime), which is
                                // DateTime.MinValue (year 1). UpdateOrdineMultiploTestate treats
                                // any year up to 1900 as empty and writes NULL back, so such
                                // values survive a read-then-update round trip as NULL.
                                testateOrdine.DataModifica = reader[2] as DateTime? ?? default(DateTime);
                                testateOrdine.WorkstationUtente = reader[3] as string;
                                testateOrdine.DataDocumento = reader[4] as DateTime? ?? default(DateTime);
                                testateOrdine.Numero = reader[5] as int? ?? 0;
                                testateOrdine.NumeroAlfa = reader[6] as string;
                                testateOrdine.IDCliente = reader[7] as string;
                                testateOrdine.CodicePagamento = reader[8] as string;
                                testateOrdine.CodiceSpedizione = reader[9] as string;
                                testateOrdine.CodiceAgente = reader[10] as string;
                                testateOrdine.CodiceListino = reader[11] as string;
                                // CodiceDestinazione is read as an int and
                                // GetDestinazioneOrdineMultiploTestate joins it to
                                // ANACLIFORDES.progressivo; 0 here means the column was NULL or
                                // not an int.
                                testateOrdine.CodiceDestinazione = reader[12] as int? ?? 0;
                                testateOrdine.StatoDocumento = reader[13] as string;
                                testateOrdine.TotaleDocumento = reader[14] as decimal? ?? 0m;
                                testateOrdine.TotaleIvaDocumento = reader[15] as decimal? ?? 0m;
                                testateOrdine.TotaleImponibileDocumento = reader[16] as decimal? ?? 0m;
                                testateOrdine.DataPrevistaConsegna = reader[17] as DateTime? ?? default(DateTime);
                                testateOrdine.DataConsegna = reader[18] as DateTime? ?? default(DateTime);
                                testateOrdine.Acconto = reader[19] as decimal? ?? 0m;
                                testateOrdine.SpeseTrasporto = reader[20] as decimal? ?? 0m;
                                testateOrdine.SpeseAccessorie = reader[21] as decimal? ?? 0m;
                                testateOrdine.SpeseIncasso = reader[22] as decimal? ?? 0m;
                                testateOrdine.SpeseArt15 = reader[23] as decimal? ?? 0m;
                                testateOrdine.CodiceEsenzioneIva = reader[24] as string;
                                testateOrdine.Sconto1 = reader[25] as decimal? ?? 0m;
                                testateOrdine.Sconto2 = reader[26] as decimal? ?? 0m;
                                testateOrdine.Sconto3 = reader[27] as decimal? ?? 0m;
                                testateOrdine.Sconto4 = reader[28] as decimal? ?? 0m;
                                testateOrdine.Sconto5 = reader[29] as decimal? ?? 0m;
                                testateOrdine.CodiceCausaleMagazzino = reader[30] as string;
                                testateOrdine.IDMagazzino = reader[31] as int? ?? 0;
                                testateOrdine.Porto = reader[32] as string;
                                testateOrdine.AspettoBeni = reader[33] as string;
                                testateOrdine.Peso = reader[34] as decimal? ?? 0m;
                                testateOrdine.NumeroColli = reader[35] as int? ?? 0;
                                testateOrdine.Note = reader[36] as string;
                                // Unlike the other dates, DataOraTrasporto and DataInizioPagamento
                                // fall back to default(DateTime?), so a NULL column stays null on
                                // the object rather than becoming year 1.
                                testateOrdine.DataOraTrasporto = reader[37] as DateTime? ?? default(DateTime?);
                                testateOrdine.TipoDocumento = reader[38] as string;
                                testateOrdine.DataInizioPagamento = reader[39] as DateTime? ?? default(DateTime?);
                                testateOrdine.CodiceCausaleContabile = reader[40] as string;
                                testateOrdine.SpeseTrasportoPercentuale = reader[41] as decimal? ?? 0m;
                                testateOrdine.CodiceAzienda = reader[42] as string;
                                testateOrdine.IDDocumentoRiferimento = reader[43] as long? ?? 0;
                                // Cliente is not a column of OrdineMultiploTestate. It holds the
                                // ragioneSocialeCliente value from the subquery, which is '' when
                                // the customer is not in ANACLIFOR.
                                testateOrdine.Cliente = reader[44] as string;
                                // The lock flag is read as bool?, which matches a bit column; NULL
                                // gives false.
                                testateOrdine.IsLocked = reader[45] as bool? ?? false;

                                testateOrdine.LockedBy = reader[46] as string;
                         
                        
                                // Returning inside the using blocks still disposes the reader,
                                // command and connection before the caller gets the object.
                                return testateOrdine;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The exception is logged and then swallowed; control falls through to the final
                // return.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            // Reached when no row matched or after a logged exception.
            return null;
        }

        /// <summary>
        /// Returns the name, town and province to deliver to, plus the customer code in Codice.
        /// Unlike GetOrdineMultiploTestate, the query has no StatoRecord filter, so a header in any
        /// record state can match. The CodiceAzienda filter uses this service's property.
        /// </summary>
        public Anagrafica GetDestinazioneOrdineMultiploTestate(long iDOrdineMultiploTestate)
        {
            try
            {
                using (var con = new SqlConnection(ConnectionString))
                {
                    con.Open();
                    // The destination row is joined only when its progressivo equals
                    // CodiceDestinazione and IDCliente equals its codana. When no
                    // destination row matches, isnull falls back to the customer's own name, town
                    // and province. Because the join to ANACLIFOR is an inner join, a header whose
                    // customer is missing there returns no row at all.
                    var query = @"select	isnull(ANACLIFORDES.ragsoc, ANACLIFOR.ragsoc) as RagioneSociale,
		                                    isnull(ANACLIFORDES.comune, ANACLIFOR.comune) as Comune,
		                                    isnull(ANACLIFORDES.provincia, ANACLIFOR.provincia) as Privincia,
	                                       OrdineMultiploTestate.IDCliente
                                    from OrdineMultiploTestate 
                                    left join ANACLIFORDES  on ANACLIFORDES.progressivo = OrdineMultiploTestate.CodiceDestinazione and OrdineMultiploTestate.IDCliente = ANACLIFORDES.codana
                                    inner join ANACLIFOR on ANACLIFOR.codana = OrdineMultiploTestate.IDCliente
                                    where IDOrdineMultiploTestate=" +
                                   iDOrdineMultiploTestate + " and CodiceAzienda=@CodiceAzienda";
                    // The header id is again concatenated as a numeric literal, and only the
                    // company code travels as a parameter.
                    using (SqlCommand cmd = new SqlCommand(query, con))
                    {
                        // A null company code is sent as an empty string, as in
                        // GetOrdineMultiploTestate.
                        cmd.Parameters.AddWithValue("@CodiceAzienda", CodiceAzienda ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            // Only the first joined row is used; a second destination row with the
                            // same progressivo and codana would be ignored.
                            if (reader.Read())
                            {
                                var anagrafica = new Anagrafica();
                                // Columns are read by position, so the alias spelling in the query
                                // has no effect on the mapping; reader[2] is the province.
                                anagrafica.RagioneSociale = reader[0] as string;
                                anagrafica.Comune = reader[1] as string;
                                anagrafica.Provincia = reader[2] as string;
                                // Codice receives IDCliente from the header, not a code of the
                                // destination row.
                                anagrafica.Codice = reader[3] as string;

                                return anagrafica;
                            }
                            // No joined row, for example when the customer is missing from
                            // ANACLIFOR, gives null here.
                            return null;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            // Reached only after a caught exception has been logged.
            return null;
        }

        /// <summary>
        /// Inserimento nuovo ordinemultiplotestate
        /// </summary>
        public void InsertOrdineMultiploTestate(OrdineMultiploTestate ordineMultiploTestate)
        {
            // Inserts a new header and writes the new identity into
            // ordineMultiploTestate.IDOrdineMultiploTestate. The object's CodiceAzienda is
            // written, not this service's property. The new row always has IsLocked = 1 and
            // LockedBy set to the workstation.
            try
            {
                // The timestamp is taken once on the application machine's local clock and stored
                // as DataModifica.
                var now = DateTime.Now;

                // The object is marked active so that it matches the row, whose StatoRecord is
                // written as the literal 1 in VALUES.
                ordineMultiploTestate.StatoRecord = "1";
                
                // String fields travel as parameters, while numbers are concatenated as literals.
                // Each decimal goes through ToString().Replace(",", ".") so that a comma decimal
                // separator still gives a SQL numeric literal; for example, 1234.5 under a culture
                // with a comma separator prints "1234,5" and becomes 1234.5. CodiceDestinazione is
                // written as a quoted literal such as '3', while Update writes it unquoted.
                // @WorkstationUtente fills both WorkstationUtente and LockedBy.
                var query = @"INSERT INTO OrdineMultiploTestate 
                                   (StatoRecord,DataModifica ,WorkstationUtente , DataDocumento, Numero, NumeroAlfa,	
		                            IDCliente, CodicePagamento ,CodiceSpedizione , CodiceAgente,CodiceListino,CodiceDestinazione,StatoDocumento,
		                            TotaleDocumento, TotaleIvaDocumento, TotaleImponibileDocumento,	DataPrevistaConsegna,DataConsegna,
                                    Acconto,SpeseTrasporto,SpeseAccessorie,SpeseIncasso,SpeseArt15,CodiceEsenzioneIva,
                                    Sconto1,Sconto2,Sconto3,Sconto4,Sconto5,CodiceCausaleMagazzino,IDMagazzino,Porto,AspettoBeni,Peso,NumeroColli,
                                    Note,DataOraTrasporto,TipoDocumento,DataInizioPagamento,CodiceCausaleContabile,SpeseTrasportoPercentuale,CodiceAzienda,IDDocumentoRiferimento,
                                    IsLocked,LockedBy) 
                                    VALUES (1,@data,@WorkstationUtente,@DataDocumento," + ordineMultiploTestate.Numero +
                                ",@NumeroAlfa,@IDCliente" +
                                ",@CodicePagamento," +
                                "@CodiceSpedizione," +
                                "@CodiceAgente," +
                                "@CodiceListino,'" +
                                ordineMultiploTestate.CodiceDestinazione + "'," +
                                "@StatoDocumento," +
                                ordineMultiploTestate.TotaleDocumento.ToString().Replace(",", ".") + "," +
                                ordineMultiploTestate.TotaleIvaDocumento.ToString().Replace(",", ".") + "," +
                                ordineMultiploTestate.TotaleImponibileDocumento.ToString().Replace(",", ".") +
                                ",@DataPrevistaConsegna, @DataConsegna," +
                                ordineMultiploTestate.Acconto.ToString().Replace(",", ".") + "," +
                                ordineMultiploTestate.SpeseTrasporto.ToString().Replace(",", ".") + "," +
                                ordineMultiploTestate.SpeseAccessorie.ToString().Replace(",", ".") + "," +
                                ordineMultiploTestate.SpeseIncasso.ToString().Replace(",", ".") + "," +
                                ordineMultiploTestate.SpeseArt15.ToString().Replace(",", ".") + "," +
                                "@CodiceEsenzioneIva," +
                                ordineMultiploTestate.Sconto1.ToString().Replace(",", ".") + "," +
                                ordineMultiploTestate.Sconto2.ToString().Replace(",", ".") + "," +
                                ordineMultiploTestate.Sconto3.ToString().Replace(",", ".") + "," +
                                ordineMultiploTestate.Sconto4.ToString().Replace(",", ".") + "," +
                                ordineMultiploTestate.Sconto5.ToString().Replace(",", ".") + "," +
                                "@CodiceCausaleMagazzino," +
                                ordineMultiploTestate.IDMagazzino + ",@Porto," +
                                "@AspettoBeni," + 
                                ordineMultiploTestate.Peso.ToString().Replace(",", ".") + "," +
                                ordineMultiploTestate.NumeroColli + "," +
                                "@Note,@DataOraTrasporto," +
                                "@TipoDocumento,@DataInizioPagamento," +
                                "@CodiceCausaleContabile," +
                                ordineMultiploTestate.SpeseTrasportoPercentuale.ToString().Replace(",", ".") + "," +
                                "@CodiceAzienda,"+
                                ordineMultiploTestate.IDDocumentoRiferimento + ",1,@WorkstationUtente)";
                
                using (var con = new SqlConnection(ConnectionString))
                {
                    // The command is built on con before the connection is opened; it is opened
                    // later through cmd.Connection.
                    SqlCommand cmd = new SqlCommand(query, con);
                    cmd.Parameters.AddWithValue("@data", now);
                    // WorkstationUtente comes from this service instance, not from the object
                    // being saved.
                    cmd.Parameters.AddWithValue("@WorkstationUtente", WorkstationUtente ?? string.Empty);
                    // Each null string is stored as an empty string, so these columns never
                    // receive NULL from this method.
                    cmd.Parameters.AddWithValue("@NumeroAlfa", ordineMultiploTestate.NumeroAlfa ?? string.Empty);
                    cmd.Parameters.AddWithValue("@IDCliente", ordineMultiploTestate.IDCliente ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodicePagamento", ordineMultiploTestate.CodicePagamento ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceSpedizione", ordineMultiploTestate.CodiceSpedizione ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceAgente", ordineMultiploTestate.CodiceAgente ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceListino", ordineMultiploTestate.CodiceListino ?? string.Empty);
                    cmd.Parameters.AddWithValue("@StatoDocumento", ordineMultiploTestate.StatoDocumento ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceEsenzioneIva", ordineMultiploTestate.CodiceEsenzioneIva ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceCausaleMagazzino", ordineMultiploTestate.CodiceCausaleMagazzino ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Porto", ordineMultiploTestate.Porto ?? string.Empty);
                    cmd.Parameters.AddWithValue("@AspettoBeni", ordineMultiploTestate.AspettoBeni ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Note", ordineMultiploTestate.Note ?? string.Empty);
                    cmd.Parameters.AddWithValue("@TipoDocumento", ordineMultiploTestate.TipoDocumento ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceCausaleContabile", ordineMultiploTestate.CodiceCausaleContabile ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceAzienda", ordineMultiploTestate.CodiceAzienda ?? string.Empty);
                    // A null date must be sent as DBNull.Value, because an AddWithValue parameter
                    // whose value is null counts as not supplied and the command fails. Unlike
                    // Update, this method has no year check here.
                    if (ordineMultiploTestate.DataDocumento != null)
                    {
                        cmd.Parameters.AddWithValue("@DataDocumento", ordineMultiploTestate.DataDocumento);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@DataDocumento", DBNull.Value);
                    }

                    if (ordineMultiploTestate.DataPrevistaConsegna != null)
                    {
                        cmd.Parameters.AddWithValue("@DataPrevistaConsegna",
                            ordineMultiploTestate.DataPrevistaConsegna);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@DataPrevistaConsegna", DBNull.Value);
                    }
                    if (ordineMultiploTestate.DataConsegna != null)
                    {
                        cmd.Parameters.AddWithValue("@DataConsegna",
                            ordineMultiploTestate.DataConsegna);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@DataConsegna", DBNull.Value);
                    }
                    if (ordineMultiploTestate.DataOraTrasporto != null)
                    {
                        cmd.Parameters.AddWithValue("@DataOraTrasporto",
                            ordineMultiploTestate.DataOraTrasporto);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@DataOraTrasporto", DBNull.Value);
                    }
                    if (ordineMultiploTestate.DataInizioPagamento != null)
                    {
                        cmd.Parameters.AddWithValue("@DataInizioPagamento",
                            ordineMultiploTestate.DataInizioPagamento);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@DataInizioPagamento", DBNull.Value);
                    }

                    // Opening after all parameters are set means the connection is held only for
                    // the insert and the identity query.
                    cmd.Connection.Open();

                    // The insert and the identity query must run on the same open connection,
                    // because @@IDENTITY is scoped to the session.
                    cmd.ExecuteNonQuery();
                    
                    //get last inserted id
                    using (SqlCommand cmdid = new SqlCommand("Select @@IDENTITY", con))
                    {
                        // @@IDENTITY returns the last identity value made in this session in any
                        // scope, including one made by a trigger during the insert.
                        using (SqlDataReader reader = cmdid.ExecuteReader())
                        {
                            reader.Read();
                            var lastId = reader.GetValue(0);
                            // The identity arrives as a numeric value, so it is converted through
                            // its string form; for example, 42 gives "42" and then 42L.
                            ordineMultiploTestate.IDOrdineMultiploTestate = long.Parse(lastId.ToString());
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // On failure the exception is logged and swallowed, and IDOrdineMultiploTestate
                // keeps whatever value it had before the call.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
        }


        /// <summary>
        /// Aggiorna le informazioni dell'ordine multiplo testate
        /// </summary>
        public void UpdateOrdineMultiploTestate(OrdineMultiploTestate ordineMultiploTestate)
        {
            // Overwrites every column of the row whose id equals
            // ordineMultiploTestate.IDOrdineMultiploTestate. The WHERE clause has no CodiceAzienda
            // or StatoRecord filter, and StatoRecord itself comes from the object, so the method
            // can change a row's record state. Each save also sets IsLocked = 1 and LockedBy to
            // this workstation.
            try
            {
                // As in the insert, the local application time becomes DataModifica.
                var now = DateTime.Now;

                // Numbers are concatenated as literals with the same comma-to-dot handling for
                // decimals. CodiceDestinazione is unquoted here, so it must print as a number. The
                // id in the WHERE clause is concatenated the same way.
                var query = @"UPDATE OrdineMultiploTestate
                                SET StatoRecord =@StatoRecord" +
                            ",DataModifica=@data, WorkstationUtente=@WorkstationUtente" +
                            ",DataDocumento=@DataDocumento" +
                            ",Numero=" + ordineMultiploTestate.Numero +
                            ",NumeroAlfa=@NumeroAlfa" +
                            ",IDCliente=@IDCliente" +
                            ",CodicePagamento=@CodicePagamento" +
                            ",CodiceSpedizione=@CodiceSpedizione" +
                            ",CodiceAgente=@CodiceAgente" +
                            ",CodiceListino=@CodiceListino" +
                            ",CodiceDestinazione=" + ordineMultiploTestate.CodiceDestinazione +
                            ",StatoDocumento=@StatoDocumento" +
                            ",TotaleDocumento=" + ordineMultiploTestate.TotaleDocumento.ToString().Replace(",", ".") +
                            ",TotaleIvaDocumento=" + ordineMultiploTestate.TotaleIvaDocumento.ToString().Replace(",", ".") +
                            ",TotaleImponibileDocumento=" + ordineMultiploTestate.TotaleImponibileDocumento.ToString().Replace(",", ".") +
                            ",DataPrevistaConsegna=@DataPrevistaConsegna,DataConsegna=@DataConsegna,Acconto=" +
                            ordineMultiploTestate.Acconto.ToString().Replace(",", ".") + 
                            ",SpeseTrasporto=" + ordineMultiploTestate.SpeseTrasporto.ToString().Replace(",", ".") +
                            ",SpeseAccessorie=" + ordineMultiploTestate.SpeseAccessorie.ToString().Replace(",", ".") +
                            ",SpeseIncasso=" + ordineMultiploTestate.SpeseIncasso.ToString().Replace(",", ".") +
                            ",SpeseArt15="  + ordineMultiploTestate.SpeseArt15.ToString().Replace(",", ".") +
                            ",CodiceEsenzioneIva=@CodiceEsenzioneIva" +
                            ",Sconto1=" + ordineMultiploTestate.Sconto1.ToString().Replace(",", ".") +
                            ",Sconto2=" + ordineMultiploTestate.Sconto2.ToString().Replace(",", ".") + 
                            ",Sconto3=" + ordineMultiploTestate.Sconto3.ToString().Replace(",", ".") + 
                            ",Sconto4=" + ordineMultiploTestate.Sconto4.ToString().Replace(",", ".") +
                            ",Sconto5=" + ordineMultiploTestate.Sconto5.ToString().Replace(",", ".") +
                            ",CodiceCausaleMagazzino=@CodiceCausaleMagazzino" +
                            ",IDMagazzino=" + ordineMultiploTestate.IDMagazzino +
                            ",Porto=@Porto" +
                            ",AspettoBeni=@AspettoBeni" +
                            ",Peso=" + ordineMultiploTestate.Peso.ToString().Replace(",", ".") +
                            ",NumeroColli=" + ordineMultiploTestate.NumeroColli +
                            ",Note=@Note" +
                            ",DataOraTrasporto=@DataOraTrasporto,TipoDocumento=@TipoDocumento" +
                            ",DataInizioPagamento=@DataInizioPagamento,CodiceCausaleContabile=@CodiceCausaleContabile" +
                            ",SpeseTrasportoPercentuale=" + ordineMultiploTestate.SpeseTrasportoPercentuale.ToString().Replace(",", ".") +
                            ",CodiceAzienda=@CodiceAzienda" +
                            ",IDDocumentoRiferimento=" + ordineMultiploTestate.IDDocumentoRiferimento +
                            ",IsLocked=1,LockedBy=@WorkstationUtente" +

                            "  where IDOrdineMultiploTestate=" +
                            ordineMultiploTestate.IDOrdineMultiploTestate;
                // A new connection is used for each call and disposed when the using block ends.
                using (var con = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(query, con);
                    cmd.Parameters.AddWithValue("@data", now);
                    // StatoRecord is taken from the object, with null written as an empty string.
                    cmd.Parameters.AddWithValue("@StatoRecord", ordineMultiploTestate.StatoRecord ?? string.Empty);
                    cmd.Parameters.AddWithValue("@WorkstationUtente", WorkstationUtente ?? string.Empty);
                    cmd.Parameters.AddWithValue("@NumeroAlfa", ordineMultiploTestate.NumeroAlfa ?? string.Empty);
                    cmd.Parameters.AddWithValue("@IDCliente", ordineMultiploTestate.IDCliente ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodicePagamento", ordineMultiploTestate.CodicePagamento ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceSpedizione", ordineMultiploTestate.CodiceSpedizione ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceAgente", ordineMultiploTestate.CodiceAgente ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceListino", ordineMultiploTestate.CodiceListino ?? string.Empty);
                    cmd.Parameters.AddWithValue("@StatoDocumento", ordineMultiploTestate.StatoDocumento ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceEsenzioneIva", ordineMultiploTestate.CodiceEsenzioneIva ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceCausaleMagazzino", ordineMultiploTestate.CodiceCausaleMagazzino ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Porto", ordineMultiploTestate.Porto ?? string.Empty);
                    cmd.Parameters.AddWithValue("@AspettoBeni", ordineMultiploTestate.AspettoBeni ?? string.Empty);
                    cmd.Parameters.AddWithValue("@Note", ordineMultiploTestate.Note ?? string.Empty);
                    cmd.Parameters.AddWithValue("@TipoDocumento", ordineMultiploTestate.TipoDocumento ?? string.Empty);
                    cmd.Parameters.AddWithValue("@CodiceCausaleContabile", ordineMultiploTestate.CodiceCausaleContabile ?? string.Empty);
                    // CodiceAzienda is overwritten with the object's value; null becomes ''.
                    cmd.Parameters.AddWithValue("@CodiceAzienda", ordineMultiploTestate.CodiceAzienda ?? string.Empty);
                    // A date is written only if it is set and its year is after 1900; otherwise
                    // NULL is stored. This turns the DateTime.MinValue that
                    // GetOrdineMultiploTestate uses for a NULL column back into NULL; for example,
                    // a value of year 1 gives DBNull.
                    if (ordineMultiploTestate.DataDocumento != null && ordineMultiploTestate.DataDocumento.Value.Year >1900)
                    {
                        cmd.Parameters.AddWithValue("@DataDocumento", ordineMultiploTestate.DataDocumento);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@DataDocumento", DBNull.Value);
                    }

                    if (ordineMultiploTestate.DataPrevistaConsegna != null && ordineMultiploTestate.DataPrevistaConsegna.Value.Year > 1900)
                    {
                        cmd.Parameters.AddWithValue("@DataPrevistaConsegna",
                            ordineMultiploTestate.DataPrevistaConsegna);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@DataPrevistaConsegna", DBNull.Value);
                    }

                    if (ordineMultiploTestate.DataConsegna != null && ordineMultiploTestate.DataConsegna.Value.Year > 1900)
                    {
                        cmd.Parameters.AddWithValue("@DataConsegna",
                            ordineMultiploTestate.DataConsegna);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@DataConsegna", DBNull.Value);
                    }
                    // For DataOraTrasporto the read method already keeps NULL as null, but the
                    // year check still turns any date up to 1900 into NULL.
                    if (ordineMultiploTestate.DataOraTrasporto != null && ordineMultiploTestate.DataOraTrasporto.Value.Year > 1900)
                    {
                        cmd.Parameters.AddWithValue("@DataOraTrasporto",
                            ordineMultiploTestate.DataOraTrasporto);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@DataOraTrasporto", DBNull.Value);
                    }
                    if (ordineMultiploTestate.DataInizioPagamento != null && ordineMultiploTestate.DataInizioPagamento.Value.Year > 1900)
                    {
                        cmd.Parameters.AddWithValue("@DataInizioPagamento",
                            ordineMultiploTestate.DataInizioPagamento);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@DataInizioPagamento", DBNull.Value);
                    }

                    // The connection is opened only after every parameter has been added.
                    cmd.Connection.Open();

                    // The affected-row count is not examined, so an id that matches no row ends
                    // without any signal to the caller.
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                // Any exception during the build or execution is logged and swallowed, and the
                // caller gets no indication that the row was not saved.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
        }
    }
}
