namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Runtime.Serialization;
    
    using Catel.Data;

    /// <summary>
    /// Groups a batch header, an item and a lot as three object references. Nothing here requires
    /// any of them to be set, so each may be null.
    /// </summary>
    [Serializable]
    public class PartiteMagazzinoTestateArticoloLotto : ModelBase
    {
        /// <summary>
        /// Needed because the serialization constructor below removes the implicit parameterless
        /// one.
        /// </summary>
        public PartiteMagazzinoTestateArticoloLotto()
        {
        }

        /// <summary>
        /// Binary-formatter entry point; the base restores the registered values from info.
        /// </summary>
        protected PartiteMagazzinoTestateArticoloLotto(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        #region Properties

        /// <summary>
        /// Gets or sets the "PartiteMagazzinoTestate" property.
        /// </summary>
        public DataBaseModel.PartiteMagazzinoTestate PartiteMagazzinoTestate
        {
            // Returns whatever reference was stored, possibly null. Check before reading its
            // fields.
            get { return GetValue<DataBaseModel.PartiteMagazzinoTestate>(PartiteMagazzinoTestateProperty); }
            set { SetValue(PartiteMagazzinoTestateProperty, value); }
        }

        /// <summary>
        /// Registers the "PartiteMagazzinoTestate" property.
        /// </summary>
        public static readonly PropertyData PartiteMagazzinoTestateProperty = RegisterProperty("PartiteMagazzinoTestate", typeof(DataBaseModel.PartiteMagazzinoTestate), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Articolo" property.
        /// </summary>
        public DataBaseModel.AnagraficaArticoli Articolo
        {
            get { return GetValue<DataBaseModel.AnagraficaArticoli>(ArticoloProperty); }
            set { SetValue(ArticoloProperty, value); }
        }

        /// <summary>
        /// Registers the "Articolo" property.
        /// </summary>
        public static readonly PropertyData ArticoloProperty = RegisterProperty("Articolo", typeof(DataBaseModel.AnagraficaArticoli), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "Lotto" property.
        /// </summary>
        public DataBaseModel.Lotto Lotto
        {
            get { return GetValue<DataBaseModel.Lotto>(LottoProperty); }
            set { SetValue(LottoProperty, value); }
        }

        /// <summary>
        /// Registers the "Lotto" property.
        /// </summary>
        public static readonly PropertyData LottoProperty = RegisterProperty("Lotto", typeof(DataBaseModel.Lotto), null, null, true, true, true);

        #endregion
        
        #region Methods

        /// <summary>
        /// Validates fields for errors.
        /// </summary>
        /// <param name="validationResults">List of validation results.</param>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates the business rules for errors.
        /// </summary>
        /// <param name="validationResults">List of validation results.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }

        #endregion
    }
}
