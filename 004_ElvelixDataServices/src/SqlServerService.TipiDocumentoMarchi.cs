/*
 * Reads and writes lookup tables of a SQL Server database through SqlClient: client destinations,
 * payment terms, document types, brands with their lines, and company records. Every method opens
 * its own connection from ConnectionString and runs one statement on it, or two for inserts, which
 * read back the new identity. The connection is disposed before the method returns, so the only
 * state the methods share is the connection string. Read methods map columns by ordinal position,
 * so each SELECT list and the reader indexes below it must stay in the same order. Exceptions are
 * caught and passed to Tools.Logs.LogFile, and the caller sees a failure only as a null result or
 * an id left unassigned.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using Elvelix.DataModel.DataBaseModel;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        /// <summary>
        /// Returns a destination row of ANACLIFORDES for a client code, also filtered on
        /// progressivo when idDestinazione is not empty. Returns null both when no row matches and
        /// when an exception was caught and logged, so the caller cannot tell the two apart.
        /// </summary>
        public AnagraficaDestinazioni GetAnagraficaDestinazioni(string codiceCliente, string idDestinazione)
        {
            try
            {
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();
                    // Every text column except codana is wrapped in isnull(...,''), so the reader
                    // never returns DBNull for them. The Trim calls below depend on this: "as
                    // string" on DBNull would give null and Trim would throw. IDLinea and
                    // Gchiusura are not wrapped and may come back as DBNull.
                    string query = @"SELECT codana,progressivo,
                                            isnull(ragsoc,''),
                                            isnull(datiagg,''),
                                            isnull(indirizzo,''),
                                            isnull(cap,''),
                                            isnull(comune,''),
                                            isnull(provincia,''),
                                            isnull(telefono,''),
                                            isnull(fax,''),
                                            isnull(email,''),
                                            isnull(personadacontattare,''),
                                            IDLinea,
                                            Gchiusura,  
                                            isnull(IDAgente,'')
                                      FROM ANACLIFORDES
                                      where codana =@codiceCliente";

                    // The destination filter is added only for a non-empty id. Without it, a
                    // client with several destinations yields several rows, and with no ORDER BY
                    // the server decides which one is read first.
                    if (!string.IsNullOrEmpty(idDestinazione))
                    {
                        query += " and progressivo = @idDestinazione";
                    }

                    using (SqlCommand insertCommand = new SqlCommand(query, sqlConnection))
                    {
                        // A null client code is sent as an empty string, so it matches only rows
                        // whose codana is empty.
                        insertCommand.Parameters.AddWithValue("@codiceCliente", codiceCliente ?? string.Empty);
                        // The parameter is added in both cases; when the filter was not appended,
                        // the query text never references it.
                        insertCommand.Parameters.AddWithValue("@idDestinazione", idDestinazione ?? string.Empty);
                        using (SqlDataReader reader = insertCommand.ExecuteReader())
                        {
                            // Only the first row is mapped; any further rows are dropped when the
                            // reader is disposed.
                            if (reader.Read())
                            {
                                var result = new AnagraficaDestinazioni();
                                // The indexes follow the SELECT list exactly: reader[0] is codana
                                // and reader[14] is IDAgente.
                                result.CodiceAnagrafica = reader[0] as string;
                                // "as int?" unboxes only a value that arrives as a boxed int,
                                // which is what an SQL int column gives. DBNull, or any other
                                // numeric type, gives null and therefore 0. For example, a
                                // progressivo of 3 from an int column gives 3, while the same 3
                                // from a smallint column would give 0.
                                result.Progressivo = (reader[1] as int?) ?? 0;
                                result.RagioneSociale = (reader[2] as string).Trim();
                                result.DatiAggiuntivi = (reader[3] as string).Trim();
                                result.Indirizzo = (reader[4] as string).Trim();
                                result.Cap = (reader[5] as string).Trim();
                                result.Comune = (reader[6] as string).Trim();
                                result.Provincia = (reader[7] as string).Trim();
                                // Telefono, Fax, PersonaDaContattare and IDAgente are taken as
                                // returned, without Trim, so any padding from the column stays in
                                // the value.
                                result.Telefono = (reader[8] as string);
                                result.Fax = (reader[9] as string);
                                result.Email = (reader[10] as string).Trim();
                                result.PersonaDaContattare = (reader[11] as string);
                                // IDLinea and Gchiusura are read as double?, which matches only a
                                // boxed double such as an SQL float column returns. NULL or any
                                // other type falls back to 0.
                                result.IDLinea = (reader[12] as double?) ?? 0;
                                result.GiornoChiusura = (reader[13] as double?) ?? 0;
                                result.IDAgente = (reader[14] as string);
                                return result;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The exception is swallowed here, and execution continues to the final return
                // null.
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Loads every row of TABPAGAMENTI as code and description pairs. The result is an empty
        /// list when the table is empty, and null only after a caught exception.
        /// </summary>
        public List<Pagamenti> GetPagamenti()
        {
            try
            {
                // The list is created before the connection so it can be returned from inside the
                // using blocks. Returning there still disposes the reader, the command and the
                // connection.
                var result = new List<Pagamenti>();
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();
                    string query = @"select codice,descr from TABPAGAMENTI";

                    using (SqlCommand insertCommand = new SqlCommand(query, sqlConnection))
                    {
                        using (SqlDataReader reader = insertCommand.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                var somePagamento = new Pagamenti();
                                // "as string" gives null for DBNull, so a NULL codice or descr
                                // reaches the caller as null rather than as an empty string.
                                somePagamento.Codice = (reader[0] as string);
                                somePagamento.Descrizione = (reader[1] as string);
                                result.Add(somePagamento);
                            }
                            return result;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Inserts a document type with only its description, then writes the generated identity
        /// back into tipoDocumento.IDTipoDocumento, so the caller's object carries its new id
        /// afterwards.
        /// </summary>
        public void InsertTipoDocumento(TipoDocumento tipoDocumento)
        {
            try
            {
                var query = @"INSERT INTO tabtipodoc 
                           (descrizione) 
                           VALUES (@descrizione)";
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    // The connection is opened through this command, and the identity query below
                    // reuses the same open connection object.
                    var insertCommand = new SqlCommand(query, sqlConnection);
                    // A null description is stored as an empty string, so this method never writes
                    // NULL into the column.
                    insertCommand.Parameters.AddWithValue("@descrizione", tipoDocumento.Descrizione ?? string.Empty);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();

                    // @@IDENTITY reports the last identity value generated on this connection.
                    // It must run after ExecuteNonQuery, otherwise it returns the previous id.
                    using (SqlCommand executeScalar = new SqlCommand("Select @@IDENTITY", sqlConnection))
                    {
                        using (SqlDataReader reader = executeScalar.ExecuteReader())
                        {
                            // SELECT @@IDENTITY always returns exactly one row, so this single
                            // Read places the reader on it.
                            reader.Read();
                            object res = reader.GetValue(0);
                            // @@IDENTITY returns a decimal. Going through ToString and
                            // int.Parse turns it into an int, and it throws if the value is
                            // outside int range or NULL; that exception is then logged by the
                            // catch below.
                            tipoDocumento.IDTipoDocumento = int.Parse(res.ToString());
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
        }

        /// <summary>
        /// Rewrites the description of the document type whose id is IDTipoDocumento. The id is
        /// formatted into the SQL text, while the description is sent as a parameter. If no row has
        /// that id, the statement affects zero rows and no error is raised, because the row count
        /// from ExecuteNonQuery is not checked.
        /// </summary>
        public void UpdateTipoDocumento(TipoDocumento tipoDocumento)
        {
            try
            {
                var query = @"UPDATE tabtipodoc
                             SET descrizione =@descrizione where id=" + tipoDocumento.IDTipoDocumento;

                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    var insertCommand = new SqlCommand(query, sqlConnection);
                    // A null description is stored as an empty string, as in the insert.
                    insertCommand.Parameters.AddWithValue("@descrizione", tipoDocumento.Descrizione ?? string.Empty);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                // A failed update is only logged; the caller gets no signal, and the object keeps
                // the values it was given.
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
        }

        /// <summary>
        /// Deletes the document type row by id; "delete tabtipodoc" is the T-SQL form without FROM.
        /// An id with no row deletes nothing and is not reported.
        /// </summary>
        public void RemoveTipoDocumento(TipoDocumento tipoDocumento)
        {
            try
            {
                string query = "delete tabtipodoc where id=" + tipoDocumento.IDTipoDocumento;
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    var insertCommand = new SqlCommand(query, sqlConnection);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
        }

        /// <summary>
        /// Lists all document types with id and description only; CodiceGruppo and IDFornitore are
        /// not set here. An empty table gives an empty list, and a caught exception gives null.
        /// </summary>
        public List<TipoDocumento> GetTipoDocumento()
        {
            try
            {
                var result = new List<TipoDocumento>();
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();
                    string query = @"select id,descrizione from tabtipodoc ";

                    using (SqlCommand insertCommand = new SqlCommand(query, sqlConnection))
                    {
                        using (SqlDataReader reader = insertCommand.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                var someTipodoc = new TipoDocumento();
                                // A NULL id, or an id that does not arrive as an SQL int, maps to
                                // 0.
                                someTipodoc.IDTipoDocumento = (reader[0] as int?) ?? 0;
                                someTipodoc.Descrizione = (reader[1] as string);
                                result.Add(someTipodoc);
                            }
                            return result;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Finds the document type, brand group code and supplier that the client's line
        /// (CLIENTI.IDLinea joined to forlinee) assigns to an article. The default
        /// codiceDestinazione of -1 selects the query without destinations. Any other value also
        /// joins ANACLIFORDES and filters on that destination's progressivo. Returns null when
        /// nothing matches or after a logged exception.
        /// </summary>
        public TipoDocumento GetTipoDocumentoArticoloInGriglia(string codiceInternoArticolo, string codiceCliente, int codiceDestinazione = -1)
        {
            try
            {
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();
                    string query = "";
                    // Only -1 picks the first query. Zero, or any other negative number, goes
                    // through the destination query and matches whatever progressivo equals that
                    // number.
                    if (codiceDestinazione == -1)
                    {
                        // The group by merges rows that differ only in columns not selected, so
                        // several forlinee rows for the same client and article reduce to one row
                        // per distinct combination of type, brand group and supplier. If more than
                        // one combination remains, only the first is read below.
                        query = @"select idtipodoc,tabtipodoc.descrizione,tabmarchi.CodGru ,forlinee.idfornitore
                                        from CLIENTI
                                        inner join forlinee on forlinee.idlinea = CLIENTI.IDLinea
                                        inner join tabtipodoc on tabtipodoc.id =idtipodoc
                                        inner join tabmarchi on tabmarchi.id = forlinee.idmarchio
                                        where codice=@codiceCliente and idarticolo=@codiceInternoArticolo
                                        group by idtipodoc,tabtipodoc.descrizione,tabmarchi.CodGru, forlinee.idfornitore";
                    }
                    else
                    {
                        // Destinations are tied to the client by prefixing codana with '1': a
                        // codana of "00123" matches a CLIENTI.codice of "100123". The destination
                        // number is an int concatenated into the text, while the client and
                        // article codes stay parameters.
                        query = @"select forlinee.idtipodoc,tabtipodoc.descrizione,tabmarchi.CodGru ,forlinee.idfornitore
                                        from CLIENTI
                                        inner join ANACLIFORDES on '1' + ANACLIFORDES.codana = CLIENTI.codice 
                                        inner join forlinee on forlinee.idlinea = CLIENTI.IDLinea
                                        inner join tabtipodoc on tabtipodoc.id = forlinee.idtipodoc
                                        inner join tabmarchi on tabmarchi.id = forlinee.idmarchio
                                        where codice=@codiceCliente and progressivo =" + codiceDestinazione + @" and idarticolo=@codiceInternoArticolo
                                        group by forlinee.idtipodoc,tabtipodoc.descrizione,tabmarchi.CodGru ,forlinee.idfornitore";
                    }
                    using (SqlCommand insertCommand = new SqlCommand(query, sqlConnection))
                    {
                        // Null codes become empty strings, which match only rows whose code is
                        // empty.
                        insertCommand.Parameters.AddWithValue("@codiceCliente", codiceCliente ?? string.Empty);
                        insertCommand.Parameters.AddWithValue("@codiceInternoArticolo", codiceInternoArticolo ?? string.Empty);
                        using (SqlDataReader reader = insertCommand.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                var someTipodoc = new TipoDocumento();
                                // Both SELECT lists keep the same column order, so this single
                                // mapping serves both queries. As elsewhere, a NULL or non-int
                                // idtipodoc becomes 0.
                                someTipodoc.IDTipoDocumento = (reader[0] as int?) ?? 0;
                                someTipodoc.Descrizione = (reader[1] as string);
                                someTipodoc.CodiceGruppo = (reader[2] as string);
                                // IDFornitore is read with "as string", so a value that does not
                                // arrive as a string gives null.
                                someTipodoc.IDFornitore = (reader[3] as string);
                                return someTipodoc;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Returns the document type assigned directly to a client through CLIENTI.IdTabtipodoc.
        /// Because of the inner join, a client with no type, or with a type id missing from
        /// tabtipodoc, yields null just as an unknown client does.
        /// </summary>
        public TipoDocumento GetTipoDocumentoCliente(string codiceCliente)
        {
            try
            {
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();
                    string query = @"select tabtipodoc.id,tabtipodoc.descrizione
                                            from CLIENTI
                                            inner join tabtipodoc on tabtipodoc.id = CLIENTI.IdTabtipodoc
                                            where codice=@codiceCliente";

                    using (SqlCommand insertCommand = new SqlCommand(query, sqlConnection))
                    {
                        insertCommand.Parameters.AddWithValue("@codiceCliente", codiceCliente ?? string.Empty);
                        using (SqlDataReader reader = insertCommand.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                var someTipodoc = new TipoDocumento();
                                someTipodoc.IDTipoDocumento = (reader[0] as int?) ?? 0;
                                someTipodoc.Descrizione = (reader[1] as string);
                                return someTipodoc;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
            return null;
        }

        public void InsertMarchio(Marchio marchio)
        {
            try
            {
                var query = @"INSERT INTO tabmarchi 
                           (descrizione) 
                           VALUES (@descrizione)";
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    var insertCommand = new SqlCommand(query, sqlConnection);
                    insertCommand.Parameters.AddWithValue("@descrizione", marchio.Descrizione ?? string.Empty);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();

                    using (SqlCommand executeScalar = new SqlCommand("Select @@IDENTITY", sqlConnection))
                    {
                        using (SqlDataReader reader = executeScalar.ExecuteReader())
                        {
                            reader.Read();
                            object res = reader.GetValue(0);
                            // Uses the same decimal-to-int conversion as InsertTipoDocumento. A
                            // NULL or out-of-range identity throws here and is only logged, and
                            // IDMarchio is left unassigned.
                            marchio.IDMarchio = int.Parse(res.ToString());
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
        }

        /// <summary>
        /// Updates a brand's description by IDMarchio, with the id placed in the SQL text. An id
        /// with no row changes nothing and is not reported.
        /// </summary>
        public void UpdateMarchio(Marchio marchio)
        {
            try
            {
                var query = @"UPDATE tabmarchi
                             SET descrizione =@descrizione where id=" + marchio.IDMarchio;

                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    var insertCommand = new SqlCommand(query, sqlConnection);
                    insertCommand.Parameters.AddWithValue("@descrizione", marchio.Descrizione ?? string.Empty);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
        }

        /// <summary>
        /// Deletes the brand by id. Any error the database raises, for example from a constraint,
        /// is logged and not returned to the caller.
        /// </summary>
        public void RemoveMarchio(Marchio marchio)
        {
            try
            {
                string query = "delete tabmarchi where id=" + marchio.IDMarchio;
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    var insertCommand = new SqlCommand(query, sqlConnection);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
        }

        /// <summary>
        /// Lists every brand with id and description. An empty table gives an empty list, and a
        /// caught exception gives null.
        /// </summary>
        public List<Marchio> GetMarchio()
        {
            try
            {
                var result = new List<Marchio>();
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();
                    string query = @"select id,descrizione from tabmarchi ";

                    using (SqlCommand insertCommand = new SqlCommand(query, sqlConnection))
                    {
                        using (SqlDataReader reader = insertCommand.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                var someMarchio = new Marchio();
                                someMarchio.IDMarchio = (reader[0] as int?) ?? 0;
                                someMarchio.Descrizione = (reader[1] as string);
                                result.Add(someMarchio);
                            }
                            return result;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Looks up one brand by id, with the int formatted into the query. Returns null when no
        /// row has that id, or after a logged exception.
        /// </summary>
        public Marchio GetMarchio(int idMarchio)
        {
            try
            {
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();
                    string query = "select id,descrizione from tabmarchi where id=" + idMarchio;

                    using (SqlCommand insertCommand = new SqlCommand(query, sqlConnection))
                    {
                        using (SqlDataReader reader = insertCommand.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                var someMarchio = new Marchio();
                                someMarchio.IDMarchio = (reader[0] as int?) ?? 0;
                                someMarchio.Descrizione = (reader[1] as string);
                                return someMarchio;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Inserts a line under a brand. The description is a parameter, IDMarchio is written into
        /// the VALUES list as a number, and the new identity goes into lineeMarchio.IDLineeMarchio
        /// through the same read-back as the other inserts.
        /// </summary>
        public void InsertLineeMarchio(LineeMarchio lineeMarchio)
        {
            try
            {
                var query = @"INSERT INTO tablinee 
                           (descrizione,idmarchio) 
                           VALUES (@descrizione," + lineeMarchio.IDMarchio + " )";
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    var insertCommand = new SqlCommand(query, sqlConnection);
                    insertCommand.Parameters.AddWithValue("@descrizione", lineeMarchio.Descrizione ?? string.Empty);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();

                    using (SqlCommand executeScalar = new SqlCommand("Select @@IDENTITY", sqlConnection))
                    {
                        using (SqlDataReader reader = executeScalar.ExecuteReader())
                        {
                            reader.Read();
                            object res = reader.GetValue(0);
                            lineeMarchio.IDLineeMarchio = int.Parse(res.ToString());
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
        }

        /// <summary>
        /// Rewrites both the description and the owning brand of the line identified by
        /// IDLineeMarchio, so a call can move a line to another brand. Both ids are placed in the
        /// SQL text.
        /// </summary>
        public void UpdateLineeMarchio(LineeMarchio lineeMarchio)
        {
            try
            {
                var query = @"UPDATE tablinee
                                 SET descrizione =@descrizione,idmarchio =" + lineeMarchio.IDMarchio + " where id=" + lineeMarchio.IDLineeMarchio;

                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    var insertCommand = new SqlCommand(query, sqlConnection);
                    insertCommand.Parameters.AddWithValue("@descrizione", lineeMarchio.Descrizione ?? string.Empty);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
        }

        /// <summary>
        /// Deletes a line by id; if no row has that id, nothing is deleted and nothing is reported.
        /// </summary>
        public void RemoveLineeMarchio(LineeMarchio lineeMarchio)
        {
            try
            {
                string query = "delete tablinee where id=" + lineeMarchio.IDLineeMarchio;
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    var insertCommand = new SqlCommand(query, sqlConnection);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
        }

        /// <summary>
        /// Lists the lines of one brand. Because of the inner join with tabmarchi, a brand id with
        /// no row in tabmarchi returns no lines, even if tablinee rows carry that idmarchio. The
        /// result is an empty list when nothing matches and null after a caught exception.
        /// </summary>
        public List<LineeMarchio> GetLineeMarchioByMarchio(int idMarchio)
        {
            try
            {
                var result = new List<LineeMarchio>();
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();
                    string query = @"select tablinee.id,tablinee.descrizione,idmarchio  from tablinee
                                    inner join tabmarchi on tabmarchi.id = tablinee.idmarchio
                                    where idmarchio =" + idMarchio;

                    using (SqlCommand insertCommand = new SqlCommand(query, sqlConnection))
                    {
                        using (SqlDataReader reader = insertCommand.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                var someLineeMarchio = new LineeMarchio();
                                // The ids use the same int-or-zero mapping as the other readers;
                                // reader[2] is the owning brand's id.
                                someLineeMarchio.IDLineeMarchio = (reader[0] as int?) ?? 0;
                                someLineeMarchio.Descrizione = (reader[1] as string);
                                someLineeMarchio.IDMarchio = (reader[2] as int?) ?? 0;
                                result.Add(someLineeMarchio);
                            }
                            return result;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Looks up a single line by its own id with the same join to tabmarchi, so a line whose
        /// brand has no row there comes back as null.
        /// </summary>
        public LineeMarchio GetLineeMarchioByLinea(int idLinea)
        {
            try
            {
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();
                    string query = @"select tablinee.id,tablinee.descrizione,idmarchio  from tablinee
                                    inner join tabmarchi on tabmarchi.id = tablinee.idmarchio
                                    where tablinee.id =" + idLinea;

                    using (SqlCommand insertCommand = new SqlCommand(query, sqlConnection))
                    {
                        using (SqlDataReader reader = insertCommand.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                var someLineeMarchio = new LineeMarchio();
                                someLineeMarchio.IDLineeMarchio = (reader[0] as int?) ?? 0;
                                someLineeMarchio.Descrizione = (reader[1] as string);
                                someLineeMarchio.IDMarchio = (reader[2] as int?) ?? 0;
                                return someLineeMarchio;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Reads every row of ANAZIENDA into Azienda objects. The text columns are taken with "as
        /// string" and no isnull, so NULL values arrive as null.
        /// </summary>
        public List<Azienda> GetAzienda()
        {
            try
            {
                var result = new List<Azienda>();
                using (SqlConnection sqlConnection = new SqlConnection(this.ConnectionString))
                {
                    sqlConnection.Open();
                    // The indexes below follow this SELECT list: reader[9] is pi, reader[11] and
                    // reader[12] are the two parametri columns, and reader[13] is datlic.
                    string query = @"select ragsociale,indirizzo,cap,città,prov,tel1,tel2,tel3,e_mail,ANAZIENDA.pi,codice,
                                     parametri,Parametri2,datlic
                                     from ANAZIENDA;";

                    using (SqlCommand insertCommand = new SqlCommand(query, sqlConnection))
                    {
                        using (SqlDataReader reader = insertCommand.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                var somePagamento = new Azienda();
                                somePagamento.RagioneSociale = (reader[0] as string);
                                somePagamento.Indirizzo = (reader[1] as string);
                                somePagamento.Cap = (reader[2] as string);
                                somePagamento.Citta = (reader[3] as string);
                                somePagamento.Provincia = (reader[4] as string);
                                somePagamento.Telefono1 = (reader[5] as string);
                                somePagamento.Telefono2 = (reader[6] as string);
                                somePagamento.Telefono3 = (reader[7] as string);
                                somePagamento.Email = (reader[8] as string);
                                somePagamento.PartitaIva = (reader[9] as string);
                                somePagamento.Codice = (reader[10] as string);
                                somePagamento.Parametri = (reader[11] as string);
                                somePagamento.Parametri2 = (reader[12] as string);
                                // A NULL or non-datetime datlic becomes new DateTime(), which
                                // equals DateTime.MinValue, so callers can test for that value to
                                // detect a missing licence date.
                                somePagamento.DataLicenza = (reader[13] as DateTime?) ?? new DateTime();
                                result.Add(somePagamento);
                            }
                            return result;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Tools.Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.Error);
            }
            return null;
        }

    }
}
