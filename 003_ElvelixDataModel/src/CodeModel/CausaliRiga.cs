/*
 * Catel model holding a code and description pair; each property reads and writes a value
 * registered under its own name, so assignments go through Catel's property store and raise change
 * notifications.
 */
using Catel.Data;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;


namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class CausaliRiga : ModelBase
    {
        #region Constructors
        public CausaliRiga()
        { }
        /// <summary>
        /// Deserialization constructor; the base call restores the registered values, so it must
        /// stay while the type is binary-serialized.
        /// </summary>
        protected CausaliRiga(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public string CodiceCausale
        {
            get { return GetValue<string>(CodiceCausaleProperty); }
            set { SetValue(CodiceCausaleProperty, value); }
        }
        public static readonly PropertyData CodiceCausaleProperty = RegisterProperty("CodiceCausale", typeof(string));

        public string Descrizione
        {
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
        }
        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof(string));
        #endregion
        #region Methods
        /// <summary>
        /// Empty override: no field errors are added, so any code or description, including null,
        /// passes validation.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
    }
}
