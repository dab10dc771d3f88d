namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Collections.Generic;
    using Catel.Data;

    /// <summary>
    /// The TmpPartiteSospesi model.
    /// </summary>
    [Serializable]
    public class TmpPartiteSospesi : ModelBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="TmpPartiteSospesi"/> class.
        /// </summary>
        public TmpPartiteSospesi()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TmpPartiteSospesi"/> class.
        /// </summary>
        /// <param name="info">
        /// Serialization info.
        /// </param>
        /// <param name="context">
        /// Streaming context.
        /// </param>
        protected TmpPartiteSospesi(System.Runtime.Serialization.SerializationInfo info,
            System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }

        #endregion

        #region Properties
        
        /// <summary>
        /// Gets or sets the <see cref="IDTmpPartiteSospesi"/> property value.
        /// </summary>
        public long IDTmpPartiteSospesi
        {
            // The type argument must stay long, matching the typeof(long) in the registration
            // below. GetValue casts the stored object to it, so a mismatch fails at run time
            // rather than at compile time.
            get { return GetValue<long>(IDTmpPartiteSospesiProperty); }
            // Every write goes through SetValue so Catel raises the change notification for this
            // property and records the value it serializes.
            set { SetValue(IDTmpPartiteSospesiProperty, value); }
        }

        /// <summary>
        /// Register the IDTmpPartiteSospesi property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDTmpPartiteSospesiProperty = RegisterProperty("IDTmpPartiteSospesi", typeof(long), null);

        /// <summary>
        /// Gets or sets the <see cref="IDDocumento"/> property value.
        /// </summary>
        public long IDDocumento
        {
            // IDDocumento is a long, like the record key, while IDOperatore, IDMappaOrigine,
            // IDLotto and IDSubOrdine are int. When a column type changes, change the property
            // type, both generic arguments and the typeof registration together.
            get { return GetValue<long>(IDDocumentoProperty); }
            set { SetValue(IDDocumentoProperty, value); }
        }

        /// <summary>
        /// Register the IDDocumento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDDocumentoProperty = RegisterProperty("IDDocumento", typeof(long), null);

        /// <summary>
        /// Gets or sets the <see cref="TabellaRiferimento"/> property value.
        /// </summary>
        public string TabellaRiferimento
        {
            // Registered with a null default, so this returns null until a value is assigned. Code
            // that trims, compares or concatenates it must handle null.
            get { return GetValue<string>(TabellaRiferimentoProperty); }
            set { SetValue(TabellaRiferimentoProperty, value); }
        }

        /// <summary>
        /// Register the TabellaRiferimento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TabellaRiferimentoProperty = RegisterProperty("TabellaRiferimento", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="IDOperatore"/> property value.
        /// </summary>
        public int IDOperatore
        {
            // The operator is held twice, as this int and as the Operatore text. Nothing in this
            // class keeps them consistent, so whoever sets one must also set the other.
            get { return GetValue<int>(IDOperatoreProperty); }
            set { SetValue(IDOperatoreProperty, value); }
        }

        /// <summary>
        /// Register the IDOperatore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDOperatoreProperty = RegisterProperty("IDOperatore", typeof(int), null);

        /// <summary>
        /// Gets or sets the <see cref="Operatore"/> property value.
        /// </summary>
        public string Operatore
        {
            get { return GetValue<string>(OperatoreProperty); }
            set { SetValue(OperatoreProperty, value); }
        }

        /// <summary>
        /// Register the Operatore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData OperatoreProperty = RegisterProperty("Operatore", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="DataModifica"/> property value.
        /// </summary>
        public DateTime? DataModifica
        {
            // Nullable: null means no modification date is stored, and a new instance starts that
            // way.
            get { return GetValue<DateTime?>(DataModificaProperty); }
            set { SetValue(DataModificaProperty, value); }
        }

        /// <summary>
        /// Register the DataModifica property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataModificaProperty = RegisterProperty("DataModifica", typeof(DateTime?), null);

        /// <summary>
        /// Gets or sets the <see cref="StatoRecord"/> property value.
        /// </summary>
        public string StatoRecord
        {
            // StatoRecord and Stato are two separate strings. Nothing here links them, and
            // ValidateFields adds no rules, so any value, including null or empty, is accepted.
            get { return GetValue<string>(StatoRecordProperty); }
            set { SetValue(StatoRecordProperty, value); }
        }

        /// <summary>
        /// Register the StatoRecord property so it is known in the class.
        /// </summary>
        public static readonly PropertyData StatoRecordProperty = RegisterProperty("StatoRecord", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="IDMappaOrigine"/> property value.
        /// </summary>
        public int IDMappaOrigine
        {
            // IDMappaOrigine, RiferimentoMappaOrigine and CodiceMappaOrigine are independent
            // properties. Assigning a new ID does not refresh the other two, so callers must set
            // all three together.
            get { return GetValue<int>(IDMappaOrigineProperty); }
            set { SetValue(IDMappaOrigineProperty, value); }
        }

        /// <summary>
        /// Register the IDMappaOrigine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDMappaOrigineProperty = RegisterProperty("IDMappaOrigine", typeof(int), null);

        /// <summary>
        /// Gets or sets the <see cref="RiferimentoMappaOrigine"/> property value.
        /// </summary>
        public string RiferimentoMappaOrigine
        {
            get { return GetValue<string>(RiferimentoMappaOrigineProperty); }
            set { SetValue(RiferimentoMappaOrigineProperty, value); }
        }

        /// <summary>
        /// Register the RiferimentoMappaOrigine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData RiferimentoMappaOrigineProperty = RegisterProperty("RiferimentoMappaOrigine", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="CodiceMappaOrigine"/> property value.
        /// </summary>
        public string CodiceMappaOrigine
        {
            get { return GetValue<string>(CodiceMappaOrigineProperty); }
            set { SetValue(CodiceMappaOrigineProperty, value); }
        }

        /// <summary>
        /// Register the CodiceMappaOrigine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceMappaOrigineProperty = RegisterProperty("CodiceMappaOrigine", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="MatricolaDestinazione"/> property value.
        /// </summary>
        public string MatricolaDestinazione
        {
            get { return GetValue<string>(MatricolaDestinazioneProperty); }
            set { SetValue(MatricolaDestinazioneProperty, value); }
        }

        /// <summary>
        /// Register the MatricolaDestinazione property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MatricolaDestinazioneProperty = RegisterProperty("MatricolaDestinazione", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="CausalePartiteMagazzino"/> property value.
        /// </summary>
        public string CausalePartiteMagazzino
        {
            // Free text with a null default; no list of allowed values is checked in this model.
            get { return GetValue<string>(CausalePartiteMagazzinoProperty); }
            set { SetValue(CausalePartiteMagazzinoProperty, value); }
        }

        /// <summary>
        /// Register the CausalePartiteMagazzino property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CausalePartiteMagazzinoProperty = RegisterProperty("CausalePartiteMagazzino", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="DataInizio"/> property value.
        /// </summary>
        public DateTime? DataInizio
        {
            // Nullable like DataModifica and DataScadenza; null means no start date is stored.
            get { return GetValue<DateTime?>(DataInizioProperty); }
            set { SetValue(DataInizioProperty, value); }
        }

        /// <summary>
        /// Register the DataInizio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataInizioProperty = RegisterProperty("DataInizio", typeof(DateTime?), null);

        /// <summary>
        /// Gets or sets the <see cref="CodiceArticolo"/> property value.
        /// </summary>
        public string CodiceArticolo
        {
            // CodiceArticolo, CodiceInternoArticolo and CodiceEAN are stored separately. None is
            // derived from another, so changing one leaves the others as they were.
            get { return GetValue<string>(CodiceArticoloProperty); }
            set { SetValue(CodiceArticoloProperty, value); }
        }

        /// <summary>
        /// Register the CodiceArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceArticoloProperty = RegisterProperty("CodiceArticolo", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="CodiceInternoArticolo"/> property value.
        /// </summary>
        public string CodiceInternoArticolo
        {
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        /// <summary>
        /// Register the CodiceInternoArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="DescrizioneArticolo"/> property value.
        /// </summary>
        public string DescrizioneArticolo
        {
            get { return GetValue<string>(DescrizioneArticoloProperty); }
            set { SetValue(DescrizioneArticoloProperty, value); }
        }

        /// <summary>
        /// Register the DescrizioneArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DescrizioneArticoloProperty = RegisterProperty("DescrizioneArticolo", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="Pezzi"/> property value.
        /// </summary>
        public double Pezzi
        {
            // Quantities are double, so fractional values are allowed. Equality tests on them are
            // subject to floating-point rounding; compare with a tolerance.
            get { return GetValue<double>(PezziProperty); }
            set { SetValue(PezziProperty, value); }
        }

        /// <summary>
        /// Register the Pezzi property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PezziProperty = RegisterProperty("Pezzi", typeof(double), null);

        /// <summary>
        /// Gets or sets the <see cref="PzXCollo"/> property value.
        /// </summary>
        public double PzXCollo
        {
            get { return GetValue<double>(PzXColloProperty); }
            set { SetValue(PzXColloProperty, value); }
        }

        /// <summary>
        /// Register the PzXCollo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PzXColloProperty = RegisterProperty("PzXCollo", typeof(double), null);

        /// <summary>
        /// Gets or sets the <see cref="Colli"/> property value.
        /// </summary>
        public double Colli
        {
            get { return GetValue<double>(ColliProperty); }
            set { SetValue(ColliProperty, value); }
        }

        /// <summary>
        /// Register the Colli property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ColliProperty = RegisterProperty("Colli", typeof(double), null);

        /// <summary>
        /// Gets or sets the <see cref="PezziTotale"/> property value.
        /// </summary>
        public double PezziTotale
        {
            // PezziTotale is stored, not computed. Setting Pezzi, PzXCollo or Colli does not
            // update it, so callers must keep it consistent themselves.
            get { return GetValue<double>(PezziTotaleProperty); }
            set { SetValue(PezziTotaleProperty, value); }
        }

        /// <summary>
        /// Register the PezziTotale property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PezziTotaleProperty = RegisterProperty("PezziTotale", typeof(double), null);

        /// <summary>
        /// Gets or sets the <see cref="CoefficentePeso"/> property value.
        /// </summary>
        public double CoefficentePeso
        {
            // The string passed to RegisterProperty must match this property name exactly. Catel
            // keys the stored value, the PropertyChanged event and serialization by that string,
            // so rename both together.
            get { return GetValue<double>(CoefficentePesoProperty); }
            set { SetValue(CoefficentePesoProperty, value); }
        }

        /// <summary>
        /// Register the CoefficentePeso property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CoefficentePesoProperty = RegisterProperty("CoefficentePeso", typeof(double), null);

        /// <summary>
        /// Gets or sets the <see cref="Stato"/> property value.
        /// </summary>
        public string Stato
        {
            get { return GetValue<string>(StatoProperty); }
            set { SetValue(StatoProperty, value); }
        }

        /// <summary>
        /// Register the Stato property so it is known in the class.
        /// </summary>
        public static readonly PropertyData StatoProperty = RegisterProperty("Stato", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="IDLotto"/> property value.
        /// </summary>
        public int IDLotto
        {
            // IDLotto and Lotto are independent. Changing the ID does not update the Lotto text or
            // DataScadenza.
            get { return GetValue<int>(IDLottoProperty); }
            set { SetValue(IDLottoProperty, value); }
        }

        /// <summary>
        /// Register the IDLotto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDLottoProperty = RegisterProperty("IDLotto", typeof(int), null);

        /// <summary>
        /// Gets or sets the <see cref="Lotto"/> property value.
        /// </summary>
        public string Lotto
        {
            get { return GetValue<string>(LottoProperty); }
            set { SetValue(LottoProperty, value); }
        }

        /// <summary>
        /// Register the Lotto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData LottoProperty = RegisterProperty("Lotto", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="DataScadenza"/> property value.
        /// </summary>
        public DateTime? DataScadenza
        {
            // Null means no expiry date is stored. Code that sorts or filters by expiry must
            // decide where null rows go.
            get { return GetValue<DateTime?>(DataScadenzaProperty); }
            set { SetValue(DataScadenzaProperty, value); }
        }

        /// <summary>
        /// Register the DataScadenza property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataScadenzaProperty = RegisterProperty("DataScadenza", typeof(DateTime?), null);

        /// <summary>
        /// Gets or sets the <see cref="SequenzaPrelievo"/> property value.
        /// </summary>
        public int SequenzaPrelievo
        {
            // Plain int with no check here for ordering, uniqueness or sign across rows.
            get { return GetValue<int>(SequenzaPrelievoProperty); }
            set { SetValue(SequenzaPrelievoProperty, value); }
        }

        /// <summary>
        /// Register the SequenzaPrelievo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SequenzaPrelievoProperty = RegisterProperty("SequenzaPrelievo", typeof(int), null);

        /// <summary>
        /// Gets or sets the <see cref="IDPartiteMagazzinoTestateOrigine"/> property value.
        /// </summary>
        public long IDPartiteMagazzinoTestateOrigine
        {
            // A long, like IDTmpPartiteSospesi and IDDocumento; narrowing it to int would need the
            // registration changed as well.
            get { return GetValue<long>(IDPartiteMagazzinoTestateOrigineProperty); }
            set { SetValue(IDPartiteMagazzinoTestateOrigineProperty, value); }
        }

        /// <summary>
        /// Register the IDPartiteMagazzinoTestateOrigine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDPartiteMagazzinoTestateOrigineProperty = RegisterProperty("IDPartiteMagazzinoTestateOrigine", typeof(long), null);

        /// <summary>
        /// Gets or sets the <see cref="CodiceEAN"/> property value.
        /// </summary>
        public string CodiceEAN
        {
            get { return GetValue<string>(CodiceEANProperty); }
            set { SetValue(CodiceEANProperty, value); }
        }

        /// <summary>
        /// Register the CodiceEAN property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceEANProperty = RegisterProperty("CodiceEAN", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="IDSubOrdine"/> property value.
        /// </summary>
        public int IDSubOrdine
        {
            // An int, unlike the long document IDs, so values are limited to the int range.
            get { return GetValue<int>(IDSubOrdineProperty); }
            set { SetValue(IDSubOrdineProperty, value); }
        }

        /// <summary>
        /// Register the IDSubOrdine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDSubOrdineProperty = RegisterProperty("IDSubOrdine", typeof(int), null);

        /// <summary>
        /// Gets or sets the <see cref="TipoArticolo"/> property value.
        /// </summary>
        public string TipoArticolo
        {
            // Free text; no validation rule restricts it, since both validation methods are empty.
            get { return GetValue<string>(TipoArticoloProperty); }
            set { SetValue(TipoArticoloProperty, value); }
        }

        /// <summary>
        /// Register the TipoArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TipoArticoloProperty = RegisterProperty("TipoArticolo", typeof(string), null);

        #endregion

        #region Methods

        /// <summary>
        /// Validates the fields.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates business rules.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
