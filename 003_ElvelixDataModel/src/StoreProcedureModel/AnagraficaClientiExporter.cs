using System;
using System.Collections.Generic;
using Elvelix.DataModel.DataBaseModel;

namespace Elvelix.DataModel.StoreProcedureModel
{
    using Catel.Data;
    /// <summary>
    /// The AnagraficaClientiExporter model.
    /// </summary>
    [Serializable]
    public class AnagraficaClientiExporter : ModelBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="AnagraficaClientiExporter"/> class.
        /// </summary>
        public AnagraficaClientiExporter()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="AnagraficaClientiExporter"/> class.
        /// </summary>
        /// <param name="info">
        /// Serialization info.
        /// </param>
        /// <param name="context">
        /// Streaming context.
        /// </param>
        protected AnagraficaClientiExporter(System.Runtime.Serialization.SerializationInfo info,
            System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }

        #endregion

        #region Properties
        
        /// <summary>
        /// Gets or sets the <see cref="Cliente"/> property value.
        /// </summary>
        public Anagrafica Cliente
        {
            // Holds a reference to an Anagrafica and is null until set. Edits made inside that
            // object do not pass through this setter, so no change notification for Cliente is
            // raised for them; assign the property to signal a change.
            get { return GetValue<Anagrafica>(ClienteProperty); }
            set { SetValue(ClienteProperty, value); }
        }

        /// <summary>
        /// Register the Cliente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ClienteProperty = RegisterProperty("Cliente", typeof(Anagrafica), null);

        /// <summary>
        /// Gets or sets the <see cref="CodiceAgente"/> property value.
        /// </summary>
        public string CodiceAgente
        {
            // Registered with a null default, so this returns null when no agent code was
            // assigned.
            get { return GetValue<string>(CodiceAgenteProperty); }
            set { SetValue(CodiceAgenteProperty, value); }
        }

        /// <summary>
        /// Register the CodiceAgente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceAgenteProperty = RegisterProperty("CodiceAgente", typeof(string), null);

        /// <summary>
        /// Gets or sets the <see cref="NumeroRiga"/> property value.
        /// </summary>
        public string NumeroRiga
        {
            // NumeroRiga is text, not a number, so ordering by it compares characters: "10" sorts
            // before "9". Parse it before any numeric sort or comparison.
            get { return GetValue<string>(NumeroRigaProperty); }
            set { SetValue(NumeroRigaProperty, value); }
        }

        /// <summary>
        /// Register the NumeroRiga property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroRigaProperty = RegisterProperty("NumeroRiga", typeof(string), null);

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
