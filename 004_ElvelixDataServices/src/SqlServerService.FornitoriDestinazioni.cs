/*
 * Reads and writes supplier-related records in SQL Server: it enables supplier line rows in
 * forlinee, lists brand, line and supplier combinations, resolves a client's brand and line, and
 * reads or updates supplier-destination rows in fordes. Each method opens its own SqlConnection
 * from the class's ConnectionString, runs one query, maps columns by ordinal position into model
 * objects, and disposes the connection on exit. No method lets an exception escape: each one
 * catches it, logs it through Logs.LogFile, and returns null or simply returns. The
 * client-destination list methods call the three-argument GetFornitoreDestinazione once per row,
 * and GetFornitoreMarchioLinea calls GetAnagrafica once per row. Rows appear in
 * GetFornitoreMarchioLinea only after AbilitaContrattiFornitore has set their StatoRecord to 1.
 */
using System;
using System.Data.SqlClient;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.Tools;
using System.Reflection;
using System.Collections.Generic;
using Elvelix.DataModel.StoreProcedureModel;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        /// <summary>
        /// Sets StatoRecord to 1 on the forlinee row whose id equals idLinea. Only rows with
        /// StatoRecord=1 are returned by GetFornitoreMarchioLinea, so this call must come first for
        /// a line to show up there. If no row has that id, the update affects nothing and no error
        /// is raised.
        /// </summary>
        public void AbilitaContrattiFornitore(int idLinea)
        {
            // Any failure, such as an unreachable server, is logged and swallowed, so the caller
            // gets no signal that the update did not happen.
            try
            {
                //Imposto data e ora per l'avvenuta importazione 
                DateTime dtImport = DateTime.Now;
                //Comando per l'update sulla tabella forlinee
                string queryString =
                    @"UPDATE forlinee
                                SET StatoRecord =1 where id=" + idLinea;
                // The using block disposes the connection even when ExecuteNonQuery throws, and
                // the catch below then logs the exception.
                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    //apertura connessione sql
                    SqlCommand sqlCommand = new SqlCommand(queryString, sqlConnection);
                    sqlCommand.Parameters.AddWithValue("@data", dtImport);
                    // The connection is opened through the command's Connection property, which is
                    // the same sqlConnection passed to the constructor above.
                    sqlCommand.Connection.Open();
                    //esecuzione query
                    sqlCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                // The exception is not rethrown. For a void method the caller cannot tell success
                // from failure.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
        }

        /// <summary>
        /// Returns one FornitoreMarchioLinea per distinct brand, line, document type and supplier
        /// among the enabled forlinee rows of the given brand and line. It returns an empty list
        /// when nothing matches and null when any step throws.
        /// </summary>
        public List<FornitoreMarchioLinea> GetFornitoreMarchioLinea(int idMarchio, int idLinea)
        {
            try
            {
                // Created before the connection opens, so a query that finds no rows still returns
                // this empty list rather than null.
                List<FornitoreMarchioLinea> fornitoreMarchioLinea = new List<FornitoreMarchioLinea>();

                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    // Although tablinee and tabmarchi are left-joined, the WHERE filters on
                    // tabmarchi.id and tablinee.id, and a NULL from an unmatched join fails those
                    // equalities. As a result, only forlinee rows with an existing brand and line
                    // come back. The GROUP BY merges duplicates: two forlinee rows with the same
                    // brand, line, document type and supplier yield one object. The numeric
                    // arguments are written straight into the text as decimal digits.
                    string queryString =
                        @"select	tabmarchi.id,tabmarchi.descrizione as marchio, 
		                                    idlinea, tablinee.descrizione,
		                                    idtipodoc,tabtipodoc.descrizione as documento,
		                                    forlinee.idfornitore
                                    from forlinee
                                    left join tablinee on tablinee.id = forlinee.idlinea
                                    left join tabmarchi on forlinee.idmarchio=tabmarchi.id
                                    left join tabtipodoc on tabtipodoc.id = forlinee.idtipodoc
                                    where forlinee.StatoRecord=1 
	                                      and tabmarchi.id = " + idMarchio + @" and tablinee.id = " + idLinea + @" group by tabmarchi.id,tabmarchi.descrizione, 
		                                    idlinea, tablinee.descrizione,
		                                    idtipodoc, tabtipodoc.descrizione,forlinee.idfornitore";

                    using (SqlCommand command = new SqlCommand(queryString, sqlConnection))
                    {
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            // Each row builds a new object. Column ordinals 0–3 and 6 must match
                            // the SELECT order above, so changing the column list means
                            // renumbering these indexes.
                            while (reader.Read())
                            {
                                FornitoreMarchioLinea fml = new FornitoreMarchioLinea();

                                fml.Marchio = new Marchio();
                                // A NULL column arrives as DBNull, which `as int?` turns into null
                                // and then into 0. A value whose type is not int also becomes 0.
                                fml.Marchio.IDMarchio = (reader[0] as int?) ?? 0;
                                fml.Marchio.Descrizione = reader[1] as string;

                                fml.LineeMarchio = new LineeMarchio();
                                fml.LineeMarchio.IDLineeMarchio = (reader[2] as int?) ?? 0;
                                // The line's brand id is taken from column 0, the tabmarchi id,
                                // because the SELECT does not return a brand id from tablinee.
                                fml.LineeMarchio.IDMarchio = (reader[0] as int?) ?? 0;
                                fml.LineeMarchio.Descrizione = reader[3] as string;

                                // idfornitore is read as text. When it is null or empty, Fornitore
                                // stays unset and no lookup is made.
                                string codCli = reader[6] as string;
                                if (!string.IsNullOrEmpty(codCli))
                                {
                                    // Drops the first character before the lookup. For example,
                                    // "1000123" becomes "000123".
                                    codCli = codCli.Substring(1, codCli.Length - 1);
                                    // This runs one GetAnagrafica call per row while the outer
                                    // reader is still open. A row count of N therefore means N
                                    // further lookups.
                                    fml.Fornitore = GetAnagrafica(codCli);
                                }

                                fornitoreMarchioLinea.Add(fml);
                            }

                            // The return happens inside the usings, so the reader and connection
                            // are disposed as the method exits.
                            return fornitoreMarchioLinea;
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                // After logging, control falls through to return null, so null here means an error
                // and never "no rows".
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }

            return null;

        }

        /// <summary>
        /// Looks up the brand and line assigned to a client code. It returns the first matching row
        /// as a MarchioLinea, or null both when no row matches and when the query fails.
        /// </summary>
        public MarchioLinea GetMarchioLinea(string codiceCliente)
        {
            try
            {
                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    // Every join is an inner join. The client must exist in ANACLIFOR with
                    // CLIENTI.codice equal to '1' followed by ANACLIFOR.codana, and its IDLinea
                    // must resolve to a line with an existing brand. Otherwise no row comes back.
                    string queryString = @" select tabmarchi.id as IDMarchio, tabmarchi.descrizione as marchio,
                                            tablinee.id as IDLinea, tablinee.descrizione as linea
                                    from CLIENTI 
                                    inner join ANACLIFOR on '1' + ANACLIFOR.codana = CLIENTI.codice 
                                    inner join tablinee on tablinee.id = CLIENTI.IDLinea
                                    inner join tabmarchi on tabmarchi.id = tablinee.idmarchio
                                    where codice =@codiceCliente";

                    using (SqlCommand command = new SqlCommand(queryString, sqlConnection))
                    {
                        // A null code is sent as an empty string instead of DBNull, so the WHERE
                        // compares against '' and normally matches nothing.
                        command.Parameters.AddWithValue("@codiceCliente", codiceCliente ?? string.Empty);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            // Only the first row is read. Any further matches are ignored, and the
                            // order among them is not defined because the query has no ORDER BY.
                            if (reader.Read())
                            {
                                MarchioLinea marchioLinea = new MarchioLinea();

                                marchioLinea.Marchio = new Marchio();
                                marchioLinea.Marchio.IDMarchio = (reader[0] as int?) ?? 0;
                                marchioLinea.Marchio.Descrizione = reader[1] as string;

                                marchioLinea.LineeMarchio = new LineeMarchio();
                                marchioLinea.LineeMarchio.IDLineeMarchio = (reader[2] as int?) ?? 0;
                                // The brand id for the line is copied from column 0, which is the
                                // same tabmarchi.id stored in Marchio.IDMarchio.
                                marchioLinea.LineeMarchio.IDMarchio = (reader[0] as int?) ?? 0;
                                marchioLinea.LineeMarchio.Descrizione = reader[3] as string;


                                return marchioLinea;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }

            // This is reached when the reader had no row, as well as after a logged exception.
            return null;
        }

        /// <summary>
        /// Returns every row of fordes mapped to FornitoreDestinazione objects in the order the
        /// server delivers them. It returns an empty list for an empty table and null on error.
        /// </summary>
        public List<FornitoreDestinazione> GetFornitoreDestinazione()
        {
            try
            {
                List<FornitoreDestinazione> retList = new List<FornitoreDestinazione>();

                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    string queryString = @"select id,idfornitore,idcliente,iddest,stato,codicedelforn from fordes";

                    using (SqlCommand command = new SqlCommand(queryString, sqlConnection))
                    {
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                FornitoreDestinazione fornitoreDestinazione = new FornitoreDestinazione();
                                fornitoreDestinazione.IDFornitoreDestinazione = (reader[0] as int?) ?? 0;
                                fornitoreDestinazione.IDFornitore = reader[1] as string;
                                fornitoreDestinazione.IDCliente = reader[2] as string;
                                // iddest is read as a double. When the column is NULL, or its type
                                // is not float, the value becomes 0, which is also the value the
                                // join queries below use for "no destination".
                                fornitoreDestinazione.IDDestinazione = (reader[3] as double?) ?? 0;
                                fornitoreDestinazione.Stato = reader[4] as string;
                                fornitoreDestinazione.CodiceClienteDelFornitore = reader[5] as string;
                                retList.Add(fornitoreDestinazione);
                            }

                            // Returned from inside the using blocks, which dispose the reader and
                            // connection first.
                            return retList;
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
        /// Same mapping as the parameterless overload, restricted to the rows whose idcliente
        /// equals idCliente. No match gives an empty list, and an error gives null.
        /// </summary>
        public List<FornitoreDestinazione> GetFornitoreDestinazione(string idCliente)
        {
            try
            {
                List<FornitoreDestinazione> retList = new List<FornitoreDestinazione>();

                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    string queryString = @"select id,idfornitore,idcliente,iddest,stato,codicedelforn 
                                     from fordes
                                     where idcliente=@idCliente";

                    using (SqlCommand command = new SqlCommand(queryString, sqlConnection))
                    {
                        // A null idCliente is sent as an empty string, so it matches only rows
                        // whose idcliente is actually ''.
                        command.Parameters.AddWithValue("@idCliente", idCliente ?? string.Empty);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                FornitoreDestinazione fornitoreDestinazione = new FornitoreDestinazione();
                                fornitoreDestinazione.IDFornitoreDestinazione = (reader[0] as int?) ?? 0;
                                fornitoreDestinazione.IDFornitore = reader[1] as string;
                                fornitoreDestinazione.IDCliente = reader[2] as string;
                                fornitoreDestinazione.IDDestinazione = (reader[3] as double?) ?? 0;
                                fornitoreDestinazione.Stato = reader[4] as string;
                                fornitoreDestinazione.CodiceClienteDelFornitore = reader[5] as string;
                                retList.Add(fornitoreDestinazione);
                            }

                            return retList;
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
        /// Overwrites every column of the fordes row whose id equals
        /// fornitoreDestinazione.IDFornitoreDestinazione. The row is chosen by that id only, so the
        /// other fields may all change.
        /// </summary>
        public void UpdateFornitoreDestinazione(FornitoreDestinazione fornitoreDestinazione)
        {
            try
            {
                // The row id is concatenated into the text, and a null fornitoreDestinazione
                // throws here inside the try, so it is logged rather than thrown to the caller.
                string queryString =
                    @"UPDATE fordes
                                SET idfornitore=@idFornitore,idcliente=@idCliente,iddest=@idDestinazione,stato=@stato,codicedelforn=@codiceDelFornitore  where id=" + fornitoreDestinazione.IDFornitoreDestinazione;

                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    SqlCommand sqlCommand = new SqlCommand(queryString, sqlConnection);
                    // Null string properties are written as empty strings, never as NULL, so a
                    // cleared field reads back as "" rather than null.
                    sqlCommand.Parameters.AddWithValue("@idFornitore", fornitoreDestinazione.IDFornitore ?? string.Empty);
                    sqlCommand.Parameters.AddWithValue("@idCliente", fornitoreDestinazione.IDCliente ?? string.Empty);
                    // IDDestinazione is passed as the double held on the object, so the stored
                    // value keeps whatever numeric precision the column allows.
                    sqlCommand.Parameters.AddWithValue("@idDestinazione", fornitoreDestinazione.IDDestinazione);
                    sqlCommand.Parameters.AddWithValue("@stato", fornitoreDestinazione.Stato ?? string.Empty);
                    sqlCommand.Parameters.AddWithValue("@codiceDelFornitore", fornitoreDestinazione.CodiceClienteDelFornitore ?? string.Empty);
                    sqlCommand.Connection.Open();
                    // If no row has the given id, nothing is updated and no error is reported.
                    sqlCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                // As with the other writers, a failure is only logged, and the caller receives no
                // indication of it.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
        }

        /// <summary>
        /// Finds the fordes row for a client, supplier and destination combination. Used per row by
        /// the client-destination list methods, it returns the first match, or null when there is
        /// none or when the query fails.
        /// </summary>
        public FornitoreDestinazione GetFornitoreDestinazione(string idCliente, string idFornitore, string idDestinazione)
        {
            try
            {
                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    string queryString = @"select id,idfornitore,idcliente,iddest,stato,codicedelforn 
                                     from fordes
                                     where idcliente=@idCliente and idfornitore=@idFornitore and iddest=@idDestinazione";

                    using (SqlCommand command = new SqlCommand(queryString, sqlConnection))
                    {
                        command.Parameters.AddWithValue("@idCliente", idCliente ?? string.Empty);
                        command.Parameters.AddWithValue("@idFornitore", idFornitore ?? string.Empty);
                        // The destination id arrives as text, for example "0" or "3", and is
                        // compared by SQL Server against the numeric iddest column. A null value
                        // becomes "", which would have to be converted to a number for that
                        // comparison.
                        command.Parameters.AddWithValue("@idDestinazione", idDestinazione ?? string.Empty);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            // Only the first matching row is used. Duplicates of the same client,
                            // supplier and destination are not reported.
                            if (reader.Read())
                            {
                                FornitoreDestinazione fornitoreDestinazione = new FornitoreDestinazione();
                                fornitoreDestinazione.IDFornitoreDestinazione = (reader[0] as int?) ?? 0;
                                fornitoreDestinazione.IDFornitore = reader[1] as string;
                                fornitoreDestinazione.IDCliente = reader[2] as string;
                                fornitoreDestinazione.IDDestinazione = (reader[3] as double?) ?? 0;
                                fornitoreDestinazione.Stato = reader[4] as string;
                                fornitoreDestinazione.CodiceClienteDelFornitore = reader[5] as string;

                                return fornitoreDestinazione;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }

            // Null from here means either "no fordes row for this combination" or an error. The
            // list methods store it as-is in FornitoreDestinazione.
            return null;
        }

        /// <summary>
        /// Lists a client's head record and each of its destinations for the current CodiceAzienda,
        /// and attaches the line id and the matching fordes row to each one. Rows come ordered by
        /// client name, then destination name.
        /// </summary>
        public List<FornitoriClienteDestinazioni> GetFornitoriClienteDestinazioni(string codiceCliente)
        {
            try
            {
                List<FornitoriClienteDestinazioni> retList = new List<FornitoriClienteDestinazioni>();

                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    // CLIENTI is matched on its last six characters equalling anaclifor.codana,
                    // and only for the current company. The fordes join pairs a destination with a
                    // fordes row of the same progressivo. A client with no destinations pairs with
                    // the fordes row whose iddest is 0. A destination without a fordes row still
                    // appears, with NULL supplier columns.
                    string queryString =
                        @"select	anaclifor.codana,anaclifor.ragsoc as Rag1,
		                                    isnull(anaclifordes.ragsoc,anaclifor.ragsoc) as rag2,
		                                    fordes.codicedelforn,fordes.idfornitore,
		                                    anaclifordes.progressivo, isnull(anaclifordes.indirizzo,anaclifor.indirizzo) as indirizzo, 
                                            isnull(anaclifordes.comune, anaclifor.comune) as comune,
		                                    clienti.IDLinea, fordes.iddest as idFornitoreDestinazione
                                    from anaclifor 
                                    inner join clienti on anaclifor.codana=right(clienti.codice,6) and codazienda=@codiceAzienda
                                    left join anaclifordes on anaclifor.codana=anaclifordes.codana 
                                    left join fordes on anaclifor.codana=fordes.idcliente
	                                     and (fordes.iddest=anaclifordes.progressivo or (fordes.iddest=0 and (anaclifordes.progressivo is null)))
	                                     where anaclifor.codana=@codiceCliente order by anaclifor.ragsoc,anaclifordes.ragsoc";

                    using (SqlCommand command = new SqlCommand(queryString, sqlConnection))
                    {
                        // A null CodiceAzienda becomes an empty string, which will normally match
                        // no CLIENTI row and so return an empty list.
                        command.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? string.Empty);
                        command.Parameters.AddWithValue("@codiceCliente", codiceCliente ?? string.Empty);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                FornitoriClienteDestinazioni fornitoreClienteDestinazioni = new FornitoriClienteDestinazioni();

                                fornitoreClienteDestinazioni.Cliente = new Anagrafica();
                                fornitoreClienteDestinazioni.Cliente.Codice = reader[0] as string;
                                fornitoreClienteDestinazioni.Cliente.RagioneSociale = reader[1] as string;

                                fornitoreClienteDestinazioni.Fornitore = new Anagrafica();
                                // The supplier is taken from column 4, fordes.idfornitore. It is
                                // null when the destination has no fordes row.
                                fornitoreClienteDestinazioni.Fornitore.Codice = reader[4] as string;

                                fornitoreClienteDestinazioni.AnagraficaDestinazioni = new AnagraficaDestinazioni();
                                // Column 2 is the destination's name when one exists, falling back
                                // to the client name through ISNULL. Indirizzo and Comune below
                                // fall back the same way.
                                fornitoreClienteDestinazioni.AnagraficaDestinazioni.RagioneSociale = reader[2] as string;
                                // A NULL progressivo, as for a client with no destination rows,
                                // becomes 0.
                                fornitoreClienteDestinazioni.AnagraficaDestinazioni.Progressivo = (reader[5] as int?) ?? 0;
                                fornitoreClienteDestinazioni.AnagraficaDestinazioni.Indirizzo = reader[6] as string;
                                fornitoreClienteDestinazioni.AnagraficaDestinazioni.Comune = reader[7] as string;


                                fornitoreClienteDestinazioni.LineeMarchio = new LineeMarchio();
                                // IDLinea is read as a double and converted to int through its
                                // text. For example, 12.0 becomes "12" and then 12, and NULL
                                // becomes 0. A value with a fractional part produces text that
                                // int.Parse rejects, and the resulting exception sends the whole
                                // method to the catch, returning null.
                                Double iDLineeMarchio = (reader[8] as Double?) ?? 0;
                                fornitoreClienteDestinazioni.LineeMarchio.IDLineeMarchio = int.Parse(iDLineeMarchio.ToString());

                                // fordes.iddest as a double. When there is no fordes row it is
                                // NULL, which becomes 0.
                                Double iDDestinazione = (reader[9] as Double?) ?? 0;


                                // A second query is run for every row, on its own connection,
                                // while this reader is still open. The destination is passed as
                                // text, for example 0 becomes "0" and 3 becomes "3". With a null
                                // supplier code the lookup sends an empty string.
                                fornitoreClienteDestinazioni.FornitoreDestinazione = GetFornitoreDestinazione(fornitoreClienteDestinazioni.Cliente.Codice, fornitoreClienteDestinazioni.Fornitore.Codice, iDDestinazione.ToString());

                                retList.Add(fornitoreClienteDestinazioni);
                            }


                            // Returned inside the using blocks, so every per-row lookup has
                            // already finished and the connection closes after the list is
                            // complete.
                            return retList;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true,
                    Assembly.GetExecutingAssembly(), LogType.Error);
            }

            // Null means a logged exception. A client with no rows yields the empty list returned
            // above instead.
            return null;
        }

        /// <summary>
        /// Same result shape and per-row lookups as GetFornitoriClienteDestinazioni, but the rows
        /// cover every client of the current company whose CLIENTI.IDLinea equals idLinea, rather
        /// than one client.
        /// </summary>
        public List<FornitoriClienteDestinazioni> GetFornitoriClienteDestinazioniByLinea(int idLinea)
        {
            try
            {
                List<FornitoriClienteDestinazioni> retList = new List<FornitoriClienteDestinazioni>();

                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    // Identical joins to the per-client query. Only the WHERE differs, with the
                    // integer line id concatenated as digits, so both texts must be kept in step
                    // when the column list changes.
                    string queryString =
                        @"select	anaclifor.codana,anaclifor.ragsoc as Rag1,
		                                    isnull(anaclifordes.ragsoc,anaclifor.ragsoc) as rag2,
		                                    fordes.codicedelforn,fordes.idfornitore,
		                                    anaclifordes.progressivo, isnull(anaclifordes.indirizzo,anaclifor.indirizzo) as indirizzo, 
                                            isnull(anaclifordes.comune, anaclifor.comune) as comune,
		                                    clienti.IDLinea, fordes.iddest as idFornitoreDestinazione
                                    from anaclifor 
                                    inner join clienti on anaclifor.codana=right(clienti.codice,6) and codazienda=@codiceAzienda
                                    left join anaclifordes on anaclifor.codana=anaclifordes.codana 
                                    left join fordes on anaclifor.codana=fordes.idcliente
	                                     and (fordes.iddest=anaclifordes.progressivo or (fordes.iddest=0 and (anaclifordes.progressivo is null)))
	                                     where clienti.IDLinea=" + idLinea + " order by anaclifor.ragsoc,anaclifordes.ragsoc";

                    using (SqlCommand command = new SqlCommand(queryString, sqlConnection))
                    {
                        // @codiceAzienda is the only parameter this query takes, because the line
                        // filter is already part of the text.
                        command.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? string.Empty);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                FornitoriClienteDestinazioni fornitoreClienteDestinazioni = new FornitoriClienteDestinazioni();

                                fornitoreClienteDestinazioni.Cliente = new Anagrafica();
                                fornitoreClienteDestinazioni.Cliente.Codice = reader[0] as string;
                                fornitoreClienteDestinazioni.Cliente.RagioneSociale = reader[1] as string;

                                fornitoreClienteDestinazioni.Fornitore = new Anagrafica();
                                fornitoreClienteDestinazioni.Fornitore.Codice = reader[4] as string;

                                fornitoreClienteDestinazioni.AnagraficaDestinazioni = new AnagraficaDestinazioni();
                                fornitoreClienteDestinazioni.AnagraficaDestinazioni.RagioneSociale = reader[2] as string;
                                fornitoreClienteDestinazioni.AnagraficaDestinazioni.Progressivo = (reader[5] as int?) ?? 0;
                                fornitoreClienteDestinazioni.AnagraficaDestinazioni.Indirizzo = reader[6] as string;
                                fornitoreClienteDestinazioni.AnagraficaDestinazioni.Comune = reader[7] as string;


                                fornitoreClienteDestinazioni.LineeMarchio = new LineeMarchio();
                                Double iDLineeMarchio = (reader[8] as Double?) ?? 0;
                                // The same double-to-int conversion through text as in the
                                // per-client method. A non-integral IDLinea throws, which turns
                                // the whole result into null.
                                fornitoreClienteDestinazioni.LineeMarchio.IDLineeMarchio = int.Parse(iDLineeMarchio.ToString());

                                Double iDDestinazione = (reader[9] as Double?) ?? 0;


                                // One extra GetFornitoreDestinazione query runs per row. For a
                                // line with many clients and destinations, the round trips grow
                                // with the row count.
                                fornitoreClienteDestinazioni.FornitoreDestinazione = GetFornitoreDestinazione(fornitoreClienteDestinazioni.Cliente.Codice, fornitoreClienteDestinazioni.Fornitore.Codice, iDDestinazione.ToString());

                                retList.Add(fornitoreClienteDestinazioni);
                            }


                            return retList;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Logged and swallowed, so the method falls through to return null.
                Logs.LogFile(ex, true,
                    Assembly.GetExecutingAssembly(), LogType.Error);
            }

            return null;
        }

        /// <summary>
        /// Returns the name and address for a client, or for one of its destinations, as an
        /// Anagrafica. Text fields are trimmed. It returns null when nothing matches or when the
        /// query fails.
        /// </summary>
        public Anagrafica GetClienteDestinazioni(string codiceCliente, string idDestinazione)
        {
            try
            {
                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    string queryString = "";

                    // Only the exact string "0" selects the head-record query. Any other value,
                    // including null or "00", goes through the destination query.
                    if (idDestinazione == "0")
                    {
                        // The head-record query reads anaclifor alone, so it does not check
                        // CLIENTI or the company code.
                        queryString = @"select anaclifor.codana,
		                                anaclifor.ragsoc as ragioneSociale,
		                                anaclifor.indirizzo as indirizzo, 
                                        anaclifor.comune as comune,
		                                anaclifor.provincia as provincia,
                                        anaclifor.cap as cap
                                from anaclifor 
                                where anaclifor.codana=@codiceCliente";
                    }
                    else
                    {
                        // Destination fields fall back to the client's own fields through ISNULL.
                        // The filter on fordes.iddest means only destinations that have a fordes
                        // row are returned, even though fordes is left-joined. The GROUP BY
                        // collapses several fordes rows for the same destination into one result
                        // row.
                        queryString = @"select	anaclifor.codana,
		                                    isnull(anaclifordes.ragsoc,anaclifor.ragsoc) as ragioneSociale,
		                                    isnull(anaclifordes.indirizzo,anaclifor.indirizzo) as indirizzo, 
                                            isnull(anaclifordes.comune, anaclifor.comune) as comune,
		                                    isnull(anaclifordes.provincia, anaclifor.provincia) as provincia,
                                            isnull(anaclifordes.cap, anaclifor.cap) as cap,
		                                    anaclifordes.progressivo
                                    from anaclifor 
                                    inner join clienti on anaclifor.codana=right(clienti.codice,6) and codazienda=@codiceAzienda
                                    left join anaclifordes on anaclifor.codana=anaclifordes.codana 
                                    left join fordes on anaclifor.codana=fordes.idcliente
	                                        and (fordes.iddest=anaclifordes.progressivo or (fordes.iddest=0 and (anaclifordes.progressivo is null)))
	                                        where anaclifor.codana=@codiceCliente 
		                                    and fordes.iddest =@idDestinazione 
                                    group by anaclifor.codana,
		                                    isnull(anaclifordes.ragsoc,anaclifor.ragsoc),
		                                    isnull(anaclifordes.indirizzo,anaclifor.indirizzo), 
                                            isnull(anaclifordes.comune, anaclifor.comune),
		                                    isnull(anaclifordes.provincia, anaclifor.provincia),
                                            isnull(anaclifordes.cap, anaclifor.cap),
		                                    anaclifordes.progressivo";
                    }


                    using (SqlCommand command = new SqlCommand(queryString, sqlConnection))
                    {
                        // All three parameters are added whatever the chosen query. @codiceAzienda
                        // and @idDestinazione are referenced only by the destination query.
                        command.Parameters.AddWithValue("@codiceCliente", codiceCliente ?? string.Empty);
                        command.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? string.Empty);
                        // Unlike the other parameters, a null idDestinazione is sent as DBNull.
                        // The equality with fordes.iddest is then never true, so no row is
                        // returned.
                        command.Parameters.AddWithValue("@idDestinazione", (object)idDestinazione ?? DBNull.Value);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            // Only the first row is mapped. The head-record query has no ORDER BY,
                            // and the destination query is grouped, so which row comes first is
                            // not fixed when there are several.
                            if (reader.Read())
                            {
                                Anagrafica anagrafica = new Anagrafica();
                                anagrafica.Codice = reader[0] as string;
                                // Each text column is trimmed when it is not null, which removes
                                // padding that the stored values may carry. Codice is left as
                                // stored.
                                anagrafica.RagioneSociale = (reader[1] as string)?.Trim();
                                anagrafica.Indirizzo = (reader[2] as string)?.Trim();
                                anagrafica.Comune = (reader[3] as string)?.Trim();
                                anagrafica.Provincia = (reader[4] as string)?.Trim();
                                anagrafica.Cap = (reader[5] as string)?.Trim();

                                return anagrafica;

                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.Error);
            }

            // Reached when no row matched or after a logged exception, so callers cannot tell the
            // two cases apart from the result.
            return null;
        }
    }
}
