namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Runtime.Serialization;

    using Catel.Data;

    /// <summary>
    /// One time band of sales figures. All amounts are stored as supplied; nothing in this class
    /// derives Margine or Ricarico from the other values.
    /// </summary>
    [Serializable]
    public class StatisticaOraria : ModelBase
    {
        /// <summary>
        /// Needed because the serialization constructor below removes the implicit parameterless
        /// one.
        /// </summary>
        public StatisticaOraria()
        {
        }

        /// <summary>
        /// Binary-formatter entry point; the base restores the registered values from info.
        /// </summary>
        protected StatisticaOraria(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        #region Properties

        /// <summary>
        /// Gets or sets the "FasciaOraria" property.
        /// </summary>
        public string FasciaOraria
        {
            // FasciaOraria is text, so ordering by it compares characters. A band starting "9"
            // sorts after one starting "10" unless hours carry leading zeros.
            get { return GetValue<string>(FasciaOrariaProperty); }
            set { SetValue(FasciaOrariaProperty, value); }
        }

        /// <summary>
        /// Registers the "FasciaOraria" property.
        /// </summary>
        public static readonly PropertyData FasciaOrariaProperty = RegisterProperty("FasciaOraria", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Venduto" property.
        /// </summary>
        public double Venduto
        {
            // Amounts are double, and sums over many bands accumulate binary rounding: 0.1 + 0.2
            // gives 0.30000000000000004. Round before display or equality checks.
            get { return GetValue<double>(VendutoProperty); }
            set { SetValue(VendutoProperty, value); }
        }

        /// <summary>
        /// Registers the "Venduto" property.
        /// </summary>
        public static readonly PropertyData VendutoProperty = RegisterProperty("Venduto", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Costo" property.
        /// </summary>
        public double Costo
        {
            get { return GetValue<double>(CostoProperty); }
            set { SetValue(CostoProperty, value); }
        }

        /// <summary>
        /// Registers the "Costo" property.
        /// </summary>
        public static readonly PropertyData CostoProperty = RegisterProperty("Costo", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Articoli" property.
        /// </summary>
        public double Articoli
        {
            // Articoli is double and may be fractional, while Clienti is a whole count.
            get { return GetValue<double>(ArticoliProperty); }
            set { SetValue(ArticoliProperty, value); }
        }

        /// <summary>
        /// Registers the "Articoli" property.
        /// </summary>
        public static readonly PropertyData ArticoliProperty = RegisterProperty("Articoli", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Clienti" property.
        /// </summary>
        public int Clienti
        {
            get { return GetValue<int>(ClientiProperty); }
            set { SetValue(ClientiProperty, value); }
        }

        /// <summary>
        /// Registers the "Clienti" property.
        /// </summary>
        public static readonly PropertyData ClientiProperty = RegisterProperty("Clienti", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Ricavo" property.
        /// </summary>
        public double Ricavo
        {
            get { return GetValue<double>(RicavoProperty); }
            set { SetValue(RicavoProperty, value); }
        }

        /// <summary>
        /// Registers the "Ricavo" property.
        /// </summary>
        public static readonly PropertyData RicavoProperty = RegisterProperty("Ricavo", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Margine" property.
        /// </summary>
        public double Margine
        {
            // Being double, this can hold NaN or Infinity. Every comparison with NaN is false, so
            // a filter such as Margine > 0 drops such rows silently.
            get { return GetValue<double>(MargineProperty); }
            set { SetValue(MargineProperty, value); }
        }

        /// <summary>
        /// Registers the "Margine" property.
        /// </summary>
        public static readonly PropertyData MargineProperty = RegisterProperty("Margine", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Ricarico" property.
        /// </summary>
        public double Ricarico
        {
            get { return GetValue<double>(RicaricoProperty); }
            set { SetValue(RicaricoProperty, value); }
        }

        /// <summary>
        /// Registers the "Ricarico" property.
        /// </summary>
        public static readonly PropertyData RicaricoProperty = RegisterProperty("Ricarico", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Data" property.
        /// </summary>
        public DateTime? Data
        {
            // Nullable: test HasValue before reading Value.
            get { return GetValue<DateTime?>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        /// <summary>
        /// Registers the "Data" property.
        /// </summary>
        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(DateTime?), null, null, true, true, true);

        #endregion

        #region Methods

        /// <summary>
        /// Validates fields for errors.
        /// </summary>
        /// <param name="validationResults">List of validation results.</param>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates the business rules for errors.
        /// </summary>
        /// <param name="validationResults">List of validation results.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }

        #endregion
    }
}
