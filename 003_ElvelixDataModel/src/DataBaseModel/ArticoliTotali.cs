using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ComponentModel.DataAnnotations;
using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// Object to store the articolitotali in the database.
    /// </summary>
    [Serializable]
    public class ArticoliTotali : ModelBase
    {
        #region Constructors

        //Empty constructor for Data Services
        public ArticoliTotali()
        {

        }

        /// <summary>
        /// Saved object that can be serialized.
        /// </summary>
        /// <param name="info">SerializationInfo object</param>
        /// <param name="context">StreamingContext object</param>
        protected ArticoliTotali(SerializationInfo info, StreamingContext context)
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
            // CodiceInternoArticolo, Magazzino and Anno together identify what a row totals. This
            // class does not enforce uniqueness of that combination.
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        #endregion

        #region Magazzino property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData MagazzinoProperty = RegisterProperty("Magazzino",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Magazzino
        /// </summary>
        public string Magazzino
        {
            get { return GetValue<string>(MagazzinoProperty); }
            set { SetValue(MagazzinoProperty, value); }
        }

        #endregion

        #region Anno property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData AnnoProperty = RegisterProperty("Anno",typeof(int), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Anno
        /// </summary>
        public int Anno
        {
            // Anno is a plain int with no range check here, so any integer, including zero or a
            // negative number, is accepted.
            get { return GetValue<int>(AnnoProperty); }
            set { SetValue(AnnoProperty, value); }
        }

        #endregion

        #region QuantitaImpegno property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData QuantitaImpegnoProperty = RegisterProperty("QuantitaImpegno",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the QuantitaImpegno
        /// </summary>
        public double QuantitaImpegno
        {
            // QuantitaImpegno and ValoreImpegno are stored separately. Nothing here derives one
            // from the other, so updating one does not change the other.
            get { return GetValue<double>(QuantitaImpegnoProperty); }
            set { SetValue(QuantitaImpegnoProperty, value); }
        }

        #endregion

        #region ValoreImpegno property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData ValoreImpegnoProperty = RegisterProperty("ValoreImpegno",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the ValoreImpegno
        /// </summary>
        public double ValoreImpegno
        {
            // ValoreImpegno is a double, so repeated additions can accumulate binary rounding.
            // Compare totals with a tolerance.
            get { return GetValue<double>(ValoreImpegnoProperty); }
            set { SetValue(ValoreImpegnoProperty, value); }
        }

        #endregion

        #region QuantitaEsistenza property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData QuantitaEsistenzaProperty = RegisterProperty("QuantitaEsistenza",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the QuantitaEsistenza
        /// </summary>
        public double QuantitaEsistenza
        {
            // QuantitaEsistenza and Esistenza are both independent doubles. This class never
            // computes one from the other, so they can diverge unless callers keep them aligned.
            get { return GetValue<double>(QuantitaEsistenzaProperty); }
            set { SetValue(QuantitaEsistenzaProperty, value); }
        }

        #endregion

        #region Esistenza property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData EsistenzaProperty = RegisterProperty("Esistenza",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Esistenza
        /// </summary>
        public double Esistenza
        {
            // The type argument must stay double to match typeof(double) in the registration of
            // Esistenza.
            get { return GetValue<double>(EsistenzaProperty); }
            set { SetValue(EsistenzaProperty, value); }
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
