/*
 * Joins a ClientiConsegneSpedizioni object from the stored-procedure models with day information:
 * a Giorno string, a GiornoConsegna string and a GiornoSpedizione flag. All four are Catel
 * registered properties that notify on change when a new value is assigned.
 */
using Catel.Data;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using Elvelix.DataModel.StoreProcedureModel;

namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class GiorniConsengeSpedizioni : ModelBase
    {
        #region Constructors
        public GiorniConsengeSpedizioni()
        { }
        protected GiorniConsengeSpedizioni(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public ClientiConsegneSpedizioni ClientiConsegneSpedizioni
        {
            get { return GetValue<ClientiConsegneSpedizioni>(ClientiConsegneSpedizioniProperty); }
            set { SetValue(ClientiConsegneSpedizioniProperty, value); }
        }
        /// <summary>
        /// Holds a reference to the other model; assigning a different object is the change that
        /// raises a notification for this property.
        /// </summary>
        public static readonly PropertyData ClientiConsegneSpedizioniProperty = RegisterProperty("ClientiConsegneSpedizioni", typeof(ClientiConsegneSpedizioni));

        public string Giorno
        {
            get { return GetValue<string>(GiornoProperty); }
            set { SetValue(GiornoProperty, value); }
        }
        public static readonly PropertyData GiornoProperty = RegisterProperty("Giorno", typeof(string));

        public string GiornoConsegna
        {
            get { return GetValue<string>(GiornoConsegnaProperty); }
            set { SetValue(GiornoConsegnaProperty, value); }
        }
        /// <summary>
        /// Giorno and GiornoConsegna are both free strings, while GiornoSpedizione is a bool, so
        /// the shipping side is only a yes/no marker rather than a named day.
        /// </summary>
        public static readonly PropertyData GiornoConsegnaProperty = RegisterProperty("GiornoConsegna", typeof(string));

        public bool GiornoSpedizione
        {
            get { return GetValue<bool>(GiornoSpedizioneProperty); }
            set { SetValue(GiornoSpedizioneProperty, value); }
        }
        public static readonly PropertyData GiornoSpedizioneProperty = RegisterProperty("GiornoSpedizione", typeof(bool));
        #endregion
        #region Methods
        /// <summary>
        /// No validation is added, so a day string with no matching delivery day is not reported.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
    }
}
