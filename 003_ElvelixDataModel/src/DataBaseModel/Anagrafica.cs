/*
 * Catel model of a registry entry holding identifying, address and contact details, each as a
 * plain string read and written through GetValue and SetValue. NoteTestateExporter uses it for
 * both its customer and its destination, so one shape serves both roles. It derives from the
 * non-generic ModelBase and its validation overrides add nothing, so any mix of filled, empty or
 * null fields is accepted.
 */
using System;
using System.Collections.Generic;
using Catel.Data;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.DataBaseModel
{
    [Serializable]
    public class Anagrafica : ModelBase
    {

        #region Properties
        /// <summary>
        /// Codice is a string key, so codes with leading zeros keep them and compare as text, not
        /// as numbers.
        /// </summary>
        public static readonly PropertyData CodiceProperty = RegisterProperty("Codice", typeof(string));
        public string Codice
        {
            get { return GetValue<string>(CodiceProperty); }
            set { SetValue(CodiceProperty, value); }
        }

        public static readonly PropertyData PartitaIvaProperty = RegisterProperty("PartitaIva", typeof(string));
        public string PartitaIva
        {
            get { return GetValue<string>(PartitaIvaProperty); }
            set { SetValue(PartitaIvaProperty, value); }
        }

        public static readonly PropertyData RagioneSocialeProperty = RegisterProperty("RagioneSociale", typeof(string));
        public string RagioneSociale
        {
            get { return GetValue<string>(RagioneSocialeProperty); }
            set { SetValue(RagioneSocialeProperty, value); }
        }
        public static readonly PropertyData IndirizzoProperty = RegisterProperty("Indirizzo", typeof(string));
        public string Indirizzo
        {
            get { return GetValue<string>(IndirizzoProperty); }
            set { SetValue(IndirizzoProperty, value); }
        }
        /// <summary>
        /// Cap is a string rather than a number, which preserves leading zeros; no length or digit
        /// check is applied.
        /// </summary>
        public static readonly PropertyData CapProperty = RegisterProperty("Cap", typeof(string));
        public string Cap
        {
            get { return GetValue<string>(CapProperty); }
            set { SetValue(CapProperty, value); }
        }
        public static readonly PropertyData ComuneProperty = RegisterProperty("Comune", typeof(string));
        public string Comune
        {
            get { return GetValue<string>(ComuneProperty); }
            set { SetValue(ComuneProperty, value); }
        }

        public static readonly PropertyData ProvinciaProperty = RegisterProperty("Provincia", typeof(string));
        public string Provincia
        {
            get { return GetValue<string>(ProvinciaProperty); }
            set { SetValue(ProvinciaProperty, value); }
        }

        /// <summary>
        /// Telefono, Fax, Email and Sito are stored exactly as typed; this class performs no format
        /// validation on them.
        /// </summary>
        public static readonly PropertyData TelefonoProperty = RegisterProperty("Telefono", typeof(string));
        public string Telefono
        {
            get { return GetValue<string>(TelefonoProperty); }
            set { SetValue(TelefonoProperty, value); }
        }

        public static readonly PropertyData FaxProperty = RegisterProperty("Fax", typeof(string));
        public string Fax
        {
            get { return GetValue<string>(FaxProperty); }
            set { SetValue(FaxProperty, value); }
        }

        public static readonly PropertyData EmailProperty = RegisterProperty("Email", typeof(string));
        public string Email
        {
            get { return GetValue<string>(EmailProperty); }
            set { SetValue(EmailProperty, value); }
        }

        public static readonly PropertyData SitoProperty = RegisterProperty("Sito", typeof(string));
        public string Sito
        {
            get { return GetValue<string>(SitoProperty); }
            set { SetValue(SitoProperty, value); }
        }


        #endregion Properties

        #region Constructor & destructor
        public Anagrafica()
        {
        }
        /// <summary>
        /// Serialization constructor delegating entirely to ModelBase.
        /// </summary>
        protected Anagrafica(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion Constructor & destructor

        #region Override Methods
        /// <summary>
        /// Empty validation overrides: this class raises no field or business rule errors, whatever
        /// the values.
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
