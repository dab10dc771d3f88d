namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.ObjectModel;
    using Elvelix.DataModel.DataBaseModel;
    /// <summary>
    /// Contract header: a collection of ContrattiFornitoreLinee plus the LineeMarchio, Marchio and
    /// TipoDocumento references.
    /// </summary>
    [Serializable]
    public class ContrattiFornitoriTestata : ModelBase
    {
        #region Constructors
        /// <summary>
        /// After construction the collection is null; assign one before adding lines.
        /// </summary>
        public ContrattiFornitoriTestata()
        {
        }

        /// <summary>
        /// Initializes a new object from serialization.
        /// Constructor scope should be protected for business models and private when using with a data service.
        /// </summary>
        protected ContrattiFornitoriTestata(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets or sets the value of the <see cref="ContrattiFornitore.ContrattiFornitoreProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the ContrattiFornitore as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public ObservableCollection<ContrattiFornitoreLinee> ContrattiFornitoreLinee
        {
            // The value is stored under the registered name "ContrattiFornitore", not under this
            // property's own name. Anything that reads it by name through Catel must use
            // "ContrattiFornitore".
            get { return GetValue<ObservableCollection<ContrattiFornitoreLinee>>(ContrattiFornitoreProperty); }
            // Replacing the collection raises a change for this property. Adding or removing lines
            // raises only the collection's own CollectionChanged event.
            set { SetValue(ContrattiFornitoreProperty, value); RaisePropertyChanged("ContrattiFornitoreLinee"); }
        }

        /// <summary>
        /// Register the ContrattiFornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ContrattiFornitoreProperty = RegisterProperty("ContrattiFornitore", typeof(ObservableCollection<ContrattiFornitoreLinee>));

        /// <summary>
        /// Gets or sets the value of the <see cref="LineeMarchio.LineeMarchioProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the LineeMarchio as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public LineeMarchio LineeMarchio
        {
            get { return GetValue<LineeMarchio>(LineeMarchioProperty); }
            set { SetValue(LineeMarchioProperty, value); }
        }

        /// <summary>
        /// Register the LineeMarchio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData LineeMarchioProperty = RegisterProperty("LineeMarchio", typeof(LineeMarchio));

        /// <summary>
        /// Gets or sets the value of the <see cref="Marchio.MarchioProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Marchio as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public Marchio Marchio
        {
            get { return GetValue<Marchio>(MarchioProperty); }
            set { SetValue(MarchioProperty, value); }
        }

        /// <summary>
        /// Register the Marchio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MarchioProperty = RegisterProperty("Marchio", typeof(Marchio));

        /// <summary>
        /// Gets or sets the value of the <see cref="TipoDocumento.TipoDocumentoProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the TipoDocumento as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public TipoDocumento TipoDocumento
        {
            get { return GetValue<TipoDocumento>(TipoDocumentoProperty); }
            set { SetValue(TipoDocumentoProperty, value); }
        }

        /// <summary>
        /// Register the TipoDocumento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TipoDocumentoProperty = RegisterProperty("TipoDocumento", typeof(TipoDocumento));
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
