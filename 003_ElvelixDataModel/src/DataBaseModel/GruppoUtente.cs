/*
 * Catel model for a record with an int IDGruppo, a string Gruppo and a double Livello, each kept
 * in the base class's property store through GetValue and SetValue keyed by the PropertyData
 * fields registered at the end.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    [Serializable]
    public class GruppoUtente : ModelBase
    {
        #region Constructors
        public GruppoUtente()
            : base()
        {
        }

        protected GruppoUtente(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        #endregion
        public int IDGruppo
        {
            get { return GetValue<int>(IDGruppoProperty); }
            set { SetValue(IDGruppoProperty, value); }
        }public string Gruppo
        {
            get { return GetValue<string>(GruppoProperty); }
            set { SetValue(GruppoProperty, value); }
        }public double Livello
        {
            // Livello is a double although the other numeric field is an int; the getter, setter
            // and typeof(double) registration must change together.
            get { return GetValue<double>(LivelloProperty); }
            set { SetValue(LivelloProperty, value); }
        }    

        /// <summary>
        /// No field checks are added, so a null or empty Gruppo and any Livello value pass
        /// validation here.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        {
        }

        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        {
        }

        public static readonly PropertyData IDGruppoProperty = RegisterProperty("IDGruppo", typeof(int));
        public static readonly PropertyData GruppoProperty = RegisterProperty("Gruppo", typeof(string));
        public static readonly PropertyData LivelloProperty = RegisterProperty("Livello", typeof(double));
    }
}
