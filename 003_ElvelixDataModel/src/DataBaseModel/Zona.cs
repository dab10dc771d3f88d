namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Runtime.Serialization;
    using Catel.Data;

    /// <summary>
    /// Class Zona to represent a ZONA business entity.
    /// </summary>
    [Serializable]
    public class Zona : ModelBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="Zona" /> class.
        /// </summary>
        public Zona()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Zona" /> class.
        /// </summary>
        /// <param name="info">The <see cref="SerializationInfo" />.</param>
        /// <param name="context">The <see cref="StreamingContext" />.</param>
        protected Zona(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion

        #region Properties

        /// <summary>
        /// IDZona
        /// </summary>
        public int IDZona
        {
            // This key is an int, unlike the long keys of the other entities, so it defaults to 0
            // and is limited to the int range.
            get { return GetValue<int>(IDZonaProperty); }
            set { SetValue(IDZonaProperty, value); }
        }

        /// <summary>
        /// Register the IDZona property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDZonaProperty = RegisterProperty("IDZona", typeof(int));
        /// <summary>
        /// StatoRecord
        /// </summary>
        public string StatoRecord
        {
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
        public DateTime DataModifica
        {
            // Unlike the other entities, DataModifica here is a non-nullable DateTime. When never
            // set it reads as DateTime.MinValue, not null. Switching it to DateTime? means
            // changing the RegisterProperty type as well.
            get { return GetValue<DateTime>(DataModificaProperty); }
            set { SetValue(DataModificaProperty, value); }
        }

        /// <summary>
        /// Register the DataModifica property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataModificaProperty = RegisterProperty("DataModifica", typeof(DateTime));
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
        /// CodiceZona
        /// </summary>
        public string CodiceZona
        {
            // No uniqueness, length or non-empty rule applies to this value, because the
            // validation overrides add no results.
            get { return GetValue<string>(CodiceZonaProperty); }
            set { SetValue(CodiceZonaProperty, value); }
        }

        /// <summary>
        /// Register the CodiceZona property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceZonaProperty = RegisterProperty("CodiceZona", typeof(string));
        /// <summary>
        /// DescrizioneZona
        /// </summary>
        public string DescrizioneZona
        {
            get { return GetValue<string>(DescrizioneZonaProperty); }
            set { SetValue(DescrizioneZonaProperty, value); }
        }

        /// <summary>
        /// Register the DescrizioneZona property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DescrizioneZonaProperty = RegisterProperty("DescrizioneZona", typeof(string));
        /// <summary>
        /// TipoZona
        /// </summary>
        public string TipoZona
        {
            // TipoZona is a free string, and nothing here restricts it to a fixed set of values.
            get { return GetValue<string>(TipoZonaProperty); }
            set { SetValue(TipoZonaProperty, value); }
        }

        /// <summary>
        /// Register the TipoZona property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TipoZonaProperty = RegisterProperty("TipoZona", typeof(string));
        /// <summary>
        /// IDMagazzino
        /// </summary>
        public int IDMagazzino
        {
            // This reads as 0 when never set. It is stored as a plain int, with no reference
            // checked here.
            get { return GetValue<int>(IDMagazzinoProperty); }
            set { SetValue(IDMagazzinoProperty, value); }
        }

        /// <summary>
        /// Register the IDMagazzino property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDMagazzinoProperty = RegisterProperty("IDMagazzino", typeof(int));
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
