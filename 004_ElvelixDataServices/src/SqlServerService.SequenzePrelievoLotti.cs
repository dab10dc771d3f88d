/*
 * Reads and updates warehouse map locations and lot traceability rows in SQL Server, mostly
 * picking locations (MappaMagazzino rows with Tipo 'P'). Reader methods list corridors, boxes,
 * locations and picking sequences, count the rows a cut-list procedure returns, and build a lot
 * from tracciabilita alone or joined to NOTEMOVIM. Writer methods set picking sequences, stamping
 * WorkstationUtente and the current time, and InsertLotto writes the assigned row number and new
 * identity back into the caller's Lotto. Every method opens and disposes its own SqlConnection
 * from ConnectionString, logs any exception and swallows it. After a failure, list and Lotto
 * readers return null, GetTotaleTagli returns 0, and the update and insert methods return
 * normally.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Windows;

using Elvelix.Tools;

using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataModel.StoreProcedureModel;
using System.Data;
using System.Reflection;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        /// <summary>
        /// Returns every active row (StatoRecord '1') at one corridor, side and box, of any Tipo,
        /// with all map columns filled. A null argument is sent as an empty string, so it only
        /// matches rows whose column holds ''. No matching rows gives an empty list. Null means the
        /// query failed.
        /// </summary>
        public List<MappaMagazzino> FindMappaMagazzinoXAssegnazionePickingFittizio(string corridoio, string lato, string box)
        {
            try
            {
                List<MappaMagazzino> mappaMagazzinoCollection = new List<MappaMagazzino>();

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();

                    // The column order here fixes the ordinals read below. Adding or moving a
                    // column means shifting every index after it.
                    string cmdText = "select StatoRecord, DataModifica, WorkstationUtente, IDMappa, CodiceMappa, IDMagazzino, IDZona, Corridoio, Box, Posto, Lato, Piano, Tipo, Altezza, Larghezza, Profondita, Classe, Stato, SequenzaPrelievo, DataInventario, PuntoStop from MappaMagazzino WHERE StatoRecord='1' AND Corridoio=@corridoio AND Lato=@lato AND Box=@box";
                    using (SqlCommand command = new SqlCommand(cmdText, connection))
                    {
                        command.Parameters.AddWithValue("@corridoio", corridoio ?? string.Empty);
                        command.Parameters.AddWithValue("@lato", lato ?? string.Empty);
                        command.Parameters.AddWithValue("@box", box ?? string.Empty);

                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            while (dataReader.Read())
                            {
                                MappaMagazzino rigaMappaMagazzino = new MappaMagazzino();
                                rigaMappaMagazzino.StatoRecord = dataReader[0] as string;
                                // A DBNull cell fails the 'as DateTime?' cast and becomes
                                // default(DateTime), 0001-01-01, not a missing value.
                                rigaMappaMagazzino.DataModifica = (dataReader[1] as DateTime?) == null ? new DateTime() : (DateTime)(dataReader[1] as DateTime?);
                                rigaMappaMagazzino.WorkstationUtente = dataReader[2] as string;
                                // The same pattern is used for integers. 'as int?' gives null for
                                // DBNull and for any value whose CLR type is not Int32, so such a
                                // cell is stored as 0.
                                rigaMappaMagazzino.IDMappa = (dataReader[3] as int?) == null ? 0 : (int)(dataReader[3] as int?);
                                rigaMappaMagazzino.CodiceMappa = dataReader[4] as string;
                                rigaMappaMagazzino.IDMagazzino = (dataReader[5] as int?) == null ? 0 : (int)(dataReader[5] as int?);
                                rigaMappaMagazzino.IDZona = (dataReader[6] as int?) == null ? 0 : (int)(dataReader[6] as int?);
                                rigaMappaMagazzino.Corridoio = dataReader[7] as string;
                                rigaMappaMagazzino.Box = dataReader[8] as string;
                                rigaMappaMagazzino.Posto = dataReader[9] as string;
                                rigaMappaMagazzino.Lato = dataReader[10] as string;
                                rigaMappaMagazzino.Piano = dataReader[11] as string;
                                rigaMappaMagazzino.Tipo = dataReader[12] as string;
                                rigaMappaMagazzino.Altezza = (dataReader[13] as int?) == null ? 0 : (int)(dataReader[13] as int?);
                                rigaMappaMagazzino.Larghezza = (dataReader[14] as int?) == null ? 0 : (int)(dataReader[14] as int?);
                                rigaMappaMagazzino.Profondita = (dataReader[15] as int?) == null ? 0 : (int)(dataReader[15] as int?);
                                rigaMappaMagazzino.Classe = dataReader[16] as string;
                                rigaMappaMagazzino.Stato = dataReader[17] as string;
                                rigaMappaMagazzino.SequenzaPrelievo = (dataReader[18] as int?) == null ? 0 : (int)(dataReader[18] as int?);
                                rigaMappaMagazzino.DataInventario = (dataReader[19] as DateTime?) == null ? new DateTime() : (DateTime)(dataReader[19] as DateTime?);
                                rigaMappaMagazzino.PuntoStop = (dataReader[20] as int?) == null ? 0 : (int)(dataReader[20] as int?);


                                mappaMagazzinoCollection.Add(rigaMappaMagazzino);
                            }
                            // The list is returned from inside the using blocks, so the reader and
                            // connection are disposed before the caller gets it.
                            return mappaMagazzinoCollection;
                        }
                    }
                }
            }
            catch(Exception ex)
            {
                // The exception is logged, and control falls through to the null return. Callers
                // can tell a failure (null) from no matches (empty list).
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ERROR); 
            }
            return null;
        }

        /// <summary>
        /// Lists the distinct boxes of active picking locations in one corridor and side. Corridoio
        /// is fixed by the WHERE clause, so grouping by Corridoio and Box gives one row per box.
        /// For example, rows (A,L,01), (A,L,01), (A,L,02) yield ["01","02"]. No ORDER BY is given,
        /// so the order is whatever the server returns.
        /// </summary>
        public List<string> GetBox(string corridoio, string lato)
        {
            try
            {
                List<string> boxCollection = new List<string>();
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    string cmdText = @"select Box from MappaMagazzino 
                                 where StatoRecord='1' AND Tipo='P' AND Corridoio=@corridoio AND Lato = @lato
                                 group by Corridoio,Box";
                    using (SqlCommand command = new SqlCommand(cmdText, connection))
                    {
                        // Null arguments become '' here, as in the other readers.
                        command.Parameters.AddWithValue("@corridoio", corridoio ?? string.Empty);
                        command.Parameters.AddWithValue("@lato", lato ?? string.Empty);

                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            string box;
                            while (dataReader.Read())
                            {
                                box = dataReader[0] as string;
                                boxCollection.Add(box);
                            }
                            // An empty list means no box matched. Null is returned only after a
                            // logged exception.
                            return boxCollection;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ERROR); 
            }
            return null;
        }

        /// <summary>
        /// Lists the distinct corridors that have at least one active picking location, in server
        /// order, with no parameters. Returns an empty list when there are none and null on error.
        /// </summary>
        public List<string> GetCorridoi()
        {
            try
            {
                List<string> corridoioCollection = new List<string>();
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    string cmdText = @"select Corridoio from MappaMagazzino 
                                 where StatoRecord='1' AND Tipo='P'
                                 group by Corridoio";
                    using (SqlCommand command = new SqlCommand(cmdText, connection))
                    {
                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            string corridoio;
                            while (dataReader.Read())
                            {
                                corridoio = dataReader[0] as string;
                                corridoioCollection.Add(corridoio);
                            }
                            return corridoioCollection;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ERROR); 
            }
            return null;
        }
      
        /// <summary>
        /// Writes the same SequenzaPrelievo to every picking location in the given corridor, side
        /// and box at once. Unlike the readers, there is no StatoRecord filter, so inactive rows in
        /// that box are updated too. If nothing matches, nothing changes and nothing is reported.
        /// </summary>
        public void UpdateSequenzaPrelievoBox(string corridoio, string lato, string box, int sequenza)
        {
            try
            {
                // One timestamp is taken before the command, so every row touched by this update
                // gets the same DataModifica.
                DateTime dataModifica = DateTime.Now;

                string cmdText = @"update MappaMagazzino 
                                    SET DataModifica =@data,
                                    WorkstationUtente=@workstationUtente,
                                    SequenzaPrelievo =@sequenza
                                    where Corridoio =@corridoio and Lato = @lato and Box = @box  and Tipo = 'P'";
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    SqlCommand command = new SqlCommand(cmdText, connection);
                    command.Parameters.AddWithValue("@data", dataModifica);
                    command.Parameters.AddWithValue("@workstationUtente", WorkstationUtente);
                    command.Parameters.AddWithValue("@sequenza", sequenza);
                    // Unlike the readers, these arguments are passed without replacing null with
                    // an empty string.
                    command.Parameters.AddWithValue("@corridoio", corridoio);
                    command.Parameters.AddWithValue("@lato", lato);
                    command.Parameters.AddWithValue("@box", box);

                    // The connection is opened through the command only after all parameters are
                    // set. The affected-row count from ExecuteNonQuery is discarded.
                    command.Connection.Open();
                    command.ExecuteNonQuery();
                }
            }
            catch(Exception ex)
            {
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ERROR); 
            }
        }

        /// <summary>
        /// Updates one location by its IDMappa, writing the SequenzaPrelievo already set on the
        /// passed object. The Tipo = 'P' condition means a non-picking IDMappa is silently left
        /// unchanged. GetSequenzePrelievo supplies the IDMappa and SequenzaPrelievo pairs this
        /// method writes back.
        /// </summary>
        public void UpdateSequenzaPrelivoRinormalizzato(MappaMagazzino mappaMagazzino)
        {
            try
            {
                DateTime dataModifica = DateTime.Now;

                string cmdText = @"UPDATE MappaMagazzino 
                             SET DataModifica =@data,
                                 WorkstationUtente=@workstationUtente,
                                 SequenzaPrelievo=@nuovaSequenza
                             where IDMappa=@idMappa AND Tipo = 'P'";
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    SqlCommand command = new SqlCommand(cmdText, connection);
                    command.Parameters.AddWithValue("@data", dataModifica);
                    command.Parameters.AddWithValue("@workstationUtente", WorkstationUtente);
                    // Only SequenzaPrelievo and IDMappa are read from mappaMagazzino. Its other
                    // fields are ignored, and the row's own DataModifica and WorkstationUtente are
                    // replaced.
                    command.Parameters.AddWithValue("@nuovaSequenza", mappaMagazzino.SequenzaPrelievo);
                    command.Parameters.AddWithValue("@idMappa", mappaMagazzino.IDMappa);

                    command.Connection.Open();
                    command.ExecuteNonQuery();
                }
            }
            catch(Exception ex)
            {
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ERROR); 
            }
        }

        /// <summary>
        /// Returns active picking locations with a positive sequence, in ascending sequence order.
        /// Rows with sequence 0, negative or NULL are left out. Only Lato, Box, Corridoio,
        /// SequenzaPrelievo and IDMappa are filled, and the other properties keep their defaults.
        /// Locations that share a sequence number come back in an unspecified order among
        /// themselves.
        /// </summary>
        public List<MappaMagazzino> GetSequenzePrelievo()
        {
            try
            {
                List<MappaMagazzino> mappaMagazzinoCollection = new List<MappaMagazzino>();

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    string cmdText = @"select Lato, Box, Corridoio, SequenzaPrelievo, IDMappa
                                        from MappaMagazzino 
                                        where StatoRecord='1' AND Tipo='P' AND SequenzaPrelievo>0
                                        order by SequenzaPrelievo";

                    using (SqlCommand command = new SqlCommand(cmdText, connection))
                    {
                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            MappaMagazzino rigaMappaMagazzino;
                            while (dataReader.Read())
                            {
                                rigaMappaMagazzino = new MappaMagazzino();
                                rigaMappaMagazzino.Lato = dataReader[0] as string;
                                rigaMappaMagazzino.Box = dataReader[1] as string;
                                rigaMappaMagazzino.Corridoio = dataReader[2] as string;
                                // SequenzaPrelievo > 0 in the WHERE clause excludes NULL, so the 0
                                // fallback here only applies when the value is not an Int32.
                                rigaMappaMagazzino.SequenzaPrelievo = (dataReader[3] as int?) == null ? 0 : (int)(dataReader[3] as int?);
                                rigaMappaMagazzino.IDMappa = (dataReader[4] as int?) == null ? 0 : (int)(dataReader[4] as int?);


                                mappaMagazzinoCollection.Add(rigaMappaMagazzino);
                            }
                            return mappaMagazzinoCollection;
                        }
                    }
                }
            }
            catch(Exception ex)
            {
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ERROR); 
            }
            return null;
        }

        /// <summary>
        /// Counts the rows the stored procedure Usp_ListaTaglio returns for the given note and
        /// commitment codes and the current CodiceAzienda. For example, a result of three rows
        /// gives 3. Returning 0 on error makes a failure indistinguishable from an empty result.
        /// </summary>
        public int GetTotaleTagli(int codiceNota, int codiceImpegno)
        {
            try
            {
                int totaleTagli = 0;

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();
                    // The two integers are placed into the procedure call as text, in positional
                    // order (codiceNota, codiceImpegno), followed by the company code parameter.
                    string cmdText = @" Usp_ListaTaglio " + codiceNota + "," + codiceImpegno + ",@codiceAzienda";

                    using (SqlCommand command = new SqlCommand(cmdText, connection))
                    {
                        command.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? string.Empty);

                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            // Only the first result set is read, and its columns are never looked
                            // at; each Read adds one.
                            while (dataReader.Read())
                            {
                                totaleTagli = totaleTagli + 1;
                            }
                            return totaleTagli;
                        }
                    }
                }
            }
            catch(Exception ex)
            {
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ERROR); 
            }
            return 0;
        }

        /// <summary>
        /// Lists picking locations that hold a lot of any article named in the note movements of
        /// the given order, with sequence, stop flag and article code and description. The LEFT
        /// JOINs do not keep unmatched locations: the IN filter on ARTANAG.codiceint drops every
        /// row whose article join produced NULL. Only locations with a matching
        /// PartiteMagazzinoTestate row and article survive. Returns an empty list when nothing
        /// matches and null on error.
        /// </summary>
        public List<SequenzaPrelievoOrdine> GetSequenzaPrelievoNote(int codiceOrdine)
        {
            try
            {
                List<SequenzaPrelievoOrdine> smplCollection = new List<SequenzaPrelievoOrdine>();
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();

                    // DISTINCT collapses rows that repeat the same location, article and partita
                    // IDMappa, such as several active partite of one article in one location.
                    // NOTEMOVIM rows whose codiceintart matches the NOT LIKE pattern do not
                    // contribute articles.
                    string cmdText = @"select distinct MappaMagazzino.CodiceMappa, 
                                            SequenzaPrelievo, PuntoStop,
                                            PartiteMagazzinoTestate.CodiceInternoArticolo, 
                                            RiferimentoMappa,        
                                            ARTANAG.codice as CodiceArticolo, 
                                            ARTANAG.descrizione as DescrizioneArticolo,
		                                    PartiteMagazzinoTestate.IDMappa
                                            FROM MappaMagazzino
                                            LEFT JOIN PartiteMagazzinoTestate on MappaMagazzino.IDMappa = PartiteMagazzinoTestate.IDMappa
                                            LEFT JOIN ARTANAG on PartiteMagazzinoTestate.CodiceInternoArticolo = ARTANAG.codiceint
                                            WHERE MappaMagazzino.StatoRecord='1' 
		                                        AND (PartiteMagazzinoTestate.IDPartiteMagazzinoTestate IS NULL or PartiteMagazzinoTestate.StatoRecord='1')
		                                        AND MappaMagazzino.Tipo = 'P'
		                                    and ARTANAG.codiceint in (select codiceintart from NOTEMOVIM where codintord = " + codiceOrdine + " and codiceintart not like '%??%')";
                    using (SqlCommand command = new SqlCommand(cmdText, connection))
                    {
                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            SequenzaPrelievoOrdine smpl;
                            while (dataReader.Read())
                            {
                                smpl = new SequenzaPrelievoOrdine();
                                smpl.CodiceMappa = dataReader[0] as string;
                                smpl.SequenzaPrelievo = (dataReader[1] as int?) == null ? 0 : (int)(dataReader[1] as int?);
                                // PuntoStop is an integer column turned into a flag. 0 or NULL
                                // gives false, and any other value, for example 2, gives true.
                                smpl.PuntoStop = (dataReader[2] as int?) == null ? false : (int)(dataReader[2] as int?) != 0;
                                smpl.CodiceInternoArticolo = dataReader[3] as string;
                                smpl.RiferimentoMappa = dataReader[4] as string;
                                smpl.CodiceArticolo = dataReader[5] as string;
                                smpl.DescrizioneArticolo = dataReader[6] as string;
                                // IDMappa is taken from PartiteMagazzinoTestate (ordinal 7), not
                                // from MappaMagazzino.
                                smpl.IDMappa = (dataReader[7] as int?) == null ? 0 : (int)(dataReader[7] as int?);
                                smplCollection.Add(smpl);
                            }
                            return smplCollection;
                        }
                    }

                }
            }
            catch(Exception ex)
            {
                Logs.LogFile(ex, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.ERROR); 
            }
            return null;
        }

        /// <summary>
        /// Inserts one traceability row for the lot and fills two of its properties:
        /// NumeroProgressivoRiga is set before the insert, and IDLotto after it. On any exception
        /// nothing is returned and IDLotto keeps its previous value. Callers can only detect a
        /// failed insert by checking that property.
        /// </summary>
        public void InsertLotto(Lotto lotto)
        {
            try
            {
                // The row number must be assigned before the command text is built, because it is
                // concatenated into the VALUES list below. It is written back into the caller's
                // Lotto even if the insert later fails. An application lock, held on its own
                // connection until the insert is done, keeps other inserts from taking the same number.
                using SqlConnection numeroConn = new SqlConnection(this.ConnectionString);
                numeroConn.Open();
                // The lock command runs inside a transaction begun on numeroConn. That transaction
                // is never committed, so the lock ends when numeroConn is disposed as the try
                // block exits.
                using (SqlCommand lockCmd = new SqlCommand("EXEC sp_getapplock @Resource = 'TRACCIABILITA_NPRGRIGA', @LockMode = 'Exclusive'", numeroConn, numeroConn.BeginTransaction()))
                {
                    lockCmd.ExecuteNonQuery();
                }
                // The number is obtained through TipoDocumento, so the lock has to be held before
                // this call and until the INSERT below has run.
                lotto.NumeroProgressivoRiga = GetNextNumeroProgressivoRigaLotto(lotto.TipoDocumento);

                // CodiceInternoOrdine and NumeroProgressivoRiga are placed into the VALUES list as
                // text, while every other value goes through a parameter.
                string cmdText = @"INSERT INTO tracciabilita 
                                (lotto, dtscad, tipo, doc, codiceintart, dtdoc, codclifor, qt, qtv, 
                                codintord, tipodoc, magazzino, lottopro, nprgriga, Autoriz_fitosanitaria,
                                Regione, Tipo_passaporto, Doc_Commerc) 
                                VALUES (@lotto,@dataScadenza,@tipo,@doc,@codiceintart,@dataDocumento,@codclifor,@qt,@qtv,"
                    + lotto.CodiceInternoOrdine + ",@tipodoc,@magazzino,@lottopro,"
                    + lotto.NumeroProgressivoRiga + ",@autorizFitosanitaria,@regione,@tipoPassaporto,@docCommerc)";

                // The insert runs on a second connection, separate from the one holding the lock.
                using (var conn = new SqlConnection(ConnectionString))
                {
                    SqlCommand command = new SqlCommand(cmdText, conn);

                    // Null strings are stored as '' rather than NULL in tracciabilita.
                    command.Parameters.AddWithValue("@lotto", lotto.DescrizioneLotto ?? string.Empty);
                    command.Parameters.AddWithValue("@tipo", lotto.TipoOperazione ?? string.Empty);
                    command.Parameters.AddWithValue("@doc", lotto.Documento ?? string.Empty);
                    command.Parameters.AddWithValue("@codiceintart", lotto.CodiceInternoArticolo ?? string.Empty);
                    command.Parameters.AddWithValue("@codclifor", lotto.CodiceClienteFornitore ?? string.Empty);
                    // The quantities are sent as strings with any decimal comma turned into a dot.
                    // For example, 12.5 printed under an Italian culture as "12,5" is sent as
                    // "12.5", and SQL Server converts it to the column type.
                    command.Parameters.AddWithValue("@qt", lotto.Pezzi.ToString().Replace(',', '.'));
                    command.Parameters.AddWithValue("@qtv", lotto.PezziV.ToString().Replace(',', '.'));
                    command.Parameters.AddWithValue("@tipodoc", lotto.TipoDocumento ?? string.Empty);
                    command.Parameters.AddWithValue("@magazzino", lotto.Magazzino ?? string.Empty);
                    command.Parameters.AddWithValue("@lottopro", lotto.LottoPro ?? string.Empty);
                    command.Parameters.AddWithValue("@autorizFitosanitaria", lotto.AutorizzazioneFitoSanitaria ?? string.Empty);
                    command.Parameters.AddWithValue("@regione", lotto.Regione ?? string.Empty);
                    command.Parameters.AddWithValue("@tipoPassaporto", lotto.TipoPassaporto ?? string.Empty);
                    command.Parameters.AddWithValue("@docCommerc", lotto.DocumentoCommerciale ?? string.Empty);

                    // Only the two dates keep real NULLs. A missing value is sent as DBNull.Value,
                    // not as '' or a default date.
                    if (lotto.DataDocumento.HasValue)
                    {
                        command.Parameters.AddWithValue("@dataDocumento", lotto.DataDocumento);
                    }
                    else
                    {
                        command.Parameters.AddWithValue("@dataDocumento", System.DBNull.Value);
                    }
                    if (lotto.DataScadenza.HasValue)
                    {
                        command.Parameters.AddWithValue("@dataScadenza", lotto.DataScadenza);
                    }
                    else
                    {
                        command.Parameters.AddWithValue("@dataScadenza", System.DBNull.Value);
                    }

                    // The connection is opened only after all parameters are set, and it stays
                    // open for the identity query that follows.
                    command.Connection.Open();
                    command.ExecuteNonQuery();

                    // @@IDENTITY is read on the same connection right after the insert. That is
                    // the connection's most recent identity value, which is stored in IDLotto.
                    using (SqlCommand selectIDCommand = new SqlCommand("Select @@IDENTITY", conn))
                    {
                        using (SqlDataReader dataReader = selectIDCommand.ExecuteReader())
                        {
                            dataReader.Read();
                            object dataReaderObject = dataReader.GetValue(0);
                            // @@IDENTITY returns a numeric value, not an int, so it is turned
                            // into text and parsed. A value outside the Int32 range throws here,
                            // and the exception is caught and logged below.
                            lotto.IDLotto = Int32.Parse(dataReaderObject.ToString());
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The exception is swallowed after logging, so the method returns normally whether
                // or not the row was written.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.ERROR);
            }

        }

        /// <summary>
        /// Reads the lot linked to one NOTEMOVIM row, joined to tracciabilita by NOTEMOVIM.IDLotto
        /// = pgr, and fills a new Lotto from only the first joined row. Returns null when the note
        /// id has no linked traceability row, and also after a logged error.
        /// </summary>
        public Lotto GetLottoByIdNotaMovimento(int idNotaMovimento)
        {
            try
            {
                using (var conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    // codiceintart, codintord and magazzino come from NOTEMOVIM here, not from
                    // tracciabilita as in GetLottoByIdLotto. The same lot can therefore come back
                    // with different values for these fields from the two readers.
                    string cmdText = @"select lotto, tracciabilita.dtscad, pgr, tracciabilita.tipo, doc, NOTEMOVIM.codiceintart,
                                            dtdoc, codclifor, qt, qtv, NOTEMOVIM.codintord, tipodoc, NOTEMOVIM.magazzino, lottopro, nprgriga, Autoriz_fitosanitaria,
                                            Regione, Tipo_passaporto, Doc_Commerc
                                            from NOTEMOVIM 
                                            inner join tracciabilita on tracciabilita.pgr = NOTEMOVIM.IDLotto
                                            where id = " + idNotaMovimento;
                    using (SqlCommand command = new SqlCommand(cmdText, conn))
                    {
                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            if (dataReader.Read())
                            {
                                Lotto lotto = new Lotto();
                                lotto.DescrizioneLotto = dataReader[0] as string;
                                // A NULL expiry date becomes default(DateTime) rather than an
                                // empty Nullable, so DataScadenza.HasValue is true on every Lotto
                                // this method builds.
                                lotto.DataScadenza = (dataReader[1] as DateTime?) == null ? new DateTime() : (DateTime)(dataReader[1] as DateTime?);
                                lotto.IDLotto = (dataReader[2] as int?) == null ? 0 : (int)(dataReader[2] as int?);
                                lotto.TipoOperazione = dataReader[3] as string;
                                lotto.Documento = dataReader[4] as string;
                                lotto.CodiceInternoArticolo = dataReader[5] as string;
                                lotto.DataDocumento = (dataReader[6] as DateTime?) == null ? new DateTime() : (DateTime)(dataReader[6] as DateTime?);
                                lotto.CodiceClienteFornitore = dataReader[7] as string;
                                // Quantities and numeric codes are read as double?. A DBNull, or a
                                // value whose CLR type is not double (for example a decimal
                                // column), becomes 0.
                                lotto.Pezzi = (dataReader[8] as double?) == null ? 0 : (double)(dataReader[8] as double?);
                                lotto.PezziV = (dataReader[9] as double?) == null ? 0 : (double)(dataReader[9] as double?);
                                lotto.CodiceInternoOrdine = (dataReader[10] as double?) == null ? 0 : (double)(dataReader[10] as double?);
                                lotto.TipoDocumento = dataReader[11] as string;
                                lotto.Magazzino = dataReader[12] as string;
                                lotto.LottoPro = dataReader[13] as string;
                                // NumeroProgressivoRiga comes back as a double, matching the value
                                // InsertLotto places into the INSERT text.
                                lotto.NumeroProgressivoRiga = (dataReader[14] as double?) == null ? 0 : (double)(dataReader[14] as double?);
                                lotto.AutorizzazioneFitoSanitaria = dataReader[15] as string;
                                lotto.Regione = dataReader[16] as string;
                                lotto.TipoPassaporto = dataReader[17] as string;
                                lotto.DocumentoCommerciale = dataReader[18] as string;

                                return lotto;
                            }
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.ERROR);
            }
            return null;
        }

        /// <summary>
        /// Reads one traceability row by its pgr key, the value returned in IDLotto, and maps it
        /// with the same ordinals and null fallbacks as GetLottoByIdNotaMovimento. Any extra rows
        /// with the same pgr are ignored. Returns null when no row matches, and also after a logged
        /// error.
        /// </summary>
        public Lotto GetLottoByIdLotto(int idLotto)
        {
            try
            {
                using (var conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    string cmdText = @"select lotto, tracciabilita.dtscad, pgr, tracciabilita.tipo, doc, codiceintart,
                                            dtdoc, codclifor, qt, qtv, codintord, tipodoc, magazzino, lottopro, nprgriga, Autoriz_fitosanitaria,
                                            Regione, Tipo_passaporto, Doc_Commerc
                                            from tracciabilita
                                            where pgr = " + idLotto;
                    using (SqlCommand command = new SqlCommand(cmdText, conn))
                    {
                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            if (dataReader.Read())
                            {
                                Lotto lotto = new Lotto();
                                lotto.DescrizioneLotto = dataReader[0] as string;
                                lotto.DataScadenza = (dataReader[1] as DateTime?) == null ? new DateTime() : (DateTime)(dataReader[1] as DateTime?);
                                lotto.IDLotto = (dataReader[2] as int?) == null ? 0 : (int)(dataReader[2] as int?);
                                lotto.TipoOperazione = dataReader[3] as string;
                                lotto.Documento = dataReader[4] as string;
                                lotto.CodiceInternoArticolo = dataReader[5] as string;
                                // As with DataScadenza, a NULL document date is returned as
                                // 0001-01-01, so it is written back as that date rather than as
                                // NULL if the Lotto is passed to InsertLotto.
                                lotto.DataDocumento = (dataReader[6] as DateTime?) == null ? new DateTime() : (DateTime)(dataReader[6] as DateTime?);
                                lotto.CodiceClienteFornitore = dataReader[7] as string;
                                lotto.Pezzi = (dataReader[8] as double?) == null ? 0 : (double)(dataReader[8] as double?);
                                lotto.PezziV = (dataReader[9] as double?) == null ? 0 : (double)(dataReader[9] as double?);
                                lotto.CodiceInternoOrdine = (dataReader[10] as double?) == null ? 0 : (double)(dataReader[10] as double?);
                                lotto.TipoDocumento = dataReader[11] as string;
                                lotto.Magazzino = dataReader[12] as string;
                                lotto.LottoPro = dataReader[13] as string;
                                lotto.NumeroProgressivoRiga = (dataReader[14] as double?) == null ? 0 : (double)(dataReader[14] as double?);
                                lotto.AutorizzazioneFitoSanitaria = dataReader[15] as string;
                                lotto.Regione = dataReader[16] as string;
                                lotto.TipoPassaporto = dataReader[17] as string;
                                lotto.DocumentoCommerciale = dataReader[18] as string;

                                // Returning inside the if means that when no row matches, control
                                // leaves the using blocks and reaches the null return below.
                                return lotto;
                            }
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly(), LogType.ERROR);
            }
            return null;
        }

    }
}
