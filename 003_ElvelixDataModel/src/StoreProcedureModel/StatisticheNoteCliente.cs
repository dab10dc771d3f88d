/*
 * Carries one customer row of totals, current and previous amounts, and percentages as a Catel
 * model. Each value lives in a registered property, so every change raises a notification.
 * [Serializable] together with the protected SerializationInfo constructor lets .NET serialization
 * rebuild the object, and the base class restores the property values. Both validation overrides
 * add no results, so validating this model reports nothing from this type.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using Catel.Data;

namespace Elvelix.DataModel.StoreProcedureModel
{
    [Serializable]
    public class StatisticheNoteCliente : ModelBase
    {
        #region Properties
        public static readonly PropertyData CodiceClienteProperty = RegisterProperty("CodiceCliente", typeof(string));

        public string CodiceCliente
        {
            get { return GetValue<string>(CodiceClienteProperty); }
            set { SetValue(CodiceClienteProperty, value); }
        }



        public static readonly PropertyData ClienteProperty = RegisterProperty("Cliente", typeof(string));

        public string Cliente
        {
            get { return GetValue<string>(ClienteProperty); }
            set { SetValue(ClienteProperty, value); }
        }



        /// <summary>
        /// Registered as int, so an unset destination code reads as 0 rather than null.
        /// </summary>
        public static readonly PropertyData CodiceDestinazioneProperty = RegisterProperty("CodiceDestinazione", typeof(int));

        public int CodiceDestinazione
        {
            get { return GetValue<int>(CodiceDestinazioneProperty); }
            set { SetValue(CodiceDestinazioneProperty, value); }
        }

        public static readonly PropertyData FilialeProperty = RegisterProperty("Filiale", typeof(string));

        public string Filiale
        {
            get { return GetValue<string>(FilialeProperty); }
            set { SetValue(FilialeProperty, value); }
        }

        /// <summary>
        /// The decimal amounts below are plain stored values, and nothing in this model computes
        /// one from another. Whoever fills the row must set each one; an unset one reads as 0.
        /// </summary>
        public static readonly PropertyData TotaleProperty = RegisterProperty("Totale", typeof (decimal));

        public decimal Totale
        {
            get { return GetValue<decimal>(TotaleProperty); }
            set { SetValue(TotaleProperty, value); }
        }

        public static readonly PropertyData TotalePrecedenteProperty = RegisterProperty("TotalePrecedente", typeof (decimal));

        public decimal TotalePrecedente
        {
            get { return GetValue<decimal>(TotalePrecedenteProperty); }
            set { SetValue(TotalePrecedenteProperty, value); }
        }

        public static readonly PropertyData ResoProperty = RegisterProperty("Reso", typeof (decimal));

        public decimal Reso
        {
            get { return GetValue<decimal>(ResoProperty); }
            set { SetValue(ResoProperty, value); }
        }

        public static readonly PropertyData ResoPrecedenteProperty = RegisterProperty("ResoPrecedente", typeof (decimal));

        public decimal ResoPrecedente
        {
            get { return GetValue<decimal>(ResoPrecedenteProperty); }
            set { SetValue(ResoPrecedenteProperty, value); }
        }

        /// <summary>
        /// The model keeps whatever value is set and does not calculate it from Reso and Totale.
        /// For example, with Reso 20 and Totale 400 it stays 0 until a caller assigns a value.
        /// </summary>
        public static readonly PropertyData PercentualeResoProperty = RegisterProperty("PercentualeReso",typeof (decimal));

        public decimal PercentualeReso
        {
            get { return GetValue<decimal>(PercentualeResoProperty); }
            set { SetValue(PercentualeResoProperty, value); }
        }

        public static readonly PropertyData PercentualeResoPrecedenteProperty = RegisterProperty("PercentualeResoPrecedente", typeof (decimal));

        public decimal PercentualeResoPrecedente
        {
            get { return GetValue<decimal>(PercentualeResoPrecedenteProperty); }
            set { SetValue(PercentualeResoPrecedenteProperty, value); }
        }

        public static readonly PropertyData AgenteProperty = RegisterProperty("Agente", typeof(string));

        public string Agente
        {
            get { return GetValue<string>(AgenteProperty); }
            set { SetValue(AgenteProperty, value); }
        }

        /// <summary>
        /// Also stored as given. Nothing here compares Totale with TotalePrecedente to produce it.
        /// </summary>
        public static readonly PropertyData IncrementoPercentualeProperty = RegisterProperty("IncrementoPercentuale",typeof (decimal));

        public decimal IncrementoPercentuale
        {
            get { return GetValue<decimal>(IncrementoPercentualeProperty); }
            set { SetValue(IncrementoPercentualeProperty, value); }
        }
        #endregion

        #region Constructors and destructors
        public StatisticheNoteCliente()
        {
            
        }

        /// <summary>
        /// Used when the [Serializable] type is deserialized; passing info and context to the base
        /// lets the base class restore the registered values.
        /// </summary>
        protected StatisticheNoteCliente(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion
        #region Methods
        /// <summary>
        /// Adds no field results of its own, so field validation finds nothing specific to this
        /// type.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
            
        }

        /// <summary>
        /// Likewise adds no business-rule results for this model.
        /// </summary>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
           
        }
        #endregion

    }
}
