/*
 * One point of a chart: a numeric value with its category label, a WPF brush for drawing it, a
 * selection flag and tooltip text, all held in Catel registered properties that notify on change.
 * Referencing Brush from System.Windows.Media ties this model to the WPF assemblies.
 */
using Catel.Data;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Windows.Media;

namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class ChartDataItem : ModelBase
    {
        #region Constructors
        public ChartDataItem()
        { }
        protected ChartDataItem(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public double Value
        {
            get { return GetValue<double>(ValueProperty); }
            set { SetValue(ValueProperty, value); }
        }
        /// <summary>
        /// Value is a double, and no rounding or range rule is applied here; any value, including
        /// NaN or a negative number, is stored as given.
        /// </summary>
        public static readonly PropertyData ValueProperty = RegisterProperty("Value", typeof(double));

        public string Category
        {
            get { return GetValue<string>(CategoryProperty); }
            set { SetValue(CategoryProperty, value); }
        }
        public static readonly PropertyData CategoryProperty = RegisterProperty("Category", typeof(string));

        public Brush Color
        {
            get { return GetValue<Brush>(ColorProperty); }
            set { SetValue(ColorProperty, value); }
        }
        /// <summary>
        /// Registered with the abstract Brush type, so any concrete brush can be assigned.
        /// </summary>
        public static readonly PropertyData ColorProperty = RegisterProperty("Color", typeof(Brush));

        public bool IsSelected
        {
            get { return GetValue<bool>(IsSelectedProperty); }
            set { SetValue(IsSelectedProperty, value); }
        }
        /// <summary>
        /// Nothing here clears the flag on other items when one item's IsSelected is set, so
        /// keeping a single selection across a chart is left to the caller.
        /// </summary>
        public static readonly PropertyData IsSelectedProperty = RegisterProperty("IsSelected", typeof(bool));

        public string ToolTip
        {
            get { return GetValue<string>(ToolTipProperty); }
            set { SetValue(ToolTipProperty, value); }
        }
        public static readonly PropertyData ToolTipProperty = RegisterProperty("ToolTip", typeof(string));
        #endregion
        #region Methods
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
    }
}
