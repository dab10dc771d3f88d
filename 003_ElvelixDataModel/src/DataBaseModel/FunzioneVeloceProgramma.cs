/*
 * Catel model with two int properties, Indice and IDMenu, stored through GetValue and SetValue
 * against the PropertyData fields registered at the end; it holds no logic or validation.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    [Serializable]
    public class FunzioneVeloceProgramma : ModelBase
    {
        #region Constructors
        public FunzioneVeloceProgramma()
            : base()
        {
        }

        protected FunzioneVeloceProgramma(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        #endregion
        public int Indice
        {
            get { return GetValue<int>(IndiceProperty); }
            set { SetValue(IndiceProperty, value); }
        }public int IDMenu
        {
            get { return GetValue<int>(IDMenuProperty); }
            set { SetValue(IDMenuProperty, value); }
        }    

        /// <summary>
        /// Both validation overrides are empty, so validating an instance yields no errors from
        /// this class.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        {
        }

        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Static initializers run before any instance is used, so these registrations exist before
        /// the getters and setters look them up.
        /// </summary>
        public static readonly PropertyData IndiceProperty = RegisterProperty("Indice", typeof(int));
        public static readonly PropertyData IDMenuProperty = RegisterProperty("IDMenu", typeof(int));
    }
}
