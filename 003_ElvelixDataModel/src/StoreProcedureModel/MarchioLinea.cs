namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.Generic;
    using Elvelix.DataModel.DataBaseModel;

    /// <summary>
    /// Marchio Linnea.
    /// </summary>
    [Serializable]
    public class MarchioLinea : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Optional constructor that provides extra support in case of deserialization.
        /// </summary>
        /// <param name="info"> SerializationInfo.</param>
        /// <param name="context"> StreamingContext.</param>
        protected MarchioLinea(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        /// <summary>
        /// Initializes a new object of the <see cref="MarchioLinea" /> class.
        /// </summary>
        public MarchioLinea()
        {
        }
        #endregion

        #region Properties

        /// <summary>
        /// Marchio Bind.
        /// </summary>
        public Marchio Marchio
        {
            // Marchio and LineeMarchio are independent values. SetValue raises a change
            // notification only for the property being set, so a listener that cares about the
            // pair must handle both names.
            get { return GetValue<Marchio>(MarchioProperty); }
            set { SetValue(MarchioProperty, value); }
        }

        /// <summary>
        /// Register the Marchio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MarchioProperty = RegisterProperty("Marchio", typeof(Marchio));

        /// <summary>
        /// LineeMarchio Bind.
        /// </summary>
        public LineeMarchio LineeMarchio
        {
            // No default value is registered, so both properties read as null until assigned.
            // Check them before dereferencing.
            get { return GetValue<LineeMarchio>(LineeMarchioProperty); }
            set { SetValue(LineeMarchioProperty, value); }
        }

        /// <summary>
        /// Register the LineeMarchio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData LineeMarchioProperty = RegisterProperty("LineeMarchio", typeof(LineeMarchio));
         #endregion

        #region Methods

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
        #endregion
    }
}
