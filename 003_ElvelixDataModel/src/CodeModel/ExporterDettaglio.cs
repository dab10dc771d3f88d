/*
 * Detail row of an export: document number, sale type, product code, a piece count and an Omaggio
 * field, all kept as strings in Catel registered properties. Keeping counts as text means the
 * values pass through unchanged, but any arithmetic needs an explicit parse by the caller. It
 * shares the NumeroDocumento property name with ExporterTestata, the one field both export types
 * have in common.
 */
using Catel.Data;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class ExporterDettaglio : ModelBase
    {
        #region Constructors
        public ExporterDettaglio()
        { }
        protected ExporterDettaglio(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public string NumeroDocumento
        {
            get { return GetValue<string>(NumeroDocumentoProperty); }
            set { SetValue(NumeroDocumentoProperty, value); }
        }
        public static readonly PropertyData NumeroDocumentoProperty = RegisterProperty("NumeroDocumento", typeof(string));

        public string TipoVendita
        {
            get { return GetValue<string>(TipoVenditaProperty); }
            set { SetValue(TipoVenditaProperty, value); }
        }
        public static readonly PropertyData TipoVenditaProperty = RegisterProperty("TipoVendita", typeof(string));

        public string CodiceProdotto
        {
            get { return GetValue<string>(CodiceProdottoProperty); }
            set { SetValue(CodiceProdottoProperty, value); }
        }
        public static readonly PropertyData CodiceProdottoProperty = RegisterProperty("CodiceProdotto", typeof(string));

        public string Pezzi
        {
            get { return GetValue<string>(PezziProperty); }
            set { SetValue(PezziProperty, value); }
        }
        /// <summary>
        /// Pezzi is a string, so "12" and "012" are different values here and a blank or
        /// non-numeric entry is accepted; parsing, for example int.Parse("012") giving 12, is left
        /// to consumers.
        /// </summary>
        public static readonly PropertyData PezziProperty = RegisterProperty("Pezzi", typeof(string));

        public string Omaggio
        {
            get { return GetValue<string>(OmaggioProperty); }
            set { SetValue(OmaggioProperty, value); }
        }
        public static readonly PropertyData OmaggioProperty = RegisterProperty("Omaggio", typeof(string));
        #endregion
        #region Methods
        /// <summary>
        /// No validation results are added, so empty product codes or counts do not mark the model
        /// invalid.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
    }
}
