/*
 * Lock state flag with the name of whoever holds it, stored as Catel registered properties that
 * notify on change.
 */
using Catel.Data;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class LockTable : ModelBase
    {
        #region Constructors
        public LockTable()
        { }
        protected LockTable(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public bool IsLocked
        {
            get { return GetValue<bool>(IsLockedProperty); }
            set { SetValue(IsLockedProperty, value); }
        }
        /// <summary>
        /// IsLocked and LockedBy are independent; nothing here clears LockedBy when IsLocked is set
        /// false, so a released lock can still show the last holder unless the caller resets it.
        /// </summary>
        public static readonly PropertyData IsLockedProperty = RegisterProperty("IsLocked", typeof(bool));

        public string LockedBy
        {
            get { return GetValue<string>(LockedByProperty); }
            set { SetValue(LockedByProperty, value); }
        }
        public static readonly PropertyData LockedByProperty = RegisterProperty("LockedBy", typeof(string));
        #endregion
        #region Methods
        /// <summary>
        /// No validation is added, so a locked state with an empty LockedBy is accepted.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
    }
}
