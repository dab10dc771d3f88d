/*
 * Carries one row of article sales figures (date, quantities, prices, cost and margin) as a Catel
 * savable model. Through its base class the object can be written to and read back from a stream,
 * and it raises change notifications. Thirteen of its nineteen properties carry
 * [Display(AutoGenerateField = false)], which tells UI components that honor DataAnnotations not
 * to generate a column or field for them. That leaves only Data, Descrizione, Quantita, Prezzo,
 * Famiglia and Reparto for auto-generation. The ValidationResult alias settles the name clash
 * between the Catel and DataAnnotations namespaces in favor of Catel's type.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using Catel.Data;
using ValidationResult = Catel.Data.ValidationResult;

namespace Elvelix.DataModel.StoreProcedureModel
{
    /// <summary>
    /// The generic argument names this class itself, so the base's load helpers return
    /// StatisticheVendita instances. The protected serialization constructor below pairs with the
    /// attribute.
    /// </summary>
    [Serializable]
    public class StatisticheVendita : SavableModelBase<StatisticheVendita>
    {
        #region Properties
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string));

        /// <summary>
        /// Hidden only from generated columns and forms. The value is still stored, bound and saved
        /// like any other registered property.
        /// </summary>
        [Display(AutoGenerateField = false)]
        public string CodiceInternoArticolo
        {
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        public static readonly PropertyData CodiceArticoloProperty = RegisterProperty("CodiceArticolo", typeof(string));

        [Display(AutoGenerateField = false)]
        public string CodiceArticolo
        {
            get { return GetValue<string>(CodiceArticoloProperty); }
            set { SetValue(CodiceArticoloProperty, value); }
        }

        /// <summary>
        /// A DateTime value, so an unset Data reads as DateTime.MinValue.
        /// </summary>
        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof (DateTime));

        public DateTime Data
        {
            get { return GetValue<DateTime>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof(string));

        public string Descrizione
        {
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
        }

        /// <summary>
        /// Quantities and prices use double, unlike the decimal amounts in the customer statistics
        /// model. Sums over many rows can carry binary rounding; for example, 0.1 + 0.2 gives
        /// 0.30000000000000004.
        /// </summary>
        public static readonly PropertyData QuantitaProperty = RegisterProperty("Quantita", typeof(double));

        public double Quantita
        {
            get { return GetValue<double>(QuantitaProperty); }
            set { SetValue(QuantitaProperty, value); }
        }

        public static readonly PropertyData PrezzoProperty = RegisterProperty("Prezzo", typeof (double));

        public double Prezzo
        {
            get { return GetValue<double>(PrezzoProperty); }
            set { SetValue(PrezzoProperty, value); }
        }

        public static readonly PropertyData QuantitaPromozioneProperty = RegisterProperty("QuantitaPromozione", typeof (double));
        [Display(AutoGenerateField = false)]
        public double QuantitaPromozione
        {
            get { return GetValue<double>(QuantitaPromozioneProperty); }
            set { SetValue(QuantitaPromozioneProperty, value); }
        }

        public static readonly PropertyData PrezzoPromozioneProperty = RegisterProperty("PrezzoPromozione", typeof (double));
        [Display(AutoGenerateField = false)]
        public double PrezzoPromozione
        {
            get { return GetValue<double>(PrezzoPromozioneProperty); }
            set { SetValue(PrezzoPromozioneProperty, value); }
        }

        /// <summary>
        /// Stored as given; the model does not derive it from QuantitaPromozione or
        /// PrezzoPromozione.
        /// </summary>
        public static readonly PropertyData IncidenzaPromozioneProperty = RegisterProperty("IncidenzaPromozione", typeof (double));
        [Display(AutoGenerateField = false)]
        public double IncidenzaPromozione
        {
            get { return GetValue<double>(IncidenzaPromozioneProperty); }
            set { SetValue(IncidenzaPromozioneProperty, value); }
        }

        public static readonly PropertyData CostoProperty = RegisterProperty("Costo", typeof (double));
        [Display(AutoGenerateField = false)]
        public double Costo
        {
            get { return GetValue<double>(CostoProperty); }
            set { SetValue(CostoProperty, value); }
        }

        /// <summary>
        /// Utile and UtilePercentuale are not computed from Prezzo, Quantita and Costo here.
        /// Whatever fills the row must set them, otherwise both read 0.
        /// </summary>
        public static readonly PropertyData UtileProperty = RegisterProperty("Utile", typeof (double));
        [Display(AutoGenerateField = false)]
        public double Utile
        {
            get { return GetValue<double>(UtileProperty); }
            set { SetValue(UtileProperty, value); }
        }

        public static readonly PropertyData UtilePercentualeProperty = RegisterProperty("UtilePercentuale", typeof (double));
        [Display(AutoGenerateField = false)]
        public double UtilePercentuale
        {
            get { return GetValue<double>(UtilePercentualeProperty); }
            set { SetValue(UtilePercentualeProperty, value); }
        }

        public static readonly PropertyData FamigliaProperty = RegisterProperty("Famiglia", typeof(string));

        public string Famiglia
        {
            get { return GetValue<string>(FamigliaProperty); }
            set { SetValue(FamigliaProperty, value); }
        }

        public static readonly PropertyData ClienteFornitoreProperty = RegisterProperty("ClienteFornitore", typeof (string));
        [Display(AutoGenerateField = false)]
        public string ClienteFornitore
        {
            get { return GetValue<string>(ClienteFornitoreProperty); }
            set { SetValue(ClienteFornitoreProperty, value); }
        }

        public static readonly PropertyData ClienteDestinazioneProperty = RegisterProperty("ClienteDestinazione", typeof (string));
        [Display(AutoGenerateField = false)]
        public string ClienteDestinazione
        {
            get { return GetValue<string>(ClienteDestinazioneProperty); }
            set { SetValue(ClienteDestinazioneProperty, value); }
        }

        public static readonly PropertyData MagazzinoProperty = RegisterProperty("Magazzino", typeof (string));
        [Display(AutoGenerateField = false)]
        public string Magazzino
        {
            get { return GetValue<string>(MagazzinoProperty); }
            set { SetValue(MagazzinoProperty, value); }
        }

        public static readonly PropertyData RepartoProperty = RegisterProperty("Reparto", typeof(string));

        public string Reparto
        {
            get { return GetValue<string>(RepartoProperty); }
            set { SetValue(RepartoProperty, value); }
        }

        /// <summary>
        /// Registered as double, so this code comes back as a floating-point number, and an unset
        /// one reads 0.
        /// </summary>
        public static readonly PropertyData CodiceInternoMovimentoProperty = RegisterProperty("CodiceInternoMovimento", typeof (double));
        [Display(AutoGenerateField = false)]
        public double CodiceInternoMovimento
        {
            get { return GetValue<double>(CodiceInternoMovimentoProperty); }
            set { SetValue(CodiceInternoMovimentoProperty, value); }
        }

        public static readonly PropertyData FornitoreProperty = RegisterProperty("Fornitore", typeof (string));
        [Display(AutoGenerateField = false)]
        public string Fornitore
        {
            get { return GetValue<string>(FornitoreProperty); }
            set { SetValue(FornitoreProperty, value); }
        }
        #endregion
        #region Constructors and destructors
        public StatisticheVendita()
        {
            
        }

        /// <summary>
        /// Deserialization constructor for the [Serializable] type. It hands info and context to
        /// the base so the registered property values are restored.
        /// </summary>
        protected StatisticheVendita(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion
    }
}
