using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ComponentModel.DataAnnotations;
using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// Object to store the articolofornitore in the database.
    /// </summary>
    [Serializable]
    public class ArticoloFornitore : ModelBase
    {
        #region Constructors

        //Empty constructor for Data Services
        public ArticoloFornitore()
        {

        }

        /// <summary>
        /// Saved object that can be serialized.
        /// </summary>
        /// <param name="info">SerializationInfo object</param>
        /// <param name="context">StreamingContext object</param>
        protected ArticoloFornitore(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {

        }

        #endregion
        #region Prezzo property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData PrezzoProperty = RegisterProperty("Prezzo",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Prezzo
        /// </summary>
        public double Prezzo
        {
            // Prezzo is a double. Compare it with a tolerance, because exact equality fails on
            // values like 0.1 + 0.2.
            get { return GetValue<double>(PrezzoProperty); }
            set { SetValue(PrezzoProperty, value); }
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
            // Uses the same property name as the other item records. Renaming this property must
            // also change the string given to RegisterProperty.
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        #endregion

        #region CodiceArticoloFornitore property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData CodiceArticoloFornitoreProperty = RegisterProperty("CodiceArticoloFornitore",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the CodiceArticoloFornitore
        /// </summary>
        public string CodiceArticoloFornitore
        {
            // CodiceArticoloFornitore and CodiceFornitore are separate strings. Nothing here
            // checks that the pair is unique or that either one is set.
            get { return GetValue<string>(CodiceArticoloFornitoreProperty); }
            set { SetValue(CodiceArticoloFornitoreProperty, value); }
        }

        #endregion

        #region CodiceFornitore property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData CodiceFornitoreProperty = RegisterProperty("CodiceFornitore",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the CodiceFornitore
        /// </summary>
        public string CodiceFornitore
        {
            // Reads as null until assigned, because the registered default is null.
            get { return GetValue<string>(CodiceFornitoreProperty); }
            set { SetValue(CodiceFornitoreProperty, value); }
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
