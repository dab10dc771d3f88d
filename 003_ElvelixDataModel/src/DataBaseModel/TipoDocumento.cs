namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.Generic;
    using System.Windows;

    /// <summary>
    /// Tipo documento.
    /// </summary>
    [Serializable]
    public class TipoDocumento : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Optional constructor that provides extra support in case of deserialization.
        /// </summary>
        /// <param name="info"> SerializationInfo.</param>
        /// <param name="context"> StreamingContext.</param>
        protected TipoDocumento(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        /// <summary>
        /// Initializes a new object of the <see cref="TipoDocumento" /> class.
        /// </summary>
        public TipoDocumento()
        {
        }

        #endregion

        #region Properties
        /// <summary>
        /// IDTipoDocumento Bind.
        /// </summary>
        public int IDTipoDocumento
        {
            // IDTipoDocumento is an int while IDFornitore is a string, so the two keys follow
            // different comparison rules. Joins between them and other tables must respect each
            // type.
            get { return GetValue<int>(IDTipoDocumentoProperty); }
            set { SetValue(IDTipoDocumentoProperty, value); }
        }

        /// <summary>
        /// Register the IDTipoDocumento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDTipoDocumentoProperty = RegisterProperty("IDTipoDocumento", typeof(int));

        /// <summary>
        /// Descrizione Bind.
        /// </summary>

        public string Descrizione
        {
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
        }

        /// <summary>
        /// Register the Descrizione property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof(string));

        /// <summary>
        /// CodiceGruppo Bind.
        /// </summary>

        public string CodiceGruppo
        {
            // Document types fall in the same group only when their CodiceGruppo strings are
            // exactly equal. With C# string equality that comparison is ordinal and
            // case-sensitive, so trailing spaces or differing case split a group.
            get { return GetValue<string>(CodiceGruppoProperty); }
            set { SetValue(CodiceGruppoProperty, value); }
        }

        /// <summary>
        /// Register the CodiceGruppo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceGruppoProperty = RegisterProperty("CodiceGruppo", typeof(string));


        /// <summary>
        /// IDFornitore Bind.
        /// </summary>

        public string IDFornitore
        {
            // IDFornitore is text, so supplier keys compare as strings: "007" and "7" are
            // different values. Code that matches them against a numeric supplier key must convert
            // explicitly, and that conversion can fail on non-numeric text.
            get { return GetValue<string>(IDFornitoreProperty); }
            set { SetValue(IDFornitoreProperty, value); }
        }

        /// <summary>
        /// Register the IDFornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDFornitoreProperty = RegisterProperty("IDFornitore", typeof(string));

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
