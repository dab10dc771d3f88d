/*
 * Holds one status description string in a Catel registered property that raises change
 * notifications when assigned.
 */
using Catel.Data;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;


namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class StatoDocumento : ModelBase
    {
        #region Constructors
        public StatoDocumento()
        { }
        /// <summary>
        /// Deserialization constructor; the base call restores Descrizione from the serialized
        /// data.
        /// </summary>
        protected StatoDocumento(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public string Descrizione
        {
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
        }
        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof(string));
        #endregion
        #region Methods
        /// <summary>
        /// No validation results are produced, so a missing description does not make the model
        /// invalid.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
    }
}
