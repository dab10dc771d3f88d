namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Collections.Generic;
    using Catel.Data;

    /// <summary>
    /// The Trasporti model.
    /// </summary>
    [Serializable]
    public class Trasporti : ModelBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="Trasporti"/> class.
        /// </summary>
        public Trasporti()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Trasporti"/> class.
        /// </summary>
        /// <param name="info">
        /// Serialization info.
        /// </param>
        /// <param name="context">
        /// Streaming context.
        /// </param>
        protected Trasporti(System.Runtime.Serialization.SerializationInfo info,
            System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }

        #endregion

        #region Properties
        
        /// <summary>
        /// Gets or sets the <see cref="Codice"/> property value.
        /// </summary>
        public string Codice
        {
            // Null until assigned. Nothing here requires a non-empty or unique code.
            // ClientiConsegneSpedizioni holds a Trasporti instance, so renaming this property
            // affects that model's consumers as well.
            get { return GetValue<string>(CodiceProperty); }
            set { SetValue(CodiceProperty, value); }
        }

        /// <summary>
        /// Register the Codice property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceProperty = RegisterProperty("Codice", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="RagioneSociale"/> property value.
        /// </summary>
        public string RagioneSociale
        {
            // Set independently of Codice: changing one never updates the other. The registered
            // name string must match this property name for change notification and serialization
            // to work.
            get { return GetValue<string>(RagioneSocialeProperty); }
            set { SetValue(RagioneSocialeProperty, value); }
        }

        /// <summary>
        /// Register the RagioneSociale property so it is known in the class.
        /// </summary>
        public static readonly PropertyData RagioneSocialeProperty = RegisterProperty("RagioneSociale", typeof(string), null);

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
