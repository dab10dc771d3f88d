/*
 * Holds one ClasseDimensionale record as a Catel model. An int ID is kept alongside a status
 * string, a nullable modification date, a workstation string, and a code and description pair.
 * Every CLR property delegates to a registered PropertyData, so values sit in the ModelBase store.
 * Neither validation override adds a result.
 */
using System;
using System.Collections.Generic;

using Catel.Data;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// ClasseDimensionale data model.
    /// </summary>
    [Serializable]
    public class ClasseDimensionale : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Default constructor. ModelBase prepares the store for the properties registered below.
        /// </summary>
        public ClasseDimensionale() : base () { }

        /// <summary>
        /// Deserialization entry for the [Serializable] type. It passes the SerializationInfo on to
        /// ModelBase unchanged.
        /// </summary>
        protected ClasseDimensionale(SerializationInfo info, StreamingContext context) : base(info, context) { }
        #endregion

        #region Properties

        #region IDClasseDimensionale
        /// <summary>
        /// IDClasseDimensionale property.
        /// </summary>
        public static readonly PropertyData IDClasseDimensionaleProperty =
            RegisterProperty("IDClasseDimensionale", typeof(int), null);

        /// <summary>
        /// An int ID with no null state, so a new instance cannot signal "no ID yet" through this
        /// property alone.
        /// </summary>
        public int IDClasseDimensionale
        {
            get { return GetValue<int>(IDClasseDimensionaleProperty); }
            set { SetValue(IDClasseDimensionaleProperty, value); }
        }
        #endregion

        #region StatoRecord
        /// <summary>
        /// StatoRecord property.
        /// </summary>
        public static readonly PropertyData StatoRecordProperty =
            RegisterProperty("StatoRecord", typeof(string), null);

        /// <summary>
        /// Kept as a string, so this class neither limits nor checks which values StatoRecord may
        /// hold.
        /// </summary>
        public string StatoRecord
        {
            get { return GetValue<string>(StatoRecordProperty); }
            set { SetValue(StatoRecordProperty, value); }
        }
        #endregion

        #region DataModifica
        /// <summary>
        /// DataModifica property.
        /// </summary>
        public static readonly PropertyData DataModificaProperty =
            RegisterProperty("DataModifica", typeof(DateTime?), null);

        /// <summary>
        /// Declared DateTime?, so it can hold null to mean no date. Callers must check HasValue
        /// before reading Value, or the read throws InvalidOperationException.
        /// </summary>
        public DateTime? DataModifica
        {
            get { return GetValue<DateTime?>(DataModificaProperty); }
            set { SetValue(DataModificaProperty, value); }
        }
        #endregion

        #region WorkstationUtente
        /// <summary>
        /// WorkstationUtente property.
        /// </summary>
        public static readonly PropertyData WorkstationUtenteProperty =
            RegisterProperty("WorkstationUtente", typeof(string), null);

        /// <summary>
        /// Plain text stored as set. No step here fills it in automatically when other properties
        /// change.
        /// </summary>
        public string WorkstationUtente
        {
            get { return GetValue<string>(WorkstationUtenteProperty); }
            set { SetValue(WorkstationUtenteProperty, value); }
        }
        #endregion

        #region CodiceClasseDimensionale
        /// <summary>
        /// CodiceClasseDimensionale property.
        /// </summary>
        public static readonly PropertyData CodiceClasseDimensionaleProperty =
            RegisterProperty("CodiceClasseDimensionale", typeof(string), null);

        /// <summary>
        /// The code and the description below are registered separately. Updating one leaves the
        /// other untouched.
        /// </summary>
        public string CodiceClasseDimensionale
        {
            get { return GetValue<string>(CodiceClasseDimensionaleProperty); }
            set { SetValue(CodiceClasseDimensionaleProperty, value); }
        }
        #endregion

        #region DescrizioneClasseDimensionale
        /// <summary>
        /// DescrizioneClasseDimensionale property.
        /// </summary>
        public static readonly PropertyData DescrizioneClasseDimensionaleProperty =
            RegisterProperty("DescrizioneClasseDimensionale", typeof(string), null);

        /// <summary>
        /// Written through SetValue like the rest, so changing it raises the same change
        /// notification as any other property.
        /// </summary>
        public string DescrizioneClasseDimensionale
        {
            get { return GetValue<string>(DescrizioneClasseDimensionaleProperty); }
            set { SetValue(DescrizioneClasseDimensionaleProperty, value); }
        }
        #endregion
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
        /// Validates the business rules.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
