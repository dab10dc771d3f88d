/*
 * Plain settable record holding a user's identity, expiry date and connection string, with no
 * change notification.
 */
using System;

namespace Elvelix.DataModel.CloudModel
{
    public class AnagraficaUtente
    {
        public int IDUtente { get; set; }
        public string RagioneSociale { get; set; }
        public string CodiceUtente { get; set; }
        public DateTime DataScadenza { get; set; }
        public string ConnectionString { get; set; }
    }
}
