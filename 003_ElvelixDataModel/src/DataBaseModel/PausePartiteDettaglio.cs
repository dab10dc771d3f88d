namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Runtime.Serialization;
    using Catel.Data;

    /// <summary>
    /// Class PausePartiteDettaglio to represent a PAUSE_PARTITE_DETTAGLIO business entity.
    /// </summary>
    [Serializable]
    public class PausePartiteDettaglio : ModelBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="PausePartiteDettaglio" /> class.
        /// </summary>
        public PausePartiteDettaglio()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="PausePartiteDettaglio" /> class.
        /// </summary>
        /// <param name="info">The <see cref="SerializationInfo" />.</param>
        /// <param name="context">The <see cref="StreamingContext" />.</param>
        protected PausePartiteDettaglio(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion

        #region Properties

        /// <summary>
        /// IDPausePartiteDettaglio
        /// </summary>
        public long IDPausePartiteDettaglio
        {
            // This reads as 0 until assigned. It is a long, matching the key type used by
            // PartiteMagazzinoDettaglio.
            get { return GetValue<long>(IDPausePartiteDettaglioProperty); }
            set { SetValue(IDPausePartiteDettaglioProperty, value); }
        }

        /// <summary>
        /// Register the IDPausePartiteDettaglio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDPausePartiteDettaglioProperty = RegisterProperty("IDPausePartiteDettaglio", typeof(long));
        /// <summary>
        /// StatoRecord
        /// </summary>
        public string StatoRecord
        {
            // StatoRecord is a free string here, with no values checked by this class.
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
        /// IDPartiteMagazzinoDettaglio
        /// </summary>
        public long IDPartiteMagazzinoDettaglio
        {
            // This links to PartiteMagazzinoDettaglio.IDPartiteMagazzinoDettaglio by value only.
            // Both are long, so a change to either type must be made in both places, including the
            // RegisterProperty call.
            get { return GetValue<long>(IDPartiteMagazzinoDettaglioProperty); }
            set { SetValue(IDPartiteMagazzinoDettaglioProperty, value); }
        }

        /// <summary>
        /// Register the IDPartiteMagazzinoDettaglio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDPartiteMagazzinoDettaglioProperty = RegisterProperty("IDPartiteMagazzinoDettaglio", typeof(long));
        /// <summary>
        /// CausalePausa
        /// </summary>
        public string CausalePausa
        {
            get { return GetValue<string>(CausalePausaProperty); }
            set { SetValue(CausalePausaProperty, value); }
        }

        /// <summary>
        /// Register the CausalePausa property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CausalePausaProperty = RegisterProperty("CausalePausa", typeof(string));
        /// <summary>
        /// InizioPausa
        /// </summary>
        public DateTime? InizioPausa
        {
            // InizioPausa and FinePausa are both nullable and not checked against each other. A
            // duration such as FinePausa - InizioPausa gives a null TimeSpan? when either is null,
            // so callers must handle that case.
            get { return GetValue<DateTime?>(InizioPausaProperty); }
            set { SetValue(InizioPausaProperty, value); }
        }

        /// <summary>
        /// Register the InizioPausa property so it is known in the class.
        /// </summary>
        public static readonly PropertyData InizioPausaProperty = RegisterProperty("InizioPausa", typeof(DateTime?));
        /// <summary>
        /// FinePausa
        /// </summary>
        public DateTime? FinePausa
        {
            // Nothing here requires FinePausa to be set or to follow InizioPausa.
            get { return GetValue<DateTime?>(FinePausaProperty); }
            set { SetValue(FinePausaProperty, value); }
        }

        /// <summary>
        /// Register the FinePausa property so it is known in the class.
        /// </summary>
        public static readonly PropertyData FinePausaProperty = RegisterProperty("FinePausa", typeof(DateTime?));
        /// <summary>
        /// IDOperatore
        /// </summary>
        public int IDOperatore
        {
            // IDOperatore and NomeOperatore are independent. Changing one does not update the
            // other.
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
