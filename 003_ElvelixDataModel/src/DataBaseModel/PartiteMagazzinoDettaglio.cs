namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Runtime.Serialization;
    using Catel.Data;

    /// <summary>
    /// Class PartiteMagazzinoDettaglio to represent a PARTITE_MAGAZZINO_DETTAGLIO business entity.
    /// </summary>
    [Serializable]
    public class PartiteMagazzinoDettaglio : ModelBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="PartiteMagazzinoDettaglio" /> class.
        /// </summary>
        public PartiteMagazzinoDettaglio()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="PartiteMagazzinoDettaglio" /> class.
        /// </summary>
        /// <param name="info">The <see cref="SerializationInfo" />.</param>
        /// <param name="context">The <see cref="StreamingContext" />.</param>
        protected PartiteMagazzinoDettaglio(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion

        #region Properties

        /// <summary>
        /// IDPartiteMagazzinoDettaglio
        /// </summary>
        public long IDPartiteMagazzinoDettaglio
        {
            // Values live in Catel's property bag, not in fields. The type argument to GetValue
            // must match the type given to RegisterProperty, or reading the value fails at
            // runtime.
            get { return GetValue<long>(IDPartiteMagazzinoDettaglioProperty); }
            // Assigning through SetValue lets Catel raise PropertyChanged and mark the model
            // dirty. Writing a backing field instead would hide the change from bindings and save
            // logic.
            set { SetValue(IDPartiteMagazzinoDettaglioProperty, value); }
        }

        /// <summary>
        /// Register the IDPartiteMagazzinoDettaglio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDPartiteMagazzinoDettaglioProperty = RegisterProperty("IDPartiteMagazzinoDettaglio", typeof(long));
        /// <summary>
        /// StatoRecord
        /// </summary>
        public string StatoRecord
        {
            // The name string passed to RegisterProperty must match this property's name exactly.
            // Catel resolves the registered data and the change notifications by that name, so
            // renaming only one side breaks both.
            get { return GetValue<string>(StatoRecordProperty); }
            set { SetValue(StatoRecordProperty, value); }
        }

        /// <summary>
        /// Register the StatoRecord property so it is known in the class.
        /// </summary>
        public static readonly PropertyData StatoRecordProperty = RegisterProperty("StatoRecord", typeof(string));
        /// <summary>
        /// DataModifica
        /// </summary>
        public DateTime? DataModifica
        {
            // This is nullable, so a value never set reads as null, not DateTime.MinValue. Callers
            // must check HasValue before comparing or formatting it.
            get { return GetValue<DateTime?>(DataModificaProperty); }
            set { SetValue(DataModificaProperty, value); }
        }

        /// <summary>
        /// Register the DataModifica property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataModificaProperty = RegisterProperty("DataModifica", typeof(DateTime?));
        /// <summary>
        /// WorkstationUtente
        /// </summary>
        public string WorkstationUtente
        {
            get { return GetValue<string>(WorkstationUtenteProperty); }
            set { SetValue(WorkstationUtenteProperty, value); }
        }

        /// <summary>
        /// Register the WorkstationUtente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData WorkstationUtenteProperty = RegisterProperty("WorkstationUtente", typeof(string));
        /// <summary>
        /// Matricola
        /// </summary>
        public string Matricola
        {
            get { return GetValue<string>(MatricolaProperty); }
            set { SetValue(MatricolaProperty, value); }
        }

        /// <summary>
        /// Register the Matricola property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MatricolaProperty = RegisterProperty("Matricola", typeof(string));
        /// <summary>
        /// IDMappaInizio
        /// </summary>
        public int IDMappaInizio
        {
            // An int that was never set reads as 0, so a stored 0 looks the same as an unassigned
            // start location id.
            get { return GetValue<int>(IDMappaInizioProperty); }
            set { SetValue(IDMappaInizioProperty, value); }
        }

        /// <summary>
        /// Register the IDMappaInizio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDMappaInizioProperty = RegisterProperty("IDMappaInizio", typeof(int));
        /// <summary>
        /// RiferimentoMappaInizio
        /// </summary>
        public string RiferimentoMappaInizio
        {
            // This is stored separately from IDMappaInizio. Nothing in this class keeps the two in
            // step, so changing one leaves the other as it was.
            get { return GetValue<string>(RiferimentoMappaInizioProperty); }
            set { SetValue(RiferimentoMappaInizioProperty, value); }
        }

        /// <summary>
        /// Register the RiferimentoMappaInizio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData RiferimentoMappaInizioProperty = RegisterProperty("RiferimentoMappaInizio", typeof(string));
        /// <summary>
        /// IDMappaFine
        /// </summary>
        public int IDMappaFine
        {
            // As with IDMappaInizio, this reads as 0 when it was never assigned.
            get { return GetValue<int>(IDMappaFineProperty); }
            set { SetValue(IDMappaFineProperty, value); }
        }

        /// <summary>
        /// Register the IDMappaFine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDMappaFineProperty = RegisterProperty("IDMappaFine", typeof(int));
        /// <summary>
        /// RiferimentoMappaFine
        /// </summary>
        public string RiferimentoMappaFine
        {
            get { return GetValue<string>(RiferimentoMappaFineProperty); }
            set { SetValue(RiferimentoMappaFineProperty, value); }
        }

        /// <summary>
        /// Register the RiferimentoMappaFine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData RiferimentoMappaFineProperty = RegisterProperty("RiferimentoMappaFine", typeof(string));
        /// <summary>
        /// DataInizio
        /// </summary>
        public DateTime? DataInizio
        {
            // DataInizio and DataFine are both nullable and not checked against each other. Either
            // may be null, and no rule here requires DataFine to be later than DataInizio.
            get { return GetValue<DateTime?>(DataInizioProperty); }
            set { SetValue(DataInizioProperty, value); }
        }

        /// <summary>
        /// Register the DataInizio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataInizioProperty = RegisterProperty("DataInizio", typeof(DateTime?));
        /// <summary>
        /// DataFine
        /// </summary>
        public DateTime? DataFine
        {
            get { return GetValue<DateTime?>(DataFineProperty); }
            set { SetValue(DataFineProperty, value); }
        }

        /// <summary>
        /// Register the DataFine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataFineProperty = RegisterProperty("DataFine", typeof(DateTime?));
        /// <summary>
        /// IDPartiteMagazzinoTestata
        /// </summary>
        public long IDPartiteMagazzinoTestata
        {
            // This reads as 0 when unset. It is a long, so any code that matches it to another
            // entity's key must use long as well.
            get { return GetValue<long>(IDPartiteMagazzinoTestataProperty); }
            set { SetValue(IDPartiteMagazzinoTestataProperty, value); }
        }

        /// <summary>
        /// Register the IDPartiteMagazzinoTestata property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDPartiteMagazzinoTestataProperty = RegisterProperty("IDPartiteMagazzinoTestata", typeof(long));
        /// <summary>
        /// IDPartiteMagazzinoTestataProvenienza
        /// </summary>
        public long IDPartiteMagazzinoTestataProvenienza
        {
            // This is independent of IDPartiteMagazzinoTestata. Both may hold the same value, and
            // nothing here relates or compares them.
            get { return GetValue<long>(IDPartiteMagazzinoTestataProvenienzaProperty); }
            set { SetValue(IDPartiteMagazzinoTestataProvenienzaProperty, value); }
        }

        /// <summary>
        /// Register the IDPartiteMagazzinoTestataProvenienza property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDPartiteMagazzinoTestataProvenienzaProperty = RegisterProperty("IDPartiteMagazzinoTestataProvenienza", typeof(long));
        /// <summary>
        /// CodiceInternoArticolo
        /// </summary>
        public string CodiceInternoArticolo
        {
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        /// <summary>
        /// Register the CodiceInternoArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string));
        /// <summary>
        /// CausalePartiteDettaglio
        /// </summary>
        public string CausalePartiteDettaglio
        {
            get { return GetValue<string>(CausalePartiteDettaglioProperty); }
            set { SetValue(CausalePartiteDettaglioProperty, value); }
        }

        /// <summary>
        /// Register the CausalePartiteDettaglio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CausalePartiteDettaglioProperty = RegisterProperty("CausalePartiteDettaglio", typeof(string));
        /// <summary>
        /// QuantitaColli
        /// </summary>
        public double QuantitaColli
        {
            // The quantity values are stored exactly as set, and none is computed from another.
            // For example, QuantitaColli 3 with PezziXCollo 12 does not put 36 into QuantitaPezzi.
            // Any double is accepted, including fractions and negatives, because the validation
            // overrides add no results.
            get { return GetValue<double>(QuantitaColliProperty); }
            set { SetValue(QuantitaColliProperty, value); }
        }

        /// <summary>
        /// Register the QuantitaColli property so it is known in the class.
        /// </summary>
        public static readonly PropertyData QuantitaColliProperty = RegisterProperty("QuantitaColli", typeof(double));
        /// <summary>
        /// QuantitaPezzi
        /// </summary>
        public double QuantitaPezzi
        {
            get { return GetValue<double>(QuantitaPezziProperty); }
            set { SetValue(QuantitaPezziProperty, value); }
        }

        /// <summary>
        /// Register the QuantitaPezzi property so it is known in the class.
        /// </summary>
        public static readonly PropertyData QuantitaPezziProperty = RegisterProperty("QuantitaPezzi", typeof(double));
        /// <summary>
        /// Giacenza
        /// </summary>
        public double Giacenza
        {
            // Giacenza is also a plain stored double. Changing QuantitaColli or QuantitaPezzi does
            // not update it.
            get { return GetValue<double>(GiacenzaProperty); }
            set { SetValue(GiacenzaProperty, value); }
        }

        /// <summary>
        /// Register the Giacenza property so it is known in the class.
        /// </summary>
        public static readonly PropertyData GiacenzaProperty = RegisterProperty("Giacenza", typeof(double));
        /// <summary>
        /// ColliXPallet
        /// </summary>
        public double ColliXPallet
        {
            // This is stored on each record, not looked up elsewhere, so a later change on another
            // record does not reach this one.
            get { return GetValue<double>(ColliXPalletProperty); }
            set { SetValue(ColliXPalletProperty, value); }
        }

        /// <summary>
        /// Register the ColliXPallet property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ColliXPalletProperty = RegisterProperty("ColliXPallet", typeof(double));
        /// <summary>
        /// PezziXCollo
        /// </summary>
        public double PezziXCollo
        {
            get { return GetValue<double>(PezziXColloProperty); }
            set { SetValue(PezziXColloProperty, value); }
        }

        /// <summary>
        /// Register the PezziXCollo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PezziXColloProperty = RegisterProperty("PezziXCollo", typeof(double));
        /// <summary>
        /// Blister
        /// </summary>
        public int Blister
        {
            // This reads as 0 when never set, and no range is enforced.
            get { return GetValue<int>(BlisterProperty); }
            set { SetValue(BlisterProperty, value); }
        }

        /// <summary>
        /// Register the Blister property so it is known in the class.
        /// </summary>
        public static readonly PropertyData BlisterProperty = RegisterProperty("Blister", typeof(int));
        /// <summary>
        /// Stato
        /// </summary>
        public string Stato
        {
            // Stato and StatoRecord are separate strings. Setting one never changes the other, and
            // neither is limited to a fixed set of values here.
            get { return GetValue<string>(StatoProperty); }
            set { SetValue(StatoProperty, value); }
        }

        /// <summary>
        /// Register the Stato property so it is known in the class.
        /// </summary>
        public static readonly PropertyData StatoProperty = RegisterProperty("Stato", typeof(string));
        /// <summary>
        /// IDOperatore
        /// </summary>
        public int IDOperatore
        {
            // IDOperatore and NomeOperatore are kept separately. Updating the id does not refresh
            // the name.
            get { return GetValue<int>(IDOperatoreProperty); }
            set { SetValue(IDOperatoreProperty, value); }
        }

        /// <summary>
        /// Register the IDOperatore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDOperatoreProperty = RegisterProperty("IDOperatore", typeof(int));
        /// <summary>
        /// NomeOperatore
        /// </summary>
        public string NomeOperatore
        {
            get { return GetValue<string>(NomeOperatoreProperty); }
            set { SetValue(NomeOperatoreProperty, value); }
        }

        /// <summary>
        /// Register the NomeOperatore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NomeOperatoreProperty = RegisterProperty("NomeOperatore", typeof(string));
        /// <summary>
        /// Sospensioni
        /// </summary>
        public bool Sospensioni
        {
            // This is a plain flag that defaults to false. It is not derived from any
            // PausePartiteDettaglio records, so whoever adds or removes pauses must set it.
            get { return GetValue<bool>(SospensioniProperty); }
            set { SetValue(SospensioniProperty, value); }
        }

        /// <summary>
        /// Register the Sospensioni property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SospensioniProperty = RegisterProperty("Sospensioni", typeof(bool));
        /// <summary>
        /// CodiceInterlocutore
        /// </summary>
        public string CodiceInterlocutore
        {
            // An unset string reads as null, not as an empty string, so callers need to test for
            // null.
            get { return GetValue<string>(CodiceInterlocutoreProperty); }
            set { SetValue(CodiceInterlocutoreProperty, value); }
        }

        /// <summary>
        /// Register the CodiceInterlocutore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceInterlocutoreProperty = RegisterProperty("CodiceInterlocutore", typeof(string));
        #endregion

        #region Methods

        /// <summary>
        /// Validates the fields of the datacontainer. Fields have to be validated if the <see cref="ModelBase.IsFieldValidationSuspended"/> is false.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateFields(global::System.Collections.Generic.List<global::Catel.Data.IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates the business rules of the datacontainer. Business rule can only be validated if <see cref="ModelBase.AreBusinessRulesSuspended" /> is false.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateBusinessRules(global::System.Collections.Generic.List<global::Catel.Data.IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
