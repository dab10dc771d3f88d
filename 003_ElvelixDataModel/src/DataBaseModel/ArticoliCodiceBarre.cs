using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ComponentModel.DataAnnotations;
using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// Object to store the articolicodicebarre in the database.
    /// </summary>
    [Serializable]
    public class ArticoliCodiceBarre : ModelBase
    {
        #region Constructors

        //Empty constructor for Data Services
        public ArticoliCodiceBarre()
        {

        }

        /// <summary>
        /// Saved object that can be serialized.
        /// </summary>
        /// <param name="info">SerializationInfo object</param>
        /// <param name="context">StreamingContext object</param>
        protected ArticoliCodiceBarre(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {

        }

        #endregion
        #region CodiceInternoArticolo property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the CodiceInternoArticolo
        /// </summary>
        public string CodiceInternoArticolo
        {
            // This class uses the same property name, CodiceInternoArticolo, as ArticoliLogs,
            // ArticoliTotali and ArticoloFornitore. Code that matches these records by name relies
            // on that spelling.
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        #endregion

        #region CodiceBarre property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData CodiceBarreProperty = RegisterProperty("CodiceBarre",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the CodiceBarre
        /// </summary>
        public string CodiceBarre
        {
            // CodiceBarre is a string, so leading zeros and the exact length are preserved. No
            // check on its content is made here, and duplicates are not rejected by this class.
            get { return GetValue<string>(CodiceBarreProperty); }
            set { SetValue(CodiceBarreProperty, value); }
        }

        #endregion
        #region Validierung

        /// <summary>
        /// Validiert die Felder
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<Catel.Data.IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validiert die Regeln
        /// </summary>
        protected override void ValidateBusinessRules(System.Collections.Generic.List<Catel.Data.IBusinessRuleValidationResult> validationResults)
        {
        }

        #endregion
        
    }
}
