/*
 * Holds one record's fields as Catel-managed properties. Each public property reads and writes its
 * value through GetValue and SetValue, keyed by a static PropertyData registered at the end of the
 * class. The record holds IDFornitoreDestinazione (an int), IDFornitore and IDCliente (strings),
 * IDDestinazione (a double), Stato and CodiceClienteDelFornitore (strings), and has no logic of
 * its own. The serialization constructor hands deserialization to the base class. Both validation
 * overrides are empty, so this class never adds field or business-rule errors.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    [Serializable]
    public class FornitoreDestinazione : ModelBase
    {
        #region Constructors
        public FornitoreDestinazione()
            : base()
        {
        }

        /// <summary>
        /// Serialization constructor used when an instance is deserialized; it only forwards info
        /// and context to the base class.
        /// </summary>
        protected FornitoreDestinazione(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        #endregion
        public int IDFornitoreDestinazione
        {
            get { return GetValue<int>(IDFornitoreDestinazioneProperty); }
            set { SetValue(IDFornitoreDestinazioneProperty, value); }
        }public string IDFornitore
        {
            get { return GetValue<string>(IDFornitoreProperty); }
            set { SetValue(IDFornitoreProperty, value); }
        }public string IDCliente
        {
            get { return GetValue<string>(IDClienteProperty); }
            set { SetValue(IDClienteProperty, value); }
        }public double IDDestinazione
        {
            // IDDestinazione is stored as a double while IDFornitoreDestinazione is an int, so the
            // getter's type argument and the typeof(double) registration must stay in step if
            // either changes.
            get { return GetValue<double>(IDDestinazioneProperty); }
            set { SetValue(IDDestinazioneProperty, value); }
        }public string Stato
        {
            get { return GetValue<string>(StatoProperty); }
            set { SetValue(StatoProperty, value); }
        }public string CodiceClienteDelFornitore
        {
            get { return GetValue<string>(CodiceClienteDelFornitoreProperty); }
            set { SetValue(CodiceClienteDelFornitoreProperty, value); }
        }    

        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        {
        }

        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Each registered name must equal the name of the property that uses the field, and each
        /// type must equal that property's GetValue type argument, or reads and writes go through a
        /// registration that disagrees with the property.
        /// </summary>
        public static readonly PropertyData IDFornitoreDestinazioneProperty = RegisterProperty("IDFornitoreDestinazione", typeof(int));
        public static readonly PropertyData IDFornitoreProperty = RegisterProperty("IDFornitore", typeof(string));
        public static readonly PropertyData IDClienteProperty = RegisterProperty("IDCliente", typeof(string));
        public static readonly PropertyData IDDestinazioneProperty = RegisterProperty("IDDestinazione", typeof(double));
        public static readonly PropertyData StatoProperty = RegisterProperty("Stato", typeof(string));
        public static readonly PropertyData CodiceClienteDelFornitoreProperty = RegisterProperty("CodiceClienteDelFornitore", typeof(string));
    }
}
