using System;
using System.Runtime.Serialization;
using System.Collections.Generic;
using Catel.Data;
using System.ComponentModel.DataAnnotations;
namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// TmpListaPeso data model.
    /// </summary>
    [Serializable]
    public class TmpListaPeso : ModelBase
    {
        #region Information
        /// <remarks>
        /// For more information about data model serialization, please refer to: http://docs.catelproject.com/1.2/faq/data-models/how-to-serialize-a-data-model/
        /// </remarks>
        #endregion
        #region Constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="TmpListaPeso"/> class.
        /// </summary>
        public TmpListaPeso()
            : base()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TmpListaPeso"/> class.
        /// </summary>
        /// <param name="info">Serialization info.</param>
        /// <param name="context">Streaming context.</param>
        protected TmpListaPeso(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Register the IDTmpListaPeso property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDTmpListaPesoProperty = RegisterProperty("IDTmpListaPeso", typeof(long), null);

        /// <summary>
        /// Gets or sets the IDTmpListaPeso value.
        /// </summary>
        public  long IDTmpListaPeso
        {
            // The registered name must keep matching the property name, since that name is what
            // Catel stores and serializes the value under.
            get { return GetValue<long>(IDTmpListaPesoProperty); }
            set { SetValue(IDTmpListaPesoProperty, value); }
        }
        /// <summary>
        /// Register the EanArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData EanArticoloProperty = RegisterProperty("EanArticolo", typeof(string), null);

        /// <summary>
        /// Gets or sets the EanArticolo value.
        /// </summary>
        public  string EanArticolo
        {
            // Kept as text, so any leading zeros in the code survive. Nothing here checks its
            // length or check digit.
            get { return GetValue<string>(EanArticoloProperty); }
            set { SetValue(EanArticoloProperty, value); }
        }
        /// <summary>
        /// Register the Peso property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PesoProperty = RegisterProperty("Peso", typeof(double), null);

        /// <summary>
        /// Gets or sets the Peso value.
        /// </summary>
        public  double Peso
        {
            // A double, unlike the decimal Peso on OrdineMultiploTestate. Sums of weights can pick
            // up binary rounding, e.g. 0.1 + 0.2 reads back as 0.30000000000000004.
            get { return GetValue<double>(PesoProperty); }
            // The registered typeof(double) must stay in step with GetValue<double>. A boxed
            // double cannot be unboxed as decimal.
            set { SetValue(PesoProperty, value); }
        }
        /// <summary>
        /// Register the CodiceInternoArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string), null);

        /// <summary>
        /// Gets or sets the CodiceInternoArticolo value.
        /// </summary>
        public  string CodiceInternoArticolo
        {
            // EanArticolo and CodiceInternoArticolo are stored separately. Nothing here checks
            // that they refer to the same article.
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }
        /// <summary>
        /// Register the Data property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(DateTime?), null);

        /// <summary>
        /// Gets or sets the Data value.
        /// </summary>
        public  DateTime? Data
        {
            // Nullable, so null means no date has been recorded for this row.
            get { return GetValue<DateTime?>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }
        /// <summary>
        /// Register the IDOperatore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDOperatoreProperty = RegisterProperty("IDOperatore", typeof(int), null);

        /// <summary>
        /// Gets or sets the IDOperatore value.
        /// </summary>
        public  int IDOperatore
        {
            // Zero is what this int reads as when never set, so it cannot mark a missing operator
            // apart from an operator with ID zero.
            get { return GetValue<int>(IDOperatoreProperty); }
            set { SetValue(IDOperatoreProperty, value); }
        }
        /// <summary>
        /// Register the CodiceInternoOrdine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceInternoOrdineProperty = RegisterProperty("CodiceInternoOrdine", typeof(long), null);

        /// <summary>
        /// Gets or sets the CodiceInternoOrdine value.
        /// </summary>
        public  long CodiceInternoOrdine
        {
            // A long, the same width as OrdineMultiploTestate.IDOrdineMultiploTestate, so any ID
            // of that type fits without narrowing.
            get { return GetValue<long>(CodiceInternoOrdineProperty); }
            set { SetValue(CodiceInternoOrdineProperty, value); }
        }
        /// <summary>
        /// Register the IDTmpPartiteSospesi property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDTmpPartiteSospesiProperty = RegisterProperty("IDTmpPartiteSospesi", typeof(long), null);

        /// <summary>
        /// Gets or sets the IDTmpPartiteSospesi value.
        /// </summary>
        public  long IDTmpPartiteSospesi
        {
            // No check that this ID refers to an existing row. Zero and unknown values are
            // accepted because validation adds no results.
            get { return GetValue<long>(IDTmpPartiteSospesiProperty); }
            set { SetValue(IDTmpPartiteSospesiProperty, value); }
        }
        #endregion

        #region Validation
        /// <summary>
        /// Validates the field values.
        /// </summary>
        /// <param name="validationResults"></param>
        /// <remarks>
        /// Please see "http://docs.catelproject.com/1.2/catel-data/validation/" for more details.
        /// </remarks>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates the business rules.
        /// </summary>
        /// <param name="validationResults"></param>
        /// <remarks>
        /// Please see "http://docs.catelproject.com/1.2/catel-data/validation/" for more details.
        /// </remarks>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
