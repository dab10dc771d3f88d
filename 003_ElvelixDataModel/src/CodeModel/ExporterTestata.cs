/*
 * Header record of an export holding the document number, a customer code, a date and notes, each
 * as a string in a Catel registered property that notifies on change. Detail rows in
 * ExporterDettaglio carry the same NumeroDocumento property name.
 */
using Catel.Data;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class ExporterTestata : ModelBase
    {
        #region Constructors
        public ExporterTestata()
        { }
        protected ExporterTestata(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public string NumeroDocumento
        {
            get { return GetValue<string>(NumeroDocumentoProperty); }
            set { SetValue(NumeroDocumentoProperty, value); }
        }
        public static readonly PropertyData NumeroDocumentoProperty = RegisterProperty("NumeroDocumento", typeof(string));

        public string CodiceCliente
        {
            get { return GetValue<string>(CodiceClienteProperty); }
            set { SetValue(CodiceClienteProperty, value); }
        }
        public static readonly PropertyData CodiceClienteProperty = RegisterProperty("CodiceCliente", typeof(string));

        public string Data
        {
            get { return GetValue<string>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }
        /// <summary>
        /// Data is text, not DateTime, so its format is whatever the assigning code supplies, and
        /// ordering by it compares characters rather than calendar values.
        /// </summary>
        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(string));

        public string Note
        {
            get { return GetValue<string>(NoteProperty); }
            set { SetValue(NoteProperty, value); }
        }
        public static readonly PropertyData NoteProperty = RegisterProperty("Note", typeof(string));
        #endregion
        #region Methods
        /// <summary>
        /// Empty validation means a header with no number or customer code is still reported as
        /// valid.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
    }
}
