namespace Elvelix.DataModel.DataBaseModel
{
    using Catel.Data;
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;

    /// <summary>
    /// MappaMagazzino data model.
    /// </summary>
    [Serializable]
    public class MappaMagazzino : ModelBase
    {
        #region Constructors
		/// <summary>
		/// Initializes a new instance of the <see cref="MappaMagazzino"/> class.
		/// </summary>
		public MappaMagazzino()
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="MappaMagazzino"/> class, which is used
        /// for serialization. Do not use this constructor to create a new instance.
        /// </summary>
        /// <param name="info">The <see cref="SerializationInfo"/> that holds the serialized object data.</param>
        /// <param name="context">The <see cref="StreamingContext"/> that contains contextual information about the source or destination.</param>
        protected MappaMagazzino(SerializationInfo info, StreamingContext context)
            : base(info, context)
        { }
		#endregion
		#region Properties
        /// <summary>
		/// Gets or sets the <see cref="IDMappa"/>.
        /// </summary>
        public int IDMappa
        {
            // Same pattern as the other data model. The value sits in the Catel property bag under
            // the name registered in IDMappaProperty, which is declared below and initialized
            // before any instance is built.
            get { return GetValue<int>(IDMappaProperty); }
            set { SetValue(IDMappaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="StatoRecord"/>.
        /// </summary>
        public string StatoRecord
        {
            // StatoRecord and Stato are separate properties. Changing one never updates the other.
            get { return GetValue<string>(StatoRecordProperty); }
            set { SetValue(StatoRecordProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="DataModifica"/>.
        /// </summary>
        public Nullable<DateTime> DataModifica
        {
            // Nullable, with a null default, so a new or unedited entry reads null. The class
            // never stamps this itself, and setting other properties leaves DataModifica
            // unchanged, so whoever edits an entry must set it.
            get { return GetValue<Nullable<DateTime>>(DataModificaProperty); }
            set { SetValue(DataModificaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="WorkstationUtente"/>.
        /// </summary>
        public string WorkstationUtente
        {
            // Like DataModifica, filled only by callers. Nothing here records the workstation when
            // a value changes.
            get { return GetValue<string>(WorkstationUtenteProperty); }
            set { SetValue(WorkstationUtenteProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="CodiceMappa"/>.
        /// </summary>
        public string CodiceMappa
        {
            get { return GetValue<string>(CodiceMappaProperty); }
            set { SetValue(CodiceMappaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="IDMagazzino"/>.
        /// </summary>
        public int IDMagazzino
        {
            // Declared int like Magazzino.IDMagazzino, so the two compare without conversion. Each
            // class registers its own IDMagazzinoProperty, and the two PropertyData fields are
            // distinct despite the shared name.
            get { return GetValue<int>(IDMagazzinoProperty); }
            set { SetValue(IDMagazzinoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="IDZona"/>.
        /// </summary>
        public int IDZona
        {
            get { return GetValue<int>(IDZonaProperty); }
            set { SetValue(IDZonaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Corridoio"/>.
        /// </summary>
        public string Corridoio
        {
            // Corridoio, Box, Posto, Lato and Piano are strings, so they compare as text: "10"
            // orders before "9", and "01" is not equal to "1". Any ordering or matching by
            // position must account for that.
            get { return GetValue<string>(CorridoioProperty); }
            set { SetValue(CorridoioProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Box"/>.
        /// </summary>
        public string Box
        {
            get { return GetValue<string>(BoxProperty); }
            set { SetValue(BoxProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Posto"/>.
        /// </summary>
        public string Posto
        {
            get { return GetValue<string>(PostoProperty); }
            set { SetValue(PostoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Lato"/>.
        /// </summary>
        public string Lato
        {
            get { return GetValue<string>(LatoProperty); }
            set { SetValue(LatoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Piano"/>.
        /// </summary>
        public string Piano
        {
            get { return GetValue<string>(PianoProperty); }
            set { SetValue(PianoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Tipo"/>.
        /// </summary>
        public string Tipo
        {
            get { return GetValue<string>(TipoProperty); }
            set { SetValue(TipoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Altezza"/>.
        /// </summary>
        public int Altezza
        {
            // Altezza, Larghezza and Profondita accept any int, including zero and negative,
            // because both validation overrides are empty.
            get { return GetValue<int>(AltezzaProperty); }
            set { SetValue(AltezzaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Larghezza"/>.
        /// </summary>
        public int Larghezza
        {
            get { return GetValue<int>(LarghezzaProperty); }
            set { SetValue(LarghezzaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Profondita"/>.
        /// </summary>
        public int Profondita
        {
            get { return GetValue<int>(ProfonditaProperty); }
            set { SetValue(ProfonditaProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Classe"/>.
        /// </summary>
        public string Classe
        {
            get { return GetValue<string>(ClasseProperty); }
            set { SetValue(ClasseProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="Stato"/>.
        /// </summary>
        public string Stato
        {
            get { return GetValue<string>(StatoProperty); }
            set { SetValue(StatoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="SequenzaPrelievo"/>.
        /// </summary>
        public int SequenzaPrelievo
        {
            // No uniqueness or ordering is enforced. Several entries may share a SequenzaPrelievo
            // value, and ties are left to whoever sorts them.
            get { return GetValue<int>(SequenzaPrelievoProperty); }
            set { SetValue(SequenzaPrelievoProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="DataInventario"/>.
        /// </summary>
        public Nullable<DateTime> DataInventario
        {
            // Null until set, since the registered default is null. Null means no date has been
            // stored, which is distinct from DateTime.MinValue.
            get { return GetValue<Nullable<DateTime>>(DataInventarioProperty); }
            set { SetValue(DataInventarioProperty, value); }
        }

        /// <summary>
		/// Gets or sets the <see cref="PuntoStop"/>.
        /// </summary>
        public int PuntoStop
        {
            // Plain int with no range check. Zero is stored like any other value.
            get { return GetValue<int>(PuntoStopProperty); }
            set { SetValue(PuntoStopProperty, value); }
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
		/// IDMappa property data.
		/// </summary>
        public static readonly PropertyData IDMappaProperty = RegisterProperty("IDMappa", typeof(int), null);
		/// <summary>
		/// StatoRecord property data.
		/// </summary>
        public static readonly PropertyData StatoRecordProperty = RegisterProperty("StatoRecord", typeof(string), null);
		/// <summary>
		/// DataModifica property data.
		/// </summary>
        public static readonly PropertyData DataModificaProperty = RegisterProperty("DataModifica", typeof(Nullable<DateTime>), null);
		/// <summary>
		/// WorkstationUtente property data.
		/// </summary>
        public static readonly PropertyData WorkstationUtenteProperty = RegisterProperty("WorkstationUtente", typeof(string), null);
		/// <summary>
		/// CodiceMappa property data.
		/// </summary>
        public static readonly PropertyData CodiceMappaProperty = RegisterProperty("CodiceMappa", typeof(string), null);
		/// <summary>
		/// IDMagazzino property data.
		/// </summary>
        public static readonly PropertyData IDMagazzinoProperty = RegisterProperty("IDMagazzino", typeof(int), null);
		/// <summary>
		/// IDZona property data.
		/// </summary>
        public static readonly PropertyData IDZonaProperty = RegisterProperty("IDZona", typeof(int), null);
		/// <summary>
		/// Corridoio property data.
		/// </summary>
        public static readonly PropertyData CorridoioProperty = RegisterProperty("Corridoio", typeof(string), null);
		/// <summary>
		/// Box property data.
		/// </summary>
        public static readonly PropertyData BoxProperty = RegisterProperty("Box", typeof(string), null);
		/// <summary>
		/// Posto property data.
		/// </summary>
        public static readonly PropertyData PostoProperty = RegisterProperty("Posto", typeof(string), null);
		/// <summary>
		/// Lato property data.
		/// </summary>
        public static readonly PropertyData LatoProperty = RegisterProperty("Lato", typeof(string), null);
		/// <summary>
		/// Piano property data.
		/// </summary>
        public static readonly PropertyData PianoProperty = RegisterProperty("Piano", typeof(string), null);
		/// <summary>
		/// Tipo property data.
		/// </summary>
        public static readonly PropertyData TipoProperty = RegisterProperty("Tipo", typeof(string), null);
		/// <summary>
		/// Altezza property data.
		/// </summary>
        public static readonly PropertyData AltezzaProperty = RegisterProperty("Altezza", typeof(int), null);
		/// <summary>
		/// Larghezza property data.
		/// </summary>
        public static readonly PropertyData LarghezzaProperty = RegisterProperty("Larghezza", typeof(int), null);
		/// <summary>
		/// Profondita property data.
		/// </summary>
        public static readonly PropertyData ProfonditaProperty = RegisterProperty("Profondita", typeof(int), null);
		/// <summary>
		/// Classe property data.
		/// </summary>
        public static readonly PropertyData ClasseProperty = RegisterProperty("Classe", typeof(string), null);
		/// <summary>
		/// Stato property data.
		/// </summary>
        public static readonly PropertyData StatoProperty = RegisterProperty("Stato", typeof(string), null);
		/// <summary>
		/// SequenzaPrelievo property data.
		/// </summary>
        public static readonly PropertyData SequenzaPrelievoProperty = RegisterProperty("SequenzaPrelievo", typeof(int), null);
		/// <summary>
		/// DataInventario property data.
		/// </summary>
        public static readonly PropertyData DataInventarioProperty = RegisterProperty("DataInventario", typeof(Nullable<DateTime>), null);
		/// <summary>
		/// PuntoStop property data.
		/// </summary>
        public static readonly PropertyData PuntoStopProperty = RegisterProperty("PuntoStop", typeof(int), null);
        #endregion
    }
}
