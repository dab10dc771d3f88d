/*
 * Single-description Catel model whose one string property notifies on change;
 * MatricolaReportModel carries a list of them for its report.
 */
using Catel.Data;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;


namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class Matricola : ModelBase
    {
        #region Constructors
        public Matricola()
        { }
        /// <summary>
        /// Deserialization constructor passing stored values to the base so the registered
        /// Descrizione is restored.
        /// </summary>
        protected Matricola(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public string Descrizione
        {
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
        }
        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof(string));
        #endregion
        #region Methods
        /// <summary>
        /// Empty validation: any description, including null, passes.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
    }
}
