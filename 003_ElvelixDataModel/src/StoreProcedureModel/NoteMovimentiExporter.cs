namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;

    /// <summary>
    /// One exported row of a movement note: row number, supplier article code, description,
    /// TotalePezzi, Colli and UM.
    /// </summary>
    [Serializable]
    public class NoteMovimentiExporter : ModelBase
    {
        #region Constructors
        public NoteMovimentiExporter()
        {
        }

        /// <summary>
        /// Initializes a new object from serialization.
        /// Constructor scope should be protected for business models and private when using with a data service.
        /// </summary>
        protected NoteMovimentiExporter(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets or sets the value of the <see cref="NumeroRiga.NumeroRigaProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the NumeroRiga as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public Int32 NumeroRiga
        {
            // Int32 defaults to 0, so a row that was never numbered reads as row 0.
            get { return GetValue<Int32>(NumeroRigaProperty); }
            set { SetValue(NumeroRigaProperty, value); }
        }

        /// <summary>
        /// Register the NumeroRiga property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroRigaProperty = RegisterProperty("NumeroRiga", typeof(Int32));

        /// <summary>
        /// Gets or sets the value of the <see cref="CodiceArticoloFornitore.CodiceArticoloFornitoreProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the CodiceArticoloFornitore as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String CodiceArticoloFornitore
        {
            get { return GetValue<String>(CodiceArticoloFornitoreProperty); }
            set { SetValue(CodiceArticoloFornitoreProperty, value); }
        }

        /// <summary>
        /// Register the CodiceArticoloFornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceArticoloFornitoreProperty = RegisterProperty("CodiceArticoloFornitore", typeof(String));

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
        /// Gets or sets the value of the <see cref="TotalePezzi.TotalePezziProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the TotalePezzi as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public double TotalePezzi
        {
            // TotalePezzi is a double, so fractional piece counts are accepted. Equality checks
            // are subject to floating-point rounding: 0.1 + 0.2 gives 0.30000000000000004, not
            // 0.3.
            get { return GetValue<double>(TotalePezziProperty); }
            set { SetValue(TotalePezziProperty, value); }
        }

        /// <summary>
        /// Register the TotalePezzi property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TotalePezziProperty = RegisterProperty("TotalePezzi", typeof(double));

        /// <summary>
        /// Gets or sets the value of the <see cref="Colli.ColliProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Colli as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public Double Colli
        {
            // Colli is stored separately from TotalePezzi; nothing here derives one from the other
            // or checks that they agree.
            get { return GetValue<Double>(ColliProperty); }
            set { SetValue(ColliProperty, value); }
        }

        /// <summary>
        /// Register the Colli property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ColliProperty = RegisterProperty("Colli", typeof(Double));

        /// <summary>
        /// Gets or sets the value of the <see cref="UM.UMProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the UM as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String UM
        {
            // UM is free text, stored exactly as given and not checked here.
            get { return GetValue<String>(UMProperty); }
            set { SetValue(UMProperty, value); }
        }

        /// <summary>
        /// Register the UM property so it is known in the class.
        /// </summary>
        public static readonly PropertyData UMProperty = RegisterProperty("UM", typeof(String));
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
