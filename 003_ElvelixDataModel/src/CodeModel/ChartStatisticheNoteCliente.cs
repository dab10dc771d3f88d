/*
 * Chart row pairing a string label (Cliente) with two decimal amounts, Totale and Reso, stored as
 * Catel registered properties that notify on change.
 */
using Catel.Data;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class ChartStatisticheNoteCliente : ModelBase
    {
        #region Constructors
        public ChartStatisticheNoteCliente()
        { }
        protected ChartStatisticheNoteCliente(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public string Cliente
        {
            get { return GetValue<string>(ClienteProperty); }
            set { SetValue(ClienteProperty, value); }
        }
        public static readonly PropertyData ClienteProperty = RegisterProperty("Cliente", typeof(string));

        public decimal Totale
        {
            get { return GetValue<decimal>(TotaleProperty); }
            set { SetValue(TotaleProperty, value); }
        }
        /// <summary>
        /// Both amounts are decimal, so sums built from them keep exact decimal places; for example
        /// 10.10 + 0.20 gives 10.30 rather than a binary floating-point approximation.
        /// </summary>
        public static readonly PropertyData TotaleProperty = RegisterProperty("Totale", typeof(decimal));

        public decimal Reso
        {
            get { return GetValue<decimal>(ResoProperty); }
            set { SetValue(ResoProperty, value); }
        }
        /// <summary>
        /// Reso is stored independently of Totale; nothing here checks that it is smaller or
        /// non-negative, so a Reso of 120 against a Totale of 100 is accepted.
        /// </summary>
        public static readonly PropertyData ResoProperty = RegisterProperty("Reso", typeof(decimal));
        #endregion
        #region Methods
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
    }
}
