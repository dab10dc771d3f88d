/*
 * Runs two sales-statistics stored procedures on SQL Server and turns each result row into a model
 * object. Each method formats its dates as eight-digit yyyyMMdd strings, opens its own connection
 * from ConnectionString, binds the procedure's parameters by name and then reads the columns by
 * position. The column map in the code therefore has to match the layout the procedure returns for
 * the chosen mode. GetStatisticaVendita folds the selected stores into one delimited string and
 * picks its column map from groupCase, while GetStatisticheNoteCliente picks its map from
 * isFilialeVisible. Both log any exception and return null, while a query with no rows gives an
 * empty list.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using Elvelix.DataModel.StoreProcedureModel;
using Elvelix.Tools;
using System.Reflection;
using System.Collections.ObjectModel;
using Elvelix.DataModel.CodeModel;

namespace Elvelix.DataServices
{
    public partial class SqlServerService
    {

        #region Statistiche
        /// <summary>
        /// Builds one sales row per record for the period, stores, supplier and grouping given. The
        /// same groupCase string goes to the procedure and drives the switch below, so each case
        /// must read the columns that the procedure emits for that grouping. Promotion fields are
        /// read only in promotion mode, from the columns that follow the ones each case already
        /// reads.
        /// </summary>
        public List<Elvelix.DataModel.StoreProcedureModel.StatisticheVendita> GetStatisticaVendita(DateTime inizio, DateTime fine, ObservableCollection<Magazzino> listaMagazzini, string codiceFornitore, string tipologiaStatistica, string groupCase, int visualizzaPromozioni)
        {
            try
            {
                // Both bounds are sent as text rather than as DateTime values, so AddWithValue
                // binds them as strings and the time of day is dropped; the end bound is passed as
                // a bare day.
                string inizioIntDate1 = string.Format("{0:yyyyMMdd}", inizio);
                string fineIntDate1 = string.Format("{0:yyyyMMdd}", fine);

                // Only null changes here: an empty code is already "", and null becomes "" so the
                // parameter always carries a value.
                if (String.IsNullOrEmpty(codiceFornitore)) { codiceFornitore = ""; };

                // "***" is what the procedure receives when no store collection is passed at all,
                // which differs from a collection with nothing selected.
                string magazzini = "***";

                if (listaMagazzini != null)
                {
                    magazzini = "";
                    foreach (Magazzino mag in listaMagazzini)
                    {
                        if (mag.IsSelected)
                        {
                            // Selected descriptions are joined in collection order; with stores
                            // "A" and "B" selected, the loop yields "A#B#".
                            magazzini = magazzini + mag.Descrizione + '#';
                        }
                    }
                    // When no store is selected, or the collection is empty, the string is still
                    // empty here and is sent to the procedure as it is.
                    if (magazzini.Length > 0)
                    {
                        // Drops the trailing separator, turning "A#B#" into "A#B"; the length
                        // check keeps Remove from getting index -1 on an empty string.
                        magazzini = magazzini.Remove(magazzini.Length - 1, 1);
                    }
                }

                List<StatisticheVendita> vendite = new List<StatisticheVendita>();
                // The procedure takes its arguments in this order, while the values are bound by
                // name below, so renaming a parameter means changing both this text and the
                // matching AddWithValue call.
                string cmdString = "EXEC dbo.Usp_StatisticheVendita @inizio, @fine, @codiceAzienda, @magazzini, @codiceFornitore, @groupCase, @tipologiaStatistica, @visualizzaPromozioni";

                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    using (SqlCommand cmd = new SqlCommand(cmdString, conn))
                    {
                        // A timeout of 0 lets the command run without limit, so a long statistic
                        // holds the calling thread until the server answers.
                        cmd.CommandTimeout = 0;
                        cmd.Parameters.AddWithValue("@inizio", inizioIntDate1);
                        cmd.Parameters.AddWithValue("@fine", fineIntDate1);
                        // The company code comes from the service instance rather than the
                        // arguments, and null is sent as "".
                        cmd.Parameters.AddWithValue("@codiceAzienda", CodiceAzienda ?? "");
                        cmd.Parameters.AddWithValue("@magazzini", magazzini);
                        cmd.Parameters.AddWithValue("@codiceFornitore", codiceFornitore);
                        cmd.Parameters.AddWithValue("@groupCase", groupCase ?? "");
                        cmd.Parameters.AddWithValue("@tipologiaStatistica", tipologiaStatistica ?? "");
                        cmd.Parameters.AddWithValue("@visualizzaPromozioni", visualizzaPromozioni);

                        // Returning from inside the using blocks disposes the reader, command and
                        // connection as the method exits, so every row is read into the list
                        // before the caller gets it.
                        using (SqlDataReader sdr = cmd.ExecuteReader())
                        {
                            while (sdr.Read())
                            {
                                StatisticheVendita vendita = new StatisticheVendita();
                                // The switch tests groupCase itself, not the "" sent to the
                                // procedure, so a null or unknown groupCase matches no case and
                                // still adds one row per record with all fields at their defaults.
                                switch (groupCase)                                
                                {
                                    case "Articoli":
                                        vendita.CodiceArticolo = sdr[0] as string;
                                        vendita.Descrizione = sdr[1] as string;
                                        vendita.Reparto = sdr[2] as string;
                                        vendita.Famiglia = sdr[3] as string;
                                        // as double? gives null both for DBNull and for any boxed
                                        // value that is not a double, such as a decimal column,
                                        // and both then read as 0; the outer cast only unwraps the
                                        // nullable.
                                        vendita.Prezzo = (double)(sdr[4] as double? ?? 0);
                                        vendita.Quantita = (double)(sdr[5] as double? ?? 0);
                                        vendita.Costo = (double)(sdr[6] as double? ?? 0);
                                        vendita.Utile = (double)(sdr[7] as double? ?? 0);
                                        vendita.UtilePercentuale = (double)(sdr[8] as double? ?? 0);
                                        // The three promotion columns are read only when the flag
                                        // is exactly 1; any other value leaves those fields at
                                        // their defaults.
                                        if (visualizzaPromozioni == 1)
                                        {
                                            vendita.QuantitaPromozione = (double)(sdr[9] as double? ?? 0);
                                            vendita.PrezzoPromozione = (double)(sdr[10] as double? ?? 0);
                                            vendita.IncidenzaPromozione = (double)(sdr[11] as double? ?? 0);
                                        }                                       
                                        break;
                                    case "Famiglia":
                                        vendita.Famiglia = sdr[0] as string;
                                        vendita.Prezzo = (double)(sdr[1] as double? ?? 0);
                                        vendita.Quantita = (double)(sdr[2] as double? ?? 0);
                                        vendita.Costo = (double)(sdr[3] as double? ?? 0);
                                        vendita.Utile = (double)(sdr[4] as double? ?? 0);
                                        vendita.UtilePercentuale = (double)(sdr[5] as double? ?? 0);
                                        if (visualizzaPromozioni == 1)
                                        {
                                            vendita.QuantitaPromozione = (double)(sdr[6] as double? ?? 0);
                                            vendita.PrezzoPromozione = (double)(sdr[7] as double? ?? 0);
                                            vendita.IncidenzaPromozione = (double)(sdr[8] as double? ?? 0);
                                        }
                                        break;
                                    case "Reparto":
                                        vendita.Reparto = sdr[0] as string;
                                        vendita.Prezzo = (double)(sdr[1] as double? ?? 0);
                                        vendita.Quantita = (double)(sdr[2] as double? ?? 0);
                                        vendita.Costo = (double)(sdr[3] as double? ?? 0);
                                        vendita.Utile = (double)(sdr[4] as double? ?? 0);
                                        vendita.UtilePercentuale = (double)(sdr[5] as double? ?? 0);
                                        if (visualizzaPromozioni == 1)
                                        {
                                            vendita.QuantitaPromozione = (double)(sdr[6] as double? ?? 0);
                                            vendita.PrezzoPromozione = (double)(sdr[7] as double? ?? 0);
                                            vendita.IncidenzaPromozione = (double)(sdr[8] as double? ?? 0);
                                        }
                                        break;
                                    case "ArticoloCliente":
                                        vendita.CodiceArticolo = sdr[0] as string;
                                        vendita.Descrizione = sdr[1] as string;
                                        vendita.Famiglia = sdr[2] as string;
                                        // Column 3 is skipped in this layout, so ClienteFornitore
                                        // is at 4 and the numeric columns start at 5.
                                        vendita.ClienteFornitore = sdr[4] as string;
                                        vendita.Prezzo = (double)(sdr[5] as double? ?? 0);
                                        vendita.Quantita = (double)(sdr[6] as double? ?? 0);
                                        vendita.Costo = (double)(sdr[7] as double? ?? 0);
                                        vendita.Utile = (double)(sdr[8] as double? ?? 0);
                                        vendita.UtilePercentuale = (double)(sdr[9] as double? ?? 0);
                                        if (visualizzaPromozioni == 1)
                                        {
                                            vendita.QuantitaPromozione = (double)(sdr[10] as double? ?? 0);
                                            vendita.PrezzoPromozione = (double)(sdr[11] as double? ?? 0);
                                            vendita.IncidenzaPromozione = (double)(sdr[12] as double? ?? 0);
                                        }
                                        break;
                                    case "ArticoloFornitore":
                                        vendita.CodiceArticolo = sdr[0] as string;
                                        vendita.Descrizione = sdr[1] as string;
                                        vendita.Famiglia = sdr[2] as string;
                                        vendita.Reparto = sdr[3] as string;                                        
                                        // Here column 4 is skipped, so Fornitore is at 5 and the
                                        // numeric columns start at 6, after the four text columns
                                        // that include Reparto.
                                        vendita.Fornitore = sdr[5] as string;
                                        vendita.Prezzo = (double)(sdr[6] as double? ?? 0);
                                        vendita.Quantita = (double)(sdr[7] as double? ?? 0);
                                        vendita.Costo = (double)(sdr[8] as double? ?? 0);
                                        vendita.Utile = (double)(sdr[9] as double? ?? 0);
                                        vendita.UtilePercentuale = (double)(sdr[10] as double? ?? 0);
                                        if (visualizzaPromozioni == 1)
                                        {
                                            vendita.QuantitaPromozione = (double)(sdr[11] as double? ?? 0);
                                            vendita.PrezzoPromozione = (double)(sdr[12] as double? ?? 0);
                                            vendita.IncidenzaPromozione = (double)(sdr[13] as double? ?? 0);
                                        }
                                        break;
                                    case "ClienteDestinazioni":
                                        vendita.CodiceArticolo = sdr[0] as string;
                                        vendita.Descrizione = sdr[1] as string;
                                        vendita.Famiglia = sdr[2] as string;
                                        vendita.ClienteFornitore = sdr[4] as string;
                                        vendita.Prezzo = (double)(sdr[5] as double? ?? 0);
                                        vendita.Quantita = (double)(sdr[6] as double? ?? 0);
                                        vendita.Costo = (double)(sdr[7] as double? ?? 0);
                                        vendita.Utile = (double)(sdr[8] as double? ?? 0);
                                        vendita.UtilePercentuale = (double)(sdr[9] as double? ?? 0);
                                        // Same layout as ArticoloCliente up to column 9, plus the
                                        // destination at 10, which moves the promotion columns to
                                        // 11, 12 and 13.
                                        vendita.ClienteDestinazione = sdr[10] as string;
                                        if (visualizzaPromozioni == 1)
                                        {
                                            vendita.QuantitaPromozione = (double)(sdr[11] as double? ?? 0);
                                            vendita.PrezzoPromozione = (double)(sdr[12] as double? ?? 0);
                                            vendita.IncidenzaPromozione = (double)(sdr[13] as double? ?? 0);
                                        }
                                        break;
                                    case "NoGroup":
                                        vendita.CodiceArticolo = sdr[0] as string;
                                        // This layout has no grouping: the date comes second, and
                                        // a null or non-DateTime value falls back to
                                        // DateTime.MinValue, which is what new DateTime()
                                        // produces.
                                        vendita.Data = sdr[1] as DateTime? ?? new DateTime();
                                        vendita.Descrizione = sdr[2] as string;
                                        vendita.Quantita = (double)(sdr[3] as double? ?? 0);
                                        vendita.Prezzo = (double)(sdr[4] as double? ?? 0);
                                        vendita.Famiglia = sdr[5] as string;
                                        vendita.ClienteFornitore = sdr[6] as string;
                                        vendita.Magazzino = sdr[7] as string;
                                        vendita.CodiceInternoArticolo = sdr[8] as string;
                                        vendita.Reparto = sdr[9] as string;
                                        // Column 10 is skipped, so cost, profit and percent profit
                                        // sit at 11 to 13 and the promotion columns at 14 to 16.
                                        vendita.Costo = (double)(sdr[11] as double? ?? 0);
                                        vendita.Utile = (double)(sdr[12] as double? ?? 0);
                                        vendita.UtilePercentuale = (double)(sdr[13] as double? ?? 0);
                                        if (visualizzaPromozioni == 1)
                                        {
                                            vendita.QuantitaPromozione = (double)(sdr[14] as double? ?? 0);
                                            vendita.PrezzoPromozione = (double)(sdr[15] as double? ?? 0);
                                            vendita.IncidenzaPromozione = (double)(sdr[16] as double? ?? 0);
                                        }
                                        break;
                                    // Comparata reads the same first nine columns as NoGroup but
                                    // takes Reparto from 10 instead of 9, and it reads no cost,
                                    // profit or promotion columns even when visualizzaPromozioni
                                    // is 1.
                                    case "Comparata":
                                        vendita.CodiceArticolo = sdr[0] as string;
                                        vendita.Data = sdr[1] as DateTime? ?? new DateTime();
                                        vendita.Descrizione = sdr[2] as string;
                                        vendita.Quantita = (double)(sdr[3] as double? ?? 0);
                                        vendita.Prezzo = (double)(sdr[4] as double? ?? 0);
                                        vendita.Famiglia = sdr[5] as string;
                                        vendita.ClienteFornitore = sdr[6] as string;
                                        vendita.Magazzino = sdr[7] as string;
                                        vendita.CodiceInternoArticolo = sdr[8] as string;
                                        vendita.Reparto = sdr[10] as string;
                                        break;
                                }
                                vendite.Add(vendita);
                            }
                            return vendite;
                        }
                    }
                }

            }

            catch(Exception error)
            {
                // Every failure is logged here, whether it comes from the connection, the
                // procedure or a cast.
                Logs.LogFile(error, true, Assembly.GetExecutingAssembly());
            }
            // Reached only after an exception, so null means failure while no matching rows gives
            // an empty list; callers must test for null before iterating.
            return null;
        }

        /// <summary>
        /// Compares customer totals and returns for the current period with those of a previous
        /// one. isFilialeVisible is sent to the procedure and also picks which of the two column
        /// maps is read, so the flag shapes both the result set and the objects filled from it.
        /// </summary>
        public List<StatisticheNoteCliente> GetStatisticheNoteCliente(DateTime inizio, DateTime fine, DateTime inizioPrecedente, DateTime finePrecedente, bool isFilialeVisible, string codiceAgente)
        {
            try
            {
                string inizioIntDate1 = string.Format("{0:yyyyMMdd}", inizio);
                string fineIntDate1 = string.Format("{0:yyyyMMdd}", fine);
                // The previous period is formatted the same way, so both ranges reach the
                // procedure as four eight-digit strings.
                string inizioIntDate2 = string.Format("{0:yyyyMMdd}", inizioPrecedente);
                string fineIntDate2 = string.Format("{0:yyyyMMdd}", finePrecedente);

                // The bool is turned into an int by hand, so the procedure receives the integer 1
                // or 0 rather than a bit value inferred by AddWithValue.
                int filialeVisible = 0;
                if (isFilialeVisible) { 
                    filialeVisible = 1;
                }

                List<StatisticheNoteCliente> vendite = new List<StatisticheNoteCliente>();

                string cmdString = "EXEC dbo.Usp_StatisticheNoteCliente @inizio, @fine, @inizioPrecedente, @finePrecedente, @filialeVisible, @codiceAgente";                
                using (SqlConnection conn = new SqlConnection(ConnectionString))
                {
                    conn.Open();
                    using (SqlCommand cmd = new SqlCommand(cmdString, conn))
                    {
                        cmd.CommandTimeout = 0;
                        cmd.Parameters.AddWithValue("@inizio", inizioIntDate1);
                        cmd.Parameters.AddWithValue("@fine", fineIntDate1);
                        cmd.Parameters.AddWithValue("@inizioPrecedente", inizioIntDate2);
                        cmd.Parameters.AddWithValue("@finePrecedente", fineIntDate2);
                        cmd.Parameters.AddWithValue("@filialeVisible", filialeVisible);
                        cmd.Parameters.AddWithValue("@codiceAgente", codiceAgente ?? "");

                        using (SqlDataReader sdr = cmd.ExecuteReader())
                        {
                            // With branches shown, two extra columns appear, the destination code
                            // at 1 and the branch at 10; this moves Totale from 1 to 2 and
                            // IncrementoPercentuale from 9 to 11.
                            if (isFilialeVisible)
                            {
                                while (sdr.Read())
                                {
                                    StatisticheNoteCliente vendita = new StatisticheNoteCliente();
                                    vendita.CodiceCliente = sdr[0] as string;
                                    // as int? gives 0 both for DBNull and for any value that is
                                    // not a boxed int, so only an int column yields its value
                                    // here.
                                    vendita.CodiceDestinazione = sdr[1] as int? ?? 0;
                                    // Amounts here are decimals, unlike the double columns of the
                                    // sales statistic, and a null or non-decimal value becomes 0.
                                    vendita.Totale = sdr[2] as decimal? ?? new decimal(0);
                                    vendita.TotalePrecedente = sdr[3] as decimal? ?? new decimal(0);
                                    vendita.Reso = sdr[4] as decimal? ?? new decimal(0);
                                    vendita.ResoPrecedente = sdr[5] as decimal? ?? new decimal(0);
                                    vendita.PercentualeReso = sdr[6] as decimal? ?? new decimal(0);
                                    vendita.PercentualeResoPrecedente = sdr[7] as decimal? ?? new decimal(0);
                                    vendita.Agente = sdr[8] as string;
                                    vendita.Cliente = sdr[9] as string;
                                    vendita.Filiale = sdr[10] as string;
                                    vendita.IncrementoPercentuale = sdr[11] as decimal? ?? new decimal(0);
                                    vendite.Add(vendita);
                                }
                            }
                            else 
                            {
                                // Without branches, Filiale and CodiceDestinazione keep their
                                // defaults and the amounts start at column 1.
                                while (sdr.Read())
                                {
                                    StatisticheNoteCliente vendita = new StatisticheNoteCliente();
                                    vendita.CodiceCliente = sdr[0] as string;
                                    vendita.Totale = sdr[1] as decimal? ?? new decimal(0);
                                    vendita.TotalePrecedente = sdr[2] as decimal? ?? new decimal(0);
                                    vendita.Reso = sdr[3] as decimal? ?? new decimal(0);
                                    vendita.ResoPrecedente = sdr[4] as decimal? ?? new decimal(0);
                                    vendita.PercentualeReso = sdr[5] as decimal? ?? new decimal(0);
                                    vendita.PercentualeResoPrecedente = sdr[6] as decimal? ?? new decimal(0);
                                    vendita.Agente = sdr[7] as string;
                                    vendita.Cliente = sdr[8] as string;
                                    vendita.IncrementoPercentuale = sdr[9] as decimal? ?? new decimal(0);
                                    vendite.Add(vendita);
                                }
                            }
                            return vendite;
                        }
                    }
                }
            }
            catch(Exception error)
            {
                Logs.LogFile(error, true, Assembly.GetExecutingAssembly());
            }
            return null;
        }

        #endregion


    }
}
