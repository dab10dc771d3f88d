/*
 * Reads and writes warehouse records and warehouse map locations in SQL Server through ADO.NET,
 * opening a fresh connection from ConnectionString on every call. Locations are soft-deleted:
 * InsertMappaMagazzino writes StatoRecord 1, RemoveMappaMagazzino sets it to '0', and every read
 * here filters on StatoRecord='1', so removed rows disappear from all lookups while staying in the
 * table. Each write stamps DataModifica with the local clock, and insert and update also record
 * WorkstationUtente from this service. Readers map columns by ordinal position and turn NULL
 * values into null strings, 0, or a default DateTime.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using Elvelix.Tools;

using Elvelix.DataModel.DataBaseModel;

namespace Elvelix.DataServices
{
    /// <summary>
    /// Funzioni per la gestione del database di Microsoft Sql Server.
    /// </summary>
    public partial class SqlServerService
    {
        /// <summary>
        /// Returns the active warehouse with the given ID, or null when no row matches or the
        /// matching row's StatoRecord is not '1'. Errors are not caught here and reach the caller.
        /// </summary>
        public Magazzino GetMagazzino(int IDMagazzino)
        {
            using (SqlConnection conn = new SqlConnection(this.ConnectionString))
            {
                conn.Open();
                // The reader below indexes columns by position, so the order of this SELECT list
                // must match the indices 0 to 21 used in the initializer; adding or reordering a
                // column means renumbering them.
                string query = "select IDMagazzino, DescrizioneMagazzino, CodiceMagazzino, Indirizzo, Cap, Localita, CodiceAziendaProprietaria, RagioneSocialeAzienda, IndirizzoAzienda, CapAzienda, CittaAzienda, Interno1Telefono, Interno2Telefono, Interno3Telefono, Interno4Telefono, Interno5Telefono, DescrizioneInterno1, DescrizioneInterno2, DescrizioneInterno3, DescrizioneInterno4, DescrizioneInterno5, TipoGestione from Magazzino where StatoRecord='1' AND IDMagazzino=@IDMagazzino";
                using (SqlCommand c = new SqlCommand(query, conn))
                {
                    c.Parameters.AddWithValue("@IDMagazzino", IDMagazzino);
                    using (SqlDataReader reader = c.ExecuteReader())
                    {
                        // Only the first row is read; any further matches are ignored, and no
                        // match falls through to return null.
                        if (reader.Read())
                        {
                            // The as operator yields null for DBNull, so a NULL text column
                            // becomes a null string and a NULL IDMagazzino becomes 0; a boxed
                            // value of any other CLR type than int would also fall back to 0.
                            Magazzino item = new Magazzino()
                            {
                                IDMagazzino = reader[0] as int? ?? 0,
                                DescrizioneMagazzino = reader[1] as string,
                                CodiceMagazzino = reader[2] as string,
                                Indirizzo = reader[3] as string,
                                Cap = reader[4] as string,
                                Localita = reader[5] as string,
                                CodiceAziendaProprietaria = reader[6] as string,
                                RagioneSocialeAzienda = reader[7] as string,
                                IndirizzoAzienda = reader[8] as string,
                                CapAzienda = reader[9] as string,
                                CittaAzienda = reader[10] as string,
                                Interno1Telefono = reader[11] as string,
                                Interno2Telefono = reader[12] as string,
                                Interno3Telefono = reader[13] as string,
                                Interno4Telefono = reader[14] as string,
                                Interno5Telefono = reader[15] as string,
                                DescrizioneInterno1 = reader[16] as string,
                                DescrizioneInterno2 = reader[17] as string,
                                DescrizioneInterno3 = reader[18] as string,
                                DescrizioneInterno4 = reader[19] as string,
                                DescrizioneInterno5 = reader[20] as string,
                                TipoGestione = reader[21] as string
                            };

                            // Returning inside the using blocks still disposes the reader, the
                            // command and the connection.
                            return item;
                        }
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Inserts a new active location with StatoRecord fixed to 1, then writes the generated
        /// identity back into mappaMagazzino.IDMappa so the same object can be passed straight to
        /// later updates or removal.
        /// </summary>
        public void InsertMappaMagazzino(MappaMagazzino mappaMagazzino)
        {
            try
            {
                // Captured once, so the stored timestamp comes from the application machine's
                // local clock rather than from the database server.
                DateTime data = DateTime.Now;
                string workstation = this.WorkstationUtente;
                string query =
@"INSERT INTO MappaMagazzino (StatoRecord, DataModifica, WorkstationUtente, CodiceMappa, IDMagazzino, IDZona, Corridoio, Box, Posto, Lato, Piano, Tipo, Altezza, Larghezza, Profondita, Classe, Stato, SequenzaPrelievo, DataInventario, PuntoStop)VALUES (1,@data,@WorkstationUtente,@CodiceMappa,@IDMagazzino,@IDZona,@Corridoio,@Box,@Posto,@Lato,@Piano,@Tipo,@Altezza,@Larghezza,@Profondita,@Classe,@Stato,@SequenzaPrelievo,@DataInventario,@PuntoStop)";

                using (SqlConnection conn = new SqlConnection(this.ConnectionString))
                {
                    using (SqlCommand c = new SqlCommand(query, conn))
                    {
                        c.Parameters.AddWithValue("@data", data);
                        // Null strings are sent as empty strings, so these text columns receive ''
                        // rather than NULL; the cast to object is needed because ?? requires both
                        // operands to share a type.
                        c.Parameters.AddWithValue("@WorkstationUtente", (object)workstation ?? string.Empty);
                        c.Parameters.AddWithValue("@CodiceMappa", (object)mappaMagazzino.CodiceMappa ?? string.Empty);
                        c.Parameters.AddWithValue("@IDMagazzino", mappaMagazzino.IDMagazzino);
                        c.Parameters.AddWithValue("@IDZona", mappaMagazzino.IDZona);
                        c.Parameters.AddWithValue("@Corridoio", (object)mappaMagazzino.Corridoio ?? string.Empty);
                        c.Parameters.AddWithValue("@Box", (object)mappaMagazzino.Box ?? string.Empty);
                        c.Parameters.AddWithValue("@Posto", (object)mappaMagazzino.Posto ?? string.Empty);
                        c.Parameters.AddWithValue("@Lato", (object)mappaMagazzino.Lato ?? string.Empty);
                        c.Parameters.AddWithValue("@Piano", (object)mappaMagazzino.Piano ?? string.Empty);
                        c.Parameters.AddWithValue("@Tipo", (object)mappaMagazzino.Tipo ?? string.Empty);
                        c.Parameters.AddWithValue("@Altezza", mappaMagazzino.Altezza);
                        c.Parameters.AddWithValue("@Larghezza", mappaMagazzino.Larghezza);
                        c.Parameters.AddWithValue("@Profondita", mappaMagazzino.Profondita);
                        c.Parameters.AddWithValue("@Classe", (object)mappaMagazzino.Classe ?? string.Empty);
                        c.Parameters.AddWithValue("@Stato", (object)mappaMagazzino.Stato ?? string.Empty);
                        c.Parameters.AddWithValue("@SequenzaPrelievo", mappaMagazzino.SequenzaPrelievo);
                        c.Parameters.AddWithValue("@PuntoStop", mappaMagazzino.PuntoStop);

                        // Only a null DataInventario is stored as NULL here; any non-null value is
                        // sent as given, without the year test applied on update.
                        if (mappaMagazzino.DataInventario != null)
                            c.Parameters.AddWithValue("@DataInventario", mappaMagazzino.DataInventario);
                        else
                            c.Parameters.AddWithValue("@DataInventario", DBNull.Value);
                        // The connection is opened only after all parameters are set, through the
                        // command's Connection property, which is conn.
                        c.Connection.Open();
                        c.ExecuteNonQuery();


                        // @@IDENTITY belongs to the session, so this query must run on the same
                        // open connection immediately after the insert to see the identity value
                        // it generated.
                        using (SqlCommand cid = new SqlCommand("Select @@IDENTITY", conn))
                        {
                            using (SqlDataReader reader = cid.ExecuteReader())
                            {
                                reader.Read();
                                object id = reader.GetValue(0);
                                // The value is converted through its string form, so an identity
                                // of 42 becomes the int 42; a value outside the int range would
                                // make Int32.Parse throw, which the catch below logs and rethrows.
                                mappaMagazzino.IDMappa = Int32.Parse(id.ToString());
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The exception is logged and then rethrown with its original stack trace, so
                // callers still see the failure, unlike the list readers below, which return null.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
                throw;
            }
        }

        /// <summary>
        /// Overwrites every editable field of the location identified by IDMappa; Tipo and
        /// StatoRecord are not in the SET list, so they keep their current values and a removed row
        /// stays removed. If no row has that IDMappa nothing changes and no error is raised.
        /// Exceptions are not caught here.
        /// </summary>
        public void UpdatMappaMagazzino(MappaMagazzino mappaMagazzino)
        {
            DateTime data = DateTime.Now;
            string query = @"UPDATE MappaMagazzino SET DataModifica =@data,WorkstationUtente=@WorkstationUtente,CodiceMappa=@CodiceMappa,Altezza=@Altezza,Larghezza=@Larghezza,Profondita=@Profondita,Box=@Box,Classe=@Classe,Corridoio=@Corridoio,IDMagazzino=@IDMagazzino,IDZona=@IDZona,Lato=@Lato,Piano=@Piano,Posto=@Posto,Stato=@Stato,SequenzaPrelievo=@SequenzaPrelievo,DataInventario=@DataInventario,PuntoStop=@PuntoStop where IDMappa=@IDMappa";

            using (SqlConnection conn = new SqlConnection(this.ConnectionString))
            {
                SqlCommand c = new SqlCommand(query, conn);
                c.Parameters.AddWithValue("@data", data);
                c.Parameters.AddWithValue("@WorkstationUtente", (object)this.WorkstationUtente ?? string.Empty);
                c.Parameters.AddWithValue("@CodiceMappa", (object)mappaMagazzino.CodiceMappa ?? string.Empty);
                c.Parameters.AddWithValue("@Altezza", mappaMagazzino.Altezza);
                c.Parameters.AddWithValue("@Larghezza", mappaMagazzino.Larghezza);
                c.Parameters.AddWithValue("@Profondita", mappaMagazzino.Profondita);
                c.Parameters.AddWithValue("@Box", (object)mappaMagazzino.Box ?? string.Empty);
                c.Parameters.AddWithValue("@Classe", (object)mappaMagazzino.Classe ?? string.Empty);
                c.Parameters.AddWithValue("@Corridoio", (object)mappaMagazzino.Corridoio ?? string.Empty);
                c.Parameters.AddWithValue("@IDMagazzino", mappaMagazzino.IDMagazzino);
                c.Parameters.AddWithValue("@IDZona", mappaMagazzino.IDZona);
                c.Parameters.AddWithValue("@Lato", (object)mappaMagazzino.Lato ?? string.Empty);
                c.Parameters.AddWithValue("@Piano", (object)mappaMagazzino.Piano ?? string.Empty);
                c.Parameters.AddWithValue("@Posto", (object)mappaMagazzino.Posto ?? string.Empty);
                c.Parameters.AddWithValue("@Stato", (object)mappaMagazzino.Stato ?? string.Empty);
                c.Parameters.AddWithValue("@SequenzaPrelievo", mappaMagazzino.SequenzaPrelievo);
                c.Parameters.AddWithValue("@PuntoStop", mappaMagazzino.PuntoStop);
                c.Parameters.AddWithValue("@IDMappa", mappaMagazzino.IDMappa);
                // A NULL DataInventario is read back as a default DateTime with year 1, so this
                // year test sends NULL for it again: reading an item with no inventory date and
                // updating it keeps the column NULL instead of writing 0001-01-01.
                if (mappaMagazzino.DataInventario != null && mappaMagazzino.DataInventario.Value.Year>1800)
                    c.Parameters.AddWithValue("@DataInventario", mappaMagazzino.DataInventario);
                else
                    c.Parameters.AddWithValue("@DataInventario", DBNull.Value);
                c.Connection.Open();
                c.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Soft-deletes the location: the row stays in the table with StatoRecord '0', which every
        /// reader in this class filters out. Only IDMappa is taken from the argument, and
        /// WorkstationUtente is cleared to an empty string rather than set to this service's
        /// workstation. A missing IDMappa simply updates no rows.
        /// </summary>
        public void RemoveMappaMagazzino(MappaMagazzino mappaMagazzino)
        {
            DateTime data = DateTime.Now;
            string query = @"UPDATE MappaMagazzino SET DataModifica =@data,WorkstationUtente='',StatoRecord='0' where IDMappa=@IDMappa";

            using (SqlConnection conn = new SqlConnection(this.ConnectionString))
            {
                SqlCommand c = new SqlCommand(query, conn);
                c.Parameters.AddWithValue("@data", data);
                c.Parameters.AddWithValue("@IDMappa", mappaMagazzino.IDMappa);
                c.Connection.Open();
                c.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Returns every active location. On success the list may be empty; on any exception the
        /// error is logged and null is returned instead, so callers must treat null as a failure
        /// rather than as no rows.
        /// </summary>
        public List<MappaMagazzino> GetMappaMagazzino()
        {
            try
            {
                List<MappaMagazzino> items = new List<MappaMagazzino>();
                using (SqlConnection conn = new SqlConnection(this.ConnectionString))
                {
                    conn.Open();
                    // Columns are read by ordinal below, 0 to 20, in the order listed here; the
                    // line break and spaces inside the string are only whitespace in the SQL.
                    string query = 
"select StatoRecord, DataModifica, WorkstationUtente, IDMappa, CodiceMappa, IDMagazzino, IDZona, Corridoio, Box, Posto, Lato, Piano, Tipo, Altezza, Larghezza, Profondita, Classe, Stato, SequenzaPrelievo, DataInventario, PuntoStop \r\n                                from MappaMagazzino WHERE StatoRecord='1'";
                    using (SqlCommand c = new SqlCommand(query, conn))
                    {
                        using (SqlDataReader reader = c.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                MappaMagazzino item = new MappaMagazzino();
                                item.StatoRecord = reader[0] as string;
                                // A NULL DataModifica or DataInventario becomes new DateTime(),
                                // that is 0001-01-01, not null; UpdatMappaMagazzino turns that
                                // value back into NULL through its year test.
                                item.DataModifica = reader[1] as DateTime? ?? new DateTime();
                                item.WorkstationUtente = reader[2] as string;
                                item.IDMappa = reader[3] as int? ?? 0;
                                item.CodiceMappa = reader[4] as string;
                                item.IDMagazzino = reader[5] as int? ?? 0;
                                item.IDZona = reader[6] as int? ?? 0;
                                item.Corridoio = reader[7] as string;
                                item.Box = reader[8] as string;
                                item.Posto = reader[9] as string;
                                item.Lato = reader[10] as string;
                                item.Piano = reader[11] as string;
                                item.Tipo = reader[12] as string;
                                item.Altezza = reader[13] as int? ?? 0;
                                item.Larghezza = reader[14] as int? ?? 0;
                                item.Profondita = reader[15] as int? ?? 0;
                                item.Classe = reader[16] as string;
                                item.Stato = reader[17] as string;
                                item.SequenzaPrelievo = reader[18] as int? ?? 0;
                                item.DataInventario = reader[19] as DateTime? ?? new DateTime();
                                item.PuntoStop = reader[20] as int? ?? 0;

                                items.Add(item);
                            }

                            // Returned after the loop ends, so an empty list means the query ran
                            // but found no active rows.
                            return items;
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
        /// Same as the parameterless GetMappaMagazzino with one extra filter: only active rows
        /// whose Tipo is 'P' are returned, and null again signals a logged failure.
        /// </summary>
        public List<MappaMagazzino> GetMappaMagazzinoPicking()
        {
            try
            {
                List<MappaMagazzino> items = new List<MappaMagazzino>();
                using (SqlConnection conn = new SqlConnection(this.ConnectionString))
                {
                    conn.Open();
                    string query =
@"select StatoRecord, DataModifica, WorkstationUtente, IDMappa, CodiceMappa, IDMagazzino, IDZona, Corridoio, Box, Posto, Lato, Piano, Tipo, Altezza, Larghezza, Profondita, Classe, Stato, SequenzaPrelievo, DataInventario, PuntoStop from MappaMagazzino WHERE StatoRecord='1' AND Tipo='P'";
                    using (SqlCommand c = new SqlCommand(query, conn))
                    {
                        using (SqlDataReader reader = c.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                MappaMagazzino item = new MappaMagazzino();
                                item.StatoRecord = reader[0] as string;
                                item.DataModifica = reader[1] as DateTime? ?? new DateTime();
                                item.WorkstationUtente = reader[2] as string;
                                item.IDMappa = reader[3] as int? ?? 0;
                                item.CodiceMappa = reader[4] as string;
                                item.IDMagazzino = reader[5] as int? ?? 0;
                                item.IDZona = reader[6] as int? ?? 0;
                                item.Corridoio = reader[7] as string;
                                item.Box = reader[8] as string;
                                item.Posto = reader[9] as string;
                                item.Lato = reader[10] as string;
                                item.Piano = reader[11] as string;
                                item.Tipo = reader[12] as string;
                                item.Altezza = reader[13] as int? ?? 0;
                                item.Larghezza = reader[14] as int? ?? 0;
                                item.Profondita = reader[15] as int? ?? 0;
                                item.Classe = reader[16] as string;
                                item.Stato = reader[17] as string;
                                item.SequenzaPrelievo = reader[18] as int? ?? 0;
                                item.DataInventario = reader[19] as DateTime? ?? new DateTime();
                                item.PuntoStop = reader[20] as int? ?? 0;

                                items.Add(item);
                            }

                            return items;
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
        /// Returns active locations of one warehouse, with idZona 0 meaning no zone filter. For
        /// example GetMappaMagazzino(3) lists every zone of warehouse 3, while GetMappaMagazzino(3,
        /// 7) lists only zone 7. Rows actually stored with IDZona 0 therefore cannot be selected on
        /// their own.
        /// </summary>
        public List<MappaMagazzino> GetMappaMagazzino(int idMagazzino, int idZona = 0)
        {
            try
            {
                List<MappaMagazzino> items = new List<MappaMagazzino>();
                using (SqlConnection conn = new SqlConnection(this.ConnectionString))
                {
                    conn.Open();
                    string query = string.Empty;
                    if (idZona == 0)
                    {
                        query =
   @"select StatoRecord, DataModifica, WorkstationUtente, IDMappa, CodiceMappa, IDMagazzino, IDZona, Corridoio, Box, Posto, Lato, Piano, Tipo, Altezza, Larghezza, Profondita, Classe, Stato, SequenzaPrelievo, DataInventario, PuntoStop from MappaMagazzino WHERE StatoRecord='1' AND IDMagazzino=@IDMagazzino";
                    }
                   else
                    {
                        query = "select StatoRecord, DataModifica, WorkstationUtente, IDMappa, CodiceMappa, IDMagazzino, IDZona, Corridoio, Box, Posto, Lato, Piano, Tipo, Altezza, Larghezza, Profondita, Classe, Stato, SequenzaPrelievo, DataInventario, PuntoStop from MappaMagazzino WHERE StatoRecord='1' AND IDMagazzino=@IDMagazzino AND IDZona=@IDZona";
                    }
                    using (SqlCommand c = new SqlCommand(query, conn))
                    {
                        c.Parameters.AddWithValue("@IDMagazzino", idMagazzino);
                        // @IDZona is added in both branches; when idZona is 0 the chosen query
                        // does not reference it and the extra parameter has no effect.
                        c.Parameters.AddWithValue("@IDZona", idZona);
                        using (SqlDataReader reader = c.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                MappaMagazzino item = new MappaMagazzino();
                                item.StatoRecord = reader[0] as string;
                                item.DataModifica = reader[1] as DateTime? ?? new DateTime();
                                item.WorkstationUtente = reader[2] as string;
                                item.IDMappa = reader[3] as int? ?? 0;
                                item.CodiceMappa = reader[4] as string;
                                item.IDMagazzino = reader[5] as int? ?? 0;
                                item.IDZona = reader[6] as int? ?? 0;
                                item.Corridoio = reader[7] as string;
                                item.Box = reader[8] as string;
                                item.Posto = reader[9] as string;
                                item.Lato = reader[10] as string;
                                item.Piano = reader[11] as string;
                                item.Tipo = reader[12] as string;
                                item.Altezza = reader[13] as int? ?? 0;
                                item.Larghezza = reader[14] as int? ?? 0;
                                item.Profondita = reader[15] as int? ?? 0;
                                item.Classe = reader[16] as string;
                                item.Stato = reader[17] as string;
                                item.SequenzaPrelievo = reader[18] as int? ?? 0;
                                item.DataInventario = reader[19] as DateTime? ?? new DateTime();
                                item.PuntoStop = reader[20] as int? ?? 0;

                                items.Add(item);
                            }

                            return items;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // As in the other list readers, the exception is swallowed after logging and the
                // method falls through to return null.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }

            return null;
        }

        /// <summary>
        /// Looks up one active location by CodiceMappa. A null code is sent as an empty string, so
        /// it matches rows whose code is ''; if several active rows share a code, only the first
        /// returned by the server is used, and with no ORDER BY that choice is not fixed. This
        /// overload has no try block, so database errors reach the caller, while no match yields
        /// null.
        /// </summary>
        public MappaMagazzino GetMappaMagazzino(string codiceMappa)
        {
            
            using (SqlConnection conn = new SqlConnection(this.ConnectionString))
            {
                conn.Open();
                string query =
"select StatoRecord, DataModifica, WorkstationUtente, IDMappa, CodiceMappa, IDMagazzino, IDZona, Corridoio, Box, Posto, Lato, Piano, Tipo, Altezza, Larghezza, Profondita, Classe, Stato, SequenzaPrelievo, DataInventario, PuntoStop \r\n                                from MappaMagazzino WHERE StatoRecord='1' and CodiceMappa=@CodiceMappa";
                using (SqlCommand c = new SqlCommand(query, conn))
                {
                    c.Parameters.AddWithValue("@CodiceMappa", (object)codiceMappa ?? string.Empty);
                    using (SqlDataReader reader = c.ExecuteReader())
                    {
                        if (reader.Read())
                        {
                            // The mapping is the same as in the list readers: NULL ints become 0,
                            // NULL dates become the default DateTime and NULL text becomes a null
                            // string.
                            MappaMagazzino item = new MappaMagazzino();
                            item.StatoRecord = reader[0] as string;
                            item.DataModifica = reader[1] as DateTime? ?? new DateTime();
                            item.WorkstationUtente = reader[2] as string;
                            item.IDMappa = reader[3] as int? ?? 0;
                            item.CodiceMappa = reader[4] as string;
                            item.IDMagazzino = reader[5] as int? ?? 0;
                            item.IDZona = reader[6] as int? ?? 0;
                            item.Corridoio = reader[7] as string;
                            item.Box = reader[8] as string;
                            item.Posto = reader[9] as string;
                            item.Lato = reader[10] as string;
                            item.Piano = reader[11] as string;
                            item.Tipo = reader[12] as string;
                            item.Altezza = reader[13] as int? ?? 0;
                            item.Larghezza = reader[14] as int? ?? 0;
                            item.Profondita = reader[15] as int? ?? 0;
                            item.Classe = reader[16] as string;
                            item.Stato = reader[17] as string;
                            item.SequenzaPrelievo = reader[18] as int? ?? 0;
                            item.DataInventario = reader[19] as DateTime? ?? new DateTime();
                            item.PuntoStop = reader[20] as int? ?? 0;

                            return item;
                        }
                    }
                }
            }

            return null;
        }
    }
}
