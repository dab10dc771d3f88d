/*
 * Reads and writes warehouse location maps (MappaMagazzino), zones (Zona) and dimensional classes
 * (ClasseDimensionale) in SQL Server through plain ADO.NET commands. Each method opens its own
 * connection from ConnectionString, runs one parameterised batch and closes it, so no transaction
 * spans two calls. Zone and class rows are soft-deleted: the Remove methods set StatoRecord to
 * '0', and the list and by-ID readers return only rows whose StatoRecord is '1'. Every write
 * stamps DataModifica with the local time and WorkstationUtente with the instance's value. Some
 * methods log errors through Logs.LogFile and return null or leave the object unchanged, while
 * others let exceptions reach the caller.
 */
using Microsoft.SqlServer.Management.Common;
using Microsoft.SqlServer.Management.Smo;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Data;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.Tools;


namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        #region MAP

        /// <summary>
        /// Finds the map position with the given Corridoio, Box and Posto and returns it fully
        /// populated, or null when no row matches. The query has no StatoRecord condition, so a
        /// position marked as removed can still be returned.
        /// </summary>
        public MappaMagazzino GetMappaMagazzinoByPicking(string corridoio,string box,string posto,string codiceMappaBoxPicking)
        {
            try
            {

                using (var conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    // The columns come from select *, so the reads below depend on the table's
                    // column order: a column added or moved before PuntoStop shifts every later
                    // index and fills the wrong properties.
                    var sqlString = @"select * from MappaMagazzino where 
                                Corridoio=@corridoio and Box=@box and Posto=@posto";
                    using (var cmd = new SqlCommand(sqlString, conn))
                    {
                        // A null coordinate is sent as an empty string, so it matches only rows
                        // that store empty text; rows holding SQL NULL never satisfy an equality
                        // test.
                        cmd.Parameters.AddWithValue("@corridoio", corridoio ?? string.Empty);
                        cmd.Parameters.AddWithValue("@box", box ?? string.Empty);
                        cmd.Parameters.AddWithValue("@posto", posto ?? string.Empty);
                        using (var reader = cmd.ExecuteReader())
                        {
                            // Only the first row is read, and with no ORDER BY the query does not
                            // decide which row that is when several positions share the same
                            // coordinates.
                            if (reader.Read())
                            {
                                var m = new MappaMagazzino();
                                m.StatoRecord = reader[0] as string;
                                // The as-cast yields null for DBNull or for a value of any other
                                // CLR type, and ?? then substitutes the default; for example a
                                // NULL DataModifica becomes DateTime.MinValue and a NULL Altezza
                                // becomes 0.
                                m.DataModifica = reader[1] as DateTime? ?? default(DateTime);
                                m.WorkstationUtente = reader[2] as string;
                                m.IDMappa = reader[3] as int? ?? default(int);
                                m.CodiceMappa = reader[4] as string;
                                m.IDMagazzino = reader[5] as int? ?? default(int);
                                m.IDZona = reader[6] as int? ?? default(int);
                                m.Corridoio = reader[7] as string;
                                m.Box = reader[8] as string;
                                m.Posto = reader[9] as string;
                                m.Lato = reader[10] as string;
                                m.Piano = reader[11] as string;
                                m.Tipo = reader[12] as string;
                                m.Altezza = reader[13] as int? ?? default(int);
                                m.Larghezza = reader[14] as int? ?? default(int);
                                m.Profondita = reader[15] as int? ?? default(int);
                                m.Classe = reader[16] as string;
                                m.Stato = reader[17] as string;
                                m.SequenzaPrelievo = reader[18] as int? ?? default(int);
                                m.DataInventario = reader[19] as DateTime? ?? default(DateTime);
                                m.PuntoStop = reader[20] as int? ?? default(int);

                                return m;

                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The exception is logged but not rethrown, and control falls through to return
                // null, so a null result can mean either no match or a failed query.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            return null;
        }
        
        /// <summary>
        /// Returns the active picking position holding the given internal article code, or null if
        /// none is found. There is no try/catch here, so connection or query errors reach the
        /// caller instead of being logged.
        /// </summary>
        public MappaMagazzino GetMappaMagazzinoPickingArticolo(string codiceArticoloInterno)
        {
            using (var conn = new SqlConnection(ConnectionString))
            {
                conn.Open();
                // Only active maps of Tipo 'P' are taken. The last condition needs a
                // PartiteMagazzinoTestate row with this article code, so only maps that have such
                // a row, and whose row is active, can be returned.
                var sqlString = @"select 
                                MappaMagazzino.IDMappa, MappaMagazzino.CodiceMappa, IDMagazzino, IDZona, Corridoio,Box, Posto, 
                                Lato, Piano, MappaMagazzino.Tipo as TipoMagazzino, Altezza, Larghezza, Profondita, Classe, 
                                MappaMagazzino.Stato as StatoMagazzino, 
                                SequenzaPrelievo, DataInventario, PuntoStop
                                FROM MappaMagazzino
                                LEFT JOIN PartiteMagazzinoTestate on MappaMagazzino.IDMappa = PartiteMagazzinoTestate.IDMappa
                                LEFT JOIN ARTANAG on PartiteMagazzinoTestate.CodiceInternoArticolo = ARTANAG.codiceint
                                WHERE MappaMagazzino.StatoRecord='1' 
	                            AND (PartiteMagazzinoTestate.IDPartiteMagazzinoTestate IS NULL or PartiteMagazzinoTestate.StatoRecord='1')
	                            AND MappaMagazzino.Tipo = 'P' 
                                AND PartiteMagazzinoTestate.CodiceInternoArticolo=@codiceArticoloInterno";
                using (var cmd = new SqlCommand(sqlString, conn))
                {
                    cmd.Parameters.AddWithValue("@codiceArticoloInterno", codiceArticoloInterno ?? string.Empty);
                    using (var reader = cmd.ExecuteReader())
                    {
                        // Only the first matching row is used, and no ORDER BY fixes which one
                        // when the article sits in several picking positions.
                        if (reader.Read())
                        {
                            var m = new MappaMagazzino();
                            // Indexes follow the explicit column list of the query above, not the
                            // table layout, so the two lists must be edited together.
                            m.IDMappa = reader[0] as int? ?? default(int);
                            m.CodiceMappa = reader[1] as string; 
                            m.IDMagazzino = reader[2] as int? ?? default(int);
                            m.IDZona = reader[3] as int? ?? default(int);
                            m.Corridoio = reader[4] as string;
                            m.Box = reader[5] as string;
                            m.Posto = reader[6] as string;
                            m.Lato = reader[7] as string;
                            m.Piano = reader[8] as string;
                            // The TipoMagazzino and StatoMagazzino aliases have no effect on the
                            // mapping, since values are read by position into Tipo and Stato.
                            m.Tipo = reader[9] as string;
                            m.Altezza = reader[10] as int? ?? default(int);
                            m.Larghezza = reader[11] as int? ?? default(int);
                            m.Profondita = reader[12] as int? ?? default(int);
                            m.Classe = reader[13] as string;
                            m.Stato = reader[14] as string;
                            m.SequenzaPrelievo = reader[15] as int? ?? default(int);
                            m.DataInventario = reader[16] as DateTime? ?? default(DateTime);
                            m.PuntoStop = reader[17] as int? ?? default(int);

                            return m;

                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Returns the number to use for the next CodiceMappa, taken as one more than the numeric
        /// part of the code that sorts last. It has no try/catch, so a malformed code or a query
        /// error reaches the caller.
        /// </summary>
        public int GetNextCodiceMappa()
        {
            using (var conn = new SqlConnection(ConnectionString))
            {
                conn.Open();
                // CodiceMappa is text, so desc sorts it character by character; the row taken is
                // the greatest by text comparison, whatever its numeric part.
                var sqlString = @"select top 1 CodiceMappa from MappaMagazzino order by CodiceMappa desc";
                using (var cmd = new SqlCommand(sqlString, conn))
                using (var reader = cmd.ExecuteReader())
                {
                    if (reader.Read())
                    {
                        // A NULL CodiceMappa becomes null here, and the Substring call below then
                        // throws.
                        var codiceMappa = reader[0] as string;
                        

                        // The code must be at least 12 characters long, with characters 4 to 11
                        // forming an integer; for example, if those eight characters are 00000041,
                        // num is 41 and the method returns 42. A shorter code throws
                        // ArgumentOutOfRangeException, and non-numeric text throws
                        // FormatException.
                        int num = int.Parse(codiceMappa.Substring(4, 8));

                        return num + 1;
                    }

                    // An empty table gives 1 as the first number.
                    return 1;
                }
            }
         }

        #endregion

        #region Zona

        /// <summary>
        /// Inserts a new active zone and writes the identity SQL Server generated back into
        /// zona.IDZona, so the caller's object can be used with UpdateZona and RemoveZona straight
        /// away.
        /// </summary>
        public void InsertZona(Zona zona)
        {
            try
            {
                var data = DateTime.Now;
                string workstationUtente = this.WorkstationUtente;

                // StatoRecord is always inserted as active. The SELECT runs as the second
                // statement of the same batch, so the reader's first row holds the new ID.
                string insertComando = @"INSERT INTO Zona (StatoRecord, DataModifica, WorkstationUtente, CodiceZona, DescrizioneZona, TipoZona, IDMagazzino) VALUES (1,@data,@workstationUtente,@CodiceZona,@DescrizioneZona,@TipoZona,@IDMagazzino); SELECT SCOPE_IDENTITY()";

                using (var conn = new SqlConnection(ConnectionString))
                {
                    var insertCommand = new SqlCommand(insertComando, conn);
                    insertCommand.Parameters.AddWithValue("@data", data);
                    insertCommand.Parameters.AddWithValue("@workstationUtente", workstationUtente);
                    // Unlike the lookups above, these property values are not replaced with empty
                    // strings when null.
                    insertCommand.Parameters.AddWithValue("@CodiceZona", zona.CodiceZona);
                    insertCommand.Parameters.AddWithValue("@DescrizioneZona", zona.DescrizioneZona);
                    insertCommand.Parameters.AddWithValue("@TipoZona", zona.TipoZona);
                    insertCommand.Parameters.AddWithValue("@IDMagazzino", zona.IDMagazzino);
                    insertCommand.Connection.Open();
                    // SCOPE_IDENTITY in the same batch returns the identity generated by this
                    // insert only, whatever other workstations insert meanwhile.
                    using (var reader = insertCommand.ExecuteReader())
                    {

                        reader.Read();

                        object obj = reader.GetValue(0);

                        // SCOPE_IDENTITY returns a numeric value, which arrives as a decimal
                        // rather than an int, so it goes through its text form; for example a
                        // decimal 42 becomes "42" and then 42.
                        zona.IDZona = int.Parse(obj.ToString());
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure is only logged, so the caller is not told; IDZona then keeps
                // whatever value it had before the call.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Overwrites the code, description, type and warehouse of the zone with IDZona and
        /// refreshes its modification stamps; errors are logged, not thrown.
        /// </summary>
        public void UpdateZona(Zona zona)
        {
            try
            {
                var data = DateTime.Now;
                // The WHERE clause has no StatoRecord test, so a removed zone can still be edited.
                // StatoRecord itself is left as it is. An ID that matches no row changes nothing
                // and raises no error, because the row count is not checked.
                string insertComando = @"UPDATE Zona SET 
                                    DataModifica =@data ,
                                    WorkstationUtente=@workstationUtente,
                                    CodiceZona=@CodiceZona,
                                    DescrizioneZona=@DescrizioneZona,
                                    TipoZona=@TipoZona,
                                    IDMagazzino=@IDMagazzino
                                    where IDZona=@IDZona";

                using (var conn = new SqlConnection(ConnectionString))
                {
                    var insertCommand = new SqlCommand(insertComando, conn);
                    insertCommand.Parameters.AddWithValue("@data", data);
                    // The WorkstationUtente property is read here at call time, so the stamp
                    // reflects its current value.
                    insertCommand.Parameters.AddWithValue("@workstationUtente", WorkstationUtente);
                    insertCommand.Parameters.AddWithValue("@CodiceZona", zona.CodiceZona);
                    insertCommand.Parameters.AddWithValue("@DescrizioneZona", zona.DescrizioneZona);
                    insertCommand.Parameters.AddWithValue("@TipoZona", zona.TipoZona);
                    insertCommand.Parameters.AddWithValue("@IDMagazzino", zona.IDMagazzino);
                    insertCommand.Parameters.AddWithValue("@IDZona", zona.IDZona);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Soft-deletes a zone: the row stays in the table but drops out of GetZona and
        /// GetZonaByIDZona, which read only StatoRecord '1'. Only zona.IDZona is used.
        /// </summary>
        public void RemoveZona(Zona zona)
        {
            try
            {
                var data = DateTime.Now;

                // Only the stamps and StatoRecord change; the other columns are kept, so a zone
                // can be brought back by setting StatoRecord to '1' again.
                string insertComando = @"UPDATE Zona 
                                 SET DataModifica =@data,
                                     WorkstationUtente=@workstationUtente,
                                     StatoRecord='0'
                                     where IDZona=@IDZona";

                using (var conn = new SqlConnection(ConnectionString))
                {
                    var insertCommand = new SqlCommand(insertComando, conn);
                    insertCommand.Parameters.AddWithValue("@data", data);
                    insertCommand.Parameters.AddWithValue("@workstationUtente", WorkstationUtente);
                    insertCommand.Parameters.AddWithValue("@IDZona", zona.IDZona);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Returns every active zone across all warehouses, in the order the server returns them,
        /// since there is no ORDER BY.
        /// </summary>
        public List<Zona> GetZona()
        {
            try
            {
                var listaZone = new List<Zona>();
                using (var conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    var sqlString = @"select IDZona, StatoRecord, DataModifica, WorkstationUtente, CodiceZona, DescrizioneZona, TipoZona, IDMagazzino from Zona WHERE StatoRecord='1'";
                    using (var cmd = new SqlCommand(sqlString, conn))
                    using (var reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            var z = new Zona();
                            z.IDZona = reader[0] as int? ?? default(int);
                            z.StatoRecord = reader[1] as string;
                            z.DataModifica = reader[2] as DateTime? ?? default(DateTime);
                            z.WorkstationUtente = reader[3] as string;
                            z.CodiceZona = reader[4] as string;
                            z.DescrizioneZona = reader[5] as string;
                            z.TipoZona = reader[6] as string;
                            z.IDMagazzino = reader[7] as int? ?? default(int);
                            listaZone.Add(z);
                        }
                        // No active zones gives an empty list, while null is returned only after a
                        // logged exception, so callers can tell an empty result from a failure.
                        return listaZone;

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
        /// Same as the parameterless overload, but limited to the active zones of one warehouse; a
        /// warehouse with no zones gives an empty list, and a failure gives null after logging.
        /// </summary>
        public List<Zona> GetZona(int IDMagazzino)
        {
            try
            {
                var listaZone = new List<Zona>();
                using (var conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    var sqlString = "select IDZona, StatoRecord, DataModifica, WorkstationUtente, CodiceZona, DescrizioneZona,TipoZona, IDMagazzino from Zona WHERE StatoRecord='1' AND IDMagazzino=@IDMagazzino";
                    using (var cmd = new SqlCommand(sqlString, conn))
                    {
                        cmd.Parameters.AddWithValue("@IDMagazzino", IDMagazzino);
                        using (var reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                var z = new Zona();
                                z.IDZona = reader[0] as int? ?? default(int);
                                z.StatoRecord = reader[1] as string;
                                z.DataModifica = reader[2] as DateTime? ?? default(DateTime);
                                z.WorkstationUtente = reader[3] as string;
                                z.CodiceZona = reader[4] as string;
                                z.DescrizioneZona = reader[5] as string;
                                z.TipoZona = reader[6] as string;
                                z.IDMagazzino = reader[7] as int? ?? default(int);
                                listaZone.Add(z);
                            }
                            return listaZone;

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
        /// Returns the active zone with this ID, or null when the ID does not exist or the zone was
        /// soft-deleted. There is no try/catch, so database errors reach the caller.
        /// </summary>
        public Zona GetZonaByIDZona(int IDZona)
        {
            using (var conn = new SqlConnection(ConnectionString))
            {
                conn.Open();
                var sqlString = "select IDZona, StatoRecord, DataModifica, WorkstationUtente, CodiceZona, DescrizioneZona, TipoZona, IDMagazzino from Zona WHERE StatoRecord='1' AND IDZona=@IDZona";
                using (var cmd = new SqlCommand(sqlString, conn))
                {
                    cmd.Parameters.AddWithValue("@IDZona", IDZona);
                    using (var reader = cmd.ExecuteReader())
                    {
                        if (reader.Read())
                        {
                            var z = new Zona();
                            z.IDZona = reader[0] as int? ?? default(int);
                            z.StatoRecord = reader[1] as string;
                            z.DataModifica = reader[2] as DateTime? ?? default(DateTime);
                            z.WorkstationUtente = reader[3] as string;
                            z.CodiceZona = reader[4] as string;
                            z.DescrizioneZona = reader[5] as string;
                            z.TipoZona = reader[6] as string;
                            z.IDMagazzino = reader[7] as int? ?? default(int);
                            
                            return z;

                        }
                    }
                }
            }
            return null;
        }





        #endregion

        #region ClasseDimensionale
        /// <summary>
        /// Inserts an active dimensional class and writes the generated identity back into
        /// classeBox.IDClasseDimensionale, following the same batch and parsing steps as
        /// InsertZona.
        /// </summary>
        public void InsertClasseDimensionale(ClasseDimensionale classeBox)
        {
            try
            {
                var data = DateTime.Now;
                string workstationUtente = this.WorkstationUtente;

                // StatoRecord is always set to active on insert, and SELECT SCOPE_IDENTITY() in
                // the same batch returns the new key as the reader's first row.
                string insertComando = @"INSERT INTO ClasseDimensionale (StatoRecord, DataModifica, WorkstationUtente, CodiceClasseDimensionale, DescrizioneClasseDimensionale) VALUES (1,@data, @workstationUtente,@CodiceClasseDimensionale,@DescrizioneClasseDimensionale); SELECT SCOPE_IDENTITY()";

                using (var conn = new SqlConnection(ConnectionString))
                {
                    var insertCommand = new SqlCommand(insertComando, conn);
                    insertCommand.Parameters.AddWithValue("@data", data);
                    insertCommand.Parameters.AddWithValue("@workstationUtente", workstationUtente);
                    insertCommand.Parameters.AddWithValue("@CodiceClasseDimensionale", classeBox.CodiceClasseDimensionale);
                    insertCommand.Parameters.AddWithValue("@DescrizioneClasseDimensionale", classeBox.DescrizioneClasseDimensionale);
                    insertCommand.Connection.Open();
                    using (var reader = insertCommand.ExecuteReader())
                    {

                        reader.Read();

                        object obj = reader.GetValue(0);

                        // Same SCOPE_IDENTITY rule as for Zona: the ID is the one this insert
                        // generated, and any failure is only logged, leaving
                        // IDClasseDimensionale unchanged.
                        classeBox.IDClasseDimensionale = int.Parse(obj.ToString());
                    }
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Overwrites the code and description of the class with IDClasseDimensionale and refreshes
        /// its stamps. Removed classes can be edited too, since the WHERE clause has no StatoRecord
        /// test.
        /// </summary>
        public void UpdateClasseDimensionale(ClasseDimensionale classeDimensionale)
        {
            try
            {
                var data = DateTime.Now;
                string updateCommand = @"UPDATE ClasseDimensionale 
                            SET DataModifica =@data,
                            WorkstationUtente=@workstationUtente,
                            CodiceClasseDimensionale=@CodiceClasseDimensionale,
                            DescrizioneClasseDimensionale=@DescrizioneClasseDimensionale
                            where IDClasseDimensionale=@IDClasseDimensionale";

                using (var conn = new SqlConnection(ConnectionString))
                {
                    var insertCommand = new SqlCommand(updateCommand, conn);
                    insertCommand.Parameters.AddWithValue("@data", data);
                    insertCommand.Parameters.AddWithValue("@workstationUtente", WorkstationUtente);
                    insertCommand.Parameters.AddWithValue("@CodiceClasseDimensionale", classeDimensionale.CodiceClasseDimensionale);
                    insertCommand.Parameters.AddWithValue("@DescrizioneClasseDimensionale", classeDimensionale.DescrizioneClasseDimensionale);
                    insertCommand.Parameters.AddWithValue("@IDClasseDimensionale", classeDimensionale.IDClasseDimensionale);
                    insertCommand.Connection.Open();
                    // The affected row count is ignored, so an unknown ID silently changes
                    // nothing.
                    insertCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Soft-deletes a dimensional class by setting StatoRecord to '0' and refreshing its
        /// stamps, leaving the row in the table; only IDClasseDimensionale is used.
        /// </summary>
        public void RemoveClasseDimensionale(ClasseDimensionale classeDimensionale)
        {
            try
            {
                var data = DateTime.Now;

                string updateCommand = @"UPDATE ClasseDimensionale 
                               SET  DataModifica =@data,
                                    WorkstationUtente=@workstationUtente,
                                    StatoRecord='0' 
                                    where IDClasseDimensionale=@IDClasseDimensionale";

                using (var conn = new SqlConnection(ConnectionString))
                {
                    var insertCommand = new SqlCommand(updateCommand, conn);
                    insertCommand.Parameters.AddWithValue("@data", data);
                    insertCommand.Parameters.AddWithValue("@workstationUtente", WorkstationUtente);
                    insertCommand.Parameters.AddWithValue("@IDClasseDimensionale", classeDimensionale.IDClasseDimensionale);
                    insertCommand.Connection.Open();
                    insertCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// Returns all active dimensional classes in server order, or null after a logged
        /// exception.
        /// </summary>
        public List<ClasseDimensionale> GetClasseDimensionale()
        {
            try
            {
                var listaClasseDimensionale = new List<ClasseDimensionale>();
                using (var conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    var sqlString = @"select IDClasseDimensionale, StatoRecord, DataModifica, WorkstationUtente, CodiceClasseDimensionale, DescrizioneClasseDimensionale from ClasseDimensionale WHERE StatoRecord='1'";
                    using (var cmd = new SqlCommand(sqlString, conn))
                    using (var reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            var b = new ClasseDimensionale();
                            // A NULL or non-int ID becomes 0 here, so 0 in the list means the
                            // value could not be read, not a real key.
                            b.IDClasseDimensionale = reader[0] as int? ?? default(int);
                            b.StatoRecord = reader[1] as string;
                            b.DataModifica = reader[2] as DateTime? ?? default(DateTime);
                            b.WorkstationUtente = reader[3] as string;
                            b.CodiceClasseDimensionale = reader[4] as string;
                            b.DescrizioneClasseDimensionale = reader[5] as string;
                            listaClasseDimensionale.Add(b);
                        }
                        // An empty table or one with no active classes gives an empty list, not
                        // null.
                        return listaClasseDimensionale;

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
