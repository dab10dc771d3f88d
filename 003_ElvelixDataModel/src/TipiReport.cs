/*
 * Plain data class for a report type, holding only a settable description and an empty
 * constructor.
 */
namespace Elvelix.DataModel
{
    public class TipiReport
    {
        #region Constructors
        /// <summary>
        /// Costruttore della classe.
        /// </summary>
        public TipiReport()
        { }
        #endregion

        #region [Proprietà]

        /// <summary>
        /// Auto-property without checks, so it stays null until assigned.
        /// </summary>
        public string Descrizione { get; set; }

        #endregion

    }
}
