/*
 * Holds a day as an identifier string and a display string, both Catel registered properties
 * raising change notifications when assigned.
 */
using System;
using System.Collections.Generic;
using Catel.Data;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class DaysOfWeek : ModelBase
    {
        #region Constructor
        public DaysOfWeek()
        {
        }
        protected DaysOfWeek(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        #endregion

        #region Properties

        public string IDDay
        {
            get { return GetValue<string>(IDDayProperty); }
            set { SetValue(IDDayProperty, value); }
        }
        /// <summary>
        /// The identifier is a string, not a number or DayOfWeek, so comparisons between items are
        /// text comparisons, where "10" sorts before "2".
        /// </summary>
        public static readonly PropertyData IDDayProperty = RegisterProperty("IDDay", typeof(string));

        public string Day
        {
            get { return GetValue<string>(DayProperty); }
            set { SetValue(DayProperty, value); }
        }
        public static readonly PropertyData DayProperty = RegisterProperty("Day", typeof(string));
        #endregion

        #region Methods

        /// <summary>
        /// Both validation overrides add nothing, so empty or duplicate identifiers are not
        /// reported.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }


        #endregion
    }
}
