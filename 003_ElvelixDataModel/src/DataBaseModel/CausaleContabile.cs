using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ComponentModel.DataAnnotations;
using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// Object to store the causalecontabili in the database.
    /// </summary>
    [Serializable]
    public class CausaleContabile : ModelBase
    {
        #region Constructors

        //Empty constructor for Data Services
        public CausaleContabile()
        {

        }

        /// <summary>
        /// Saved object that can be serialized.
        /// </summary>
        /// <param name="info">SerializationInfo object</param>
        /// <param name="context">StreamingContext object</param>
        protected CausaleContabile(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {

        }

        #endregion
        #region Codice property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData CodiceProperty = RegisterProperty("Codice",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Codice
        /// </summary>
        public string Codice
        {
            // Catel registers properties per declaring type, so this CodiceProperty is separate
            // from the identically named fields in CausaliMagazzino and ArticoliLogs.
            get { return GetValue<string>(CodiceProperty); }
            set { SetValue(CodiceProperty, value); }
        }

        #endregion

        #region Descrizione property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Descrizione
        /// </summary>
        public string Descrizione
        {
            // No validation rules are added, so Codice and Descrizione accept null and empty
            // strings alike.
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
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
