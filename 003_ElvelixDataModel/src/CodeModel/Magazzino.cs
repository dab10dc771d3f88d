namespace Elvelix.DataModel.CodeModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.Generic;

    /// <summary>
    /// A warehouse entry with a description and a selection flag.
    /// </summary>
    [Serializable]
    public class Magazzino : ModelBase
    {
        #region Constructors
        public Magazzino()
        {
        }

        /// <summary>
        /// Initializes a new object from serialization.
        /// Constructor scope should be protected for business models and private when using with a data service.
        /// </summary>
        protected Magazzino(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion
        /// <summary>
        /// These are plain auto-properties and are not registered with RegisterProperty. They sit
        /// outside Catel's property store and raise no property-changed notification when set.
        /// </summary>
        public string Descrizione { get; set; }
        public bool IsSelected { get; set; }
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
    }
}
