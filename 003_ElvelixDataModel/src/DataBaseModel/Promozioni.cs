namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.Generic;

    /// <summary>
    /// Promozioni.
    /// </summary>
    [Serializable]
    public class Promozioni : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Optional constructor that provides extra support in case of deserialization.
        /// </summary>
        /// <param name="info"> SerializationInfo.</param>
        /// <param name="context"> StreamingContext.</param>
        protected Promozioni(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        /// <summary>
        /// Initializes a new object of the <see cref="Promozioni" /> class.
        /// </summary>
        public Promozioni()
        {
        }


        /// <summary>
        /// CodiceInternoArticolo Bind.
        /// </summary>
        public string CodiceInternoArticolo
        {
            // CodiceInternoArticolo and CodiceCliente are plain codes, not object references.
            // Matching a promotion to an article or customer is therefore a string comparison, and
            // C# string equality is ordinal and case-sensitive, so "A1" and "a1" do not match.
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        /// <summary>
        /// Register the CodiceInternoArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string));

        /// <summary>
        /// DataDal Bind.
        /// </summary>
        public DateTime? DataDal
        {
            // DataDal and DataAl are nullable, so either end of the validity period can be left
            // open. Test HasValue before reading Value, which throws InvalidOperationException
            // when the date is null, and treat null as "no bound".
            get { return GetValue<DateTime?>(DataDalProperty); }
            set { SetValue(DataDalProperty, value); }
        }

        /// <summary>
        /// Register the DataDal property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataDalProperty = RegisterProperty("DataDal", typeof(DateTime?));

        /// <summary>
        /// DataAl Bind.
        /// </summary>
        public DateTime? DataAl
        {
            // ValidateBusinessRules adds no results, so a DataAl earlier than DataDal is accepted
            // as stored. Any range check belongs to the code that creates or reads the promotion.
            get { return GetValue<DateTime?>(DataAlProperty); }
            set { SetValue(DataAlProperty, value); }
        }

        /// <summary>
        /// Register the DataAl property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataAlProperty = RegisterProperty("DataAl", typeof(DateTime?));

        /// <summary>
        /// Prezzo Bind.
        /// </summary>
        public double Prezzo
        {
            // Prezzo and the five Sconto values are separate doubles, and no member here combines
            // them into a net price. How and in which order the discounts apply is decided
            // entirely by the code that reads them.
            get { return GetValue<double>(PrezzoProperty); }
            set { SetValue(PrezzoProperty, value); }
        }

        /// <summary>
        /// Register the Prezzo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PrezzoProperty = RegisterProperty("Prezzo", typeof(double));

        /// <summary>
        /// Sconto1 Bind.
        /// </summary>
        public double Sconto1
        {
            get { return GetValue<double>(Sconto1Property); }
            set { SetValue(Sconto1Property, value); }
        }

        /// <summary>
        /// Register the Sconto1 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto1Property = RegisterProperty("Sconto1", typeof(double));

        /// <summary>
        /// Sconto2 Bind.
        /// </summary>
        public double Sconto2
        {
            get { return GetValue<double>(Sconto2Property); }
            set { SetValue(Sconto2Property, value); }
        }

        /// <summary>
        /// Register the Sconto2 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto2Property = RegisterProperty("Sconto2", typeof(double));

        /// <summary>
        /// Sconto3 Bind.
        /// </summary>
        public double Sconto3
        {
            get { return GetValue<double>(Sconto3Property); }
            set { SetValue(Sconto3Property, value); }
        }

        /// <summary>
        /// Register the Sconto3 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto3Property = RegisterProperty("Sconto3", typeof(double));

        /// <summary>
        /// Sconto4 Bind.
        /// </summary>
        public double Sconto4
        {
            get { return GetValue<double>(Sconto4Property); }
            set { SetValue(Sconto4Property, value); }
        }

        /// <summary>
        /// Register the Sconto4 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto4Property = RegisterProperty("Sconto4", typeof(double));

        /// <summary>
        /// Sconto5 Bind.
        /// </summary>
        public double Sconto5
        {
            get { return GetValue<double>(Sconto5Property); }
            set { SetValue(Sconto5Property, value); }
        }

        /// <summary>
        /// Register the Sconto5 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto5Property = RegisterProperty("Sconto5", typeof(double));

        /// <summary>
        /// Provvigione Bind.
        /// </summary>
        public double Provvigione
        {
            // Provvigione, Ricarica and Margine are stored, not computed from Prezzo. Changing
            // Prezzo or a Sconto leaves them untouched, so any dependency between these figures
            // must be recalculated by the caller before saving.
            get { return GetValue<double>(ProvvigioneProperty); }
            set { SetValue(ProvvigioneProperty, value); }
        }

        /// <summary>
        /// Register the Provvigione property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ProvvigioneProperty = RegisterProperty("Provvigione", typeof(double));

        /// <summary>
        /// Ricarica Bind.
        /// </summary>
        public double Ricarica
        {
            get { return GetValue<double>(RicaricaProperty); }
            set { SetValue(RicaricaProperty, value); }
        }

        /// <summary>
        /// Register the Ricarica property so it is known in the class.
        /// </summary>
        public static readonly PropertyData RicaricaProperty = RegisterProperty("Ricarica", typeof(double));

        /// <summary>
        /// Margine Bind.
        /// </summary>
        public double Margine
        {
            get { return GetValue<double>(MargineProperty); }
            set { SetValue(MargineProperty, value); }
        }

        /// <summary>
        /// Register the Margine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MargineProperty = RegisterProperty("Margine", typeof(double));

        /// <summary>
        /// CodiceCliente Bind.
        /// </summary>
        public string CodiceCliente
        {
            get { return GetValue<string>(CodiceClienteProperty); }
            set { SetValue(CodiceClienteProperty, value); }
        }

        /// <summary>
        /// Register the CodiceCliente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceClienteProperty = RegisterProperty("CodiceCliente", typeof(string));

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
