namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.Generic;
    using Elvelix.DataModel.DataBaseModel;

    /// <summary>
    /// Groups several objects for one stock row: an article, an AnagraficaFornitori record, a lot
    /// detail and header, and an order header. Each reference is set on its own, and nothing here
    /// checks that the lot detail belongs to the header or to the article.
    /// </summary>
    [Serializable]
    public class ArticoloMagazzinoDettaglio : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Leaves every reference null; callers fill the properties after construction.
        /// </summary>
        public ArticoloMagazzinoDettaglio()
        {
        }

        /// <summary>
        /// Initializes a new object from serialization.
        /// Constructor scope should be protected for business models and private when using with a data service.
        /// </summary>
        protected ArticoloMagazzinoDettaglio(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets or sets the value of the <see cref="AnagraficaArticoli.AnagraficaArticoliProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the AnagraficaArticoli as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public AnagraficaArticoli AnagraficaArticoli
        {
            get { return GetValue<AnagraficaArticoli>(AnagraficaArticoliProperty); }
            set { SetValue(AnagraficaArticoliProperty, value); }
        }

        /// <summary>
        /// Register the AnagraficaArticoli property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AnagraficaArticoliProperty = RegisterProperty("AnagraficaArticoli", typeof(AnagraficaArticoli));

        /// <summary>
        /// Gets or sets the value of the <see cref="Anagrafica.AnagraficaFornitoriProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the AnagraficaFornitori as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public Anagrafica AnagraficaFornitori
        {
            // The property is named AnagraficaFornitori, but its type is the general Anagrafica,
            // so any Anagrafica instance can be stored here.
            get { return GetValue<Anagrafica>(AnagraficaFornitoriProperty); }
            set { SetValue(AnagraficaFornitoriProperty, value); }
        }

        /// <summary>
        /// Register the AnagraficaFornitori property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AnagraficaFornitoriProperty = RegisterProperty("AnagraficaFornitori", typeof(Anagrafica));

        /// <summary>
        /// Gets or sets the value of the <see cref="PartiteMagazzinoDettaglio.PartiteMagazzinoDettaglioProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the PartiteMagazzinoDettaglio as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public PartiteMagazzinoDettaglio PartiteMagazzinoDettaglio
        {
            // Null until assigned; code that reads lot fields from this row must check for null
            // first.
            get { return GetValue<PartiteMagazzinoDettaglio>(PartiteMagazzinoDettaglioProperty); }
            set { SetValue(PartiteMagazzinoDettaglioProperty, value); }
        }

        /// <summary>
        /// Register the PartiteMagazzinoDettaglio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PartiteMagazzinoDettaglioProperty = RegisterProperty("PartiteMagazzinoDettaglio", typeof(PartiteMagazzinoDettaglio));

        /// <summary>
        /// Gets or sets the value of the <see cref="PartiteMagazzinoTestate.PartiteMagazzinoTestateProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the PartiteMagazzinoTestate as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public PartiteMagazzinoTestate PartiteMagazzinoTestate
        {
            // Set separately from PartiteMagazzinoDettaglio. Keeping the header and the detail
            // consistent is left to the code that fills the row.
            get { return GetValue<PartiteMagazzinoTestate>(PartiteMagazzinoTestateProperty); }
            set { SetValue(PartiteMagazzinoTestateProperty, value); }
        }

        /// <summary>
        /// Register the PartiteMagazzinoTestate property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PartiteMagazzinoTestateProperty = RegisterProperty("PartiteMagazzinoTestate", typeof(PartiteMagazzinoTestate));

        /// <summary>
        /// Gets or sets the value of the <see cref="OrdiniTestate.OrdiniTestateProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the OrdiniTestate as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public OrdiniTestate OrdiniTestate
        {
            // Returns null until an OrdiniTestate has been assigned.
            get { return GetValue<OrdiniTestate>(OrdiniTestateProperty); }
            set { SetValue(OrdiniTestateProperty, value); }
        }

        /// <summary>
        /// Register the OrdiniTestate property so it is known in the class.
        /// </summary>
        public static readonly PropertyData OrdiniTestateProperty = RegisterProperty("OrdiniTestate", typeof(OrdiniTestate));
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
