/*
 * Reads and writes warehouse lot records in SQL Server: it finds lot header IDs by lot or by map
 * position, inserts, updates and lists detail movements, and reads and records serial numbers.
 * Each method opens its own connection from ConnectionString and runs one statement, except the
 * insert, which runs a second one on the same connection to read back the identity. Errors go to
 * Logs.LogFile; GetNextMatricola and InsertPartiteMagazzinoDettaglio rethrow them, and the other
 * methods return null, 0 or nothing. Serials are strings whose characters 4 to 11 hold a counter:
 * GetNextMatricola and GetUltimaMatricolaUsata parse it, and UpdateMatricola stores a given serial
 * as a new row.
 */
using Elvelix.DataModel.DataBaseModel;
using Elvelix.Tools;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Reflection;
namespace Elvelix.DataServices {
    
    
    public partial class SqlServerService {
        
        /// <summary>
        /// Finds the header of lot idLotto for tabellaOrigine. The innermost subquery takes the
        /// IdTracesistenza of a tracciabilita row whose pgr is idLotto. The middle one takes the
        /// pgr of a row with that IdTracesistenza and tipo 'C', and that pgr is matched against
        /// IDLotto. Only IDPartiteMagazzinoTestate is filled in on the returned object. Null comes
        /// back both when nothing matches and when the query fails, so callers cannot tell the two
        /// apart.
        /// </summary>
        public PartiteMagazzinoTestate PartiteMagazzinoTestateByIDLotto(int idLotto, string tabellaOrigine) {
            string CmdText;
            SqlConnection Conn;
            SqlCommand Cmd;
            SqlDataReader reader;
            try {
                // Each top 1 has no ORDER BY, so when several rows match at any level, the server
                // decides which one is used. The integer idLotto is written into the text, while
                // tabellaOrigine goes as a parameter.
                CmdText = (@"select top 1 IDPartiteMagazzinoTestate 
                                        from
                                        PartiteMagazzinoTestate where TabellaOrigine =@tabellaOrigine and IDLotto =
                                        (select top 1 pgr  from tracciabilita where IdTracesistenza =(select top 1 IdTracesistenza from
							                                                tracciabilita  where pgr  =" 
                                                + (idLotto + ")	and tipo ='C')"));
                Conn = new SqlConnection(this.ConnectionString);
                try {
                    Conn.Open();
                    Cmd = new SqlCommand(CmdText, Conn);
                    try {
                        // A null tabellaOrigine is sent as an empty string, so it matches rows
                        // holding '' and never rows where TabellaOrigine is NULL, since '=' does
                        // not match NULL.
                        Cmd.Parameters.AddWithValue("@tabellaOrigine", (object)tabellaOrigine ?? string.Empty);
                        reader = Cmd.ExecuteReader();
                        try {
                            if (reader.Read()) {
                                PartiteMagazzinoTestate @obj = new PartiteMagazzinoTestate();
                                // The as long? cast gives 0 for a NULL and also for any value the
                                // reader boxes as another type, such as an int, instead of
                                // throwing.
                                @obj.IDPartiteMagazzinoTestate = reader[0] as long? ?? 0;
                                return @obj;
                            }
                            else {
                                return null;
                            }
                        }
                        finally {
                            if ((reader != null)) {
                                reader.Dispose();
                            }
                        }
                    }
                    finally {
                        if ((Cmd != null)) {
                            Cmd.Dispose();
                        }
                    }
                }
                finally {
                    if ((Conn != null)) {
                        Conn.Dispose();
                    }
                }
            }
            catch (Exception ex) {
                // The error is logged and swallowed, and control falls through to the final return
                // null.
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            return null;
        }
        
        /// <summary>
        /// Returns the header of a detail with CausalePartiteDettaglio 'CAR', StatoRecord '1' and
        /// positive Giacenza at map iDMappa. The header must have TabellaOrigine 'OrdiniTestate'
        /// and a Tipo other than 'F'. Only the ID is filled in, and no match and any error both
        /// give null.
        /// </summary>
        public PartiteMagazzinoTestate IDPartiteMagazzinoTestateByIDMappaWithGiacenza(int iDMappa) {
            string CmdText;
            try {
                // The selected column is the detail's IDPartiteMagazzinoTestata, which the join
                // makes equal to the header ID. With no ORDER BY, any qualifying header can come
                // back when several match.
                CmdText = (@"select top 1 IDPartiteMagazzinoTestata from PartiteMagazzinoTestate 
                                inner join PartiteMagazzinoDettaglio on PartiteMagazzinoDettaglio.IDPartiteMagazzinoTestata = PartiteMagazzinoTestate.IDPartiteMagazzinoTestate
                                where Tipo<>'F' and TabellaOrigine ='OrdiniTestate' and Giacenza>0 and PartiteMagazzinoDettaglio.StatoRecord='1'
		                                and CausalePartiteDettaglio ='CAR' and IDMappa = " + iDMappa);
                using (SqlConnection Conn = new SqlConnection(this.ConnectionString)) {
                    Conn.Open();
                    using (SqlCommand Cmd = new SqlCommand(CmdText, Conn)) {
                        using (SqlDataReader reader = Cmd.ExecuteReader()) {
                            if (reader.Read()) {
                                PartiteMagazzinoTestate @obj = new PartiteMagazzinoTestate();
                                @obj.IDPartiteMagazzinoTestate = reader[0] as long? ?? 0;
                                return @obj;
                            }
                            else {
                                return null;
                            }
                        }
                    }
                }
            }
            catch (Exception ex) {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            return null;
        }
        
        /// <summary>
        /// Returns the next serial number: the numeric part of the highest stored serial plus one.
        /// It returns 1 when the table is empty or when the top value is "0". Reading or parsing
        /// failures are logged and rethrown.
        /// </summary>
        public long GetNextMatricola() {
            try {
                using (SqlConnection Conn = new SqlConnection(this.ConnectionString)) {
                    Conn.Open();
                    // Because of select *, reader[0] is the first column in the table's
                    // definition, so the parse below depends on that column holding the serial as
                    // a string. A non-string value makes the as string cast null, and Substring
                    // then throws.
                    string CmdText = "select top 1 * from Matricola order by UltimaMatricola desc";
                    long ultMatricola = 0;
                    using (SqlCommand Cmd = new SqlCommand(CmdText, Conn)) {
                        using (SqlDataReader reader = Cmd.ExecuteReader()) {
                            if (reader.Read()) {
                                string ultMatricolaStr = reader[0] as string;
                                if ((ultMatricolaStr != "0")) {
                                    // Characters 4 to 11 of the serial are parsed as the counter.
                                    // For example, "XXXX00000042" gives 42, so the method returns
                                    // 43. A value shorter than 12 characters, a null, or a
                                    // non-numeric slice throws, and the catch block then logs and
                                    // rethrows it.
                                    ultMatricola = long.Parse(ultMatricolaStr.Substring(4, 8));
                                }
                                else {
                                    return 1;
                                }
                            }
                            return (ultMatricola + 1);
                        }
                    }
                }
            }
            catch (Exception ex) {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
                // throw; rethrows the same exception with its original stack trace, so callers see
                // where parsing or reading failed.
                throw;
            }
        }
        
        /// <summary>
        /// Adds a new Matricola row with StatoRecord 1 and the current time rather than changing an
        /// existing one. GetNextMatricola sees it only if it sorts highest by UltimaMatricola.
        /// Failures are logged and not rethrown, unlike in GetNextMatricola, so a failed write is
        /// invisible to the caller. A null ultimaMatricola or WorkstationUtente leaves its
        /// parameter without a value, so the insert fails and the failure is only logged.
        /// </summary>
        public void UpdateMatricola(string ultimaMatricola) {
            try {
                DateTime now = System.DateTime.Now;
                string CmdText = "INSERT INTO Matricola (StatoRecord, DataModifica, WorkstationUtente, UltimaMatricola) VALUES (1,@data,@workstationUtente,@ultimaMatricola)";
                using (SqlConnection Conn = new SqlConnection(this.ConnectionString)) {
                    SqlCommand UpdateCommand = new SqlCommand(CmdText, Conn);
                    UpdateCommand.Parameters.AddWithValue("@data", now);
                    UpdateCommand.Parameters.AddWithValue("@workstationUtente", this.WorkstationUtente);
                    UpdateCommand.Parameters.AddWithValue("@ultimaMatricola", ultimaMatricola);
                    // The connection is opened through the command, and the using block closes it
                    // when the insert finishes or throws.
                    UpdateCommand.Connection.Open();
                    UpdateCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex) {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }
        
        /// <summary>
        /// Returns the counter, characters 4 to 11, of the highest serial across headers and
        /// details, without adding one. For example, "XXXX00000107" gives 107. It returns 0 when
        /// there are no rows, when the top value is "0", or when anything fails, because errors are
        /// logged and swallowed. A top value that is NULL, shorter than 12 characters or
        /// non-numeric throws inside and also ends as 0.
        /// </summary>
        public long GetUltimaMatricolaUsata() {
            try {
                using (SqlConnection Conn = new SqlConnection(this.ConnectionString)) {
                    Conn.Open();
                    // UNION merges both columns into one list without duplicates, and the ORDER BY
                    // sorts that combined list, so the first row read is the overall maximum of
                    // both tables.
                    string CmdText = @"select matricola from PartiteMagazzinoTestate
                                UNION
                                select matricola from PartiteMagazzinoDettaglio order by Matricola desc";
                    long ultMatricola = 0;
                    using (SqlCommand Cmd = new SqlCommand(CmdText, Conn)) {
                        using (SqlDataReader reader = Cmd.ExecuteReader()) {
                            if (reader.Read()) {
                                string ultMatricolaStr = reader[0] as string;
                                if ((ultMatricolaStr != "0")) {
                                    ultMatricola = long.Parse(ultMatricolaStr.Substring(4, 8));
                                }
                                else {
                                    return 0;
                                }
                            }
                            return ultMatricola;
                        }
                    }
                }
            }
            catch (Exception ex) {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            return 0;
        }
        
        /// <summary>
        /// Inserts a detail movement and writes the new identity back into the object's
        /// IDPartiteMagazzinoDettaglio. If the insert fails, the error is logged and rethrown, and
        /// the ID is left unchanged.
        /// </summary>
        public void InsertPartiteMagazzinoDettaglio(PartiteMagazzinoDettaglio partiteMagazzinoDettaglio) {
            try {
                // Sospensioni is turned into 1 or 0 because concatenating a bool would put True or
                // False into the SQL text, which is not a valid value there.
                int sospensioni = 0;
                if (partiteMagazzinoDettaglio.Sospensioni) {
                    sospensioni = 1;
                }
                DateTime now = System.DateTime.Now;
                string workstationUtente = this.WorkstationUtente;
                // Numeric fields are concatenated into the text, while strings and dates go as
                // parameters. StatoRecord is written as 1, which is what
                // GetPartiteMagazzinoDettaglio filters on. Quantities have commas replaced by dots
                // because ToString follows the current culture. For example, 2.5 formats as "2,5"
                // under a comma culture, which would split into two values and break the VALUES
                // column count.
                string CmdText = (@"INSERT INTO PartiteMagazzinoDettaglio 
                         (StatoRecord, DataModifica, WorkstationUtente, Matricola, IDMappaInizio, RiferimentoMappaInizio,
                          IDMappaFine, RiferimentoMappaFine, DataInizio, DataFine, IDPartiteMagazzinoTestata, 
                          IDPartiteMagazzinoTestataProvenienza, CodiceInternoArticolo, CausalePartiteDettaglio, 
                          QuantitaColli, QuantitaPezzi, ColliXPallet, PezziXCollo, Blister, Stato, IDOperatore, NomeOperatore,
                          Sospensioni, CodiceInterlocutore, Giacenza) VALUES (1,@data,@workstationUtente,@matricola," 
                            + partiteMagazzinoDettaglio.IDMappaInizio + ",@riferimentoMappaInizio," 
                            + partiteMagazzinoDettaglio.IDMappaFine + ",@riferimentoMappaFine,@DataInizio,@DataFine," 
                            + partiteMagazzinoDettaglio.IDPartiteMagazzinoTestata + "," 
                            + partiteMagazzinoDettaglio.IDPartiteMagazzinoTestataProvenienza + ",@codiceInternoArticolo,@causalePartiteDettaglio," 
                            + partiteMagazzinoDettaglio.QuantitaColli.ToString().Replace(',', '.') + "," 
                            + partiteMagazzinoDettaglio.QuantitaPezzi.ToString().Replace(',', '.') + "," 
                            + partiteMagazzinoDettaglio.ColliXPallet.ToString().Replace(',', '.') + "," 
                            + partiteMagazzinoDettaglio.PezziXCollo.ToString().Replace(',', '.') + "," 
                            + partiteMagazzinoDettaglio.Blister + ",@stato," 
                            + partiteMagazzinoDettaglio.IDOperatore + ",@nomeOperatore," 
                            + sospensioni + ",@codiceInterlocutore," 
                            + partiteMagazzinoDettaglio.Giacenza.ToString().Replace(',', '.') + ")");
                SqlConnection Conn = new SqlConnection(this.ConnectionString);
                try {
                    SqlCommand Cmd = new SqlCommand(CmdText, Conn);
                    Cmd.Parameters.AddWithValue("@data", now);
                    // Null strings are sent as empty strings because a SqlParameter with a null
                    // value counts as not supplied and the command fails. These columns therefore
                    // receive '' rather than NULL.
                    Cmd.Parameters.AddWithValue("@workstationUtente", (object)workstationUtente ?? string.Empty);
                    Cmd.Parameters.AddWithValue("@matricola", (object)partiteMagazzinoDettaglio.Matricola ?? string.Empty);
                    Cmd.Parameters.AddWithValue("@riferimentoMappaInizio", (object)partiteMagazzinoDettaglio.RiferimentoMappaInizio ?? string.Empty);
                    Cmd.Parameters.AddWithValue("@riferimentoMappaFine", (object)partiteMagazzinoDettaglio.RiferimentoMappaFine ?? string.Empty);
                    Cmd.Parameters.AddWithValue("@codiceInternoArticolo", (object)partiteMagazzinoDettaglio.CodiceInternoArticolo ?? string.Empty);
                    Cmd.Parameters.AddWithValue("@causalePartiteDettaglio", (object)partiteMagazzinoDettaglio.CausalePartiteDettaglio ?? string.Empty);
                    Cmd.Parameters.AddWithValue("@stato", (object)partiteMagazzinoDettaglio.Stato ?? string.Empty);
                    Cmd.Parameters.AddWithValue("@nomeOperatore", (object)partiteMagazzinoDettaglio.NomeOperatore ?? string.Empty);
                    Cmd.Parameters.AddWithValue("@codiceInterlocutore", (object)partiteMagazzinoDettaglio.CodiceInterlocutore ?? string.Empty);
                    // Missing dates, unlike strings, are sent as DBNull.Value, so the column gets
                    // a real NULL.
                    if (partiteMagazzinoDettaglio.DataInizio.HasValue) {
                        Cmd.Parameters.AddWithValue("@DataInizio", partiteMagazzinoDettaglio.DataInizio);
                    }
                    else {
                        Cmd.Parameters.AddWithValue("@DataInizio", DBNull.Value);
                    }
                    if (partiteMagazzinoDettaglio.DataFine.HasValue) {
                        Cmd.Parameters.AddWithValue("@DataFine", partiteMagazzinoDettaglio.DataFine);
                    }
                    else {
                        Cmd.Parameters.AddWithValue("@DataFine", DBNull.Value);
                    }
                    // The connection is opened only after every parameter is set, and it stays
                    // open for the identity read that follows.
                    Cmd.Connection.Open();
                    Cmd.ExecuteNonQuery();
                    // @@IDENTITY returns the last identity generated in this session, so other
                    // sessions' inserts do not affect it.
                    SqlCommand Cmd2 = new SqlCommand("Select @@IDENTITY", Conn);
                    try {
                        // The identity is read on Conn rather than a new connection because a
                        // fresh connection is a separate session with its own @@IDENTITY.
                        SqlDataReader reader = Cmd2.ExecuteReader();
                        try {
                            // The result of Read is not checked. Select @@IDENTITY yields one row,
                            // and if its value is NULL, ToString gives an empty string and
                            // long.Parse throws, which the outer catch logs and rethrows.
                            reader.Read();
                            object nextIdentity = reader.GetValue(0);
                            // @@IDENTITY returns a numeric (decimal) value, so it goes through
                            // ToString before being parsed as long.
                            partiteMagazzinoDettaglio.IDPartiteMagazzinoDettaglio = long.Parse(nextIdentity.ToString());
                        }
                        finally {
                            if ((reader != null)) {
                                reader.Dispose();
                            }
                        }
                    }
                    finally {
                        if ((Cmd2 != null)) {
                            Cmd2.Dispose();
                        }
                    }
                }
                finally {
                    // Disposing the connection closes it for both commands, whether or not the
                    // identity read succeeded.
                    if ((Conn != null)) {
                        Conn.Dispose();
                    }
                }
            }
            catch (Exception ex) {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
                throw;
            }
        }
        
        /// <summary>
        /// Overwrites the row whose IDPartiteMagazzinoDettaglio equals the object's with the
        /// object's current values. Values are built as in the insert: numbers go in the text with
        /// commas turned into dots, strings and dates go as parameters, and Sospensioni is written
        /// as 1 or 0. StatoRecord and RiferimentoMappaInizio are not in the SET list, so their
        /// stored values stay. Errors are logged and not rethrown, and the affected row count is
        /// not checked, so an ID that matches nothing passes silently.
        /// </summary>
        public void UpdatePartiteMagazzinoDettaglio(PartiteMagazzinoDettaglio partiteMagazzinoDettaglio) {
            try {
                int sospensioni = 0;
                if (partiteMagazzinoDettaglio.Sospensioni) {
                    sospensioni = 1;
                }
                DateTime now = System.DateTime.Now;
                string CmdText = (@"UPDATE PartiteMagazzinoDettaglio SET DataModifica =@data,WorkstationUtente=@workstationUtente,Matricola=@matricola,IDMappaInizio=" 
                            + partiteMagazzinoDettaglio.IDMappaInizio + ",IDMappaFine=" 
                            + partiteMagazzinoDettaglio.IDMappaFine + ",RiferimentoMappaFine=@riferimentoMappaFine,DataInizio=@DataInizio,DataFine=@DataFine,IDPartiteMagazzinoTestata=" 
                            + partiteMagazzinoDettaglio.IDPartiteMagazzinoTestata + ",IDPartiteMagazzinoTestataProvenienza=" 
                            + partiteMagazzinoDettaglio.IDPartiteMagazzinoTestataProvenienza + ",CodiceInternoArticolo=@codiceInternoArticolo,CausalePartiteDettaglio=@causalePartiteDettaglio,QuantitaColli=" 
                            + partiteMagazzinoDettaglio.QuantitaColli.ToString().Replace(',', '.') + ",QuantitaPezzi=" 
                            + partiteMagazzinoDettaglio.QuantitaPezzi.ToString().Replace(',', '.') + ",ColliXPallet=" 
                            + partiteMagazzinoDettaglio.ColliXPallet.ToString().Replace(',', '.') + ",PezziXCollo=" 
                            + partiteMagazzinoDettaglio.PezziXCollo.ToString().Replace(',', '.') + ",Giacenza=" 
                            + partiteMagazzinoDettaglio.Giacenza.ToString().Replace(',', '.') + ",Blister=" 
                            + partiteMagazzinoDettaglio.Blister + ",Stato=@stato,IDOperatore=" 
                            + partiteMagazzinoDettaglio.IDOperatore + ",NomeOperatore=@nomeOperatore,Sospensioni=" 
                            + sospensioni + ",CodiceInterlocutore=@codiceInterlocutore where IDPartiteMagazzinoDettaglio=" 
                            + partiteMagazzinoDettaglio.IDPartiteMagazzinoDettaglio);
                using (SqlConnection Conn = new SqlConnection(this.ConnectionString)) {
                    SqlCommand UpdateCommand = new SqlCommand(CmdText, Conn);
                    UpdateCommand.Parameters.AddWithValue("@data", now);
                    UpdateCommand.Parameters.AddWithValue("@workstationUtente", (object)this.WorkstationUtente ?? string.Empty);
                    // A string that GetPartiteMagazzinoDettaglio read from a NULL column is null
                    // on the object and is written back as '', so loading and saving a row turns
                    // NULL text columns into empty strings.
                    UpdateCommand.Parameters.AddWithValue("@matricola", (object)partiteMagazzinoDettaglio.Matricola ?? string.Empty);
                    UpdateCommand.Parameters.AddWithValue("@riferimentoMappaFine", (object)partiteMagazzinoDettaglio.RiferimentoMappaFine ?? string.Empty);
                    UpdateCommand.Parameters.AddWithValue("@codiceInternoArticolo", (object)partiteMagazzinoDettaglio.CodiceInternoArticolo ?? string.Empty);
                    UpdateCommand.Parameters.AddWithValue("@causalePartiteDettaglio", (object)partiteMagazzinoDettaglio.CausalePartiteDettaglio ?? string.Empty);
                    UpdateCommand.Parameters.AddWithValue("@stato", (object)partiteMagazzinoDettaglio.Stato ?? string.Empty);
                    UpdateCommand.Parameters.AddWithValue("@nomeOperatore", (object)partiteMagazzinoDettaglio.NomeOperatore ?? string.Empty);
                    UpdateCommand.Parameters.AddWithValue("@codiceInterlocutore", (object)partiteMagazzinoDettaglio.CodiceInterlocutore ?? string.Empty);
                    if (partiteMagazzinoDettaglio.DataInizio.HasValue) {
                        UpdateCommand.Parameters.AddWithValue("@DataInizio", partiteMagazzinoDettaglio.DataInizio);
                    }
                    else {
                        UpdateCommand.Parameters.AddWithValue("@DataInizio", DBNull.Value);
                    }
                    if (partiteMagazzinoDettaglio.DataFine.HasValue) {
                        UpdateCommand.Parameters.AddWithValue("@DataFine", partiteMagazzinoDettaglio.DataFine);
                    }
                    else {
                        UpdateCommand.Parameters.AddWithValue("@DataFine", DBNull.Value);
                    }
                    UpdateCommand.Connection.Open();
                    UpdateCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex) {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }
        
        /// <summary>
        /// Sets the serial, modification time and workstation on every detail with
        /// CausalePartiteDettaglio 'CAR' under the given header, and leaves details with other
        /// causals untouched. No matching rows and any error both end silently, with errors only
        /// logged. A null matricola is stored as ''.
        /// </summary>
        public void UpdatePartiteMagazzinoDettaglioMatricola(long idPartiteMagazzinoTestate, string matricola) {
            try {
                string CmdText = (@"UPDATE PartiteMagazzinoDettaglio SET DataModifica =@data,WorkstationUtente=@workstationUtente,Matricola=@matricola where CausalePartiteDettaglio='CAR' and IDPartiteMagazzinoTestata=" 
                                    + idPartiteMagazzinoTestate);
                using (SqlConnection Conn = new SqlConnection(this.ConnectionString)) {
                    SqlCommand UpdateCommand = new SqlCommand(CmdText, Conn);
                    DateTime now = System.DateTime.Now;
                    UpdateCommand.Parameters.AddWithValue("@data", now);
                    UpdateCommand.Parameters.AddWithValue("@workstationUtente", (object)this.WorkstationUtente ?? string.Empty);
                    UpdateCommand.Parameters.AddWithValue("@matricola", (object)matricola ?? string.Empty);
                    UpdateCommand.Connection.Open();
                    UpdateCommand.ExecuteNonQuery();
                }
            }
            catch (Exception ex) {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
        }
        
        /// <summary>
        /// Loads all details of a header with StatoRecord '1' into a new list, in no set order. An
        /// empty list means there are no such rows, while null means the query failed and was
        /// logged. Fields are read by position, so the reader indexes must follow the column order
        /// of the select list.
        /// </summary>
        public List<PartiteMagazzinoDettaglio> GetPartiteMagazzinoDettaglio(long idPartiteMagazzinoTestate) {
            List<PartiteMagazzinoDettaglio> partiteMagazzinoDettagli;
            string CmdText;
            PartiteMagazzinoDettaglio pmd;
            try {
                partiteMagazzinoDettagli = new List<PartiteMagazzinoDettaglio>();
                using (SqlConnection Conn = new SqlConnection(this.ConnectionString)) {
                    Conn.Open();
                    CmdText = (@"select IDPartiteMagazzinoDettaglio, StatoRecord, DataModifica, WorkstationUtente, Matricola, IDMappaInizio, RiferimentoMappaInizio,
                                  IDMappaFine, RiferimentoMappaFine, DataInizio, DataFine, IDPartiteMagazzinoTestata, 
                                  IDPartiteMagazzinoTestataProvenienza, CodiceInternoArticolo, CausalePartiteDettaglio, 
                                  QuantitaColli, QuantitaPezzi, ColliXPallet, PezziXCollo, Blister, Stato, IDOperatore, NomeOperatore,
                                  Sospensioni, CodiceInterlocutore, Giacenza
                                  from PartiteMagazzinoDettaglio 
                                  where StatoRecord='1' and IDPartiteMagazzinoTestata=" + idPartiteMagazzinoTestate);
                    using (SqlCommand Cmd = new SqlCommand(CmdText, Conn)) {
                        using (SqlDataReader reader = Cmd.ExecuteReader()) {
                            while (reader.Read()) {
                                pmd = new PartiteMagazzinoDettaglio();
                                // Each as T? ?? default turns a NULL into 0, false or
                                // DateTime.MinValue. A value the reader boxes as a different type,
                                // such as an int where long? is expected, also becomes that
                                // default instead of throwing.
                                pmd.IDPartiteMagazzinoDettaglio = reader[0] as long? ?? 0;
                                pmd.StatoRecord = reader[1] as string;
                                pmd.DataModifica = reader[2] as DateTime? ?? default(System.DateTime);
                                pmd.WorkstationUtente = reader[3] as string;
                                pmd.Matricola = reader[4] as string;
                                pmd.IDMappaInizio = reader[5] as int? ?? 0;
                                pmd.RiferimentoMappaInizio = reader[6] as string;
                                pmd.IDMappaFine = reader[7] as int? ?? 0;
                                pmd.RiferimentoMappaFine = reader[8] as string;
                                // A NULL DataInizio or DataFine comes back as null, so saving the
                                // object again writes NULL.
                                pmd.DataInizio = reader[9] as DateTime?;
                                pmd.DataFine = reader[10] as DateTime?;
                                pmd.IDPartiteMagazzinoTestata = reader[11] as long? ?? 0;
                                pmd.IDPartiteMagazzinoTestataProvenienza = reader[12] as long? ?? 0;
                                pmd.CodiceInternoArticolo = reader[13] as string;
                                pmd.CausalePartiteDettaglio = reader[14] as string;
                                pmd.QuantitaColli = reader[15] as double? ?? 0;
                                pmd.QuantitaPezzi = reader[16] as double? ?? 0;
                                pmd.ColliXPallet = reader[17] as double? ?? 0;
                                pmd.PezziXCollo = reader[18] as double? ?? 0;
                                pmd.Blister = reader[19] as int? ?? 0;
                                pmd.Stato = reader[20] as string;
                                pmd.IDOperatore = reader[21] as int? ?? 0;
                                pmd.NomeOperatore = reader[22] as string;
                                // Sospensioni is read as a bool, the counterpart of the 1 or 0
                                // that the insert and update write.
                                pmd.Sospensioni = reader[23] as bool? ?? false;
                                pmd.CodiceInterlocutore = reader[24] as string;
                                pmd.Giacenza = reader[25] as double? ?? 0;
                                partiteMagazzinoDettagli.Add(pmd);
                            }
                            // Returning from inside the using blocks still disposes the reader,
                            // command and connection before the list reaches the caller.
                            return partiteMagazzinoDettagli;
                        }
                    }
                }
            }
            catch (Exception ex) {
                Logs.LogFile(ex, true, Assembly.GetExecutingAssembly());
            }
            return null;
        }
    }
}
