namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Runtime.Serialization;

    using Catel.Data;

    /// <summary>
    /// Batch header entity backed by Catel's property bag. Each CLR property below only forwards to
    /// GetValue or SetValue with its registered PropertyData. The name string and type in each
    /// RegisterProperty call must therefore match the property they back. If only one side is
    /// renamed or retyped, that property loses change notification and serialization.
    /// </summary>
    [Serializable]
    public class PartiteMagazzinoTestate : ModelBase
    {
        /// <summary>
        /// Written out because declaring the serialization constructor below removes the implicit
        /// parameterless one, which plain `new` calls need.
        /// </summary>
        public PartiteMagazzinoTestate()
        {
        }

        /// <summary>
        /// Called by the binary formatter when deserializing this [Serializable] type. The base
        /// restores every registered property from info, so the body stays empty. Without this
        /// constructor, deserialization fails.
        /// </summary>
        protected PartiteMagazzinoTestate(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        #region Properties

        /// <summary>
        /// Gets or sets the "IDPartiteMagazzinoTestate" property.
        /// </summary>
        public long IDPartiteMagazzinoTestate
        {
            // The type argument must stay long, the type registered for this property, or the cast
            // inside GetValue fails.
            get { return GetValue<long>(IDPartiteMagazzinoTestateProperty); }
            // SetValue stores into the property bag and raises PropertyChanged, which bindings
            // rely on. Writing to a private field instead would skip both.
            set { SetValue(IDPartiteMagazzinoTestateProperty, value); }
        }

        /// <summary>
        /// Registers the "IDPartiteMagazzinoTestate" property.
        /// </summary>
        public static readonly PropertyData IDPartiteMagazzinoTestateProperty = RegisterProperty("IDPartiteMagazzinoTestate", typeof(long), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "StatoRecord" property.
        /// </summary>
        public string StatoRecord
        {
            // Free text. Nothing in this class restricts the values of StatoRecord or Stato, and
            // null is accepted.
            get { return GetValue<string>(StatoRecordProperty); }
            set { SetValue(StatoRecordProperty, value); }
        }

        /// <summary>
        /// Registers the "StatoRecord" property.
        /// </summary>
        public static readonly PropertyData StatoRecordProperty = RegisterProperty("StatoRecord", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "DataModifica" property.
        /// </summary>
        public DateTime? DataModifica
        {
            // Nullable: null means no date is set, so readers must test HasValue before using
            // Value.
            get { return GetValue<DateTime?>(DataModificaProperty); }
            set { SetValue(DataModificaProperty, value); }
        }

        /// <summary>
        /// Registers the "DataModifica" property.
        /// </summary>
        public static readonly PropertyData DataModificaProperty = RegisterProperty("DataModifica", typeof(DateTime?), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "WorkstationUtente" property.
        /// </summary>
        public string WorkstationUtente
        {
            get { return GetValue<string>(WorkstationUtenteProperty); }
            set { SetValue(WorkstationUtenteProperty, value); }
        }

        /// <summary>
        /// Registers the "WorkstationUtente" property.
        /// </summary>
        public static readonly PropertyData WorkstationUtenteProperty = RegisterProperty("WorkstationUtente", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Matricola" property.
        /// </summary>
        public string Matricola
        {
            get { return GetValue<string>(MatricolaProperty); }
            set { SetValue(MatricolaProperty, value); }
        }

        /// <summary>
        /// Registers the "Matricola" property.
        /// </summary>
        public static readonly PropertyData MatricolaProperty = RegisterProperty("Matricola", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "IDMappa" property.
        /// </summary>
        public int IDMappa
        {
            // IDMappa is int while the header key is long; keep each getter's type argument equal
            // to its registration.
            get { return GetValue<int>(IDMappaProperty); }
            set { SetValue(IDMappaProperty, value); }
        }

        /// <summary>
        /// Registers the "IDMappa" property.
        /// </summary>
        public static readonly PropertyData IDMappaProperty = RegisterProperty("IDMappa", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "CodiceMappa" property.
        /// </summary>
        public string CodiceMappa
        {
            get { return GetValue<string>(CodiceMappaProperty); }
            set { SetValue(CodiceMappaProperty, value); }
        }

        /// <summary>
        /// Registers the "CodiceMappa" property.
        /// </summary>
        public static readonly PropertyData CodiceMappaProperty = RegisterProperty("CodiceMappa", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "RiferimentoMappa" property.
        /// </summary>
        public string RiferimentoMappa
        {
            get { return GetValue<string>(RiferimentoMappaProperty); }
            set { SetValue(RiferimentoMappaProperty, value); }
        }

        /// <summary>
        /// Registers the "RiferimentoMappa" property.
        /// </summary>
        public static readonly PropertyData RiferimentoMappaProperty = RegisterProperty("RiferimentoMappa", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Data" property.
        /// </summary>
        public DateTime? Data
        {
            // Same nullable rule as DataModifica: read Value only after checking HasValue.
            get { return GetValue<DateTime?>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        /// <summary>
        /// Registers the "Data" property.
        /// </summary>
        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(DateTime?), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "CodiceInternoArticolo" property.
        /// </summary>
        public string CodiceInternoArticolo
        {
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        /// <summary>
        /// Registers the "CodiceInternoArticolo" property.
        /// </summary>
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "CodiceArticolo" property.
        /// </summary>
        public string CodiceArticolo
        {
            get { return GetValue<string>(CodiceArticoloProperty); }
            set { SetValue(CodiceArticoloProperty, value); }
        }

        /// <summary>
        /// Registers the "CodiceArticolo" property.
        /// </summary>
        public static readonly PropertyData CodiceArticoloProperty = RegisterProperty("CodiceArticolo", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "DescrizioneArticolo" property.
        /// </summary>
        public string DescrizioneArticolo
        {
            get { return GetValue<string>(DescrizioneArticoloProperty); }
            set { SetValue(DescrizioneArticoloProperty, value); }
        }

        /// <summary>
        /// Registers the "DescrizioneArticolo" property.
        /// </summary>
        public static readonly PropertyData DescrizioneArticoloProperty = RegisterProperty("DescrizioneArticolo", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Tipo" property.
        /// </summary>
        public string Tipo
        {
            get { return GetValue<string>(TipoProperty); }
            set { SetValue(TipoProperty, value); }
        }

        /// <summary>
        /// Registers the "Tipo" property.
        /// </summary>
        public static readonly PropertyData TipoProperty = RegisterProperty("Tipo", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "QuantitaColli" property.
        /// </summary>
        public double QuantitaColli
        {
            // Quantities are double and may be fractional. Compare them with a tolerance, since
            // 0.1 + 0.2 gives 0.30000000000000004, not 0.3.
            get { return GetValue<double>(QuantitaColliProperty); }
            set { SetValue(QuantitaColliProperty, value); }
        }

        /// <summary>
        /// Registers the "QuantitaColli" property.
        /// </summary>
        public static readonly PropertyData QuantitaColliProperty = RegisterProperty("QuantitaColli", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "QuantitaPezzi" property.
        /// </summary>
        public double QuantitaPezzi
        {
            get { return GetValue<double>(QuantitaPezziProperty); }
            set { SetValue(QuantitaPezziProperty, value); }
        }

        /// <summary>
        /// Registers the "QuantitaPezzi" property.
        /// </summary>
        public static readonly PropertyData QuantitaPezziProperty = RegisterProperty("QuantitaPezzi", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "ColliXPallet" property.
        /// </summary>
        public double ColliXPallet
        {
            get { return GetValue<double>(ColliXPalletProperty); }
            set { SetValue(ColliXPalletProperty, value); }
        }

        /// <summary>
        /// Registers the "ColliXPallet" property.
        /// </summary>
        public static readonly PropertyData ColliXPalletProperty = RegisterProperty("ColliXPallet", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "PezziXCollo" property.
        /// </summary>
        public double PezziXCollo
        {
            get { return GetValue<double>(PezziXColloProperty); }
            set { SetValue(PezziXColloProperty, value); }
        }

        /// <summary>
        /// Registers the "PezziXCollo" property.
        /// </summary>
        public static readonly PropertyData PezziXColloProperty = RegisterProperty("PezziXCollo", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Blister" property.
        /// </summary>
        public int Blister
        {
            // Blister is a whole number, unlike the double quantities above. A type change here
            // must be made in the registration below too.
            get { return GetValue<int>(BlisterProperty); }
            set { SetValue(BlisterProperty, value); }
        }

        /// <summary>
        /// Registers the "Blister" property.
        /// </summary>
        public static readonly PropertyData BlisterProperty = RegisterProperty("Blister", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "IDLotto" property.
        /// </summary>
        public int IDLotto
        {
            // Int like the other foreign IDs here. Only IDPartiteMagazzinoTestate and
            // IDPartiteMagazzinoTestateOrigine are long.
            get { return GetValue<int>(IDLottoProperty); }
            set { SetValue(IDLottoProperty, value); }
        }

        /// <summary>
        /// Registers the "IDLotto" property.
        /// </summary>
        public static readonly PropertyData IDLottoProperty = RegisterProperty("IDLotto", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "IDMovimentoMagazzino" property.
        /// </summary>
        public int IDMovimentoMagazzino
        {
            get { return GetValue<int>(IDMovimentoMagazzinoProperty); }
            set { SetValue(IDMovimentoMagazzinoProperty, value); }
        }

        /// <summary>
        /// Registers the "IDMovimentoMagazzino" property.
        /// </summary>
        public static readonly PropertyData IDMovimentoMagazzinoProperty = RegisterProperty("IDMovimentoMagazzino", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "IDDocumentoOrigine" property.
        /// </summary>
        public int IDDocumentoOrigine
        {
            get { return GetValue<int>(IDDocumentoOrigineProperty); }
            set { SetValue(IDDocumentoOrigineProperty, value); }
        }

        /// <summary>
        /// Registers the "IDDocumentoOrigine" property.
        /// </summary>
        public static readonly PropertyData IDDocumentoOrigineProperty = RegisterProperty("IDDocumentoOrigine", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "TabellaOrigine" property.
        /// </summary>
        public string TabellaOrigine
        {
            get { return GetValue<string>(TabellaOrigineProperty); }
            set { SetValue(TabellaOrigineProperty, value); }
        }

        /// <summary>
        /// Registers the "TabellaOrigine" property.
        /// </summary>
        public static readonly PropertyData TabellaOrigineProperty = RegisterProperty("TabellaOrigine", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Stato" property.
        /// </summary>
        public string Stato
        {
            get { return GetValue<string>(StatoProperty); }
            set { SetValue(StatoProperty, value); }
        }

        /// <summary>
        /// Registers the "Stato" property.
        /// </summary>
        public static readonly PropertyData StatoProperty = RegisterProperty("Stato", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "IDClasseDimensionale" property.
        /// </summary>
        public int IDClasseDimensionale
        {
            get { return GetValue<int>(IDClasseDimensionaleProperty); }
            set { SetValue(IDClasseDimensionaleProperty, value); }
        }

        /// <summary>
        /// Registers the "IDClasseDimensionale" property.
        /// </summary>
        public static readonly PropertyData IDClasseDimensionaleProperty = RegisterProperty("IDClasseDimensionale", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "IDPartiteMagazzinoTestateOrigine" property.
        /// </summary>
        public long IDPartiteMagazzinoTestateOrigine
        {
            // Declared long like IDPartiteMagazzinoTestate. Narrowing it to int would overflow for
            // values above 2,147,483,647.
            get { return GetValue<long>(IDPartiteMagazzinoTestateOrigineProperty); }
            set { SetValue(IDPartiteMagazzinoTestateOrigineProperty, value); }
        }

        /// <summary>
        /// Registers the "IDPartiteMagazzinoTestateOrigine" property.
        /// </summary>
        public static readonly PropertyData IDPartiteMagazzinoTestateOrigineProperty = RegisterProperty("IDPartiteMagazzinoTestateOrigine", typeof(long), null, null, true, true, true);

        #endregion

        #region Methods

        /// <summary>
        /// Validates fields for errors.
        /// </summary>
        /// <param name="validationResults">List of validation results.</param>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates the business rules for errors.
        /// </summary>
        /// <param name="validationResults">List of validation results.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }

        #endregion
    }
}
