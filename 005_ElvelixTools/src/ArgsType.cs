/*
 * Holds the settings of one program run as plain properties, which ExtractArgs.Estrai fills from
 * "/xx:value" command-line switches or from a parameter file. Properties that get no matching
 * switch keep their defaults: null for the strings and 0 for the two ints.
 */
namespace Elvelix.Tools
{
    public class ArgsType
    {
        public string Azienda { get; set; }
        public string RagioneSocialeAzienda { get; set; }
        public string NomeReport { get; set; }
        public string LayoutReport { get; set; }
        public string PrinterName { get; set; }
        /// <summary>
        /// Estrai fills this through int.Parse, so a non-numeric /nc: value makes the whole parse
        /// throw rather than leaving 0.
        /// </summary>
        public int NumeroCopie { get; set; }
        public string ConnectionString { get; set; }
        public string Licenza { get; set; }
        public int IDOperatore { get; set; }
        public string Programma { get; set; }
        public string IDDocumento { get; set; }
        public string TipoDocumento { get; set; }
        public string CodiceFornitore { get; set; }
        public string CodiceCliente { get; set; }
        public string CodiceAgente { get; set; }
        /// <summary>
        /// The dates stay as the raw text given after the switch, and nothing here checks or parses
        /// them.
        /// </summary>
        public string DataInizio { get; set; }
        public string DataFine { get; set; }
        public string DataInizioPrecedente { get; set; }
        public string DataFinePrecedente { get; set; }
        /// <summary>
        /// Estrai removes every double quote from this value and from the other three file and path
        /// values, so quoted paths arrive without their quotes.
        /// </summary>
        public string PathFileInput { get; set; }
        public string FileInput { get; set; }
        public string PathFileOutput { get; set; }
        public string FileOutput { get; set; }
        public string User { get; set; }
        public string ParametersPath { get; set; }
        public string TipoVendita { get; set; }
        public string Omaggio { get; set; }
        public string TipoImportazione { get; set; }
        public string TipoEsportazione { get; set; }
        public string CodiceMittente { get; set; }
        public string RiferimentoMittente { get; set; }
        public string CodiceMagazzino { get; set; }
        public string CodicePagamento { get; set; }
        public string CodiceSpedizione { get; set; }
        public string TestSpedizione { get; set; }
        public string CodiceLinea { get; set; }
        public string PuntoVendita { get; set; }
        public string Type { get; set; }
        public string Install { get; set; }
    }
}
