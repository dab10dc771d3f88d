namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.Generic;
    using Elvelix.DataModel.DataBaseModel;

    /// <summary>
    /// Pairs one Promozioni with one AnagraficaArticoli as a single row. Both references start
    /// null, and nothing in this class requires either of them to be set.
    /// </summary>
    [Serializable]
    public class ArticoliPromozioni : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Leaves both references null; callers fill them after construction.
        /// </summary>
        public ArticoliPromozioni()
        {
        }

        /// <summary>
        /// Initializes a new object from serialization.
        /// Constructor scope should be protected for business models and private when using with a data service.
        /// </summary>
        protected ArticoliPromozioni(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets or sets the value of the <see cref="Promozioni.PromozioniProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Promozioni as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public Promozioni Promozioni
        {
            // Returns null until a Promozioni object has been assigned.
            get { return GetValue<Promozioni>(PromozioniProperty); }
            // Assignment goes through Catel's SetValue, so a changed value raises property-changed
            // notification for Promozioni.
            set { SetValue(PromozioniProperty, value); }
        }

        /// <summary>
        /// Register the Promozioni property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PromozioniProperty = RegisterProperty("Promozioni", typeof(Promozioni));

        /// <summary>
        /// Gets or sets the value of the <see cref="AnagraficaArticoli.AnagraficaArticoliProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the AnagraficaArticoli as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public AnagraficaArticoli AnagraficaArticoli
        {
            // Returns null until an article has been assigned. The class does not require this to
            // be set together with Promozioni.
            get { return GetValue<AnagraficaArticoli>(AnagraficaArticoliProperty); }
            set { SetValue(AnagraficaArticoliProperty, value); }
        }

        /// <summary>
        /// Register the AnagraficaArticoli property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AnagraficaArticoliProperty = RegisterProperty("AnagraficaArticoli", typeof(AnagraficaArticoli));
        #endregion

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
