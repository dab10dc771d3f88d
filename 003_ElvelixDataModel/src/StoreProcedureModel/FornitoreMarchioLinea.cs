using System;
using System.Collections.Generic;
using Elvelix.DataModel.DataBaseModel;

namespace Elvelix.DataModel.StoreProcedureModel
{
    using Catel.Data;
    /// <summary>
    /// The FornitoreMarchioLinea model.
    /// </summary>
    [Serializable]
    public class FornitoreMarchioLinea : ModelBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="FornitoreMarchioLinea"/> class.
        /// </summary>
        public FornitoreMarchioLinea()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="FornitoreMarchioLinea"/> class.
        /// </summary>
        /// <param name="info">
        /// Serialization info.
        /// </param>
        /// <param name="context">
        /// Streaming context.
        /// </param>
        protected FornitoreMarchioLinea(System.Runtime.Serialization.SerializationInfo info,
            System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }

        #endregion

        #region Properties
        
        /// <summary>
        /// Gets or sets the <see cref="Fornitore"/> property value.
        /// </summary>
        public Anagrafica Fornitore
        {
            // Holds one Anagrafica reference, the same type AnagraficaClientiExporter uses for
            // customers. It is null until assigned, so callers must check it before reading its
            // members.
            get { return GetValue<Anagrafica>(FornitoreProperty); }
            set { SetValue(FornitoreProperty, value); }
        }

        /// <summary>
        /// Register the Fornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData FornitoreProperty = RegisterProperty("Fornitore", typeof(Anagrafica), null);

        /// <summary>
        /// Gets or sets the <see cref="LineeMarchio"/> property value.
        /// </summary>
        public LineeMarchio LineeMarchio
        {
            // LineeMarchio and Marchio are stored separately. Setting one neither updates the
            // other nor checks that the line belongs to the brand, so callers must assign both
            // consistently.
            get { return GetValue<LineeMarchio>(LineeMarchioProperty); }
            set { SetValue(LineeMarchioProperty, value); }
        }

        /// <summary>
        /// Register the LineeMarchio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData LineeMarchioProperty = RegisterProperty("LineeMarchio", typeof(LineeMarchio), null);

        /// <summary>
        /// Gets or sets the <see cref="Marchio"/> property value.
        /// </summary>
        public Marchio Marchio
        {
            // The property shares its name with the Marchio type, and typeof in the registration
            // refers to the type. It is null until set, and edits inside the object raise no
            // change here.
            get { return GetValue<Marchio>(MarchioProperty); }
            set { SetValue(MarchioProperty, value); }
        }

        /// <summary>
        /// Register the Marchio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MarchioProperty = RegisterProperty("Marchio", typeof(Marchio), null);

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
