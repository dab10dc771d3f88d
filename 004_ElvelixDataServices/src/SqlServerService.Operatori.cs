/*
 * Reads and writes rows of a SQL Server database for order lines, warehouse stock locations,
 * users, user groups and e-mail export settings. Each method opens its own SqlConnection from
 * ConnectionString, runs one SQL statement, and either maps the result rows onto model objects by
 * column position or writes changes. Writes stamp the row with DateTime.Now and with the
 * WorkstationUtente member shared by the class, which GetUltimoUtenteLoggato later uses as its
 * lookup key. Every method except GetOperatori catches any exception, passes it to Logs.LogFile
 * and then returns null or simply returns, so callers must treat null as either "not found" or
 * "failed".
 */
#region using

using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Reflection;
using Elvelix.DataModel.CodeModel;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.Tools;

#endregion

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        #region OrdineMultiploMovimenti

        /// <summary>
        /// Overwrites every listed column of the single OrdineMultiploMovimenti row whose key
        /// equals IDOrdineMultiploMovimenti, and sets StatoRecord back to '1' (the active state, as
        /// opposed to the '0' written by DeleteOrdineMultiploMovimenti). Text values travel as SQL
        /// parameters, while numeric values are written straight into the statement text. If no row
        /// has that key, the UPDATE affects zero rows and the method returns normally without
        /// signalling it.
        /// </summary>
        public void UpdateOrdineMultiploMovimenti(OrdineMultiploMovimenti ordineMultiploMovimenti)
        {
            try
            {
                // The timestamp is taken once, before the statement is built, so DataModifica gets
                // a single value no matter how long the rest of the method takes.
                var dateAccesso = DateTime.Now;
                // Numbers are formatted with the current culture and every comma is then turned
                // into a dot, because SQL Server needs a dot as the decimal separator. For
                // example, Prezzo 12.5 under an Italian culture prints as "12,5", which becomes
                // "12.5"; without the Replace, the comma would end the SET item early and the
                // statement would fail to parse. IDListinoRiga, IDTipoDocumento, IDLotto,
                // IDMagazzino, IDMovimento, Numero and the key in the WHERE clause are appended
                // with plain ToString and no replacement.
                string queryString =
                    @"UPDATE OrdineMultiploMovimenti
                                SET StatoRecord ='1',DataModifica=@data, WorkstationUtente=@workstationUtente" +
                    ",CodiceInternoArticolo=@codiceInternoArticolo" +
                    ",CodiceArticolo=@codiceArticolo"
                    + ",Descrizione=@descrizione"
                    + ",UnitaMisura=@unitaMisura,QuantitaPezzi=" +
                    ordineMultiploMovimenti.QuantitaPezzi.ToString().Replace(",", ".")
                    + ",QuantitaCartoni=" + ordineMultiploMovimenti.QuantitaCartoni.ToString().Replace(",", ".")
                    + ",QuantitaStrati=" + ordineMultiploMovimenti.QuantitaStrati.ToString().Replace(",", ".")
                    + ",QuantitaPedane=" + ordineMultiploMovimenti.QuantitaPedane.ToString().Replace(",", ".")
                    + ",PezziXCartone=" + ordineMultiploMovimenti.PezziXCartone.ToString().Replace(",", ".")
                    + ",ColliXStrato=" + ordineMultiploMovimenti.ColliXStrato.ToString().Replace(",", ".")
                    + ",ColliXPedana=" + ordineMultiploMovimenti.ColliXPedana.ToString().Replace(",", ".")
                    + ",PezziTotale=" + ordineMultiploMovimenti.PezziTotale.ToString().Replace(",", ".")
                    + ",PezziConsegnati=" + ordineMultiploMovimenti.PezziConsegnati.ToString().Replace(",", ".")
                    + ",PezziNonConsegnati=" + ordineMultiploMovimenti.PezziNonConsegnati.ToString().Replace(",", ".")
                    + ",PezziDaEvadere=" + ordineMultiploMovimenti.PezziDaEvadere.ToString().Replace(",", ".")
                    + ",Prezzo=" + ordineMultiploMovimenti.Prezzo.ToString().Replace(",", ".")
                    + ",Importo=" + ordineMultiploMovimenti.Importo.ToString().Replace(",", ".")
                    + ",CodiceIva=@codiceIva"
                    + ",DescrizioneIva=@descrizioneIva"
                    + ",AliquotaIva=" + ordineMultiploMovimenti.AliquotaIva.ToString().Replace(",", ".")
                    + ",ImportoTotaleIva=" + ordineMultiploMovimenti.ImportoTotaleIva.ToString().Replace(",", ".")
                    + ",Sconto1=" + ordineMultiploMovimenti.Sconto1.ToString().Replace(",", ".")
                    + ",Sconto2=" + ordineMultiploMovimenti.Sconto2.ToString().Replace(",", ".")
                    + ",Sconto3=" + ordineMultiploMovimenti.Sconto3.ToString().Replace(",", ".")
                    + ",Sconto4=" + ordineMultiploMovimenti.Sconto4.ToString().Replace(",", ".")
                    + ",Sconto5=" + ordineMultiploMovimenti.Sconto5.ToString().Replace(",", ".")
                    + ",QuantitaSconto=" + ordineMultiploMovimenti.QuantitaSconto.ToString().Replace(",", ".")
                    + ",ImportoSconto=" + ordineMultiploMovimenti.ImportoSconto.ToString().Replace(",", ".")
                    + ",TipoUltimoSconto=@tipoUltimoSconto"
                    + ",IDListinoRiga=" + ordineMultiploMovimenti.IDListinoRiga
                    + ",IDTipoDocumento=" + ordineMultiploMovimenti.IDTipoDocumento
                    + ",TipoDocumento=@tipoDocumento"
                    + ",RiferimentoLotto=@riferimentoLotto"
                    + ",IDLotto=" + ordineMultiploMovimenti.IDLotto
                    + ",CausaleRiga=@causaleRiga"
                    + ",TipoProvvigione=@tipoProvvigione"
                    + ",Provvigione=" + ordineMultiploMovimenti.Provvigione.ToString().Replace(",", ".")
                    + ",CodiceAzienda=@codiceAzienda"
                    + ",IDMagazzino=" + ordineMultiploMovimenti.IDMagazzino
                    + ",Magazzino=@magazzino"
                    + ",Peso=" + ordineMultiploMovimenti.Peso.ToString().Replace(",", ".")
                    + ",IDMovimento=" + ordineMultiploMovimenti.IDMovimento
                    + ",Numero=" + ordineMultiploMovimenti.Numero
                    + ",NumeroAlfa=@numeroAlfa"
                    + ",PrezzoListino=" + ordineMultiploMovimenti.PrezzoListino.ToString().Replace(",", ".")
                    + ",QuantitaImpegnoMinimo=" +
                    ordineMultiploMovimenti.QuantitaImpegnoMinimo.ToString().Replace(",", ".")
                    + ",CodiceGruppo=@codiceGruppo"
                    + ",IDFornitore=@idFornitore"
                    + " where IDOrdineMultiploMovimenti=" + ordineMultiploMovimenti.IDOrdineMultiploMovimenti;

                // The using block disposes the connection when the statement finishes or throws,
                // so the connection is closed on both paths.
                using (var connection = new SqlConnection(ConnectionString))
                {
                    var command = new SqlCommand(queryString, connection);
                    command.Parameters.AddWithValue("@data", dateAccesso);
                    command.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                    // Each text value falls back to string.Empty when it is null, so null
                    // properties are stored as empty strings and never as SQL NULL. The parameter
                    // names must match the @ placeholders in queryString exactly, or SQL Server
                    // rejects the statement.
                    command.Parameters.AddWithValue("@codiceInternoArticolo",
                        (object)ordineMultiploMovimenti.CodiceInternoArticolo ?? string.Empty);
                    command.Parameters.AddWithValue("@codiceArticolo",
                        (object)ordineMultiploMovimenti.CodiceArticolo ?? string.Empty);
                    command.Parameters.AddWithValue("@descrizione",
                        (object)ordineMultiploMovimenti.Descrizione ?? string.Empty);
                    command.Parameters.AddWithValue("@unitaMisura",
                        (object)ordineMultiploMovimenti.UnitaMisura ?? string.Empty);
                    command.Parameters.AddWithValue("@codiceIva",
                        (object)ordineMultiploMovimenti.CodiceIva ?? string.Empty);
                    command.Parameters.AddWithValue("@descrizioneIva",
                        (object)ordineMultiploMovimenti.DescrizioneIva ?? string.Empty);
                    command.Parameters.AddWithValue("@tipoUltimoSconto",
                        (object)ordineMultiploMovimenti.TipoUltimoSconto ?? string.Empty);
                    command.Parameters.AddWithValue("@tipoDocumento",
                        (object)ordineMultiploMovimenti.TipoDocumento ?? string.Empty);
                    command.Parameters.AddWithValue("@riferimentoLotto",
                        (object)ordineMultiploMovimenti.RiferimentoLotto ?? string.Empty);
                    command.Parameters.AddWithValue("@causaleRiga",
                        (object)ordineMultiploMovimenti.CausaleRiga ?? string.Empty);
                    command.Parameters.AddWithValue("@tipoProvvigione",
                        (object)ordineMultiploMovimenti.TipoProvvigione ?? string.Empty);
                    command.Parameters.AddWithValue("@codiceAzienda",
                        (object)ordineMultiploMovimenti.CodiceAzienda ?? string.Empty);
                    command.Parameters.AddWithValue("@magazzino",
                        (object)ordineMultiploMovimenti.Magazzino ?? string.Empty);
                    command.Parameters.AddWithValue("@numeroAlfa",
                        (object)ordineMultiploMovimenti.NumeroAlfa ?? string.Empty);
                    command.Parameters.AddWithValue("@codiceGruppo",
                        (object)ordineMultiploMovimenti.CodiceGruppo ?? string.Empty);
                    command.Parameters.AddWithValue("@idFornitore",
                        (object)ordineMultiploMovimenti.IDFornitore ?? string.Empty);
                    // The connection is opened through the command only after all parameters are
                    // set, and it must be open before ExecuteNonQuery runs.
                    command.Connection.Open();
                    command.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                // The exception is logged and not rethrown, so a failed update looks like a
                // successful one to the caller.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Performs a soft delete: the row stays in the table with StatoRecord '0', and only its
        /// modification time and workstation change. From the argument, only
        /// IDOrdineMultiploMovimenti is read, so a caller only needs to fill in the key. Calling it
        /// twice on the same row simply restamps it.
        /// </summary>
        public void DeleteOrdineMultiploMovimenti(OrdineMultiploMovimenti ordineMultiploMovimenti)
        {
            try
            {
                var dateAccesso = DateTime.Now;
                // Only the key is concatenated into the statement; the date and workstation go as
                // parameters, as in the full update.
                string queryString =
                    @"UPDATE OrdineMultiploMovimenti
                                SET StatoRecord ='0',DataModifica=@data, WorkstationUtente=@workstationUtente" +
                    " where IDOrdineMultiploMovimenti=" + ordineMultiploMovimenti.IDOrdineMultiploMovimenti;

                using (var connection = new SqlConnection(ConnectionString))
                {
                    var command = new SqlCommand(queryString, connection);
                    command.Parameters.AddWithValue("@data", dateAccesso);
                    command.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                    command.Connection.Open();
                    command.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        #endregion

        #region MappaMagazzino

        /// <summary>
        /// Lists stock batch detail rows that still have stock (Giacenza greater than zero), each
        /// paired with its article code and description and with the warehouse map cell given by
        /// IDMappaFine. Because both joins are inner joins, detail rows without a matching article
        /// or map cell are left out. The result is an empty list when nothing matches and null when
        /// an exception was logged.
        /// </summary>
        public List<MappaMagazzinoArticoli> GetMappaMagazzinoArticoli(int idMagazzino = 0, int idZona = 0,
            string codiceInternoArticolo = null)
        {
            try
            {
                var listaArticoliUbicati = new List<MappaMagazzinoArticoli>();
                using (var connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    // Columns are later read by position, so any change to this select list must
                    // be mirrored in the ordinals used by the reader loop below.
                    var queryString = @"select IDPartiteMagazzinoDettaglio,Matricola, IDMappaInizio, RiferimentoMappaInizio,
                                IDMappaFine, RiferimentoMappaFine, DataInizio, DataFine, IDPartiteMagazzinoTestata, 
                                IDPartiteMagazzinoTestataProvenienza, CodiceInternoArticolo, CausalePartiteDettaglio, 
                                QuantitaColli, QuantitaPezzi, ColliXPallet, PezziXCollo, Blister, PartiteMagazzinoDettaglio.Stato, IDOperatore, NomeOperatore,
                                Sospensioni, CodiceInterlocutore, Giacenza,
                                ARTANAG.codice, ARTANAG.descrizione,
                                MappaMagazzino.CodiceMappa, MappaMagazzino.Tipo
                                from PartiteMagazzinoDettaglio 
                                inner join ARTANAG on ARTANAG.codiceint = PartiteMagazzinoDettaglio.CodiceInternoArticolo
                                inner join MappaMagazzino on MappaMagazzino.IDMappa=PartiteMagazzinoDettaglio.IDMappaFine 
                                where Giacenza>0";
                    // A value of 0 or less (the default) means no filter, so idMagazzino = 0 and
                    // idZona = 0 return stock from every warehouse and zone.
                    if (idMagazzino > 0)
                        queryString += " AND IDMagazzino=" + idMagazzino;
                    if (idZona > 0)
                        queryString += " AND IDZona=" + idZona;
                    // The article filter is applied whenever the argument is not null, so an empty
                    // string still filters and matches only articles whose internal code is empty.
                    if (codiceInternoArticolo != null)
                        queryString += " AND ARTANAG.codiceint=@codiceInternoArticolo";
                    using (var command = new SqlCommand(queryString, connection))
                    {
                        // This condition must stay identical to the one that appended the
                        // placeholder, so that @codiceInternoArticolo always has a value whenever
                        // it appears in the query.
                        if (codiceInternoArticolo != null)
                            command.Parameters.AddWithValue("@codiceInternoArticolo", codiceInternoArticolo);
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                var itemDaAggiungere = new MappaMagazzinoArticoli();
                                itemDaAggiungere.AnagraficaArticoli = new AnagraficaArticoli();
                                itemDaAggiungere.PartiteMagazzinoDettaglio = new PartiteMagazzinoDettaglio();
                                itemDaAggiungere.MappaMagazzino = new MappaMagazzino();

                                // Each value is taken with an "as" cast to a nullable type, so
                                // DBNull becomes the fallback after ??: 0 for numbers, false for
                                // Sospensioni, DateTime's default value for dates, and null for
                                // strings. An "as" cast only matches the exact boxed type: if
                                // column 0 came back as a boxed int, "as long?" would give null
                                // and the ID would silently become 0.
                                itemDaAggiungere.PartiteMagazzinoDettaglio.IDPartiteMagazzinoDettaglio = (reader[0] as long?) ?? 0;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.Matricola = reader[1] as string;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.IDMappaInizio = (reader[2] as int?) ?? 0;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.RiferimentoMappaInizio = reader[3] as string;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.IDMappaFine = (reader[4] as int?) ?? 0;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.RiferimentoMappaFine = reader[5] as string;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.DataInizio = (reader[6] as DateTime?) ?? new DateTime();
                                itemDaAggiungere.PartiteMagazzinoDettaglio.DataFine = (reader[7] as DateTime?) ?? new DateTime();
                                itemDaAggiungere.PartiteMagazzinoDettaglio.IDPartiteMagazzinoTestata = (reader[8] as long?) ?? 0;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.IDPartiteMagazzinoTestataProvenienza = (reader[9] as long?) ?? 0;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.CodiceInternoArticolo = reader[10] as string;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.CausalePartiteDettaglio = reader[11] as string;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.QuantitaColli = (reader[12] as double?) ?? 0;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.QuantitaPezzi = (reader[13] as double?) ?? 0;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.ColliXPallet = (reader[14] as double?) ?? 0;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.PezziXCollo = (reader[15] as double?) ?? 0;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.Blister = (reader[16] as int?) ?? 0;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.Stato = reader[17] as string;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.IDOperatore = (reader[18] as int?) ?? 0;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.NomeOperatore = reader[19] as string;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.Sospensioni = (reader[20] as bool?) ?? false;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.CodiceInterlocutore = reader[21] as string;
                                itemDaAggiungere.PartiteMagazzinoDettaglio.Giacenza = (reader[22] as double?) ?? 0;

                                // Only the article code and description (ordinals 23 and 24) and
                                // the map cell code and type (25 and 26) are filled in; every
                                // other field of these nested objects keeps its default.
                                itemDaAggiungere.AnagraficaArticoli.Codice = reader[23] as string;
                                itemDaAggiungere.AnagraficaArticoli.Descrizione = reader[24] as string;

                                itemDaAggiungere.MappaMagazzino.CodiceMappa = reader[25] as string;
                                itemDaAggiungere.MappaMagazzino.Tipo = reader[26] as string;

                                listaArticoliUbicati.Add(itemDaAggiungere);
                            }

                            // Returning from inside the nested using blocks still disposes the
                            // reader, the command and the connection before the list reaches the
                            // caller.
                            return listaArticoliUbicati;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            // This line is reached only after an exception has been logged, so null here means the
            // query failed rather than found nothing.
            return null;
        }

        #endregion

        #region Operatore

        /// <summary>
        /// Loads one user from the utente table by idutente, mapping nine columns onto an
        /// Operatore, including the stored password value. It returns null both when no row matches
        /// and when an exception was logged.
        /// </summary>
        public Operatore GetOperatore(int idOperatore)
        {
            try
            {
                using (var connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    var queryString = @"select idutente, idgruppo, cognome, utente, password, dataultimoaccesso, numeroaccessi, Livello, Azienda
                                    from utente where idutente=" + idOperatore;
                    using (var command = new SqlCommand(queryString, connection))
                    {
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            // Only the first row is read; idutente is assumed to identify a single
                            // user, and any further rows are ignored.
                            if (reader.Read())
                            {
                                var itemTrovato = new Operatore();
                                itemTrovato.IDOperatore = (reader[0] as int?) ?? 0;
                                itemTrovato.IDGruppo = (reader[1] as int?) ?? 0;
                                itemTrovato.Cognome = reader[2] as string;
                                itemTrovato.Utente = reader[3] as string;
                                itemTrovato.Password = reader[4] as string;
                                itemTrovato.DataUltimoAccesso = (reader[5] as DateTime?) ?? new DateTime();
                                itemTrovato.NumeroAccessi = (reader[6] as int?) ?? 0;
                                // Livello is read as a double; if the column holds another numeric
                                // type, the "as" cast yields null and the level becomes 0.
                                itemTrovato.Livello = (reader[7] as double?) ?? 0;
                                itemTrovato.Azienda = reader[8] as string;

                                return itemTrovato;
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

        /// <summary>
        /// Finds the user whose WorkstationUtente column equals this service's WorkstationUtente,
        /// which UpdateAccessoOperatore and UpdatePassword write, so it returns the last user who
        /// logged in from this workstation. Only the surname and username are filled in; the ID and
        /// other fields stay at their defaults. If several users share the workstation, the first
        /// row the server returns is used, since there is no ORDER BY.
        /// </summary>
        public Operatore GetUltimoUtenteLoggato()
        {
            try
            {
                using (var connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    var queryString = @"select cognome, utente
                                from utente where WorkstationUtente=@workstationUtente";
                    using (var command = new SqlCommand(queryString, connection))
                    {
                        // A null WorkstationUtente is sent as an empty string, so it then matches
                        // only users whose stored workstation is empty.
                        command.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                var itemTrovato = new Operatore();
                                itemTrovato.Cognome = reader[0] as string;
                                itemTrovato.Utente = reader[1] as string;

                                return itemTrovato;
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

        /// <summary>
        /// Returns every user in the utente table, in server order, with the same nine-field
        /// mapping as GetOperatore. Unlike the other methods, it has no try/catch: connection or
        /// SQL errors reach the caller as exceptions. An empty table gives an empty list, never
        /// null.
        /// </summary>
        public List<Operatore> GetOperatori()
        {
            var listaOperatori = new List<Operatore>();
            using (var connection = new SqlConnection(ConnectionString))
            {
                connection.Open();
                var queryString = @"select idutente, idgruppo, cognome, utente, password, dataultimoaccesso, numeroaccessi, Livello, Azienda
                                        from utente";
                using (var command = new SqlCommand(queryString, connection))
                {
                    using (SqlDataReader reader = command.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            var itemTrovato = new Operatore();
                            itemTrovato.IDOperatore = (reader[0] as int?) ?? 0;
                            itemTrovato.IDGruppo = (reader[1] as int?) ?? 0;
                            itemTrovato.Cognome = reader[2] as string;
                            itemTrovato.Utente = reader[3] as string;
                            itemTrovato.Password = reader[4] as string;
                            itemTrovato.DataUltimoAccesso = (reader[5] as DateTime?) ?? new DateTime();
                            itemTrovato.NumeroAccessi = (reader[6] as int?) ?? 0;
                            itemTrovato.Livello = (reader[7] as double?) ?? 0;
                            itemTrovato.Azienda = reader[8] as string;

                            listaOperatori.Add(itemTrovato);
                        }
                    }
                }
            }
            // The list is returned after the using blocks have closed the reader and the
            // connection.
            return listaOperatori;
        }


        /// <summary>
        /// Records a login for the given user: it sets DataUltimoAccesso to now, increments
        /// NumeroAccessi, and stores this workstation so GetUltimoUtenteLoggato can find the user
        /// later. The increment is computed by the server from the stored value (4 becomes 5), so
        /// no prior read is needed. If the stored count is NULL, NULL + 1 stays NULL under SQL
        /// rules.
        /// </summary>
        public void UpdateAccessoOperatore(int idOperatore)
        {
            try
            {
                var dateAccesso = DateTime.Now;
                // Only the numeric user ID is concatenated; the timestamp and workstation are
                // passed as parameters.
                string queryString = @"UPDATE Utente 
                                set DataUltimoAccesso=@data,
                                NumeroAccessi= NumeroAccessi + 1,
                                WorkstationUtente=@workstationUtente WHERE IDUtente= " + idOperatore.ToString();

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    var command = new SqlCommand(queryString, connection);
                    command.Parameters.AddWithValue("@data", dateAccesso);
                    command.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                    command.Connection.Open();
                    command.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Does the same as UpdateAccessoOperatore and also writes the given password into the
        /// Password column. As a result, a password change also counts as an access and moves the
        /// user's workstation stamp. A null password is stored as an empty string, and the value is
        /// written exactly as passed.
        /// </summary>
        public void UpdatePassword(int idOperatore, string password)
        {
            try
            {
                var dateAccesso = DateTime.Now;
                string queryString = @"UPDATE Utente 
                                set DataUltimoAccesso=@data,
                                NumeroAccessi= NumeroAccessi + 1,
                                Password=@password,
                                WorkstationUtente=@workstationUtente WHERE IDUtente= " + idOperatore.ToString();

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    var command = new SqlCommand(queryString, connection);
                    command.Parameters.AddWithValue("@data", dateAccesso);
                    // The parameter order here does not matter: SqlClient matches parameters to
                    // placeholders by name, not by position.
                    command.Parameters.AddWithValue("@password", password ?? string.Empty);
                    command.Parameters.AddWithValue("@workstationUtente", WorkstationUtente ?? string.Empty);
                    command.Connection.Open();
                    command.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        #endregion

        #region GruppoUtente

        /// <summary>
        /// Loads one user group by idgruppo, with its name and numeric level. It returns null when
        /// the group does not exist or when an exception was logged. The ID is concatenated into
        /// the query as a number.
        /// </summary>
        public GruppoUtente GetGruppoUtente(int idGruppo)
        {
            try
            {
                using (var connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    var queryString = @"Select idgruppo,gruppo,Livello from gruppo where idgruppo=" + idGruppo;
                    using (var command = new SqlCommand(queryString, connection))
                    {
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            // Only the first matching row is used.
                            if (reader.Read())
                            {
                                var itemTrovato = new GruppoUtente();
                                itemTrovato.IDGruppo = (reader[0] as int?) ?? 0;
                                itemTrovato.Gruppo = reader[1] as string;
                                itemTrovato.Livello = (reader[2] as double?) ?? 0;

                                return itemTrovato;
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

        #region EmailExporter

        /// <summary>
        /// Returns the e-mail export settings for one supplier and document type, meaning the first
        /// row where both IDFornitore and TipoDocumento match. Because "top 1" has no ORDER BY, if
        /// several rows match, which one is returned is up to the server. Null arguments are
        /// matched as empty strings. The result is null when nothing matches or an exception was
        /// logged.
        /// </summary>
        public EmailExporter GetEmailExporter(string idFornitore, string tipoDocumento)
        {
            try
            {
                using (var connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    var queryString =
                        "select top 1 IDEmailExporter, TipoDocumento, IDFornitore, Programma, PathFile ,NomeFile,CodiceDestinatario,TipoEsportazione  from EmailExporter where IDFornitore=@idFornitore"
                        +
                        " and TipoDocumento=@tipoDocumento";
                    using (var command = new SqlCommand(queryString, connection))
                    {
                        // Both keys are compared as strings, which is why idFornitore is a string
                        // here while other IDs in this class are numbers.
                        command.Parameters.AddWithValue("@idFornitore", idFornitore ?? string.Empty);
                        command.Parameters.AddWithValue("@tipoDocumento", tipoDocumento ?? string.Empty);
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                var itemTrovato = new EmailExporter();
                                // Only IDEmailExporter falls back to 0; the seven text columns
                                // become null when the database value is NULL.
                                itemTrovato.IDEmailExporter = (reader[0] as int?) ?? 0;
                                itemTrovato.TipoDocumento = reader[1] as string;
                                itemTrovato.IDFornitore = reader[2] as string;
                                itemTrovato.Programma = (reader[3] as string);
                                itemTrovato.PathFile = (reader[4] as string);
                                itemTrovato.NomeFile = (reader[5] as string);
                                itemTrovato.CodiceDestinatario = (reader[6] as string);
                                itemTrovato.TipoEsportazione = (reader[7] as string);

                                return itemTrovato;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // As in the other readers, the error is only logged, so a caller cannot tell a
                // failed lookup from a missing configuration.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            return null;
        }

        #endregion
    }
}
