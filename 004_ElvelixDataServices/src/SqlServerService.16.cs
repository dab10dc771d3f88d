using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.Tools;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {
        #region TmpListaPeso
        /// <summary>
        /// Stores one weight reading with the current local time as Data and writes the new
        /// identity back into IDTmpListaPeso.
        /// </summary>
        public void InsertTmpListaPeso(TmpListaPeso tmpListaPeso)
        {
            try
            {
                var sqlCMD = "INSERT INTO TmpListaPeso " +
                                                "(EanArticolo, Peso, CodiceInternoArticolo, Data, IDOperatore, CodiceInternoOrdine, IDTmpPartiteSospesi)" +
                                                "VALUES " +
                                   "(@eanArticolo," +
                                   $"{tmpListaPeso.Peso.ToString().Replace(",",".")}," + 
                                    "@codiceInternoArticolo," + 
                                        "@data" + "," + 
                                    $"{tmpListaPeso.IDOperatore}," + 
                                    $"{tmpListaPeso.CodiceInternoOrdine}," + 
                                    $"{tmpListaPeso.IDTmpPartiteSospesi}" + 
                                   ")";


                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(sqlCMD, sqlConnection);
                    DateTime data = DateTime.Now;
                    // A null EAN or article code is stored as an empty string, never as NULL.
                    cmd.Parameters.AddWithValue("@eanArticolo", tmpListaPeso.EanArticolo ?? "");
                    cmd.Parameters.AddWithValue("@codiceInternoArticolo", tmpListaPeso.CodiceInternoArticolo ?? "");
                    cmd.Parameters.AddWithValue("@data", data);
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();

                    // IDENT_CURRENT returns the last identity value generated for the table by any
                    // session or scope, so this reads the newest id in the table at the moment of
                    // the query.
                    using (SqlCommand commandCurrent = new SqlCommand("Select IDENT_CURRENT('TmpListaPeso')", sqlConnection))
                    {
                        using (var result = commandCurrent.ExecuteReader())
                        {
                            result.Read();
                            var lastRecord = result.GetValue(0);
                            // IDENT_CURRENT returns a numeric(38,0) value, read as decimal, so it
                            // goes through its string form to become a long.
                            tmpListaPeso.IDTmpListaPeso = long.Parse(lastRecord.ToString());
                        }
                    }
                }
            }
            catch (Exception exc)
            {
                // Failures are logged and not raised, so the caller gets no signal and
                // IDTmpListaPeso keeps whatever value it had before the call.
                Logs.LogFile(exc, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.LogSpecificNetwork);
            }
        }

        /// <summary>
        /// Removes a single reading by its id; an id that matches no row deletes nothing and raises
        /// no error.
        /// </summary>
        public void DeleteTmpListaPeso(long idTmpListaPeso)
        {
            try
            {
                var sqlCMD = "Delete from TmpListaPeso "+
                            $" where IDTmpListaPeso={idTmpListaPeso}";

                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(sqlCMD, sqlConnection);
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();                   
                }
            }
            catch (Exception exc)
            {
                Logs.LogFile(exc, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.LogSpecificNetwork);
            }
        }
        /// <summary>
        /// Lists every reading linked to one pending picking line, in no guaranteed order.
        /// </summary>
        public List<TmpListaPeso> GetTmpListaPeso(long iDTmpPartiteSospesi)
        {
            try
            {
                List<TmpListaPeso> listTmpListPeso = new List<TmpListaPeso>();
                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();

                    var sqlCMD = "select IDTmpListaPeso,EanArticolo,Peso,CodiceInternoArticolo,Data,IDOperatore,CodiceInternoOrdine,IDTmpPartiteSospesi"+
                                    $" from TmpListaPeso where IDTmpPartiteSospesi={iDTmpPartiteSospesi}" ;
                    using (SqlCommand cmd = new SqlCommand(sqlCMD, sqlConnection))
                    {
                        using (var reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                var TLP = new TmpListaPeso()
                                {
                                    IDTmpListaPeso = (reader[0] as long?) ?? 0,
                                    EanArticolo =  reader[1] as string,
                                    Peso = (reader[2] as double?) ?? 0,
                                    CodiceInternoArticolo = reader[3] as string,
                                    Data = (reader[4] as DateTime?) ?? new DateTime(),
                                    IDOperatore = (reader[5] as int?) ?? 0,
                                    CodiceInternoOrdine = (reader[6] as long?) ?? 0,
                                    IDTmpPartiteSospesi = (reader[7] as long?) ?? 0
                                };
                                
                                listTmpListPeso.Add(TLP);
                            }
                            // No matching rows gives an empty list, not null.
                            return listTmpListPeso;
                        }
                    }                    
                }
            }
            catch (Exception exc)
            {
                Logs.LogFile(exc, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.LogSpecificNetwork);
            }
            // Null is returned only after a logged failure, which lets callers tell an error apart
            // from an empty result.
            return null;
        }
        /// <summary>
        /// Clears every reading of one order taken by one operator, whatever the article or the
        /// pending line.
        /// </summary>
        public void ResetListaPeso(long codiceInternoOrdine, int idOperatore)
        {
            try
            {
                var sqlCMD = "Delete from TmpListaPeso " +
                            $" where CodiceInternoOrdine={codiceInternoOrdine} and IDOperatore={idOperatore}";

                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(sqlCMD, sqlConnection);
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception exc)
            {
                Logs.LogFile(exc, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.LogSpecificNetwork);
            }
        }
        /// <summary>
        /// Totals the weight of one article within one order for one operator.
        /// </summary>
        public double GetTmpTotalePeso(int codiceInternoOrdine, int idOperatore, string codiceInternoArticolo)
        {
            try
            {
                var listTmpListPeso = new List<TmpListaPeso>();
                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();

                    // The WHERE clause fixes every GROUP BY column, so the query returns at most
                    // one row.
                    var sqlCMD = "select sum(Peso) from TmpListaPeso " +
                                $"                                   \r\n                                    where CodiceInternoOrdine={codiceInternoOrdine} and IDOperatore={idOperatore} and CodiceInternoArticolo=@codiceInternoArticolo group by CodiceInternoOrdine,CodiceInternoArticolo,IDOperatore";
                    using (SqlCommand cmd = new SqlCommand(sqlCMD, sqlConnection))
                    {
                        cmd.Parameters.AddWithValue("@codiceInternoArticolo", codiceInternoArticolo ?? "");
                        using (var reader = cmd.ExecuteReader())
                        {
                            // No matching readings yields no row, and the method returns 0, the
                            // same value it returns after a logged failure.
                            if (reader.Read())
                            {
                                // The sum is read as double only if Peso is a float column; any
                                // other SQL type falls back to 0 here.
                                double somma = (reader[0] as double?) ?? 0;
                                return somma;

                            }
                        }
                    }
                }
            }
            catch (Exception exc)
            {
                Logs.LogFile(exc, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.LogSpecificNetwork);
            }
            return 0;
        }

        #endregion


        #region TmpPartiteSospesi

        /// <summary>
        /// Stores one pending picking line with DataModifica set to now and writes the new identity
        /// back into IDTmpPartiteSospesi.
        /// </summary>
        public void InsertTmpPartiteSospesi(TmpPartiteSospesi tmpPartiteSospesi)
        {
            try
            {
                var sqlCMD = "INSERT INTO TmpPartiteSospesi " +
                                                "(IDDocumento, TabellaRiferimento, IDOperatore, Operatore, DataModifica, StatoRecord, " +
                                                "IDMappaOrigine, RiferimentoMappaOrigine, CodiceMappaOrigine, MatricolaDestinazione, CausalePartiteMagazzino,"+
                                                "DataInizio, CodiceArticolo, CodiceInternoArticolo, DescrizioneArticolo, Pezzi, PzXCollo, Colli, CoefficentePeso,"+
                                                "Stato, IDLotto, Lotto, SequenzaPrelievo, DataScadenza, CodiceEAN, IDSubOrdine, TipoArticolo, PezziTotale, IDPartiteMagazzinoTestateOrigine)"+
                                                "VALUES " +
                                   $"({tmpPartiteSospesi.IDDocumento}," +
                                   "@tabellaRiferimento," +
                                   $"{tmpPartiteSospesi.IDOperatore}," +
                                   "@operatore," +
                                        "@dataModifica" + "," +
                                   "@statoRecord," +
                                   $"{tmpPartiteSospesi.IDMappaOrigine}," +
                                   "@riferimentoMappaOrigine," +
                                   "@codiceMappaOrigine," +
                                   "@matricolaDestinazione," +
                                   "@causalePartiteMagazzino," +
                                        "@dataInizio" + "," +
                                   "@codiceArticolo," +
                                   "@codiceInternoArticolo," +
                                   "@descrizioneArticolo," +
                                   $"{tmpPartiteSospesi.Pezzi.ToString().Replace(",",".")}," +
                                   $"{tmpPartiteSospesi.PzXCollo.ToString().Replace(",", ".")}," +
                                   $"{tmpPartiteSospesi.Colli.ToString().Replace(",", ".")}," +
                                   $"{tmpPartiteSospesi.CoefficentePeso.ToString().Replace(",", ".")}," +
                                   "@stato," +
                                   $"{tmpPartiteSospesi.IDLotto}," +
                                   "@lotto," +
                                   $"{tmpPartiteSospesi.SequenzaPrelievo}," +
                                        "@dataScadenza" + "," +
                                   "@codiceEAN," +
                                   $"{tmpPartiteSospesi.IDSubOrdine}," +
                                   "@tipoArticolo," +
                                   $"{tmpPartiteSospesi.PezziTotale.ToString().Replace(",", ".")}," +
                                   $"{tmpPartiteSospesi.IDPartiteMagazzinoTestateOrigine}" +
                                   ")";


                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(sqlCMD, sqlConnection);
                    DateTime dataModifica = DateTime.Now;
                    cmd.Parameters.AddWithValue("@tabellaRiferimento", tmpPartiteSospesi.TabellaRiferimento ?? "");
                    cmd.Parameters.AddWithValue("@operatore", tmpPartiteSospesi.Operatore ?? "");
                    cmd.Parameters.AddWithValue("@statoRecord", tmpPartiteSospesi.StatoRecord ?? "");
                    cmd.Parameters.AddWithValue("@riferimentoMappaOrigine", tmpPartiteSospesi.RiferimentoMappaOrigine ?? "");
                    cmd.Parameters.AddWithValue("@codiceMappaOrigine", tmpPartiteSospesi.CodiceMappaOrigine ?? "");
                    cmd.Parameters.AddWithValue("@matricolaDestinazione", tmpPartiteSospesi.MatricolaDestinazione ?? "");
                    cmd.Parameters.AddWithValue("@causalePartiteMagazzino", tmpPartiteSospesi.CausalePartiteMagazzino ?? "");
                    cmd.Parameters.AddWithValue("@codiceArticolo", tmpPartiteSospesi.CodiceArticolo ?? "");
                    cmd.Parameters.AddWithValue("@codiceInternoArticolo", tmpPartiteSospesi.CodiceInternoArticolo ?? "");
                    cmd.Parameters.AddWithValue("@descrizioneArticolo", tmpPartiteSospesi.DescrizioneArticolo ?? "");
                    cmd.Parameters.AddWithValue("@stato", tmpPartiteSospesi.Stato ?? "");
                    cmd.Parameters.AddWithValue("@lotto", tmpPartiteSospesi.Lotto ?? "");
                    cmd.Parameters.AddWithValue("@codiceEAN", tmpPartiteSospesi.CodiceEAN ?? "");
                    cmd.Parameters.AddWithValue("@tipoArticolo", tmpPartiteSospesi.TipoArticolo ?? "");
                    cmd.Parameters.AddWithValue("@dataModifica", dataModifica);               
                    // DataInizio is passed as it stands, with no NULL mapping, so a default
                    // DateTime reaches the database as year 1.
                    cmd.Parameters.AddWithValue("@dataInizio", tmpPartiteSospesi.DataInizio);
                    // An expiry date in year 1800 or earlier, including the default DateTime, is
                    // stored as NULL, the same as a missing date.
                    if(tmpPartiteSospesi.DataScadenza!=null)
                    {
                        // The read path turns NULL back into new DateTime(), year 1, so a date
                        // saved through this check keeps the same value when it is read back.
                        if(tmpPartiteSospesi.DataScadenza.Value.Year>1800)
                        {
                            cmd.Parameters.AddWithValue("@dataScadenza", tmpPartiteSospesi.DataScadenza);
                        }
                        else
                        {
                            cmd.Parameters.AddWithValue("@dataScadenza", DBNull.Value);
                        }
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@dataScadenza", DBNull.Value);
                    }
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();

                    // This uses the same IDENT_CURRENT lookup as the weight insert and returns the
                    // newest identity in the table at that moment.
                    using (SqlCommand commandCurrent = new SqlCommand("Select IDENT_CURRENT('TmpPartiteSospesi')", sqlConnection))
                    {
                        using (var result = commandCurrent.ExecuteReader())
                        {
                            result.Read();
                            var lastRecord = result.GetValue(0);
                            tmpPartiteSospesi.IDTmpPartiteSospesi = long.Parse(lastRecord.ToString());
                        }
                    }
                }
            }
            catch (Exception exc)
            {
                // After a logged failure IDTmpPartiteSospesi is left unchanged, so a caller cannot
                // rely on it holding a new id.
                Logs.LogFile(exc, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.LogSpecificNetwork);
            }
        }
        /// <summary>
        /// Overwrites every column except DataInizio on the row that matches IDTmpPartiteSospesi,
        /// and stamps DataModifica with the current time.
        /// </summary>
        public void UpdateTmpPartiteSospesi(TmpPartiteSospesi tmpPartiteSospesi)
        {
            try
            {
                // An id that matches no row updates nothing and raises no error.
                var sqlCMD = "UPDATE TmpPartiteSospesi" +
                                $"\r\n                                SET IDDocumento ={tmpPartiteSospesi.IDDocumento}," +
                                "TabellaRiferimento=@tabellaRiferimento," +
                                $"IDOperatore={tmpPartiteSospesi.IDOperatore}," +
                                "Operatore=@operatore," +
                                    $"DataModifica=@dataModifica," +
                                "StatoRecord=@statoRecord," +
                                $"IDMappaOrigine={tmpPartiteSospesi.IDMappaOrigine}," +
                                "RiferimentoMappaOrigine=@riferimentoMappaOrigine," +
                                "CodiceMappaOrigine=@codiceMappaOrigine," +
                                "MatricolaDestinazione=@matricolaDestinazione," +
                                "CausalePartiteMagazzino=@causalePartiteMagazzino," +
                                "CodiceArticolo=@codiceArticolo," +
                                "CodiceInternoArticolo=@codiceInternoArticolo," +
                                "DescrizioneArticolo=@descrizioneArticolo," +
                                $"Pezzi={tmpPartiteSospesi.Pezzi.ToString().Replace(",", ".")}," +
                                $"PzXCollo={tmpPartiteSospesi.PzXCollo.ToString().Replace(",", ".")}," +
                                $"Colli={tmpPartiteSospesi.Colli.ToString().Replace(",", ".")}," +
                                $"CoefficentePeso={tmpPartiteSospesi.CoefficentePeso.ToString().Replace(",", ".")}," +
                                "Stato=@stato," +
                                $"IDLotto={tmpPartiteSospesi.IDLotto}," +
                                "Lotto=@lotto," +
                                $"SequenzaPrelievo={tmpPartiteSospesi.SequenzaPrelievo}," +
                                    $"DataScadenza=@dataScadenza," +
                                " CodiceEAN=@codiceEAN," +
                                $"IDSubOrdine={tmpPartiteSospesi.IDSubOrdine}," +
                                "TipoArticolo =@tipoArticolo," +
                                $"PezziTotale ={tmpPartiteSospesi.PezziTotale.ToString().Replace(",", ".")}," +
                                $"IDPartiteMagazzinoTestateOrigine ={tmpPartiteSospesi.IDPartiteMagazzinoTestateOrigine}" +
                                $" where IDTmpPartiteSospesi={tmpPartiteSospesi.IDTmpPartiteSospesi}";
                                   


                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    SqlCommand cmd = new SqlCommand(sqlCMD, sqlConnection);
                    DateTime dataModifica = DateTime.Now;
                    cmd.Parameters.AddWithValue("@tabellaRiferimento", tmpPartiteSospesi.TabellaRiferimento ?? "");
                    cmd.Parameters.AddWithValue("@operatore", tmpPartiteSospesi.Operatore ?? "");
                    cmd.Parameters.AddWithValue("@statoRecord", tmpPartiteSospesi.StatoRecord ?? "");
                    cmd.Parameters.AddWithValue("@riferimentoMappaOrigine", tmpPartiteSospesi.RiferimentoMappaOrigine ?? "");
                    cmd.Parameters.AddWithValue("@codiceMappaOrigine", tmpPartiteSospesi.CodiceMappaOrigine ?? "");
                    cmd.Parameters.AddWithValue("@matricolaDestinazione", tmpPartiteSospesi.MatricolaDestinazione ?? "");
                    cmd.Parameters.AddWithValue("@causalePartiteMagazzino", tmpPartiteSospesi.CausalePartiteMagazzino ?? "");
                    cmd.Parameters.AddWithValue("@codiceArticolo", tmpPartiteSospesi.CodiceArticolo ?? "");
                    cmd.Parameters.AddWithValue("@codiceInternoArticolo", tmpPartiteSospesi.CodiceInternoArticolo ?? "");
                    cmd.Parameters.AddWithValue("@descrizioneArticolo", tmpPartiteSospesi.DescrizioneArticolo ?? "");
                    cmd.Parameters.AddWithValue("@stato", tmpPartiteSospesi.Stato ?? "");
                    cmd.Parameters.AddWithValue("@lotto", tmpPartiteSospesi.Lotto ?? "");
                    cmd.Parameters.AddWithValue("@codiceEAN", tmpPartiteSospesi.CodiceEAN ?? "");
                    cmd.Parameters.AddWithValue("@tipoArticolo", tmpPartiteSospesi.TipoArticolo ?? "");
                    cmd.Parameters.AddWithValue("@dataModifica", dataModifica);
                    // Expiry dates go through the same rule as on insert: null or year 1800 and
                    // earlier becomes NULL.
                    if (tmpPartiteSospesi.DataScadenza!=null)
                    {
                        if (tmpPartiteSospesi.DataScadenza.Value.Year > 1800)
                        {
                            cmd.Parameters.AddWithValue("@dataScadenza", tmpPartiteSospesi.DataScadenza);
                        }
                        else
                        {
                            cmd.Parameters.AddWithValue("@dataScadenza", DBNull.Value);
                        }
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@dataScadenza", DBNull.Value);
                    }
                    cmd.Connection.Open();
                    cmd.ExecuteNonQuery();                  
                }
            }
            catch (Exception exc)
            {
                Logs.LogFile(exc, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.LogSpecificNetwork);
            }
        }
        /// <summary>
        /// Lists the pending lines of one document for one operator and reference table, sorted by
        /// SequenzaPrelievo.
        /// </summary>
        public List<TmpPartiteSospesi> GetTmpPartiteSospesi(int idOperatore, long codiceInternoOrdine, string tabellaRiferimento, string stato = "Completo")
        {
            try
            {
                List<TmpPartiteSospesi> listTmpPartiteSospesi = new List<TmpPartiteSospesi>();
                using (SqlConnection sqlConnection = new SqlConnection(ConnectionString))
                {
                    sqlConnection.Open();
                    var sqlCMD = "";
                    // An empty stato returns every line; any other value, the default included,
                    // only drops lines whose Stato is 'Completo', and the text passed is not used
                    // in the query.
                    if (stato=="")
                    {
                        sqlCMD ="select IDTmpPartiteSospesi,IDDocumento, TabellaRiferimento, IDOperatore, Operatore, DataModifica, StatoRecord, \r\n" +
                                  "                                            IDMappaOrigine, RiferimentoMappaOrigine, CodiceMappaOrigine, MatricolaDestinazione, CausalePartiteMagazzino,\r\n" +
                                 "                                            DataInizio, CodiceArticolo, CodiceInternoArticolo, DescrizioneArticolo, Pezzi, PzXCollo, Colli, CoefficentePeso,\r\n" +
                                 "                                            Stato, IDLotto, Lotto , SequenzaPrelievo, DataScadenza, CodiceEAN, IDSubOrdine, TipoArticolo, PezziTotale, IDPartiteMagazzinoTestateOrigine\r\n" +
                                $"                                    from TmpPartiteSospesi \r\n                                    where idOperatore={idOperatore} and IDDocumento={codiceInternoOrdine} and TabellaRiferimento=@tabellaRiferimento  order by SequenzaPrelievo";
                    }
                    else
                    {
                        sqlCMD = "select IDTmpPartiteSospesi,IDDocumento, TabellaRiferimento, IDOperatore, Operatore, DataModifica, StatoRecord, \r\n" +
                                  "                                            IDMappaOrigine, RiferimentoMappaOrigine, CodiceMappaOrigine, MatricolaDestinazione, CausalePartiteMagazzino,\r\n" +
                                 "                                            DataInizio, CodiceArticolo, CodiceInternoArticolo, DescrizioneArticolo, Pezzi, PzXCollo, Colli, CoefficentePeso,\r\n" +
                                 "                                            Stato, IDLotto, Lotto , SequenzaPrelievo, DataScadenza, CodiceEAN, IDSubOrdine, TipoArticolo, PezziTotale, IDPartiteMagazzinoTestateOrigine\r\n" +
                                $"                                    from TmpPartiteSospesi \r\n                                    where idOperatore={idOperatore} and IDDocumento={codiceInternoOrdine} and TabellaRiferimento=@tabellaRiferimento and Stato<>'Completo' order by SequenzaPrelievo";
                    }   
                    using (SqlCommand cmd = new SqlCommand(sqlCMD, sqlConnection))
                    {
                        // A null tabellaRiferimento is matched as an empty string, so only rows
                        // stored with an empty TabellaRiferimento are returned.
                        cmd.Parameters.AddWithValue("@tabellaRiferimento", tabellaRiferimento ?? "");
                        using (var reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                // Columns are read by position, so the order of the SELECT list
                                // must match these indexes.
                                var TLP = new TmpPartiteSospesi()
                                {
                                    IDTmpPartiteSospesi = (reader[0] as long?) ?? 0,
                                    IDDocumento = (reader[1] as long?) ?? 0,
                                    TabellaRiferimento = reader[2] as string,
                                    IDOperatore = (reader[3] as int?) ?? 0,
                                    Operatore = reader[4] as string,
                                    DataModifica = (reader[5] as DateTime?) ?? new DateTime(),
                                    StatoRecord =  reader[6] as string,
                                    IDMappaOrigine = (reader[7] as int?) ?? 0,
                                    RiferimentoMappaOrigine = reader[8] as string,
                                    CodiceMappaOrigine = reader[9] as string,
                                    MatricolaDestinazione = reader[10] as string,
                                    CausalePartiteMagazzino = reader[11] as string,
                                    DataInizio = (reader[12] as DateTime?) ?? new DateTime(),
                                    CodiceArticolo =  reader[13] as string,
                                    CodiceInternoArticolo = reader[14] as string,
                                    DescrizioneArticolo = reader[15] as string,
                                    Pezzi = (reader[16] as double?) ?? 0,
                                    PzXCollo = (reader[17] as double?) ?? 0,
                                    Colli = (reader[18] as double?) ?? 0,
                                    CoefficentePeso = (reader[19] as double?) ?? 0,
                                    Stato = reader[20] as string,
                                    IDLotto = (reader[21] as int?) ?? 0,
                                    Lotto =  reader[22] as string,
                                    SequenzaPrelievo = (reader[23] as int?) ?? 0,
                                    DataScadenza = (reader[24] as DateTime?) ?? new DateTime(),
                                    CodiceEAN = reader[25] as string,
                                    IDSubOrdine = (reader[26] as int?) ?? 0,
                                    TipoArticolo = reader[27] as string,
                                    PezziTotale = (reader[28] as double?) ?? 0,
                                    IDPartiteMagazzinoTestateOrigine = (reader[29] as long?) ?? 0             
                                };

                                listTmpPartiteSospesi.Add(TLP);
                            }
                            // No matching rows gives an empty list.
                            return listTmpPartiteSospesi;
                        }
                    }
                }
            }
            catch (Exception exc)
            {
                Logs.LogFile(exc, true, System.Reflection.Assembly.GetExecutingAssembly(), Tools.LogType.LogSpecificNetwork);
            }
            // Null is returned only after a logged failure.
            return null;
        }

        #endregion
    }
}
