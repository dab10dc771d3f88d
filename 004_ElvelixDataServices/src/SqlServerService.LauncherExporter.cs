/*
 * Reads and writes the Launcher table and runs the exporter stored procedures. Each method opens
 * its own SqlConnection from ConnectionString and closes it before returning. Launchers are listed
 * by document type, inserted with a fixed starting state, updated, soft-removed by setting
 * StatoRecord to 0, and stamped with their last run time and progressive number. The Get methods
 * map each result row by column position into model objects; database nulls, or values of an
 * unexpected type, become null, 0 or DateTime.MinValue. Every method catches all exceptions and
 * passes them to Logs.LogFile, after which the Get methods return null and the write methods
 * return silently.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataModel.StoreProcedureModel;
using System.Data;
using System.Data.SqlClient;
using Elvelix.Tools;

namespace Elvelix.DataServices
{
    /// <summary>
    /// Servizio di gestione degli SP Sql Server
    /// </summary>
    public partial class SqlServerService
    {
        #region Metodi

        /// <summary>
        /// Metodo per il recupero dei Launcher dalla base dati
        /// </summary>
        public List<Launcher> GetLauncher(string tipoDocumento)
        {
            // Any failure between opening the connection and reading the last row is logged and
            // ends in the null return below. A caller can therefore tell a failure (null) from a
            // document type with no launchers (an empty list).
            try
            {
                List<Launcher> listaLauncher = new List<Launcher>();

                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    cnn.Open();

                    // The left join keeps launchers with no matching supplier and leaves Fornitore
                    // null for them. A supplier matches when IDFornitore is its codana with "2" in
                    // front, so codana "123" matches IDFornitore "2123". Rows are not filtered on
                    // StatoRecord, so launchers set to 0 by RemoveLauncher are returned as well.
                    string query = @"select IDLauncher,Launcher.StatoRecord,Launcher.DataModifica,Launcher.WorkstationUtente,Launcher.IDFornitore,DescrizioneFunzionalita,
                                            NomeProgramma,ParametriProgramma,PathInput,FileInput,PathOutput,FileOutput,DataUltimaEsecuzione,Tipologia,Launcher.Progressivo,TipoDocumento,
                                            ANACLIFOR.ragsoc as Fornitore
                                     from Launcher
                                     left join ANACLIFOR on '2' + ANACLIFOR.codana = Launcher.IDFornitore where Launcher.TipoDocumento=@tipoDocumento";

                    using (SqlCommand cmd = new SqlCommand(query, cnn))
                    {
                        // A null document type is sent as an empty string, so it matches rows
                        // whose TipoDocumento is '' and not rows where it is NULL.
                        cmd.Parameters.AddWithValue("@tipoDocumento", (object)tipoDocumento ?? string.Empty);

                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                Launcher l = new Launcher();

                                // Columns are read by position, so these indexes must follow the
                                // order of the select list above. A NULL, or a value that is not
                                // an int, gives 0 here.
                                l.IDLauncher = reader[0] as int? ?? 0;
                                l.StatoRecord = reader[1] as string;
                                // new DateTime() is DateTime.MinValue. It takes the place of a
                                // NULL date, so callers get that value rather than null.
                                l.DataModifica = (reader[2] as DateTime?) ?? new DateTime();
                                // as string yields null for DBNull, so NULL text columns stay null
                                // on the model.
                                l.WorkstationUtente = reader[3] as string;
                                l.IDFornitore = reader[4] as string;
                                l.DescrizioneFunzionalita = reader[5] as string;
                                l.NomeProgramma = reader[6] as string;
                                l.ParametriProgramma = reader[7] as string;
                                l.PathInput = reader[8] as string;
                                l.FileInput = reader[9] as string;
                                l.PathOutput = reader[10] as string;
                                l.FileOutput = reader[11] as string;
                                l.DataUltimaEsecuzione = (reader[12] as DateTime?) ?? new DateTime();
                                l.Tipologia = reader[13] as string;
                                l.Progressivo = reader[14] as string;
                                l.TipoDocumento = reader[15] as string;
                                l.Fornitore = reader[16] as string;

                                listaLauncher.Add(l);
                            }

                            // Returning inside the using blocks still disposes the reader, the
                            // command and the connection before the list reaches the caller.
                            return listaLauncher;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // After logging, execution leaves the catch and reaches return null, so no
                // exception reaches the caller.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }

            return null;
        }

        /// <summary>
        /// Metodo per l'inserimento di un launcher
        /// </summary>
        public void InsertLauncher(Launcher launcher)
        {
            try
            {
                // One timestamp is taken before the command is built and is written as
                // DataModifica.
                DateTime dataCorrente = DateTime.Now;

                // A new launcher always starts with StatoRecord 1 and Progressivo '00000',
                // whatever the passed object holds. IDLauncher is not inserted because it is read
                // back from the database afterwards. The @dataUltimaModifica parameter fills the
                // DataUltimaEsecuzione column.
                string query = @"INSERT INTO Launcher 
                               (StatoRecord,DataModifica,WorkstationUtente,IDFornitore,DescrizioneFunzionalita,
                                NomeProgramma,ParametriProgramma,PathInput,FileInput,PathOutput,FileOutput,DataUltimaEsecuzione,Tipologia,Progressivo,TipoDocumento) 
                                VALUES (1,@data,@workstationUtente,@idFornitore,@descrizioneFunzionalita,
                                        @nomeProgramma,@parametriProgramma,@pathInput,@fileInput,
                                        @pathOutput,@fileOutput,@dataUltimaModifica,@tipologia,'00000',@tipoDocumento)";

                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(query, cnn);
                    cmd.Parameters.AddWithValue("@data", dataCorrente);
                    // The workstation comes from the service's WorkstationUtente property, not
                    // from the launcher, and a null one is stored as an empty string.
                    cmd.Parameters.AddWithValue("@workstationUtente", (object)WorkstationUtente ?? string.Empty);
                    // Each null text property is replaced by an empty string, so inserted text
                    // columns hold '' rather than NULL. In SqlClient a parameter whose Value is
                    // null counts as not supplied, and the command would fail.
                    cmd.Parameters.AddWithValue("@idFornitore", (object)launcher.IDFornitore ?? string.Empty);
                    cmd.Parameters.AddWithValue("@descrizioneFunzionalita", (object)launcher.DescrizioneFunzionalita ?? string.Empty);
                    cmd.Parameters.AddWithValue("@nomeProgramma", (object)launcher.NomeProgramma ?? string.Empty);
                    cmd.Parameters.AddWithValue("@parametriProgramma", (object)launcher.ParametriProgramma ?? string.Empty);
                    cmd.Parameters.AddWithValue("@pathInput", (object)launcher.PathInput ?? string.Empty);
                    cmd.Parameters.AddWithValue("@fileInput", (object)launcher.FileInput ?? string.Empty);
                    cmd.Parameters.AddWithValue("@pathOutput", (object)launcher.PathOutput ?? string.Empty);
                    cmd.Parameters.AddWithValue("@fileOutput", (object)launcher.FileOutput ?? string.Empty);
                    cmd.Parameters.AddWithValue("@tipologia", (object)launcher.Tipologia ?? string.Empty);
                    cmd.Parameters.AddWithValue("@tipoDocumento", (object)launcher.TipoDocumento ?? string.Empty);

                    if (launcher.DataUltimaEsecuzione != null)
                        cmd.Parameters.AddWithValue("@dataUltimaModifica", launcher.DataUltimaEsecuzione);
                    else
                        cmd.Parameters.AddWithValue("@dataUltimaModifica", DBNull.Value);

                    // The connection is opened only after all parameters are set. It stays open
                    // for the identity query that follows.
                    cmd.Connection.Open();

                    cmd.ExecuteNonQuery();

                    // @@IDENTITY is read on the same connection right after the insert, because it
                    // reports the last identity value generated in that session; a different
                    // connection would not see it.
                    SqlCommand cmdIdent = new SqlCommand("Select @@IDENTITY", cnn);

                    using (SqlDataReader reader = cmdIdent.ExecuteReader())
                    {
                        // The code expects exactly one row with one value. The result is written
                        // back into the passed object, so after the call launcher.IDLauncher holds
                        // the new key.
                        reader.Read();

                        var idLauncher = reader.GetValue(0);

                        // @@IDENTITY returns a numeric value, not an int. It is therefore
                        // converted through its text form. For example, a value of 42 becomes "42"
                        // and then the int 42.
                        launcher.IDLauncher = int.Parse(idLauncher.ToString());
                    }
                }
            }
            catch (Exception ex)
            {
                // On failure the exception is only logged. The caller gets no signal, and
                // launcher.IDLauncher keeps whatever value it had before the call.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Metodo per l'aggiornamento del launcher
        /// </summary>
        public void UpdateLauncher(Launcher launcher)
        {
            try
            {
                DateTime dataCorrente = DateTime.Now;

                // The row is chosen by the IDLauncher written into the query text. An id with no
                // row, such as 0 on an object never inserted, updates nothing.
                // DataUltimaEsecuzione and Progressivo are left out here and change only through
                // UpdateLauncherDataEsecuzione.
                string query = @"UPDATE Launcher
                                SET StatoRecord =@statoRecord,DataModifica=@data,WorkstationUtente=@workstationUtente,IDFornitore=@idFornitore,
                                    DescrizioneFunzionalita=@descrizioneFunzionalita,NomeProgramma=@nomeProgramma,ParametriProgramma=@parametriProgramma,
                                    PathInput=@pathInput,FileInput=@fileInput,PathOutput=@pathOutput,FileOutput=@fileOutput,TipoDocumento=@tipoDocumento,Tipologia=@tipologia" +
                                    " where IDLauncher=" + launcher.IDLauncher;

                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(query, cnn);
                    cmd.Parameters.AddWithValue("@data", dataCorrente);
                    // StatoRecord is written as given, so a null state becomes an empty string and
                    // not the 1 that InsertLauncher sets.
                    cmd.Parameters.AddWithValue("@statoRecord", (object)launcher.StatoRecord ?? string.Empty);
                    // DataModifica and WorkstationUtente are refreshed on every update, recording
                    // when and from which workstation the row last changed.
                    cmd.Parameters.AddWithValue("@workstationUtente", (object)WorkstationUtente ?? string.Empty);
                    cmd.Parameters.AddWithValue("@idFornitore", (object)launcher.IDFornitore ?? string.Empty);
                    cmd.Parameters.AddWithValue("@descrizioneFunzionalita", (object)launcher.DescrizioneFunzionalita ?? string.Empty);
                    cmd.Parameters.AddWithValue("@nomeProgramma", (object)launcher.NomeProgramma ?? string.Empty);
                    cmd.Parameters.AddWithValue("@parametriProgramma", (object)launcher.ParametriProgramma ?? string.Empty);
                    cmd.Parameters.AddWithValue("@pathInput", (object)launcher.PathInput ?? string.Empty);
                    cmd.Parameters.AddWithValue("@fileInput", (object)launcher.FileInput ?? string.Empty);
                    cmd.Parameters.AddWithValue("@pathOutput", (object)launcher.PathOutput ?? string.Empty);
                    cmd.Parameters.AddWithValue("@fileOutput", (object)launcher.FileOutput ?? string.Empty);
                    cmd.Parameters.AddWithValue("@tipoDocumento", (object)launcher.TipoDocumento ?? string.Empty);
                    cmd.Parameters.AddWithValue("@tipologia", (object)launcher.Tipologia ?? string.Empty);
                    cmd.Connection.Open();

                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                // As with the insert, a failed update is only logged, so the caller cannot tell
                // whether the row changed.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Marks a launcher as removed without deleting it: StatoRecord becomes 0 and the change
        /// time and workstation are stamped. The row keeps all its other values and is still
        /// returned by GetLauncher.
        /// </summary>
        public void RemoveLauncher(Launcher launcher)
        {
            try
            {
                DateTime dataCorrente = DateTime.Now;

                // Only these three columns change, on the row found by the IDLauncher of the
                // passed object.
                string query = @"UPDATE Launcher
                                SET StatoRecord = 0,DataModifica=@data,WorkstationUtente=@workstationUtente where IDLauncher=" + launcher.IDLauncher;

                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(query, cnn);
                    cmd.Parameters.AddWithValue("@data", dataCorrente);
                    cmd.Parameters.AddWithValue("@workstationUtente", (object)WorkstationUtente ?? string.Empty);
                    cmd.Connection.Open();

                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Records a run of the launcher. It writes the given run time into DataUltimaEsecuzione
        /// and copies launcher.Progressivo into the row, so the caller must set the new progressive
        /// number on the object before calling. DataModifica and WorkstationUtente are not touched.
        /// </summary>
        public void UpdateLauncherDataEsecuzione(Launcher launcher, DateTime dataEsecuzione)
        {
            try
            {
                DateTime dataCorrente = DateTime.Now;

                string query = @"UPDATE Launcher
                                SET DataUltimaEsecuzione=@DataUlimaEsecuzione,
                                    Progressivo = @progressivo where IDLauncher=" + launcher.IDLauncher;

                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(query, cnn);
                    // The placeholder is spelled @DataUlimaEsecuzione both in the query text and
                    // here, and the two must stay identical for the value to bind.
                    cmd.Parameters.AddWithValue("@DataUlimaEsecuzione", dataEsecuzione);
                    cmd.Parameters.AddWithValue("@progressivo", (object)launcher.Progressivo ?? string.Empty);
                    cmd.Connection.Open();

                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }
        /// <summary>
        /// Metodo per il recupero delle note testate 
        /// </summary>
        public List<NoteTestateExporter> GetNoteTestateExporter(DateTime dataInizio, DateTime dataFine, string codiceFornitore)
        {
            // Same contract as GetLauncher: null after a logged failure, and an empty list when
            // the procedure returns no rows.
            try
            {
                List<NoteTestateExporter> listaTest = new List<NoteTestateExporter>();
                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    cnn.Open();

                    // The procedure is called by name in command text with positional arguments.
                    // The order of the four placeholders must therefore match the procedure's
                    // parameter order; the names here only bind the values.
                    string query = "Usp_NoteTestateExporter @dataInizio,@dataFine,@codiceFornitore,@codiceAzienda";

                    using (SqlCommand cmd = new SqlCommand(query, cnn))
                    {
                        cmd.Parameters.AddWithValue("@dataInizio", dataInizio);
                        cmd.Parameters.AddWithValue("@dataFine", dataFine);
                        cmd.Parameters.AddWithValue("@codiceFornitore", (object)codiceFornitore ?? string.Empty);
                        // The company code comes from the service's CodiceAzienda property, not
                        // from an argument, and is sent as an empty string when null.
                        cmd.Parameters.AddWithValue("@codiceAzienda", (object)CodiceAzienda ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                NoteTestateExporter note = new NoteTestateExporter();

                                // Columns 0 to 4 hold the header fields, 5 to 10 the customer and
                                // 11 to 16 the delivery destination. Each of the two address
                                // blocks runs in the order Codice, RagioneSociale, Comune, Cap,
                                // Indirizzo, Provincia.
                                note.NumeroRiga = reader[0] as int? ?? 0;
                                note.CodiceOrdine = reader[1] as string;
                                note.NumeroBollaFornitore = reader[2] as string;
                                note.DataBollaFornitore = (reader[3] as DateTime?) ?? new DateTime();
                                note.DataConsegna = (reader[4] as DateTime?) ?? new DateTime();

                                // A new Anagrafica is created for each row, so Cliente and
                                // DestinazioneCliente are never null on the returned notes, even
                                // when all their columns are NULL.
                                note.Cliente = new Anagrafica();
                                note.Cliente.Codice = reader[5] as string;
                                note.Cliente.RagioneSociale = reader[6] as string;
                                note.Cliente.Comune = reader[7] as string;
                                note.Cliente.Cap = reader[8] as string;
                                note.Cliente.Indirizzo = reader[9] as string;
                                note.Cliente.Provincia = reader[10] as string;

                                note.DestinazioneCliente = new Anagrafica();
                                note.DestinazioneCliente.Codice = reader[11] as string;
                                note.DestinazioneCliente.RagioneSociale = reader[12] as string;
                                note.DestinazioneCliente.Comune = reader[13] as string;
                                note.DestinazioneCliente.Cap = reader[14] as string;
                                note.DestinazioneCliente.Indirizzo = reader[15] as string;
                                note.DestinazioneCliente.Provincia = reader[16] as string;

                                listaTest.Add(note);
                            }

                            return listaTest;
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
        /// Metodo per il recupero delle note movimenti
        /// </summary>
        public List<NoteMovimentiExporter> GetNoteMovimentiExporter(string codiceOrdine)
        {
            // Same contract as the other readers: null after a logged failure, and an empty list
            // when the order has no rows.
            try
            {
                List<NoteMovimentiExporter> listaTest = new List<NoteMovimentiExporter>();
                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    cnn.Open();

                    // Rows are selected by the order code and the service's company code, passed
                    // to the procedure in that order.
                    string query = "Usp_NoteMovimentiExporter @codiceOrdine,@codiceAzienda";

                    using (SqlCommand cmd = new SqlCommand(query, cnn))
                    {
                        cmd.Parameters.AddWithValue("@codiceOrdine", (object)codiceOrdine ?? string.Empty);
                        cmd.Parameters.AddWithValue("@codiceAzienda", (object)CodiceAzienda ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                NoteMovimentiExporter note = new NoteMovimentiExporter();
                                // NumeroRiga is read as int here, as in the header notes; any
                                // other type gives 0.
                                note.NumeroRiga = reader[0] as int? ?? 0;
                                note.CodiceArticoloFornitore = reader[1] as string;
                                note.DescrizioneArticolo = reader[2] as string;
                                // Quantities are read only as double. A column returned as decimal
                                // or int is not a Double, so as gives null and the value becomes
                                // 0.
                                note.TotalePezzi = reader[3] as Double? ?? 0;
                                note.Colli = reader[4] as Double? ?? 0;
                                note.UM = reader[5] as string;
                                listaTest.Add(note);
                            }

                            return listaTest;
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
        /// Returns general export lines for a date range, a supplier and a row type through
        /// Usp_NoteExporter. The five positional arguments must follow the procedure's parameter
        /// order. On failure it logs and returns null, like the other Get methods.
        /// </summary>
        public List<NoteExporterGenerale> GetNoteExporter(DateTime dataInizio, DateTime dataFine, string codiceFornitore, string tipoRiga)
        {
            try
            {
                List<NoteExporterGenerale> listaTest = new List<NoteExporterGenerale>();
                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    cnn.Open();

                    string query = @"Usp_NoteExporter @dataInizio,@dataFine,@codiceFornitore,@codiceAzienda,@tipoRiga";

                    using (SqlCommand cmd = new SqlCommand(query, cnn))
                    {
                        cmd.Parameters.AddWithValue("@dataInizio", dataInizio);
                        cmd.Parameters.AddWithValue("@dataFine", dataFine);
                        cmd.Parameters.AddWithValue("@codiceFornitore", (object)codiceFornitore ?? string.Empty);
                        cmd.Parameters.AddWithValue("@codiceAzienda", (object)CodiceAzienda ?? string.Empty);
                        cmd.Parameters.AddWithValue("@tipoRiga", (object)tipoRiga ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                NoteExporterGenerale note = new NoteExporterGenerale();
                                // Here NumeroRiga is read as text, unlike the int in the other
                                // note readers, so an integer column would give null.
                                note.NumeroRiga = reader[0] as string;
                                note.NumeroOrdine = reader[1] as string;
                                note.NumeroBolla = reader[2] as string;
                                note.DataBolla = (reader[3] as DateTime?) ?? new DateTime();
                                note.DataOrdine = (reader[4] as DateTime?) ?? new DateTime();
                                // The customer and destination codes are kept on the note itself;
                                // the Anagrafica objects built below get no Codice.
                                note.CodiceCliente = reader[5] as string;
                                note.CodiceClienteDestinazione = reader[6] as string;
                                note.CodiceArticolo = reader[7] as string;
                                note.DataScadenza = (reader[8] as DateTime?) ?? new DateTime();
                                note.UM = reader[9] as string;
                                note.Pezzi = reader[10] as Double? ?? 0;
                                note.Colli = reader[11] as Double? ?? 0;
                                note.TipoMovimento = reader[12] as string;
                                note.DataConsegna = (reader[13] as DateTime?) ?? new DateTime();
                                note.NumeroFattura = reader[14] as string;
                                note.DataFattura = (reader[15] as DateTime?) ?? new DateTime();
                                note.DescrizioneArticolo = reader[16] as string;
                                note.IvaArticolo = reader[17] as string;

                                note.Cliente = new Anagrafica();
                                // The customer columns are not contiguous. Columns 18 to 22 hold
                                // name, town, postcode, address and province, while the VAT number
                                // and phone come from 28 and 29, after the destination block in 23
                                // to 27.
                                note.Cliente.RagioneSociale = reader[18] as string;
                                note.Cliente.Comune = reader[19] as string;
                                note.Cliente.Cap = reader[20] as string;
                                note.Cliente.Indirizzo = reader[21] as string;
                                note.Cliente.Provincia = reader[22] as string;
                                note.Cliente.PartitaIva = reader[28] as string;
                                note.Cliente.Telefono = reader[29] as string;

                                note.DestinazioneCliente = new Anagrafica();
                                note.DestinazioneCliente.RagioneSociale = reader[23] as string;
                                note.DestinazioneCliente.Comune = reader[24] as string;
                                note.DestinazioneCliente.Cap = reader[25] as string;
                                note.DestinazioneCliente.Indirizzo = reader[26] as string;
                                note.DestinazioneCliente.Provincia = reader[27] as string;

                                note.CodiceAgente = reader[30] as string;
                                // ValoreVenduto is the only field read as decimal; a NULL or any
                                // other type gives 0.
                                note.ValoreVenduto = (reader[31] as decimal?) ?? 0;

                                listaTest.Add(note);
                            }

                            return listaTest;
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
        /// Lists the customers for a supplier through Usp_AnagraficaClientiExporter, passing the
        /// supplier code and the service's company code in that order. It returns null after a
        /// logged failure.
        /// </summary>
        public List<AnagraficaClientiExporter> GetAnagraficaClientiExporter (string codiceFornitore)
        {
            try
            {
                List<AnagraficaClientiExporter> listaCliFor = new List<AnagraficaClientiExporter>();
                using (SqlConnection cnn = new SqlConnection(ConnectionString))
                {
                    cnn.Open();
                    
                    string query = "Usp_AnagraficaClientiExporter @codiceFornitore,@codiceAzienda";

                    using (SqlCommand cmd = new SqlCommand(query, cnn))
                    {
                        cmd.Parameters.AddWithValue("@codiceFornitore", (object)codiceFornitore ?? string.Empty);
                        cmd.Parameters.AddWithValue("@codiceAzienda", (object)CodiceAzienda ?? string.Empty);
                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                AnagraficaClientiExporter anaCliFor = new AnagraficaClientiExporter();
                                // Cliente is created before any field is read, so every entry has
                                // one. Columns 1 to 8 fill it and column 9 holds the agent code.
                                anaCliFor.Cliente = new Anagrafica();
                                // As in GetNoteExporter, the row number is read as text, so a
                                // numeric column gives null.
                                anaCliFor.NumeroRiga = reader[0] as string;
                                anaCliFor.Cliente.Codice = reader[1] as string;
                                anaCliFor.Cliente.RagioneSociale = reader[2] as string;
                                anaCliFor.Cliente.Comune = reader[3] as string;
                                anaCliFor.Cliente.Cap = reader[4] as string;
                                anaCliFor.Cliente.Indirizzo = reader[5] as string;
                                anaCliFor.Cliente.Provincia = reader[6] as string;
                                anaCliFor.Cliente.PartitaIva = reader[7] as string;
                                anaCliFor.Cliente.Telefono = reader[8] as string;
                                anaCliFor.CodiceAgente = reader[9] as string;
                                listaCliFor.Add(anaCliFor);
                            }

                            return listaCliFor;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The logger records the exception and the method then returns null, like every
                // other reader in this class.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }

            return null;
        }
        #endregion
    }
}
