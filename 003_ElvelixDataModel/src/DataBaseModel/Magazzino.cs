namespace Elvelix.DataModel.DataBaseModel
{
    using Catel.Data;
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;

    /// <summary>
    /// Magazzino data model.
    /// </summary>
    [Serializable]
    public class Magazzino : ModelBase
    {
        #region Constructors
		/// <summary>
		/// Initializes a new instance of the <see cref="Magazzino"/> class.
		/// </summary>
		public Magazzino()
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="Magazzino"/> class, which is used
        /// for serialization. Do not use this constructor to create a new instance.
        /// </summary>
        /// <param name="info">The <see cref="SerializationInfo"/> that holds the serialized object data.</param>
        /// <param name="context">The <see cref="StreamingContext"/> that contains contextual information about the source or destination.</param>
        protected Magazzino(SerializationInfo info, StreamingContext context)
            : base(info, context)
        { }
		#endregion
		#region Properties
        /// <summary>
		/// Gets or sets the <see cref="IDMagazzino"/>.
        /// </summary>
        public int IDMagazzino
        {
            // Values live in the Catel property bag, looked up through IDMagazzinoProperty. That
            // field is declared further down, but static initializers run before any instance
            // exists, so it is registered by the time this getter runs. The type given to
            // RegisterProperty must stay typeof(int), matching GetValue<int> here, so stored and
            // read values agree.
            get { return GetValue<int>(IDMagazzinoProperty); }
            // SetValue goes through Catel, which raises PropertyChanged for this property and
            // marks the model as changed. ValidateFields and ValidateBusinessRules add nothing, so
            // zero, negative or repeated ids are accepted.
            set { SetValue(IDMagazzinoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="DescrizioneMagazzino"/>.
        /// </summary>
        public string DescrizioneMagazzino
        {
            // The string passed to RegisterProperty must equal the property name, because Catel
            // resolves the stored value by that name. Renaming one without the other breaks reads,
            // writes and change notification.
            get { return GetValue<string>(DescrizioneMagazzinoProperty); }
            // Registered with a null default, so a new instance reads null here, not an empty
            // string. Callers that concatenate or trim must allow for that.
            set { SetValue(DescrizioneMagazzinoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="CodiceMagazzino"/>.
        /// </summary>
        public string CodiceMagazzino
        {
            // No format, length or uniqueness rule is applied to the code in this class. Two
            // instances may carry the same CodiceMagazzino.
            get { return GetValue<string>(CodiceMagazzinoProperty); }
            set { SetValue(CodiceMagazzinoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Indirizzo"/>.
        /// </summary>
        public string Indirizzo
        {
            // Indirizzo and IndirizzoAzienda are independent properties. Setting the warehouse
            // address never copies it into the company one, nor the other way.
            get { return GetValue<string>(IndirizzoProperty); }
            set { SetValue(IndirizzoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Cap"/>.
        /// </summary>
        public string Cap
        {
            get { return GetValue<string>(CapProperty); }
            set { SetValue(CapProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Localita"/>.
        /// </summary>
        public string Localita
        {
            get { return GetValue<string>(LocalitaProperty); }
            set { SetValue(LocalitaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="CodiceAziendaProprietaria"/>.
        /// </summary>
        public string CodiceAziendaProprietaria
        {
            // Held as plain text. Nothing here checks it against RagioneSocialeAzienda or any
            // other record, so the company fields can disagree.
            get { return GetValue<string>(CodiceAziendaProprietariaProperty); }
            set { SetValue(CodiceAziendaProprietariaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="RagioneSocialeAzienda"/>.
        /// </summary>
        public string RagioneSocialeAzienda
        {
            get { return GetValue<string>(RagioneSocialeAziendaProperty); }
            set { SetValue(RagioneSocialeAziendaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="IndirizzoAzienda"/>.
        /// </summary>
        public string IndirizzoAzienda
        {
            get { return GetValue<string>(IndirizzoAziendaProperty); }
            set { SetValue(IndirizzoAziendaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="CapAzienda"/>.
        /// </summary>
        public string CapAzienda
        {
            get { return GetValue<string>(CapAziendaProperty); }
            set { SetValue(CapAziendaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="CittaAzienda"/>.
        /// </summary>
        public string CittaAzienda
        {
            get { return GetValue<string>(CittaAziendaProperty); }
            set { SetValue(CittaAziendaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Interno1Telefono"/>.
        /// </summary>
        public string Interno1Telefono
        {
            // The five Interno*Telefono values are separate registered properties, not a
            // collection. Adding a sixth takes a new property and a new RegisterProperty field
            // with a matching name; there is no count to update.
            get { return GetValue<string>(Interno1TelefonoProperty); }
            set { SetValue(Interno1TelefonoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Interno2Telefono"/>.
        /// </summary>
        public string Interno2Telefono
        {
            get { return GetValue<string>(Interno2TelefonoProperty); }
            set { SetValue(Interno2TelefonoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Interno3Telefono"/>.
        /// </summary>
        public string Interno3Telefono
        {
            get { return GetValue<string>(Interno3TelefonoProperty); }
            set { SetValue(Interno3TelefonoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Interno4Telefono"/>.
        /// </summary>
        public string Interno4Telefono
        {
            get { return GetValue<string>(Interno4TelefonoProperty); }
            set { SetValue(Interno4TelefonoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Interno5Telefono"/>.
        /// </summary>
        public string Interno5Telefono
        {
            get { return GetValue<string>(Interno5TelefonoProperty); }
            set { SetValue(Interno5TelefonoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="DescrizioneInterno1"/>.
        /// </summary>
        public string DescrizioneInterno1
        {
            // Nothing in this class ties DescrizioneInterno1 to Interno1Telefono. Clearing or
            // changing one leaves the other as it was.
            get { return GetValue<string>(DescrizioneInterno1Property); }
            set { SetValue(DescrizioneInterno1Property, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="DescrizioneInterno2"/>.
        /// </summary>
        public string DescrizioneInterno2
        {
            get { return GetValue<string>(DescrizioneInterno2Property); }
            set { SetValue(DescrizioneInterno2Property, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="DescrizioneInterno3"/>.
        /// </summary>
        public string DescrizioneInterno3
        {
            get { return GetValue<string>(DescrizioneInterno3Property); }
            set { SetValue(DescrizioneInterno3Property, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="DescrizioneInterno4"/>.
        /// </summary>
        public string DescrizioneInterno4
        {
            get { return GetValue<string>(DescrizioneInterno4Property); }
            set { SetValue(DescrizioneInterno4Property, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="DescrizioneInterno5"/>.
        /// </summary>
        public string DescrizioneInterno5
        {
            get { return GetValue<string>(DescrizioneInterno5Property); }
            set { SetValue(DescrizioneInterno5Property, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="TipoGestione"/>.
        /// </summary>
        public string TipoGestione
        {
            // Free text with no list of allowed values checked. Any string, empty or null, is
            // stored as given.
            get { return GetValue<string>(TipoGestioneProperty); }
            set { SetValue(TipoGestioneProperty, value); }
        }

		#endregion 
		#region Methods
		/// <summary>
		/// Validates the fields.
		/// </summary>
		/// <param name="validationResults">The validation results, add additional results to this list.</param>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

		/// <summary>
		/// Validates the business rules.
		/// </summary>
		/// <param name="validationResults">The validation results, add additional results to this list.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
        #region Properties

		/// <summary>
		/// IDMagazzino property data.
		/// </summary>
        public static readonly PropertyData IDMagazzinoProperty = RegisterProperty("IDMagazzino", typeof(int), null);
		/// <summary>
		/// DescrizioneMagazzino property data.
		/// </summary>
        public static readonly PropertyData DescrizioneMagazzinoProperty = RegisterProperty("DescrizioneMagazzino", typeof(string), null);
		/// <summary>
		/// CodiceMagazzino property data.
		/// </summary>
        public static readonly PropertyData CodiceMagazzinoProperty = RegisterProperty("CodiceMagazzino", typeof(string), null);
		/// <summary>
		/// Indirizzo property data.
		/// </summary>
        public static readonly PropertyData IndirizzoProperty = RegisterProperty("Indirizzo", typeof(string), null);
		/// <summary>
		/// Cap property data.
		/// </summary>
        public static readonly PropertyData CapProperty = RegisterProperty("Cap", typeof(string), null);
		/// <summary>
		/// Localita property data.
		/// </summary>
        public static readonly PropertyData LocalitaProperty = RegisterProperty("Localita", typeof(string), null);
		/// <summary>
		/// CodiceAziendaProprietaria property data.
		/// </summary>
        public static readonly PropertyData CodiceAziendaProprietariaProperty = RegisterProperty("CodiceAziendaProprietaria", typeof(string), null);
		/// <summary>
		/// RagioneSocialeAzienda property data.
		/// </summary>
        public static readonly PropertyData RagioneSocialeAziendaProperty = RegisterProperty("RagioneSocialeAzienda", typeof(string), null);
		/// <summary>
		/// IndirizzoAzienda property data.
		/// </summary>
        public static readonly PropertyData IndirizzoAziendaProperty = RegisterProperty("IndirizzoAzienda", typeof(string), null);
		/// <summary>
		/// CapAzienda property data.
		/// </summary>
        public static readonly PropertyData CapAziendaProperty = RegisterProperty("CapAzienda", typeof(string), null);
		/// <summary>
		/// CittaAzienda property data.
		/// </summary>
        public static readonly PropertyData CittaAziendaProperty = RegisterProperty("CittaAzienda", typeof(string), null);
		/// <summary>
		/// Interno1Telefono property data.
		/// </summary>
        public static readonly PropertyData Interno1TelefonoProperty = RegisterProperty("Interno1Telefono", typeof(string), null);
		/// <summary>
		/// Interno2Telefono property data.
		/// </summary>
        public static readonly PropertyData Interno2TelefonoProperty = RegisterProperty("Interno2Telefono", typeof(string), null);
		/// <summary>
		/// Interno3Telefono property data.
		/// </summary>
        public static readonly PropertyData Interno3TelefonoProperty = RegisterProperty("Interno3Telefono", typeof(string), null);
		/// <summary>
		/// Interno4Telefono property data.
		/// </summary>
        public static readonly PropertyData Interno4TelefonoProperty = RegisterProperty("Interno4Telefono", typeof(string), null);
		/// <summary>
		/// Interno5Telefono property data.
		/// </summary>
        public static readonly PropertyData Interno5TelefonoProperty = RegisterProperty("Interno5Telefono", typeof(string), null);
		/// <summary>
		/// DescrizioneInterno1 property data.
		/// </summary>
        public static readonly PropertyData DescrizioneInterno1Property = RegisterProperty("DescrizioneInterno1", typeof(string), null);
		/// <summary>
		/// DescrizioneInterno2 property data.
		/// </summary>
        public static readonly PropertyData DescrizioneInterno2Property = RegisterProperty("DescrizioneInterno2", typeof(string), null);
		/// <summary>
		/// DescrizioneInterno3 property data.
		/// </summary>
        public static readonly PropertyData DescrizioneInterno3Property = RegisterProperty("DescrizioneInterno3", typeof(string), null);
		/// <summary>
		/// DescrizioneInterno4 property data.
		/// </summary>
        public static readonly PropertyData DescrizioneInterno4Property = RegisterProperty("DescrizioneInterno4", typeof(string), null);
		/// <summary>
		/// DescrizioneInterno5 property data.
		/// </summary>
        public static readonly PropertyData DescrizioneInterno5Property = RegisterProperty("DescrizioneInterno5", typeof(string), null);
		/// <summary>
		/// TipoGestione property data.
		/// </summary>
        public static readonly PropertyData TipoGestioneProperty = RegisterProperty("TipoGestione", typeof(string), null);
        #endregion
    }
}
