/*
 * Savable Catel model describing one grid column group as two free-form strings, a name and an
 * action. RadGridViewUserSettings keeps a list of these entries, and neither string is constrained
 * or checked here.
 */
using System;
using System.Collections.Generic;
using Catel.Data;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class RadGridViewColumnGroup : SavableModelBase<RadGridViewColumnGroup>
    {
        /// <summary>
        /// The value is kept in the Catel property bag, and SetValue raises change notification
        /// under the registered name.
        /// </summary>
        public static readonly PropertyData GroupColumnNameProperty = RegisterProperty("GroupColumnName", typeof(string));
        public string GroupColumnName
        {
            get { return GetValue<string>(GroupColumnNameProperty); }
            set
            {
                SetValue(GroupColumnNameProperty, value);
            }
        }

        public static readonly PropertyData GroupColumnActionProperty = RegisterProperty("GroupColumnAction", typeof(string));
        public string GroupColumnAction
        {
            get { return GetValue<string>(GroupColumnActionProperty); }
            set
            {
                SetValue(GroupColumnActionProperty, value);
            }
        }

        #region Constructor & destructor
        public RadGridViewColumnGroup()
        {
        }

        /// <summary>
        /// Serialization constructor; it adds nothing beyond what the base restores from info and
        /// context.
        /// </summary>
        protected RadGridViewColumnGroup(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion Constructor & destructor

        #region Override Methods
        /// <summary>
        /// Both validation overrides add no results, so any string, including null or empty, passes
        /// this model's own checks.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion Override Methods
    }
}
