/*
 * Reads and writes menu, promotion and record-lock rows in SQL Server for this partial
 * SqlServerService. Every method opens its own SqlConnection from ConnectionString and runs one
 * command. Reader columns are mapped by position into model objects. The instance's IDUtente and
 * WorkstationUtente identify the current user for the lock methods. Failures are logged and
 * swallowed, so callers get null for lists, false for bools, and nothing for void methods.
 * GetMenuProgramma builds its filter step by step and calls GetGruppoUtente and ExistMenu before
 * it runs its own query.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using System.Data.SqlClient;
using Elvelix.Tools;
using Elvelix.DataModel.StoreProcedureModel;
using System.Windows;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        #region Metodi

        /// <summary>
        /// Returns every ARTLIST row for the article that has both dal and al set, newest dal
        /// first, each joined with the article's code and description. An article with no such rows
        /// gives an empty list; null means an exception was logged, so callers must treat null and
        /// empty differently.
        /// </summary>
        public List<ArticoliPromozioni> GetPromozione(string codiceInternoArticolo)
        {
            try
            {
                List<ArticoliPromozioni> promozioni = new List<ArticoliPromozioni>();

                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {
                    connection.Open();

                    string commandText = @"select codiceintart,prezzoeuro,dal,al,sconto1,sconto2,sconto3,sconto4,sconto5,provvigione,ricarica,margine,codicecliente,
                                ARTANAG.codice,ARTANAG.descrizione
                                from ARTLIST
                                inner join ARTANAG on ARTANAG.codiceint = ARTLIST.codiceintart
                                where dal is not null and al is not null and codiceintart=@codiceInternoArticolo order by dal desc";

                    using (SqlCommand command = new SqlCommand(commandText, connection))
                    {
                        // A null code is sent as an empty string, so the parameter always carries
                        // a value and the query simply matches no normal article.
                        command.Parameters.AddWithValue("@codiceInternoArticolo", codiceInternoArticolo ?? String.Empty);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                ArticoliPromozioni promozione = new ArticoliPromozioni();
                                // Both nested objects are created before mapping so the
                                // assignments below never dereference null.
                                promozione.AnagraficaArticoli = new DataModel.DataBaseModel.AnagraficaArticoli();
                                promozione.Promozioni = new DataModel.DataBaseModel.Promozioni();

                                // Ordinals must follow the select list: 0 codiceintart, 1
                                // prezzoeuro, 2 dal, 3 al, 4 to 8 sconto1 to sconto5, 9
                                // provvigione, 10 ricarica, 11 margine, 12 codicecliente, 13
                                // codice, 14 descrizione.
                                promozione.Promozioni.CodiceInternoArticolo = reader[0] as string;
                                // The as double? test gives 0 both for DBNull and for a column
                                // whose CLR type is not double, so a column type change shows up
                                // as zeros rather than an exception.
                                promozione.Promozioni.Prezzo = reader[1] as double? == null ? 0 : (double)reader[1];

                                // The where clause already excludes NULL dates, so the default
                                // DateTime fallback is only reached when the value is not a
                                // DateTime.
                                promozione.Promozioni.DataDal = reader[2] as DateTime? == null ? new DateTime() : (DateTime)reader[2];
                                promozione.Promozioni.DataAl = reader[3] as DateTime? == null ? new DateTime() : (DateTime)reader[3];

                                promozione.Promozioni.Sconto1 = reader[4] as double? == null ? 0 : (double)reader[4];
                                promozione.Promozioni.Sconto2 = reader[5] as double? == null ? 0 : (double)reader[5];
                                promozione.Promozioni.Sconto3 = reader[6] as double? == null ? 0 : (double)reader[6];
                                promozione.Promozioni.Sconto4 = reader[7] as double? == null ? 0 : (double)reader[7];
                                promozione.Promozioni.Sconto5 = reader[8] as double? == null ? 0 : (double)reader[8];

                                promozione.Promozioni.Provvigione = reader[9] as double? == null ? 0 : (double)reader[9];
                                promozione.Promozioni.Ricarica = reader[10] as double? == null ? 0 : (double)reader[10];
                                promozione.Promozioni.Margine = reader[11] as double? == null ? 0 : (double)reader[11];

                                // A string column that is DBNull maps to null here, not to an
                                // empty string.
                                promozione.Promozioni.CodiceCliente = reader[12] as string;

                                promozione.AnagraficaArticoli.Codice = reader[13] as string;
                                promozione.AnagraficaArticoli.Descrizione = reader[14] as string;

                                promozioni.Add(promozione);
                            }


                            return promozioni;
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                // The exception is logged and then control falls through to return null.
                Logs.LogFile(exception, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.TXT);
            }

            return null;
        }
        #endregion


        #region Metodi

        /// <summary>
        /// Inserts a lock row tying idMenu and idRecord to this instance's IDUtente, together with
        /// the workstation, user name and group. The three numbers are written into the SQL text,
        /// and the strings are sent as parameters. The method does not check for an existing lock
        /// before inserting.
        /// </summary>
        public void AddLock(int idMenu, int idRecord, string nomeUtente, string gruppo)
        {
            try
            {
                string sql = @"INSERT INTO Lock 
                               (IDMenu, IDUtente, IDRecord, NomeComputer, NomeUtente, NomeGruppo) 
                                VALUES (" + idMenu + "," + this.IDUtente + "," + idRecord + ",@nomeComputer,@nomeUtente,@gruppo)";
            
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {
                    SqlCommand command = new SqlCommand(sql, connection);

                    // Null workstation or user names are stored as empty strings, while a missing
                    // group is stored as SQL NULL.
                    command.Parameters.AddWithValue("@nomeComputer", this.WorkstationUtente ?? String.Empty);
                    command.Parameters.AddWithValue("@nomeUtente", nomeUtente ?? String.Empty);

                    // Both null and empty group strings become DBNull.
                    if (!String.IsNullOrEmpty(gruppo)) command.Parameters.AddWithValue("@gruppo", gruppo);
                    else command.Parameters.AddWithValue("@gruppo", DBNull.Value);

                    // The connection is opened through the command. It is closed when the using
                    // block disposes it.
                    command.Connection.Open();
                    command.ExecuteNonQuery();
                }
            }
            catch (Exception exception)
            {
                // The caller is never told that the insert failed.
                Logs.LogFile(exception, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.TXT);
            }
        }

        /// <summary>
        /// Deletes only the locks held by this instance's IDUtente for the menu/record pair; locks
        /// taken by other users stay. Deleting zero rows is not reported.
        /// </summary>
        public void RemoveLock(int idMenu, int idRecord)
        {
            try
            {
                string sql = @"DELETE FROM Lock where 
                                IDMenu =" + idMenu + " and IDUtente=" + this.IDUtente + " and IDRecord=" + idRecord + "";

                // One connection per call, disposed by the using block even when ExecuteNonQuery
                // throws.
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {
                    SqlCommand command = new SqlCommand(sql, connection);

                    command.Connection.Open();
                    command.ExecuteNonQuery();
                }
            }
            catch (Exception exception)
            {
                Logs.LogFile(exception, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.TXT);
            }
        }

        /// <summary>
        /// Returns true when this instance's user holds a lock on the menu/record pair. The inner
        /// joins mean a lock whose Menu or Utente row is missing is not counted. The selected names
        /// are never read; only the existence of a row matters.
        /// </summary>
        public bool RecordLocked(int idMenu, int idRecord)
        {
            try
            {
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();

                    string commandText = @"SELECT Menu, Cognome, Nome 
                                        FROM Lock 
                                        INNER JOIN Menu ON Lock.IDMenu = Menu.IDMenu 
                                        INNER JOIN Utente ON Lock.IDUtente = Utente.IDUtente
                                        where Lock.IDMenu =" + idMenu + " and Lock.IDUtente=" + this.IDUtente + " and Lock.IDRecord=" + idRecord + "";

                    using (SqlCommand command = new SqlCommand(commandText, connection))
                    {
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            // Returning on the first row makes this loop behave as a single
                            // existence test.
                            while (reader.Read())
                            {
                                return true;
                            }
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                Logs.LogFile(exception, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.TXT);
            }

            // False covers both "no lock found" and "query failed".
            return false;
        }

        #endregion

        /// <summary>
        /// Carica la lista di menu dalla tabella FunzioneVeloce -- Ordinata per Indice
        /// </summary>        
        public List<MenuCompletoProgramma> GetMenuVeloceProgramma()
        {
            try
            {
                List<MenuCompletoProgramma> listaGruppi = new List<MenuCompletoProgramma>();

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();

                    // The inner join drops quick-function entries that have no Menu row or whose
                    // menu livello is negative. Ordering by Indice gives the caller the display
                    // order.
                    string commandText = @"SELECT Indice, Menu.IDMenu, Chiave, ChiaveIcona, DescrizioneRidotta, programmaesterno, livello 
                                    FROM FunzioneVeloce 
                                    INNER JOIN  Menu ON FunzioneVeloce.IDMenu = Menu.IDMenu and menu.livello>=0 
                                    order by Indice";

                    using (SqlCommand command = new SqlCommand(commandText, connection))
                    {
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                MenuCompletoProgramma item = new MenuCompletoProgramma();

                                item.FunzioneVeloceProgramma = new DataModel.DataBaseModel.FunzioneVeloceProgramma();
                                item.MenuProgramma = new DataModel.DataBaseModel.MenuProgramma();

                                // A NULL or non-int Indice becomes 0, so several entries can share
                                // position 0.
                                item.FunzioneVeloceProgramma.Indice = reader[0] as int? == null ? 0 : (int)reader[0];
                                item.FunzioneVeloceProgramma.IDMenu = reader[1] as int? == null ? 0 : (int)reader[1];

                                // Column 1 is read into both objects so FunzioneVeloceProgramma
                                // and MenuProgramma carry the same menu id.
                                item.MenuProgramma.IDMenu = reader[1] as int? == null ? 0 : (int)reader[1];
                                item.MenuProgramma.Chiave = reader[2] as String;
                                item.MenuProgramma.ChiaveIcona = reader[3] as String;
                                item.MenuProgramma.DescrizioneRidotta = reader[4] as string;
                                item.MenuProgramma.ProgrammaEsterno = reader[5] as String;
                                // livello is read as double; any other CLR type or NULL gives 0.
                                item.MenuProgramma.Livello = reader[6] as double? == null ? 0 : (double)reader[6];

                                listaGruppi.Add(item);
                            }

                            return listaGruppi;
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                Logs.LogFile(exception, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.TXT);
            }

            return null;
        }

        /// <summary>
        /// Builds the user's menu query in steps: a level threshold, then an ownership filter, then
        /// ordering. Example: operator 5 with Livello 2 in group 3, where group 3 has Livello 4 and
        /// owns menu rows. The query gets "AND IDGruppo =3" and "livello&gt;=4", because a positive
        /// group level replaces the user's own level.
        /// </summary>
        public List<MenuCompletoProgramma> GetMenuProgramma(DataModel.DataBaseModel.Operatore utente)
        {
            // Stays true only when neither the group nor the user owns menu rows. In that case
            // unowned rows are selected.
            bool gestioneMenuUtenti = true;
            string commText = @"SELECT  Menu.IDMenu, Chiave, ChiaveIcona, DescrizioneRidotta, programmaesterno, livello, idgruppo, idmenupadre, menu
                            FROM Menu WHERE IDMenu > 0";
            // A value of 0 means no level filter is added.
            double livelloUtente = 0;

            // The user's own level is used only for a real operator with a positive level.
            if (utente.IDOperatore > 0 && utente.Livello > 0)
            {
                livelloUtente = utente.Livello;                
            }

            // Rows whose Finale is set to a non-zero value are always excluded.
            commText += " AND (Finale IS NULL OR Finale = 0) ";

            if (utente.IDGruppo > 0)
            {
                // A positive group level overrides the user's level, whatever the user's level is.
                DataModel.DataBaseModel.GruppoUtente greoup = GetGruppoUtente(utente.IDGruppo);

                if (greoup.Livello > 0)
                {
                    livelloUtente = greoup.Livello;
                }

                // When the group owns at least one menu row, the query is narrowed to that group's
                // rows. If it owns none, only rows owned by no group and no user are kept.
                if (ExistMenu(utente.IDGruppo, 0))
                {
                    commText = commText + " AND IDGruppo =" + utente.IDGruppo;

                    gestioneMenuUtenti = false;
                }
            }
            else
            {
                // When the user belongs to a group, the user's own menus are never consulted. A
                // group without its own menus falls back to unowned rows even if the user has
                // personal rows.
                if (utente.IDOperatore > 0 && //Se il gruppo ha valore è inutile controllare se ha dei menu propri.
                   ExistMenu(0, utente.IDOperatore))
                {
                    commText = commText + " AND IDUtente =" + utente.IDOperatore;

                    gestioneMenuUtenti = false;
                }
            }

            // Unowned means both owner columns are NULL or 0. GetMenuGestione accepts only NULL.
            if (gestioneMenuUtenti)
            {
                commText = commText + " AND (IDGruppo IS NULL OR IDGruppo = 0)";
                commText = commText + " AND (IDUtente IS NULL OR IDUtente = 0)";
            }

            if (livelloUtente > 0)
            {
                // With livelloUtente 2, rows with livello 2 or 3.5 are kept, and rows with 1 or
                // NULL are dropped.
                commText = commText + " and (not (livello is null)) and livello>=" + livelloUtente;
            }

            // Sorting by ordine first lets sibling items keep their configured order; IDMenu and
            // IDMenuPadre only break ties.
            commText = commText + " ORDER BY ordine, IDMenu, IDMenuPadre";
            // Only the query execution is inside this try; the filter-building calls above run
            // outside it.
            try
            {
                List<MenuCompletoProgramma> listaGruppi = new List<MenuCompletoProgramma>();

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (SqlCommand command = new SqlCommand(commText, connection))
                    {
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                MenuCompletoProgramma item = new MenuCompletoProgramma();

                                item.MenuProgramma = new DataModel.DataBaseModel.MenuProgramma();

                                item.MenuProgramma.IDMenu = reader[0] as int? == null ? 0 : (int)reader[0];
                                item.MenuProgramma.Chiave = reader[1] as String;
                                item.MenuProgramma.ChiaveIcona = reader[2] as String;
                                item.MenuProgramma.DescrizioneRidotta = reader[3] as string;
                                item.MenuProgramma.ProgrammaEsterno = reader[4] as String;
                                item.MenuProgramma.Livello = reader[5] as double? == null ? 0 : (double)reader[5];
                                // idgruppo is set, trimmed, only when it arrives as a string;
                                // otherwise the property keeps its default.
                                if (reader[6] is string) item.MenuProgramma.IDGruppo = (reader[6] as String).Trim();
                                item.MenuProgramma.IDMenuPadre = reader[7] as int? == null ? 0 : (int)reader[7];
                                // Here the menu column fills Descrizione. GetMenuByControllo reads
                                // menu and descrizione into separate properties.
                                item.MenuProgramma.Descrizione = reader[8] as String;

                                listaGruppi.Add(item);
                            }

                            return listaGruppi;
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                Logs.LogFile(exception, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.TXT);
            }

            return null;
        }               

        /// <summary>
        /// The argument is compared with idmenupadre, so this returns the direct children of the
        /// menu with that id. Only rows with both idgruppo and idutente NULL are included. No
        /// Finale or level filter applies, unlike GetMenuProgramma.
        /// </summary>
        public List<MenuCompletoProgramma> GetMenuGestione(int livello)
        {
            try
            {
                // The id is concatenated into the SQL text as a number.
                string command = "select Menu.IDMenu, Chiave, ChiaveIcona, DescrizioneRidotta, programmaesterno, livello, idgruppo, idmenupadre, menu" +
                                 " from menu " +
                                 " where idmenupadre=" + livello + " and (idgruppo is null and idutente is null) order by ordine,idmenu";

                List<MenuCompletoProgramma> listaGruppi = new List<MenuCompletoProgramma>();

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (SqlCommand commando = new SqlCommand(command, connection))
                    {
                        using (SqlDataReader reader = commando.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                MenuCompletoProgramma item = new MenuCompletoProgramma();

                                item.MenuProgramma = new DataModel.DataBaseModel.MenuProgramma();

                                // The mapping repeats GetMenuProgramma's ordinals, so both select
                                // lists must stay in the same column order.
                                item.MenuProgramma.IDMenu = reader[0] as int? == null ? 0 : (int)reader[0];
                                item.MenuProgramma.Chiave = reader[1] as String;
                                item.MenuProgramma.ChiaveIcona = reader[2] as String;
                                item.MenuProgramma.DescrizioneRidotta = reader[3] as string;
                                item.MenuProgramma.ProgrammaEsterno = reader[4] as String;
                                item.MenuProgramma.Livello = reader[5] as double? == null ? 0 : (double)reader[5];
                                // A non-string or NULL idgruppo leaves the property at its
                                // default.
                                if (reader[6] is string) item.MenuProgramma.IDGruppo = (reader[6] as String).Trim();
                                item.MenuProgramma.IDMenuPadre = reader[7] as int? == null ? 0 : (int)reader[7];
                                item.MenuProgramma.Descrizione = reader[8] as String;

                                listaGruppi.Add(item);
                            }

                            return listaGruppi;
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                Logs.LogFile(exception, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.TXT);
            }

            return null;
        }

        /// <summary>
        /// Controlla se esiste un menu specifico per un gruppo o per un utente all'interno della tabella Menu
        /// </summary>
        /// <returns>true se esiste almeno un menu</returns>
        private bool ExistMenu(int idGruppo, int idUtente)
        {
            try
            {
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {
                    connection.Open();

                    // With both arguments 0 or below, no WHERE is added and the count covers the
                    // whole Menu table. When idGruppo is positive, idUtente is ignored.
                    string commText = "SELECT COUNT(IDMenu) FROM Menu";

                    if (idGruppo > 0)
                    {
                        commText = commText + " WHERE IDGruppo =" + idGruppo;
                    }
                    else if (idUtente > 0)
                    {
                        commText = commText + " WHERE IDUtente =" + idUtente;
                    }

                    using (SqlCommand command = new SqlCommand(commText, connection))
                    {
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                int contaRecord = 0;

                                // COUNT returns an int, so the fallback to 0 only matters if no
                                // usable value comes back.
                                contaRecord = reader[0] as int? == null ? 0 : (int)reader[0];

                                if (contaRecord > 0)
                                {
                                    return true;
                                }
                            }


                            return false;
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                Logs.LogFile(exception, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.TXT);
            }

            // An exception yields false, so GetMenuProgramma then behaves as if the owner had no
            // menus and shows unowned rows.
            return false;
        }
        /// <summary>
        /// Returns every menu row whose controllo equals the argument, with all sixteen columns
        /// mapped. A null argument is matched as an empty string. Null means the query failed.
        /// </summary>
        public List<DataModel.DataBaseModel.MenuProgramma> GetMenuByControllo(string controllo)
        {
            string query = @"select idmenu, idmenupadre, menu, descrizione, descrizioneridotta, chiave, chiaveicona, ordine, 
                                        acceleratore, finale, programmaesterno, modulo, idgruppo, idutente, controllo, livello 
                                from menu where controllo=@controllo";

            try
            {
                List<DataModel.DataBaseModel.MenuProgramma> menu = new List<DataModel.DataBaseModel.MenuProgramma>();

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (SqlCommand command = new SqlCommand(query, connection))
                    {
                        command.Parameters.AddWithValue("@controllo", controllo ?? String.Empty);

                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                DataModel.DataBaseModel.MenuProgramma menuItem = new DataModel.DataBaseModel.MenuProgramma();

                                menuItem.IDMenu = reader[0] as int? == null ? 0 : (int)reader[0];
                                menuItem.IDMenuPadre = reader[1] as int? == null ? 0 : (int)reader[1];
                                menuItem.Menu = reader[2] as string;
                                menuItem.Descrizione = reader[3] as string;
                                menuItem.DescrizioneRidotta = reader[4] as string;
                                menuItem.Chiave = reader[5] as string;
                                menuItem.ChiaveIcona = reader[6] as string;
                                // Ordine falls back to 0 for NULL, so such rows sort together.
                                menuItem.Ordine = reader[7] as int? == null ? 0 : (int)reader[7];
                                menuItem.Acceleratore = reader[8] as string;
                                // Finale is read as bool, which is how a bit column arrives; NULL
                                // becomes false.
                                menuItem.Finale = reader[9] as bool? == null ? false : (bool)reader[9];
                                menuItem.ProgrammaEsterno = reader[10] as string;
                                menuItem.Modulo = reader[11] as string;
                                // idgruppo and idutente are kept untrimmed here, unlike
                                // GetMenuProgramma, and are null when not strings.
                                menuItem.IDGruppo = reader[12] as string;
                                menuItem.IDUtente = reader[13] as string;
                                menuItem.Controllo = reader[14] as string;
                                // livello uses the same double-or-0 rule as the other menu
                                // readers.
                                menuItem.Livello = reader[15] as double? == null ? 0 : (double)reader[15];

                                menu.Add(menuItem);
                            }

                            return menu;
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                Logs.LogFile(exception, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.TXT);
            }

            return null;
        }
        /// <summary>
        /// Writes only programmaesterno for the row whose IDMenu matches; the object's other fields
        /// are ignored. A null value stores SQL NULL. A missing id changes nothing and is not
        /// reported.
        /// </summary>
        public void UpdateMenuProgramma(DataModel.DataBaseModel.MenuProgramma menuProgramma)
        {
            try
            {
                string sql = @"UPDATE menu 
                                set programmaesterno=@ProgrammaEsterno WHERE idmenu= " + menuProgramma.IDMenu + "";

                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    SqlCommand command = new SqlCommand(sql, connection);

                    // The cast to object lets the ?? operator pick DBNull.Value when the string is
                    // null.
                    command.Parameters.AddWithValue("@ProgrammaEsterno", (object)menuProgramma.ProgrammaEsterno ?? DBNull.Value);
                    command.Connection.Open();
                    command.ExecuteNonQuery();
                }
            }
            catch (Exception exception)
            {
                // Update failures are only logged.
                Logs.LogFile(exception, true, System.Reflection.Assembly.GetExecutingAssembly(), LogType.TXT);
            }
        }
    }
}
