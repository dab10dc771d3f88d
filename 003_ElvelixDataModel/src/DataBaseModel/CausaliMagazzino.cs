using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ComponentModel.DataAnnotations;
using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// Object to store the causalimagazzino in the database.
    /// </summary>
    [Serializable]
    public class CausaliMagazzino : ModelBase
    {
        #region Constructors

        //Empty constructor for Data Services
        public CausaliMagazzino()
        {

        }

        /// <summary>
        /// Saved object that can be serialized.
        /// </summary>
        /// <param name="info">SerializationInfo object</param>
        /// <param name="context">StreamingContext object</param>
        protected CausaliMagazzino(SerializationInfo info, StreamingContext context)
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
            // This class has the same shape as CausaleContabile, but it is a distinct type with
            // its own registered properties. Values are not shared between the two.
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
            // ValidateBusinessRules adds nothing, so any Descrizione value, including null, passes
            // validation.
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
