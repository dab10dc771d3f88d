namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Runtime.Serialization;
    
    using Catel.Data;

    /// <summary>
    /// Derives from SavableModelBase with itself as the type argument, so the inherited static load
    /// methods return PartitePickingFittizie. It is the only class among these with that save and
    /// load support.
    /// </summary>
    [Serializable]
    public class PartitePickingFittizie : SavableModelBase<PartitePickingFittizie>
    {
        /// <summary>
        /// Explicit because the serialization constructor below suppresses the implicit
        /// parameterless one.
        /// </summary>
        public PartitePickingFittizie()
        {
        }

        /// <summary>
        /// Binary-formatter entry point; the base restores the registered values from info.
        /// </summary>
        protected PartitePickingFittizie(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        #region Properties

        /// <summary>
        /// Gets or sets the "MappaMagazzino" property.
        /// </summary>
        public DataBaseModel.MappaMagazzino MappaMagazzino
        {
            // Object reference that nothing here requires; it may be null.
            get { return GetValue<DataBaseModel.MappaMagazzino>(MappaMagazzinoProperty); }
            set { SetValue(MappaMagazzinoProperty, value); }
        }

        /// <summary>
        /// Registers the "MappaMagazzino" property.
        /// </summary>
        public static readonly PropertyData MappaMagazzinoProperty = RegisterProperty("MappaMagazzino", typeof(DataBaseModel.MappaMagazzino), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "PartiteMagazzinoTestate" property.
        /// </summary>
        public DataBaseModel.PartiteMagazzinoTestate PartiteMagazzinoTestate
        {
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
        /// Gets or sets the "ISAssegnato" property.
        /// </summary>
        public string ISAssegnato
        {
            // ISAssegnato is held as text, not bool. Nothing in this class limits what it
            // contains, so writers and readers must agree on its values.
            get { return GetValue<string>(ISAssegnatoProperty); }
            set { SetValue(ISAssegnatoProperty, value); }
        }

        /// <summary>
        /// Registers the "ISAssegnato" property.
        /// </summary>
        public static readonly PropertyData ISAssegnatoProperty = RegisterProperty("ISAssegnato", typeof(string), null, null, true, true, true);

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
