namespace Elvelix.DataModel.CodeModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.Generic;
    using Elvelix.DataModel.DataBaseModel;

    /// <summary>
    /// Links an article, a lot detail and a MappaMagazzino entry in one row. The three references
    /// are set independently, and nothing here checks that they refer to one another.
    /// </summary>
    [Serializable]
    public class MappaMagazzinoArticoli : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Leaves all three references null until they are assigned.
        /// </summary>
        public MappaMagazzinoArticoli()
        {
        }

        /// <summary>
        /// Initializes a new object from serialization.
        /// Constructor scope should be protected for business models and private when using with a data service.
        /// </summary>
        protected MappaMagazzinoArticoli(SerializationInfo info, StreamingContext context) : base(info, context)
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
            // Returns null until an article has been assigned.
            get { return GetValue<AnagraficaArticoli>(AnagraficaArticoliProperty); }
            set { SetValue(AnagraficaArticoliProperty, value); }
        }

        /// <summary>
        /// Register the AnagraficaArticoli property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AnagraficaArticoliProperty = RegisterProperty("AnagraficaArticoli", typeof(AnagraficaArticoli));

        /// <summary>
        /// Gets or sets the value of the <see cref="PartiteMagazzinoDettaglio.PartiteMagazzinoDettaglioProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the PartiteMagazzinoDettaglio as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public PartiteMagazzinoDettaglio PartiteMagazzinoDettaglio
        {
            // Returns null until a lot detail has been assigned. Code that reads lot fields must
            // check for null first.
            get { return GetValue<PartiteMagazzinoDettaglio>(PartiteMagazzinoDettaglioProperty); }
            set { SetValue(PartiteMagazzinoDettaglioProperty, value); }
        }

        /// <summary>
        /// Register the PartiteMagazzinoDettaglio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PartiteMagazzinoDettaglioProperty = RegisterProperty("PartiteMagazzinoDettaglio", typeof(PartiteMagazzinoDettaglio));

        /// <summary>
        /// Gets or sets the value of the <see cref="MappaMagazzino.MappaMagazzinoProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the MappaMagazzino as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public MappaMagazzino MappaMagazzino
        {
            // Holds the MappaMagazzino object as assigned and returns null before that.
            get { return GetValue<MappaMagazzino>(MappaMagazzinoProperty); }
            set { SetValue(MappaMagazzinoProperty, value); }
        }

        /// <summary>
        /// Register the MappaMagazzino property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MappaMagazzinoProperty = RegisterProperty("MappaMagazzino", typeof(MappaMagazzino));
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
