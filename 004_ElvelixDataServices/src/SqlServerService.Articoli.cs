/*
 * Reads and writes article-master, company, supplier-price and price-list rows in a SQL Server
 * database through ADO.NET, copying result columns by position onto data-model objects. Each
 * method opens its own connection from the instance's ConnectionString inside a using block, so no
 * connection, command or reader is shared between calls and callers need no particular call order.
 * Article queries are limited to the instance's CodiceAzienda, while GetAzienda takes the company
 * code as an argument. Read methods catch any exception, log it through the LogFile extension and
 * return null, so a null result means either no matching row or a failure. The insert methods
 * differ: one lets exceptions reach the caller, the other logs and swallows them.
 */
namespace Elvelix.DataServices
{
    using System;
    using System.Collections.Generic;
    using System.Data.SqlClient;
    using System.Reflection;
    using System.Text;
    using Microsoft.SqlServer.Management.Common;
    using Microsoft.SqlServer.Management.Smo;
    using Elvelix.DataModel.DataBaseModel;
    using Elvelix.Tools;

    /// <summary>
    /// Classe per gestione del database Sql Server.
    /// </summary>
    public partial class SqlServerService
    {

        /// <summary>
        /// Gets the azienda.
        /// </summary>
        /// <param name="codiceAzienda">The codice azienda.</param>
        /// <returns>The <see cref="Azienda"/>.</returns>
        public Azienda GetAzienda(string codiceAzienda)
        {
            string sql;
            try
            {
                // The using disposes the connection on every exit path, including the early return
                // from inside the reader block further down, so returning mid-read does not leave
                // the connection open.
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {
                    connection.Open();

                    sql = "select ragsociale,indirizzo,cap,città,prov,tel1,tel2,tel3,e_mail,ANAZIENDA.pi,codice,\r\n                                     parametri,Parametri2,datlic\r\n                                     from ANAZIENDA where codice=@codiceAzienda";

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        // A null code is sent as an empty string so the parameter always carries a
                        // value rather than being omitted.
                        command.Parameters.AddWithValue("@codiceAzienda", codiceAzienda ?? string.Empty);

                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            // Only the first row is read: if several rows share the code the rest
                            // are ignored, and with no row the method falls through to return
                            // null.
                            if (dataReader.Read())
                            {
                                Azienda azienda = new Azienda();
                                // Columns are read by ordinal in the order of the select list, so
                                // changing that list means renumbering these indexes. The as
                                // string cast turns a DBNull into null instead of throwing.
                                azienda.RagioneSociale = dataReader[0] as string;
                                azienda.Indirizzo = dataReader[1] as string;
                                azienda.Cap = dataReader[2] as string;
                                azienda.Citta = dataReader[3] as string;
                                azienda.Provincia = dataReader[4] as string;
                                azienda.Telefono1 = dataReader[5] as string;
                                azienda.Telefono2 = dataReader[6] as string;
                                azienda.Telefono3 = dataReader[7] as string;
                                azienda.Email = dataReader[8] as string;
                                azienda.PartitaIva = dataReader[9] as string;
                                azienda.Codice = dataReader[10] as string;
                                azienda.Parametri = dataReader[11] as string;
                                azienda.Parametri2 = dataReader[12] as string;
                                // A null licence date, or one whose boxed type is not DateTime,
                                // becomes DateTime.MinValue, so callers must test for MinValue
                                // rather than for null to detect a missing date.
                                azienda.DataLicenza = (dataReader[13] as DateTime?) ?? DateTime.MinValue;
                                return azienda;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // After logging, control falls through to return null, the same value returned
                // when no company matches.
                ex.LogFile(true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Inserts the anagrafica articoli.
        /// </summary>
        /// <param name="anagraficaArticoli">The anagrafica articoli.</param>
        public void InsertAnagraficaArticoli(AnagraficaArticoli anagraficaArticoli)
        {
            // Only these six columns are written; unmisura, the coefficient columns and the VAT
            // code read by the lookups below are not set by this statement.
            string cmd = "INSERT INTO ARTANAG \r\n                         (codice, descrizione, famiglia, codreparto, codiceint, codazienda)\r\n                         VALUES (@codice,@descrizione,@famiglia,@codreparto,@codiceint,@codazienda)";
            using (SqlConnection connection = new SqlConnection(this.ConnectionString))
            {
                // Nothing here catches exceptions, so a failed open or a rejected insert surfaces
                // to the caller as a SqlException, unlike the read methods which log and return
                // null.
                SqlCommand myCommand = new SqlCommand(cmd, connection);
                myCommand.Parameters.AddWithValue("@codice", anagraficaArticoli.Codice ?? string.Empty);
                myCommand.Parameters.AddWithValue("@descrizione", anagraficaArticoli.Descrizione ?? string.Empty);
                myCommand.Parameters.AddWithValue("@famiglia", anagraficaArticoli.Famiglia ?? string.Empty);
                // CodiceReparto is passed without a null fallback, unlike the string fields, which
                // each become an empty string when null.
                myCommand.Parameters.AddWithValue("@codreparto", anagraficaArticoli.CodiceReparto);
                myCommand.Parameters.AddWithValue("@codiceint", anagraficaArticoli.CodiceInterno ?? string.Empty);
                myCommand.Parameters.AddWithValue("@codazienda", anagraficaArticoli.CodiceAzienda ?? string.Empty);
                // The connection is opened through the command's Connection property, which is the
                // same object the using block disposes.
                myCommand.Connection.Open();
                myCommand.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Inserts num generated article rows over one open connection, one statement per row, with
        /// i running from 20001 to 20000 + num; a num of zero or less inserts nothing. For num = 3
        /// the loop runs for i = 20001, 20002 and 20003.
        /// </summary>
        public void InsertMultiAnagraficaArticoli(int num)
        {
            using (SqlConnection connection = new SqlConnection(this.ConnectionString))
            {
                connection.Open();
                for (int i = 20001; i < 20001 + num; i++)
                {


                    // Each statement is built from literal values: code, description and internal
                    // code are fixed prefixes followed by i, while family, department and company
                    // code are the same constants for every row, so a second call with the same
                    // num produces the same codes again.
                    StringBuilder sb = new StringBuilder();
                    sb.Append("INSERT INTO ARTANAG \r\n                                    (codice, descrizione, famiglia, codreparto, codiceint, codazienda)\r\n                                    VALUES ('");
                    sb.Append("XXX");
                    sb.Append(i);
                    sb.Append("','");
                    sb.Append("Decrizione");
                    sb.Append(i);
                    sb.Append("','");
                    sb.Append("002");
                    sb.Append("',");
                    sb.Append("2");
                    sb.Append(",'");
                    sb.Append("zzzINT");
                    sb.Append(i);
                    sb.Append("','");
                    sb.Append("ALBEDEX");
                    sb.Append("')");


                    // Every row gets a fresh command on the shared connection that stays open for
                    // the whole loop.
                    SqlCommand myCommand = new SqlCommand(sb.ToString(), connection);

                    // Statements run one at a time without a transaction, so a failure partway
                    // through leaves the earlier rows inserted and the exception propagates out of
                    // the method.
                    myCommand.ExecuteNonQuery();
                }
                }
            
        }


        /// <summary>
        /// Returns every article of the instance's company in the order the server returns them: an
        /// empty list when none match, null only after a logged exception.
        /// </summary>
        public List<AnagraficaArticoli> GetAnagraficaArticoli()
        {

            try
            {
                List<AnagraficaArticoli> anagraficaArticoliList = new List<AnagraficaArticoli>();
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {
                    connection.Open();
                    // Only six columns are selected, so the price, packing, weight and VAT
                    // properties filled by the single-article lookups keep their defaults on these
                    // objects.
                    string sql = "select codice, descrizione, famiglia, codreparto, codiceint, unmisura from ARTANAG" +
                                   " where codazienda=@codiceAzienda";

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        command.Parameters.AddWithValue("@codiceAzienda", this.CodiceAzienda ?? string.Empty);

                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {

                            while (dataReader.Read())
                            {
                                AnagraficaArticoli anagraficaArticoli = new AnagraficaArticoli();

                                anagraficaArticoli.Codice = dataReader[0] as string;
                                anagraficaArticoli.Descrizione = dataReader[1] as string;
                                anagraficaArticoli.Famiglia = dataReader[2] as string;
                                // A null department code, or one not stored as int, gives 0,
                                // because the as int? cast yields null and the fallback applies.
                                anagraficaArticoli.CodiceReparto = (dataReader[3] as int?) ?? 0;
                                anagraficaArticoli.CodiceInterno = dataReader[4] as string;
                                anagraficaArticoli.UnitaMisura = dataReader[5] as string;
                                anagraficaArticoliList.Add(anagraficaArticoli);
                            }

                            return anagraficaArticoliList;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ex.LogFile(true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Looks up one article by its code within the instance's company, adding VAT code, a cost
        /// and packing figures taken from the supplier table artforn; returns null when no article
        /// matches or after a logged error.
        /// </summary>
        public AnagraficaArticoli GetAnagraficaArticoli(string codiceArticolo)
        {

            try
            {
                // Today's date as yyyyMMdd text is placed into the subqueries so that only
                // supplier rows last updated on or before today count, newest first.
                string date = DateTime.Now.ToString("yyyyMMdd");
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {


                    connection.Open();

                    // The select list has fourteen columns, ordinals 0 to 13. costo takes the
                    // first prezzoeuro row found for the internal code, without the date filter
                    // used by the other subqueries. PezziXCartone uses the latest pzcar up to
                    // today unless it is missing or zero, when coefficienti1 is used instead: a
                    // latest pzcar of 12 gives 12, while no supplier row makes the coalesce 0 and
                    // so gives coefficienti1. CartoneXStrato and CartoneXPedana take the latest
                    // carstr and carped, or 0 when there is no row.
                    string sql = "select codice, descrizione, famiglia, codreparto, codiceint, unmisura,coefficienti1,coefficienti2,coefficienti3,codiva,\r\n" +
                        "(select top 1 prezzoeuro  from artforn  where codiceintart=ARTANAG.codiceint) as costo,\r\n" +
                        "(case \r\n" +
                        "when coalesce((select top 1 artforn.pzcar  from artforn  where dtultagg <='" + date + "' and codiceintart=ARTANAG.codiceint order by dtultagg desc), 0) = 0 " +
                        "then coefficienti1\r\n" +
                        "else coalesce((select top 1 artforn.pzcar  from artforn  where dtultagg <='" + date + "' and codiceintart=ARTANAG.codiceint order by dtultagg desc), 0) \r\n" +
                        "end) as PezziXCartone,\r\n" +
                        "coalesce((select top 1 artforn.carstr  from artforn  where dtultagg <= '" + date + "' and codiceintart=ARTANAG.codiceint order by dtultagg desc),0) as CartoneXStrato,\r\n" +
                        "coalesce((select top 1 artforn.carped  from artforn  where dtultagg <= '" + date + "' and codiceintart=ARTANAG.codiceint order by dtultagg desc),0) as CartoneXPedana\r\n" +
                          " from ARTANAG where codazienda=@codiceAzienda and codice=@codiceArticolo";

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        // The company filter comes from the instance, so the same article code can
                        // be looked up for different companies only through differently configured
                        // instances.
                        command.Parameters.AddWithValue("@codiceAzienda", this.CodiceAzienda ?? string.Empty);
                        command.Parameters.AddWithValue("@codiceArticolo", codiceArticolo ?? string.Empty);

                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {

                            if (dataReader.Read())
                            {
                                AnagraficaArticoli anagraficaArticoli = new AnagraficaArticoli();

                                anagraficaArticoli.Codice = dataReader[0] as string;
                                anagraficaArticoli.Descrizione = dataReader[1] as string;
                                anagraficaArticoli.Famiglia = dataReader[2] as string;
                                anagraficaArticoli.CodiceReparto = (dataReader[3] as int?) ?? 0;
                                anagraficaArticoli.CodiceInterno = dataReader[4] as string;
                                anagraficaArticoli.UnitaMisura = dataReader[5] as string;
                                // Ordinals 6 and 8 are not read: Peso comes from coefficienti2 at
                                // ordinal 7, and PezziXStrato and PezziXPedana are filled from the
                                // CartoneXStrato and CartoneXPedana columns. Each numeric value
                                // uses as with a fallback of 0, so a null, or a value whose boxed
                                // type is not the one named, reads as 0.
                                anagraficaArticoli.Peso = (dataReader[7] as double?) ?? 0;
                                anagraficaArticoli.CodiceIva = dataReader[9] as string;
                                anagraficaArticoli.Costo = (dataReader[10] as double?) ?? 0;
                                anagraficaArticoli.PezziXCartone = (dataReader[11] as double?) ?? 0;
                                anagraficaArticoli.PezziXStrato = (dataReader[12] as double?) ?? 0;
                                anagraficaArticoli.PezziXPedana = (dataReader[13] as int?) ?? 0;

                                return anagraficaArticoli;
                            }
                        }
                    }
                }
            }
            catch (Exception ex) { 
                ex.LogFile(true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Runs the same query and column mapping as the code-based lookup but matches on the
        /// internal code codiceint, so the two select lists and ordinal mappings must be changed
        /// together.
        /// </summary>
        public AnagraficaArticoli GetAnagraficaArticoliByCodiceInterno(string codiceInternoArticolo)
        {

            try
            {
                string date = DateTime.Now.ToString("yyyyMMdd");
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {


                    connection.Open();

                    string sql = "select codice, descrizione, famiglia, codreparto, codiceint, unmisura,coefficienti1,coefficienti2,coefficienti3,codiva,\r\n" +
                        "(select top 1 prezzoeuro  from artforn  where codiceintart=ARTANAG.codiceint) as costo,\r\n" +
                        "(case \r\n" +
                        "when coalesce((select top 1 artforn.pzcar  from artforn  where dtultagg <='" + date + "' and codiceintart=ARTANAG.codiceint order by dtultagg desc), 0) = 0 " +
                        "then coefficienti1\r\n" +
                        "else coalesce((select top 1 artforn.pzcar  from artforn  where dtultagg <='" + date + "' and codiceintart=ARTANAG.codiceint order by dtultagg desc), 0) \r\n" +
                        "end) as PezziXCartone,\r\n" +
                        "coalesce((select top 1 artforn.carstr  from artforn  where dtultagg <= '" + date + "' and codiceintart=ARTANAG.codiceint order by dtultagg desc),0) as CartoneXStrato,\r\n" +
                        "coalesce((select top 1 artforn.carped  from artforn  where dtultagg <= '" + date + "' and codiceintart=ARTANAG.codiceint order by dtultagg desc),0) as CartoneXPedana\r\n" +
                          " from ARTANAG where codazienda=@codiceAzienda and codiceint=@codiceInternoArticolo";

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        command.Parameters.AddWithValue("@codiceAzienda", this.CodiceAzienda ?? string.Empty);
                        command.Parameters.AddWithValue("@codiceInternoArticolo", codiceInternoArticolo ?? string.Empty);

                        // With no article for the internal code in this company the if below is
                        // skipped and the method returns null.
                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {

                            if (dataReader.Read())
                            {
                                AnagraficaArticoli anagraficaArticoli = new AnagraficaArticoli();

                                anagraficaArticoli.Codice = dataReader[0] as string;
                                anagraficaArticoli.Descrizione = dataReader[1] as string;
                                anagraficaArticoli.Famiglia = dataReader[2] as string;
                                anagraficaArticoli.CodiceReparto = (dataReader[3] as int?) ?? 0;
                                anagraficaArticoli.CodiceInterno = dataReader[4] as string;
                                anagraficaArticoli.UnitaMisura = dataReader[5] as string;
                                anagraficaArticoli.Peso = (dataReader[7] as double?) ?? 0;
                                anagraficaArticoli.CodiceIva = dataReader[9] as string;
                                anagraficaArticoli.Costo = (dataReader[10] as double?) ?? 0;
                                anagraficaArticoli.PezziXCartone = (dataReader[11] as double?) ?? 0;
                                anagraficaArticoli.PezziXStrato = (dataReader[12] as double?) ?? 0;
                                anagraficaArticoli.PezziXPedana = (dataReader[13] as int?) ?? 0;

                                return anagraficaArticoli;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ex.LogFile(true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Gets the listino articolo.
        /// </summary>
        /// <param name="codiceInternoArticolo">The codice interno articolo.</param>
        /// <param name="data">The data.</param>
        /// <param name="codiceCliente">The codice cliente.</param>
        /// <param name="promo">-1 per escludere le promo, 1 per includere, 0 per considerare solo le promo </param>
        /// <returns>The <see cref="ArticoloListino"/>.</returns>
        public ArticoloListino GetListinoArticolo(string codiceInternoArticolo, DateTime data, string codiceCliente, int promo = -1, string listino = "")
        {
            try
            {
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {
                    connection.Open();

                    // Arguments are passed by position in the order article, listino, data,
                    // cliente, promo, so this order must match the procedure's parameter order,
                    // not the C# signature, where listino comes last.
                    string sql = "exec Usp_ListinoArticolo " +
                        "@codiceInternoArticolo," +
                        "@listino," +
                        "@data," +
                        "@codiceCliente," +
                        "@promo";

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        // Unlike most lookups here, the article and customer codes are added
                        // without an empty-string fallback.
                        command.Parameters.AddWithValue("@codiceInternoArticolo", codiceInternoArticolo);
                        // A null listino is turned into an empty string so that parameter always
                        // has a value; an empty argument stays empty.
                        if (string.IsNullOrEmpty(listino))
                        {
                            listino = string.Empty;
                        }
                        command.Parameters.AddWithValue("@listino", listino);
                        // The caller's DateTime is sent unchanged, including any time part.
                        command.Parameters.AddWithValue("@data", data);
                        command.Parameters.AddWithValue("@codiceCliente", codiceCliente);
                        command.Parameters.AddWithValue("@promo", promo);

                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            if (dataReader.Read())
                            {
                                ArticoloListino articoloListino = new ArticoloListino();
                                // Result ordinals: 0 internal code, 1 price, 2 to 6 the five
                                // discounts, 7 the price-list row id; a missing or differently
                                // typed number becomes 0.
                                articoloListino.CodiceArticoloInterno = (dataReader[0] as string);
                                articoloListino.Prezzo = (dataReader[1] as double?) ?? 0;
                                articoloListino.Sconto1 = (dataReader[2] as double?) ?? 0;
                                articoloListino.Sconto2 = (dataReader[3] as double?) ?? 0;
                                articoloListino.Sconto3 = (dataReader[4] as double?) ?? 0;
                                articoloListino.Sconto4 = (dataReader[5] as double?) ?? 0;
                                articoloListino.Sconto5 = (dataReader[6] as double?) ?? 0;
                                articoloListino.IDArticoloListino = (dataReader[7] as int?) ?? 0;
                                return articoloListino;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ex.LogFile(true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Reads one ARTLIST row by its progressivo key and returns the same shape as the
        /// procedure-based overload, or null when no row matches or after a logged error.
        /// </summary>
        public ArticoloListino GetListinoArticolo(int progressivo)
        {
            try
            {
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {
                    connection.Open();

                    // progressivo is an int, so its decimal text is appended directly into the
                    // statement; top 1 limits the result to a single row even if the key appears
                    // more than once.
                    string sql = "select top 1 codiceintart, prezzoeuro,sconto1,sconto2,sconto3,sconto4,sconto5,progressivo" +
                                 " from ARTLIST where progressivo=" + progressivo;

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            if (dataReader.Read())
                            {
                                ArticoloListino articoloListino = new ArticoloListino();
                                articoloListino.CodiceArticoloInterno = (dataReader[0] as string);
                                articoloListino.Prezzo = (dataReader[1] as double?) ?? 0;
                                articoloListino.Sconto1 = (dataReader[2] as double?) ?? 0;
                                articoloListino.Sconto2 = (dataReader[3] as double?) ?? 0;
                                articoloListino.Sconto3 = (dataReader[4] as double?) ?? 0;
                                articoloListino.Sconto4 = (dataReader[5] as double?) ?? 0;
                                articoloListino.Sconto5 = (dataReader[6] as double?) ?? 0;
                                articoloListino.IDArticoloListino = (dataReader[7] as int?) ?? 0;
                                return articoloListino;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ex.LogFile(true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Lists every price-list entry the procedure Usp_ListiniClienteArticolo returns for an
        /// article and customer at the current moment: an empty list means no entries, null means
        /// an exception was logged.
        /// </summary>
        public List<ArticoloListino> GetListiniArticolo(string codiceInternoArticolo, string codiceCliente)
        {
            try
            {
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {
                    connection.Open();
                    List<ArticoloListino> listiniArticolo = new List<ArticoloListino>();
                    string sql = "exec Usp_ListiniClienteArticolo @codiceInternoArticolo,@codiceCliente,@data";

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        command.Parameters.AddWithValue("@codiceInternoArticolo", codiceInternoArticolo ?? string.Empty);
                        command.Parameters.AddWithValue("@codiceCliente", codiceCliente ?? string.Empty);
                        // The date argument is DateTime.Now with its time of day, not today at
                        // midnight.
                        command.Parameters.AddWithValue("@data", DateTime.Now);

                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            while (dataReader.Read())
                            {
                                ArticoloListino articoloListino = new ArticoloListino();
                                // This procedure's rows start with a description and a price-list
                                // code, shifting the later columns by two compared with
                                // GetListinoArticolo: price at ordinal 3, discounts at 4 to 8, row
                                // id at 9.
                                articoloListino.Descrizione = dataReader[0] as string;
                                articoloListino.CodiceArticoloInterno = dataReader[1] as string;
                                articoloListino.Listino = dataReader[2] as string;
                                articoloListino.Prezzo = (dataReader[3] as double?) ?? 0;
                                articoloListino.Sconto1 = (dataReader[4] as double?) ?? 0;
                                articoloListino.Sconto2 = (dataReader[5] as double?) ?? 0;
                                articoloListino.Sconto3 = (dataReader[6] as double?) ?? 0;
                                articoloListino.Sconto4 = (dataReader[7] as double?) ?? 0;
                                articoloListino.Sconto5 = (dataReader[8] as double?) ?? 0;
                                articoloListino.IDArticoloListino = (dataReader[9] as int?) ?? 0;

                                listiniArticolo.Add(articoloListino);
                            }
                            return listiniArticolo;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ex.LogFile(true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
            return null;
        }

        /// <summary>
        /// Returns the type code of an article found by internal code in the instance's company, or
        /// null when there is no such article or after a logged error.
        /// </summary>
        public string GetTipoArticolo(string codiceInternoArticolo)
        {
            try
            {
                string date = DateTime.Now.ToString("yyyyMMdd");
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {
                    connection.Open();

                    // The CASE maps both NULL and an empty value to 'N', so a found article always
                    // yields a non-empty string; with SQL Server's padded comparison a value of
                    // only spaces also equals '' and becomes 'N'.
                    string sql = "select (case when  TipoArt is null then 'N'\r\n" +
			                                    "when TipoArt ='' then 'N'\r\n" +
			                                    "else TipoArt\r\n" +
		                                    "end) as TipoArt\r\n" +
                                     " from ARTANAG where codazienda=@codiceAzienda and codiceint=@codiceInternoArticolo";

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        command.Parameters.AddWithValue("@codiceAzienda", this.CodiceAzienda ?? string.Empty);
                        command.Parameters.AddWithValue("@codiceInternoArticolo", codiceInternoArticolo ?? string.Empty);

                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            if (dataReader.Read())
                            {
                                // Only the first matching row is used if the internal code occurs
                                // more than once for the company.
                                string tipoArt = dataReader[0] as string;
                                return tipoArt;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ex.LogFile(true, Assembly.GetExecutingAssembly(), LogType.Error);
            }

            return null;
        }

        /// <summary>
        /// Finds the supplier entry for an internal code whose update date is the latest one not
        /// after today; unlike the article queries, artforn is not filtered by company.
        /// </summary>
        public ArticoloFornitore GetArticoloFornitore(string codiceInternoArticolo)
        {
            // The date is taken once, before the query, in the same yyyyMMdd text form the article
            // lookups use for artforn.
            string date = DateTime.Now.ToString("yyyyMMdd");
            try
            {
                using (SqlConnection connection = new SqlConnection(this.ConnectionString))
                {
                    connection.Open();
                    // With top 1 and dtultagg descending, the newest row dated up to today wins
                    // and rows dated later are ignored: given rows from yesterday and from last
                    // month, yesterday's is returned.
                    string sql = "select top 1 prezzoeuro,codiceartforn,codiceforn,codiceintart " +
                                 " from artforn " +
                                 "where dtultagg <= '" + date + "'" +
                                 " and codiceintart = @codiceInternoArticolo order by dtultagg desc ";

                    using (SqlCommand command = new SqlCommand(sql, connection))
                    {
                        command.Parameters.AddWithValue("@codiceInternoArticolo", codiceInternoArticolo ?? string.Empty);

                        using (SqlDataReader dataReader = command.ExecuteReader())
                        {
                            if (dataReader.Read())
                            {
                                ArticoloFornitore articoloFornitore = new ArticoloFornitore();
                                // Ordinals follow the select list: price, supplier article code,
                                // supplier code, internal article code; a missing price reads as
                                // 0.
                                articoloFornitore.Prezzo = (dataReader[0] as double?) ?? 0;
                                articoloFornitore.CodiceArticoloFornitore = (dataReader[1] as string);
                                articoloFornitore.CodiceFornitore = (dataReader[2] as string);
                                articoloFornitore.CodiceInternoArticolo = (dataReader[3] as string);

                                return articoloFornitore;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ex.LogFile(true, Assembly.GetExecutingAssembly(), LogType.Error);
            }

            return null;
        }

        /// <summary>
        /// Adds a totals row in ARTTOTA for an internal code, warehouse and year, writing only
        /// these three columns with nulls sent as empty strings.
        /// </summary>
        public void InsertArticoliTotali(string codiceInternoArticolo, string magazzino, string anno)
        {
            try
            {
                string sql = "INSERT INTO ARTTOTA\r\n" +
                              "(codiceintart,magazzino,anno)\r\n" +
                               "VALUES(@codiceInternoArticolo,@magazzino,@anno)";
               using (SqlConnection connection = new SqlConnection(this.ConnectionString))
               {
                   // The command is opened through its Connection property, the same connection
                   // the using block disposes.
                   SqlCommand myCommand = new SqlCommand(sql, connection);
                   myCommand.Parameters.AddWithValue("@codiceInternoArticolo", codiceInternoArticolo ?? string.Empty);
                   myCommand.Parameters.AddWithValue("@magazzino", magazzino ?? string.Empty);
                   myCommand.Parameters.AddWithValue("@anno", anno ?? string.Empty);
                   myCommand.Connection.Open();
                   myCommand.ExecuteNonQuery();
               }  
            }
            catch (Exception ex)
            {
                // Exceptions are logged and swallowed and the method returns void, so a caller
                // gets no signal that the insert failed.
                ex.LogFile(true, Assembly.GetExecutingAssembly(), LogType.Error);
            }
        }
    }
}
