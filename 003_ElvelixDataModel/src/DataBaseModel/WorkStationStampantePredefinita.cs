namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Runtime.Serialization;

    using Catel.Data;

    /// <summary>
    /// Links a workstation name and a report binding ID to a printer name. The registered names
    /// include underscores and must match the property names exactly, because the bag is keyed by
    /// those strings.
    /// </summary>
    [Serializable]
    public class WorkStationStampantePredefinita : ModelBase
    {
        /// <summary>
        /// Written out because the serialization constructor below suppresses the implicit
        /// parameterless one.
        /// </summary>
        public WorkStationStampantePredefinita()
        {
        }

        /// <summary>
        /// Used by the binary formatter; the base restores the registered values from info, so no
        /// body is needed.
        /// </summary>
        protected WorkStationStampantePredefinita(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        #region Properties

        /// <summary>
        /// Gets or sets the "ID_WorkStationStampantePredefinita" property.
        /// </summary>
        public int ID_WorkStationStampantePredefinita
        {
            get { return GetValue<int>(ID_WorkStationStampantePredefinitaProperty); }
            set { SetValue(ID_WorkStationStampantePredefinitaProperty, value); }
        }

        /// <summary>
        /// Registers the "ID_WorkStationStampantePredefinita" property.
        /// </summary>
        public static readonly PropertyData ID_WorkStationStampantePredefinitaProperty = RegisterProperty("ID_WorkStationStampantePredefinita", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "StampantePredefinita" property.
        /// </summary>
        public string StampantePredefinita
        {
            // Printer name kept as plain text. Nothing here checks that it names an installed
            // printer, or that it is non-null.
            get { return GetValue<string>(StampantePredefinitaProperty); }
            set { SetValue(StampantePredefinitaProperty, value); }
        }

        /// <summary>
        /// Registers the "StampantePredefinita" property.
        /// </summary>
        public static readonly PropertyData StampantePredefinitaProperty = RegisterProperty("StampantePredefinita", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "WorkStation" property.
        /// </summary>
        public string WorkStation
        {
            get { return GetValue<string>(WorkStationProperty); }
            set { SetValue(WorkStationProperty, value); }
        }

        /// <summary>
        /// Registers the "WorkStation" property.
        /// </summary>
        public static readonly PropertyData WorkStationProperty = RegisterProperty("WorkStation", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "ID_RptLegamiReport" property.
        /// </summary>
        public int ID_RptLegamiReport
        {
            // Int, matching the registered typeof(int); the GetValue type argument must stay equal
            // to it.
            get { return GetValue<int>(ID_RptLegamiReportProperty); }
            set { SetValue(ID_RptLegamiReportProperty, value); }
        }

        /// <summary>
        /// Registers the "ID_RptLegamiReport" property.
        /// </summary>
        public static readonly PropertyData ID_RptLegamiReportProperty = RegisterProperty("ID_RptLegamiReport", typeof(int), null, null, true, true, true);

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
