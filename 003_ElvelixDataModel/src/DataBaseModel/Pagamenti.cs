using System;
using System.Runtime.Serialization;
using System.Collections.Generic;
using Catel.Data;
using System.ComponentModel.DataAnnotations;
namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// Pagamenti data model.
    /// </summary>
    [Serializable]
    public class Pagamenti : ModelBase
    {
        #region Information
        /// <remarks>
        /// For more information about data model serialization, please refer to: http://docs.catelproject.com/1.2/faq/data-models/how-to-serialize-a-data-model/
        /// </remarks>
        #endregion
        #region Constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="Pagamenti"/> class.
        /// </summary>
        public Pagamenti()
            : base()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Pagamenti"/> class.
        /// </summary>
        /// <param name="info">Serialization info.</param>
        /// <param name="context">Streaming context.</param>
        protected Pagamenti(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Register the Codice property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceProperty = RegisterProperty("Codice", typeof(string), null);

        /// <summary>
        /// Gets or sets the Codice value.
        /// </summary>
        public  string Codice
        {
            // No uniqueness or format is enforced on Codice. ValidateFields adds nothing, so
            // duplicates, null and empty codes all pass.
            get { return GetValue<string>(CodiceProperty); }
            // Going through SetValue is what makes a change to the code visible to change tracking
            // and bindings.
            set { SetValue(CodiceProperty, value); }
        }
        /// <summary>
        /// Register the Descrizione property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof(string), null);

        /// <summary>
        /// Gets or sets the Descrizione value.
        /// </summary>
        public  string Descrizione
        {
            // Descrizione may be null or empty. Nothing here requires a description to go with a
            // code.
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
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
