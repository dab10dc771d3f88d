namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;

    /// <summary>
    /// One line of a supplier contract. IDs, article codes, description and status are kept as
    /// plain values, not as entity references.
    /// </summary>
    [Serializable]
    public class ContrattiFornitoreLinee : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Leaves ID and IDLinea at 0 and every string null. An ID of 0 therefore cannot be told
        /// apart from an ID that was never set.
        /// </summary>
        public ContrattiFornitoreLinee()
        {
        }

        /// <summary>
        /// Initializes a new object from serialization.
        /// Constructor scope should be protected for business models and private when using with a data service.
        /// </summary>
        protected ContrattiFornitoreLinee(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets or sets the value of the <see cref="ID.IDProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the ID as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public Int32 ID
        {
            // ID and IDLinea are stored as separate keys; nothing here ties one to the other.
            get { return GetValue<Int32>(IDProperty); }
            set { SetValue(IDProperty, value); }
        }

        /// <summary>
        /// Register the ID property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDProperty = RegisterProperty("ID", typeof(Int32));

        /// <summary>
        /// Gets or sets the value of the <see cref="IDLinea.IDLineaProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the IDLinea as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public Int32 IDLinea
        {
            get { return GetValue<Int32>(IDLineaProperty); }
            set { SetValue(IDLineaProperty, value); }
        }

        /// <summary>
        /// Register the IDLinea property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDLineaProperty = RegisterProperty("IDLinea", typeof(Int32));

        /// <summary>
        /// Gets or sets the value of the <see cref="CodiceArticolo.CodiceArticoloProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the CodiceArticolo as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String CodiceArticolo
        {
            // CodiceArticolo, CodiceInternoArticolo and CodiceArticoloLinea are three separate
            // codes, each stored exactly as given; nothing keeps them in step.
            get { return GetValue<String>(CodiceArticoloProperty); }
            set { SetValue(CodiceArticoloProperty, value); }
        }

        /// <summary>
        /// Register the CodiceArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceArticoloProperty = RegisterProperty("CodiceArticolo", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="CodiceInternoArticolo.CodiceInternoArticoloProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the CodiceInternoArticolo as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String CodiceInternoArticolo
        {
            get { return GetValue<String>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        /// <summary>
        /// Register the CodiceInternoArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="DescrizioneArticolo.DescrizioneArticoloProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the DescrizioneArticolo as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String DescrizioneArticolo
        {
            get { return GetValue<String>(DescrizioneArticoloProperty); }
            set { SetValue(DescrizioneArticoloProperty, value); }
        }

        /// <summary>
        /// Register the DescrizioneArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DescrizioneArticoloProperty = RegisterProperty("DescrizioneArticolo", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="CodiceArticoloLinea.CodiceArticoloLineaProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the CodiceArticoloLinea as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String CodiceArticoloLinea
        {
            get { return GetValue<String>(CodiceArticoloLineaProperty); }
            set { SetValue(CodiceArticoloLineaProperty, value); }
        }

        /// <summary>
        /// Register the CodiceArticoloLinea property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceArticoloLineaProperty = RegisterProperty("CodiceArticoloLinea", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="Stato.StatoProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Stato as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String Stato
        {
            // Stato is free text; no set of allowed values is enforced here.
            get { return GetValue<String>(StatoProperty); }
            set { SetValue(StatoProperty, value); }
        }

        /// <summary>
        /// Register the Stato property so it is known in the class.
        /// </summary>
        public static readonly PropertyData StatoProperty = RegisterProperty("Stato", typeof(String));
        #endregion
        #region Methods

        /// <summary>
        /// Validates the fields.
        /// </summary>
        /// <param name="validationResults">The validation results, add additional results to this list.</param>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates the business rules.
        /// </summary>
        /// <param name="validationResults">The validation results, add additional results to this list.</param>
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
