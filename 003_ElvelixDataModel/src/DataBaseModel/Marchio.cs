/*
 * Defines a Catel model with two values, an int IDMarchio and a string Descrizione. Both are kept
 * in ModelBase's property store through registered PropertyData and accessed with GetValue and
 * SetValue. The model is serializable, and its validation overrides add no results.
 */
namespace Elvelix.DataModel.DataBaseModel
{
    using Catel.Data;
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;

    [Serializable]
    public class Marchio : ModelBase
    {
        public Marchio()
        {

        }

        /// <summary>
        /// Serialization constructor; ModelBase rebuilds the registered values from the
        /// SerializationInfo.
        /// </summary>
        protected Marchio(SerializationInfo info, StreamingContext context) : base(info, context)
        {

        }

        public int IDMarchio
        {
            get { return GetValue<int>(IDMarchioProperty); }
            set { SetValue(IDMarchioProperty, value); }
        }

        /// <summary>
        /// The registered name matches the property name, since Catel looks the value up by that
        /// string.
        /// </summary>
        public static readonly PropertyData IDMarchioProperty = RegisterProperty("IDMarchio", typeof(int), null);

        public string Descrizione
        {
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
        }

        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof(string), null);

        /// <summary>
        /// Method to invoke when the Validate method is called.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {

        }

        /// <summary>
        /// Method to invoke when the Validate method is called.
        /// </summary>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {

        }
    }
}
