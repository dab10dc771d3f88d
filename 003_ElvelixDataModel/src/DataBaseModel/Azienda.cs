/*
 * Holds one Azienda record as a Catel model. Each CLR property is a thin wrapper over a static
 * PropertyData registered with the base class, so values are kept in the ModelBase store and not
 * in fields. All fields are strings except DataLicenza, which is a DateTime. The class does no
 * parsing or checking: both validation overrides add nothing to their result lists.
 */
using System;
using System.Collections.Generic;

using Catel.Data;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// Azienda data model.
    /// </summary>
    [Serializable]
    public class Azienda : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Normal constructor. ModelBase sets up the store that the registered properties below
        /// use.
        /// </summary>
        public Azienda() : base () { }

        /// <summary>
        /// Called during deserialization because the type is [Serializable]. It forwards
        /// SerializationInfo and StreamingContext to ModelBase with no extra work.
        /// </summary>
        protected Azienda(SerializationInfo info, StreamingContext context) : base(info, context) { }
        #endregion

        #region Properties

        #region Codice
        /// <summary>
        /// Codice property.
        /// </summary>
        public static readonly PropertyData CodiceProperty =
            RegisterProperty("Codice", typeof(string), null);

        /// <summary>
        /// The name string given to RegisterProperty is the lookup key inside Catel. It must stay
        /// identical to this property's name when either one changes.
        /// </summary>
        public string Codice
        {
            // The read goes through the PropertyData object rather than a name, so the getter
            // itself does not depend on the string spelling.
            get { return GetValue<string>(CodiceProperty); }
            // Setting through SetValue lets the base class record the value and raise the change
            // notification. A private field would skip both.
            set { SetValue(CodiceProperty, value); }
        }
        #endregion

        #region RagioneSociale
        /// <summary>
        /// RagioneSociale property.
        /// </summary>
        public static readonly PropertyData RagioneSocialeProperty =
            RegisterProperty("RagioneSociale", typeof(string), null);

        public string RagioneSociale
        {
            get { return GetValue<string>(RagioneSocialeProperty); }
            set { SetValue(RagioneSocialeProperty, value); }
        }
        #endregion

        #region Indirizzo
        /// <summary>
        /// Indirizzo property.
        /// </summary>
        public static readonly PropertyData IndirizzoProperty =
            RegisterProperty("Indirizzo", typeof(string), null);

        public string Indirizzo
        {
            get { return GetValue<string>(IndirizzoProperty); }
            set { SetValue(IndirizzoProperty, value); }
        }
        #endregion

        #region Cap
        /// <summary>
        /// Cap property.
        /// </summary>
        public static readonly PropertyData CapProperty =
            RegisterProperty("Cap", typeof(string), null);

        /// <summary>
        /// A string rather than a number, so a value like "00100" keeps its leading zeros.
        /// </summary>
        public string Cap
        {
            get { return GetValue<string>(CapProperty); }
            set { SetValue(CapProperty, value); }
        }
        #endregion

        #region Citta
        /// <summary>
        /// Citta property.
        /// </summary>
        public static readonly PropertyData CittaProperty =
            RegisterProperty("Citta", typeof(string), null);

        public string Citta
        {
            get { return GetValue<string>(CittaProperty); }
            set { SetValue(CittaProperty, value); }
        }
        #endregion

        #region Provincia
        /// <summary>
        /// Provincia property.
        /// </summary>
        public static readonly PropertyData ProvinciaProperty =
            RegisterProperty("Provincia", typeof(string), null);

        public string Provincia
        {
            get { return GetValue<string>(ProvinciaProperty); }
            set { SetValue(ProvinciaProperty, value); }
        }
        #endregion

        #region Telefono1
        /// <summary>
        /// Telefono1 property.
        /// </summary>
        public static readonly PropertyData Telefono1Property =
            RegisterProperty("Telefono1", typeof(string), null);

        /// <summary>
        /// Telefono1, Telefono2 and Telefono3 are three separate properties. Setting one never
        /// copies into or clears another.
        /// </summary>
        public string Telefono1
        {
            get { return GetValue<string>(Telefono1Property); }
            set { SetValue(Telefono1Property, value); }
        }
        #endregion

        #region Telefono2
        /// <summary>
        /// Telefono2 property.
        /// </summary>
        public static readonly PropertyData Telefono2Property =
            RegisterProperty("Telefono2", typeof(string), null);

        public string Telefono2
        {
            get { return GetValue<string>(Telefono2Property); }
            set { SetValue(Telefono2Property, value); }
        }
        #endregion

        #region Telefono3
        /// <summary>
        /// Telefono3 property.
        /// </summary>
        public static readonly PropertyData Telefono3Property =
            RegisterProperty("Telefono3", typeof(string), null);

        public string Telefono3
        {
            get { return GetValue<string>(Telefono3Property); }
            set { SetValue(Telefono3Property, value); }
        }
        #endregion

        #region Email
        /// <summary>
        /// Email property.
        /// </summary>
        public static readonly PropertyData EmailProperty =
            RegisterProperty("Email", typeof(string), null);

        /// <summary>
        /// Stored exactly as set. This class does not check the format of the text.
        /// </summary>
        public string Email
        {
            get { return GetValue<string>(EmailProperty); }
            set { SetValue(EmailProperty, value); }
        }
        #endregion

        #region PartitaIva
        /// <summary>
        /// PartitaIva property.
        /// </summary>
        public static readonly PropertyData PartitaIvaProperty =
            RegisterProperty("PartitaIva", typeof(string), null);

        /// <summary>
        /// Another string, so a value made of digits with leading zeros survives unchanged, where a
        /// numeric type would lose them.
        /// </summary>
        public string PartitaIva
        {
            get { return GetValue<string>(PartitaIvaProperty); }
            set { SetValue(PartitaIvaProperty, value); }
        }
        #endregion

        #region Parametri
        /// <summary>
        /// Parametri property.
        /// </summary>
        public static readonly PropertyData ParametriProperty =
            RegisterProperty("Parametri", typeof(string), null);

        /// <summary>
        /// Free-form text. This class stores it as given without parsing it.
        /// </summary>
        public string Parametri
        {
            get { return GetValue<string>(ParametriProperty); }
            set { SetValue(ParametriProperty, value); }
        }
        #endregion

        #region Parametri2
        /// <summary>
        /// Parametri2 property.
        /// </summary>
        public static readonly PropertyData Parametri2Property =
            RegisterProperty("Parametri2", typeof(string), null);

        /// <summary>
        /// Independent of Parametri: the two are registered separately, and changing one leaves the
        /// other as it was.
        /// </summary>
        public string Parametri2
        {
            get { return GetValue<string>(Parametri2Property); }
            set { SetValue(Parametri2Property, value); }
        }
        #endregion

        #region DataLicenza
        /// <summary>
        /// DataLicenza property.
        /// </summary>
        public static readonly PropertyData DataLicenzaProperty =
            RegisterProperty("DataLicenza", typeof(DateTime), null);

        /// <summary>
        /// A non-nullable DateTime, so there is no null to test for. The nullable DateTime? used
        /// for DataModifica in ClasseDimensionale is the form that can say "no date".
        /// </summary>
        public DateTime DataLicenza
        {
            get { return GetValue<DateTime>(DataLicenzaProperty); }
            set { SetValue(DataLicenzaProperty, value); }
        }
        #endregion
        #endregion

        #region Methods

        /// <summary>
        /// Validates the fields.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates the business rules.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
