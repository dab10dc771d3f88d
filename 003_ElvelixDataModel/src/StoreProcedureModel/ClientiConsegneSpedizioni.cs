namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using System.Collections.Generic;
    using Catel.Data;
    using Elvelix.DataModel.DataBaseModel;

    /// <summary>
    /// The ClientiConsegneSpedizioni model.
    /// </summary>
    [Serializable]
    public class ClientiConsegneSpedizioni : ModelBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="ClientiConsegneSpedizioni"/> class.
        /// </summary>
        public ClientiConsegneSpedizioni()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ClientiConsegneSpedizioni"/> class.
        /// </summary>
        /// <param name="info">
        /// Serialization info.
        /// </param>
        /// <param name="context">
        /// Streaming context.
        /// </param>
        protected ClientiConsegneSpedizioni(System.Runtime.Serialization.SerializationInfo info,
            System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }

        #endregion

        #region Properties
        
        /// <summary>
        /// Gets or sets the <see cref="Trasporti"/> property value.
        /// </summary>
        public Trasporti Trasporti
        {
            // The property shares its name with the Trasporti type. The typeof in the registration
            // refers to the type, and the property is null until assigned.
            get { return GetValue<Trasporti>(TrasportiProperty); }
            set { SetValue(TrasportiProperty, value); }
        }

        /// <summary>
        /// Register the Trasporti property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TrasportiProperty = RegisterProperty("Trasporti", typeof(Trasporti), null);
        
        /// <summary>
        /// Gets or sets the <see cref="ClientiTrasporti"/> property value.
        /// </summary>
        public ClientiTrasporti ClientiTrasporti
        {
            // Trasporti and ClientiTrasporti are set independently, and nothing here checks that
            // they refer to the same carrier. Edits inside either object raise no change
            // notification for this model; only assigning the property does.
            get { return GetValue<ClientiTrasporti>(ClientiTrasportiProperty); }
            set { SetValue(ClientiTrasportiProperty, value); }
        }

        /// <summary>
        /// Register the ClientiTrasporti property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ClientiTrasportiProperty = RegisterProperty("ClientiTrasporti", typeof(ClientiTrasporti), null);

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
